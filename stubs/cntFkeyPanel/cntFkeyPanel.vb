' Stand-in for the maker's function-key panel (cntFkeyPanel), which can't be had.
Public Class cntFkeyPanel
    Inherits UserControl

    Public Event cntFkey_Down(ByVal e As Integer)
    Public Event cntFkey_Mouse(ByVal e As Boolean, ByVal intI As Integer)

    Public mcntFPintF_FUNC(12) As Integer
    Public mcntFPstrL_NAME(12) As String
    Public mcntFPstrB_NAME(12) As String
    Public mcntFPcolBColor(12) As Color
    Public mcntFPcolFColor(12) As Color
    Public mcntFPstrMsg As String

    Public Sub mcntFP_Init()
    End Sub

    Public Sub cntsubFP_Disp(ByVal intMode As Integer)
    End Sub

    Public Sub cntFkey_Down_Chk(ByVal intKey As Integer)
        If intKey >= 1 AndAlso intKey <= 12 AndAlso mcntFPintF_FUNC(intKey) <> 0 Then RaiseEvent cntFkey_Down(intKey)
    End Sub

End Class
