''' <summary>The start job: the main window as the program opens it.</summary>
Public Class StartTests

    ''' <summary>
    ''' Returns the non-empty texts of the panel's direct children, in their Controls order.
    ''' </summary>
    Private Shared Function Texts(panel As Control) As String()
        Return panel.Controls.Cast(Of Control).Select(Function(c) c.Text).Where(Function(t) t <> "").ToArray
    End Function

    <Fact>
    Public Sub Start_ShowsHeaderKeysDefaultsFocusAndMasterLists()
        TestDb.ClearAll()
        ' Company 1 with three stores and two categories; the combo-box counts below come from
        ' these masters.
        TestDb.InsertMasters(1, 3, 2)
        OnMainWindow(Sub(frm)
                         Assert.Equal({"店別大分類別  在庫原価売価集計表", "H2482KC", "Ver " & frm.ProductVersion, "部署番号:", "1", "端末番号:", "1", "担当者:", "1"}, Texts(frm.CntHP))
                         Assert.Equal({"F1", "終了", "F3", "中止", "F5", "表示", "F6", "即印字", "F7", "ＰＤＦ", "F8", "ＣＳＶ"}, Texts(frm.CntFP))
                         ' Store range 0 to 99999, today's date, and category and department
                         ' ranges 0 to 9999 are the expected defaults.
                         Assert.Equal({"0", "99999", Now.ToString("yyyy/MM/dd"), "0", "9999", "0", "9999"},
                                      {frm.TxtTenpoFrom, frm.TxtTenpoTo, frm.TxtDate, frm.TxtDaibunruiFrom, frm.TxtDaibunruiTo, frm.TxtBumonFrom, frm.TxtBumonTo}.Select(Function(t) t.Text))
                         Assert.Same(frm.TxtTenpoFrom, frm.ActiveControl)
                         ' Three stores, two categories and two departments, as InsertMasters
                         ' wrote them.
                         Assert.Equal({3, 2, 2}, {frm.CboTenpoTo.Items.Count, frm.CboDaibunruiFrom.Items.Count, frm.CboBumonTo.Items.Count})
                     End Sub)
    End Sub

    <Fact>
    Public Sub Start_AScreenDefinitionWithTooFewPartsShowsTheErrorAndEnds()
        ' End stops the process, so the program runs on its own from a copy of its folder.
        Dim dir = IO.Path.Combine(IO.Path.GetTempPath(), "H2482KC_StartTests")
        ' Removing any earlier copy means the program starts from a fresh copy of the current
        ' build.
        If IO.Directory.Exists(dir) Then IO.Directory.Delete(dir, True)
        My.Computer.FileSystem.CopyDirectory(Application.StartupPath, dir)
        Dim xml = IO.Path.Combine(dir, "INI", "H2482KC_在庫原価売価集計表.xml")
        ' The department-end element in the copied screen definition is given the short value
        ' "部門:,1,0"; the file is written back as UTF-8 with a BOM.
        IO.File.WriteAllText(xml, Text.RegularExpressions.Regex.Replace(IO.File.ReadAllText(xml), "<Xml部門終了>.*</Xml部門終了>", "<Xml部門終了>部門:,1,0</Xml部門終了>"), New Text.UTF8Encoding(True))
        ' The program runs under mono in the copied folder, so its End stops only that process and
        ' not the test host.
        Using app = Process.Start(New ProcessStartInfo("mono", "H2482KC.exe") With {.WorkingDirectory = dir, .UseShellExecute = False, .RedirectStandardError = True})
            ' The message box is answered with a click on its OK button.
            Using answer = Process.Start("xdotool", "search --sync --onlyvisible --name ^OK$ mousemove --window %1 5 5 click 1")
                ' The --sync flag waits until the OK window appears; after 30 seconds the helper
                ' is killed.
                If Not answer.WaitForExit(30000) Then answer.Kill()
            End Using
            ' The program gets 15 seconds to exit after the message; if it is still running it is
            ' killed, and then the assertion fails.
            Dim ended = app.WaitForExit(15000)
            If Not ended Then app.Kill()
            Assert.True(ended, "The program went on after its screen definition failed to load.")
        End Using
    End Sub

End Class
