' Stand-in for the maker's calendar dialog (FrmMCalendar), which can't be had.
Public Class mFrmMCalendar
    Inherits Form

    Public WithEvents mclMCalender1 As New MonthCalendar
    Public Ini週開始曜日 As Integer
    Public mblnOutFlag As Boolean
    Public mdtmOutDate As Date

End Class
