Imports System.IO

''' <summary>F8 CSV and F1 exit, from the main window.</summary>
Public Class CsvTests

    ''' <summary>
    ''' The tests look for the CSV, INI and LOG folders the program uses under this base folder of
    ''' the test run.
    ''' </summary>
    Private Shared ReadOnly bin As String = AppDomain.CurrentDomain.BaseDirectory

    ''' <summary>The main window on TestDb's snapshot of 2026/12/01.</summary>
    Private Shared Sub OnSnapshot(body As Action(Of frmH2482KC))
        ' The date is typed in before body runs, so each job in body works on the snapshot's day
        ' rather than on the field's default of today.
        OnMainWindow(Sub(frm)
                         frm.TxtDate.Text = "2026/12/01"
                         body(frm)
                     End Sub)
    End Sub

    <Fact>
    Public Sub F8_WritesTitleHeaderStoreLinesAndTotalsToTheFileChosenInTheCsvFolder()
        TestDb.InsertSnapshot()
        ' Deleting first means the final read sees only what this run wrote; File.Delete does
        ' nothing when the file is missing.
        Dim file = Path.Combine(bin, "CSV", "zaiko.csv")
        IO.File.Delete(file)
        Dim offered As String = Nothing
        OnSnapshot(Sub(frm)
                       ' The callback records the name the dialog offers before zaiko.csv is given
                       ' in its place.
                       SaveAs("zaiko.csv", Sub(name) offered = name)
                       Press(frm, Keys.F8)
                       Assert.Equal("ＣＳＶ書出し終了しました。", frm.CntFP.mcntFPstrMsg)
                   End Sub)
        Assert.Equal("店別大分類別在庫原価売価集計表_H2482KC.csv", offered)
        ' Store 1's totals are 301 + 360 = 661 at cost and 450 + 600 = 1050 at retail; store 2 has
        ' no stock and still gets a line of zeros; the ten empty fields are five untitled
        ' cost/retail pairs; 総合計 sums the store lines.
        Assert.Equal({"店別大分類別在庫原価売価集計表",
                      "店舗コード,店舗名称,大分類1(原価),大分類1(売価),大分類2(原価),大分類2(売価),,,,,,,,,,,合計(原価),合計(売価)",
                      "1,店舗1,301,450,360,600,,,,,,,,,,,661,1050",
                      "2,店舗2,0,0,0,0,,,,,,,,,,,0,0",
                      "総合計,,301,450,360,600,,,,,,,,,,,661,1050"}, IO.File.ReadAllLines(file))
    End Sub

    <Fact>
    Public Sub F1_SavesTheLastCsvFolderForTheNextStartAndLogsStartAndEnd()
        TestDb.InsertSnapshot()
        Dim settings = Path.Combine(bin, "INI", "共通初期設定.xml")
        ' Closing the form rewrites the settings file, so its bytes are kept here and written back
        ' in Finally for the next test.
        Dim original = IO.File.ReadAllBytes(settings)
        Dim folder = Path.Combine(bin, "CSV_LAST")
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Directory.CreateDirectory(folder)
        Dim log = Path.Combine(bin, "LOG", Now.ToString("yyyyMMdd") & ".log")
        ' Only lines added after this count are searched, so entries from earlier runs on the same
        ' day cannot satisfy the match.
        Dim logLines = If(IO.File.Exists(log), IO.File.ReadAllLines(log).Length, 0)
        Try
            OnSnapshot(Sub(frm)
                           SaveAs(Path.Combine(folder, "first.csv"))
                           Press(frm, Keys.F8, Keys.F1)
                           Assert.True(frm.IsDisposed)
                       End Sub)
            Assert.Contains("<XmlCSV_WRITE_PATHLast>" & folder & "</XmlCSV_WRITE_PATHLast>", IO.File.ReadAllText(settings))
            ' (?s) lets the dot cross line breaks, so start and end may be on separate lines but
            ' must come in that order.
            Assert.Matches("(?s)プログラム開始.*プログラム終了", String.Join(vbLf, IO.File.ReadAllLines(log).Skip(logLines)))
            OnSnapshot(Sub(frm)
                           ' A bare name lands in the dialog's opening folder, so finding
                           ' second.csv in CSV_LAST shows the second start opened on the folder
                           ' saved by the first.
                           SaveAs("second.csv")
                           Press(frm, Keys.F8)
                       End Sub)
            Assert.True(IO.File.Exists(Path.Combine(folder, "second.csv")))
        Finally
            IO.File.WriteAllBytes(settings, original)
        End Try
    End Sub

    <Fact>
    Public Sub SaveDialog_CancelAndWrongExtensionWriteNothing()
        TestDb.InsertSnapshot()
        Dim file = Path.Combine(bin, "CSV", "zaiko.txt")
        IO.File.Delete(file)
        OnSnapshot(Sub(frm)
                       Answer(Sub(dlg) ClickButton(dlg, "Cancel"))
                       Press(frm, Keys.F8)
                       Assert.Equal("ユーザーキャンセルされました。", frm.CntFP.mcntFPstrMsg)
                       ' A .txt name is refused for its extension, so even a chosen file gets
                       ' nothing written.
                       SaveAs("zaiko.txt")
                       Press(frm, Keys.F8)
                       Assert.Equal("拡張子が（．ＣＳＶ）ではありません。", frm.CntFP.mcntFPstrMsg)
                   End Sub)
        Assert.False(IO.File.Exists(file))
    End Sub

End Class
