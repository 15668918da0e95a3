''' <summary>The master lists and the inventory totals, read through clsH2482KC_DB as the form reads them.</summary>
Public Class DbTests

    ''' <summary>
    ''' Fills the search globals that fncGetZaikoData reads and runs it for company 1 over every
    ''' department; the category range defaults to 0 to 9999, and codes go in as text.
    ''' </summary>
    Private Shared Function Zaiko(tenpoFrom As String, tenpoTo As String, s_date As String,
                                  Optional daibunruiFrom As String = "0", Optional daibunruiTo As String = "9999") As DataTable
        gintIni会社 = 1
        gSearchInfo.TenpoFrom = tenpoFrom
        gSearchInfo.TenpoTo = tenpoTo
        gSearchInfo.S_Date = s_date
        gSearchInfo.DaibunruiFrom = daibunruiFrom
        gSearchInfo.DaibunruiTo = daibunruiTo
        gSearchInfo.BumonFrom = "0"
        gSearchInfo.BumonTo = "9999"
        Using db As New clsH2482KC_DB
            Return db.fncGetZaikoData()
        End Using
    End Function

    ''' <summary>
    ''' CDec throws on DBNull, so a missing amount fails the test instead of reading as 0.
    ''' </summary>
    Private Shared Function Amounts(row As DataRow, ParamArray names() As String) As Decimal()
        Return names.Select(Function(n) CDec(row(n))).ToArray()
    End Function

    <Fact>
    Public Sub MasterLists_CodesAndNamesInCodeOrder_NothingForACompanyWithout()
        TestDb.ClearAll()
        TestDb.Insert("TENPO", "KAISYA,CD,NM", 1, 12, "本店")
        TestDb.Insert("TENPO", "KAISYA,CD,NM", 1, 3, "駅前店")
        TestDb.Insert("TENPO", "KAISYA,CD,NM", 2, 5, "他社店")
        gintIni会社 = 1
        Using db As New clsH2482KC_DB
            Dim dt = db.fncGetMasterData("TENPO")
            ' 3 before 12 shows the rows are ordered by number (as text 12 would come first), and
            ' company 2's store is left out.
            Assert.Equal({"3:駅前店", "12:本店"}, dt.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("CD")) & ":" & CStr(r("NM"))))
            ' A master with no rows for the company gives Nothing rather than an empty table.
            Assert.Null(db.fncGetMasterData("DBNRI"))
        End Using
    End Sub

    <Fact>
    Public Sub Snapshot_RetailAndCostPerCategory_MovingCostOverMasterCost()
        TestDb.InsertSnapshot()
        Dim dt = Zaiko("1", "2", "2026/12/01")
        Assert.Equal({1D, 2D}, dt.Rows.Cast(Of DataRow).Select(Function(r) CDec(r("CD"))))
        ' 3 x 150 and 2 x 300 at retail; 3 x 100.5 truncated, and 2 x 180 (MOVTANKA) instead of 2 x 200.
        Assert.Equal({450D, 600D, 1050D, 301D, 360D, 661D}, Amounts(dt.Rows(0), "UKIN_01", "UKIN_02", "UKIN_SUM", "DKIN_01", "DKIN_02", "DKIN_SUM"))
        Dim row = dt.Rows(0)
        Assert.Equal({"大分類1", "大分類2", ""}, {row("TITLE_01"), row("TITLE_02"), row("TITLE_03")})
        ' Codes come back zero-padded: five digits for stores, four for categories.
        Assert.Equal({"00001", "00002", "2026/12/01", "0000", "9999"}, {row("TENPOFROM"), row("TEPOTO"), row("DATEFROM"), row("DAIBUNRUIFROM"), row("DAIBUNRUITO")})
        Assert.Matches("^\d{4}年\d\d月\d\d日 \d\d:\d\d:\d\d$", CStr(row("PRINTDATE")))
        ' Each call takes a new SEQ, one above the last.
        Assert.Equal(CInt(row("SEQ")) + 1, CInt(Zaiko("1", "2", "2026/12/01").Rows(0)("SEQ")))
    End Sub

    <Fact>
    Public Sub Rebuild_LastStocktakePlusPurchasesAndTransfersLessSalesUpToTheDate()
        TestDb.InsertItems()
        Const cols = "KAISYA,TENPO,S_DATE,JAN,BUMON,KUBN,MKUBN,KOSU,DELDATE"
        TestDb.Insert("TANRI", "KAISYA,CD,TAN_DATE", 1, 2, 20261130)
        TestDb.Insert("KC_HONZAIWK", "KAISYA,TENPO,S_DATE,JAN,ZENZAI", 1, 2, 20261130, 4901, 10)
        TestDb.Insert("SITZM", cols, 1, 2, 20261205, 4901, 100, 1, 0, 5, 0)
        ' This purchase has a DELDATE, and the expected 9 leaves out its 7.
        TestDb.Insert("SITZM", cols, 1, 2, 20261205, 4901, 100, 1, 0, 7, 20261206)
        TestDb.Insert("IDOTZ", cols, 1, 2, 20261206, 4901, 100, 11, 0, -2, 0)
        TestDb.Insert("URTZM", cols, 1, 2, 20261207, 4901, 100, 1, 0, 4, 0)
        ' This sale falls after the 2026/12/10 asked for, so its 1 is left out.
        TestDb.Insert("URTZM", cols, 1, 2, 20261211, 4901, 100, 1, 0, 1, 0)
        ' A department with ZKUBN 3 is left out of the rebuild.
        TestDb.Insert("BUMON", "KAISYA,CD,NM,GRUP,ZKUBN", 1, 300, "対象外", 10, 3)
        TestDb.Insert("SYOHN", "KAISYA,TENPO,CD,BUMON,UKIN,DKIN", 1, 2, 4903, 300, 1000, 900)
        ' Its 10 on hand at 1000 retail would raise UKIN_SUM to 11350; the expected 1350 shows the
        ' item is left out.
        TestDb.Insert("KC_HONZAIWK", "KAISYA,TENPO,S_DATE,JAN,ZENZAI", 1, 2, 20261130, 4903, 10)
        Dim row = Zaiko("2", "2", "2026/12/10").Rows(0)
        ' 10 + 5 - 2 - 4 = 9 at 150 retail; cost 1005 + 502 - 201 - 402, each movement truncated.
        Assert.Equal({1350D, 1350D, 904D, 904D}, Amounts(row, "UKIN_01", "UKIN_SUM", "DKIN_01", "DKIN_SUM"))
    End Sub

    <Fact>
    Public Sub CategoryRange_LimitsTheColumnsNotTheStores_EmptyStoreRangeGivesNothing()
        TestDb.InsertSnapshot()
        ' Categories 2 to 2 keep both stores, but category 1's column becomes zero and untitled
        ' and the total is category 2 alone.
        Dim dt = Zaiko("1", "2", "2026/12/01", "2", "2")
        Assert.Equal(2, dt.Rows.Count)
        Assert.Equal({0D, 600D, 600D}, Amounts(dt.Rows(0), "UKIN_01", "UKIN_02", "UKIN_SUM"))
        Assert.Equal({"", "大分類2"}, {dt.Rows(0)("TITLE_01"), dt.Rows(0)("TITLE_02")})
        ' No store in 500 to 600 gives Nothing.
        Assert.Null(Zaiko("500", "600", "2026/12/01"))
    End Sub

End Class
