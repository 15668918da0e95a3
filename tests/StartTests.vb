''' <summary>The start job: the main window as the program opens it.</summary>
Public Class StartTests

    <Fact>
    Public Sub Start_ShowsHeaderKeysDefaultsFocusAndMasterLists()
        TestDb.ClearAll()
        TestDb.InsertMasters(1, 3, 2)
        RunUi(Sub()
                  Using frm As New frmH2482KC
                      frm.Show()
                      Application.DoEvents()
                      Assert.Equal({"店別大分類別  在庫原価売価集計表", "H2482KC", "Ver " & frm.ProductVersion, "部署番号:", "1", "端末番号:", "1", "担当者:", "1"},
                                   frm.CntHP.mcntHP_NAME)
                      Assert.Equal({"終了", "中止", "表示", "即印字", "ＰＤＦ", "ＣＳＶ"},
                                   {1, 3, 5, 6, 7, 8}.Select(Function(k) frm.CntFP.mcntFPstrB_NAME(k)))
                      Assert.Equal({"0", "99999", Now.ToString("yyyy/MM/dd"), "0", "9999", "0", "9999"},
                                   {frm.TxtTenpoFrom, frm.TxtTenpoTo, frm.TxtDate, frm.TxtDaibunruiFrom, frm.TxtDaibunruiTo, frm.TxtBumonFrom, frm.TxtBumonTo}.Select(Function(t) t.Text))
                      Assert.Same(frm.TxtTenpoFrom, frm.ActiveControl)
                      Assert.Equal(3, frm.CboTenpoTo.Items.Count)
                      Assert.Equal(2, frm.CboDaibunruiFrom.Items.Count)
                      Assert.Equal(2, frm.CboBumonTo.Items.Count)
                      frm.Close()
                  End Using
              End Sub)
    End Sub

End Class
