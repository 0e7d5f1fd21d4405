' Hosts a TX Text Control editor with rulers, a button bar, a file handler and a C1 spell checker.
' SetText loads an article from a paragraph collection and turns every occurrence of a keyword
' into a hyperlink. Print, Hyperlink, Statistics, SpellCheck and SaveAs each act on the same
' TextControl1 instance. The spell checker reports through events, and the DialogAction and
' Changed handlers share ChangeAllFlag to replace every copy of a word.
Imports TXTextControl
Public Class uiTextControl
    Inherits DevExpress.XtraEditors.XtraUserControl
    Private filehandler1 As New FileHandler
    Private ParCollection As New ParagraphCollection
    ''' <summary>
    ''' Last non-empty link text passed to SetText, handed to the statistics dialog; an empty link
    ''' text leaves the previous value in place.
    ''' </summary>
    Private Keyword As String = ""

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Property TxControl() As TXTextControl.TextControl
        Get
            Return TextControl1
        End Get
        Set(ByVal Value As TXTextControl.TextControl)
            ' A control assigned here is reattached to this control's rulers, button bar and file handler.
            TextControl1 = Value
            TextControl1.RulerBar = TopRulerBar
            TextControl1.VerticalRulerBar = LeftRulerBar
            TextControl1.ButtonBar = ButtonBar1
            filehandler1.TextControl = TextControl1
        End Set
    End Property

    Public Property Paragraphs() As ParagraphCollection
        Get
            Return ParCollection
        End Get
        Set(ByVal Value As ParagraphCollection)
            ParCollection = Value
        End Set
    End Property

    Private Sub uiTextControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TextControl1.RulerBar = TopRulerBar
        TextControl1.VerticalRulerBar = LeftRulerBar
        TextControl1.ButtonBar = ButtonBar1
        ' The file handler used by SaveAs gets its control here, and again from the TxControl setter.
        filehandler1.TextControl = TextControl1

    End Sub

    ''' <summary>
    ''' Joins the paragraph texts into one string, loads it as RTF, then swaps each match of
    ''' linktext for a link. A link is added only when both linktext and linkurl are non-empty.
    ''' </summary>
    Public Sub SetText(ByVal pars As ParagraphCollection, ByVal linktext As String, ByVal linkurl As String)

        Dim link As TXTextControl.HypertextLink
        Dim i As Integer
        Dim par As Paragraph
        Dim str As String = ""
        Dim startpos As Integer = 0
        Try
            If linktext <> "" Then
                Keyword = linktext
            End If
            ' Paragraph texts are joined with no separator, so each one must already carry its own
            ' RTF content.
            For Each par In pars
                str = str & par.Text
            Next
            ' Clearing first means the loaded article replaces the previous one instead of adding
            ' to it.
            TextControl1.Clear()
            TextControl1.Load(str, TXTextControl.StringStreamType.RichTextFormat)
            If linktext <> "" And linkurl <> "" Then
                ' For example, with linktext "cat" found at 10, startpos becomes 13, so the next
                ' search starts after the inserted link.
                Do
                    ' The search stops when Find returns -1, or when a match begins before startpos.
                    i = TextControl1.Find(linktext, startpos, FindOptions.NoMessageBox)
                    If i = -1 Then
                        Exit Do
                    Else
                        If (i < startpos) Then
                            Exit Do
                        End If
                        TextControl1.Select(i, linktext.Length)
                        TextControl1.Selection.ForeColor = Color.Blue
                        ' The matched text is deleted, and the link added next puts linktext back
                        ' at the same position.
                        TextControl1.Selection.Text = ""
                        link = New TXTextControl.HypertextLink(linktext, linkurl)
                        link.DoubledInputPosition = True
                        TextControl1.HypertextLinks.Add(link)
                        startpos = i + linktext.Length

                    End If
                Loop
            End If

        Catch E As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(E.ToString, "Error Loading Article")
        Finally
            par = Nothing
            str = Nothing
        End Try

    End Sub

    Public Sub Print()
        ' The string passed here is the preview title.
        TextControl1.PrintPreview("Rewrite")
    End Sub

    Public Sub Hyperlink()
        Dim frmHP As dlgHyperLink
        frmHP = New dlgHyperLink
        frmHP.tx = TextControl1
        ' ShowDialog is modal, so the dialog is disposed only after the user closes it.
        frmHP.ShowDialog()
        frmHP.Dispose()
    End Sub

    Public Sub Statistics()
        Dim frmstat As dlgStatistics

        ' GetStats receives the keyword from the last SetText call.
        frmstat = New dlgStatistics(TextControl1)
        frmstat.Keyword = Keyword
        frmstat.GetStats()
    End Sub

    Public Sub SpellCheck()
        Dim str As String = ""

        ' The checker works on plain text with carriage returns removed, and BadWord uses its
        ' SelStart and SelLength unchanged as control positions.
        TextControl1.Save(str, TXTextControl.StringStreamType.PlainText)
        str = str.Replace(vbCr, "")

        SpellChecker.CheckString(str, 1)
        ' Clear runs only after CheckString returns.
        SpellChecker.Clear()
    End Sub
    Public Sub SaveAs()
        Try
            filehandler1.FileSaveAs()
        Catch E As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(E.ToString, "Error Saving")
        End Try
    End Sub

#Region " Spell Checker Events "
    ''' <summary>
    ''' Selecting the flagged word lets the Changed handler overwrite it through Selection.Text.
    ''' </summary>
    Private Sub SpellChecker_BadWord(ByVal sender As Object, ByVal e As C1.Win.C1Spell.BadWordEventArgs) Handles SpellChecker.BadWord
        TextControl1.Selection.Start = SpellChecker.SelStart
        TextControl1.Selection.Length = SpellChecker.SelLength
    End Sub

    ''' <summary>
    ''' Set by DialogAction for Change All, and cleared by the Changed handler after all copies are
    ''' replaced.
    ''' </summary>
    Private ChangeAllFlag As Boolean
    Private Sub SpellChecker_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles SpellChecker.Changed
        Dim i As Integer = 0
        Dim startpos As Integer = 0

        If ChangeAllFlag Then
            ' Select all words which should be changed
            i = TextControl1.Find(SpellChecker.CheckWord, startpos, FindOptions.NoMessageBox)
            While i <> -1
                TextControl1.Selection.Text = SpellChecker.DialogChangedWord
                ' The next search starts after the inserted replacement, so a replacement that
                ' contains the checked word is not found again.
                startpos = i + SpellChecker.DialogChangedWord.Length
                i = TextControl1.Find(SpellChecker.CheckWord, startpos, FindOptions.NoMessageBox)
            End While

            ChangeAllFlag = False
        Else
            ' Only change the currently selected word
            TextControl1.Selection.Text = SpellChecker.DialogChangedWord
        End If
    End Sub


    Private Sub SpellChecker_Complete(ByVal sender As Object, ByVal e As C1.Win.C1Spell.CompleteEventArgs) Handles SpellChecker.Complete
        If e.Cancelled Then
            DevExpress.XtraEditors.XtraMessageBox.Show("Spelling Check has been cancelled.")
        Else
            DevExpress.XtraEditors.XtraMessageBox.Show("Spelling Check has completed successfully.")
        End If
    End Sub

    Private Sub SpellChecker_DialogAction(ByVal sender As Object, ByVal e As C1.Win.C1Spell.DialogActionEventArgs) Handles SpellChecker.DialogAction
        If e.Action = C1.Win.C1Spell.DialogActionEnum.ChangeAll Then
            ChangeAllFlag = True
        End If
    End Sub
#End Region

#Region " Bar Button Events "

    ''' <summary>
    ''' Each bar item handler forwards to the public method of the same name.
    ''' </summary>
    Private Sub itmSaveAs_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)
        SaveAs()
    End Sub

    Private Sub itmSpellCheck_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)
        SpellCheck()
    End Sub

    Private Sub itmStatistics_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)
        Statistics()
    End Sub

    Private Sub itmHyperlink_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)
        Hyperlink()
    End Sub

#End Region
End Class
