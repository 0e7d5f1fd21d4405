Imports TigerArticleRewriter
Imports System.Reflection
Imports TXTextControl
Imports Tests.JobTests

''' <summary>The rules under the jobs: the paragraph split, the keyed collection, file handling, statistics, links and stepping.</summary>
Public Class RuleTests
    Private Shared Function Describe(ByVal paragraphs As IEnumerable) As String()
        ' Renders each paragraph as start, length and text, so that whole collections compare as
        ' string arrays.
        Return paragraphs.Cast(Of Paragraph).Select(Function(p) p.Start & "," & p.Length & "," & p.Text).ToArray()
    End Function

    <Fact> Public Sub LoadParagraphs_SplitsAtEachLineFeed()
        Run(Sub()
                Dim tx As New TextControl With {.Text = "ab" & vbLf & "cd" & vbLf & "ef"}
                Dim lines As New ArticleLineCollection
                lines.LoadParagraphs(tx)
                ' The trailing "ef" has no line feed after it, so it is not a paragraph. This
                ' holds both for the collection built from the control and for the one loaded from
                ' it.
                Assert.Equal({"0,2,ab", "3,2,cd"}, Describe(New ParagraphCollection(tx)))
                Assert.Equal({"0,2,ab", "3,2,cd"}, Describe(lines))
                tx.Text = "ab" & vbLf & vbLf & "cd" & vbLf
                Dim paragraphs As New ParagraphCollection(tx)
                ' An empty line is kept as a paragraph of length 0 at offset 3, and a trailing
                ' line feed adds no empty paragraph here.
                Assert.Equal({"0,2,ab", "3,0,", "4,2,cd"}, Describe(paragraphs))
                ' ParagraphOrder counts from 1, so the third paragraph reports 3.
                Assert.Equal(3, paragraphs(2).ParagraphOrder)
            End Sub)
    End Sub

    <Fact> Public Sub Collection_KeysFollowInsertAndRemove()
        Dim list As New ParagraphCollection
        Dim items As List(Of Paragraph) = Enumerable.Range(0, 4).Select(Function(i) New Paragraph With {.Text = CStr(i)}).ToList()
        list.Add(items(0))
        list.Add(items(1))
        list.Add(items(2))
        ' Inserting at 1 gives 0, 3, 1, 2, and removing item 1 then leaves 0, 3, 2.
        list.Insert(1, items(3))
        list.Remove(items(1))
        Assert.Equal({"0", "3", "2"}, list.Cast(Of Paragraph).Select(Function(p) p.Text))
        For Each p As Paragraph In list
            ' Each item must still be found under its ObjectID after the shifts that inserting and
            ' removing cause.
            Assert.Same(p, list(p.ObjectID))
        Next
        ' RemoveAt is given an ObjectID here, and the remaining items must stay reachable by
        ' theirs.
        list.RemoveAt(items(0).ObjectID)
        Assert.Same(items(2), list(items(2).ObjectID))
        Assert.Same(items(3), list(items(3).ObjectID))
        list.Clear()
        ' After Clear an item can be added again and found under its ID.
        list.Add(items(2))
        Assert.Same(items(2), list(items(2).ObjectID))
    End Sub

    <Fact> Public Sub FileHandler_OpensByExtensionReloadsOnlyWhenTheSavedTypeDiffersAndInsertsAtTheEnd()
        Run(Sub()
                Dim tx As New TextControl
                Dim handler As New FileHandler With {.TextControl = tx}
                ' The upper-case extension is still recognised as text, and the CRLF line ends
                ' load as line feeds.
                handler.DocumentFileName = TempFile("Upper.TXT", "one" & vbCrLf & "two" & vbCrLf)
                Assert.True(handler.FileOpen())
                Assert.Equal("one" & vbLf & "two" & vbLf, tx.Text)
                ' DocumentName is the file name without its extension.
                Assert.Equal("Upper", handler.DocumentName)
                Assert.False(handler.InXMLMode)
                handler.DocumentFileName = TempFile("other.pdf", "three")
                ' A .pdf file is not opened, and the text already loaded stays.
                Assert.False(handler.FileOpen())
                Assert.Equal("one" & vbLf & "two" & vbLf, tx.Text)

                handler.DocumentFileName = ""
                handler.DocumentDirty = True
                ChooseFile("Open", Nothing)
                ' With no file name set, the open dialog is shown. Cancelling it returns False and
                ' keeps both the name and the dirty flag.
                Assert.False(handler.FileOpen())
                Assert.Equal("", handler.DocumentFileName)
                Assert.Equal("Upper", handler.DocumentName)
                Assert.True(handler.DocumentDirty)

                tx.Select(0, 3)
                ' Replacing the selected "one" with a link "uno" gives the control a link that the
                ' saves below either keep or lose.
                tx.HypertextLinks.Add(New HypertextLink("uno", "http://one.example/"))
                ChooseFile("Save As", TempFile("same.txt"), "PlainText")
                handler.FileSaveAs()
                Assert.Equal(TempFile("same.txt").Length, handler.DocumentFileName.Length)
                Assert.False(handler.DocumentDirty)
                ' Saving as plain text over a text document keeps the link in the control, so no
                ' reload took place.
                Assert.Equal(1, tx.HypertextLinks.Count)
                Dim rtf As String = TempFile("saved.rtf")
                ChooseFile("Save As", rtf, "RichTextFormat")
                handler.FileSaveAs()
                Assert.Equal(rtf, handler.DocumentFileName)
                Assert.Equal("uno" & vbLf & "two" & vbLf, tx.Text)
                ' Saving as RTF differs from the loaded type, so the control is reloaded from the
                ' saved file. The text keeps "uno", but the link is gone.
                Assert.Equal(0, tx.HypertextLinks.Count)

                tx.Select(tx.TextLength, 0)
                ChooseFile("Open", TempFile("insert.rtf", "{\rtf1 First.\par Second.\par}"))
                ' Insert reads the chosen file in at the caret, here the end. It leaves the caret
                ' after the new text and marks the document dirty.
                handler.Insert()
                Assert.Equal("uno" & vbLf & "two" & vbLf & "First." & vbLf & "Second." & vbLf, tx.Text)
                Assert.Equal(tx.TextLength, tx.SelectionStart)
                Assert.True(handler.DocumentDirty)
            End Sub)
    End Sub

    <Fact> Public Sub Statistics_CountsWordsCharactersAndAdjacentKeywords()
        Run(Sub()
                ' The tab is not counted as a space, so "a", tab, "b" is one word. foxfox, fox,
                ' that word and c make 4 words. Three of the 16 characters are spaces, which
                ' leaves 13.
                Dim tx As New TextControl With {.Text = "foxfox fox" & vbLf & "a" & vbTab & "b  c" & vbLf}
                Dim dialog As New dlgStatistics(tx) With {.Keyword = "fox"}
                dialog.GetStats()
                Assert.Equal("4", dialog.txtWords.Text)
                Assert.Equal("16", dialog.txtCharacterSpaces.Text)
                Assert.Equal("13", dialog.txtCharactersNoSpaces.Text)
                Assert.Equal("3", dialog.txtParagraphs.Text)
                ' foxfox holds two adjacent hits and fox one, so 3 hits in 4 words gives 75.00
                ' percent.
                Assert.Equal("3", dialog.txtKeywordCount.Text)
                Assert.StartsWith("75.00", dialog.txtKeyword.Text)

                tx.Text = LongParagraph & vbLf & "Short." & vbLf
                dialog = New dlgStatistics(tx)
                dialog.GetStats()
                ' An empty paragraph after the final line feed is counted, so two lines of text
                ' give 3.
                Assert.Equal("3", dialog.txtParagraphs.Text)
                ' The long paragraph wraps, so the line count is checked as a range rather than a
                ' figure, while the whole text still fits on one page.
                Assert.InRange(CInt(dialog.txtLines.Text), 5, 9)
                Assert.Equal("1", dialog.txtPages.Text)
            End Sub)
    End Sub

    ''' <summary>
    ''' 30 copies of 16 characters joined by single spaces make 509 characters, enough to wrap
    ''' several times.
    ''' </summary>
    Private Shared ReadOnly LongParagraph As String = String.Join(" ", Enumerable.Repeat("a long paragraph", 30))

    <Fact> Public Sub SavePDF_WritesTheLinesAsLaidOutOnThePage()
        Run(Sub()
                Dim tx As New TextControl With {.Text = LongParagraph & vbLf & "Short."}
                Dim handler As New FileHandler With {.TextControl = tx}
                Dim path As String = TempFile("long.pdf")
                ChooseFile("Save As", path, "AdobePDF")
                handler.SavePDF()
                ' Collects the text operand of each Tj operator in the PDF, one per laid-out line.
                Dim shown As List(Of String) = Text.RegularExpressions.Regex.Matches(File.ReadAllText(path), "\((.*)\) Tj").Cast(Of Text.RegularExpressions.Match).Select(Function(m) m.Groups(1).Value).ToList()
                Assert.InRange(shown.Count, 4, 8)
                ' One Tj per line of the control's layout shows that the PDF follows the wrapping
                ' rather than the paragraphs.
                Assert.Equal(tx.Lines.Count, shown.Count)
                ' Joined without separators, the pieces give back the text without its line feed,
                ' so no characters are added or lost at the breaks.
                Assert.Equal(LongParagraph & "Short.", String.Concat(shown))
                ' Saving a PDF leaves the document's file name unset.
                Assert.Equal("", handler.DocumentFileName)
            End Sub)
    End Sub

    <Fact> Public Sub SetText_LinksEveryKeywordOnlyWithKeywordAndAddress()
        Run(Sub()
                Dim page As New uiTextControl
                Dim paragraphs As New ParagraphCollection
                paragraphs.Add(New Paragraph With {.Text = "{\rtf1 A fox, a fox.\par}"})
                paragraphs.Add(New Paragraph With {.Text = "{\rtf1 No more fox.\par}"})
                ' Each paragraph's Text is RTF, and every fox in both paragraphs gets a link,
                ' three in all.
                page.SetText(paragraphs, "fox", "http://fox.example/")
                Assert.Equal("A fox, a fox." & vbLf & "No more fox." & vbLf, page.TextControl1.Text)
                Assert.Equal(3, page.TextControl1.HypertextLinks.Count)
                ' An empty keyword, like the empty address below, produces no links.
                page.SetText(paragraphs, "", "http://fox.example/")
                Assert.Equal(0, page.TextControl1.HypertextLinks.Count)
                page.SetText(paragraphs, "a", "")
                Assert.Equal(0, page.TextControl1.HypertextLinks.Count)
                page.SetText(paragraphs, "", "")
                page.Statistics()
                ' The count of 2 fits the keyword "a" from the earlier call, matched by "A" and
                ' "a". It does not fit fox, which occurs 3 times.
                Assert.Equal("2", OpenForm("Statistics").Controls("txtKeywordCount").Text)
            End Sub)
    End Sub

    <Fact> Public Sub Open_RefusesAnArticleOfOneLineAndACancelledDialog()
        Run(Sub()
                Dim seen = Messages()
                ' This article has no paragraph break, so there is nothing to rewrite. The window
                ' shows a message and disposes itself.
                Assert.True(ShowArticle("{\rtf1 Only one line}").IsDisposed)
                WaitFor(Function() seen.Count = 1)
                Assert.Equal({"Article Error: Article does not have anything to rewrite."}, seen)
                ' A cancelled open dialog disposes the window too.
                Assert.True(ShowArticle(Nothing).IsDisposed)
            End Sub)
    End Sub

    ''' <summary>The characters of tx, line feeds aside, whose run in Mono's document has a light blue background.</summary>
    Private Shared Function Highlighted(ByVal tx As TextControl) As Integer()
        Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
        ' Reads the private document field through reflection to reach the formatting runs of each
        ' line.
        Dim document As Object = GetType(TextBoxBase).GetField("document", flags).GetValue(tx)
        Dim value = Function(o As Object, name As String) o.GetType().GetProperty(name, flags).GetValue(o)
        Return Enumerable.Range(0, tx.TextLength).Where(Function(i)
                                                            ' The array holds the by-reference arguments: the
                                                            ' character index goes in, and the line, the run and
                                                            ' the position within the line come out.
                                                            Dim found() As Object = {i, Nothing, Nothing, 0}
                                                            document.GetType().GetMethod("CharIndexToLineTag", flags).Invoke(document, found)
                                                            Dim run As Object = found(1).GetType().GetField("tags", flags).GetValue(found(1))
                                                            ' Steps along the line's runs until it reaches the
                                                            ' one that covers this character's position.
                                                            While CInt(value(run, "Start")) + CInt(value(run, "Length")) <= CInt(found(3)) + 1
                                                                run = value(run, "Next")
                                                            End While
                                                            Return tx.Text(i) <> vbLf AndAlso CType(value(run, "BackColor"), Color) = Color.LightBlue
                                                        End Function).ToArray()
    End Function

    <Fact> Public Sub Highlight_CoversOnlyTheCurrentParagraphAsLinesWrap()
        Run(Sub()
                Dim words As String = String.Join(" ", Enumerable.Repeat("one two three four five six seven eight nine ten", 3))
                Dim ui = ShowArticle("{\rtf1 " & words & ".\par " & words & "!\par " & words & "?\par}").UiRewrite1
                ' Each paragraph is the words, a punctuation mark and a line feed. So paragraph k
                ' starts at k times (length + 2), and its highlight spans length + 1 characters.
                Dim paragraph = Function(k As Integer) Enumerable.Range(k * (words.Length + 2), words.Length + 1).ToArray()
                Assert.Equal(paragraph(0), Highlighted(ui.txtOriginal))
                ui.btnNext.PerformClick()
                Assert.Equal(paragraph(1), Highlighted(ui.txtOriginal))
                ' Widening the panel re-wraps the lines, and the highlight must still cover the
                ' same characters.
                ui.PanelControl1.Width = 1200
                Application.DoEvents()
                Assert.Equal(paragraph(1), Highlighted(ui.txtOriginal))
                ui.btnNext.PerformClick()
                ' Next then Previous returns to the middle paragraph, and the last paragraph's
                ' highlight must be cleared.
                ui.btnPrevious.PerformClick()
                Assert.Equal(paragraph(1), Highlighted(ui.txtOriginal))
            End Sub)
    End Sub

    <Fact> Public Sub Buttons_KeepOneParagraphArticleInBounds()
        Run(Sub()
                ' The trailing text has no line feed, so the article holds one paragraph and
                ' neither button may move.
                Dim ui = ShowArticle("{\rtf1 Only paragraph.\par Trailing line}").UiRewrite1
                Assert.Equal("Only paragraph.", ui.txtCurrentLine.Text)
                Assert.False(ui.btnPrevious.Enabled)
                Assert.False(ui.btnNext.Enabled)
            End Sub)
    End Sub

    <Fact> Public Sub EachRewriteBox_KeepsItsOwnTextPerParagraph()
        Run(Sub()
                Dim window = ShowArticle(Article)
                Click(window, "Add")
                Dim pair = Boxes(window)
                pair(0).Text = "First box."
                pair(1).Text = "Second box."
                window.UiRewrite1.btnNext.PerformClick()
                ' Both boxes are emptied for the next paragraph and refilled on return, each with
                ' its own text.
                Assert.Equal({"", ""}, pair.Select(Function(b) b.Text.Trim()))
                window.UiRewrite1.btnPrevious.PerformClick()
                Assert.Equal({"First box.", "Second box."}, pair.Select(Function(b) b.Text.Trim()))
                Assert.StartsWith("First box.", RewritePage(window, 1).TextControl1.Text)
                ' Box n feeds rewrite page n.
                Assert.StartsWith("Second box.", RewritePage(window, 2).TextControl1.Text)
            End Sub)
    End Sub
End Class
