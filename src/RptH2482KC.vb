''' <summary>
''' 店別大分類別 在庫原価売価集計表 (landscape A4): one detail line per store with the cost (原価) and
''' retail (売価) totals of major categories 1 to 7 and their sum, the criteria and column titles
''' in the page header and the grand totals in the report footer. The layout is in the designer file.
''' </summary>
Public Class RptH2482KC

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

End Class
