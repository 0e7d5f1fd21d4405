Imports System
Imports System.Collections
Imports System.Data
Imports System.Reflection
Imports System.Windows.Forms

Public MustInherit Class TigerCollectionBase
    Inherits CollectionBase

    'the key array
    Protected keys As SortedList

    Protected keymember As String

    'adds a collection
    Protected Function Add(ByVal Items As TigerCollectionBase) As Integer()

        'an integer array to hold the indexes
        Dim ArrResults As New ArrayList()

        ' add the items from the item parameter to the
        '    inner collection
        For Each it As Object In Items

            'extract key from the object
            Dim objKey As Object = _
                it.GetType().GetProperty(keymember).GetValue(it, Nothing)

            'add the item to the list and key to keys
            keys.Add(objKey, Me.List.Add(it))

            'add the index to the return array
            ArrResults.Add(keys.Item(objKey))
        Next it

        'convert arraylist to an int array
        Return CType(ArrResults.ToArray(GetType(System.Int32)), Integer())

    End Function


    'adds an array of objects to the collection
    Protected Function Add(ByVal Items As Object()) As Integer()

        'an integer array to hold the indexes
        Dim ArrResults As New ArrayList()

        Dim it As Object
        Dim objKey As Object

        For Each it In Items

            'extract key from the object
            objKey = _
            it.GetType().GetProperty(keymember).GetValue(it, Nothing)

            'add the item to the list and key to keys
            keys.Add(objKey, Me.List.Add(it))

            'add the index to the return array
            ArrResults.Add(keys.Item(objKey))
        Next it

        'convert arraylist to an int array
        Return CType(ArrResults.ToArray(GetType(System.Int32)), Integer())

    End Function

    'adds an item to the collection
    Protected Function Add(ByVal Item As Object) As Integer

        'extract key from the object
        Dim objKey As Object = _
        Item.GetType().GetProperty(keymember).GetValue( _
        Item, Nothing)

        'add the item to the list and key to keys
        keys.Add(objKey, Me.List.Add(Item))

        'return the index of the item
        Return CType(keys.Item(objKey), Integer)

    End Function

    'adds an item to the collection by key
    Protected Function Add(ByVal Item As Object, ByVal Key As Object) As Integer
        'add the item to the list and key to keys
        keys.Add(Key, Me.List.Add(Item))

        'return the index of the item
        Return CType(keys.Item(Key), Integer)
    End Function


    Protected ReadOnly Property Item(ByVal Key As String) As Object
        Get
            'get an object by the key
            Return Me.List.Item(CType(Keys.Item(Key), Integer))
        End Get
    End Property

    Protected ReadOnly Property Item(ByVal Index As Integer) As Object
        Get
            'get an object by index
            Return List.Item(Index)
        End Get
    End Property

    Protected Sub Remove(ByVal Item As Object)

        'get the index from the keys and remove it
        Dim index As Integer = Me.List.IndexOf(Item)
        Me.keys.RemoveAt(keys.IndexOfValue(index))

        'remove the item from the list
        List.Remove(Item)

        'adjust up the indexes that follow the one deleted
        DecreaseIndexes(index)
    End Sub

    'deletes an item by key
    Public Overloads Sub RemoveAt(ByVal Key As Object)

        Dim index As Integer = CType(Me.keys.Item(Key), Integer)
        Me.Keys.Remove(Key)
        Me.list.RemoveAt(index)

        'adjust up the indexes that follow the one deleted
        DecreaseIndexes(index)
    End Sub

    'deletes an item by index
    Public Overloads Sub RemoveAt(ByVal Index As Integer)
        Me.keys.RemoveAt(CType(keys.IndexOfValue(Index), Integer))
        Me.List.RemoveAt(Index)
        'adjust up the indexes that follow the one deleted
        DecreaseIndexes(Index)
    End Sub

    'gets the index by key
    Public Function IndexOf(ByVal Key As Object) As Integer
        Return Me.List.IndexOf(Me.List.Item(CType(Me.keys.Item(Key), Integer)))
    End Function

    Public Function IndexOf(ByVal Item As Integer) As Integer
        Return Me.List.IndexOf(Item)
    End Function

    'inserts an item into the list with a key
    Protected Sub Insert(ByVal Index As Integer, ByVal Item As Object)

        'extract the key
        Dim objKey As Object = _
            Item.GetType().GetProperty(keymember).GetValue(Item, Nothing)

        'update the indexes
        IncreaseIndexes(Index)

        'add the item to the key list
        Me.keys.Add(objKey, Index)

        'add the item
        Me.List.Insert(Index, Item)
    End Sub


    'inserts an item into the list with a key
    Protected Sub Insert(ByVal Index As Integer, ByVal Item As Object, ByVal Key As Object)

        'update the indexes
        IncreaseIndexes(Index)

        'add the item to the key list
        Me.keys.Add(Key, Index)

        'add the item
        Me.List.Insert(Index, item)
    End Sub

    'test if the collection contains a certain object
    Protected Function Contains(ByVal Item As Object) As Boolean
        'trust the underlying semantics of List
        Return Me.List.Contains(Item)
    End Function


    '''<summary>the constructor for collection base
    '''   it should be passed a value that represents
    '''   the keymember (the member that will contain
    '''   the object's key) </summary>
    '''
    ''' <param name="KeyMember">the object's key</param>
    Public Sub New(ByVal KeyMember As String)
        Me.keys = New SortedList()
        Me.keymember = KeyMember
    End Sub

#Region " Events "

    Public Event CountChange(ByVal sender As Object, ByVal e As CountEventArgs)

#End Region

#Region "  Overridden Event Signatures "

    Protected Overrides Sub OnClearComplete()
        MyBase.OnClearComplete()
        keys.Clear()

        'reset binding if necessary
        If Not (boundgrid Is Nothing) Then
            RefreshGrid()
        End If

        RaiseEvent CountChange(Me, New CountEventArgs(CountEventArgs.ChangeTypes.Cleared))
    End Sub

    Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
        MyBase.OnInsertComplete(index, value)

        'reset binding if necessary
        If Not (boundgrid Is Nothing) Then
            RefreshGrid()
        End If

        RaiseEvent CountChange(Me, New CountEventArgs(CountEventArgs.ChangeTypes.Increased, value))
    End Sub

    Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)
        MyBase.OnRemoveComplete(index, value)

        'reset binding if necessary
        If Not (boundgrid Is Nothing) Then
            RefreshGrid()
        End If

        RaiseEvent CountChange(Me, New CountEventArgs(CountEventArgs.ChangeTypes.Decreased, value))
    End Sub

    Protected Overrides Sub OnSetComplete(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
        'reset binding if necessary
        If Not (boundgrid Is Nothing) Then
            RefreshGrid()
        End If
    End Sub

#End Region

#Region " Custom Methods "

    'copies a partial collection to another array starting
    '    at the desired index
    Public Sub CopyTo(ByVal array As Array, ByVal index As Integer)
        InnerList.CopyTo(array, index)
    End Sub

    '@@@@@@@ Collection Binding Section (for DataGrid @@@@@@@
    Private boundgrid As DataGrid

    'handles grid refresh when the collection is bound
    Public Sub BoundDataGrid(ByVal dg As DataGrid)
        boundgrid = dg
    End Sub

    'handles index increases when inserting items elsewhere
    Private Sub IncreaseIndexes(ByVal start As Integer)

        'WARNING: do not try to use an IDictionaryEnumerator
        '   on a sorted list in a foreach loop...it doesn't
        '   work as expected
        Dim count As Integer
        Dim i As Integer

        'ilist to hold the values
        Dim values As IList
        values = keys.GetValueList()

        'count of items in the values list
        count = values.Count - 1

        For i = count To 0 Step -1
            'see if the value from the values list is greater
            'than the start index--if it is, increase the 
            'corresponding value in the keys sorted list to adjust for the insert
            If values(i) >= start Then
                keys.SetByIndex(keys.IndexOfValue(values(i)), values(i) + 1)
            End If
        Next i
    End Sub


    'handles index decreases when removing items elsewhere
    Private Sub DecreaseIndexes(ByVal start As Integer)

        'WARNING: do not try to use an IDictionaryEnumerator
        '   on a sorted list in a foreach loop...it doesn't
        '   work as expected
        Dim count As Integer
        Dim i As Integer

        'ilist to hold the values
        Dim values As IList
        values = keys.GetValueList()

        'count of items in the values list
        count = values.Count - 1

        For i = count To 0 Step -1
            'see if the value from the values list is greater
            'than the start index--if it is, decrease the 
            'corresponding value in the key sorted list to adjust for the delete
            If values(i) >= start Then
                keys.SetByIndex(keys.IndexOfValue(values(i)), values(i) - 1)
            End If
        Next i
    End Sub

    Private Sub RefreshGrid()
        boundgrid.DataSource = Nothing
        boundgrid.DataSource = Me
    End Sub

    Public Class CountEventArgs
        Inherits System.EventArgs

        Enum ChangeTypes
            Increased
            Decreased
            Cleared
        End Enum

        Private _ChangeType As ChangeTypes
        Private _Item As Object

        Public Property ChangeType() As ChangeTypes
            Get
                Return _ChangeType
            End Get
            Set(ByVal value As ChangeTypes)
                _ChangeType = value
            End Set
        End Property

        Public Property Item() As Object
            Get
                Return _Item
            End Get
            Set(ByVal value As Object)
                _Item = value
            End Set
        End Property

        Public Sub New(ByVal changetype As ChangeTypes)
            Me.new(changetype, Nothing)
        End Sub

        Public Sub New(ByVal changetype As ChangeTypes, ByVal item As Object)
            _ChangeType = changetype
            _Item = item
        End Sub

    End Class

#End Region

End Class
