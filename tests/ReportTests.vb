Imports System.IO

''' <summary>The F5 preview, F6 print and F7 PDF jobs: the main window's keys, FrmRptPrint and the report.</summary>
Public Class ReportTests

    ''' <summary>
    ''' The report's title; the PDF name is built from it with its spaces removed, and the preview's
    ''' log line must contain it.
    ''' </summary>
    Private Const C_TITLE As String = "店別大分類別  在庫原価売価集計表"
    ''' <summary>
    ''' QueuedPages looks in this folder for the PDF that a print job writes.
    ''' </summary>
    Private ReadOnly queueDir As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
    ''' <summary>
    ''' The F7 tests expect the PDF here: the title without spaces plus "_H2482KC.PDF", in the PDF
    ''' folder beside the test binaries.
    ''' </summary>
    Private ReadOnly pdfFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PDF", C_TITLE.Replace(" ", "") & "_H2482KC.PDF")

    ''' <summary>Stores 1 to n, each holding s pieces of one category-1 item (retail 100, cost 60) today.</summary>
    Private Shared Sub InsertStock(stores As Integer)
        ' Rows left by an earlier test would change the totals, so every table is emptied first.
        TestDb.ClearAll()
        ' Company 1, stores 1 to n, categories 1 and 2 (departments 100 and 200); only department
        ' 100 gets stock below.
        TestDb.InsertMasters(1, stores, 2)
        For s As Integer = 1 To stores
            TestDb.Insert("SYOHN", "KAISYA,TENPO,CD,BUMON,UKIN,DKIN", 1, s, 1001, 100, 100, 60)
            ' The stock date is today as a yyyyMMdd number, the main window's default date, and
            ' store s holds s pieces (TAKOSU).
            TestDb.Insert("ZAITZ", "KAISYA,TENPO,S_DATE,JAN,BUMON,TAKOSU", 1, s, CInt(Now.ToString("yyyyMMdd")), 1001, 100, s)
        Next
    End Sub

    ''' <summary>Presses the F-key on the main window (after setup) and returns the panel's message.</summary>
    Private Shared Function PressKey(key As Keys, Optional setup As Action(Of frmH2482KC) = Nothing) As String
        Dim msg As String = Nothing
        OnMainWindow(Sub(frm)
                         ' Setup runs before the key, so any Answer registered there is already
                         ' waiting when the key opens a window.
                         setup?.Invoke(frm)
                         Press(frm, key)
                         ' The message is read inside the UI body, after the key's work has
                         ' finished, and handed out through msg.
                         msg = frm.CntFP.mcntFPstrMsg
                     End Sub)
        Return msg
    End Function

    ''' <summary>The PDF that the print queue writes after the given time, once complete; its page count.</summary>
    Private Function QueuedPages(since As Date) As Integer
        ' Polls for about 30 seconds (60 tries at 500 ms) and returns 0 if no finished PDF shows
        ' up.
        For i As Integer = 1 To 60
            Threading.Thread.Sleep(500)
            Dim file = If(Directory.Exists(queueDir), New DirectoryInfo(queueDir).GetFiles("*.pdf").FirstOrDefault(Function(x) x.LastWriteTime > since), Nothing)
            ' Until pdfinfo prints a "Pages:" line for the file, the loop keeps waiting.
            Dim info = If(file Is Nothing, "", Tool("pdfinfo", file.FullName))
            ' For an output line of "Pages:          2", Substring(6) leaves the padded number and
            ' CInt gives 2.
            If info.Contains("Pages:") Then Return CInt(info.Split({vbLf}, StringSplitOptions.None).First(Function(l) l.StartsWith("Pages:")).Substring(6))
        Next
        Return 0
    End Function

    Private Shared Function Tool(name As String, ParamArray args() As String) As String
        ' Each argument is quoted so paths with spaces stay whole, and UTF-8 output keeps the
        ' Japanese report text readable.
        Using p = Process.Start(New ProcessStartInfo(name, String.Join(" ", args.Select(Function(a) """" & a & """"))) With {.UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = Text.Encoding.UTF8})
            ' Standard output is read to its end before WaitForExit, so the tool never waits on a
            ' full pipe.
            Dim text As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return text
        End Using
    End Function

    ''' <summary>FrmRptPrint's last line in today's log.</summary>
    Private Shared Function LastLogLine() As String
        ' Throws if today's log file is missing or has no FrmRptPrint line.
        Return File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LOG", Now.ToString("yyyyMMdd") & ".log")).Last(Function(l) l.Contains(",FrmRptPrint,"))
    End Function

    <Fact>
    Public Sub Preview_F5_ShowsEveryStoreOverPagesWithGrandTotals_AndF9PrintsThem()
        ' Forty stores are more than one page holds.
        InsertStock(40)
        Dim since = Now
        Dim pages As List(Of String()) = Nothing
        ' The inner Answer for the print dialog is registered before F9 is clicked, so it is
        ' already waiting when that dialog opens.
        PressKey(Keys.F5, Sub(frm) Answer(Sub(preview)
                                               ' The text of every item is collected page by page
                                               ' while the preview is still open.
                                               pages = DirectCast(preview, FrmRptPrint).Viewer1.Document.Pages.Select(Function(p) p.Items.Select(Function(i) i.Text).ToArray).ToList
                                               Answer(Sub(dlg) ClickButton(dlg, "OK"))
                                               ClickButton(preview, "F9 印刷")
                                           End Sub))
        Assert.True(pages.Count > 1)
        ' Each store appears exactly once across all pages, so no store is dropped or repeated at
        ' a page break.
        Assert.All(Enumerable.Range(1, 40), Sub(s) Assert.Single(pages.SelectMany(Function(p) p).Where(Function(t) t = "店舗" & s)))
        Assert.All(pages, Sub(p) Assert.Contains("大分類1", p))
        ' 総合計: retail 100 x (1 + ... + 40), cost 60 x the same
        Assert.Equal({"総合計", "49,200", "82,000"}, pages.Last.SkipWhile(Function(t) t <> "総合計").Take(3))
        Assert.Matches("FrmRptPrint," & C_TITLE & "プレビュー,文書管理連番 :\d+,担当者 :1$", LastLogLine())
        ' The printout from F9 must have as many pages as the preview.
        Assert.Equal(pages.Count, QueuedPages(since))
    End Sub

    <Fact>
    Public Sub Print_F6_PrintsOnTheSettingsPrinter_AnUnknownPrinterOpensThePrintDialog()
        InsertStock(3)
        Dim since = Now
        ' F6 prints with no preview, and three stores fit on one page.
        Assert.Equal("即印字、終了しました。", PressKey(Keys.F6))
        Assert.Equal(1, QueuedPages(since))
        Assert.Matches("即印字,文書管理連番 :\d+,担当者 :1$", LastLogLine())
        ' An unknown printer name opens a print dialog; the filter skips the report window, and
        ' after Cancel the same end message is expected.
        Assert.Equal("即印字、終了しました。", PressKey(Keys.F6, Sub(frm)
                                                                 gstrPrinterNm = "未登録"
                                                                 Answer(Sub(dlg) ClickButton(dlg, "Cancel"), Function(f) TypeOf f IsNot FrmRptPrint)
                                                             End Sub))
    End Sub

    <Fact>
    Public Sub Pdf_F7_WritesTheReportInThePdfFolder()
        InsertStock(3)
        ' The file is deleted first, so the checks below see only this run's output.
        File.Delete(pdfFile)
        ' SaveAs(Nothing) keeps the offered name, so the file lands at pdfFile.
        Assert.Equal("ＰＤＦ作成終了しました。", PressKey(Keys.F7, Sub(frm) SaveAs(Nothing)))
        ' With "-", pdftotext writes the text to standard output, which Tool returns.
        Dim text As String = Tool("pdftotext", "-layout", pdfFile, "-")
        Assert.All({"店舗1", "店舗2", "店舗3", "大分類1", "総合計"}, Sub(t) Assert.Contains(t, text))
        Assert.Matches("ＰＤＦ,文書管理連番 :\d+,担当者 :1$", LastLogLine())
    End Sub

    <Fact>
    Public Sub Pdf_F7_CancelAndAWrongExtensionWriteNothing()
        InsertStock(3)
        File.Delete(pdfFile)
        Assert.Equal("ユーザーキャンセルされました。", PressKey(Keys.F7, Sub(frm) Answer(Sub(dlg) ClickButton(dlg, "Cancel"))))
        Assert.Equal("拡張子が（．ＰＤＦ）ではありません。", PressKey(Keys.F7, Sub(frm) SaveAs("x.txt")))
        ' Neither the cancelled save nor the one with a wrong extension leaves a file behind.
        Assert.False(File.Exists(pdfFile))
    End Sub

    <Fact>
    Public Sub NoData_SaysNothingWasFoundAndOpensNoWindow()
        InsertStock(3)
        Dim opened As Form = Nothing
        Assert.Equal("対象データは、見つかりませんでした。", PressKey(Keys.F5, Sub(frm)
                                                                              ' Only stores 1 to 3 hold stock, so a store range
                                                                              ' starting at 4 finds nothing.
                                                                              frm.TxtTenpoFrom.Text = "4"
                                                                              ' Any window that opens is recorded here; if none
                                                                              ' opens, opened stays Nothing.
                                                                              Answer(Sub(f) opened = f)
                                                                          End Sub))
        Assert.Null(opened)
    End Sub

End Class
