' Stand-in for the maker's screen-size class (cls画面), which can't be had.
Public Class mcls画面

    Public Pint画面解像度 As Integer
    Public PintStartPosition As Integer
    Public PintFrmWidth As Integer
    Public PintFrmHeight As Integer
    Public PintVewWidth As Integer
    Public PintVewHeight As Integer
    Public PdecZoom As Decimal

    Public Sub sub画面Check()
        PintFrmWidth = 1000
        PintFrmHeight = 720
        PintVewWidth = 990
        PintVewHeight = 690
        PdecZoom = 0.8D
    End Sub

End Class
