''' <summary>The entry screen's jobs, each from the program's start, and the rules they rest on.</summary>
Public Class EntryScreenTests

    ' Company 1: stores 1-3 (店舗n), categories 1-2 (大分類n), departments 100 and 200 (部門n);
    ' company 2: store 1.
    Private Shared Sub OnScreen(body As Action(Of frmH2482KC))
        TestDb.ClearAll()
        TestDb.InsertMasters(1, 3, 2)
        TestDb.Insert("TENPO", "KAISYA,CD,NM", 2, 1, "他社店")
        OnMainWindow(body)
    End Sub

    ''' <summary>
    ''' The point is in screen coordinates, as every Click in these tests is given.
    ''' </summary>
    Private Shared Function Center(ctl As Control) As Point
        Return ctl.PointToScreen(New Point(ctl.Width \ 2, ctl.Height \ 2))
    End Function

    <Fact>
    Public Sub FieldHelp_FocusShowsTheFieldsMemo()
        OnScreen(Sub(frm)
                     ' The first field has focus at start, so its help shows; two Enters pass
                     ' store To and reach the date.
                     Assert.Equal("店舗コード（開始）を入力して下さい。 Home:検索", frm.lblMSG.Text)
                     Press(frm, Keys.Enter, Keys.Enter)
                     Assert.Equal("対象日付を入力して下さい。 Home:カレンダー", frm.lblMSG.Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub CodeToName_LeavingShowsTheNameOrNone_AnEmptiedFieldGetsItsDefault()
        OnScreen(Sub(frm)
                     ' Trace: 2 in store From, then Up back from To, shows 店舗2 on leaving; 7 names
                     ' no store and leaves the name blank; Back empties store To's 3, and leaving
                     ' it puts back 99999 with no name; four Enters then pass the date and both
                     ' category fields to department From, where 200 shows 部門2.
                     Type(frm, "2")
                     Press(frm, Keys.Enter, Keys.Up)
                     Assert.Equal("店舗2", frm.LblTenpoNmFrom.Text)
                     Type(frm, "7")
                     Press(frm, Keys.Enter)
                     Type(frm, "3")
                     Press(frm, Keys.Enter, Keys.Up)
                     Press(frm, Keys.Back)
                     Press(frm, Keys.Enter, Keys.Enter, Keys.Enter, Keys.Enter)
                     Type(frm, "200")
                     Press(frm, Keys.Enter)
                     Assert.Equal({"7", "", "99999", "", "200", "部門2"},
                                  {frm.TxtTenpoFrom.Text, frm.LblTenpoNmFrom.Text, frm.TxtTenpoTo.Text, frm.LblTenpoNmTo.Text, frm.TxtBumonFrom.Text, frm.LblBumonNmFrom.Text})
                 End Sub)
        ' A master without rows leaves its lists unbound, and its codes without a name.
        TestDb.ClearAll()
        OnMainWindow(Sub(frm)
                         Type(frm, "2")
                         Press(frm, Keys.Enter)
                         Assert.Equal({"2", ""}, {frm.TxtTenpoFrom.Text, frm.LblTenpoNmFrom.Text})
                     End Sub)
    End Sub

    <Fact>
    Public Sub ListPick_ChoosingFillsCodeAndNameAndMovesOn()
        OnScreen(Sub(frm)
                     Dim cbo = frm.CboDaibunruiFrom
                     ' One and a half item heights below the box is the middle of the dropped
                     ' list's second row.
                     Dim second = cbo.PointToScreen(New Point(cbo.Width \ 2, cbo.Height + cbo.ItemHeight * 3 \ 2))
                     Click(Center(cbo))
                     Click(second)
                     Assert.Equal({"2", "大分類2"}, {frm.TxtDaibunruiFrom.Text, frm.LblDaibunruiNmFrom.Text})
                     ' Choosing also moves focus on to the range's To field.
                     Assert.Same(frm.TxtDaibunruiTo, frm.ActiveControl)
                     ' The next list closed on the row it already shows: F1 still ends.
                     Dim cboTo = frm.CboDaibunruiTo
                     Click(Center(cboTo))
                     ' Half an item height below the box is the dropped list's first row.
                     Click(cboTo.PointToScreen(New Point(cboTo.Width \ 2, cboTo.Height + cboTo.ItemHeight \ 2)))
                     Press(frm, Keys.F1)
                     Assert.True(frm.IsDisposed)
                 End Sub)
    End Sub

    <Fact>
    Public Sub MasterSearch_OpensTheFieldsMaster_ChoosingFillsAndMovesOn_CancelKeepsTheField()
        OnScreen(Sub(frm)
                     ' The second row of each list: Home on the store and category, a double-click on the department.
                     Answer(Sub(dlg) Press(dlg, Keys.Down, Keys.Enter))
                     Press(frm, Keys.Home)
                     ' Choosing the store moves focus to store To; two Enters then pass the date
                     ' to category From, where Home opens the category search.
                     Press(frm, Keys.Enter, Keys.Enter)
                     Answer(Sub(dlg) Press(dlg, Keys.Down, Keys.Enter))
                     Press(frm, Keys.Home)
                     Answer(Sub(dlg) Press(dlg, Keys.Down, Keys.Enter))
                     ' A double-click on department From opens its search as Home does.
                     Click(Center(frm.TxtBumonFrom), 2)
                     Assert.Equal({"2", "店舗2", "2", "大分類2", "200", "部門2"},
                                  {frm.TxtTenpoFrom.Text, frm.LblTenpoNmFrom.Text, frm.TxtDaibunruiFrom.Text, frm.LblDaibunruiNmFrom.Text,
                                   frm.TxtBumonFrom.Text, frm.LblBumonNmFrom.Text})
                     Assert.Same(frm.TxtBumonTo, frm.ActiveControl)
                     ' Escape closes the search without a choice: the field keeps its default 9999
                     ' and blank name, and focus stays.
                     Answer(Sub(dlg) Press(dlg, Keys.Down, Keys.Escape))
                     Press(frm, Keys.Home)
                     Assert.Equal({"9999", ""}, {frm.TxtBumonTo.Text, frm.LblBumonNmTo.Text})
                     Assert.Same(frm.TxtBumonTo, frm.ActiveControl)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Calendar_OpensOnTheFieldsDate_ChoosingWritesTheDay_CancelKeepsIt()
        OnScreen(Sub(frm)
                     ' Two Downs reach the date field, and the typed 20240105 is where the
                     ' calendar should open.
                     Press(frm, Keys.Down, Keys.Down)
                     Type(frm, "20240105")
                     Dim shown As SelectionRange = Nothing
                     Dim firstDay As Day
                     Answer(Sub(dlg)
                                Dim cal = DirectCast(dlg, FrmMCalendar.mFrmMCalendar).mclMCalender1
                                ' With True only fully shown months count, so the start is the
                                ' first of January when the calendar opens on 2024/01/05.
                                shown = cal.GetDisplayRange(True)
                                firstDay = cal.FirstDayOfWeek
                                ' Right moves the selection one day, so Enter picks the 6th.
                                Press(dlg, Keys.Right, Keys.Enter)
                            End Sub)
                     Press(frm, Keys.Home)
                     Assert.Equal(New Date(2024, 1, 1), shown.Start)
                     Assert.Equal(Day.Sunday, firstDay)
                     Assert.Equal("2024/01/06", frm.TxtDate.Text)
                     Assert.Same(frm.TxtDaibunruiFrom, frm.ActiveControl)
                     Answer(Sub(dlg) Press(dlg, Keys.Right, Keys.Escape))
                     ' A double-click opens the calendar too; after Escape both the date and the
                     ' focus stay.
                     Click(Center(frm.TxtDate), 2)
                     Assert.Equal("2024/01/06", frm.TxtDate.Text)
                     Assert.Same(frm.TxtDate, frm.ActiveControl)
                     ' Text that is no date, such as a lone slash, opens it on today.
                     frm.TxtDate.Text = "/"
                     Dim selected As Date
                     Answer(Sub(dlg)
                                selected = DirectCast(dlg, FrmMCalendar.mFrmMCalendar).mclMCalender1.SelectionStart
                                Press(dlg, Keys.Escape)
                            End Sub)
                     Press(frm, Keys.Home)
                     Assert.Equal(Today, selected)
                 End Sub)
    End Sub

    <Fact>
    Public Sub InputChecks_CodeFieldTakesDigitsUpToItsLength_DateTakesDigitsAndSlash()
        OnScreen(Sub(frm)
                     ' Only digits are taken, up to five: from 1a2-3.4567 the field keeps 12345
                     ' and drops 6 and 7.
                     Type(frm, "1a2-3.4567")
                     Press(frm, Keys.Down, Keys.Down)
                     ' The date field takes digits and slashes, so 2024-01x/05 becomes 202401/05.
                     Type(frm, "2024-01x/05")
                     Assert.Equal({"12345", "202401/05"}, {frm.TxtTenpoFrom.Text, frm.TxtDate.Text})
                 End Sub)
    End Sub

    <Fact>
    Public Sub DateField_EightDigitsShowAsADate_NoRealDateIsFlagged_EmptiedGetsItsDefault()
        OnScreen(Sub(frm)
                     Press(frm, Keys.Down, Keys.Down)
                     ' 2024 is a leap year, so the 29th is a real date and leaving the field
                     ' reformats it with slashes.
                     Type(frm, "20240229")
                     Press(frm, Keys.Enter)
                     Assert.Equal("2024/02/29", frm.TxtDate.Text)
                     Press(frm, Keys.Up)
                     ' 2023 has no 29 February, so leaving the field gives the message.
                     Type(frm, "20230229")
                     Dim msg As String = Nothing
                     Answer(Sub(dlg)
                                msg = MessageText(dlg)
                                Press(dlg, Keys.Enter)
                            End Sub)
                     Press(frm, Keys.Enter)
                     Assert.Equal("入力の日付が正しくありません", msg)
                     ' The date's NnsExitCheck is off, so focus moves on.
                     Assert.Same(frm.TxtDaibunruiFrom, frm.ActiveControl)
                     Press(frm, Keys.Up)
                     ' The field is left empty here, and leaving it puts today's date in.
                     Press(frm, Keys.Back)
                     Press(frm, Keys.Enter)
                     Assert.Equal(Now.ToString("yyyy/MM/dd"), frm.TxtDate.Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub RangeCheck_FromAboveToInEachRangeShowsTheMessageAndFocusesThatTo()
        OnScreen(Sub(frm)
                     For Each pair In {({frm.TxtTenpoFrom, frm.TxtTenpoTo}), ({frm.TxtDaibunruiFrom, frm.TxtDaibunruiTo}), ({frm.TxtBumonFrom, frm.TxtBumonTo})}
                         ' F3 first resets every field to its default, so only this pair is out of
                         ' range.
                         Press(frm, Keys.F3)
                         ' As numbers 10 is above 9 (as text it would not be).
                         pair(0).Text = "10"
                         pair(1).Text = "9"
                         Dim msg As String = Nothing
                         Answer(Sub(dlg)
                                    msg = MessageText(dlg)
                                    Press(dlg, Keys.Enter)
                                End Sub)
                         ' F5 runs the range check; on failure focus goes to the pair's To field.
                         Press(frm, Keys.F5)
                         Assert.Equal("範囲指定が違います。", msg)
                         Assert.Same(pair(1), frm.ActiveControl)
                     Next
                     ' F5 in a field just emptied puts its default back first, as leaving it would.
                     Press(frm, Keys.F3)
                     frm.TxtDaibunruiFrom.Text = "10"
                     frm.TxtDaibunruiTo.Text = "9"
                     ' Store To is active and empty when F5 comes; its 99999 is put back first, so
                     ' stores 0 to 99999 pass and categories 10 to 9 fail, focusing category To.
                     frm.ActiveControl = frm.TxtTenpoTo
                     frm.TxtTenpoTo.Text = ""
                     Answer(Sub(dlg) Press(dlg, Keys.Enter))
                     Press(frm, Keys.F5)
                     Assert.Equal("99999", frm.TxtTenpoTo.Text)
                     Assert.Same(frm.TxtDaibunruiTo, frm.ActiveControl)
                 End Sub)
    End Sub

    <Fact>
    Public Sub F3Clear_TheButtonResetsEveryFieldToItsDefault()
        OnScreen(Sub(frm)
                     ' Each value followed by Enter fills the fields in screen order, from store
                     ' From to department To.
                     For Each value In {"2", "3", "20240105", "1", "2", "100", "200"}
                         Type(frm, value)
                         Press(frm, Keys.Enter)
                     Next
                     ' The panel button captioned 中止 is clicked rather than a key pressed, so this
                     ' checks the button path.
                     Click(Center(frm.CntFP.Controls.OfType(Of Button).Single(Function(b) b.Text = "中止")))
                     ' Defaults: stores 0 to 99999, categories and departments 0 to 9999, the date
                     ' today and all six names blank.
                     Assert.Equal({"0", "99999", Now.ToString("yyyy/MM/dd"), "0", "9999", "0", "9999", "", "", "", "", "", ""},
                                  {frm.TxtTenpoFrom, frm.TxtTenpoTo, frm.TxtDate, frm.TxtDaibunruiFrom, frm.TxtDaibunruiTo, frm.TxtBumonFrom, frm.TxtBumonTo,
                                   frm.LblTenpoNmFrom, frm.LblTenpoNmTo, frm.LblDaibunruiNmFrom, frm.LblDaibunruiNmTo, frm.LblBumonNmFrom, frm.LblBumonNmTo}.Select(Function(c) c.Text))
                     Assert.Same(frm.TxtTenpoFrom, frm.ActiveControl)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Keys_UpAndDownMoveBetweenFields_F1Closes()
        OnScreen(Sub(frm)
                     ' Up on the first field leaves focus there.
                     Press(frm, Keys.Up)
                     Assert.Same(frm.TxtTenpoFrom, frm.ActiveControl)
                     Press(frm, Keys.Down, Keys.Down, Keys.Up)
                     Assert.Same(frm.TxtTenpoTo, frm.ActiveControl)
                     ' Five Downs reach department To from store To; the sixth stays on the last
                     ' field.
                     Press(frm, Keys.Down, Keys.Down, Keys.Down, Keys.Down, Keys.Down, Keys.Down)
                     Assert.Same(frm.TxtBumonTo, frm.ActiveControl)
                     Press(frm, Keys.F1)
                     Assert.True(frm.IsDisposed)
                 End Sub)
    End Sub

End Class
