Imports System.IO

''' <summary>The F5 preview, F6 print and F7 PDF jobs: the main window's keys, FrmRptPrint and the report.</summary>
Public Class ReportTests

    Private Const C_TITLE As String = "店別大分類別  在庫原価売価集計表"
    Private ReadOnly queueDir As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
    Private ReadOnly pdfFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PDF", C_TITLE.Replace(" ", "") & "_H2482KC.PDF")
    Private ReadOnly opened As New List(Of String)
    Private pages As List(Of String())

    ''' <summary>Stores 1 to n, each holding s pieces of one category-1 item (retail 100, cost 60) today.</summary>
    Private Shared Sub InsertStock(stores As Integer)
        TestDb.ClearAll()
        TestDb.InsertMasters(1, stores, 2)
        For s As Integer = 1 To stores
            TestDb.Insert("SYOHN", "KAISYA,TENPO,CD,BUMON,UKIN,DKIN", 1, s, 1001, 100, 100, 60)
            TestDb.Insert("ZAITZ", "KAISYA,TENPO,S_DATE,JAN,BUMON,TAKOSU", 1, s, CInt(Now.ToString("yyyyMMdd")), 1001, 100, s)
        Next
    End Sub

    ''' <summary>
    ''' Opens the main window, runs setup and presses the F-key. Each window that opens is offered to
    ''' the next answer, which gives what to do with it (or Nothing when it is not its window); the
    ''' preview's pages are kept. Windows still open after 30 s are closed, so no test hangs. All the
    ''' answers must be used. Returns the panel's message.
    ''' </summary>
    Private Function Press(key As Integer, setup As Action(Of frmH2482KC), ParamArray answers() As Func(Of Form, Action)) As String
        Dim msg As String = Nothing
        Dim pending As New Queue(Of Func(Of Form, Action))(answers)
        RunUi(Sub()
                  Using frm As New frmH2482KC, t As New Timer With {.Interval = 300}
                      frm.Show()
                      Application.DoEvents()
                      setup?.Invoke(frm)
                      Dim watch = Stopwatch.StartNew()
                      ' The answer runs after the tick, so that ticks go on in the windows it opens.
                      AddHandler t.Tick, Sub()
                                             For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x IsNot frm AndAlso x.Visible).ToList
                                                 If Not opened.Contains(f.Name) Then opened.Add(f.Name)
                                                 If TypeOf f Is FrmRptPrint Then pages = PageTexts(f)
                                                 If watch.Elapsed.TotalSeconds > 30 Then f.Close() : Continue For
                                                 Dim act = If(pending.Count = 0, Nothing, pending.Peek()(f))
                                                 If act IsNot Nothing Then pending.Dequeue() : frm.BeginInvoke(act)
                                             Next
                                         End Sub
                      t.Start()
                      frm.CntFP.cntFkey_Down_Chk(key)
                      t.Stop()
                      msg = frm.CntFP.mcntFPstrMsg
                      frm.Close()
                  End Using
              End Sub)
        Assert.Empty(pending)
        Return msg
    End Function

    ''' <summary>Clicks the window's button or tool button with that text, when it has one.</summary>
    Private Shared Function Click(text As String) As Func(Of Form, Action)
        Return Function(f) Find(f, text)
    End Function

    Private Shared Function Find(f As Control, text As String) As Action
        For Each c In Descendants(f)
            If TypeOf c Is Button AndAlso c.Text = text Then Return AddressOf DirectCast(c, Button).PerformClick
            Dim item = TryCast(c, ToolStrip)?.Items.Cast(Of ToolStripItem).FirstOrDefault(Function(i) i.Text = text)
            If item IsNot Nothing Then Return AddressOf item.PerformClick
        Next
        Return Nothing
    End Function

    Private Shared Iterator Function Descendants(c As Control) As IEnumerable(Of Control)
        For Each child As Control In c.Controls
            Yield child
            For Each d In Descendants(child)
                Yield d
            Next
        Next
    End Function

    ''' <summary>The texts on the preview's pages, page by page.</summary>
    Private Shared Function PageTexts(f As Form) As List(Of String())
        Return DirectCast(f, FrmRptPrint).Viewer1.Document.Pages.Select(Function(p) p.Items.Select(Function(i) i.Text).ToArray).ToList
    End Function

    ''' <summary>The PDF that the print queue writes after the given time, once complete; its page count.</summary>
    Private Function QueuedPages(since As Date) As Integer
        For i As Integer = 1 To 60
            Threading.Thread.Sleep(500)
            Dim file = If(Directory.Exists(queueDir), New DirectoryInfo(queueDir).GetFiles("*.pdf").FirstOrDefault(Function(x) x.LastWriteTime > since), Nothing)
            If file IsNot Nothing AndAlso Tool("pdfinfo", file.FullName).Contains("Pages:") Then
                Return CInt(Tool("pdfinfo", file.FullName).Split({vbLf}, StringSplitOptions.None).First(Function(l) l.StartsWith("Pages:")).Substring(6))
            End If
        Next
        Return 0
    End Function

    Private Shared Function Tool(name As String, ParamArray args() As String) As String
        Using p = Process.Start(New ProcessStartInfo(name, String.Join(" ", args.Select(Function(a) """" & a & """"))) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim text As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return text
        End Using
    End Function

    ''' <summary>FrmRptPrint's last line in today's log.</summary>
    Private Shared Function LastLogLine() As String
        Return File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LOG", Now.ToString("yyyyMMdd") & ".log")).Last(Function(l) l.Contains(",FrmRptPrint,"))
    End Function

    <Fact>
    Public Sub Preview_F5_ShowsEveryStoreOverPagesWithGrandTotals_AndF9PrintsThem()
        InsertStock(40)
        Dim since = Now
        Press(5, Nothing, Click("F9 印刷"), Click("OK"))
        Assert.True(pages.Count > 1)
        Assert.All(Enumerable.Range(1, 40), Sub(s) Assert.Single(pages.SelectMany(Function(p) p).Where(Function(t) t = "店舗" & s)))
        Assert.All(pages, Sub(p) Assert.Contains("大分類1", p))
        ' 総合計: retail 100 x (1 + ... + 40), cost 60 x the same
        Assert.Equal({"総合計", "49,200", "82,000"}, pages.Last.SkipWhile(Function(t) t <> "総合計").Take(3))
        Assert.Matches("FrmRptPrint," & C_TITLE & "プレビュー,文書管理連番 :\d+,担当者 :1$", LastLogLine())
        Assert.Equal(pages.Count, QueuedPages(since))
    End Sub

    <Fact>
    Public Sub Print_F6_PrintsOnTheSettingsPrinter_AnUnknownPrinterOpensThePrintDialog()
        InsertStock(3)
        Dim since = Now
        Assert.Equal("即印字、終了しました。", Press(6, Nothing))
        Assert.Equal(1, QueuedPages(since))
        Assert.Matches("即印字,文書管理連番 :\d+,担当者 :1$", LastLogLine())
        Assert.Equal("即印字、終了しました。", Press(6, Sub(m) gstrPrinterNm = "未登録", Click("Cancel")))
    End Sub

    <Fact>
    Public Sub Pdf_F7_WritesTheReportInThePdfFolder()
        InsertStock(3)
        File.Delete(pdfFile)
        Assert.Equal("ＰＤＦ作成終了しました。", Press(7, Nothing, Click("Save")))
        Dim text As String = Tool("pdftotext", "-layout", pdfFile, "-")
        Assert.All({"店舗1", "店舗2", "店舗3", "大分類1", "総合計"}, Sub(t) Assert.Contains(t, text))
        Assert.Matches("ＰＤＦ,文書管理連番 :\d+,担当者 :1$", LastLogLine())
    End Sub

    <Fact>
    Public Sub Pdf_F7_CancelAndAWrongExtensionWriteNothing()
        InsertStock(3)
        File.Delete(pdfFile)
        Assert.Equal("ユーザーキャンセルされました。", Press(7, Nothing, Click("Cancel")))
        Assert.Equal("拡張子が（．ＰＤＦ）ではありません。",
                     Press(7, Nothing, Function(f)
                                           Dim save = Find(f, "Save")
                                           If save Is Nothing Then Return Nothing
                                           Return Sub()
                                                      Descendants(f).OfType(Of ComboBox).First(Function(c) c.Text.EndsWith(".PDF")).Text = "x.txt"
                                                      save()
                                                  End Sub
                                       End Function))
        Assert.False(File.Exists(pdfFile))
    End Sub

    <Fact>
    Public Sub NoData_SaysNothingWasFoundAndOpensNoWindow()
        InsertStock(3)
        Assert.Equal("対象データは、見つかりませんでした。", Press(5, Sub(m) m.TxtTenpoFrom.Text = "4"))
        Assert.Empty(opened)
    End Sub

End Class
