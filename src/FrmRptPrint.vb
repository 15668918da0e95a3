' Renders the RptH2482KC section report from the DataTable in DataSource and, depending on
' gSearchInfo.PrintType, shows it in Viewer1, sends it to a printer, or exports it as PDF, then
' writes one log line. Form_Load does the work, and subPrinterSetting must run before the print
' branch because it sets PrinterExists and the report's printer. The Shown handler lays out the
' form and adds two buttons to the viewer toolbar, then closes the form in every mode but preview,
' so only preview stays open for F1, F9 and the buttons.
Imports System.Text
Imports GrapeCity.ActiveReports.SectionReportModel
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Viewer.Win
Imports GrapeCity.ActiveReports.Export.Pdf.Section
Public Class FrmRptPrint

    ''' <summary>Datasource用プロパティ</summary>
    Public Property DataSource As DataTable

    ''' <summary>
    ''' Set only by subPrinterSetting and read by the print branch of Form_Load, which resets it to
    ''' False before the search.
    ''' </summary>
    Private Property PrinterExists As Boolean

    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim rpt As New RptH2482KC
        ' Viewer1 points at rpt.Document before Run, so the pages that Run produces in preview
        ' mode appear in the viewer.
        rpt.DataSource = DataSource
        Viewer1.Document = rpt.Document

        'プリンターが見つかったらTrue
        PrinterExists = False

        subPrinterSetting(rpt)

        'プリンタに出力を選択
        Select Case gSearchInfo.PrintType
            Case PrintType.Preview
                rpt.Run()
            Case PrintType.Print
                ' Print and PDF modes hide the form and its taskbar entry, since the form closes
                ' on Shown once the output is done.
                Me.Opacity = 0
                Me.ShowInTaskbar = False
                rpt.Run()
                Cursor.Current = Cursors.WaitCursor
                If PrinterExists Then
                    '事前にプリンターが見つかった場合、
                    '印刷設定画面は表示せず印刷処理を実行
                    rpt.Document.Print(False, False, False)
                Else
                    '見つからない場合、PrintDialogを表示
                    rpt.Document.Print(True, True, False)
                End If
                Cursor.Current = Cursors.Default
            Case PrintType.PDF
                Me.Opacity = 0
                Me.ShowInTaskbar = False
                rpt.Run()
                Cursor.Current = Cursors.WaitCursor
                Using rptPdf As New PdfExport()
                    ' The PDF goes to the path held in gobjCommDB.mstrCSV_Write_File_Name, and the
                    ' Using block disposes the exporter afterwards.
                    rptPdf.Export(rpt.Document, gobjCommDB.mstrCSV_Write_File_Name)
                End Using
                Cursor.Current = Cursors.Default
            ' Any other mode, such as CSV, produces no output here; the form is only hidden and
            ' closes on Shown.
            Case Else
                Me.Opacity = 0
                Me.ShowInTaskbar = False


        End Select
        ' Logging runs for every mode and reads the first row, so DataSource must hold at least
        ' one row with a SEQ column.
        subLogOutput(DataSource)

    End Sub

    Private Sub FrmRptPrint_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        '画面設定
        Call subDisplaySetting()
        Call subToolStripSetting()

        ' Print and PDF output already finished in Load, so those forms close as soon as they are
        ' shown.
        If gSearchInfo.PrintType <> PrintType.Preview Then
            Me.Close()
        End If

    End Sub
    Private Sub Viewer1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Viewer1.KeyDown

        If e.KeyCode = Keys.F1 Then Me.Close() : Exit Sub
        If e.KeyCode = Keys.F9 Then subPrintExecute()


    End Sub

    Private Sub ToolBtn_Print_Click(sender As System.Object, e As System.EventArgs) Handles ToolBtn_Print.Click
        subPrintExecute()
    End Sub

    Private Sub ToolBtn_End_Click(sender As System.Object, e As System.EventArgs) Handles ToolBtn_End.Click
        Me.Close()
    End Sub

#Region "subDisplaySetting 画面表示設定"
    ''' <summary>
    ''' 画面表示設定(画面ｻｲｽﾞ・コントロール配置等)
    ''' </summary>
    Private Sub subDisplaySetting()
        '画面サイズ取得
        Dim mcls画面 As cls画面.mcls画面 = New cls画面.mcls画面

        '引数で渡される画面の解像度に合わせて表示
        With mcls画面
            .Pint画面解像度 = CInt(gobjCommDB.Xml初期設定.Xml画面解像度)
            .sub画面Check()

            Select Case .PintStartPosition
                Case 0       '画面位置(0:中央)
                    Me.StartPosition = FormStartPosition.CenterScreen
                Case 1             '画面位置(1:ユーザー設定)
                    Me.StartPosition = FormStartPosition.Manual
                    Me.Location = New Point(0, 0)
                Case Else
             End Select
            Me.Size = New Size(.PintFrmWidth, .PintFrmHeight)
            Me.Viewer1.Height = .PintVewHeight
            Me.Viewer1.Width = .PintVewWidth
            Me.Viewer1.ReportViewer.Zoom = CSng(mcls画面.PdecZoom)
        End With
        With Me
            .StartPosition = FormStartPosition.CenterScreen
            .MaximizeBox = False
            .MinimizeBox = False
            .FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D
            .BringToFront()
        End With

    End Sub
#End Region

    'ツールストリップ設定
    Private Sub subToolStripSetting()
        Dim ts As ToolStrip = Viewer1.Toolbar.ToolStrip
        ts.Items.Add(Me.ToolBtn_Print)
        ts.Items.Add(Me.ToolBtn_End)

    End Sub

    Private Sub subPrinterSetting(Report As SectionReport)
        'ローカルコンピュータで利用できるすべてのプリンタをループ処理
        Dim PrinterName As String

        ' Stops at the first installed printer whose name equals gstrPrinterNm; if that name is
        ' empty or not installed, the report keeps its default printer and PrinterExists stays
        ' False, so printing shows the dialog.
        For Each PrinterName In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            If gstrPrinterNm <> String.Empty Then
                If PrinterName = gstrPrinterNm Then
                    Report.Document.Printer.PrinterName = gstrPrinterNm
                    PrinterExists = True
                    Exit Sub
                End If
            End If
        Next
    End Sub

    ''' <summary>プリント処理</summary>
    Private Sub subPrintExecute()
        Me.Refresh()
        Using dlg As New PrintDialog
            dlg.Document = Me.Viewer1.Document.Printer

            dlg.AllowPrintToFile = False
            ' For a 5-page document the dialog opens with pages 1 to 5 preselected, while a single
            ' page keeps the dialog's default range.
            If Me.Viewer1.Document.Pages.Count > 1 Then

                dlg.AllowSomePages = True
                dlg.PrinterSettings.PrintRange = System.Drawing.Printing.PrintRange.SomePages
                dlg.PrinterSettings.FromPage = 1
                dlg.PrinterSettings.ToPage = Me.Viewer1.Document.Pages.Count
            End If

            ' Only OK prints and closes the form, and Cancel leaves the preview open; the dialog
            ' edits the document's own printer, so the print call needs no second dialog.
            If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                'プリントを実行
                Me.Viewer1.Document.Print(False, False, False)
                Close()
            End If
        End Using

    End Sub

    Private Sub subLogOutput(dt As DataTable)
        Dim sb As New StringBuilder()

        ' Builds one comma-separated line of form name, title with mode text, SEQ and staff number
        ' formatted with "####0", so 42 gives "42"; CSV mode adds no mode text.
        sb.Append(Me.Name).Append(",")
        Select Case gSearchInfo.PrintType
            Case PrintType.Preview
                sb.Append(gHeaderTitle).AppendFormat("{0},", "プレビュー")
            Case PrintType.PDF
                sb.Append(gHeaderTitle).AppendFormat("{0},", "ＰＤＦ")
            Case PrintType.Print
                sb.Append(gHeaderTitle).AppendFormat("{0},", "即印字")
        End Select
        sb.Append("文書管理連番 :").AppendFormat("{0},", CStr(dt.Rows(0).Item("SEQ")))
        sb.Append("担当者 :").AppendFormat("{0}", Format(glngIni担当者, "####0"))
        gobjCommDB.psbログ出力(sb.ToString)
    End Sub

End Class
