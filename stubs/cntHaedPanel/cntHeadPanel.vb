' Stand-in for the maker's header panel (cntHaedPanel), which can't be had: the title large in the
' middle, the program id and version at the left, three caption/value pairs at the right.
Public Class cntHeadPanel
    Inherits UserControl

    ' 0 title, 1 program id, 2 version, 3/4 5/6 7/8 caption and value
    Public mcntHP_NAME(8) As String
    Private ReadOnly lblName(8) As Label

    Public Sub New()
        Size = New Size(1015, 96)
        For i As Integer = 0 To 8
            lblName(i) = New Label With {.TextAlign = ContentAlignment.MiddleLeft}
            Controls.Add(lblName(i))
        Next
        lblName(0).SetBounds(200, 24, 560, 48)
        lblName(0).Font = New Font(Font.FontFamily, 20, FontStyle.Bold)
        lblName(0).TextAlign = ContentAlignment.MiddleCenter
        lblName(1).SetBounds(12, 16, 180, 24)
        lblName(2).SetBounds(12, 44, 180, 24)
        For i As Integer = 3 To 7 Step 2
            lblName(i).SetBounds(780, 10 + (i - 3) * 13, 110, 24)
            lblName(i).TextAlign = ContentAlignment.MiddleRight
            lblName(i + 1).SetBounds(894, 10 + (i - 3) * 13, 110, 24)
        Next
    End Sub

    Public Sub mcntHP_Init()
        mcntHP_NAME = New String(8) {}
        mcntHP_Disp()
    End Sub

    Public Sub mcntHP_Disp()
        For i As Integer = 0 To 8
            lblName(i).Text = mcntHP_NAME(i)
        Next
    End Sub

End Class
