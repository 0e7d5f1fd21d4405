' Holds Paragraph objects in a collection inherited from TigerCollectionBase, keyed by ObjectID by
' default. It can fill itself by splitting a TX Text Control's text at line feeds. The constructor
' taking a control fills it immediately; the others leave it empty.
Option Explicit On

Imports System
Imports Microsoft.VisualBasic
Imports System.ComponentModel

Public Class ParagraphCollection
    Inherits TigerCollectionBase
    ''' <summary>
    ''' Add and LoadParagraphs do not put entries here.
    ''' </summary>
    Private m_par As New Collection
    Public TX As TXTextControl.TextControl


#Region "Constructors"
    Public Sub New()
        MyBase.New("ObjectID")
    End Sub

    Public Sub New(ByVal txcontrol As TXTextControl.TextControl)
        MyBase.New("ObjectID")
        TX = txcontrol
        LoadParagraphs()
    End Sub

    Public Sub New(ByVal KeyMember As String)
        MyBase.New(KeyMember)
    End Sub
#End Region
#Region "Public Properties"
    Public ReadOnly Property Paragraphs() As Collection
        Get
            Return m_par
        End Get
    End Property
#End Region

#Region "Methods"
    Public Overloads Function Add(ByVal Item As Paragraph) As Integer
        Return MyBase.Add(Item, Item.ObjectID)
    End Function

    Public Overloads Function Add(ByVal Item As Paragraph, ByVal Key As Object) As Integer
        Return MyBase.Add(Item, Key)
    End Function


    Default Public ReadOnly Property Item(ByVal Key As String) As Paragraph
        Get
            Return CType(MyBase.Item(Key), Paragraph)
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As Paragraph
        Get
            Return CType(MyBase.Item(Index), Paragraph)
        End Get
    End Property

    Public Overloads Sub Remove(ByVal Item As Paragraph)
        MyBase.Remove(Item)
    End Sub

    Public Overloads Sub Insert(ByVal Key As Object, ByVal Item As Paragraph)
        MyBase.Insert(Key, Item)
    End Sub

    Public Overloads Sub Insert(ByVal Index As Integer, ByVal Item As Paragraph)
        MyBase.Insert(Index, Item)
    End Sub
    Public Overloads Function Contains(ByVal Item As Paragraph) As Boolean
        Return MyBase.Contains(Item)
    End Function
#End Region
#Region "Last Action Values"

    Public Property TXControl() As TXTextControl.TextControl
        Get
            Return TX
        End Get
        Set(ByVal Value As TXTextControl.TextControl)
            TX = Value
        End Set
    End Property

    ''' <summary>
    ''' Each line feed closes a paragraph that runs from the current start up to it. For "ab", LF,
    ''' "cd", LF, the finds return 2, then 5, then -1, giving (order 1, start 0, length 2) and
    ''' (order 2, start 3, length 2). Text after the last line feed yields no entry. Entries are
    ''' appended to existing ones.
    ''' </summary>
    Public Sub LoadParagraphs()
        Dim strt As Integer = 0
        Dim ends As Integer
        Dim order As Integer = 0
        Do Until ends = -1
            ends = TX.Find(Chr(10), strt, TXTextControl.FindOptions.NoMessageBox)
            If ends = -1 Then Exit Do

            Dim temppar As New Paragraph
            order = order + 1
            temppar.ParagraphOrder = order
            temppar.Start = strt
            temppar.Length = ends - strt

            ' The control's selection and input position move here, and the style and page reads
            ' below use them.
            TX.Select(strt, ends - strt)
            ' Two adjacent line feeds give an empty span, which gets empty text.
            If ends <> strt Then
                temppar.Text = TX.Selection.Text
            Else
                temppar.Text = ""
            End If

            temppar.Style = TX.Selection.FormattingStyle
            temppar.Page = TX.InputPosition.Page
            Add(temppar)

            strt = ends + 1
        Loop
    End Sub

#End Region
End Class
