Imports System.Reflection

''' <summary>
''' A user's keys, clicks and answers to dialogs. Keys go as window messages to the focused control,
''' through its form's key handling, since without a window manager X keyboard focus is lost after a
''' dialog; clicks are real pointer events (xdotool).
''' </summary>
Public Module UserInput

    Private pending As Timer
    Private watchdog As Timer
    Private answerError As Exception
    Private ReadOnly wndProc As MethodInfo = GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance)

    Private Function FocusedControl(frm As Form) As Control
        Dim ctl As Control = frm
        While TypeOf ctl Is ContainerControl AndAlso DirectCast(ctl, ContainerControl).ActiveControl IsNot Nothing
            ctl = DirectCast(ctl, ContainerControl).ActiveControl
        End While
        Return ctl
    End Function

    Private Sub Send(ctl As Control, msg As Integer, wParam As Integer)
        Dim m As Message = Message.Create(ctl.Handle, msg, New IntPtr(wParam), IntPtr.Zero)
        If msg = &H100 AndAlso ctl.PreProcessMessage(m) Then Return
        wndProc.Invoke(ctl, {m})
    End Sub

    ''' <summary>A key as a keyboard gives it: WM_KEYDOWN, then WM_CHAR when it makes a character, then WM_KEYUP.</summary>
    Private Sub Stroke(frm As Form, key As Keys, ch As Integer)
        Dim ctl = FocusedControl(frm)
        Send(ctl, &H100, key)
        If ch <> 0 AndAlso Not ctl.IsDisposed Then Send(ctl, &H102, ch)
        ' The release goes to the control that has focus by then.
        If Not frm.IsDisposed Then Send(FocusedControl(frm), &H101, key)
        Application.DoEvents()
    End Sub

    ''' <summary>Presses the keys one after another; Enter, Esc and Backspace also make their characters.</summary>
    Public Sub Press(frm As Form, ParamArray pressed() As Keys)
        For Each key In pressed
            Stroke(frm, key, If({Keys.Enter, Keys.Escape, Keys.Back}.Contains(key), key, 0))
        Next
    End Sub

    ''' <summary>Types the characters (letters and digits on their keys, any other on the '/' key).</summary>
    Public Sub Type(frm As Form, text As String)
        For Each ch In text
            Stroke(frm, If(Char.IsLetterOrDigit(ch), AscW(Char.ToUpperInvariant(ch)), Keys.OemQuestion), AscW(ch))
        Next
    End Sub

    ''' <summary>Clicks (or double-clicks) at the point of the screen, then moves the pointer away.</summary>
    Public Sub Click(pt As Point, Optional clicks As Integer = 1)
        Process.Start("xdotool", String.Format("mousemove {0} {1} click --repeat {2} --delay 80 1 mousemove 0 0", pt.X, pt.Y, clicks)).WaitForExit()
        Dim sw = Stopwatch.StartNew()
        While sw.ElapsedMilliseconds < 600
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>Opens the main window as the program does, runs body on it and closes it; a dialog left unanswered fails.</summary>
    Public Sub OnMainWindow(body As Action(Of frmH2482KC))
        RunUi(Sub()
                  Using frm As New frmH2482KC
                      WatchDialogs()
                      frm.Show()
                      Application.DoEvents()
                      body(frm)
                      CheckAnswers()
                      If Not frm.IsDisposed Then frm.Close()
                  End Using
              End Sub)
    End Sub

    Private Iterator Function Descendants(c As Control) As IEnumerable(Of Control)
        For Each child As Control In c.Controls
            Yield child
            For Each d In Descendants(child)
                Yield d
            Next
        Next
    End Function

    ''' <summary>Clicks the window's button or tool button with that text.</summary>
    Public Sub ClickButton(f As Form, text As String)
        For Each c In Descendants(f)
            If TypeOf c Is Button AndAlso c.Text = text Then DirectCast(c, Button).PerformClick() : Return
            Dim item = TryCast(c, ToolStrip)?.Items.Cast(Of ToolStripItem).FirstOrDefault(Function(i) i.Text = text)
            If item IsNot Nothing Then item.PerformClick() : Return
        Next
        Throw New Exception("No button " & text & " in " & f.Text)
    End Sub

    ''' <summary>Answers the save dialog: types the name (or keeps the one offered, which seen gets) and presses Save.</summary>
    Public Sub SaveAs(name As String, Optional seen As Action(Of String) = Nothing)
        Answer(Sub(dlg)
                   Dim box = dlg.Controls.OfType(Of ComboBox)().First(Function(c) c.Focused)
                   If seen IsNot Nothing Then seen(box.Text)
                   If name IsNot Nothing Then box.Text = name
                   ClickButton(dlg, "Save")
               End Sub)
    End Sub

    ''' <summary>
    ''' Answers the next dialog that opens (one at a time; only one that isIt takes, when given). It
    ''' is closed afterwards if the answer left it open, so that none is left hanging.
    ''' </summary>
    Public Sub Answer(act As Action(Of Form), Optional isIt As Func(Of Form, Boolean) = Nothing)
        Dim before = Application.OpenForms.Cast(Of Form).ToList()
        pending?.Dispose()
        pending = New Timer With {.Interval = 100}
        AddHandler pending.Tick, Sub()
                                     Dim dlg = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso Not before.Contains(f) AndAlso (isIt Is Nothing OrElse isIt(f)))
                                     If dlg Is Nothing Then Return
                                     pending.Dispose()
                                     Try
                                         act(dlg)
                                     Catch ex As Exception
                                         answerError = ex
                                     Finally
                                         If dlg.Visible Then dlg.Close()
                                     End Try
                                 End Sub
        pending.Start()
    End Sub

    ''' <summary>
    ''' Drops what an earlier test left; from now on a dialog that no answer took is closed after three
    ''' seconds, and reported.
    ''' </summary>
    Public Sub WatchDialogs()
        pending?.Dispose()
        answerError = Nothing
        If watchdog IsNot Nothing Then Return
        Dim seen As New Dictionary(Of Form, Integer)
        watchdog = New Timer With {.Interval = 500}
        AddHandler watchdog.Tick, Sub()
                                      For Each dlg In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal AndAlso f.Visible).ToList()
                                          seen(dlg) = If(seen.ContainsKey(dlg), seen(dlg), 0) + 1
                                          If seen(dlg) < 6 Then Continue For
                                          answerError = New Exception("No answer for the dialog " & dlg.Text & " " & MessageText(dlg))
                                          dlg.Close()
                                      Next
                                  End Sub
        watchdog.Start()
    End Sub

    ''' <summary>Drops an answer whose dialog never opened, and throws what went wrong in answering.</summary>
    Public Sub CheckAnswers()
        pending?.Dispose()
        Dim ex = answerError
        answerError = Nothing
        If ex IsNot Nothing Then Throw New Exception("Answering a dialog failed: " & ex.Message, ex)
    End Sub

    ''' <summary>The text of a message box (Mono's message box form keeps it in msgbox_text).</summary>
    Public Function MessageText(dlg As Form) As String
        Return CStr(dlg.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(dlg))
    End Function

End Module
