' Stand-in for the maker's header panel (cntHaedPanel), which can't be had.
Public Class cntHeadPanel
    Inherits UserControl

    Public mcntHP_NAME(8) As String

    Public Sub mcntHP_Init()
    End Sub

    Public Sub mcntHP_Disp()
    End Sub

End Class
