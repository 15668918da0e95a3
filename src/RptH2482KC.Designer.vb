Imports AR = GrapeCity.ActiveReports.SectionReportModel

Partial Public Class RptH2482KC
    Inherits GrapeCity.ActiveReports.SectionReport

    '書式 (フォント・寄せ)
    Private Const C_見出し As String = "font-family: ＭＳ ゴシック; font-size: 8pt; text-align: center"
    Private Const C_文字 As String = "font-family: ＭＳ ゴシック; font-size: 8pt"
    Private Const C_右 As String = "font-family: ＭＳ ゴシック; font-size: 8pt; text-align: right"
    Private Const C_金額 As String = "font-family: ＭＳ ゴシック; font-size: 6.5pt; text-align: right"
    Private Const C_金額書式 As String = "#,##0"

    Private PageHeader As AR.PageHeader
    Private Detail As AR.Detail
    Private ReportFooter As AR.ReportFooter

    'メモ: 以下のプロシージャはレポート デザイナで必要です。
    Private Sub InitializeComponent()
        Me.PageHeader = New AR.PageHeader()
        Me.Detail = New AR.Detail()
        Me.ReportFooter = New AR.ReportFooter()
        '
        'PageHeader: 標題・印刷情報・抽出条件・列見出し
        '
        Me.PageHeader.Height = 1.25!
        Me.PageHeader.Controls.AddRange(New AR.ARControl() {
            New AR.TextBox With {.DataField = "PGMID", .Left = 0!, .Top = 0!, .Width = 0.8!, .Height = 0.17!, .Style = C_文字},
            New AR.TextBox With {.DataField = "VER", .Left = 0.8!, .Top = 0!, .Width = 1.2!, .Height = 0.17!, .Style = C_文字},
            New AR.Label With {.Text = "文書管理連番:", .Left = 0!, .Top = 0.17!, .Width = 1.0!, .Height = 0.17!, .Style = C_文字},
            New AR.TextBox With {.DataField = "SEQ", .Left = 1.0!, .Top = 0.17!, .Width = 1.0!, .Height = 0.17!, .Style = C_文字},
            New AR.TextBox With {.DataField = "HEADER_TITLE", .Left = 2.9!, .Top = 0!, .Width = 5.0!, .Height = 0.3!, .Style = "font-family: ＭＳ ゴシック; font-size: 16pt; font-weight: bold; text-align: center"},
            New AR.TextBox With {.DataField = "PRINTDATE", .Left = 8.35!, .Top = 0!, .Width = 2.5!, .Height = 0.17!, .Style = C_右},
            New AR.ReportInfo With {.FormatString = "{PageNumber} / {PageCount} 頁", .Left = 9.35!, .Top = 0.17!, .Width = 1.5!, .Height = 0.17!, .Style = C_右},
            New AR.Label With {.Text = "店舗", .Left = 0!, .Top = 0.45!, .Width = 0.45!, .Height = 0.17!, .Style = C_文字},
            New AR.TextBox With {.DataField = "TENPOFrom", .Left = 0.45!, .Top = 0.45!, .Width = 0.5!, .Height = 0.17!, .Style = C_文字},
            New AR.Label With {.Text = "～", .Left = 0.95!, .Top = 0.45!, .Width = 0.2!, .Height = 0.17!, .Style = C_見出し},
            New AR.TextBox With {.DataField = "TEPOTo", .Left = 1.15!, .Top = 0.45!, .Width = 0.5!, .Height = 0.17!, .Style = C_文字},
            New AR.Label With {.Text = "対象日付", .Left = 1.9!, .Top = 0.45!, .Width = 0.75!, .Height = 0.17!, .Style = C_文字},
            New AR.TextBox With {.DataField = "DATEFrom", .Left = 2.65!, .Top = 0.45!, .Width = 0.9!, .Height = 0.17!, .Style = C_文字},
            New AR.Label With {.Text = "大分類", .Left = 3.8!, .Top = 0.45!, .Width = 0.55!, .Height = 0.17!, .Style = C_文字},
            New AR.TextBox With {.DataField = "DAIBUNRUIFrom", .Left = 4.35!, .Top = 0.45!, .Width = 0.4!, .Height = 0.17!, .Style = C_文字},
            New AR.Label With {.Text = "～", .Left = 4.75!, .Top = 0.45!, .Width = 0.2!, .Height = 0.17!, .Style = C_見出し},
            New AR.TextBox With {.DataField = "DAIBUNRUITo", .Left = 4.95!, .Top = 0.45!, .Width = 0.4!, .Height = 0.17!, .Style = C_文字},
            New AR.Label With {.Text = "部門", .Left = 5.6!, .Top = 0.45!, .Width = 0.45!, .Height = 0.17!, .Style = C_文字},
            New AR.TextBox With {.DataField = "BUMONFrom", .Left = 6.05!, .Top = 0.45!, .Width = 0.4!, .Height = 0.17!, .Style = C_文字},
            New AR.Label With {.Text = "～", .Left = 6.45!, .Top = 0.45!, .Width = 0.2!, .Height = 0.17!, .Style = C_見出し},
            New AR.TextBox With {.DataField = "BUMONTo", .Left = 6.65!, .Top = 0.45!, .Width = 0.4!, .Height = 0.17!, .Style = C_文字},
            New AR.Line With {.X1 = 0!, .Y1 = 0.75!, .X2 = 10.85!, .Y2 = 0.75!},
            New AR.TextBox With {.DataField = "TITLE_00", .Left = 0!, .Top = 0.9!, .Width = 1.65!, .Height = 0.17!, .Style = C_見出し},
            New AR.TextBox With {.DataField = "TITLE_01", .Left = 1.65!, .Top = 0.8!, .Width = 1.15!, .Height = 0.17!, .Style = C_見出し},
            New AR.TextBox With {.DataField = "TITLE_02", .Left = 2.8!, .Top = 0.8!, .Width = 1.15!, .Height = 0.17!, .Style = C_見出し},
            New AR.TextBox With {.DataField = "TITLE_03", .Left = 3.95!, .Top = 0.8!, .Width = 1.15!, .Height = 0.17!, .Style = C_見出し},
            New AR.TextBox With {.DataField = "TITLE_04", .Left = 5.1!, .Top = 0.8!, .Width = 1.15!, .Height = 0.17!, .Style = C_見出し},
            New AR.TextBox With {.DataField = "TITLE_05", .Left = 6.25!, .Top = 0.8!, .Width = 1.15!, .Height = 0.17!, .Style = C_見出し},
            New AR.TextBox With {.DataField = "TITLE_06", .Left = 7.4!, .Top = 0.8!, .Width = 1.15!, .Height = 0.17!, .Style = C_見出し},
            New AR.TextBox With {.DataField = "TITLE_07", .Left = 8.55!, .Top = 0.8!, .Width = 1.15!, .Height = 0.17!, .Style = C_見出し},
            New AR.Label With {.Text = "合計", .Left = 9.7!, .Top = 0.8!, .Width = 1.15!, .Height = 0.17!, .Style = C_見出し},
            New AR.Label With {.Text = "原価", .Left = 1.65!, .Top = 1.0!, .Width = 0.575!, .Height = 0.17!, .Style = C_見出し},
            New AR.Label With {.Text = "売価", .Left = 2.225!, .Top = 1.0!, .Width = 0.575!, .Height = 0.17!, .Style = C_見出し},
            New AR.Label With {.Text = "原価", .Left = 2.8!, .Top = 1.0!, .Width = 0.575!, .Height = 0.17!, .Style = C_見出し},
            New AR.Label With {.Text = "売価", .Left = 3.375!, .Top = 1.0!, .Width = 0.575!, .Height = 0.17!, .Style = C_見出し},
            New AR.Label With {.Text = "原価", .Left = 3.95!, .Top = 1.0!, .Width = 0.575!, .Height = 0.17!, .Style = C_見出し},
            New AR.Label With {.Text = "売価", .Left = 4.525!, .Top = 1.0!, .Width = 0.575!, .Height = 0.17!, .Style = C_見出し},
            New AR.Label With {.Text = "原価", .Left = 5.1!, .Top = 1.0!, .Width = 0.575!, .Height = 0.17!, .Style = C_見出し},
            New AR.Label With {.Text = "売価", .Left = 5.675!, .Top = 1.0!, .Width = 0.575!, .Height = 0.17!, .Style = C_見出し},
            New AR.Label With {.Text = "原価", .Left = 6.25!, .Top = 1.0!, .Width = 0.575!, .Height = 0.17!, .Style = C_見出し},
            New AR.Label With {.Text = "売価", .Left = 6.825!, .Top = 1.0!, .Width = 0.575!, .Height = 0.17!, .Style = C_見出し},
            New AR.Label With {.Text = "原価", .Left = 7.4!, .Top = 1.0!, .Width = 0.575!, .Height = 0.17!, .Style = C_見出し},
            New AR.Label With {.Text = "売価", .Left = 7.975!, .Top = 1.0!, .Width = 0.575!, .Height = 0.17!, .Style = C_見出し},
            New AR.Label With {.Text = "原価", .Left = 8.55!, .Top = 1.0!, .Width = 0.575!, .Height = 0.17!, .Style = C_見出し},
            New AR.Label With {.Text = "売価", .Left = 9.125!, .Top = 1.0!, .Width = 0.575!, .Height = 0.17!, .Style = C_見出し},
            New AR.Label With {.Text = "原価", .Left = 9.7!, .Top = 1.0!, .Width = 0.575!, .Height = 0.17!, .Style = C_見出し},
            New AR.Label With {.Text = "売価", .Left = 10.275!, .Top = 1.0!, .Width = 0.575!, .Height = 0.17!, .Style = C_見出し},
            New AR.Line With {.X1 = 0!, .Y1 = 1.2!, .X2 = 10.85!, .Y2 = 1.2!}})
        '
        'Detail: 店舗ごとの原価・売価
        '
        Me.Detail.Height = 0.2!
        Me.Detail.Controls.AddRange(New AR.ARControl() {
            New AR.TextBox With {.DataField = "CD", .Left = 0!, .Top = 0.02!, .Width = 0.45!, .Height = 0.17!, .Style = C_右},
            New AR.TextBox With {.DataField = "NM", .Left = 0.5!, .Top = 0.02!, .Width = 1.15!, .Height = 0.17!, .Style = C_文字},
            New AR.TextBox With {.DataField = "DKIN_01", .OutputFormat = C_金額書式, .Left = 1.65!, .Top = 0.03!, .Width = 0.575!, .Height = 0.17!, .Style = C_金額},
            New AR.TextBox With {.DataField = "UKIN_01", .OutputFormat = C_金額書式, .Left = 2.225!, .Top = 0.03!, .Width = 0.575!, .Height = 0.17!, .Style = C_金額},
            New AR.TextBox With {.DataField = "DKIN_02", .OutputFormat = C_金額書式, .Left = 2.8!, .Top = 0.03!, .Width = 0.575!, .Height = 0.17!, .Style = C_金額},
            New AR.TextBox With {.DataField = "UKIN_02", .OutputFormat = C_金額書式, .Left = 3.375!, .Top = 0.03!, .Width = 0.575!, .Height = 0.17!, .Style = C_金額},
            New AR.TextBox With {.DataField = "DKIN_03", .OutputFormat = C_金額書式, .Left = 3.95!, .Top = 0.03!, .Width = 0.575!, .Height = 0.17!, .Style = C_金額},
            New AR.TextBox With {.DataField = "UKIN_03", .OutputFormat = C_金額書式, .Left = 4.525!, .Top = 0.03!, .Width = 0.575!, .Height = 0.17!, .Style = C_金額},
            New AR.TextBox With {.DataField = "DKIN_04", .OutputFormat = C_金額書式, .Left = 5.1!, .Top = 0.03!, .Width = 0.575!, .Height = 0.17!, .Style = C_金額},
            New AR.TextBox With {.DataField = "UKIN_04", .OutputFormat = C_金額書式, .Left = 5.675!, .Top = 0.03!, .Width = 0.575!, .Height = 0.17!, .Style = C_金額},
            New AR.TextBox With {.DataField = "DKIN_05", .OutputFormat = C_金額書式, .Left = 6.25!, .Top = 0.03!, .Width = 0.575!, .Height = 0.17!, .Style = C_金額},
            New AR.TextBox With {.DataField = "UKIN_05", .OutputFormat = C_金額書式, .Left = 6.825!, .Top = 0.03!, .Width = 0.575!, .Height = 0.17!, .Style = C_金額},
            New AR.TextBox With {.DataField = "DKIN_06", .OutputFormat = C_金額書式, .Left = 7.4!, .Top = 0.03!, .Width = 0.575!, .Height = 0.17!, .Style = C_金額},
            New AR.TextBox With {.DataField = "UKIN_06", .OutputFormat = C_金額書式, .Left = 7.975!, .Top = 0.03!, .Width = 0.575!, .Height = 0.17!, .Style = C_金額},
            New AR.TextBox With {.DataField = "DKIN_07", .OutputFormat = C_金額書式, .Left = 8.55!, .Top = 0.03!, .Width = 0.575!, .Height = 0.17!, .Style = C_金額},
            New AR.TextBox With {.DataField = "UKIN_07", .OutputFormat = C_金額書式, .Left = 9.125!, .Top = 0.03!, .Width = 0.575!, .Height = 0.17!, .Style = C_金額},
            New AR.TextBox With {.DataField = "DKIN_SUM", .OutputFormat = C_金額書式, .Left = 9.7!, .Top = 0.03!, .Width = 0.575!, .Height = 0.17!, .Style = C_金額},
            New AR.TextBox With {.DataField = "UKIN_SUM", .OutputFormat = C_金額書式, .Left = 10.275!, .Top = 0.03!, .Width = 0.575!, .Height = 0.17!, .Style = C_金額},
            New AR.Line With {.X1 = 0!, .Y1 = 0.2!, .X2 = 10.85!, .Y2 = 0.2!, .LineWeight = 0.25!}})
        '
        'ReportFooter: 総合計
        '
        Me.ReportFooter.Height = 0.3!
        Me.ReportFooter.Controls.AddRange(New AR.ARControl() {
            New AR.Line With {.X1 = 0!, .Y1 = 0!, .X2 = 10.85!, .Y2 = 0!},
            New AR.Label With {.Text = "総合計", .Left = 0!, .Top = 0.05!, .Width = 1.65!, .Height = 0.17!, .Style = C_見出し},
            New AR.TextBox With {.DataField = "DKIN_01", .SummaryType = AR.SummaryType.GrandTotal, .OutputFormat = C_金額書式, .Left = 1.65!, .Top = 0.06!, .Width = 0.575!, .Height = 0.17!, .Style = C_金額},
            New AR.TextBox With {.DataField = "UKIN_01", .SummaryType = AR.SummaryType.GrandTotal, .OutputFormat = C_金額書式, .Left = 2.225!, .Top = 0.06!, .Width = 0.575!, .Height = 0.17!, .Style = C_金額},
            New AR.TextBox With {.DataField = "DKIN_02", .SummaryType = AR.SummaryType.GrandTotal, .OutputFormat = C_金額書式, .Left = 2.8!, .Top = 0.06!, .Width = 0.575!, .Height = 0.17!, .Style = C_金額},
            New AR.TextBox With {.DataField = "UKIN_02", .SummaryType = AR.SummaryType.GrandTotal, .OutputFormat = C_金額書式, .Left = 3.375!, .Top = 0.06!, .Width = 0.575!, .Height = 0.17!, .Style = C_金額},
            New AR.TextBox With {.DataField = "DKIN_03", .SummaryType = AR.SummaryType.GrandTotal, .OutputFormat = C_金額書式, .Left = 3.95!, .Top = 0.06!, .Width = 0.575!, .Height = 0.17!, .Style = C_金額},
            New AR.TextBox With {.DataField = "UKIN_03", .SummaryType = AR.SummaryType.GrandTotal, .OutputFormat = C_金額書式, .Left = 4.525!, .Top = 0.06!, .Width = 0.575!, .Height = 0.17!, .Style = C_金額},
            New AR.TextBox With {.DataField = "DKIN_04", .SummaryType = AR.SummaryType.GrandTotal, .OutputFormat = C_金額書式, .Left = 5.1!, .Top = 0.06!, .Width = 0.575!, .Height = 0.17!, .Style = C_金額},
            New AR.TextBox With {.DataField = "UKIN_04", .SummaryType = AR.SummaryType.GrandTotal, .OutputFormat = C_金額書式, .Left = 5.675!, .Top = 0.06!, .Width = 0.575!, .Height = 0.17!, .Style = C_金額},
            New AR.TextBox With {.DataField = "DKIN_05", .SummaryType = AR.SummaryType.GrandTotal, .OutputFormat = C_金額書式, .Left = 6.25!, .Top = 0.06!, .Width = 0.575!, .Height = 0.17!, .Style = C_金額},
            New AR.TextBox With {.DataField = "UKIN_05", .SummaryType = AR.SummaryType.GrandTotal, .OutputFormat = C_金額書式, .Left = 6.825!, .Top = 0.06!, .Width = 0.575!, .Height = 0.17!, .Style = C_金額},
            New AR.TextBox With {.DataField = "DKIN_06", .SummaryType = AR.SummaryType.GrandTotal, .OutputFormat = C_金額書式, .Left = 7.4!, .Top = 0.06!, .Width = 0.575!, .Height = 0.17!, .Style = C_金額},
            New AR.TextBox With {.DataField = "UKIN_06", .SummaryType = AR.SummaryType.GrandTotal, .OutputFormat = C_金額書式, .Left = 7.975!, .Top = 0.06!, .Width = 0.575!, .Height = 0.17!, .Style = C_金額},
            New AR.TextBox With {.DataField = "DKIN_07", .SummaryType = AR.SummaryType.GrandTotal, .OutputFormat = C_金額書式, .Left = 8.55!, .Top = 0.06!, .Width = 0.575!, .Height = 0.17!, .Style = C_金額},
            New AR.TextBox With {.DataField = "UKIN_07", .SummaryType = AR.SummaryType.GrandTotal, .OutputFormat = C_金額書式, .Left = 9.125!, .Top = 0.06!, .Width = 0.575!, .Height = 0.17!, .Style = C_金額},
            New AR.TextBox With {.DataField = "DKIN_SUM", .SummaryType = AR.SummaryType.GrandTotal, .OutputFormat = C_金額書式, .Left = 9.7!, .Top = 0.06!, .Width = 0.575!, .Height = 0.17!, .Style = C_金額},
            New AR.TextBox With {.DataField = "UKIN_SUM", .SummaryType = AR.SummaryType.GrandTotal, .OutputFormat = C_金額書式, .Left = 10.275!, .Top = 0.06!, .Width = 0.575!, .Height = 0.17!, .Style = C_金額}})
        '
        'RptH2482KC: A4 横
        '
        Me.PageSettings.Orientation = GrapeCity.ActiveReports.Document.Section.PageOrientation.Landscape
        Me.PageSettings.PaperWidth = 8.27!
        Me.PageSettings.PaperHeight = 11.69!
        Me.PageSettings.Margins.Top = 0.4!
        Me.PageSettings.Margins.Bottom = 0.4!
        Me.PageSettings.Margins.Left = 0.42!
        Me.Sections.Add(Me.PageHeader)
        Me.Sections.Add(Me.Detail)
        Me.Sections.Add(Me.ReportFooter)
    End Sub

End Class
