''' <summary>Answers a modal dialog as its user would, from a timer on the UI thread that waits for its window.</summary>
Public Module Dialogs

    Public Sub WhenShown(titlePart As String, answer As Action(Of Form))
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim f = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.Visible AndAlso x.Text.Contains(titlePart))
                               If f Is Nothing Then Return
                               t.Dispose()
                               answer(f)
                           End Sub
        t.Start()
    End Sub

    ''' <summary>Types the name into the save dialog and presses Save; with no name presses Cancel. seen gets the name it offered.</summary>
    Public Sub SaveAs(titlePart As String, name As String, Optional seen As Action(Of String) = Nothing)
        WhenShown(titlePart, Sub(f)
                                 Dim box = f.Controls.OfType(Of ComboBox)().First(Function(c) c.Focused)
                                 If seen IsNot Nothing Then seen(box.Text)
                                 If name IsNot Nothing Then box.Text = name
                                 f.Controls.OfType(Of Button)().First(Function(b) b.Text = If(name Is Nothing, "Cancel", "Save")).PerformClick()
                             End Sub)
    End Sub

End Module
