Imports TigerArticleRewriter

''' <summary>One test for each job of shared/JOBS.md, driven through the program's own windows.</summary>
Public Class JobTests
    ''' <summary>
    ''' The three paragraphs come out as 20, 16 and 19 characters, each followed by a line feed, so
    ''' the second starts at 21. The offsets, word counts and three hits of fox in the tests below
    ''' all follow from this text.
    ''' </summary>
    Friend Const Article As String = "{\rtf1\ansi The quick fox jumps.\par A fox and a dog.\par The end of the fox.\par}"

    ''' <summary>Shows an article window and answers its open dialog with the content as an .rtf file (Nothing cancels).</summary>
    Friend Shared Function ShowArticle(ByVal content As String, Optional ByVal parent As Form = Nothing) As frmArticle
        Dim window As New frmArticle With {.MdiParent = parent}
        Dim shown As Boolean
        ' The flag is set by the Shown event, so the wait below ends only once the window has
        ' finished showing, and that includes the answered open dialog.
        AddHandler window.Shown, Sub() shown = True
        ' The answer is queued before Show because the window asks for its article while it is
        ' being shown. A content of Nothing makes the dialog be cancelled instead.
        ChooseFile("Open", If(content Is Nothing, Nothing, TempFile("article.rtf", content)))
        window.Show()
        WaitFor(Function() shown)
        Return window
    End Function

    ''' <summary>Clicks the ribbon button with this caption on the selected page.</summary>
    Friend Shared Sub Click(ByVal window As frmArticle, ByVal caption As String)
        ' Buttons are looked up on the selected tab of the tab control inside the ribbon only. A
        ' caption on another page is not found, and the call then fails on Nothing.
        Find(Of Button)(Find(Of TabControl)(window.RibbonControl).SelectedTab, caption).PerformClick()
    End Sub

    Friend Shared Function PageTitles(ByVal window As frmArticle) As String()
        Return Enumerable.Range(0, window.RibbonControl.Pages.Count).Select(Function(i) window.RibbonControl.Pages(i).Text).ToArray()
    End Function

    ''' <summary>Selects the "Rewrite n" page and returns its document.</summary>
    Friend Shared Function RewritePage(ByVal window As frmArticle, ByVal n As Integer) As uiTextControl
        window.RibbonControl.SelectedPage = window.RibbonControl.Pages(n)
        ' Page 0 is the Article page, so an n of 1 is the first rewrite. Each rewrite page carries
        ' its document control in its Tag.
        Return CType(window.RibbonControl.Pages(n).Tag, uiTextControl)
    End Function

    Friend Shared Function Boxes(ByVal window As frmArticle) As RichTextBox()
        ' The boxes come back in the panel's control order, which the tests treat as the order of
        ' the rewrites.
        Return window.UiRewrite1.pnlRewrite.Controls.OfType(Of RichTextBox).ToArray()
    End Function

    ''' <summary>Writes text as the first paragraph's rewrite, with the Keyword fox and its Link, and presses Next.</summary>
    Friend Shared Sub RewriteFirst(ByVal window As frmArticle, ByVal text As String)
        window.UiRewrite1.txtKeyword.Text = "fox"
        window.UiRewrite1.txtLink.Text = "http://fox.example/"
        Boxes(window)(0).Text = text
        window.UiRewrite1.btnNext.PerformClick()
    End Sub

    Private Shared Function Statistic(ByVal name As String) As String
        ' OpenForm takes the last visible form titled Statistics, so the newest dialog is read.
        ' The control is looked up by name among that form's direct children.
        Return OpenForm("Statistics").Controls(name).Text
    End Function

    <Fact> Public Sub Start_ShowsBrandingSplashAndArticleTab()
        Run(Sub()
                Dim branding = PrivaRoSystems.Rebrander.Brand.GetCurrentBranding
                ' The splash is recognised by its background image being the very branding image
                ' object, not by its title.
                Dim splash = Function() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.BackgroundImage Is branding.Splashlogo)
                Dim shown As Form = Nothing
                ' The open dialog stays up until the splash has gone by itself.
                Answer("Open", Sub()
                                   shown = splash()
                                   WaitFor(Function() splash() Is Nothing)
                                   ChooseFile("Open", TempFile("article.rtf", Article))
                               End Sub)
                Dim container As New frmContainer
                container.Show()
                ' The container opens its single article window by itself while it is being shown.
                Dim window As frmArticle = container.MdiChildren.OfType(Of frmArticle).Single()
                WaitFor(Function() window.Text = "article")
                Assert.StartsWith(branding.SoftwareTitle, container.Text)
                Assert.NotNull(shown)
                Assert.Null(splash())
                Assert.Equal("article", container.Controls.OfType(Of TabControl).Single().SelectedTab.Text)
                Assert.Same(branding.SoftwareLogo, window.RibbonControl.ApplicationIcon)
                Assert.Same(branding.SoftwareLogo, Find(Of PictureBox)(Find(Of TabControl)(window.RibbonControl)).Image)
                window.Close()
                ' Closing the only article window takes the container down with it.
                Assert.True(container.IsDisposed)
            End Sub)
    End Sub

    <Fact> Public Sub Open_ShowsArticleWithFirstParagraphSelected()
        Run(Sub()
                Dim window = ShowArticle(Article)
                Dim ui = window.UiRewrite1
                Assert.Equal("article", window.Text)
                Assert.Equal("The quick fox jumps." & vbLf & "A fox and a dog." & vbLf & "The end of the fox." & vbLf, ui.txtOriginal.Text)
                Assert.Equal({"Article", "Rewrite 1"}, PageTitles(window))
                Assert.Single(Boxes(window))
                Assert.Equal("The quick fox jumps.", ui.txtCurrentLine.Text)
                Assert.Equal(0, ui.txtOriginal.Selection.Start)
                ' The selection covers exactly "The quick fox jumps.", which is 20 characters
                ' without its line feed.
                Assert.Equal(20, ui.txtOriginal.Selection.Length)
                Assert.Equal(Color.LightBlue, ui.txtOriginal.Selection.TextBackColor)
                Assert.False(ui.btnPrevious.Enabled)
                Assert.True(ui.btnNext.Enabled)
            End Sub)
    End Sub

    <Fact> Public Sub NextAndPrevious_KeepRewritesAndLinkTheKeyword()
        Run(Sub()
                Dim window = ShowArticle(Article)
                Dim ui = window.UiRewrite1
                Dim box = Boxes(window).Single()
                ui.txtKeyword.Text = "fox"
                ui.txtLink.Text = "http://fox.example/"
                box.Text = "My fox rewrite."
                ui.btnNext.PerformClick()
                Assert.Equal("A fox and a dog.", ui.txtCurrentLine.Text)
                ' 21 is the 20 characters of the first paragraph plus its line feed.
                Assert.Equal(21, ui.txtOriginal.Selection.Start)
                ' The same box is reused for every paragraph. Moving on empties it, and stepping
                ' back refills it with what was written for that paragraph.
                Assert.Equal("", box.Text.Trim())
                Assert.True(ui.btnPrevious.Enabled)
                box.Text = "Second."
                ui.btnNext.PerformClick()
                ' After two Next clicks the third and last paragraph is current, so Next turns
                ' off.
                Assert.False(ui.btnNext.Enabled)
                ui.btnPrevious.PerformClick()
                Assert.Equal("Second.", box.Text.Trim())
                ui.btnPrevious.PerformClick()
                Assert.Equal("My fox rewrite.", box.Text.Trim())
                Assert.False(ui.btnPrevious.Enabled)
                Dim document = RewritePage(window, 1).TextControl1
                Assert.StartsWith("My fox rewrite." & vbLf, document.Text)
                Assert.Contains("Second.", document.Text)
                ' Only the first rewrite holds fox, so there is one link; "Second." has none.
                Assert.Equal(1, document.HypertextLinks.Count)
                ' Characters 3 to 5 of "My fox rewrite." are the word fox, which must show blue
                ' and underlined as a link.
                document.Select(3, 3)
                Assert.Equal(Color.Blue, document.SelectionColor)
                Assert.True(document.SelectionFont.Underline)
            End Sub)
    End Sub

    <Fact> Public Sub Add_GivesAnotherBoxAndPageWithTheSharedItems()
        Run(Sub()
                Dim window = ShowArticle(Article)
                Click(window, "Add")
                Assert.Equal({"Article", "Rewrite 1", "Rewrite 2"}, PageTitles(window))
                Dim added = Boxes(window)
                Assert.Equal(2, added.Length)
                ' The added box must sit below the first one rather than overlap it.
                Assert.True(added(1).Top >= added(0).Bottom)
                RewritePage(window, 2)
                ' Follows the first child down four levels of the selected ribbon page to reach
                ' the row of its buttons.
                Dim captions = Find(Of TabControl)(window.RibbonControl).SelectedTab.Controls(0).Controls(0).Controls(0).Controls.Cast(Of Control).Select(Function(c) c.Text)
                Assert.Equal({"Save As", "Spell Check", "Statistics", "Hyperlink"}, captions)
            End Sub)
    End Sub

    <Fact> Public Sub SelectingAPage_BringsItsPanelToTheFront()
        Run(Sub()
                Dim window = ShowArticle(Article)
                Dim document = RewritePage(window, 1)
                ' Child index 0 is the front of the panel's z-order.
                Assert.Equal(0, window.ClientPanel.Controls.GetChildIndex(document))
                window.RibbonControl.SelectedPage = window.RibbonControl.Pages(0)
                Assert.Equal(0, window.ClientPanel.Controls.GetChildIndex(window.UiRewrite1))
            End Sub)
    End Sub

    <Fact> Public Sub OriginalStatistics_CountsTheArticle()
        Run(Sub()
                Dim window = ShowArticle(Article)
                window.UiRewrite1.txtKeyword.Text = "fox"
                Click(window, "Statistics")
                Assert.Equal("1", Statistic("txtPages"))
                ' The 14 words are 4, 5 and 5 per paragraph. 44 and 55 are the characters without
                ' and with spaces, with line feeds counted in neither. The 4 paragraphs and 4
                ' lines include an empty one after the last line feed.
                Assert.Equal("14", Statistic("txtWords"))
                Assert.Equal("44", Statistic("txtCharactersNoSpaces"))
                Assert.Equal("55", Statistic("txtCharacterSpaces"))
                Assert.Equal("4", Statistic("txtParagraphs"))
                Assert.Equal("4", Statistic("txtLines"))
                Assert.Equal("3", Statistic("txtKeywordCount"))
                ' 3 hits of fox in 14 words gives 21.43 percent.
                Assert.StartsWith("21.43", Statistic("txtKeyword"))
            End Sub)
    End Sub

    <Fact> Public Sub OpenItem_OpensAnotherArticleTab()
        Run(Sub()
                ' A plain form set as an MDI container is enough to host both article windows.
                Dim container As New Form With {.IsMdiContainer = True}
                container.Show()
                Dim first = ShowArticle(Article, container)
                ' This is queued before the click so that the timer answers the dialog the Open
                ' item shows.
                ChooseFile("Open", TempFile("other.rtf", "{\rtf1 Other one.\par Other two.\par}"))
                Click(first, "Open")
                ' The wait also checks the second child's title, since that title is set only once
                ' the new file has loaded.
                WaitFor(Function() container.MdiChildren.Length = 2 AndAlso container.MdiChildren(1).Text = "other")
                Dim second = CType(container.MdiChildren(1), frmArticle)
                Assert.Equal("other", second.Text)
                Assert.Equal("Other one.", second.UiRewrite1.txtCurrentLine.Text)
            End Sub)
    End Sub

    <Fact> Public Sub CloseItem_ClosesTheWindow()
        Run(Sub()
                Dim window = ShowArticle(Article)
                Click(window, "Close")
                Assert.True(window.IsDisposed)
            End Sub)
    End Sub

    <Fact> Public Sub RewriteBox_FlagsUnknownWordsAsYouType()
        Run(Sub()
                Dim window = ShowArticle(Article)
                Dim box = Boxes(window).Single()
                box.Focus()
                WaitFor(Function() box.Focused)
                ' Setting SelectedText types into the focused box the way input does. The rtf is
                ' kept to show that flagging leaves the box's content and formatting as they were.
                box.SelectedText = "A qick fox"
                Dim rtf = box.Rtf
                ' The check does not finish within the typing call, so the test waits for the
                ' error text.
                WaitFor(Function() window.UiRewrite1.SpellChecker.GetError(box) <> "")
                Assert.Contains("qick", window.UiRewrite1.SpellChecker.GetError(box))
                Assert.Equal(rtf, box.Rtf)
            End Sub)
    End Sub

    <Fact> Public Sub SaveAs_WritesTheChosenFormatAndReloadsIt()
        Run(Sub()
                Dim window = ShowArticle(Article)
                RewriteFirst(window, "A fox & a hen.")
                Dim document = RewritePage(window, 1)
                Dim path = TempFile("rewrite.htm")
                ChooseFile("Save As", path, "HTMLFormat")
                Click(window, "Save As")
                ' The HTML output escapes the ampersand and turns the keyword into a link to the
                ' address given when the rewrite was built.
                Assert.Contains("A <a href=""http://fox.example/"">fox</a> &amp; a hen.", File.ReadAllText(path))
                ' Saving in another format leaves the page's view with its text and its link.
                Assert.StartsWith("A fox & a hen." & vbLf, document.TextControl1.Text)
                Assert.Equal(1, document.TextControl1.HypertextLinks.Count)
                ' Assigning a new control to TxControl makes Save As write that control's text
                ' instead.
                document.TxControl = New TXTextControl.TextControl With {.Text = "Another rewrite."}
                path = TempFile("another.txt")
                ChooseFile("Save As", path, "PlainText")
                Click(window, "Save As")
                Assert.Equal("Another rewrite.", File.ReadAllText(path).Trim())
            End Sub)
    End Sub

    <Fact> Public Sub SpellCheck_ChangesAllOrCancels()
        Run(Sub()
                Dim window = ShowArticle(Article)
                Dim document = RewritePage(window, 1).TextControl1
                Dim seen = Messages()
                document.Text = "The tige saw a tige."
                Answer("Spelling", Sub(dialog)
                                       ' Picks the suggestion and applies it to both misspellings
                                       ' at once.
                                       Find(Of ListBox)(dialog).SelectedItem = "tiger"
                                       Find(Of Button)(dialog, "Change All").PerformClick()
                                   End Sub)
                Click(window, "Spell Check")
                Assert.Equal("The tiger saw a tiger.", document.Text)
                document.Text = "A blorf."
                ' This is queued before the second check, so the dialog is cancelled and the text
                ' stays as it was.
                Press("Spelling", "Cancel")
                Click(window, "Spell Check")
                Assert.Equal("A blorf.", document.Text)
                WaitFor(Function() seen.Count = 2)
                ' Each message box comes through with an empty caption, hence the leading colon.
                Assert.Equal({": Spelling Check has completed successfully.", ": Spelling Check has been cancelled."}, seen)
            End Sub)
    End Sub

    <Fact> Public Sub Statistics_CountsTheRewriteWithItsKeyword()
        Run(Sub()
                Dim window = ShowArticle(Article)
                RewriteFirst(window, "One fox, two fox.")
                ' The box is emptied after Next, yet the statistics below still count fox. So the
                ' page keeps the keyword it was given when its rewrite was built.
                window.UiRewrite1.txtKeyword.Text = ""
                RewritePage(window, 1)
                Click(window, "Statistics")
                Assert.Equal("4", Statistic("txtWords"))
                Assert.Equal("2", Statistic("txtKeywordCount"))
                ' 2 hits of fox in 4 words gives 50.00 percent.
                Assert.StartsWith("50.00", Statistic("txtKeyword"))
            End Sub)
    End Sub

    <Fact> Public Sub Hyperlink_InsertsALinkUnlessAFieldIsEmpty()
        Run(Sub()
                Dim window = ShowArticle(Article)
                Dim document = RewritePage(window, 1).TextControl1
                document.Text = "See the docs here."
                ' Characters 8 to 11 of "See the docs here." are docs, which the dialog offers as
                ' the link text.
                document.Select(8, 4)
                Answer("Hyperlink", Sub(dialog)
                                        Dim link = CType(dialog, dlgHyperLink)
                                        Assert.Equal("docs", link.txtText.Text)
                                        link.txtAddress.Text = "http://docs.example/"
                                        link.btnOk.PerformClick()
                                    End Sub)
                Click(window, "Hyperlink")
                ' The link is laid over the selected word without changing the text.
                Assert.Equal("See the docs here.", document.Text)
                Assert.Equal(1, document.HypertextLinks.Count)
                document.Select(0, 3)
                ' With the address left empty, OK adds no link, so the count stays at one.
                Press("Hyperlink", "&Ok")
                Click(window, "Hyperlink")
                Assert.Equal("See the docs here.", document.Text)
                Assert.Equal(1, document.HypertextLinks.Count)
            End Sub)
    End Sub
End Class
