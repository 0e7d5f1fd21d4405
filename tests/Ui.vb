Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading

''' <summary>
''' Runs each test's steps on one UI thread with its own message loop, as the program's thread
''' runs, and answers the program's dialogs the way a user would: from a timer that acts on the
''' dialog once it is open.
''' </summary>
Public Module Ui
    Private Host As Form
    Private ReadOnly Timers As New List(Of System.Windows.Forms.Timer)

    Public Sub Run(ByVal steps As Action)
        If Host Is Nothing Then
            Dim ready As New ManualResetEvent(False)
            Dim thread As New Thread(Sub()
                                         Host = New Form
                                         Dim handle As IntPtr = Host.Handle
                                         ready.Set()
                                         Application.Run()
                                     End Sub)
            thread.SetApartmentState(ApartmentState.STA)
            thread.IsBackground = True
            thread.Start()
            ready.WaitOne()
        End If
        Dim failure As Exception = Nothing
        Host.Invoke(New MethodInvoker(Sub()
                                          Try
                                              steps()
                                          Catch ex As Exception
                                              failure = ex
                                          Finally
                                              Timers.ForEach(Sub(t) t.Dispose())
                                              Timers.Clear()
                                              For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                                  If f IsNot Host Then f.Dispose()
                                              Next
                                          End Try
                                      End Sub))
        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ''' <summary>Lets the message loop run until the condition holds (at most five seconds).</summary>
    Public Sub WaitFor(ByVal condition As Func(Of Boolean))
        Dim until As Date = Now.AddSeconds(5)
        While Not condition() AndAlso Now < until
            Application.DoEvents()
            Thread.Sleep(10)
        End While
    End Sub

    Public Function OpenForm(ByVal title As String) As Form
        Return Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Text = title AndAlso f.Visible)
    End Function

    Private Sub Every(ByVal tick As Action(Of System.Windows.Forms.Timer))
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub() tick(timer)
        Timers.Add(timer)
        timer.Start()
    End Sub

    ''' <summary>Once a window titled title is open, hands it to answer.</summary>
    Public Sub Answer(ByVal title As String, ByVal answer As Action(Of Form))
        Every(Sub(timer)
                  Dim dialog As Form = OpenForm(title)
                  If dialog Is Nothing Then Exit Sub
                  timer.Stop()
                  answer(dialog)
              End Sub)
    End Sub

    ''' <summary>Presses the button with the given text in a window once it is open.</summary>
    Public Sub Press(ByVal title As String, ByVal button As String)
        Answer(title, Sub(dialog) Find(Of Button)(dialog, button).PerformClick())
    End Sub

    ''' <summary>Reads and closes every message box that opens, as "caption: message".</summary>
    Public Function Messages() As List(Of String)
        Dim seen As New List(Of String)
        Dim text As FieldInfo = GetType(MessageBox).GetNestedType("MessageBoxForm", BindingFlags.NonPublic).GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Every(Sub(timer)
                  For Each box As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible AndAlso f.GetType() Is text.DeclaringType).ToList()
                      seen.Add(box.Text & ": " & CStr(text.GetValue(box)))
                      box.Close()
                  Next
              End Sub)
        Return seen
    End Function

    ''' <summary>
    ''' In the next file dialog titled title ("Open" or "Save As"), picks the file type whose entry
    ''' starts with fileType, types the path and confirms; a path of Nothing cancels the dialog.
    ''' </summary>
    Public Sub ChooseFile(ByVal title As String, ByVal path As String, Optional ByVal fileType As String = Nothing)
        Answer(title, Sub(dialog)
                          Dim boxes As List(Of ComboBox) = dialog.Controls.OfType(Of ComboBox).Where(Function(c) c.GetType() Is GetType(ComboBox)).ToList()
                          Dim types As ComboBox = boxes.First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDownList)
                          If fileType IsNot Nothing Then types.SelectedIndex = types.Items.Cast(Of Object).ToList().FindIndex(Function(i) i.ToString().StartsWith(fileType))
                          boxes.First(Function(c) c IsNot types).Text = path
                          Find(Of Button)(dialog, If(path Is Nothing, "Cancel", If(title = "Open", "Open", "Save"))).PerformClick()
                      End Sub)
    End Sub

    ''' <summary>The first control of type T under root whose text is text (any text when Nothing).</summary>
    Public Function Find(Of T As Control)(ByVal root As Control, Optional ByVal text As String = Nothing) As T
        For Each child As Control In root.Controls
            If TypeOf child Is T AndAlso (text Is Nothing OrElse child.Text = text) Then Return CType(child, T)
            Dim found As T = Find(Of T)(child, text)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    Public Function TempFile(ByVal name As String, Optional ByVal content As String = Nothing) As String
        Dim path As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "rewriter-tests", name)
        Directory.CreateDirectory(System.IO.Path.GetDirectoryName(path))
        File.Delete(path)
        If content IsNot Nothing Then File.WriteAllText(path, content)
        Return path
    End Function
End Module
