''' <summary>
''' Runs an entry screen for Tenpo, Daibunrui and Bumon code ranges plus a target date, and turns
''' the chosen ranges into a preview, a direct print, a PDF or a CSV of the table that
''' clsH2482KC_DB.fncGetZaikoData returns. Form_Load reads the shared settings and a per-screen XML
''' file into globals and gudt項目Data, then builds the header, the function-key panel and the field
''' defaults in that order, and each step relies on values the one before it set. Each range field
''' is a text box paired with a narrow combo box and a name label; the three Select* functions map
''' between them, and each text box's Tag holds its KeyCtrl index into gudt項目Data. Function keys
''' arrive through CntFP, and fncIsExcute checks the ranges, copies them into gSearchInfo and
''' fetches the data before any output routine runs.
''' </summary>
Public Class frmH2482KC

    ''' <summary>
    ''' Set to True while the field defaults and the initial focus are applied, and when CntFP
    ''' reports a function key with a True flag; set back to False afterwards.
    ''' </summary>
    Private mblnChk_Cancel As Boolean
    ''' <summary>
    ''' One slot per key field, indexed by KeyCtrl.
    ''' </summary>
    Private mctrlKey(C_MAX_項目) As Control
    ''' <summary>
    ''' Set by ComboBox_SelectionChangeCommitted and read once by ComboBox_DropDownClosed, which
    ''' then clears it. A pick therefore moves focus on to the next field, while a drop-down closed
    ''' without a pick sends focus back to its text box.
    ''' </summary>
    Private IsComboBoxNextControl As Boolean
    ''' <summary>
    ''' Both widths are captured once in subInit_HeadPanel from the designer sizes of the Tenpo
    ''' pair. The maximum is the text box width plus the combo width, so an open combo also covers
    ''' its text box: a 100-wide box with a 20-wide combo gives 120 when open and 20 when closed.
    ''' </summary>
    Private mComboBoxMaxWidth As Integer
    Private mComboBoxMinWidth As Integer

    ''' <summary>
    ''' XmlSerializer fills these public fields from elements of the same names. Each (項目設定情報) field
    ''' is a comma list of nine parts that subXml_to_項目Data turns into one gudt項目Data entry, while
    ''' Xmlタイトル and Xmlプリンター feed gHeaderTitle and gstrPrinterNm.
    ''' </summary>
    Public Structure XmlData
        Dim Xml名称 As String         '会社名称
        Dim Xmlタイトル As String     '標題名称
        Dim Xml店舗開始 As String     '(項目設定情報)
        Dim Xml店舗終了 As String     '(項目設定情報)
        Dim Xml対象日付 As String     '(項目設定情報)
        Dim Xml大分類開始 As String   '(項目設定情報)
        Dim Xml大分類終了 As String   '(項目設定情報)
        Dim Xml部門開始 As String     '(項目設定情報)
        Dim Xml部門終了 As String     '(項目設定情報)
        Dim Xmlプリンター As String   '(共通初期設定情報)
    End Structure

    ''' <summary>
    ''' Filled by subXml_画面定義_Read during Form_Load; until then every string field is Nothing.
    ''' </summary>
    Private mXml画面定義 As New XmlData

#Region " フォームイベント定義 "

    Private Sub Form_Closing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' This handler never cancels a close, so Form_Closed runs after each close request that
        ' reaches it.
        e.Cancel = False
    End Sub

    Private Sub Form_Closed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        '前回値保存
        gobjCommDB.Xml初期設定.Xml担当者 = glngIni担当者.ToString
        ' These values go back into gobjCommDB.Xml初期設定 before psb共通終了 runs. The CSV path is the
        ' folder that subExecuteCSV kept after its last successful write, and the 担当 level is
        ' written as a plain integer through Format "0".
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast

        gobjCommDB.psb共通終了()

        ' The connection that gobjCommDB holds is closed last, after the common shutdown call, and
        ' only if it is not already closed.
        If gobjCommDB.mcnnMate.State <> ConnectionState.Closed Then
            gobjCommDB.mcnnMate.Close()
        End If
    End Sub

    Private Sub Form_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        ' gstrVER and the startup path are set first: gobjCommDB.mstrPATH needs the path before
        ' pfc共通開始, and subInit_HeadPanel shows gstrVER later.
        gstrVER = "Ver " & Me.ProductVersion
        gstrAPL_PATH = Application.StartupPath
        gobjCommDB.mstrPATH = gstrAPL_PATH
        ' A failed common start or database open shows a message and then ends the process at once
        ' with End, which skips the normal form closing events, Form_Closed included. If mcnnMate
        ' is already open, it is handed to gobjCommDB; otherwise gobjCommDB opens a connection and
        ' mcnnMate takes it. Either way, both then refer to one connection.
        If gobjCommDB.pfc共通開始(Nothing) = False Then
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If

        '共通クラスに渡すオブジェクトセット
        If mcnnMate.State = ConnectionState.Closed Then
            '開始メソッドでオープンされる
            If gobjCommDB.pfcDBOpen() = False Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
            End If

            'データベース接続オブジェクトセット
            mcnnMate = gobjCommDB.mcnnMate
        Else
            '他メニューで接続済み時
            gobjCommDB.mcnnMate = mcnnMate
        End If

        ' The order matters. subGetXMLData fills gHeaderTitle, gudt項目Data and the settings
        ' globals; subInit_HeadPanel reads gHeaderTitle and sets the Tags and mctrlKey slots;
        ' subInit_ControlValue writes through mctrlKey, so it must run last.
        subGetXMLData()         'Xmlファイル取込み → 運用設定情報にセット
        subInit_HeadPanel()     'ヘッダタイトルセット
        subInit_FuncPanel()     'Ｆキー部初期化
        subInit_ControlValue()  'コントロール初期化

    End Sub

    Private Sub Form_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        ' The master tables are bound only after Load has finished. subInit_ControlValue, and any
        ' Validated event raised before this point, therefore find combos whose DataSource is
        ' still Nothing.
        ComboBoxDataSourceSetting()

    End Sub

    Private Sub HeaderControl_GotFocus(sender As Object, e As EventArgs) _
                                    Handles TxtTenpoFrom.GotFocus,
                                            TxtTenpoTo.GotFocus,
                                            TxtDate.GotFocus,
                                            TxtDaibunruiFrom.GotFocus,
                                            TxtDaibunruiTo.GotFocus,
                                            TxtBumonFrom.GotFocus,
                                            TxtBumonTo.GotFocus
        ' The Tag holds the KeyCtrl index set in subInit_HeadPanel, so the focused field's
        ' strMemo1 from the XML settings appears in lblMSG.
        Me.lblMSG.Text = gudt項目Data(DirectCast(sender, Control).Tag).strMemo1
    End Sub

    Private Sub TextBox_DoubleClick(sender As Object, e As EventArgs) _
                                Handles TxtTenpoFrom.DoubleClick,
                                        TxtTenpoTo.DoubleClick,
                                        TxtDaibunruiFrom.DoubleClick,
                                        TxtDaibunruiTo.DoubleClick,
                                        TxtBumonFrom.DoubleClick,
                                        TxtBumonTo.DoubleClick
        ' Double-click and the Home key in TextBox_KeyDown both open the same master search for
        ' the six range boxes; TxtDate has its own handlers, which open the calendar instead.
        subSearchMaster(DirectCast(sender, TextBox))
    End Sub

    Private Sub TextBox_KeyDown(sender As Object, e As KeyEventArgs) _
                                Handles TxtTenpoFrom.KeyDown,
                                        TxtTenpoTo.KeyDown,
                                        TxtDaibunruiFrom.KeyDown,
                                        TxtDaibunruiTo.KeyDown,
                                        TxtBumonFrom.KeyDown,
                                        TxtBumonTo.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                subSearchMaster(DirectCast(sender, TextBox))

        End Select
    End Sub

    Private Sub TextBox_Validated(sender As Object, e As EventArgs) _
                                            Handles TxtTenpoFrom.Validated,
                                                    TxtTenpoTo.Validated,
                                                    TxtDaibunruiFrom.Validated,
                                                    TxtDaibunruiTo.Validated,
                                                    TxtBumonFrom.Validated,
                                                    TxtBumonTo.Validated

        ' Leaving a range box resolves its label. An empty box gets its default back and a blank
        ' label. Otherwise the label shows NM from the first row of the paired combo's table whose
        ' CD equals the typed number; typing 12, for example, runs Select("CD = 12").
        Dim targetTextbox As TextBox = DirectCast(sender, TextBox)
        Dim comboBox As ComboBox = SelectTextBoxToComboBox(targetTextbox)
        Dim label As Label = SelectTextBoxToLabel(targetTextbox)

        If targetTextbox.Text = String.Empty Then
            ' By now strNewSet holds the default that subInit_ControlValue put in place of a blank
            ' setting, for example "99999" for TxtTenpoTo, so emptying a box always brings back a
            ' value.
            targetTextbox.Text = gudt項目Data(targetTextbox.Tag).strNewSet
            label.Text = String.Empty
        ElseIf comboBox.DataSource Is Nothing Then
            ' ComboBoxDataSourceSetting sets the combo box's DataTable on Shown, and only when the
            ' master query returned a table; without one no code has a name.
            label.Text = String.Empty
        Else
            ' The text is placed in the filter expression as a number literal. No matching row
            ' clears the label instead of keeping a name left over from an earlier value.
            Dim rows() As DataRow = DirectCast(comboBox.DataSource, DataTable).Select(String.Format("CD = {0}", targetTextbox.Text))
            If rows.Length = 0 Then
                label.Text = String.Empty
            Else
                label.Text = rows(0)("NM").ToString
            End If
        End If
    End Sub

    Private Sub subSearchMaster(TextBox As TextBox)
        ' The dialog is set up per pair: mintInMaster is 3 for the Tenpo boxes, 7 for Daibunrui
        ' and 5 for Bumon, and only Bumon adds a first condition with bounds 0 to 9999. Using
        ' disposes the dialog after its results have been read.
        Using fmMaster As New frmMASTER_GET.mfrmMASTER_GET
            With fmMaster
                .mcnnMate = gobjCommDB.mcnnMate     '前メニューからのデータベース接続オブジェクトセット(部門マスター用)
                .mobjCmn = gobjCommDB
                Select Case True
                    Case TextBox.Equals(TxtTenpoFrom), TextBox.Equals(TxtTenpoTo)
                        .mintInMaster = 3
                    Case TextBox.Equals(TxtDaibunruiFrom), TextBox.Equals(TxtDaibunruiTo)
                        .mintInMaster = 7
                    Case TextBox.Equals(TxtBumonFrom), TextBox.Equals(TxtBumonTo)
                        .mintInMaster = 5
                        .mblnInCond1_Flag = True
                        .mstrInCond1_Name = "分類:"
                        .mlngInCond1_From = 0
                        .mlngInCond1_To = 9999
                End Select
                .mintInKaisya = gintIni会社
            End With

            fmMaster.ShowDialog()

            ' On a pick, the code and the name come straight from the dialog and focus moves to
            ' the next tab stop. On cancel, the box keeps its text, gets focus back and has all
            ' its text selected.
            If fmMaster.mblnOutFlag = True Then
                '選択項目データセット
                TextBox.Text = fmMaster.mlngOutCD.ToString
                With SelectTextBoxToLabel(TextBox)
                    .Text = fmMaster.mstrOutNM
                End With
                SelectNextControl(TextBox, True, True, True, True) 'カーソルを次コントロールに
            Else
                ActiveControl = TextBox
                TextBox.SelectAll()                                        'キャンセル時 自身を再表示
            End If
        End Using
    End Sub

    Private Sub ComboBox_DropDown(sender As Object, e As EventArgs) _
                                    Handles CboTenpoFrom.DropDown,
                                            CboTenpoTo.DropDown,
                                            CboDaibunruiFrom.DropDown,
                                            CboDaibunruiTo.DropDown,
                                            CboBumonFrom.DropDown,
                                            CboBumonTo.DropDown
        Dim targetComboBox As ComboBox = DirectCast(sender, ComboBox)
        Dim targetTextBox As TextBox = SelectComboBoxToTextBox(targetComboBox)

        ' Opening the list moves the combo to the text box's X and widens it to mComboBoxMaxWidth,
        ' so the list spans both controls. SendToBack runs first and puts the combo behind its
        ' siblings, so the text box stays drawn over the widened part.
        targetComboBox.SendToBack()
        targetComboBox.SetBounds(targetTextBox.Location.X,
                                    targetTextBox.Location.Y,
                                    mComboBoxMaxWidth,
                                    targetComboBox.Height)
    End Sub

    Private Sub ComboBox_DropDownClosed(sender As Object, e As EventArgs) _
                                            Handles CboTenpoFrom.DropDownClosed,
                                                    CboTenpoTo.DropDownClosed,
                                                    CboDaibunruiFrom.DropDownClosed,
                                                    CboDaibunruiTo.DropDownClosed,
                                                    CboBumonFrom.DropDownClosed,
                                                    CboBumonTo.DropDownClosed
        Dim targetComboBox As ComboBox = DirectCast(sender, ComboBox)
        Dim targetTextBox As TextBox = SelectComboBoxToTextBox(targetComboBox)

        ' This returns the combo box to the bare arrow right of the text box: X 316 + 183 = 499,
        ' width 20.
        ' Its text is unscrolled first: under Mono, a text box that narrow never scrolls back,
        ' and disposing it at the end hangs the program.
        targetComboBox.Select(0, 0)
        targetComboBox.SetBounds(targetTextBox.Location.X + targetTextBox.Width,
                                    targetTextBox.Location.Y,
                                    mComboBoxMinWidth,
                                    targetComboBox.Height)
        ' Refresh repaints the combo at its reduced size before focus moves anywhere.
        targetComboBox.Refresh()
        ' A pick committed through SelectionChangeCommitted moves focus to the next tab stop. A
        ' close without a pick, or a pick on CboBumonTo, puts focus back in the text box with its
        ' text selected. The flag is then cleared, so the next close starts from False.
        If IsComboBoxNextControl Then
            SelectNextControl(targetTextBox, True, True, True, True)
        Else
            ActiveControl = targetTextBox
            targetTextBox.SelectAll()
        End If
        IsComboBoxNextControl = False
    End Sub

    Private Sub ComboBox_SelectionChangeCommitted(sender As Object, e As EventArgs) _
                                                        Handles CboTenpoFrom.SelectionChangeCommitted,
                                                                CboTenpoTo.SelectionChangeCommitted,
                                                                CboDaibunruiFrom.SelectionChangeCommitted,
                                                                CboDaibunruiTo.SelectionChangeCommitted,
                                                                CboBumonFrom.SelectionChangeCommitted,
                                                                CboBumonTo.SelectionChangeCommitted
        Dim targetComboBox As ComboBox = DirectCast(sender, ComboBox)
        Dim targetTextBox As TextBox = SelectComboBoxToTextBox(targetComboBox)
        Dim label As Label = SelectTextBoxToLabel(targetTextBox)
        ' The row is taken by SelectedIndex from the combo's own DataTable copy, so the index and
        ' the row match. CD goes through CInt, so the text box gets a plain integer string, and
        ' label and text are set together.
        Dim row = DirectCast(targetComboBox.DataSource, Data.DataTable).Rows(targetComboBox.SelectedIndex)

        targetTextBox.Text = CInt(row("CD")).ToString
        label.Text = CStr(row("NM"))

        ' TxtBumonTo is treated as the last field, as in Form_KeyDown, so a pick there keeps focus
        ' in place rather than letting SelectNextControl wrap round.
        If targetTextBox.Equals(TxtBumonTo) Then
            IsComboBoxNextControl = False
        Else
            IsComboBoxNextControl = True
        End If
    End Sub

    Private Sub ComboBoxDataSourceSetting()
        Dim dtTenpo As New DataTable
        Dim dtDaibunrui As New DataTable
        Dim dtBumon As New DataTable

        ' All three master queries run inside one Using. A Nothing result leaves both combos of
        ' that pair unbound, which TextBox_Validated and the drop-down handlers then meet as a
        ' Nothing DataSource.
        Using db As New clsH2482KC_DB
            dtTenpo = db.fncGetMasterData("TENPO")
            dtDaibunrui = db.fncGetMasterData("DBNRI")
            dtBumon = db.fncGetMasterData("BUMON")
        End Using

        If dtTenpo IsNot Nothing Then
            ' Each combo gets its own Copy, so From and To do not share one binding position, and
            ' choosing in one does not move the other. MaxDropDownItems limits the visible list to
            ' 10 rows.
            CboTenpoFrom.DataSource = dtTenpo.Copy
            CboTenpoFrom.DisplayMember = "NM"
            CboTenpoFrom.MaxDropDownItems = 10
            CboTenpoTo.DataSource = dtTenpo.Copy
            CboTenpoTo.DisplayMember = "NM"
            CboTenpoTo.MaxDropDownItems = 10
        End If

        If dtDaibunrui IsNot Nothing Then
            CboDaibunruiFrom.DataSource = dtDaibunrui.Copy
            CboDaibunruiFrom.DisplayMember = "NM"
            CboDaibunruiFrom.MaxDropDownItems = 10
            CboDaibunruiTo.DataSource = dtDaibunrui.Copy
            CboDaibunruiTo.DisplayMember = "NM"
            CboDaibunruiTo.MaxDropDownItems = 10
        End If

        If dtBumon IsNot Nothing Then
            CboBumonFrom.DataSource = dtBumon.Copy
            CboBumonFrom.DisplayMember = "NM"
            CboBumonFrom.MaxDropDownItems = 10
            CboBumonTo.DataSource = dtBumon.Copy
            CboBumonTo.DisplayMember = "NM"
            CboBumonTo.MaxDropDownItems = 10
        End If
    End Sub

    Private Sub TextBoxDate_DoubleClick(sender As Object, e As EventArgs) _
                        Handles TxtDate.DoubleClick

        ' fncSearchCalendar returns True only when a date was confirmed, and only then does focus
        ' move on; Home in TextBoxDate_KeyDown does the same.
        If fncSearchCalendar(sender, Me) Then
            SelectNextControl(ActiveControl, True, True, True, True)            'カーソルを次コントロールに
        End If
    End Sub

    Private Sub TextBoxDate_KeyDown(sender As Object, e As KeyEventArgs) _
                            Handles TxtDate.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If fncSearchCalendar(sender, Me) Then
                    SelectNextControl(ActiveControl, True, True, True, True)            'カーソルを次コントロールに
                End If
        End Select
    End Sub

    Private Sub TextBoxDate_Validated(sender As Object, e As EventArgs) _
                                Handles TxtDate.Validated
        With DirectCast(sender, NnsTextBox.NnsTextBox)
            If .Text = String.Empty Then
                ' An emptied date box gets its default back. strNewSet holds eight digits in
                ' yyyyMMdd order, and Format "0000/00/00" inserts slashes after the fourth and
                ' sixth digits.
                .Text = Format(CInt(gudt項目Data(.Tag).strNewSet.Trim()), "0000/00/00")
            End If
        End With
    End Sub

    ''' <summary>
    ''' Opens the calendar just below the given control, in screen coordinates, and writes the
    ''' chosen date back as yyyy/MM/dd. A disabled control shows nothing and returns False.
    ''' </summary>
    Private Function fncSearchCalendar(sender As Object, Optional owner As IWin32Window = Nothing) As Boolean

        'カレンダー表示
        Dim objText As Control
        Dim wFrmMCalendar As FrmMCalendar.mFrmMCalendar
        objText = DirectCast(sender, Control)                    'フォーカス取得

        If objText.Enabled = True Then

            wFrmMCalendar = New FrmMCalendar.mFrmMCalendar
            wFrmMCalendar.Text = "年月日の選択"
            wFrmMCalendar.Location = objText.PointToScreen(New Point(0, objText.Height))            '位置指定
            wFrmMCalendar.Ini週開始曜日 = gintIni週開始曜日

            ' The slashes are stripped and the digits reformatted as 0000/00/00. Only a valid date
            ' between the two bounds is preselected; any other text starts the calendar on
            ' gintSTART_Date, the system date fetched in subGetXMLData.
            If IsDate(Format(Val(Replace(objText.Text, "/", "")), "0000/00/00")) = True Then
                If Format(CInt(Replace(objText.Text, "/", "")), "0000/00/00") >= CDate("1900/01/01") _
                    AndAlso Format(CInt(Replace(objText.Text, "/", "")), "0000/00/00") <= CDate("9998/12/31") Then
                    wFrmMCalendar.mclMCalender1.SelectionEnd = Format(CInt(Replace(objText.Text, "/", "")), "0000/00/00")
                Else
                    wFrmMCalendar.mclMCalender1.SelectionEnd = Format(gintSTART_Date, "0000/00/00")    '処理日付
                End If
            Else
                wFrmMCalendar.mclMCalender1.SelectionEnd = Format(gintSTART_Date, "0000/00/00")    '処理日付
            End If

            wFrmMCalendar.ShowDialog(owner)
            If wFrmMCalendar.mblnOutFlag = True Then
                objText.Text = Format(wFrmMCalendar.mdtmOutDate, "yyyy/MM/dd")
            End If
            wFrmMCalendar.Dispose()

            ' mblnOutFlag is True only when the user confirmed a date, and the caller moves focus
            ' on only in that case.
            Return wFrmMCalendar.mblnOutFlag

        End If

        Return False

    End Function

    ''' <summary>
    ''' Each Select* function maps one member of a field trio to another by comparing control
    ''' identity. Case Else returns the Bumon To member for anything not matched earlier.
    ''' </summary>
    Private Function SelectComboBoxToTextBox(ComboBox As ComboBox) As TextBox
        Select Case True
            Case ComboBox.Equals(CboTenpoFrom)
                Return TxtTenpoFrom
            Case ComboBox.Equals(CboTenpoTo)
                Return TxtTenpoTo
            Case ComboBox.Equals(CboDaibunruiFrom)
                Return TxtDaibunruiFrom
            Case ComboBox.Equals(CboDaibunruiTo)
                Return TxtDaibunruiTo
            Case ComboBox.Equals(CboBumonFrom)
                Return TxtBumonFrom
            Case Else
                Return TxtBumonTo
        End Select
    End Function

    Private Function SelectTextBoxToComboBox(TextBox As TextBox) As ComboBox
        Select Case True
            Case TextBox.Equals(TxtTenpoFrom)
                Return CboTenpoFrom
            Case TextBox.Equals(TxtTenpoTo)
                Return CboTenpoTo
            Case TextBox.Equals(TxtDaibunruiFrom)
                Return CboDaibunruiFrom
            Case TextBox.Equals(TxtDaibunruiTo)
                Return CboDaibunruiTo
            Case TextBox.Equals(TxtBumonFrom)
                Return CboBumonFrom
            Case Else
                Return CboBumonTo
        End Select
    End Function

    Private Function SelectTextBoxToLabel(TextBox As TextBox) As Label
        Select Case True
            Case TextBox.Equals(TxtTenpoFrom)
                Return LblTenpoNmFrom
            Case TextBox.Equals(TxtTenpoTo)
                Return LblTenpoNmTo
            Case TextBox.Equals(TxtDaibunruiFrom)
                Return LblDaibunruiNmFrom
            Case TextBox.Equals(TxtDaibunruiTo)
                Return LblDaibunruiNmTo
            Case TextBox.Equals(TxtBumonFrom)
                Return LblBumonNmFrom
            Case Else
                Return LblBumonNmTo
        End Select
    End Function

    ''' <summary>
    ''' KeyPreview is set in subInit_HeadPanel, so the form sees keys before the focused control
    ''' does. F keys become 1-based numbers matching the slots set up in subInit_FuncPanel: F8, for
    ''' example, gives Keys.F8 - Keys.F1 + 1 = 8.
    ''' </summary>
    Private Sub Form_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F1 To Keys.F24
                CntFP.cntFkey_Down_Chk(e.KeyCode - Keys.F1 + 1)

            Case Keys.Up
                'フォーカス移動
                If ActiveControl Is TxtTenpoFrom Then Exit Sub
                SelectNextControl(ActiveControl, False, True, True, True)

            Case Keys.ShiftKey

            Case Keys.Down
                'フォーカス移動
                If ActiveControl Is TxtBumonTo Then Exit Sub
                SelectNextControl(ActiveControl, True, True, True, True)

            Case Keys.PageUp

            Case Keys.PageDown

        End Select

    End Sub

    'コマンドボタン処理
    Private Sub CntFP_cntFkey_Mouse(ByVal e As Boolean, ByVal intI As Integer) Handles CntFP.cntFkey_Mouse

        ' When CntFP passes False, the cancel check is off and NnsExitCheckSh is True. When it
        ' passes True, the cancel check is on, and only 終了 and 中止 turn NnsExitCheckSh off.
        ' NnsExitCheckSh is set through the type name, so every NnsTextBox shares the setting.
        If e = False Then
            mblnChk_Cancel = False                             'ｷｬﾝｾﾙﾁｪｯｸ無効
            NnsTextBox.NnsTextBox.NnsExitCheckSh = True
        Else
            mblnChk_Cancel = True                              'ｷｬﾝｾﾙﾁｪｯｸ有効
            If (intI = C_F_終了) Or (intI = C_F_中止) Then     '終了,中止の時
                NnsTextBox.NnsTextBox.NnsExitCheckSh = False        'NnsExitCheckを無視する
            End If
        End If

    End Sub

    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        ' dt starts as an empty table and fncIsExcute replaces it through ByRef. Each output key
        ' sets gSearchInfo.PrintType first and runs its output only when fncIsExcute returns True.
        Dim dt As New DataTable

        'メッセージクリア
        DispMessage(String.Empty)
        Select Case e
            Case C_F_終了
                Me.Close()

            Case C_F_中止
                'データ初期化
                DispMessage(String.Empty)
                ' 中止 puts every field back to its default with a blank label and sets the initial
                ' focus again through subSetFocus_KeyControl.
                subInit_ControlValue() 'コントロール初期化
            Case C_F_表示
                gSearchInfo.PrintType = PrintType.Preview
                If fncIsExcute(dt) = True Then
                    subExecutePreview(dt)
                End If

            Case C_F_即印刷
                gSearchInfo.PrintType = PrintType.Print
                If fncIsExcute(dt) = True Then
                    subExecutePrint(dt)
                End If

            Case C_F_PDF
                gSearchInfo.PrintType = PrintType.PDF
                If fncIsExcute(dt) = True Then
                    subExecutePDF(dt)
                End If

            Case C_F_CSV
                gSearchInfo.PrintType = PrintType.CSV
                If fncIsExcute(dt) = True Then
                    subExecuteCSV(dt)
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Copies the text exactly as shown, so S_Date keeps its slashes and the range bounds stay
    ''' strings.
    ''' </summary>
    Sub subSearchInfoSetting()
        gSearchInfo.TenpoFrom = TxtTenpoFrom.Text
        gSearchInfo.TenpoTo = TxtTenpoTo.Text
        gSearchInfo.S_Date = TxtDate.Text
        gSearchInfo.DaibunruiFrom = TxtDaibunruiFrom.Text
        gSearchInfo.DaibunruiTo = TxtDaibunruiTo.Text
        gSearchInfo.BumonFrom = TxtBumonFrom.Text
        gSearchInfo.BumonTo = TxtBumonTo.Text
    End Sub

    Private Function fncIsExcute(ByRef dt As DataTable) As Boolean

        ' An F key leaves the focused field unvalidated; validating the fields here puts back the
        ' default of an emptied one, as leaving it does.
        Me.ValidateChildren()

        ' The ranges compare as integers: From 50 with To 10 fails, since 50 > 10. The checks run
        ' Tenpo, Daibunrui, Bumon in turn, and the first failure focuses that pair's To box and
        ' returns, leaving gSearchInfo and the query untouched.
        If CInt(TxtTenpoFrom.Text) > CInt(TxtTenpoTo.Text) Then
            MessageBox.Show("範囲指定が違います。", "入力チェック", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ActiveControl = TxtTenpoTo
            Return False
        End If

        If CInt(TxtDaibunruiFrom.Text) > CInt(TxtDaibunruiTo.Text) Then
            MessageBox.Show("範囲指定が違います。", "入力チェック", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ActiveControl = TxtDaibunruiTo
            Return False
        End If

        If CInt(TxtBumonFrom.Text) > CInt(TxtBumonTo.Text) Then
            MessageBox.Show("範囲指定が違います。", "入力チェック", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ActiveControl = TxtBumonTo
            Return False
        End If

        ' gSearchInfo is filled only after all three checks pass, and before fncGetZaikoData is
        ' called.
        subSearchInfoSetting()

        Using db As New clsH2482KC_DB
            dt = db.fncGetZaikoData()
        End Using

        ' A Nothing or empty result shows a message and returns False, so each output routine, and
        ' fncCSVData's use of Rows(0), always gets at least one row.
        If dt Is Nothing OrElse dt.Rows.Count = 0 Then
            DispMessage("対象データは、見つかりませんでした。")
            Return False
        End If

        Return True
    End Function
    Private Sub subExecutePreview(dt As DataTable)
        Cursor.Current = Cursors.WaitCursor
        Using frm = New FrmRptPrint
            ' Preview passes FrmRptPrint a copy of the table, while print and PDF pass the table
            ' itself.
            frm.DataSource = dt.Copy
            frm.ShowDialog()
        End Using
        Cursor.Current = Cursors.Default
    End Sub
    Private Sub subExecutePrint(dt As DataTable)

        DispMessage("即印字、実行中です。")

        Cursor.Current = Cursors.WaitCursor
        Using frm = New FrmRptPrint
            frm.DataSource = dt
            frm.ShowDialog()
        End Using
        Cursor.Current = Cursors.Default

        DispMessage("即印字、終了しました。")

    End Sub

    Private Sub subExecutePDF(dt As DataTable)

        DispMessage("ＰＤＦ作成中です。")

        With gobjCommDB
            ' The dialog title and file name are built from gHeaderTitle with its spaces removed.
            ' The default folder is gstrIniPDF_PATH, and pfcCSV_Write_Main leaves its result in
            ' mintCSV_Write_Status.
            .mstrCSV_Write_Title = gHeaderTitle.Replace(" ", "") & "ＰＤＦ書出し"
            '書込み時 初期パス名セット
            .mstrCSV_Write_Path = gstrIniPDF_PATH
            '書込み時 初期ファイル名セット
            .mstrCSV_Write_Name = gHeaderTitle.Replace(" ", "") & "_" & gstrPGMID & ".PDF"

            .mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"                  '拡張子指定
            .mstrCSV_Write_Filter_Chk = ".PDF"
            .pfcCSV_Write_Main()                               'メイン処理
        End With

        ' Status 0 goes on to open FrmRptPrint as preview and print do, with gSearchInfo.PrintType
        ' already set to PDF by the key handler. As the messages show, 1 is a user cancel, 2 is an
        ' extension other than .PDF, and any other value is a write error.
        Select Case gobjCommDB.mintCSV_Write_Status
            Case 0
                Cursor.Current = Cursors.WaitCursor
                Using frm = New FrmRptPrint
                    frm.DataSource = dt
                    frm.ShowDialog()
                End Using
                Cursor.Current = Cursors.Default
                DispMessage("ＰＤＦ作成終了しました。")
            Case 1
                DispMessage("ユーザーキャンセルされました。")
            Case 2
                DispMessage("拡張子が（．ＰＤＦ）ではありません。")
            Case Else
                DispMessage("書き込み中に、エラーが検出されました。")
        End Select

    End Sub
    Private Sub subExecuteCSV(dt As DataTable)

        DispMessage("ＣＳＶ書出し中です。")

        With gobjCommDB
            ' The starting folder is the last-used one when gintIniCSV_WRITE_Last is 1, and the
            ' configured gstrIniCSV_WRITE_PATH otherwise.
            .mstrCSV_Write_Title = gHeaderTitle.Replace(" ", "") & "ＣＳＶ書出し"
            '書込み時前回値なら
            If gintIniCSV_WRITE_Last = 1 Then
                '書込み時 初期パス名セット
                .mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
            Else
                '書込み時 初期パス名セット
                .mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
            End If
            '書込み時 初期ファイル名セット
            .mstrCSV_Write_Name = gHeaderTitle.Replace(" ", "") & "_" & gstrPGMID & ".csv"

            .mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"                  '拡張子指定
            .mstrCSV_Write_Filter_Chk = ".CSV"
            .pfcCSV_Write_Main()                               'メイン処理
        End With
        Select Case gobjCommDB.mintCSV_Write_Status
            Case 0
                Cursor.Current = Cursors.WaitCursor
                ' After a successful write, the chosen folder is kept in
                ' gstrIniCSV_WRITE_PATHLast, which Form_Closed stores back into the settings; a
                ' failed write leaves the remembered folder unchanged.
                If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, fncCSVData(dt)) = True Then

                    gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path
                    DispMessage("ＣＳＶ書出し終了しました。")
                Else
                    DispMessage("書き込み中に、エラーが検出されました。")
                End If
                Cursor.Current = Cursors.Default
            Case 1
                DispMessage("ユーザーキャンセルされました。")
            Case 2
                DispMessage("拡張子が（．ＣＳＶ）ではありません。")
            Case Else
                DispMessage("書き込み中に、エラーが検出されました。")
        End Select

    End Sub
    ''' <summary>
    ''' Builds the CSV text as a title line, a header line, one line per data row and a totals line.
    ''' Every line after the title has 18 fields: two for the row, two for each of seven title slots
    ''' and two grand totals. At least one row is needed, since the header reads Rows(0).
    ''' </summary>
    Private Function fncCSVData(dt As DataTable) As String


        Dim sb As New System.Text.StringBuilder
        sb.AppendFormat("{0}", gHeaderTitle.Replace(" ", "")).AppendLine

        '' header
        Dim row As DataRow = dt.Rows(0)
        sb.AppendFormat("{0},", "店舗コード")
        sb.AppendFormat("{0},", "店舗名称")
        For i As Integer = 0 To 6
            ' i runs from 0 to 6, giving TITLE_01 to TITLE_07. A blank title still emits two empty
            ' fields so the columns stay aligned, and a title T becomes "T(原価)" and "T(売価)".
            If row(String.Format("TITLE_0{0}", i + 1)).ToString.Trim = String.Empty Then
                sb.AppendFormat("{0},", String.Empty)
                sb.AppendFormat("{0},", String.Empty)
            Else
                sb.AppendFormat("{0}({1}),", row(String.Format("TITLE_0{0}", i + 1)).ToString.Trim, "原価")
                sb.AppendFormat("{0}({1}),", row(String.Format("TITLE_0{0}", i + 1)).ToString.Trim, "売価")
            End If
        Next
        sb.AppendFormat("{0},", "合計(原価)")
        sb.AppendFormat("{0}", "合計(売価)")
        sb.AppendLine()

        '' body
        For i As Integer = 0 To dt.Rows.Count - 1
            Dim rowData As DataRow = dt.Rows(i)
            sb.AppendFormat("{0},", rowData("CD"))
            sb.AppendFormat("{0},", rowData("NM"))
            For j As Integer = 0 To 6
                ' Data lines test each row's own TITLE_ columns, while the header and the footer
                ' test row 0, so blank slots line up only when every row carries the same titles.
                If rowData(String.Format("TITLE_0{0}", j + 1)).ToString.Trim = String.Empty Then
                    sb.AppendFormat("{0},", String.Empty)
                    sb.AppendFormat("{0},", String.Empty)
                Else
                    sb.AppendFormat("{0},", rowData(String.Format("DKIN_0{0}", j + 1)).ToString.Trim)
                    sb.AppendFormat("{0},", rowData(String.Format("UKIN_0{0}", j + 1)).ToString.Trim)
                End If
            Next
            sb.AppendFormat("{0},", rowData("DKIN_SUM").ToString.Trim)
            sb.AppendFormat("{0}", rowData("UKIN_SUM").ToString.Trim)
            sb.AppendLine()
        Next

        '' footer
        sb.AppendFormat("{0},", "総合計")
        sb.AppendFormat("{0},", String.Empty)
        For j As Integer = 0 To 6

            If dt.Rows(0)(String.Format("TITLE_0{0}", j + 1)).ToString.Trim = String.Empty Then
                sb.AppendFormat("{0},", String.Empty)
                sb.AppendFormat("{0},", String.Empty)
            Else
                ' DataTable.Compute sums each DKIN_ and UKIN_ column over every row. No line break
                ' follows the footer, so the text ends without a trailing newline.
                sb.AppendFormat("{0},", dt.Compute(String.Format("Sum(DKIN_0{0})", j + 1), Nothing))
                sb.AppendFormat("{0},", dt.Compute(String.Format("Sum(UKIN_0{0})", j + 1), Nothing))
            End If

        Next
        sb.AppendFormat("{0},", dt.Compute("Sum(DKIN_SUM)", Nothing))
        sb.AppendFormat("{0}", dt.Compute("Sum(UKIN_SUM)", Nothing))

        Return sb.ToString
    End Function

    Sub DispMessage(Message As String)
        ' Sets the message text on CntFP, then redraws the panel through cntsubFP_Disp(5) and
        ' Refresh, so the message shows even during the long-running output steps that follow.
        Me.CntFP.mcntFPstrMsg = Message
        'Fキー初期化
        Me.CntFP.cntsubFP_Disp(5)
        Me.CntFP.Refresh()
    End Sub

#End Region

#Region " フォーム 初期化 "
    '外部設定ファイル取込み
    Private Sub subGetXMLData()

        'システム日付取得
        gobjCommDB.pfcGetSysdate()
        ' gintSTART_Date, set here, is the fallback date that fncSearchCalendar preselects.
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time

        '運用設定情報へのセット
        gintIni会社 = CInt(gobjCommDB.Xml初期設定.Xml会社)
        ' CInt and CLng throw InvalidCastException on non-numeric setting text. These lines run
        ' before the Try in subXml_画面定義_Read, so such an error leaves Form_Load.
        gintIni店舗 = CInt(gobjCommDB.Xml初期設定.Xml店舗)
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        gintIni端末 = CInt(gobjCommDB.Xml初期設定.Xml端末)
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        glngIni担当者 = CLng(gobjCommDB.Xml初期設定.Xml担当者)
        gintIni複数起動 = CInt(gobjCommDB.Xml初期設定.Xml複数起動)
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_READ_Last)
        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last)
        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG

        gintIni端末Level = CInt(gobjCommDB.Xml初期設定.Xml端末Level)
        gintIni担当Level = CInt(gobjCommDB.Xml初期設定.Xml担当Level)
        gintIniメンテMode = CInt(gobjCommDB.Xml初期設定.XmlメンテMode)
        ' Converting the string to Boolean accepts True or False text, or numeric text, where any
        ' nonzero value is True.
        gblnIni実行chk = CType(gobjCommDB.Xml初期設定.Xml実行チェック, Boolean)
        gintIniSuperPassWord = CInt(gobjCommDB.Xml初期設定.XmlSuperPassWord)
        gintIniPrintNo = CInt(gobjCommDB.Xml初期設定.XmlPrintNo)
        gintIni検索 = CInt(gobjCommDB.Xml初期設定.Xml検索)
        gintIni処理店舗 = CInt(gobjCommDB.Xml初期設定.Xml処理店舗)
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター
        gintIni週開始曜日 = CInt(gobjCommDB.Xml初期設定.Xml週開始曜日)
        gintIniTotalPage = CInt(gobjCommDB.Xml初期設定.XmlTotalPage)

        'プログラム毎項目定義
        subXml_画面定義_Read()
    End Sub

    '画面項目定義設定ファイル取込み
    Private Sub subXml_画面定義_Read()
        Dim sr As IO.StreamReader
        Dim strXmlFile As String
        Dim serializer As System.Xml.Serialization.XmlSerializer

        ' The file path is gstrAPL_PATH followed by C_FILE_MyXML, read in the system default
        ' encoding.
        strXmlFile = gstrAPL_PATH & C_FILE_MyXML
        serializer = New System.Xml.Serialization.XmlSerializer(GetType(XmlData))
        sr = New System.IO.StreamReader( _
                strXmlFile, System.Text.Encoding.Default)

        Dim strMSG As String = "運用設定情報の取得エラー" & vbCrLf & _
                                "プログラムを終了します"
        ' The Try also covers both steps after deserializing, so a short or non-numeric field list
        ' ends with the same message and End, and the reader is closed on both paths.
        Try
            '読み込んで逆シリアル化する
            mXml画面定義 = CType(serializer.Deserialize(sr), XmlData)
            sr.Close()
            subXml_to_項目Data()
            sub画面項目セット処理()    '画面項目属性

        Catch ex As Exception
            sr.Close()
            '運用設定情報取得エラー
            MessageBox.Show(strMSG, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End
        End Try
    End Sub

    '項目定義ファイルに取込み項目定義
    Private Sub subXml_to_項目Data()
        Dim strData() As String    '分割文字列格納用

        '項目定義設定(Length/Level/Init/Index/TabStop/Focus/strNewSet/strMemo1/strMemo2) 
        strData = Split(mXml画面定義.Xml店舗開始, ",")
        sub各項目定義変換処理(strData, KeyCtrl.店舗開始)
        strData = Split(mXml画面定義.Xml店舗終了, ",")
        sub各項目定義変換処理(strData, KeyCtrl.店舗終了)
        strData = Split(mXml画面定義.Xml対象日付, ",")
        sub各項目定義変換処理(strData, KeyCtrl.対象日付)
        strData = Split(mXml画面定義.Xml大分類開始, ",")
        sub各項目定義変換処理(strData, KeyCtrl.大分類開始)
        strData = Split(mXml画面定義.Xml大分類終了, ",")
        sub各項目定義変換処理(strData, KeyCtrl.大分類終了)
        strData = Split(mXml画面定義.Xml部門開始, ",")
        sub各項目定義変換処理(strData, KeyCtrl.部門開始)
        strData = Split(mXml画面定義.Xml部門終了, ",")
        sub各項目定義変換処理(strData, KeyCtrl.部門終了)

    End Sub
    '画　面　項　目　使　用　区　分　セ　ッ　ト　処　理
    Private Sub sub画面項目セット処理()
        With Me
            '    項目No       項目名              コントロール1   コントロール2
            subSet画面項目属性(KeyCtrl.店舗開始, .LblTenpo, .TxtTenpoFrom)
            subSet画面項目属性(KeyCtrl.店舗終了, .LblTenpo, .TxtTenpoTo)
            subSet画面項目属性(KeyCtrl.対象日付, .LblDate, .TxtDate)
            subSet画面項目属性(KeyCtrl.大分類開始, .LblDaibunrui, .TxtDaibunruiFrom)
            subSet画面項目属性(KeyCtrl.大分類終了, .LblDaibunrui, .TxtDaibunruiTo)
            subSet画面項目属性(KeyCtrl.部門開始, .LblBumon, .TxtBumonFrom)
            subSet画面項目属性(KeyCtrl.部門終了, .LblBumon, .TxtBumonTo)

            '外部設定プリンタ名称１をセット
            If mXml画面定義.Xmlプリンター.Trim() = "" Then
                gstrPrinterNm = gstrIniプリンター
            Else
                gstrPrinterNm = mXml画面定義.Xmlプリンター.Trim()
            End If
            '標題名称セット
            gHeaderTitle = mXml画面定義.Xmlタイトル.Trim()
        End With
    End Sub

    'Xmlファイルから項目定義へセットする共通処理
    Private Sub sub各項目定義変換処理(strData() As String, intI As Integer)

        With gudt項目Data(intI)
            ' strData needs at least nine entries. "N,1,0,2,1,1,0,M1,M2", for example, gives
            ' intLevel 1, intIndex 2, intFocus 1 and strNewSet "0". Fewer entries raise
            ' IndexOutOfRangeException and non-numeric parts 1 to 5 raise InvalidCastException,
            ' both caught in subXml_画面定義_Read.
            .strName = strData(0)
            .intLevel = CInt(strData(1))
            .intInit = CInt(strData(2))
            .intIndex = CInt(strData(3))
            .intTabStop = CInt(strData(4))
            .intFocus = CInt(strData(5))
            .strNewSet = strData(6).Trim()
            .strMemo1 = strData(7).Trim().TrimEnd()
            .strMemo2 = strData(8).TrimEnd()
        End With

    End Sub
    Private Sub subSet画面項目属性(intI As Integer,
                                  lbl項目名 As Label,
                                  NnsTxt As Control,
                                  Optional lblコメント As Label = Nothing)

        ' Every control is hidden first. Only an intLevel above 0 shows the controls again and
        ' applies TabIndex and TabStop, and any nonzero intTabStop becomes True.
        If lbl項目名 IsNot Nothing Then
            lbl項目名.Visible = False
        End If

        NnsTxt.Visible = False

        If lblコメント IsNot Nothing Then
            lblコメント.Visible = False
        End If

        With gudt項目Data(intI)
            If .intLevel > 0 Then
                If lbl項目名 IsNot Nothing Then
                    lbl項目名.Visible = True
                End If
                NnsTxt.Visible = True
                If lbl項目名 IsNot Nothing Then
                    lbl項目名.Text = Trim(.strName)
                End If
                NnsTxt.TabIndex = .intIndex
                NnsTxt.TabStop = .intTabStop
                If lblコメント IsNot Nothing Then
                    lblコメント.Visible = True
                End If
            End If
        End With
    End Sub
    '表題部初期化
    Private Sub subInit_HeadPanel()
        ' The header slots alternate captions and values; gHeaderTitle, gintIni店舗, gintIni端末 and
        ' glngIni担当者 were all set during subGetXMLData.
        With Me.CntHP
            .mcntHP_Init()
            .mcntHP_NAME(0) = gHeaderTitle                 'システム名取込み標題名称
            .mcntHP_NAME(1) = gstrPGMID
            .mcntHP_NAME(2) = gstrVER
            .mcntHP_NAME(3) = "部署番号:"
            .mcntHP_NAME(4) = gintIni店舗.ToString                 'モジュールでの初期値セット
            .mcntHP_NAME(5) = "端末番号:"
            .mcntHP_NAME(6) = gintIni端末.ToString
            .mcntHP_NAME(7) = "担当者:"
            .mcntHP_NAME(8) = glngIni担当者.ToString
            .mcntHP_Disp()
        End With

        With Me
            '画面サイズセット
            .MaximizeBox = False
            .MinimizeBox = False
            .ControlBox = False
            .StartPosition = FormStartPosition.CenterScreen      '常に中央表示
            .KeyPreview = True                                  'Fキー対応
            ' The caption is a single space, and the window has no control box or maximise and
            ' minimise buttons, so the header panel carries the title.
            .Text = " "                             '% でのサイズ戻しで見えてしまう
        End With

        '初期データ設定


        With Me
            ' Tags hold the KeyCtrl indexes that GotFocus and both Validated handlers use to find
            ' a field's gudt項目Data entry; mctrlKey lets the init loops reach each control by the
            ' same index.
            .TxtTenpoFrom.Tag = KeyCtrl.店舗開始
            .TxtTenpoTo.Tag = KeyCtrl.店舗終了
            .TxtDate.Tag = KeyCtrl.対象日付
            .TxtDaibunruiFrom.Tag = KeyCtrl.大分類開始
            .TxtDaibunruiTo.Tag = KeyCtrl.大分類終了
            .TxtBumonFrom.Tag = KeyCtrl.部門開始
            .TxtBumonTo.Tag = KeyCtrl.部門終了

            mctrlKey(KeyCtrl.店舗開始) = .TxtTenpoFrom
            mctrlKey(KeyCtrl.店舗終了) = .TxtTenpoTo
            mctrlKey(KeyCtrl.対象日付) = .TxtDate
            mctrlKey(KeyCtrl.大分類開始) = .TxtDaibunruiFrom
            mctrlKey(KeyCtrl.大分類終了) = .TxtDaibunruiTo
            mctrlKey(KeyCtrl.部門開始) = .TxtBumonFrom
            mctrlKey(KeyCtrl.部門終了) = .TxtBumonTo
        End With

        ' Measured before any drop-down has resized the combo; the Tenpo pair's sizes are used for
        ' all six combos.
        mComboBoxMaxWidth = TxtTenpoFrom.Width + CboTenpoFrom.Width
        mComboBoxMinWidth = CboTenpoFrom.Width
    End Sub

    'Ｆキー部初期化
    Private Sub subInit_FuncPanel()

        ' Slots 1, 3, 5, 6, 7 and 8 are enabled with captions and colours, and cntsubFP_Disp(1)
        ' then draws the panel.
        With Me.CntFP
            .mcntFP_Init()

            .mcntFPintF_FUNC(0) = True
            .mcntFPintF_FUNC(1) = True                         '終了
            .mcntFPstrL_NAME(1) = "F1"
            .mcntFPstrB_NAME(1) = "終了"
            .mcntFPcolBColor(1) = Color.LightCoral
            .mcntFPcolFColor(1) = Color.Black

            .mcntFPintF_FUNC(3) = True                         '中止
            .mcntFPstrL_NAME(3) = "F3"
            .mcntFPstrB_NAME(3) = "中止"
            .mcntFPcolBColor(3) = Color.LightPink
            .mcntFPcolFColor(3) = Color.Red

            .mcntFPintF_FUNC(5) = True                         'F5
            .mcntFPstrL_NAME(5) = "F5"
            .mcntFPstrB_NAME(5) = "表示"
            .mcntFPcolBColor(5) = gcolB表示
            .mcntFPcolFColor(5) = gcolF表示

            .mcntFPintF_FUNC(6) = True                         'F6
            .mcntFPstrL_NAME(6) = "F6"
            .mcntFPstrB_NAME(6) = "即印字"
            .mcntFPcolBColor(6) = gcolB即印字
            .mcntFPcolFColor(6) = gcolF即印字

            .mcntFPintF_FUNC(7) = True                         'ＰＤＦ
            .mcntFPstrL_NAME(7) = "F7"
            .mcntFPstrB_NAME(7) = "ＰＤＦ"
            .mcntFPcolBColor(7) = gcolBＰＤＦ
            .mcntFPcolFColor(7) = gcolFＰＤＦ

            .mcntFPintF_FUNC(8) = True                         'ＣＳＶ
            .mcntFPstrL_NAME(8) = "F8"
            .mcntFPstrB_NAME(8) = "ＣＳＶ"
            .mcntFPcolBColor(8) = gcolBＣＳＶ
            .mcntFPcolFColor(8) = gcolFＣＳＶ

            .cntsubFP_Disp(1)

        End With

    End Sub
    'コントロール初期化
    Private Sub subInit_ControlValue()

        ' Each field is filled from strNewSet, and a blank strNewSet is replaced inside gudt項目Data
        ' itself, so later Validated events bring back the same values. The defaults are 0 and
        ' 99999 for Tenpo, and 0 and 9999 for Daibunrui and Bumon; every name label is cleared.
        For intI As Integer = KeyCtrl.店舗開始 To KeyCtrl.部門終了
            mblnChk_Cancel = True
            Select Case intI
                Case KeyCtrl.店舗開始
                    If Trim(gudt項目Data(intI).strNewSet) = "" Then gudt項目Data(intI).strNewSet = "0"
                    mctrlKey(intI).Text = gudt項目Data(intI).strNewSet
                    LblTenpoNmFrom.Text = String.Empty
                Case KeyCtrl.店舗終了
                    If Trim(gudt項目Data(intI).strNewSet) = "" Then gudt項目Data(intI).strNewSet = "99999"
                    mctrlKey(intI).Text = gudt項目Data(intI).strNewSet
                    LblTenpoNmTo.Text = String.Empty
                Case KeyCtrl.対象日付
                    If Trim(gudt項目Data(intI).strNewSet) = "" OrElse
                   Trim(gudt項目Data(intI).strNewSet) = "0" Then
                        ' A blank or "0" date becomes today's date as yyyyMMdd, which is stored
                        ' back and then shown with slashes.
                        gudt項目Data(intI).strNewSet = DateTime.Now.ToString("yyyyMMdd")
                    End If
                    mctrlKey(intI).Text = Format(CInt(gudt項目Data(intI).strNewSet.Trim()), "0000/00/00")
                Case KeyCtrl.大分類開始
                    If Trim(gudt項目Data(intI).strNewSet) = "" Then gudt項目Data(intI).strNewSet = "0"
                    mctrlKey(intI).Text = gudt項目Data(intI).strNewSet
                    LblDaibunruiNmFrom.Text = String.Empty
                Case KeyCtrl.大分類終了
                    If Trim(gudt項目Data(intI).strNewSet) = "" Then gudt項目Data(intI).strNewSet = "9999"
                    mctrlKey(intI).Text = gudt項目Data(intI).strNewSet
                    LblDaibunruiNmTo.Text = String.Empty
                Case KeyCtrl.部門開始
                    If Trim(gudt項目Data(intI).strNewSet) = "" Then gudt項目Data(intI).strNewSet = "0"
                    mctrlKey(intI).Text = gudt項目Data(intI).strNewSet
                    LblBumonNmFrom.Text = String.Empty
                Case KeyCtrl.部門終了
                    If Trim(gudt項目Data(intI).strNewSet) = "" Then gudt項目Data(intI).strNewSet = "9999"
                    mctrlKey(intI).Text = gudt項目Data(intI).strNewSet
                    LblBumonNmTo.Text = String.Empty
                ' Case Else covers any KeyCtrl value that lies between the first and last of the
                ' listed ones.
                Case Else
                    mctrlKey(intI).Text = gudt項目Data(intI).strNewSet
            End Select
        Next

        'キーコントロールフォーカス設定
        subSetFocus_KeyControl()

        ' The flag is cleared only after focus has been set, so it stays True for the whole
        ' initialisation.
        mblnChk_Cancel = False

    End Sub
    'キーコントロールフォーカス設定
    Private Sub subSetFocus_KeyControl()
        Dim intI As Integer

        mblnChk_Cancel = True

        ' The first field in KeyCtrl order whose intFocus is above 0 gets focus. With none, focus
        ' stays where it was and the flag stays True until subInit_ControlValue clears it.
        For intI = KeyCtrl.店舗開始 To KeyCtrl.部門終了
            If gudt項目Data(intI).intFocus > 0 Then
                mctrlKey(intI).Focus()
                mblnChk_Cancel = False
                Exit For
            End If
        Next

    End Sub

#End Region

End Class
