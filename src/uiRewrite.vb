' Runs a paragraph-by-paragraph rewriting screen. An opened article is loaded into txtOriginal and
' split into Paragraphs, and the user steps through them while typing alternative versions into
' one or more rewrite boxes. Each rewrite box holds its own copy of the paragraph list in its Tag,
' and TextControls maps each box to the RibbonPageTextControl passed out through Textbox_Added.
' Open must run first, because it builds Paragraphs and the first box. After that, each step saves
' every box for the current index, moves the index, highlights the new paragraph, reloads the
' boxes and resets the buttons.
Imports TXTextControl
Imports C1.Win.C1Spell
Imports C1.Win.C1Thesaurus
Imports DevExpress.XtraBars
Imports PrivaRoSystems.Rebrander.SoftwareBrander

''' <summary>
''' Steps through Paragraphs one at a time. ParagraphIndex points at the current paragraph,
''' and each rewrite box keeps its own text for every paragraph.
''' </summary>
Public Class uiRewrite

    ''' <summary>
    ''' Keys are the rewrite RichTextBox instances and values are the RibbonPageTextControl made for
    ''' each, so SaveText can find a box's page control by the box itself.
    ''' </summary>
    Private TextControls As Hashtable = New Hashtable()
    Private FileHandler1 As FileHandler
    ''' <summary>
    ''' Shared position read by SelectLine, UnselectLine, SetText and SaveText, so all of them act
    ''' on the same paragraph.
    ''' </summary>
    Private ParagraphIndex As Integer
    Private Paragraphs As ParagraphCollection

    Public Event TextSaved(ByVal sender As Object)
    Public Event Textbox_Added(ByVal sender As Object)
    Public Event DocTitle_Changed(ByVal name As String)
    Dim dpiX As Single
    Dim dpiY As Single

#Region "Initialization Procedure"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ParagraphIndex = 0
        txtOriginal.RulerBar = RulerBar3
        txtOriginal.VerticalRulerBar = RulerBar4
    End Sub

#End Region

#Region "Main Procedures"
    Public Sub AddTextBox()
        ' A one-line document gives nothing to step through, so no box is added.
        If txtOriginal.Lines.Count = 1 Then
            Exit Sub
        End If

        Dim TopMost As Integer = 0
        Dim ParagraphCol As ParagraphCollection
        Dim item As DictionaryEntry
        Dim layoutItem As New DevExpress.XtraLayout.LayoutControlItem
        ParagraphCol = New ParagraphCollection
        Dim SourceParagraph As Paragraph
        Dim DestinationParagraph As Paragraph
        Dim uiTemp As RibbonPageTextControl
        Dim source As Control

        ' Each existing box adds its Top plus Height. For example, one box at Top 300 with Height
        ' 150 gives 450, and the new box is then placed at 450 + 150 = 600.
        For Each item In TextControls
            source = CType(item.Key, RichTextBox)
            TopMost += source.Top + source.Height
        Next

        Dim newTextbox As New RichTextBox
        newTextbox.DetectUrls = True
        newTextbox.WordWrap = True
        newTextbox.Font = New System.Drawing.Font("Arial", 10)
        newTextbox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        newTextbox.Anchor = txtCurrentLine.Anchor
        newTextbox.Height = 150
        newTextbox.Width = pnlRewrite.Width - 10
        newTextbox.Top = TopMost + newTextbox.Height
        ' Paragraphs must already be built by Open. Length, Page, Start and Style are copied but
        ' not Text, so each box starts with its own list whose texts SaveText fills in later.
        For Each SourceParagraph In Paragraphs
            DestinationParagraph = New Paragraph
            DestinationParagraph.Length = SourceParagraph.Length
            DestinationParagraph.Page = SourceParagraph.Page
            DestinationParagraph.Start = SourceParagraph.Start
            DestinationParagraph.Style = SourceParagraph.Style
            ParagraphCol.Add(DestinationParagraph)
        Next

        newTextbox.Tag = ParagraphCol
        ' Focusing any rewrite box turns on as-you-type spell checking for that box.
        AddHandler newTextbox.GotFocus, AddressOf TextControl_GotFocus

        uiTemp = New RibbonPageTextControl
        ' The box is added before the caption is built, so the count includes it: the first box is
        ' "Rewrite 1" and the second is "Rewrite 2".
        TextControls.Add(newTextbox, uiTemp)
        uiTemp.RibbonPageText = String.Format("Rewrite {0}", TextControls.Count)
        layoutItem.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        layoutItem.TextVisible = False
        layoutItem.Control = newTextbox
        ' The height is held between 150 and 160.
        layoutItem.ControlMaxSize = New Size(0, newTextbox.Height + 10)
        layoutItem.ControlMinSize = New Size(0, newTextbox.Height)
        layoutItem.Padding.Left = 20
        layoutItem.Padding.Right = 20
        layoutItem.Padding.Top = 10

        ' This is raised before the layout item joins pnlRewrite, so handlers receive the page
        ' control while the box is not yet among the panel's controls.
        RaiseEvent Textbox_Added(uiTemp)

        pnlRewrite.AddItem(layoutItem)

        item = Nothing
        newTextbox = Nothing
        TopMost = 0
    End Sub

    Private Sub Clear()
        pnlRewrite = New DevExpress.XtraLayout.LayoutControl
        ParagraphIndex = 0
        TextControls.Clear()
    End Sub

    Private Sub ClearTextBoxes()
        Dim temp As Control
        For Each temp In pnlRewrite.Controls
            If TypeOf temp Is RichTextBox Then
                temp.Text = ""
            End If
        Next
        temp = Nothing
    End Sub
    Public Function Open() As Boolean
        FileHandler1 = New FileHandler
        FileHandler1.TextControl = txtOriginal

        ' If FileOpen returns False, nothing changes except that a new FileHandler is kept.
        If FileHandler1.FileOpen Then
            If FileHandler1.DocumentName <> "" Then
                RaiseEvent DocTitle_Changed(FileHandler1.DocumentName)
            End If

            ' Paragraphs are only built for articles with more than one line. Anything shorter is
            ' reported in a message box and Open returns False.
            If txtOriginal.Lines.Count > 1 Then
                Paragraphs = New ParagraphCollection(txtOriginal)
                AddTextBox()
                SelectLine()
                SetButtons()
                Return True
            Else
                DevExpress.XtraEditors.XtraMessageBox.Show("Article does not have anything to rewrite.", "Article Error")
                Return False
            End If

        Else
            Return False
        End If


    End Function

    Public Sub Statistics()
        ' Statistics are taken from the original text together with the current keyword.
        Dim ArticleStatistics As New dlgStatistics(txtOriginal)
        ArticleStatistics.Keyword = txtKeyword.Text
        ArticleStatistics.GetStats()
        ArticleStatistics = Nothing
    End Sub

#End Region

#Region "Select Line Subs"
    Private Sub SelectLine()
        ' ParagraphIndex must stay within 0 to Paragraphs.Count - 1. SetButtons disables the
        ' buttons at either end to keep it there.
        txtCurrentLine.Text = Paragraphs.Item(ParagraphIndex).Text
        txtOriginal.Selection.Start = Paragraphs.Item(ParagraphIndex).Start
        txtOriginal.Selection.Length = Paragraphs(ParagraphIndex).Length
        txtOriginal.Selection.TextBackColor = Color.LightBlue
        txtOriginal.ScrollLocation = New Point(0, txtOriginal.InputPosition.Location.Y - 10000)
    End Sub
    ''' <summary>
    ''' Must run while ParagraphIndex still points at the highlighted paragraph, or the old
    ''' highlight stays.
    ''' </summary>
    Private Sub UnselectLine()
        txtOriginal.Selection.Start = Paragraphs.Item(ParagraphIndex).Start
        txtOriginal.Selection.Length = Paragraphs(ParagraphIndex).Length
        txtOriginal.Selection.TextBackColor = Color.White
    End Sub

    Private Sub SetButtons()
        ' The cases are checked in order. With one paragraph, index 0 matches Case 0 and both
        ' buttons are disabled, since 1 > 1 is False. With three paragraphs, index 2 matches Count
        ' - 1, so Next is off and Previous is on.
        Select Case ParagraphIndex
            Case 0
                btnPrevious.Enabled = False
                btnNext.Enabled = Paragraphs.Count > 1
            Case Paragraphs.Count - 1
                btnNext.Enabled = False
                btnPrevious.Enabled = True
            Case Else
                btnPrevious.Enabled = True
                btnNext.Enabled = True
        End Select

    End Sub
#End Region
#Region "Set Text Sub"
    Private Sub SetText()
        Dim temp As Control
        Dim tempTextbox As RichTextBox
        Dim Paras As ParagraphCollection

        ' Only RichTextBox controls are loaded. Each one reads the entry at ParagraphIndex from
        ' its own Tag list, so different boxes can show different text for the same paragraph.
        For Each temp In pnlRewrite.Controls
            If TypeOf temp Is RichTextBox Then
                tempTextbox = temp
                Paras = temp.Tag
                ' The stored Text holds RTF written by SaveText, so it goes back into Rtf rather
                ' than Text.
                tempTextbox.Rtf = Paras(ParagraphIndex).Text
            End If
        Next

        tempTextbox = Nothing
        temp = Nothing
        Paras = Nothing
    End Sub
#End Region

#Region "Save Text Sub"

    Private Sub SaveText()
        Dim TempTextbox As RichTextBox
        Dim temp As Control
        Dim tempTextControl As RibbonPageTextControl
        Dim paras As ParagraphCollection

        For Each temp In pnlRewrite.Controls
            If TypeOf temp Is RichTextBox Then
                TempTextbox = temp
                paras = TempTextbox.Tag
                ' The RTF is stored in the box's own list, leaving the other boxes' lists and
                ' Paragraphs untouched.
                paras(ParagraphIndex).Text = TempTextbox.Rtf
                tempTextControl = TextControls.Item(TempTextbox)
                ' The page control receives the box's whole list together with the current keyword
                ' and link.
                tempTextControl.UserTextControl.SetText(paras, txtKeyword.Text, txtLink.Text)
            End If
        Next

        UnselectLine()
        TempTextbox = Nothing
        temp = Nothing
        paras = Nothing

    End Sub

#End Region

    Private Sub TextControl_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        SpellChecker.CheckTyping(CType(sender, Control))
    End Sub

    Private Sub uiRewrite_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim Graphics1 As Graphics = e.Graphics
        ' The DPI values are refreshed on every paint.
        dpiX = Graphics1.DpiX
        dpiY = Graphics1.DpiY
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        ' Saving comes first because it stores the boxes under the old index and clears the old
        ' highlight. SelectLine then highlights the new paragraph, and SetText loads each box's
        ' stored text for it.
        SaveText()
        ParagraphIndex += 1
        SelectLine()
        SetText()
        SetButtons()
    End Sub

    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
        ' The steps run in the same order as in btnNext_Click. Doing it the other way would store
        ' the boxes' text under the wrong paragraph.
        SaveText()
        ParagraphIndex -= 1
        SelectLine()
        SetText()
        SetButtons()
    End Sub

End Class
