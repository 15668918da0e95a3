' Stand-in for the maker's function-key panel (cntFkeyPanel), which can't be had: a message line
' over the buttons of F1 to F12; a key that is on raises cntFkey_Down when pressed or clicked.
Public Class cntFkeyPanel
    Inherits UserControl

    Public Event cntFkey_Down(ByVal e As Integer)
    ' True when the pointer enters key intI's button, False when it leaves.
    Public Event cntFkey_Mouse(ByVal e As Boolean, ByVal intI As Integer)

    ' Index 1 to 12 is the key; nonzero mcntFPintF_FUNC turns the key on.
    Public mcntFPintF_FUNC(12) As Integer
    Public mcntFPstrL_NAME(12) As String
    Public mcntFPstrB_NAME(12) As String
    Public mcntFPcolBColor(12) As Color
    Public mcntFPcolFColor(12) As Color
    Public mcntFPstrMsg As String

    Private ReadOnly lblMsg As New Label With {.TextAlign = ContentAlignment.MiddleLeft}
    Private ReadOnly lblKey(12) As Label
    Private ReadOnly btnKey(12) As Button

    Public Sub New()
        Size = New Size(1015, 100)
        lblMsg.SetBounds(8, 2, 999, 24)
        Controls.Add(lblMsg)
        For i As Integer = 1 To 12
            ' four groups of four keys
            Dim x As Integer = 8 + (i - 1) * 82 + (i - 1) \ 4 * 12
            lblKey(i) = New Label With {.TextAlign = ContentAlignment.BottomCenter}
            lblKey(i).SetBounds(x, 26, 78, 16)
            btnKey(i) = New Button With {.Tag = i, .TabStop = False}
            btnKey(i).SetBounds(x, 42, 78, 38)
            AddHandler btnKey(i).Click, Sub(s, e) RaiseEvent cntFkey_Down(s.Tag)
            AddHandler btnKey(i).MouseEnter, Sub(s, e) RaiseEvent cntFkey_Mouse(True, s.Tag)
            AddHandler btnKey(i).MouseLeave, Sub(s, e) RaiseEvent cntFkey_Mouse(False, s.Tag)
            Controls.Add(lblKey(i))
            Controls.Add(btnKey(i))
        Next
        mcntFP_Init()
        cntsubFP_Disp(5)
    End Sub

    ' Every key off and blank, no message.
    Public Sub mcntFP_Init()
        Array.Clear(mcntFPintF_FUNC, 0, 13)
        Array.Clear(mcntFPstrL_NAME, 0, 13)
        Array.Clear(mcntFPstrB_NAME, 0, 13)
        Array.Clear(mcntFPcolBColor, 0, 13)
        Array.Clear(mcntFPcolFColor, 0, 13)
        mcntFPstrMsg = ""
    End Sub

    ' intMode: 1 shows the keys, 4 the message line, 5 both.
    Public Sub cntsubFP_Disp(ByVal intMode As Integer)
        If (intMode And 4) <> 0 Then lblMsg.Text = mcntFPstrMsg
        If (intMode And 1) = 0 Then Exit Sub
        For i As Integer = 1 To 12
            lblKey(i).Text = mcntFPstrL_NAME(i)
            btnKey(i).Text = mcntFPstrB_NAME(i)
            btnKey(i).BackColor = mcntFPcolBColor(i)
            btnKey(i).ForeColor = mcntFPcolFColor(i)
            btnKey(i).Enabled = mcntFPintF_FUNC(i) <> 0
        Next
    End Sub

    ' The form passes its F-keys here: key intKey (1 = F1) raises cntFkey_Down when it is on.
    Public Sub cntFkey_Down_Chk(ByVal intKey As Integer)
        If intKey >= 1 AndAlso intKey <= 12 AndAlso mcntFPintF_FUNC(intKey) <> 0 Then RaiseEvent cntFkey_Down(intKey)
    End Sub

End Class
