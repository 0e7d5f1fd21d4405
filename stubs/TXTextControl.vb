' Stand-in for TX Text Control, written for this project from its callers; not the vendor's code.
' TextControl is a RichTextBox. Written in another form: MSWord (.doc) and the internal formats
' (.tx) as RTF; XMLFormat as <document><p>..</p></document>; AdobePDF as a minimal text-only PDF
' (Helvetica at the font's size, the laid-out lines; passwords and permissions are not applied);
' PlainAnsiText in Latin-1 where the default encoding is UTF-8 (Mono). PageSize and PageMargins are
' in hundredths of an inch (Letter, 1-inch margins); lines and pages are those of the text
' word-wrapped at the page's text width in the control's font. Locations are in twips.
Imports System.Drawing.Printing
Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml.Linq

Namespace Global.TXTextControl

    <Flags()> Public Enum StreamType
        RichTextFormat = 1
        MSWord = 2
        HTMLFormat = 4
        PlainText = 8
        PlainAnsiText = 16
        InternalFormat = 32
        InternalUnicodeFormat = 64
        XMLFormat = 128
        CascadingStyleSheet = 256
        AdobePDF = 512
        All = 1023
    End Enum

    Public Enum StringStreamType
        RichTextFormat = 1
        PlainText = 8
    End Enum

    <Flags()> Public Enum FindOptions
        NoMessageBox = 16
    End Enum

    Public Enum CssSaveMode
        None
    End Enum

    Public Enum DocumentAccessPermissions
        AllowAll
    End Enum

    Public Class PageMargins
        Public Property Left As Integer = 100
        Public Property Top As Integer = 100
        Public Property Right As Integer = 100
        Public Property Bottom As Integer = 100
    End Class

    Public Class PageSize
        Public Property Width As Integer = 850
        Public Property Height As Integer = 1100
    End Class

    Public Class LoadSettings
        Public Property LoadedFile As String = ""
        Public Property LoadedStreamType As StreamType
        Public Property DocumentTitle As String = ""
        Public Property PageMargins As New PageMargins()
        Public Property PageSize As New PageSize()
        Public Property CssFileName As String = ""
    End Class

    Public Class SaveSettings
        Public Property SavedFile As String = ""
        Public Property SavedStreamType As StreamType
        Public Property PageMargins As New PageMargins()
        Public Property PageSize As New PageSize()
        Public Property CssFileName As String = ""
        Public Property CssSaveMode As CssSaveMode
        Public Property UserPassword As String = ""
        Public Property MasterPassword As String = ""
        Public Property DocumentAccessPermissions As DocumentAccessPermissions
    End Class

    Public Class HypertextLink
        Public Property Text As String
        Public Property Target As String
        Public Property DoubledInputPosition As Boolean
        Public Sub New(text As String, target As String)
            Me.Text = If(text, "") : Me.Target = If(target, "")
        End Sub
    End Class

    Public Class HypertextLinkCollection
        Private ReadOnly tx As TextControl
        Friend ReadOnly Items As New List(Of HypertextLink)
        Friend Sub New(owner As TextControl)
            tx = owner
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property
        ' Inserts the link's text at the input position, blue and underlined.
        Public Sub Add(link As HypertextLink)
            tx.InsertLink(link)
        End Sub
    End Class

    ' Lines and TextChars: only their count.
    Public Class CountCollection
        Public ReadOnly Property Count As Integer
        Friend Sub New(count As Integer)
            Me.Count = count
        End Sub
    End Class

    Public Class InputPosition
        Public ReadOnly Property Page As Integer
        Public ReadOnly Property Location As Point
        Friend Sub New(page As Integer, location As Point)
            Me.Page = page : Me.Location = location
        End Sub
    End Class

    Public Class Selection
        Private ReadOnly tx As TextControl
        Friend Sub New(owner As TextControl)
            tx = owner
        End Sub
        Public Property Start As Integer
            Get
                Return tx.SelectionStart
            End Get
            Set(value As Integer)
                tx.SelectionStart = value
            End Set
        End Property
        Public Property Length As Integer
            Get
                Return tx.SelectionLength
            End Get
            Set(value As Integer)
                tx.SelectionLength = value
            End Set
        End Property
        Public Property Text As String
            Get
                Return tx.SelectedText
            End Get
            Set(value As String)
                tx.SelectedText = value
            End Set
        End Property
        Public Property ForeColor As Color
            Get
                Return tx.SelectionColor
            End Get
            Set(value As Color)
                tx.SelectionColor = value
            End Set
        End Property
        Public Property TextBackColor As Color
            Get
                Return tx.SelectionBackColor
            End Get
            Set(value As Color)
                tx.SetBackColor(value)
            End Set
        End Property
        ' There are no paragraph styles here.
        Public ReadOnly Property FormattingStyle As String = "Normal"

        ' Asks for a file and inserts its content at the selection.
        Public Sub Load(types As StreamType, settings As LoadSettings)
            Dim t As StreamType, f = TextControl.AskFile(False, types, t)
            settings.LoadedFile = ""
            If f = "" Then Return
            Using tmp As New TextControl()
                tmp.Load(f, t, settings)
                tx.InsertDoc(tmp)
            End Using
            settings.PageMargins = tx.PageMargins : settings.PageSize = tx.PageSize
        End Sub
    End Class

    Public Class RulerBar
        Inherits Control
        Protected Overrides ReadOnly Property DefaultSize As Size
            Get
                Return New Size(100, 25)
            End Get
        End Property
    End Class

    Public Class ButtonBar
        Inherits RulerBar
    End Class

    Public Class StatusBar
        Inherits RulerBar
    End Class

    Public Class TextControl
        Inherits RichTextBox

        Private Const Twips = 15, NP = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
        Private Const Plain = StreamType.PlainText Or StreamType.PlainAnsiText Or StreamType.CascadingStyleSheet
        Private Shared ReadOnly IsMono As Boolean = Type.GetType("Mono.Runtime") IsNot Nothing
        Private Shared ReadOnly Latin1 As Encoding = Encoding.GetEncoding(28591)
        Private Shared ReadOnly Ansi As Encoding = If(Encoding.Default.CodePage = 65001, Latin1, Encoding.Default)
        Private Shared ReadOnly Exts() As String = {"rtf", "doc", "htm;html", "txt", "txt", "tx", "tx", "xml", "css", "pdf"}
        Private laidOut As Tuple(Of String, List(Of String))

        Public Property PageMargins As New PageMargins()
        Public Property PageSize As New PageSize()
        Public Property RulerBar As RulerBar
        Public Property VerticalRulerBar As RulerBar
        Public Property ButtonBar As ButtonBar
        Public Property StatusBar As StatusBar
        Public ReadOnly Property HypertextLinks As HypertextLinkCollection
        Public ReadOnly Property Selection As Selection

        Public Sub New()
            HypertextLinks = New HypertextLinkCollection(Me)
            Selection = New Selection(Me)
        End Sub

        Public Shadows ReadOnly Property Lines As CountCollection
            Get
                Return New CountCollection(Layout().Count)
            End Get
        End Property

        Public ReadOnly Property TextChars As CountCollection
            Get
                Return New CountCollection(TextLength)
            End Get
        End Property

        Public ReadOnly Property Pages As Integer
            Get
                Return PageOf(TextLength)
            End Get
        End Property

        Public ReadOnly Property InputPosition As InputPosition
            Get
                Dim p = GetPositionFromCharIndex(SelectionStart), o = GetPositionFromCharIndex(0)
                Return New InputPosition(PageOf(SelectionStart), New Point((p.X - o.X) * Twips, (p.Y - o.Y) * Twips))
            End Get
        End Property

        ' Setting scrolls that document point to the top left; the selection stays.
        Public Property ScrollLocation As Point
            Get
                If IsMono Then Return New Point(Bar("h").Value * Twips, Bar("v").Value * Twips)
                Dim pt As Point
                SendMessage(Handle, &H4DD, IntPtr.Zero, pt)
                Return New Point(pt.X * Twips, pt.Y * Twips)
            End Get
            Set(value As Point)
                Dim pt As New Point(Math.Max(0, value.X \ Twips), Math.Max(0, value.Y \ Twips))
                If Not IsMono Then SendMessage(Handle, &H4DE, IntPtr.Zero, pt) : Return
                For Each b In {Bar("h"), Bar("v")}
                    b.Value = If(b.Enabled, Math.Max(b.Minimum, Math.Min(If(b Is Bar("h"), pt.X, pt.Y), b.Maximum - b.LargeChange + 1)), b.Minimum)
                Next
                Invalidate()
            End Set
        End Property

        <Runtime.InteropServices.DllImport("user32.dll")>
        Private Shared Function SendMessage(h As IntPtr, msg As Integer, w As IntPtr, ByRef p As Point) As IntPtr
        End Function

        Private Function Bar(hv As String) As ScrollBar
            Return CType(GetType(TextBoxBase).GetField(hv & "scroll", NP).GetValue(Me), ScrollBar)
        End Function

        Private Function PerPage() As Integer
            Return Math.Max(1, CInt(Math.Floor((PageSize.Height - PageMargins.Top - PageMargins.Bottom) / Font.GetHeight(100.0F))))
        End Function

        Private Function PageOf(index As Integer) As Integer
            Dim ls = Layout(), k = 0
            While k < ls.Count - 1 AndAlso index >= ls(k).Length
                index -= ls(k).Length
                k += 1
            End While
            Return k \ PerPage() + 1
        End Function

        ' The text as laid out on the page: each paragraph word-wrapped at the page's text width in the
        ' control's font, an empty one a line of its own; a paragraph's last line keeps its end. Kept
        ' until the text, font or page width changes, since a page is asked for each paragraph.
        Private Function Layout() As List(Of String)
            Dim key = String.Join(vbNullChar, Font, Font.Style, PageSize.Width, PageMargins.Left, PageMargins.Right, MyBase.Text)
            If laidOut IsNot Nothing AndAlso laidOut.Item1 = key Then Return laidOut.Item2
            Dim lines As New List(Of String), ps = MyBase.Text.Split(ChrW(10))
            Using bmp As New Bitmap(1, 1), g = Graphics.FromImage(bmp)
                Dim w = (PageSize.Width - PageMargins.Left - PageMargins.Right) * g.DpiX / 100
                Dim fits = Function(t As String) g.MeasureString(t.TrimEnd(), Font, PointF.Empty, StringFormat.GenericTypographic).Width <= w
                For i = 0 To ps.Length - 1
                    Dim line = ""
                    For Each m As Match In Regex.Matches(ps(i), "\S+\s*|\s+")
                        If line <> "" AndAlso Not fits(line & m.Value) Then lines.Add(line) : line = ""
                        line &= m.Value
                        ' A word wider than the page is broken where it stops fitting.
                        While Not fits(line) AndAlso line.TrimEnd().Length > 1
                            Dim k = line.TrimEnd().Length - 1
                            While k > 1 AndAlso Not fits(line.Remove(k))
                                k -= 1
                            End While
                            lines.Add(line.Remove(k))
                            line = line.Substring(k)
                        End While
                    Next
                    lines.Add(line & If(i < ps.Length - 1, vbLf, ""))
                Next
            End Using
            laidOut = Tuple.Create(key, lines)
            Return lines
        End Function

        ' Case-insensitive; selects and returns the first match at or after start, else -1.
        Public Shadows Function Find(text As String, start As Integer, options As FindOptions) As Integer
            Dim t = MyBase.Text, i = -1
            If text <> "" AndAlso start < t.Length Then i = t.IndexOf(text, Math.Max(0, start), StringComparison.OrdinalIgnoreCase)
            If i >= 0 Then [Select](i, text.Length)
            Return i
        End Function

        Public Shadows Sub Clear()
            MyBase.Clear()
            HypertextLinks.Items.Clear()
        End Sub

        Public Sub ResetContents()
            Clear()
            SelectionFont = Font
            SelectionColor = ForeColor
        End Sub

        ' Mono only stores SelectionBackColor, so there the colour is put on its text runs.
        Friend Sub SetBackColor(c As Color)
            MyBase.SelectionBackColor = c
            Dim s = SelectionStart, n = SelectionLength
            If Not IsMono OrElse n = 0 Then Return
            Dim doc = GetType(TextBoxBase).GetField("document", NP).GetValue(Me), dt = doc.GetType()
            Dim a() As Object = {s, Nothing, Nothing, 0}, b() As Object = {s + n - 1, Nothing, Nothing, 0}
            dt.GetMethod("CharIndexToLineTag", NP).Invoke(doc, a)
            dt.GetMethod("CharIndexToLineTag", NP).Invoke(doc, b)
            Dim spec = [Enum].ToObject(dt.Assembly.GetType("System.Windows.Forms.FormatSpecified"), 2)
            ' From the first to the last selected character. Positions are 1-based and the end is
            ' exclusive, but on a last line other than the first the end is a length.
            dt.GetMethods(NP).First(Function(x) x.Name = "FormatText" AndAlso x.GetParameters().Length = 8).
                Invoke(doc, {a(1), CInt(a(3)) + 1, b(1), CInt(b(3)) + If(a(1) Is b(1), 2, 1), Nothing, Color.Empty, c, spec})
            For Each nm In {"SetSelectionStart", "SetSelectionEnd"}
                dt.GetMethod(nm, NP, Nothing, {GetType(Integer), GetType(Boolean)}, Nothing).Invoke(doc, {If(nm.EndsWith("End"), s + n, s), False})
            Next
            Invalidate()
        End Sub

        Friend Sub InsertLink(link As HypertextLink)
            Dim s = SelectionStart
            SelectedText = link.Text
            MarkLink(s, link.Text.Length)
            [Select](s + link.Text.Length, 0)
            HypertextLinks.Items.Add(link)
        End Sub

        Private Sub MarkLink(s As Integer, n As Integer)
            [Select](s, n)
            Dim f As Font = If(SelectionFont, Font)
            SelectionColor = Color.Blue
            SelectionFont = New Font(f, f.Style Or FontStyle.Underline)
        End Sub

        Friend Sub InsertDoc(tmp As TextControl)
            Dim s = SelectionStart, n = SelectionLength, old = RtfOut(), want = MyBase.Text.Remove(s, n).Insert(s, tmp.Text)
            SelectedText = ""
            ' Mono puts the last line of pasted RTF before the next line, so the line is split first.
            If IsMono AndAlso tmp.Text.Contains(vbLf) Then SelectedText = vbLf : [Select](s, 0)
            Try
                SelectedRtf = tmp.RtfOut()
            Catch ex As NullReferenceException
                ' Mono's caret lands past the end of the text when the RTF goes in at its end; the
                ' text is in, and the caret is set below.
            End Try
            If MyBase.Text <> want Then Rtf = old : [Select](s, n) : SelectedText = tmp.Text
            HypertextLinks.Items.AddRange(tmp.HypertextLinks.Items)
            [Select](s + tmp.TextLength, 0)
        End Sub

        ' The RTF without the paragraph end that Mono's writer adds after the last line, and with
        ' \uN? for characters past Latin-1, which Mono writes as \' and 3 or 4 hex digits (and with
        ' the backslash doubled when the run also has a backslash).
        Friend Function RtfOut() As String
            Dim wide As New HashSet(Of Char)(Text.Where(Function(ch) AscW(ch) > 255))
            Return Regex.Replace(Regex.Replace(Rtf, "\\par\s*\}\s*$", "}"), "\\?\\'([0-9A-F]{2,4})", Function(m)
                For n = m.Groups(1).Length To 3 Step -1
                    Dim ch = ChrW(Convert.ToInt32(m.Groups(1).Value.Substring(0, n), 16))
                    If wide.Contains(ch) Then Return "\u" & CShort(AscW(ch) - If(AscW(ch) > 32767, 65536, 0)) & "?" & m.Groups(1).Value.Substring(n)
                Next
                Return "\'" & m.Groups(1).Value
            End Function)
        End Function

        Private Shared Function Pat(i As Integer) As String
            Return "*." & Exts(i).Replace(";", ";*.")
        End Function

        Private Shared Function Bits(t As StreamType) As List(Of Integer)
            Return Enumerable.Range(0, 10).Where(Function(i) (t And CType(1 << i, StreamType)) <> 0).ToList()
        End Function

        ' The single type of a file: the one given, else the first given one with its extension.
        Private Shared Function Resolve(file As String, types As StreamType) As StreamType
            Dim ext = Path.GetExtension(file).TrimStart("."c).ToLowerInvariant(), l = Bits(types)
            Return CType(1 << l.Where(Function(i) l.Count = 1 OrElse Exts(i).Split(";"c).Contains(ext)).Concat(l).Concat({0}).First(), StreamType)
        End Function

        ' An open or save dialog filtered to the types; "" when cancelled.
        Friend Shared Function AskFile(save As Boolean, types As StreamType, ByRef picked As StreamType) As String
            Dim l = Bits(types And If(save, StreamType.All, StreamType.All And Not (StreamType.CascadingStyleSheet Or StreamType.AdobePDF)))
            Dim parts = l.Select(Function(i) CType(1 << i, StreamType).ToString() & " (" & Pat(i) & ")|" & Pat(i)).ToList()
            Dim all = Not save AndAlso l.Count > 1
            If all Then parts.Insert(0, "All supported files|" & String.Join(";", l.Select(AddressOf Pat).Distinct()))
            Using dlg As FileDialog = If(save, CType(New SaveFileDialog(), FileDialog), New OpenFileDialog())
                dlg.Filter = String.Join("|", parts)
                If l.Count = 0 OrElse dlg.ShowDialog() <> DialogResult.OK OrElse dlg.FileName = "" Then Return ""
                Dim f = dlg.FileName, k = dlg.FilterIndex - If(all, 2, 1)
                picked = If(k >= 0 AndAlso k < l.Count, CType(1 << l(k), StreamType), Resolve(f, CType(l.Sum(Function(i) 1 << i), StreamType)))
                If save AndAlso Path.GetExtension(f) = "" Then f &= "." & Exts(Bits(picked)(0)).Split(";"c)(0)
                Return f
            End Using
        End Function

        ' Several RTF documents back to back load in order; paragraph ends become LF.
        Public Sub Load(text As String, format As StringStreamType)
            ResetContents()
            If format = StringStreamType.RichTextFormat AndAlso If(text, "").TrimStart().StartsWith("{\rtf") Then Rtf = text : text = MyBase.Text
            If MyBase.Text <> Norm(text) Then MyBase.Text = Norm(text)
        End Sub

        Public Sub Load(types As StreamType, settings As LoadSettings)
            Dim t As StreamType, f = AskFile(False, types, t)
            settings.LoadedFile = ""
            If f <> "" Then Load(f, t, settings)
        End Sub

        Public Sub Load(file As String, type As StreamType)
            Load(file, type, New LoadSettings())
        End Sub

        Public Sub Load(file As String, type As StreamType, settings As LoadSettings)
            Dim t = Resolve(file, type), title = Path.GetFileNameWithoutExtension(file)
            If t = StreamType.XMLFormat Then
                Dim x = XDocument.Load(file).Root
                Dim ps = x.Descendants().Where(Function(e) e.Name.LocalName = "p").Select(Function(p) p.Value & vbLf).ToList()
                Load(If(ps.Count = 0, x.Value, String.Concat(ps)), StringStreamType.PlainText)
            Else
                Dim s = ReadText(file), html = t = StreamType.HTMLFormat
                Dim m = Regex.Match(s, If(html, "<title[^>]*>(.*?)</title>", "\{\\title\s?([^}]*)\}"), RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                If (t And Plain) = 0 AndAlso m.Groups(1).Value.Trim() <> "" Then title = WebUtility.HtmlDecode(m.Groups(1).Value).Trim()
                If html Then LoadHtml(s) Else Load(s, If((t And Plain) <> 0, StringStreamType.PlainText, StringStreamType.RichTextFormat))
            End If
            settings.LoadedFile = file
            settings.LoadedStreamType = t
            settings.DocumentTitle = title
            settings.PageMargins = PageMargins
            settings.PageSize = PageSize
        End Sub

        Private Shared Function Norm(t As String) As String
            Return If(t, "").Replace(vbCrLf, vbLf).Replace(vbCr, vbLf)
        End Function

        ' A byte order mark decides; else UTF-8 when valid, else ANSI.
        Private Shared Function ReadText(file As String) As String
            Dim b = IO.File.ReadAllBytes(file)
            Using r As New StreamReader(New MemoryStream(b), New UTF8Encoding(False, True), True)
                Try
                    Return r.ReadToEnd()
                Catch ex As DecoderFallbackException
                    Return Ansi.GetString(b)
                End Try
            End Using
        End Function

        ' Tags are dropped (head, script and style whole); p, br and block ends end paragraphs.
        Private Sub LoadHtml(h As String)
            h = Regex.Replace(h, "<!--.*?-->|<![^>]*>|<(head|script|style)\b.*?</\1\s*>", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            Dim sb As New StringBuilder(), links As New List(Of Tuple(Of Integer, Integer, String)), aStart = -1, href = ""
            For Each m As Match In Regex.Matches(h, "<(/?)(\w+)([^>]*)>|[^<]+|<")
                Dim tag = m.Groups(2).Value.ToLowerInvariant(), closing = m.Groups(1).Value = "/"
                Dim atStart = sb.Length = 0 OrElse sb(sb.Length - 1) = ChrW(10)
                If tag = "" Then
                    Dim piece = WebUtility.HtmlDecode(Regex.Replace(m.Value, "\s+", " "))
                    sb.Append(If(atStart, piece.TrimStart(" "c), piece))
                ElseIf tag = "br" OrElse (tag = "p" AndAlso closing) OrElse (Not atStart AndAlso Regex.IsMatch(tag, "^(p|div|h\d|li|tr|ul|ol)$")) Then
                    While sb.Length > Math.Max(0, aStart) AndAlso sb(sb.Length - 1) = " "c
                        sb.Length -= 1
                    End While
                    sb.Append(vbLf)
                ElseIf tag = "a" AndAlso Not closing Then
                    Dim hm = Regex.Match(m.Groups(3).Value, "href\s*=\s*(""([^""]*)""|'([^']*)'|([^\s>]+))", RegexOptions.IgnoreCase)
                    href = WebUtility.HtmlDecode(hm.Groups(2).Value & hm.Groups(3).Value & hm.Groups(4).Value)
                    aStart = If(hm.Success, sb.Length, -1)
                ElseIf tag = "a" AndAlso aStart >= 0 Then
                    If sb.Length > aStart Then links.Add(Tuple.Create(aStart, sb.Length - aStart, href))
                    aStart = -1
                End If
            Next
            Load(sb.ToString(), StringStreamType.PlainText)
            For Each l In links
                MarkLink(l.Item1, l.Item2)
                HypertextLinks.Items.Add(New HypertextLink(sb.ToString(l.Item1, l.Item2), l.Item3))
            Next
            [Select](0, 0)
        End Sub

        Public Sub Save(ByRef text As String, format As StringStreamType)
            text = If(format = StringStreamType.RichTextFormat, RtfOut(), MyBase.Text.Replace(vbLf, vbCrLf))
        End Sub

        Public Sub Save(types As StreamType, settings As SaveSettings)
            Dim t As StreamType, f = AskFile(True, types, t)
            settings.SavedFile = ""
            If f <> "" Then Save(f, t, settings)
        End Sub

        Public Sub Save(file As String, type As StreamType, settings As SaveSettings)
            Dim t = Resolve(file, type), crlf = MyBase.Text.Replace(vbLf, vbCrLf), c = ForeColor
            Select Case t
                Case StreamType.HTMLFormat : IO.File.WriteAllText(file, ToHtml(Path.GetFileNameWithoutExtension(file)))
                Case StreamType.PlainText : IO.File.WriteAllText(file, crlf, Encoding.Unicode)
                Case StreamType.PlainAnsiText : IO.File.WriteAllText(file, crlf, Ansi)
                Case StreamType.XMLFormat
                    Call New XDocument(New XElement("document", Paragraphs().Select(Function(p) New XElement("p", Regex.Replace(p, "[\x00-\x08\x0B\x0C\x0E-\x1F]", ""))))).Save(file)
                Case StreamType.CascadingStyleSheet
                    IO.File.WriteAllText(file, String.Format(Globalization.CultureInfo.InvariantCulture, "body {{ font-family: '{0}'; font-size: {1}pt; color: #{2:X2}{3:X2}{4:X2}; }}{5}p {{ margin: 0; }}{5}a {{ color: blue; }}{5}",
                        Font.Name, Font.SizeInPoints, c.R, c.G, c.B, vbCrLf))
                Case StreamType.AdobePDF : IO.File.WriteAllBytes(file, ToPdf())
                Case Else : IO.File.WriteAllText(file, RtfOut(), Latin1)
            End Select
            settings.SavedFile = file
            settings.SavedStreamType = t
        End Sub

        ' The paragraphs' texts; a final paragraph end starts no new paragraph.
        Private Function Paragraphs() As String()
            Dim t = MyBase.Text
            Return If(t = "", {}, If(t.EndsWith(vbLf), t.Remove(t.Length - 1), t).Split(ChrW(10)))
        End Function

        ' One <p> a paragraph; links are found again by their text where it is still underlined.
        Private Function ToHtml(title As String) As String
            Dim t = MyBase.Text, found As New Dictionary(Of Integer, HypertextLink), s0 = SelectionStart, l0 = SelectionLength
            For Each lk In HypertextLinks.Items
                Dim n = lk.Text.Length, i = If(n = 0, -1, t.IndexOf(lk.Text, StringComparison.Ordinal))
                While i >= 0
                    If Not found.Any(Function(kv) kv.Key < i + n AndAlso i < kv.Key + kv.Value.Text.Length) Then
                        [Select](i, n)
                        If SelectionFont IsNot Nothing AndAlso SelectionFont.Underline Then found(i) = lk
                    End If
                    i = t.IndexOf(lk.Text, i + n, StringComparison.Ordinal)
                End While
            Next
            [Select](s0, l0)
            Dim sb As New StringBuilder("<!DOCTYPE html>" & vbCrLf & "<html><head><meta charset=""utf-8""><title>" & WebUtility.HtmlEncode(title) & "</title></head>" & vbCrLf & "<body>" & vbCrLf)
            Dim k = 0, hit As HypertextLink = Nothing, ps = Paragraphs(), e = String.Join(vbLf, ps).Length
            If ps.Length > 0 Then sb.Append("<p>")
            While k < e
                If found.TryGetValue(k, hit) Then
                    sb.Append("<a href=""" & WebUtility.HtmlEncode(hit.Target) & """>" & WebUtility.HtmlEncode(hit.Text) & "</a>")
                    k += hit.Text.Length
                Else
                    sb.Append(If(t(k) = vbLf, "</p>" & vbCrLf & "<p>", WebUtility.HtmlEncode(t(k))))
                    k += 1
                End If
            End While
            Return sb.Append(If(ps.Length > 0, "</p>" & vbCrLf, "") & "</body></html>" & vbCrLf).ToString()
        End Function

        ' A minimal PDF 1.4: the laid-out lines in Helvetica at the font's size and line height, as
        ' many pages as needed.
        Private Function ToPdf() As Byte()
            Dim m = PageMargins, w = PageSize.Width * 72 \ 100, h = PageSize.Height * 72 \ 100, ps = Layout()
            Dim per = PerPage(), pages = Math.Max(1, (ps.Count + per - 1) \ per), pt = CInt(Font.SizeInPoints)
            Dim tf = String.Format(Globalization.CultureInfo.InvariantCulture, "/F1 {0:0.##} Tf {1:0.##} TL ", Font.SizeInPoints, Font.GetHeight(72.0F))
            Dim objs As New List(Of String) From {"<< /Type /Catalog /Pages 2 0 R >>",
                "<< /Type /Pages /Kids [" & String.Join(" ", Enumerable.Range(0, pages).Select(Function(k) (4 + 2 * k) & " 0 R")) & "] /Count " & pages & " >>",
                "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>"}
            For k = 0 To pages - 1
                Dim c = "BT " & tf & m.Left * 72 \ 100 & " " & h - m.Top * 72 \ 100 - pt & " Td" & vbLf & String.Concat(ps.Skip(k * per).Take(per).Select(Function(p) "(" &
                    New String(p.TrimEnd(ChrW(10)).Select(Function(ch) If(AscW(ch) > 255, "?"c, If(ch = vbTab, " "c, ch))).ToArray()).Replace("\", "\\").Replace("(", "\(").Replace(")", "\)") & ") Tj T*" & vbLf)) & "ET"
                objs.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 " & w & " " & h & "] /Resources << /Font << /F1 3 0 R >> >> /Contents " & 5 + 2 * k & " 0 R >>")
                objs.Add("<< /Length " & c.Length & " >>" & vbLf & "stream" & vbLf & c & vbLf & "endstream")
            Next
            Dim pdf As New StringBuilder("%PDF-1.4" & vbLf), offs As New List(Of Integer)
            For k = 0 To objs.Count - 1
                offs.Add(pdf.Length)
                pdf.Append(k + 1 & " 0 obj" & vbLf & objs(k) & vbLf & "endobj" & vbLf)
            Next
            Dim xref = pdf.Length
            pdf.Append("xref" & vbLf & "0 " & objs.Count + 1 & vbLf & "0000000000 65535 f " & vbLf & String.Concat(offs.Select(Function(o) o.ToString("D10") & " 00000 n " & vbLf)))
            pdf.Append("trailer" & vbLf & "<< /Size " & objs.Count + 1 & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF" & vbLf)
            Return Latin1.GetBytes(pdf.ToString())
        End Function

        ' A print preview of the text, page by page within PageSize and PageMargins.
        Public Sub PrintPreview(title As String)
            Dim ps = MyBase.Text.Split(ChrW(10)), nxt = 0
            Using doc As New PrintDocument(), dlg As New PrintPreviewDialog()
                doc.DocumentName = title
                AddHandler doc.BeginPrint, Sub(s, e) nxt = 0
                AddHandler doc.PrintPage,
                    Sub(s, e)
                        Dim m = PageMargins, y As Single = m.Top, w = PageSize.Width - m.Left - m.Right
                        While nxt < ps.Length
                            Dim ht = e.Graphics.MeasureString(ps(nxt) & " ", Font, w).Height
                            If y + ht > PageSize.Height - m.Bottom AndAlso y > m.Top Then Exit While
                            e.Graphics.DrawString(ps(nxt), Font, Brushes.Black, New RectangleF(m.Left, y, w, ht))
                            y += ht : nxt += 1
                        End While
                        e.HasMorePages = nxt < ps.Length
                    End Sub
                dlg.Document = doc
                dlg.Text = title
                dlg.ShowDialog()
            End Using
        End Sub
    End Class

End Namespace
