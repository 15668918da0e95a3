' Stand-in for the maker's calendar dialog (FrmMCalendar), which can't be had: a month calendar
' that returns the day clicked, or the selected day on Enter; Esc cancels.
Public Class mFrmMCalendar
    Inherits Form

    Public WithEvents mclMCalender1 As New MonthCalendar With {.MaxSelectionCount = 1}
    Public Ini週開始曜日 As Integer     '日:0,月:1,火:2,水:3,木:4,金:5,土:6
    Public mblnOutFlag As Boolean
    Public mdtmOutDate As Date

    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        StartPosition = FormStartPosition.Manual
        ShowInTaskbar = False
        KeyPreview = True
        Controls.Add(mclMCalender1)
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        ' Day counts from Monday (0) to Sunday (6).
        mclMCalender1.FirstDayOfWeek = CType((Ini週開始曜日 + 6) Mod 7, Day)
        ' At 12 points Mono draws the day grid (at its default size it leaves the grid blank).
        mclMCalender1.Font = New Font(Font.FontFamily, 12)
        ClientSize = mclMCalender1.Size
        ActiveControl = mclMCalender1
        MyBase.OnLoad(e)
    End Sub

    ' Shows the month of the day the caller selected.
    Protected Overrides Sub OnShown(e As EventArgs)
        mclMCalender1.SetDate(mclMCalender1.SelectionEnd)
        MyBase.OnShown(e)
    End Sub

    Private Sub mclMCalender1_DateSelected(sender As Object, e As DateRangeEventArgs) Handles mclMCalender1.DateSelected
        subChoose(e.Start)
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then subChoose(mclMCalender1.SelectionStart)
        If e.KeyCode = Keys.Escape Then Close()
        MyBase.OnKeyDown(e)
    End Sub

    Private Sub subChoose(dtmDay As Date)
        mblnOutFlag = True
        mdtmOutDate = dtmDay.Date
        Close()
    End Sub

End Class
