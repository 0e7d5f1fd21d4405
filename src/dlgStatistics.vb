' Builds a text-statistics dialog for a TextControl document. GetStats saves the document as plain
' text into m_strData, and the space, line-feed and word counters scan that string. Page,
' character and line totals come from the control itself. When Keyword is not empty, GetStats also
' finds keyword hits and density. It fills all fields before showing the form.
Imports TXTextControl

Public Class dlgStatistics

    Dim tx As TextControl
    Dim m_strData As String
    Private m_Keyword As String = ""

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' GetStats reads tx, and only this constructor sets it.
    ''' </summary>
    Public Sub New(ByRef value As TextControl)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        tx = value
    End Sub

    Public Property Keyword() As String
        Get
            Return m_Keyword
        End Get
        Set(ByVal value As String)
            m_Keyword = value
        End Set
    End Property

    Public Sub GetStats()
        Dim nSpaces As Integer = 0
        Dim nReturns As Integer = 0
        Dim nChars As Integer = 0
        ' This must run first, since CountSpaces, CountReturns and CountWords all scan m_strData.
        tx.Save(m_strData, StringStreamType.PlainText)
        nSpaces = CountSpaces()
        nReturns = CountReturns()
        nChars = tx.TextChars.Count
        Me.txtPages.EditValue = tx.Pages
        Me.txtWords.EditValue = CountWords()
        ' Line feeds and spaces are removed from the control's character total: 20 chars, 2
        ' returns and 3 spaces give 15.
        Me.txtCharactersNoSpaces.EditValue = (nChars - nReturns - nSpaces)
        Me.txtCharacterSpaces.EditValue = (nChars - nReturns)
        ' Each line feed starts a new paragraph, so two line feeds mean three paragraphs.
        Me.txtParagraphs.EditValue = nReturns + 1
        Me.txtLines.EditValue = tx.Lines.Count
        If Keyword <> "" Then
            Me.txtKeywordCount.EditValue = KeywordCount()
            ' Density reads the keyword and word fields, so it must come after both are filled.
            Me.txtKeyword.EditValue = countKeywordsDensity()
        End If
        Me.Show()
    End Sub

    Private Function KeywordCount() As Integer
        Dim nCount As Integer = 0
        Dim nTextPosition As Integer = 0
        Dim nFindPosition As Integer
        Try
            Do
                nFindPosition = tx.Find(Keyword, nTextPosition, FindOptions.NoMessageBox)
                If nFindPosition = -1 Then Exit Do
                ' A hit before the search start ends the count.
                If nFindPosition < nTextPosition Then
                    Exit Do
                Else
                    nCount += 1
                End If
                ' The search moves past the whole match, so overlapping hits are not counted: "aa"
                ' in "aaa" counts once.
                nTextPosition = nFindPosition + Keyword.Length
            Loop
            Return nCount
        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.ToString, "Keyword Count Error")
        End Try
    End Function

    Private Function countKeywordsDensity() As Decimal
        Try
            ' Dividing only when there are hits skips the zero case: 3 hits in 60 words give 0.05.
            If txtKeywordCount.EditValue > 0 Then
                Return CDec(txtKeywordCount.EditValue / txtWords.EditValue)
            Else
                Return 0
            End If
        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.ToString, "Keyword Density Error")
        End Try
    End Function

    Private Function CountReturns() As Integer
        Dim iCount As Integer = 0
        For i = 0 To m_strData.Length - 1
            If m_strData.Chars(i) = Microsoft.VisualBasic.vbLf Then : iCount += 1 : End If
        Next
        Return iCount
    End Function

    Private Function CountSpaces() As Integer
        Dim iCount As Integer = 0
        For i = 0 To m_strData.Length - 1
            If m_strData.Chars(i) = " " Then : iCount += 1 : End If
        Next
        Return iCount
    End Function

    Private Function IsControlChar(ByVal c As Char) As Boolean
        Return c < " "c
    End Function
    Private Function IsSpaceRet(ByVal c As Char) As Boolean
        Return c = Microsoft.VisualBasic.vbLf Or c = Microsoft.VisualBasic.vbCr Or _
        c = " "c
    End Function
    Private Function CountWords() As Integer
        Dim iCount As Integer = 0
        ' Starting with a space lets the first character begin a word.
        Dim c As Char = " "c
        For i = 0 To m_strData.Length - 1
            ' A word starts where a visible character follows a space, CR or LF, so "a b" counts
            ' 2; after a tab, which is a control character, no word starts.
            If Not IsSpaceRet(m_strData.Chars(i)) And _
               Not IsControlChar(m_strData.Chars(i)) AndAlso _
               IsSpaceRet(c) Then
                iCount += 1
            End If
            c = m_strData.Chars(i)
        Next
        Return iCount
    End Function

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.Close()
    End Sub
End Class
