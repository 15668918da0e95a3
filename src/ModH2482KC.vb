''' <summary>
''' Holds the program-wide state of H2482KC: constants, settings values, the common-DB object, an
''' Oracle connection, search criteria and per-mode colors. FrmRptPrint reads gSearchInfo.PrintType
''' to choose its output, gstrPrinterNm to pick a printer, and gHeaderTitle, glngIni担当者 and
''' gobjCommDB for its log line. Every field is a public module variable, so a value set by one form
''' is seen by all others.
''' </summary>
Module ModH2482KC

    '共通変数宣言
    Public Const C_FILE_MyXML As String = "\INI\H2482KC_在庫原価売価集計表.xml"
    Public gHeaderTitle As String
    Public gstrPrinterNm As String
    Public gstrVER As String = ""           'バージョン
    Public gstrPGMID As String = "H2482KC"  'プログラムID

    Public gblnFlgGuidMsgLeave As Boolean = False            'ガイダンスメッセージ表示区分(表示)
    Public gobjCommDB As New clsCommDB.mclsCommDB                   '共通クラス
    ''' <summary>
    ''' The connection is created without a connection string when the module loads and is not
    ''' opened here.
    ''' </summary>
    Public mcnnMate As New Oracle.DataAccess.Client.OracleConnection           'MATEのコネクション

    ''' <summary>
    ''' One slot for each KeyCtrl member.
    ''' </summary>
    Public gudt項目Data(C_MAX_項目) As 項目 'KEY項目のみ
    Public Structure 項目
        Dim strName As String
        Dim intLevel As Integer
        Dim intInit As Integer
        Dim intIndex As Integer
        Dim intTabStop As Integer
        Dim intFocus As Integer
        Dim strNewSet As String
        Dim strMemo1 As String
        Dim strMemo2 As String
    End Structure
    '固定情報取得用
    Public Const C_MAX_項目 As Integer = 6

    '-------------------------------------------------------------------------------
    'システム情報
    Public gintIni会社 As Integer             '会社
    Public gintIni店舗 As Integer             '部門
    Public gstrIni名称 As String              '会社名称
    Public gintIni端末 As Integer             '端末
    Public gstrIni端末名称 As String          '端末名称
    Public glngIni担当者 As Long             '担当者

    Public gintIni複数起動 As Integer         '複数起動(1=ok,0=no)
    Public gstrIniオラクル As String          'オラクルキー
    Public gstrIniCSV_READ_PATH As String     'CSV_READパス(カレント)
    Public gstrIniCSV_READ_PATHLast As String 'CSV_READパス(過去)
    Public gintIniCSV_READ_Last As Integer    'CSV_READ(過去表示有:=1)
    Public gstrIniCSV_WRITE_PATH As String    'CSV_WRITEパス(カレント)
    Public gstrIniCSV_WRITE_PATHLast As String 'CSV_WRITEパス(過去)
    Public gintIniCSV_WRITE_Last As Integer   'CSV_WRITE(過去表示有:=1)
    Public gstrIniEXCEL_PATH As String        'EXCEL_PATH
    Public gstrIniPDF_PATH As String          'PDF_PATH
    Public gstrIniLOG_PATH As String          'LOG_PATH
    Public gstrIniLOG As String               'LOG情報

    Public gintIni端末Level As Integer        '端末レベル
    Public gintIni担当Level As Integer        '担当レベル
    Public gintIniメンテMode As Integer       'メンテModeが押せる
    Public gblnIni実行chk As Boolean       '実行を押す場合images\実行_off-1.jpg

    Public gintIniSuperPassWord As Integer    'Superパスワード
    Public gintIniPrintNo As Integer          '印字No(1=バーコード,2=バーコード+テキスト)
    Public gintIni検索 As Integer             '検索数
    Public gintIni処理店舗 As Integer         'セッティング処理店舗
    Public gstrIniプリンター As String        'プリンター名
    Public gintIni週開始曜日 As Integer       '日:0,月:1,火:2,水:3,木:4,金:5,土:6
    Public gintIniTotalPage As Integer        '終端表示(0=出力無,1=出力有)
    Public gstrAPL_PATH As String             'アプリケーションパス

    Public gintSTART_Date As Integer          'プログラム開始時間
    Public gintSTART_Time As Integer          'プログラム開始時間

    '----- F?_機能No --- 
    Public Const C_F_終了 As Integer = 1
    Public Const C_F_中止 As Integer = 3
    Public Const C_F_表示 As Integer = 5
    Public Const C_F_即印刷 As Integer = 6
    Public Const C_F_PDF As Integer = 7
    Public Const C_F_CSV As Integer = 8

    ''' <summary>
    ''' The members take implicit values 0 to 6: start and end pairs for store, major category and
    ''' department, with the target date between them.
    ''' </summary>
    Public Enum KeyCtrl
        店舗開始
        店舗終了
        対象日付
        大分類開始
        大分類終了
        部門開始
        部門終了
    End Enum

    ''' <summary>
    ''' FrmRptPrint handles the values 0 to 2 only; CSV falls to Case Else there, which hides the
    ''' form without producing output.
    ''' </summary>
    Public Enum PrintType
        Preview = 0
        Print = 1
        PDF = 2
        CSV = 3
    End Enum

    ''' <summary>
    ''' Every range bound and the date are held as strings, so any checking or conversion must
    ''' happen wherever they are read.
    ''' </summary>
    Public Structure SearchInfo
        Public PrintType As PrintType
        Public TenpoFrom As String
        Public TenpoTo As String
        Public S_Date As String
        Public DaibunruiFrom As String
        Public DaibunruiTo As String
        Public BumonFrom As String
        Public BumonTo As String
    End Structure

    Public gSearchInfo As SearchInfo

    ''' <summary>
    ''' Each mode has an F and a B color of the same hue, the B one paler: display uses (40,255,40)
    ''' and (190,255,190).
    ''' </summary>
    Public gcolF表示 As Color = Color.FromArgb(40, 255, 40)
    Public gcolF即印字 As Color = Color.FromArgb(255, 130, 0)
    Public gcolFＰＤＦ As Color = Color.FromArgb(255, 0, 130)
    Public gcolFＣＳＶ As Color = Color.FromArgb(0, 130, 255)
    Public gcolB表示 As Color = Color.FromArgb(190, 255, 190)
    Public gcolB即印字 As Color = Color.FromArgb(255, 255, 190)
    Public gcolBＰＤＦ As Color = Color.FromArgb(255, 190, 255)
    Public gcolBＣＳＶ As Color = Color.FromArgb(190, 255, 255)

End Module
