' Stand-in for the maker's screen-size class (cls画面), which can't be had. Pint画面解像度 is the
' width in pixels of the 4:3 screen the program is set up for (the setting Xml画面解像度; 1024 means
' 1024 x 768). sub画面Check gives the preview window that fills the screen less a small border,
' centred, the viewer that fills the window, and the zoom that fits a landscape A4 page
' (11.69 inches at 96 pixels to the inch) into the viewer's width.
Public Class mcls画面

    Private Const C_BORDER As Integer = 12      '画面の縁
    Private Const C_FRAME As Integer = 8        'ウィンドウ枠
    Private Const C_MARGIN As Integer = 40      'ビューアのスクロールバーと余白

    Public Pint画面解像度 As Integer
    Public PintStartPosition As Integer
    Public PintFrmWidth As Integer
    Public PintFrmHeight As Integer
    Public PintVewWidth As Integer
    Public PintVewHeight As Integer
    Public PdecZoom As Decimal

    Public Sub sub画面Check()
        PintStartPosition = 0                                   '中央
        PintFrmWidth = Pint画面解像度 - 2 * C_BORDER
        PintFrmHeight = Pint画面解像度 * 3 \ 4 - 2 * C_BORDER
        PintVewWidth = PintFrmWidth - C_FRAME
        PintVewHeight = PintFrmHeight - C_FRAME
        PdecZoom = Math.Truncate(CDec(PintVewWidth - C_MARGIN) / (11.69D * 96D) * 100) / 100
    End Sub

End Class
