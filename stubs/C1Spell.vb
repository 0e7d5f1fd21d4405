' Stand-in for the C1Spell spell checker and the C1Thesaurus component, written for this project
' from its callers, not the vendor's code. Word list: /usr/share/dict/words (if missing, all words pass).
Imports System.Text.RegularExpressions

Namespace Global.C1.Win.C1Spell
    Public Enum DialogActionEnum
        Change
        ChangeAll
        Ignore
        Cancel
    End Enum

    Public Class BadWordEventArgs : Inherits EventArgs
    End Class

    Public Class CompleteEventArgs : Inherits EventArgs
        Public Property Cancelled As Boolean
    End Class

    Public Class DialogActionEventArgs : Inherits EventArgs
        Public Property Action As DialogActionEnum
    End Class

    Public Class C1Spell
        Inherits ErrorProvider

        Private Shared ReadOnly Dict As New Lazy(Of HashSet(Of String))(Function() New HashSet(Of String)(
            If(IO.File.Exists("/usr/share/dict/words"), IO.File.ReadAllLines("/usr/share/dict/words"), {})))

        Public Sub New()
            ' Mono's blinking can end with the icon hidden while the user types.
            BlinkStyle = ErrorBlinkStyle.NeverBlink
        End Sub

        Public Event BadWord(sender As Object, e As BadWordEventArgs)
        Public Event DialogAction(sender As Object, e As DialogActionEventArgs)
        Public Event Changed As EventHandler
        Public Event Complete(sender As Object, e As CompleteEventArgs)

        Public Property CheckWord As String = ""
        Public Property SelStart As Integer
        Public Property SelLength As Integer
        Public Property DialogChangedWord As String = ""

        Private work As String, typed As Control
        Private ReadOnly changedAll As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        Private Const IC As StringComparison = StringComparison.OrdinalIgnoreCase
        ' A word is a run of letters, with apostrophes allowed between letters.
        Private Shared ReadOnly Words As New Regex("\p{L}+(?:['’]\p{L}+)*")

        ' showDialog <> 0: asks about each unknown word in the "Spelling" dialog; 0: only BadWord.
        ' SelStart/SelLength are offsets into the text as changed so far.
        Public Sub CheckString(text As String, showDialog As Integer)
            Clear()
            work = If(text, "")
            Dim pos As Integer, cancelled As Boolean, m As Match = Words.Match(work)
            While Not cancelled AndAlso m.Success
                Dim w As String = m.Value, s As Integer = m.Index, n As Integer = m.Length, nw As String = ""
                pos = s + n
                m = m.NextMatch()
                If Known(w) OrElse changedAll.Contains(w) Then Continue While
                CheckWord = w : SelStart = s : SelLength = n
                RaiseEvent BadWord(Me, New BadWordEventArgs)
                If showDialog = 0 Then Continue While
                Dim act As DialogActionEnum = Ask(w, nw)
                If act <= DialogActionEnum.ChangeAll Then DialogChangedWord = nw
                RaiseEvent DialogAction(Me, New DialogActionEventArgs With {.Action = act})
                cancelled = act = DialogActionEnum.Cancel
                If act > DialogActionEnum.ChangeAll Then Continue While
                RaiseEvent Changed(Me, EventArgs.Empty)
                Dim all As Boolean = act = DialogActionEnum.ChangeAll
                If all Then changedAll.Add(w)
                ' Change All: as the caller's Find loop, every occurrence in any case.
                Dim i As Integer = If(all, work.IndexOf(w, IC), s)
                While i >= 0
                    work = work.Remove(i, n).Insert(i, nw)
                    If i < pos Then pos += nw.Length - n
                    i = If(all, work.IndexOf(w, i + nw.Length, IC), -1)
                End While
                m = Words.Match(work, pos)
            End While
            RaiseEvent Complete(Me, New CompleteEventArgs With {.Cancelled = cancelled})
        End Sub

        ' Forgets the last check (not the error flags).
        Public Shadows Sub Clear()
            work = Nothing : changedAll.Clear()
            CheckWord = "" : DialogChangedWord = "" : SelStart = 0 : SelLength = 0
        End Sub

        ' Flags unknown words with SetError as the text changes (never changes it). Moving on clears
        ' the old control's flag.
        Public Sub CheckTyping(control As Control)
            If control IsNot typed Then
                If typed IsNot Nothing Then RemoveHandler typed.TextChanged, AddressOf Typing : SetError(typed, "")
                AddHandler control.TextChanged, AddressOf Typing
                typed = control
            End If
            Typing(control, EventArgs.Empty)
        End Sub

        Private Sub Typing(sender As Object, e As EventArgs)
            Dim c As Control = CType(sender, Control)
            Dim bad As List(Of String) = Words.Matches(c.Text).Cast(Of Match)().Select(Function(m) m.Value) _
                .Where(Function(w) Not Known(w)).Distinct(StringComparer.OrdinalIgnoreCase).ToList()
            SetError(c, If(bad.Count = 0, "", "Unknown words: " & String.Join(", ", bad)))
        End Sub

        Private Shared Function Known(w As String) As Boolean
            Dim d As HashSet(Of String) = Dict.Value
            w = w.Replace("’"c, "'"c)
            ' With no word list loaded, every word counts as known, so CheckString raises no
            ' BadWord and opens no dialog, and CheckTyping never sets an error. The ComponentOne
            ' checker instead checks against its own dictionary.
            If d.Count = 0 OrElse d.Contains(w) OrElse d.Contains(w.ToLower()) Then Return True
            Return w.EndsWith("'s", IC) AndAlso Known(w.Remove(w.Length - 2))
        End Function

        ' One edit away: transposes, inserts, deletes, then replaces.
        Private Shared Function Edits(w As String) As List(Of String)
            Dim ix As IEnumerable(Of Integer) = Enumerable.Range(0, w.Length), abc As String = "abcdefghijklmnopqrstuvwxyz'"
            Return ix.Take(w.Length - 1).Select(Function(i) w.Remove(i, 2).Insert(i, w(i + 1) & w(i))) _
                .Concat(ix.Concat({w.Length}).SelectMany(Function(i) abc.Select(Function(c) w.Insert(i, c)))) _
                .Concat(ix.Where(Function(i) w.Length > 1).Select(Function(i) w.Remove(i, 1))) _
                .Concat(ix.SelectMany(Function(i) abc.Select(Function(c) w.Remove(i, 1).Insert(i, c)))).ToList()
        End Function

        ' Known candidates (as listed or capitalised); those keeping the first letter first, added 's last.
        Private Shared Function Found(cands As IEnumerable(Of String), w As String) As List(Of String)
            Dim d As HashSet(Of String) = Dict.Value
            Return cands.Select(Function(c) If(d.Contains(c), c, Char.ToUpper(c(0)) & c.Substring(1))).Where(AddressOf d.Contains).Distinct() _
                .OrderBy(Function(c) If(Char.ToLower(c(0)) = w(0), 0, 2) + If(c.EndsWith("'s") AndAlso Not w.EndsWith("'s"), 1, 0)).ToList()
        End Function

        ' Edit distance 1, then 2 if few; in the word's case.
        Private Shared Function Suggest(word As String) As List(Of String)
            Dim w As String = word.Replace("’"c, "'"c).ToLower(), e1 As List(Of String) = Edits(w)
            Dim r As List(Of String) = Found(e1, w)
            If r.Count < 3 Then r = r.Concat(Found(e1.Distinct().SelectMany(AddressOf Edits), w)).Distinct().Take(10).ToList()
            If word.Length > 1 AndAlso word = word.ToUpper() Then Return r.ConvertAll(Function(c) c.ToUpper())
            Return If(Char.IsUpper(word(0)), r.ConvertAll(Function(c) Char.ToUpper(c(0)) & c.Substring(1)), r)
        End Function

        Private Function Ask(word As String, ByRef changeTo As String) As DialogActionEnum
            Dim sug As List(Of String) = Suggest(word)
            Using f As New Form With {.Text = "Spelling", .FormBorderStyle = FormBorderStyle.FixedDialog, .MaximizeBox = False,
                    .MinimizeBox = False, .ClientSize = New Size(400, 240), .StartPosition = FormStartPosition.CenterScreen}
                Dim txt As New TextBox With {.Name = "ChangeTo", .Text = If(sug.Count > 0, sug(0), word), .Bounds = New Rectangle(10, 75, 270, 22)}
                Dim lst As New ListBox With {.Bounds = New Rectangle(10, 105, 270, 125)}
                lst.Items.AddRange(sug.ToArray())
                AddHandler lst.SelectedIndexChanged, Sub() If lst.SelectedIndex >= 0 Then txt.Text = lst.Text
                f.Controls.AddRange(New Control() {txt, lst, New Label With {.Text = "Not in dictionary: " & word, .Bounds = New Rectangle(10, 20, 270, 30)},
                    New Label With {.Text = "Change to:", .Location = New Point(10, 55), .AutoSize = True}})
                Dim res() As DialogResult = {DialogResult.Yes, DialogResult.Retry, DialogResult.Ignore, DialogResult.Cancel}
                Dim b() As Button = {"Change", "Change All", "Ignore", "Cancel"}.Select(Function(t, i) New Button With {
                    .Text = t, .DialogResult = res(i), .Bounds = New Rectangle(295, 30 + 35 * i, 95, 27)}).ToArray()
                f.Controls.AddRange(b) : f.AcceptButton = b(0) : f.CancelButton = b(3)
                Dim r As DialogResult = f.ShowDialog(Form.ActiveForm)
                changeTo = txt.Text
                Return CType(Array.IndexOf(res, r), DialogActionEnum)
            End Using
        End Function
    End Class
End Namespace

Namespace Global.C1.Win.C1Thesaurus
    ' Only the type: the thesaurus is not used.
    Public Class C1Thesaurus : Inherits System.ComponentModel.Component
    End Class
End Namespace
