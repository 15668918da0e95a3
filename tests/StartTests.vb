''' <summary>The start job: the main window as the program opens it.</summary>
Public Class StartTests

    Private Shared Function Texts(panel As Control) As String()
        Return panel.Controls.Cast(Of Control).Select(Function(c) c.Text).Where(Function(t) t <> "").ToArray
    End Function

    <Fact>
    Public Sub Start_ShowsHeaderKeysDefaultsFocusAndMasterLists()
        TestDb.ClearAll()
        TestDb.InsertMasters(1, 3, 2)
        OnMainWindow(Sub(frm)
                         Assert.Equal({"店別大分類別  在庫原価売価集計表", "H2482KC", "Ver " & frm.ProductVersion, "部署番号:", "1", "端末番号:", "1", "担当者:", "1"}, Texts(frm.CntHP))
                         Assert.Equal({"F1", "終了", "F3", "中止", "F5", "表示", "F6", "即印字", "F7", "ＰＤＦ", "F8", "ＣＳＶ"}, Texts(frm.CntFP))
                         Assert.Equal({"0", "99999", Now.ToString("yyyy/MM/dd"), "0", "9999", "0", "9999"},
                                      {frm.TxtTenpoFrom, frm.TxtTenpoTo, frm.TxtDate, frm.TxtDaibunruiFrom, frm.TxtDaibunruiTo, frm.TxtBumonFrom, frm.TxtBumonTo}.Select(Function(t) t.Text))
                         Assert.Same(frm.TxtTenpoFrom, frm.ActiveControl)
                         Assert.Equal({3, 2, 2}, {frm.CboTenpoTo.Items.Count, frm.CboDaibunruiFrom.Items.Count, frm.CboBumonTo.Items.Count})
                     End Sub)
    End Sub

End Class
