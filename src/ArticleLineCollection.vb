Option Explicit On 
Option Strict On

Imports System.Windows.Forms

''' <summary>
''' A keyed collection of Paragraph items that can fill itself from a text control's contents, one
''' entry per line. The one-argument Add keys each paragraph by its ObjectID, and the typed indexers
''' and the Insert, Remove and Contains members pass through to the base collection, casting to and
''' from Paragraph. LoadParagraphs searches forward from a moving position for each line feed and
''' records the start, length, text, style and page of the span before it.
''' </summary>
Public Class ArticleLineCollection
    Inherits TigerCollectionBase

    Public Shadows Function Add(ByVal Item As Paragraph) As Integer
        ' add item to list
        Return MyBase.Add(Item, Item.ObjectID)
    End Function

    Public Shadows Function Add(ByVal Item As Paragraph, ByVal Key As Object) As Integer
        ' add item to list
        Return MyBase.Add(Item, Key)
    End Function

    Default Public Overloads ReadOnly Property Item(ByVal Key As String) As Paragraph
        Get
            Return CType(MyBase.Item(Key), Paragraph)
        End Get
    End Property

    Default Public Overloads ReadOnly Property Item(ByVal Index As Integer) As Paragraph
        Get
            Return CType(MyBase.Item(Index), Paragraph)
        End Get
    End Property

    Public Shadows Sub Remove(ByVal Item As Paragraph)
        ' remove the item of the list:
        MyBase.Remove(Item)
    End Sub

    Public Overloads Sub Insert(ByVal Key As Object, ByVal Item As Paragraph)
        ' CInt throws if Key cannot convert to an integer, and the key is used as a position, not
        ' looked up.
        MyBase.Insert(CInt(Key), Item)
    End Sub

    Public Overloads Sub Insert(ByVal Index As Integer, ByVal Item As Paragraph)
        MyBase.Insert(Index, Item)
    End Sub

    Public Shadows Function Contains(ByVal Item As Paragraph) As Boolean
        ' true if the collection contains the item
        Return MyBase.contains(Item)
    End Function

    Public Sub New()
        MyBase.New("ObjectID")
    End Sub

    Public Sub New(ByVal KeyMember As String)
        MyBase.new(KeyMember)
    End Sub

    Public Sub LoadParagraphs(ByVal TX As TXTextControl.TextControl)

        Dim para As Paragraph
        Dim find As Integer
        Dim index As Integer = 0

        While True

            ' The search starts at index, so each pass finds the next line feed; text after the
            ' last feed is never added.
            find = TX.Find(vbLf, index, TXTextControl.FindOptions.NoMessageBox)

            If (find = -1) Then
                Exit While
            End If

            para = New Paragraph()
            para.Start = index
            ' For text "ab", line feed, "cd", line feed: index 0 finds 2, giving Start 0 and
            ' Length 2; index becomes 3, finds 5, giving "cd"; then -1 ends the loop.
            para.Length = find - index

            ' The selection must cover this span before the style and page below are read.
            TX.Select(index, find - index)

            ' Two adjacent line feeds give a zero-length span, so the text is set empty without
            ' reading the selection.
            If (find <> index) Then
                para.Text = TX.Selection.Text
            Else
                para.Text = ""
            End If

            para.Style = TX.Selection.FormattingStyle
            para.Page = TX.InputPosition.Page
            Add(para)
            index = find + 1

        End While

    End Sub

End Class
