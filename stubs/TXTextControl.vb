' Stand-in for TX Text Control (namespace TXTextControl), written for this project from its callers;
' it is not the vendor's code. TextControl is a RichTextBox. Formats written in another form: MSWord
' (.doc) and the internal formats (.tx) as RTF; XMLFormat as <document><p>..</p></document>; AdobePDF
' as a minimal text-only PDF 1.4 (Helvetica, a line per paragraph; passwords and permissions are not
' applied); PlainAnsiText in Latin-1 where the default encoding is UTF-8 (Mono).
' PageSize and PageMargins are in hundredths of an inch (default Letter, 1-inch margins); pages are
' counted from paragraph ends and the font's line height. Locations are in twips (15 per pixel).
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
    None = 0
End Enum

Public Enum DocumentAccessPermissions
    AllowAll = 0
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
        Dim t As StreamType
        Dim f = TextControl.AskFile(False, types, t)
        If settings Is Nothing Then settings = New LoadSettings()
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

    Private Const Twips As Integer = 15
    Private Const NP As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
    Private Const Readable As StreamType = StreamType.All And Not (StreamType.CascadingStyleSheet Or StreamType.AdobePDF)
    Private Shared ReadOnly IsMono As Boolean = Type.GetType("Mono.Runtime") IsNot Nothing
    Private Shared ReadOnly Ansi As Encoding = If(Encoding.Default.CodePage = 65001, Encoding.GetEncoding(28591), Encoding.Default)
    Private Shared ReadOnly Names() As String = {"Rich Text Format", "Word document", "HTML", "Unicode text", "ANSI text", "Internal format", "Internal Unicode format", "XML", "Cascading style sheet", "Adobe PDF"}
    Private Shared ReadOnly Exts() As String = {"rtf", "doc", "htm;html", "txt", "txt", "tx", "tx", "xml", "css", "pdf"}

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
            Return New CountCollection(Text.Count(Function(c) c = ChrW(10)) + 1)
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
            If IsMono Then Return New Point(Bar("hscroll").Value * Twips, Bar("vscroll").Value * Twips)
            Dim pt As Point
            SendMessage(Handle, &H4DD, IntPtr.Zero, pt)
            Return New Point(pt.X * Twips, pt.Y * Twips)
        End Get
        Set(value As Point)
            Dim pt As New Point(Math.Max(0, value.X \ Twips), Math.Max(0, value.Y \ Twips))
            If Not IsMono Then SendMessage(Handle, &H4DE, IntPtr.Zero, pt) : Return
            For Each b In {Bar("hscroll"), Bar("vscroll")}
                b.Value = Math.Max(b.Minimum, Math.Min(If(b Is Bar("hscroll"), pt.X, pt.Y), b.Maximum - b.LargeChange + 1))
            Next
            Invalidate()
        End Set
    End Property

    <Runtime.InteropServices.DllImport("user32.dll")>
    Private Shared Function SendMessage(h As IntPtr, msg As Integer, w As IntPtr, ByRef p As Point) As IntPtr
    End Function

    Private Function Bar(name As String) As ScrollBar
        Return CType(GetType(TextBoxBase).GetField(name, NP).GetValue(Me), ScrollBar)
    End Function

    Private Function PageOf(index As Integer) As Integer
        Dim m = If(PageMargins, New PageMargins()), sz = If(PageSize, New PageSize()), t = Text
        Dim per = Math.Max(1, CInt(Math.Floor((sz.Height - m.Top - m.Bottom) / Font.GetHeight(100.0F))))
        Return t.Take(Math.Min(index, t.Length)).Count(Function(c) c = ChrW(10)) \ per + 1
    End Function

    ' Case-insensitive; selects and returns the first match at or after start, else -1.
    Public Shadows Function Find(text As String, start As Integer, options As FindOptions) As Integer
        Dim t = MyBase.Text
        start = Math.Max(0, start)
        If String.IsNullOrEmpty(text) OrElse start >= t.Length Then Return -1
        Dim i = t.IndexOf(text, start, StringComparison.OrdinalIgnoreCase)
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
        Dim doc = GetType(TextBoxBase).GetField("document", NP).GetValue(Me)
        Dim dt = doc.GetType()
        Dim a() As Object = {s, Nothing, Nothing, 0}, b() As Object = {s + n, Nothing, Nothing, 0}
        dt.GetMethod("CharIndexToLineTag", NP).Invoke(doc, a)
        dt.GetMethod("CharIndexToLineTag", NP).Invoke(doc, b)
        Dim spec = [Enum].ToObject(dt.Assembly.GetType("System.Windows.Forms.FormatSpecified"), 2)
        dt.GetMethods(NP).First(Function(x) x.Name = "FormatText" AndAlso x.GetParameters().Length = 8).
            Invoke(doc, {a(1), CInt(a(3)) + 1, b(1), CInt(b(3)) + 1, Nothing, Color.Empty, c, spec})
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
        If n = 0 Then Return
        [Select](s, n)
        SelectionColor = Color.Blue
        SelectionFont = New Font(Font, Font.Style Or FontStyle.Underline)
    End Sub

    Friend Sub InsertDoc(tmp As TextControl)
        Dim s = SelectionStart, n = SelectionLength, old = RtfOut()
        Dim want = MyBase.Text.Remove(s, n).Insert(s, tmp.Text)
        SelectedText = ""
        ' Mono puts the last line of pasted RTF before the next line, so the line is split first.
        If IsMono AndAlso tmp.Text.Contains(vbLf) Then SelectedText = vbLf : [Select](s, 0)
        SelectedRtf = tmp.RtfOut()
        If MyBase.Text <> want Then Rtf = old : [Select](s, n) : SelectedText = tmp.Text
        HypertextLinks.Items.AddRange(tmp.HypertextLinks.Items)
        [Select](s + tmp.TextLength, 0)
    End Sub

    ' The RTF without the paragraph end that Mono's writer adds after the last line.
    Friend Function RtfOut() As String
        Return Regex.Replace(Rtf, "\\par\s*\}\s*$", "}")
    End Function

    Private Shared Function Pat(i As Integer) As String
        Return "*." & Exts(i).Replace(";", ";*.")
    End Function

    Private Shared Function Bit(t As StreamType) As Integer
        For i = 0 To 9
            If (t And CType(1 << i, StreamType)) <> 0 Then Return i
        Next
        Return 0
    End Function

    ' The single type of a file: the one given, else the first given type that has its extension.
    Private Shared Function Resolve(file As String, types As StreamType) As StreamType
        Dim ext = Path.GetExtension(file).TrimStart("."c).ToLowerInvariant()
        For i = 0 To 9
            Dim t = CType(1 << i, StreamType)
            If types = t OrElse ((types And t) <> 0 AndAlso Exts(i).Split(";"c).Contains(ext)) Then Return t
        Next
        Return CType(1 << Bit(types), StreamType)
    End Function

    ' An open or save dialog filtered to the types; "" when cancelled.
    Friend Shared Function AskFile(save As Boolean, types As StreamType, ByRef picked As StreamType) As String
        Dim list = Enumerable.Range(0, 10).Where(Function(i) (types And If(save, StreamType.All, Readable) And CType(1 << i, StreamType)) <> 0).ToList()
        If list.Count = 0 Then Return ""
        Dim parts = list.Select(Function(i) Names(i) & " (" & Pat(i) & ")|" & Pat(i)).ToList()
        Dim all = Not save AndAlso list.Count > 1
        If all Then parts.Insert(0, "All supported files|" & String.Join(";", list.Select(AddressOf Pat).Distinct()))
        Using dlg As FileDialog = If(save, CType(New SaveFileDialog(), FileDialog), New OpenFileDialog())
            dlg.Filter = String.Join("|", parts)
            If dlg.ShowDialog() <> DialogResult.OK OrElse dlg.FileName = "" Then Return ""
            Dim f = dlg.FileName, k = dlg.FilterIndex - If(all, 2, 1)
            picked = If(k >= 0 AndAlso k < list.Count, CType(1 << list(k), StreamType), Resolve(f, types And Readable))
            If save AndAlso Path.GetExtension(f) = "" Then f &= "." & Exts(Bit(picked)).Split(";"c)(0)
            Return f
        End Using
    End Function

    Public Sub Load(text As String, format As StringStreamType)
        ResetContents()
        If format = StringStreamType.RichTextFormat AndAlso If(text, "").TrimStart().StartsWith("{\rtf") Then
            Rtf = text
            If MyBase.Text.Contains(vbCr) Then MyBase.Text = Norm(MyBase.Text)
        Else
            MyBase.Text = Norm(text)
        End If
    End Sub

    Public Sub Load(types As StreamType, settings As LoadSettings)
        Dim t As StreamType
        Dim f = AskFile(False, types, t)
        If settings Is Nothing Then settings = New LoadSettings()
        settings.LoadedFile = ""
        If f <> "" Then Load(f, t, settings)
    End Sub

    Public Sub Load(file As String, type As StreamType)
        Load(file, type, New LoadSettings())
    End Sub

    Public Sub Load(file As String, type As StreamType, settings As LoadSettings)
        Dim t = Resolve(file, type), title = Path.GetFileNameWithoutExtension(file), m As Match
        If t = StreamType.XMLFormat Then
            Dim x = XDocument.Load(file)
            Dim ps = x.Root.Descendants().Where(Function(e) e.Name.LocalName = "p").ToList()
            ResetContents()
            MyBase.Text = If(ps.Count = 0, Norm(x.Root.Value), String.Concat(ps.Select(Function(p) Norm(p.Value) & vbLf)))
        Else
            Dim s = ReadText(file)
            If t = StreamType.HTMLFormat Then
                m = Regex.Match(s, "<title[^>]*>(.*?)</title>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                If m.Success AndAlso m.Groups(1).Value.Trim() <> "" Then title = WebUtility.HtmlDecode(m.Groups(1).Value).Trim()
                LoadHtml(s)
            ElseIf (t And (StreamType.PlainText Or StreamType.PlainAnsiText Or StreamType.CascadingStyleSheet)) <> 0 Then
                Load(s, StringStreamType.PlainText)
            Else
                m = Regex.Match(s, "\{\\title\s?([^}]*)\}")
                If m.Success AndAlso m.Groups(1).Value.Trim() <> "" Then title = m.Groups(1).Value.Trim()
                Load(s, StringStreamType.RichTextFormat)
            End If
        End If
        If settings Is Nothing Then Return
        settings.LoadedFile = file
        settings.LoadedStreamType = t
        settings.DocumentTitle = title
        settings.PageMargins = If(PageMargins, New PageMargins())
        settings.PageSize = If(PageSize, New PageSize())
        If settings.CssFileName Is Nothing Then settings.CssFileName = ""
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

    Private Sub LoadHtml(h As String)
        h = Regex.Replace(h, "<!--.*?-->|<![^>]*>|<(head|script|style)\b.*?</\1\s*>", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        Dim sb As New StringBuilder(), links As New List(Of Tuple(Of Integer, Integer, String))
        Dim aStart = -1, href = ""
        Dim atStart = Function() sb.Length = 0 OrElse sb(sb.Length - 1) = ChrW(10)
        Dim brk = Sub(always As Boolean)
                      If Not always AndAlso atStart() Then Return
                      While sb.Length > Math.Max(0, aStart) AndAlso sb(sb.Length - 1) = " "c
                          sb.Length -= 1
                      End While
                      sb.Append(vbLf)
                  End Sub
        For Each m As Match In Regex.Matches(h, "<(/?)(\w+)([^>]*)>|[^<]+|<")
            If Not m.Groups(2).Success Then
                Dim piece = WebUtility.HtmlDecode(Regex.Replace(m.Value, "\s+", " "))
                sb.Append(If(atStart(), piece.TrimStart(" "c), piece))
                Continue For
            End If
            Dim closing = m.Groups(1).Value = "/"
            Select Case m.Groups(2).Value.ToLowerInvariant()
                Case "br" : brk(True)
                Case "p" : brk(closing)
                Case "div", "h1", "h2", "h3", "h4", "h5", "h6", "li", "tr", "table", "ul", "ol" : brk(False)
                Case "a"
                    If Not closing Then
                        Dim hm = Regex.Match(m.Groups(3).Value, "href\s*=\s*(""([^""]*)""|'([^']*)'|([^\s>]+))", RegexOptions.IgnoreCase)
                        href = WebUtility.HtmlDecode(hm.Groups(2).Value & hm.Groups(3).Value & hm.Groups(4).Value)
                        aStart = If(hm.Success, sb.Length, -1)
                    ElseIf aStart >= 0 Then
                        If sb.Length > aStart Then links.Add(Tuple.Create(aStart, sb.Length - aStart, href))
                        aStart = -1
                    End If
            End Select
        Next
        ResetContents()
        MyBase.Text = sb.ToString()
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
        Dim t As StreamType
        Dim f = AskFile(True, types, t)
        If settings Is Nothing Then settings = New SaveSettings()
        settings.SavedFile = ""
        If f <> "" Then Save(f, t, settings)
    End Sub

    Public Sub Save(file As String, type As StreamType, settings As SaveSettings)
        Dim t = Resolve(file, type), crlf = MyBase.Text.Replace(vbLf, vbCrLf)
        Select Case t
            Case StreamType.HTMLFormat : IO.File.WriteAllText(file, ToHtml(Path.GetFileNameWithoutExtension(file)), New UTF8Encoding(False))
            Case StreamType.PlainText : IO.File.WriteAllText(file, crlf, Encoding.Unicode)
            Case StreamType.PlainAnsiText : IO.File.WriteAllText(file, crlf, Ansi)
            Case StreamType.XMLFormat
                Dim bad As New Regex("[\x00-\x08\x0B\x0C\x0E-\x1F]")
                Call New XDocument(New XElement("document", Paragraphs().Select(Function(p) New XElement("p", bad.Replace(p, ""))))).Save(file)
            Case StreamType.CascadingStyleSheet
                Dim c = ForeColor
                IO.File.WriteAllText(file, String.Format(Globalization.CultureInfo.InvariantCulture, "body {{ font-family: '{0}'; font-size: {1}pt; color: #{2:X2}{3:X2}{4:X2}; }}{5}p {{ margin: 0; }}{5}a {{ color: blue; text-decoration: underline; }}{5}",
                    Font.Name, Font.SizeInPoints, c.R, c.G, c.B, vbCrLf))
            Case StreamType.AdobePDF : IO.File.WriteAllBytes(file, ToPdf())
            Case Else : IO.File.WriteAllText(file, RtfOut(), Encoding.GetEncoding(28591))
        End Select
        If settings Is Nothing Then Return
        settings.SavedFile = file
        settings.SavedStreamType = t
    End Sub

    ' The paragraphs' texts; a final paragraph end starts no new paragraph.
    Private Function Paragraphs() As List(Of String)
        Dim t = MyBase.Text
        If t.EndsWith(vbLf) Then t = t.Substring(0, t.Length - 1)
        Return If(TextLength = 0, New List(Of String), t.Split(ChrW(10)).ToList())
    End Function

    Private Function ToHtml(title As String) As String
        ' Links are found again by their text where it is still underlined.
        Dim t = MyBase.Text, found As New SortedDictionary(Of Integer, HypertextLink)
        Dim s0 = SelectionStart, l0 = SelectionLength
        For Each lk In HypertextLinks.Items
            Dim n = lk.Text.Length, i = If(n = 0 OrElse lk.Text.Contains(vbLf), -1, t.IndexOf(lk.Text, StringComparison.Ordinal))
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
        Dim pos = 0
        For Each p In Paragraphs()
            sb.Append("<p>")
            Dim j = 0
            For Each kv In found.Where(Function(x) x.Key >= pos AndAlso x.Key + x.Value.Text.Length <= pos + p.Length)
                sb.Append(WebUtility.HtmlEncode(p.Substring(j, kv.Key - pos - j)))
                sb.Append("<a href=""" & WebUtility.HtmlEncode(kv.Value.Target) & """>" & WebUtility.HtmlEncode(kv.Value.Text) & "</a>")
                j = kv.Key - pos + kv.Value.Text.Length
            Next
            sb.Append(WebUtility.HtmlEncode(p.Substring(j)) & "</p>" & vbCrLf)
            pos += p.Length + 1
        Next
        Return sb.Append("</body></html>" & vbCrLf).ToString()
    End Function

    ' A minimal PDF 1.4: one Helvetica line per paragraph, as many pages as needed.
    Private Function ToPdf() As Byte()
        Dim m = If(PageMargins, New PageMargins()), sz = If(PageSize, New PageSize())
        Dim w = sz.Width * 72 \ 100, h = sz.Height * 72 \ 100, lead = 14, paras = Paragraphs()
        Dim per = Math.Max(1, (h - (m.Top + m.Bottom) * 72 \ 100) \ lead), pages = Math.Max(1, (paras.Count + per - 1) \ per)
        Dim objs As New List(Of String) From {"<< /Type /Catalog /Pages 2 0 R >>",
            "<< /Type /Pages /Kids [" & String.Join(" ", Enumerable.Range(0, pages).Select(Function(k) (4 + 2 * k) & " 0 R")) & "] /Count " & pages & " >>",
            "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>"}
        For k = 0 To pages - 1
            Dim c As New StringBuilder("BT /F1 11 Tf " & lead & " TL " & (m.Left * 72 \ 100) & " " & (h - m.Top * 72 \ 100 - 11) & " Td" & vbLf)
            For Each p In paras.Skip(k * per).Take(per)
                Dim e = New String(p.Select(Function(ch) If(AscW(ch) > 255, "?"c, If(ch = vbTab, " "c, ch))).ToArray())
                c.Append("(" & e.Replace("\", "\\").Replace("(", "\(").Replace(")", "\)") & ") Tj T*" & vbLf)
            Next
            c.Append("ET")
            objs.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 " & w & " " & h & "] /Resources << /Font << /F1 3 0 R >> >> /Contents " & (5 + 2 * k) & " 0 R >>")
            objs.Add("<< /Length " & c.Length & " >>" & vbLf & "stream" & vbLf & c.ToString() & vbLf & "endstream")
        Next
        Dim pdf As New StringBuilder("%PDF-1.4" & vbLf & "%" & ChrW(226) & ChrW(227) & ChrW(207) & ChrW(211) & vbLf), offs As New List(Of Integer)
        For k = 0 To objs.Count - 1
            offs.Add(pdf.Length)
            pdf.Append((k + 1) & " 0 obj" & vbLf & objs(k) & vbLf & "endobj" & vbLf)
        Next
        Dim xref = pdf.Length
        pdf.Append("xref" & vbLf & "0 " & (objs.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
        For Each o In offs
            pdf.Append(o.ToString("D10") & " 00000 n " & vbLf)
        Next
        pdf.Append("trailer" & vbLf & "<< /Size " & (objs.Count + 1) & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF" & vbLf)
        Return Encoding.GetEncoding(28591).GetBytes(pdf.ToString())
    End Function

    ' A print preview of the text, page by page within PageSize and PageMargins.
    Public Sub PrintPreview(title As String)
        Dim paras = MyBase.Text.Split(ChrW(10)), nxt = 0
        Using doc As New PrintDocument(), dlg As New PrintPreviewDialog()
            doc.DocumentName = title
            AddHandler doc.BeginPrint, Sub(s, e) nxt = 0
            AddHandler doc.PrintPage,
                Sub(s, e)
                    Dim m = If(PageMargins, New PageMargins()), sz = If(PageSize, New PageSize())
                    Dim y As Single = m.Top, w = sz.Width - m.Left - m.Right
                    While nxt < paras.Length
                        Dim ht = e.Graphics.MeasureString(paras(nxt) & " ", Font, w).Height
                        If y + ht > sz.Height - m.Bottom AndAlso y > m.Top Then Exit While
                        e.Graphics.DrawString(paras(nxt), Font, Brushes.Black, New RectangleF(m.Left, y, w, ht))
                        y += ht : nxt += 1
                    End While
                    e.HasMorePages = nxt < paras.Length
                End Sub
            dlg.Document = doc
            dlg.Text = title
            dlg.ShowDialog()
        End Using
    End Sub
End Class

End Namespace
