' Builds and runs the Oracle queries behind a per-store stock summary that totals
' quantity-times-price amounts (SYOHN.UKIN and DKIN prices) over up to seven top-level categories,
' and also serves simple CD/NM master lists. fncGetZaikoData is the main path. It builds the stock
' SQL, which itself runs the category-name and print-sequence lookups. It then binds the search
' values from gSearchInfo, runs the query, and hands the table to fncCalculateZaikoData. That step
' re-totals each store lacking stock rows for the search date from the previous count, purchases,
' transfers and sales. Every query shares one OracleCommand whose parameters fncSQL_Read clears
' after each run, so parameters must be added after any SQL-building step that queries, right
' before their own read.
Imports Oracle.DataAccess.Client
Imports System.Text
Imports H2482KC.ModH2482KC
Imports clsCommDB

''' <summary>
''' Owns one command object and relies on mobjCommDB for the live connection; an instance should be
''' disposed so the helper is ended and that connection closed.
''' </summary>
Public Class clsH2482KC_DB
    Implements IDisposable

    'DBオブジェクト
    Private mobjCommDB As New clsCommDB.mclsCommDB
    ''' <summary>
    ''' Newly created and therefore Closed when the constructor checks it, so the pfcDBOpen branch
    ''' is the one taken; it is handed to the helper only in the other branch.
    ''' </summary>
    Private mcnnMate As New OracleConnection
    ''' <summary>
    ''' Single command shared by every read and write. Its Parameters collection is shared state:
    ''' values added by sbAddParameter wait there until the next fncSQL_Read clears them.
    ''' </summary>
    Private mcmdMate As New OracleCommand
    ''' <summary>
    ''' Attached to the command by fncSQL_Write before each write.
    ''' </summary>
    Private mtrnOracle As OracleTransaction

    ''' <summary>
    ''' Starts the helper and opens its connection; a failure at either step is logged, shown to the
    ''' user and rethrown, so construction itself fails instead of returning an unconnected object.
    ''' </summary>
    Public Sub New()

        Try

            '共通クラス生成
            mobjCommDB.mbln起動終了No_Log = True
            ' The helper's log flag and path are both set before pfc共通開始 is called.
            mobjCommDB.mstrPATH = Application.StartupPath

            If Not mobjCommDB.pfc共通開始(True) Then

                ' Logged through the global gobjCommDB rather than mobjCommDB, whose start has
                ' just failed.
                gobjCommDB.psbログ出力ERR(gstrPGMID, "データベースに接続できませんでした。", Nothing)
                Throw New Exception("データベースに接続できませんでした。")
            End If

            'DB接続
            If mcnnMate.State = ConnectionState.Closed Then

                ' Opens the helper's own connection; later commands use mobjCommDB.mcnnMate, not
                ' the local field.
                If Not mobjCommDB.pfcDBOpen Then

                    gobjCommDB.psbログ出力ERR(gstrPGMID, "データベースに接続できませんでした。", Nothing)
                    Throw New Exception("データベースに接続できませんでした。")
                End If

            Else

                ' Reached only when the local connection is not Closed; the helper then takes it
                ' as its connection.
                mobjCommDB.mcnnMate = mcnnMate

            End If

        Catch ex As Exception

            ' The message box appears before the rethrow, so the user sees the failure even if the
            ' caller also handles the exception.
            MessageBox.Show(ex.Message, "DB接続", MessageBoxButtons.OK, MessageBoxIcon.Warning)

            Throw ex

        End Try

    End Sub

#Region " IDisposable Support "
    ''' <summary>
    ''' Set after the first Dispose so any later call skips the cleanup.
    ''' </summary>
    Private disposedValue As Boolean		' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Set again before psb共通終了, matching the setting made in the constructor.
                mobjCommDB.mbln起動終了No_Log = True
                mobjCommDB.psb共通終了()
                ' Closed after the helper's end routine has run; this is the connection all reads
                ' and writes here used.
                mobjCommDB.mcnnMate.Close()
            End If
        End If
        Me.disposedValue = True
    End Sub

    ''' <summary>
    ''' Runs the cleanup once through Dispose(True) and suppresses finalization.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されたものです。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region " マスターデータ取得 "

    ''' <summary>
    ''' Returns the CD/NM rows of the named table for the configured company, or Nothing when the
    ''' query fails or finds no rows; a caller cannot tell those two cases apart.
    ''' </summary>
    Public Function fncGetMasterData(ByVal TableName As String) As DataTable

        Dim dt As New DataTable

        If fncSQL_Read(fncGetMasterDataSQL(TableName), dt) Then

            If dt.Rows.Count > 0 Then

                Return dt

            Else

                Return Nothing

            End If

        Else

            Return Nothing

        End If

    End Function

    ''' <summary>
    ''' Builds SELECT DISTINCT CD, NM from any table having those columns plus KAISYA, turning null
    ''' codes into 0 and null names into one space, sorted by code. The table name and company
    ''' number go into the text; nothing is bound.
    ''' </summary>
    Private Function fncGetMasterDataSQL(ByVal TableName As String) As String

        Dim strSQL As New System.Text.StringBuilder

        strSQL.AppendLine("SELECT DISTINCT")
        strSQL.AppendLine("       NVL(CD, 0) AS CD")
        strSQL.AppendLine("     , NVL(NM, ' ') AS NM")
        ' No line break follows the table name, so the WHERE fragment below must keep its leading
        ' space; the text then reads '  FROM name WHERE KAISYA = n'.
        strSQL.AppendFormat("  FROM {0}", TableName)
        strSQL.AppendFormat(" WHERE KAISYA = {0}", gintIni会社).AppendLine()
        strSQL.AppendLine(" ORDER BY CD")

        Return strSQL.ToString

    End Function

    ''' <summary>
    ''' Returns the report table: one row per store with category totals and header columns,
    ''' recalculated where the store had no stock rows for the search date, or Nothing if the stock
    ''' query fails or is empty.
    ''' </summary>
    Public Function fncGetZaikoData() As DataTable

        Dim dt As New DataTable
        ' The SQL is built before any parameter is added: building it runs fncGetPrintSEQ and
        ' fncGetDBNRIData, each a read whose Finally clears the shared command's parameters.
        ' Adding these first would leave them cleared before the stock query runs.
        Dim strSQL As String = fncGetZaikoDataSQL()

        ' Two forms of the search date: P_S_DATE_TEXT keeps the slashes and only fills the
        ' DATEFrom column, while P_S_DATE drops them to compare with ZAITZ.S_DATE, so 'YYYY/MM/DD'
        ' becomes 'YYYYMMDD'. By name, each parameter binds every place it appears, such as
        ' P_TENPO_FROM in both WHERE clauses.
        sbAddParameter("P_S_DATE_TEXT", gSearchInfo.S_Date)
        sbAddParameter("P_S_DATE", gSearchInfo.S_Date.Replace("/", ""))
        sbAddParameter("P_TENPO_FROM", gSearchInfo.TenpoFrom)
        sbAddParameter("P_TENPO_TO", gSearchInfo.TenpoTo)
        sbAddParameter("P_DAIBUNRUI_FROM", gSearchInfo.DaibunruiFrom)
        sbAddParameter("P_DAIBUNRUI_TO", gSearchInfo.DaibunruiTo)
        sbAddParameter("P_BUMON_FROM", gSearchInfo.BumonFrom)
        sbAddParameter("P_BUMON_TO", gSearchInfo.BumonTo)

        ' The recalculation works on a copy of the loaded table and a further copy of its result
        ' is returned.
        If fncSQL_Read(strSQL, dt) Then

            '計算処理
            Return fncCalculateZaikoData(dt.Copy).Copy

        Else

            Return Nothing

        End If

    End Function

    ''' <summary>
    ''' Builds one row per store in range for the company with per-category totals in columns 01 to
    ''' 07, their sums and constant report-header columns. Category codes 1 to 7 map to fixed
    ''' columns; any other code, or one outside the selected category range, fills no column.
    ''' </summary>
    Private Function fncGetZaikoDataSQL() As String

        Dim dtDBNRI As New DataTable
        Dim strSQL As New System.Text.StringBuilder

        '在庫情報の取得
        strSQL.AppendLine("SELECT TENPO.CD")
        strSQL.AppendLine("     , TENPO.NM")
        ' ZAIKO.S_DATE is null when the store has no ZAITZ row for the search date, so this column
        ' is 0 exactly for the stores fncCalculateZaikoData recalculates.
        strSQL.AppendLine("     , NVL(ZAIKO.S_DATE, 0) AS S_DATE")
        ' For those stores ZAIKO.S_DATE is null and the value falls back to TANRI.TAN_DATE, or 0
        ' when no TANRI row matches; for others it is the search date. fncCalculateZaikoData uses
        ' it as one end of the recalculation range.
        strSQL.AppendLine("     , MAX(NVL(ZAIKO.S_DATE, NVL(TANRI.TAN_DATE, 0))) AS LAST_TIME")
        strSQL.AppendLine("     , NVL(SUM(UKIN_01), 0) AS UKIN_01")
        strSQL.AppendLine("     , NVL(SUM(UKIN_02), 0) AS UKIN_02")
        strSQL.AppendLine("     , NVL(SUM(UKIN_03), 0) AS UKIN_03")
        strSQL.AppendLine("     , NVL(SUM(UKIN_04), 0) AS UKIN_04")
        strSQL.AppendLine("     , NVL(SUM(UKIN_05), 0) AS UKIN_05")
        strSQL.AppendLine("     , NVL(SUM(UKIN_06), 0) AS UKIN_06")
        strSQL.AppendLine("     , NVL(SUM(UKIN_07), 0) AS UKIN_07")
        ' Each category sum is turned from null to 0 before the addition, so one empty category
        ' does not make the whole total null.
        strSQL.AppendLine("     , NVL(SUM(UKIN_01), 0) + NVL(SUM(UKIN_02), 0) + NVL(SUM(UKIN_03), 0) + NVL(SUM(UKIN_04), 0) + NVL(SUM(UKIN_05), 0) + NVL(SUM(UKIN_06), 0) + NVL(SUM(UKIN_07), 0) AS UKIN_SUM")
        strSQL.AppendLine("     , NVL(SUM(DKIN_01), 0) AS DKIN_01")
        strSQL.AppendLine("     , NVL(SUM(DKIN_02), 0) AS DKIN_02")
        strSQL.AppendLine("     , NVL(SUM(DKIN_03), 0) AS DKIN_03")
        strSQL.AppendLine("     , NVL(SUM(DKIN_04), 0) AS DKIN_04")
        strSQL.AppendLine("     , NVL(SUM(DKIN_05), 0) AS DKIN_05")
        strSQL.AppendLine("     , NVL(SUM(DKIN_06), 0) AS DKIN_06")
        strSQL.AppendLine("     , NVL(SUM(DKIN_07), 0) AS DKIN_07")
        strSQL.AppendLine("     , NVL(SUM(DKIN_01), 0) + NVL(SUM(DKIN_02), 0) + NVL(SUM(DKIN_03), 0) + NVL(SUM(DKIN_04), 0) + NVL(SUM(DKIN_05), 0) + NVL(SUM(DKIN_06), 0) + NVL(SUM(DKIN_07), 0) AS DKIN_SUM")
        strSQL.AppendFormat("     , '{0}' AS PGMID", gstrPGMID).AppendLine()
        strSQL.AppendFormat("     , '{0}' AS VER", gstrVER).AppendLine()
        ' fncGetPrintSEQ runs a query while this string is built and takes the next sequence
        ' value, so every build of this SQL consumes one value.
        strSQL.AppendFormat("     , {0} AS SEQ", fncGetPrintSEQ()).AppendLine()
        strSQL.AppendFormat("     , '{0}' AS HEADER_TITLE", "店別大分類別  在庫原価売価集計表").AppendLine()
        ' Range bounds are echoed as zero-padded text, five digits for stores and four for
        ' categories and departments, e.g. TenpoFrom '12' becomes '00012'. CInt throws on a
        ' non-numeric value, and nothing here catches it.
        strSQL.AppendFormat("     , '{0}' AS TENPOFrom", String.Format("{0:D5}", CInt(gSearchInfo.TenpoFrom))).AppendLine()
        strSQL.AppendFormat("     , '{0}' AS TEPOTo", String.Format("{0:D5}", CInt(gSearchInfo.TenpoTo))).AppendLine()
        strSQL.AppendLine("     , :P_S_DATE_TEXT AS DATEFrom")
        strSQL.AppendFormat("     , '{0}' AS DAIBUNRUIFrom", String.Format("{0:D4}", CInt(gSearchInfo.DaibunruiFrom))).AppendLine()
        strSQL.AppendFormat("     , '{0}' AS DAIBUNRUITo", String.Format("{0:D4}", CInt(gSearchInfo.DaibunruiTo))).AppendLine()
        strSQL.AppendFormat("     , '{0}' AS BUMONFrom", String.Format("{0:D4}", CInt(gSearchInfo.BumonFrom))).AppendLine()
        strSQL.AppendFormat("     , '{0}' AS BUMONTo", String.Format("{0:D4}", CInt(gSearchInfo.BumonTo))).AppendLine()
        ' Each doubled quote in the VB string becomes one, so Oracle gets a format with 年, 月 and 日
        ' in double quotes as literal text.
        strSQL.AppendFormat("     , TO_CHAR(SYSDATE,'YYYY""年""MM""月""DD""日 ""HH24"":""MI"":""SS') AS PRINTDATE").AppendLine()

        '大分類名の取得
        dtDBNRI = fncGetDBNRIData()

        ' The TITLE columns are appended only when the category-name lookup returned a row;
        ' otherwise the result has no TITLE_00 to TITLE_07 columns at all. Single quotes in names
        ' are doubled to stay valid inside the literal, e.g. A'B becomes 'A''B'.
        If dtDBNRI IsNot Nothing AndAlso dtDBNRI.Rows.Count > 0 Then

            strSQL.AppendFormat("     , '{0}' AS TITLE_00", dtDBNRI.Rows(0).Item("TITLE_00").ToString.Replace("'", "''")).AppendLine()
            strSQL.AppendFormat("     , '{0}' AS TITLE_01", dtDBNRI.Rows(0).Item("TITLE_01").ToString.Replace("'", "''")).AppendLine()
            strSQL.AppendFormat("     , '{0}' AS TITLE_02", dtDBNRI.Rows(0).Item("TITLE_02").ToString.Replace("'", "''")).AppendLine()
            strSQL.AppendFormat("     , '{0}' AS TITLE_03", dtDBNRI.Rows(0).Item("TITLE_03").ToString.Replace("'", "''")).AppendLine()
            strSQL.AppendFormat("     , '{0}' AS TITLE_04", dtDBNRI.Rows(0).Item("TITLE_04").ToString.Replace("'", "''")).AppendLine()
            strSQL.AppendFormat("     , '{0}' AS TITLE_05", dtDBNRI.Rows(0).Item("TITLE_05").ToString.Replace("'", "''")).AppendLine()
            strSQL.AppendFormat("     , '{0}' AS TITLE_06", dtDBNRI.Rows(0).Item("TITLE_06").ToString.Replace("'", "''")).AppendLine()
            strSQL.AppendFormat("     , '{0}' AS TITLE_07", dtDBNRI.Rows(0).Item("TITLE_07").ToString.Replace("'", "''")).AppendLine()

        End If

        ' Starting from TENPO with LEFT JOINs keeps every store in the range even when it has no
        ' stock rows for the date.
        strSQL.AppendLine("  FROM TENPO")
        strSQL.AppendLine("  LEFT JOIN (SELECT ZAITZ.KAISYA")
        strSQL.AppendLine("                  , ZAITZ.TENPO AS TENPO_CD")
        strSQL.AppendLine("                  , NVL(ZAITZ.S_DATE, 0) AS S_DATE")
        strSQL.AppendLine("                  , DBNRI.CD AS DBNRI_CD")
        ' Per product (the group includes JAN), quantity total times price total goes into the
        ' column of its category and null elsewhere, e.g. one ZAITZ row with TAKOSU 3 and UKIN 100
        ' in category 2 gives UKIN_02 = 300 and null in the other six.
        strSQL.AppendLine("                  , CASE WHEN DBNRI.CD = 1 THEN SUM(ZAITZ.TAKOSU) * SUM(SYOHN.UKIN) END AS UKIN_01")
        strSQL.AppendLine("                  , CASE WHEN DBNRI.CD = 2 THEN SUM(ZAITZ.TAKOSU) * SUM(SYOHN.UKIN) END AS UKIN_02")
        strSQL.AppendLine("                  , CASE WHEN DBNRI.CD = 3 THEN SUM(ZAITZ.TAKOSU) * SUM(SYOHN.UKIN) END AS UKIN_03")
        strSQL.AppendLine("                  , CASE WHEN DBNRI.CD = 4 THEN SUM(ZAITZ.TAKOSU) * SUM(SYOHN.UKIN) END AS UKIN_04")
        strSQL.AppendLine("                  , CASE WHEN DBNRI.CD = 5 THEN SUM(ZAITZ.TAKOSU) * SUM(SYOHN.UKIN) END AS UKIN_05")
        strSQL.AppendLine("                  , CASE WHEN DBNRI.CD = 6 THEN SUM(ZAITZ.TAKOSU) * SUM(SYOHN.UKIN) END AS UKIN_06")
        strSQL.AppendLine("                  , CASE WHEN DBNRI.CD = 7 THEN SUM(ZAITZ.TAKOSU) * SUM(SYOHN.UKIN) END AS UKIN_07")
        ' The price is MOVTANKA.IDKIN when a row exists for that product and date, else
        ' SYOHN.DKIN, and the product is truncated, e.g. 3 × 33.5 = 100.5 gives 100.
        strSQL.AppendLine("                  , CASE WHEN DBNRI.CD = 1 THEN TRUNC(SUM(ZAITZ.TAKOSU) * SUM(NVL(MOVTANKA.IDKIN, SYOHN.DKIN))) END AS DKIN_01")
        strSQL.AppendLine("                  , CASE WHEN DBNRI.CD = 2 THEN TRUNC(SUM(ZAITZ.TAKOSU) * SUM(NVL(MOVTANKA.IDKIN, SYOHN.DKIN))) END AS DKIN_02")
        strSQL.AppendLine("                  , CASE WHEN DBNRI.CD = 3 THEN TRUNC(SUM(ZAITZ.TAKOSU) * SUM(NVL(MOVTANKA.IDKIN, SYOHN.DKIN))) END AS DKIN_03")
        strSQL.AppendLine("                  , CASE WHEN DBNRI.CD = 4 THEN TRUNC(SUM(ZAITZ.TAKOSU) * SUM(NVL(MOVTANKA.IDKIN, SYOHN.DKIN))) END AS DKIN_04")
        strSQL.AppendLine("                  , CASE WHEN DBNRI.CD = 5 THEN TRUNC(SUM(ZAITZ.TAKOSU) * SUM(NVL(MOVTANKA.IDKIN, SYOHN.DKIN))) END AS DKIN_05")
        strSQL.AppendLine("                  , CASE WHEN DBNRI.CD = 6 THEN TRUNC(SUM(ZAITZ.TAKOSU) * SUM(NVL(MOVTANKA.IDKIN, SYOHN.DKIN))) END AS DKIN_06")
        strSQL.AppendLine("                  , CASE WHEN DBNRI.CD = 7 THEN TRUNC(SUM(ZAITZ.TAKOSU) * SUM(NVL(MOVTANKA.IDKIN, SYOHN.DKIN))) END AS DKIN_07")
        strSQL.AppendLine("               FROM ZAITZ")
        strSQL.AppendLine("               LEFT JOIN SYOHN")
        strSQL.AppendLine("                 ON ZAITZ.KAISYA = SYOHN.KAISYA")
        strSQL.AppendLine("                AND ZAITZ.TENPO = SYOHN.TENPO")
        strSQL.AppendLine("                AND ZAITZ.JAN = SYOHN.CD")
        strSQL.AppendLine("                AND SYOHN.CD <> 0")
        strSQL.AppendLine("               LEFT JOIN BUMON")
        strSQL.AppendLine("                 ON ZAITZ.KAISYA = BUMON.KAISYA")
        strSQL.AppendLine("                AND ZAITZ.BUMON = BUMON.CD")
        strSQL.AppendLine("               LEFT JOIN BUNRI")
        strSQL.AppendLine("                 ON ZAITZ.KAISYA = BUNRI.KAISYA")
        ' Category chain: the stock row's BUMON leads through BUMON.GRUP to BUNRI and through
        ' BUNRI.GRUP to DBNRI; a missing link anywhere leaves DBNRI.CD null and the row in no
        ' category column.
        strSQL.AppendLine("                AND BUMON.GRUP = BUNRI.CD")
        strSQL.AppendLine("               LEFT JOIN DBNRI")
        strSQL.AppendLine("                 ON ZAITZ.KAISYA = DBNRI.KAISYA")
        strSQL.AppendLine("                AND BUNRI.GRUP = DBNRI.CD")
        ' The category range is a join condition, not a filter, so out-of-range stock rows still
        ' join to TENPO but add to no column.
        strSQL.AppendLine("                AND DBNRI.CD BETWEEN :P_DAIBUNRUI_FROM AND :P_DAIBUNRUI_TO")
        strSQL.AppendLine("               LEFT JOIN MOVTANKA")
        strSQL.AppendLine("                 ON ZAITZ.KAISYA = MOVTANKA.KAISYA")
        strSQL.AppendLine("                AND ZAITZ.S_DATE = MOVTANKA.S_DATE")
        strSQL.AppendLine("                AND ZAITZ.JAN = MOVTANKA.JAN")
        ' The company is written into the text; the remaining filters are bound parameters.
        strSQL.AppendFormat("              WHERE ZAITZ.KAISYA = {0}", gintIni会社).AppendLine()
        strSQL.AppendLine("                AND ZAITZ.TENPO BETWEEN :P_TENPO_FROM AND :P_TENPO_TO")
        strSQL.AppendLine("                AND ZAITZ.S_DATE = :P_S_DATE")
        strSQL.AppendLine("                AND ZAITZ.BUMON BETWEEN :P_BUMON_FROM AND :P_BUMON_TO")
        strSQL.AppendLine("              GROUP BY ZAITZ.KAISYA")
        strSQL.AppendLine("                     , ZAITZ.TENPO")
        strSQL.AppendLine("                     , ZAITZ.S_DATE")
        strSQL.AppendLine("                     , ZAITZ.JAN")
        strSQL.AppendLine("                     , DBNRI.CD")
        strSQL.AppendLine("                     , DBNRI.NM")
        strSQL.AppendLine("       ) ZAIKO")
        strSQL.AppendLine("    ON TENPO.KAISYA = ZAIKO.KAISYA")
        strSQL.AppendLine("   AND TENPO.CD = ZAIKO.TENPO_CD")
        ' TANRI only supplies the fallback date for LAST_TIME.
        strSQL.AppendLine("  LEFT JOIN TANRI")
        strSQL.AppendLine("    ON TENPO.KAISYA = TANRI.KAISYA")
        strSQL.AppendLine("   AND TENPO.CD = TANRI.CD")
        strSQL.AppendFormat(" WHERE TENPO.KAISYA = {0}", gintIni会社).AppendLine()
        strSQL.AppendLine("   AND TENPO.CD BETWEEN :P_TENPO_FROM AND :P_TENPO_TO")
        ' Grouping by ZAIKO.S_DATE still gives one S_DATE per store, because the inner query keeps
        ' only the search date, so each store has that date or null.
        strSQL.AppendLine(" GROUP BY TENPO.CD")
        strSQL.AppendLine("        , TENPO.NM")
        strSQL.AppendLine("        , ZAIKO.S_DATE")
        strSQL.AppendLine(" ORDER BY TENPO.CD")

        Return strSQL.ToString

    End Function

    ''' <summary>
    ''' Fills in totals for stores without stock rows on the search date (S_DATE 0): it takes the
    ''' period between LAST_TIME and the search date and replaces every UKIN and DKIN column with
    ''' what fncGetTanaoroshiData computes for that store and period. Other rows keep the query's
    ''' values. The table is changed in place, changes are accepted and a copy returned.
    ''' </summary>
    Private Function fncCalculateZaikoData(ByVal dt As DataTable) As DataTable

        Dim i As Integer
        Dim TANA_DATE As Int64
        Dim TANA_TO As Int64
        Dim TENPO_CD As Int64
        Dim dt_ZAIKO As DataTable

        ' Columns loaded from a reader can be flagged read-only, notably computed ones like the
        ' sums; clearing the flag lets the assignments below succeed.
        For Each DataColumn As DataColumn In dt.Columns
            DataColumn.ReadOnly = False
        Next

        '棚卸し後は仕入れ以降の数量を加算する
        For i = 0 To dt.Rows.Count - 1

            ' Text of the 0 that NVL put in S_DATE; any other value means the store had stock rows
            ' for the search date.
            If dt.Rows(i)("S_DATE").ToString = "0" Then

                ' A fresh table per store, so a previous store's row never sits in Rows(0).
                dt_ZAIKO = New DataTable

                TENPO_CD = CType(dt.Rows(i)("CD"), Int64)

                ' Orders the two values into from and to for the BETWEEN, whichever is later; both
                ' compare as integers of the date digits, e.g. LAST_TIME 300 against a search
                ' value 200 gives 200 to 300, and the reverse gives the same range. When LAST_TIME
                ' is 0 the range starts at 0.
                If CType(dt.Rows(i)("LAST_TIME"), Int64) > CType(gSearchInfo.S_Date.Replace("/", ""), Int64) Then

                    TANA_DATE = CType(gSearchInfo.S_Date.Replace("/", ""), Int64)
                    TANA_TO = CType(dt.Rows(i)("LAST_TIME"), Int64)

                Else

                    TANA_DATE = CType(dt.Rows(i)("LAST_TIME"), Int64)
                    TANA_TO = CType(gSearchInfo.S_Date.Replace("/", ""), Int64)

                End If

                ' On success dt_ZAIKO has exactly one row, because the summary query aggregates
                ' without GROUP BY; on failure the row keeps the zeros from the main query.
                If fncGetTanaoroshiData(TENPO_CD, TANA_DATE, TANA_TO, dt_ZAIKO) Then

                    ' BeginEdit and EndEdit make the sixteen assignments one edit of the row.
                    dt.Rows(i).BeginEdit()
                    dt.Rows(i)("UKIN_01") = dt_ZAIKO.Rows(0)("UKIN_01")
                    dt.Rows(i)("UKIN_02") = dt_ZAIKO.Rows(0)("UKIN_02")
                    dt.Rows(i)("UKIN_03") = dt_ZAIKO.Rows(0)("UKIN_03")
                    dt.Rows(i)("UKIN_04") = dt_ZAIKO.Rows(0)("UKIN_04")
                    dt.Rows(i)("UKIN_05") = dt_ZAIKO.Rows(0)("UKIN_05")
                    dt.Rows(i)("UKIN_06") = dt_ZAIKO.Rows(0)("UKIN_06")
                    dt.Rows(i)("UKIN_07") = dt_ZAIKO.Rows(0)("UKIN_07")
                    dt.Rows(i)("UKIN_SUM") = dt_ZAIKO.Rows(0)("UKIN_SUM")
                    dt.Rows(i)("DKIN_01") = dt_ZAIKO.Rows(0)("DKIN_01")
                    dt.Rows(i)("DKIN_02") = dt_ZAIKO.Rows(0)("DKIN_02")
                    dt.Rows(i)("DKIN_03") = dt_ZAIKO.Rows(0)("DKIN_03")
                    dt.Rows(i)("DKIN_04") = dt_ZAIKO.Rows(0)("DKIN_04")
                    dt.Rows(i)("DKIN_05") = dt_ZAIKO.Rows(0)("DKIN_05")
                    dt.Rows(i)("DKIN_06") = dt_ZAIKO.Rows(0)("DKIN_06")
                    dt.Rows(i)("DKIN_07") = dt_ZAIKO.Rows(0)("DKIN_07")
                    dt.Rows(i)("DKIN_SUM") = dt_ZAIKO.Rows(0)("DKIN_SUM")
                    dt.Rows(i).EndEdit()

                End If

            End If

        Next

        ' Accepting turns the replaced values into original values, so the returned copy carries
        ' no pending changes.
        dt.AcceptChanges()

        Return dt.Copy

    End Function

    ''' <summary>
    ''' Binds the category and department ranges and runs the summary for one store and date range
    ''' into dt; the store and dates are in the SQL text. dt is a reference, so rows loaded into it
    ''' reach the caller.
    ''' </summary>
    Private Function fncGetTanaoroshiData(ByVal TENPO As Int64, ByVal SDATEFrom As Int64, ByVal SDATETo As Int64, ByVal dt As DataTable) As Boolean

        Dim strSQL As String = fncGetTanaoroshiDataSQL(TENPO, SDATEFrom, SDATETo)

        sbAddParameter("P_DAIBUNRUI_FROM", gSearchInfo.DaibunruiFrom)
        sbAddParameter("P_DAIBUNRUI_TO", gSearchInfo.DaibunruiTo)
        sbAddParameter("P_BUMON_FROM", gSearchInfo.BumonFrom)
        sbAddParameter("P_BUMON_TO", gSearchInfo.BumonTo)

        Return fncSQL_Read(strSQL, dt)

    End Function

    ''' <summary>
    ''' One row of per-category totals for a store and inclusive date range, built from four UNION
    ''' ALL parts summed together: the previous count (KC_HONZAIWK), purchases and returns (SITZM),
    ''' transfers (IDOTZ) and sales (URTZM, quantity negated). Each part aggregates without GROUP
    ''' BY, giving one row even with no matches, e.g. 10 counted, 5 bought and 3 sold at price 100
    ''' in one category give 1000 + 500 − 300 = 1200.
    ''' </summary>
    Private Function fncGetTanaoroshiDataSQL(ByVal TENPO As Int64, ByVal SDATEFrom As Int64, ByVal SDATETo As Int64) As String

        Dim strSQL As New StringBuilder

        strSQL.AppendLine("SELECT NVL(SUM(UKIN_01), 0) AS UKIN_01")
        strSQL.AppendLine("     , NVL(SUM(UKIN_02), 0) AS UKIN_02")
        strSQL.AppendLine("     , NVL(SUM(UKIN_03), 0) AS UKIN_03")
        strSQL.AppendLine("     , NVL(SUM(UKIN_04), 0) AS UKIN_04")
        strSQL.AppendLine("     , NVL(SUM(UKIN_05), 0) AS UKIN_05")
        strSQL.AppendLine("     , NVL(SUM(UKIN_06), 0) AS UKIN_06")
        strSQL.AppendLine("     , NVL(SUM(UKIN_07), 0) AS UKIN_07")
        strSQL.AppendLine("     , NVL(SUM(UKIN_01), 0) + NVL(SUM(UKIN_02), 0) + NVL(SUM(UKIN_03), 0) + NVL(SUM(UKIN_04), 0) + NVL(SUM(UKIN_05), 0) + NVL(SUM(UKIN_06), 0) + NVL(SUM(UKIN_07), 0) AS UKIN_SUM")
        strSQL.AppendLine("     , NVL(SUM(DKIN_01), 0) AS DKIN_01")
        strSQL.AppendLine("     , NVL(SUM(DKIN_02), 0) AS DKIN_02")
        strSQL.AppendLine("     , NVL(SUM(DKIN_03), 0) AS DKIN_03")
        strSQL.AppendLine("     , NVL(SUM(DKIN_04), 0) AS DKIN_04")
        strSQL.AppendLine("     , NVL(SUM(DKIN_05), 0) AS DKIN_05")
        strSQL.AppendLine("     , NVL(SUM(DKIN_06), 0) AS DKIN_06")
        strSQL.AppendLine("     , NVL(SUM(DKIN_07), 0) AS DKIN_07")
        strSQL.AppendLine("     , NVL(SUM(DKIN_01), 0) + NVL(SUM(DKIN_02), 0) + NVL(SUM(DKIN_03), 0) + NVL(SUM(DKIN_04), 0) + NVL(SUM(DKIN_05), 0) + NVL(SUM(DKIN_06), 0) + NVL(SUM(DKIN_07), 0) AS DKIN_SUM")
        strSQL.AppendLine("FROM (")

        '前回棚卸分を集計
        strSQL.AppendLine("      SELECT '前回棚卸数' AS CALC_TYPE")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.UKIN_01), 0) AS UKIN_01")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.UKIN_02), 0) AS UKIN_02")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.UKIN_03), 0) AS UKIN_03")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.UKIN_04), 0) AS UKIN_04")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.UKIN_05), 0) AS UKIN_05")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.UKIN_06), 0) AS UKIN_06")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.UKIN_07), 0) AS UKIN_07")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.DKIN_01), 0) AS DKIN_01")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.DKIN_02), 0) AS DKIN_02")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.DKIN_03), 0) AS DKIN_03")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.DKIN_04), 0) AS DKIN_04")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.DKIN_05), 0) AS DKIN_05")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.DKIN_06), 0) AS DKIN_06")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.DKIN_07), 0) AS DKIN_07")
        ' Per product and date, quantity total times price total lands in its category column; the
        ' surrounding SELECT sums those and turns empty sums into 0.
        strSQL.AppendLine("        FROM (SELECT CASE WHEN DBNRI.CD = 1 THEN SUM(KC_HONZAIWK.ZENZAI) * SUM(SYOHN.UKIN) END AS UKIN_01")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 2 THEN SUM(KC_HONZAIWK.ZENZAI) * SUM(SYOHN.UKIN) END AS UKIN_02")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 3 THEN SUM(KC_HONZAIWK.ZENZAI) * SUM(SYOHN.UKIN) END AS UKIN_03")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 4 THEN SUM(KC_HONZAIWK.ZENZAI) * SUM(SYOHN.UKIN) END AS UKIN_04")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 5 THEN SUM(KC_HONZAIWK.ZENZAI) * SUM(SYOHN.UKIN) END AS UKIN_05")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 6 THEN SUM(KC_HONZAIWK.ZENZAI) * SUM(SYOHN.UKIN) END AS UKIN_06")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 7 THEN SUM(KC_HONZAIWK.ZENZAI) * SUM(SYOHN.UKIN) END AS UKIN_07")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 1 THEN TRUNC(SUM(KC_HONZAIWK.ZENZAI) * SUM(NVL(MOVTANKA.IDKIN, SYOHN.DKIN))) END AS DKIN_01")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 2 THEN TRUNC(SUM(KC_HONZAIWK.ZENZAI) * SUM(NVL(MOVTANKA.IDKIN, SYOHN.DKIN))) END AS DKIN_02")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 3 THEN TRUNC(SUM(KC_HONZAIWK.ZENZAI) * SUM(NVL(MOVTANKA.IDKIN, SYOHN.DKIN))) END AS DKIN_03")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 4 THEN TRUNC(SUM(KC_HONZAIWK.ZENZAI) * SUM(NVL(MOVTANKA.IDKIN, SYOHN.DKIN))) END AS DKIN_04")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 5 THEN TRUNC(SUM(KC_HONZAIWK.ZENZAI) * SUM(NVL(MOVTANKA.IDKIN, SYOHN.DKIN))) END AS DKIN_05")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 6 THEN TRUNC(SUM(KC_HONZAIWK.ZENZAI) * SUM(NVL(MOVTANKA.IDKIN, SYOHN.DKIN))) END AS DKIN_06")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 7 THEN TRUNC(SUM(KC_HONZAIWK.ZENZAI) * SUM(NVL(MOVTANKA.IDKIN, SYOHN.DKIN))) END AS DKIN_07")
        strSQL.AppendLine("                FROM KC_HONZAIWK")
        strSQL.AppendLine("                LEFT JOIN SYOHN")
        strSQL.AppendLine("                  ON KC_HONZAIWK.KAISYA = SYOHN.KAISYA")
        strSQL.AppendLine("                 AND KC_HONZAIWK.TENPO = SYOHN.TENPO")
        strSQL.AppendLine("                 AND KC_HONZAIWK.JAN = SYOHN.CD")
        strSQL.AppendLine("                 AND SYOHN.CD <> 0")
        strSQL.AppendLine("                LEFT JOIN BUMON")
        strSQL.AppendLine("                  ON SYOHN.KAISYA = BUMON.KAISYA")
        strSQL.AppendLine("                 AND SYOHN.BUMON = BUMON.CD")
        ' Departments with ZKUBN 3 do not match, so their products fall to a null category and
        ' count in no column. Unlike the main query, these parts reach the department through
        ' SYOHN.BUMON.
        strSQL.AppendLine("                 AND BUMON.ZKUBN <> 3")
        strSQL.AppendLine("                LEFT JOIN BUNRI")
        strSQL.AppendLine("                  ON SYOHN.KAISYA = BUNRI.KAISYA")
        strSQL.AppendLine("                 AND BUMON.GRUP = BUNRI.CD")
        strSQL.AppendLine("                LEFT JOIN DBNRI")
        strSQL.AppendLine("                  ON SYOHN.KAISYA = DBNRI.KAISYA")
        strSQL.AppendLine("                 AND BUNRI.GRUP = DBNRI.CD")
        strSQL.AppendLine("                 AND DBNRI.CD BETWEEN :P_DAIBUNRUI_FROM AND :P_DAIBUNRUI_TO")
        strSQL.AppendLine("                LEFT JOIN MOVTANKA")
        strSQL.AppendLine("                  ON SYOHN.KAISYA = MOVTANKA.KAISYA")
        strSQL.AppendLine("                 AND KC_HONZAIWK.S_DATE = MOVTANKA.S_DATE")
        strSQL.AppendLine("                 AND SYOHN.CD = MOVTANKA.JAN")
        ' The company, store and dates are written into the SQL text; only the category and
        ' department ranges are bound.
        strSQL.AppendFormat("              WHERE KC_HONZAIWK.KAISYA = {0}", gintIni会社).AppendLine()
        ' These fragments end without a line break, so the next piece lands on the same line and
        ' must start with whitespace to keep the words apart, giving 'TENPO = n AND
        ' KC_HONZAIWK.S_DATE BETWEEN a AND b GROUP BY ...'.
        strSQL.AppendFormat("                AND KC_HONZAIWK.TENPO = {0}", TENPO)
        strSQL.AppendFormat("                AND KC_HONZAIWK.S_DATE BETWEEN {0} AND {1}", SDATEFrom, SDATETo)
        strSQL.AppendLine("               GROUP BY KC_HONZAIWK.KAISYA")
        strSQL.AppendLine("                , KC_HONZAIWK.S_DATE")
        strSQL.AppendLine("                , KC_HONZAIWK.TENPO")
        strSQL.AppendLine("                , KC_HONZAIWK.JAN")
        strSQL.AppendLine("                , DBNRI.CD")
        strSQL.AppendLine("             ) ZAIKO")
        strSQL.AppendLine("      UNION ALL")

        '仕入・返品数
        strSQL.AppendLine("      SELECT '仕入・返品数' AS CALC_TYPE")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.UKIN_01), 0) AS UKIN_01")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.UKIN_02), 0) AS UKIN_02")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.UKIN_03), 0) AS UKIN_03")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.UKIN_04), 0) AS UKIN_04")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.UKIN_05), 0) AS UKIN_05")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.UKIN_06), 0) AS UKIN_06")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.UKIN_07), 0) AS UKIN_07")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.DKIN_01), 0) AS DKIN_01")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.DKIN_02), 0) AS DKIN_02")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.DKIN_03), 0) AS DKIN_03")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.DKIN_04), 0) AS DKIN_04")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.DKIN_05), 0) AS DKIN_05")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.DKIN_06), 0) AS DKIN_06")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.DKIN_07), 0) AS DKIN_07")
        ' Purchases and returns use SITZM.KOSU as stored; only rows with KUBN 1 or 2, MKUBN 0 or
        ' 2, a nonzero JAN, DELDATE 0 and a department in range count.
        strSQL.AppendLine("        FROM (SELECT CASE WHEN DBNRI.CD = 1 THEN SUM(SITZM.KOSU) * SUM(SYOHN.UKIN) END AS UKIN_01")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 2 THEN SUM(SITZM.KOSU) * SUM(SYOHN.UKIN) END AS UKIN_02")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 3 THEN SUM(SITZM.KOSU) * SUM(SYOHN.UKIN) END AS UKIN_03")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 4 THEN SUM(SITZM.KOSU) * SUM(SYOHN.UKIN) END AS UKIN_04")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 5 THEN SUM(SITZM.KOSU) * SUM(SYOHN.UKIN) END AS UKIN_05")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 6 THEN SUM(SITZM.KOSU) * SUM(SYOHN.UKIN) END AS UKIN_06")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 7 THEN SUM(SITZM.KOSU) * SUM(SYOHN.UKIN) END AS UKIN_07")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 1 THEN TRUNC(SUM(SITZM.KOSU) * SUM(NVL(MOVTANKA.IDKIN, SYOHN.DKIN))) END AS DKIN_01")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 2 THEN TRUNC(SUM(SITZM.KOSU) * SUM(NVL(MOVTANKA.IDKIN, SYOHN.DKIN))) END AS DKIN_02")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 3 THEN TRUNC(SUM(SITZM.KOSU) * SUM(NVL(MOVTANKA.IDKIN, SYOHN.DKIN))) END AS DKIN_03")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 4 THEN TRUNC(SUM(SITZM.KOSU) * SUM(NVL(MOVTANKA.IDKIN, SYOHN.DKIN))) END AS DKIN_04")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 5 THEN TRUNC(SUM(SITZM.KOSU) * SUM(NVL(MOVTANKA.IDKIN, SYOHN.DKIN))) END AS DKIN_05")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 6 THEN TRUNC(SUM(SITZM.KOSU) * SUM(NVL(MOVTANKA.IDKIN, SYOHN.DKIN))) END AS DKIN_06")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 7 THEN TRUNC(SUM(SITZM.KOSU) * SUM(NVL(MOVTANKA.IDKIN, SYOHN.DKIN))) END AS DKIN_07")
        strSQL.AppendLine("                FROM SITZM")
        strSQL.AppendLine("                LEFT JOIN SYOHN")
        strSQL.AppendLine("                  ON SITZM.KAISYA = SYOHN.KAISYA")
        strSQL.AppendLine("                 AND SITZM.TENPO = SYOHN.TENPO")
        strSQL.AppendLine("                 AND SITZM.JAN = SYOHN.CD")
        strSQL.AppendLine("                 AND SYOHN.CD <> 0")
        strSQL.AppendLine("                LEFT JOIN BUMON")
        strSQL.AppendLine("                  ON SYOHN.KAISYA = BUMON.KAISYA")
        strSQL.AppendLine("                 AND SYOHN.BUMON = BUMON.CD")
        strSQL.AppendLine("                 AND BUMON.ZKUBN <> 3")
        strSQL.AppendLine("                LEFT JOIN BUNRI")
        strSQL.AppendLine("                  ON SYOHN.KAISYA = BUNRI.KAISYA")
        strSQL.AppendLine("                 AND BUMON.GRUP = BUNRI.CD")
        strSQL.AppendLine("                LEFT JOIN DBNRI")
        strSQL.AppendLine("                  ON SYOHN.KAISYA = DBNRI.KAISYA")
        strSQL.AppendLine("                 AND BUNRI.GRUP = DBNRI.CD")
        strSQL.AppendLine("                 AND DBNRI.CD BETWEEN :P_DAIBUNRUI_FROM AND :P_DAIBUNRUI_TO")
        strSQL.AppendLine("                LEFT JOIN MOVTANKA")
        strSQL.AppendLine("                  ON SYOHN.KAISYA = MOVTANKA.KAISYA")
        strSQL.AppendLine("                 AND SITZM.S_DATE = MOVTANKA.S_DATE")
        strSQL.AppendLine("                 AND SYOHN.CD = MOVTANKA.JAN")
        strSQL.AppendFormat("              WHERE SITZM.KAISYA = {0}", gintIni会社).AppendLine()
        strSQL.AppendFormat("                AND (SITZM.KUBN = {0} OR SITZM.KUBN = {1})", 1, 2)
        strSQL.AppendFormat("                AND (SITZM.MKUBN = {0} OR SITZM.MKUBN = {1})", 0, 2)
        strSQL.AppendFormat("                AND SITZM.JAN <> {0}", 0)
        strSQL.AppendFormat("                AND SITZM.DELDATE = {0}", 0)
        strSQL.AppendLine("                AND SITZM.BUMON BETWEEN :P_BUMON_FROM AND :P_BUMON_TO")
        strSQL.AppendFormat("                AND SITZM.TENPO = {0}", TENPO)
        strSQL.AppendFormat("                AND SITZM.S_DATE BETWEEN {0} AND {1}", SDATEFrom, SDATETo)
        strSQL.AppendLine("               GROUP BY SITZM.KAISYA")
        strSQL.AppendLine("                , SITZM.S_DATE")
        strSQL.AppendLine("                , SITZM.TENPO")
        strSQL.AppendLine("                , SITZM.JAN")
        strSQL.AppendLine("                , SITZM.KUBN")
        strSQL.AppendLine("                , SITZM.MKUBN")
        strSQL.AppendLine("                , DBNRI.CD")
        strSQL.AppendLine("             ) ZAIKO")
        strSQL.AppendLine("")
        strSQL.AppendLine("      UNION ALL")

        '移動・振替
        strSQL.AppendLine("      SELECT '移動・振替数' AS CALC_TYPE")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.UKIN_01), 0) AS UKIN_01")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.UKIN_02), 0) AS UKIN_02")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.UKIN_03), 0) AS UKIN_03")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.UKIN_04), 0) AS UKIN_04")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.UKIN_05), 0) AS UKIN_05")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.UKIN_06), 0) AS UKIN_06")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.UKIN_07), 0) AS UKIN_07")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.DKIN_01), 0) AS DKIN_01")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.DKIN_02), 0) AS DKIN_02")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.DKIN_03), 0) AS DKIN_03")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.DKIN_04), 0) AS DKIN_04")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.DKIN_05), 0) AS DKIN_05")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.DKIN_06), 0) AS DKIN_06")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.DKIN_07), 0) AS DKIN_07")
        ' Transfers use IDOTZ.KOSU as stored, from rows with KUBN 1, 2, 11 or 12 and MKUBN 0 or 2,
        ' under the same JAN, DELDATE and department conditions.
        strSQL.AppendLine("        FROM (SELECT CASE WHEN DBNRI.CD = 1 THEN SUM(IDOTZ.KOSU) * SUM(SYOHN.UKIN) END AS UKIN_01")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 2 THEN SUM(IDOTZ.KOSU) * SUM(SYOHN.UKIN) END AS UKIN_02")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 3 THEN SUM(IDOTZ.KOSU) * SUM(SYOHN.UKIN) END AS UKIN_03")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 4 THEN SUM(IDOTZ.KOSU) * SUM(SYOHN.UKIN) END AS UKIN_04")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 5 THEN SUM(IDOTZ.KOSU) * SUM(SYOHN.UKIN) END AS UKIN_05")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 6 THEN SUM(IDOTZ.KOSU) * SUM(SYOHN.UKIN) END AS UKIN_06")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 7 THEN SUM(IDOTZ.KOSU) * SUM(SYOHN.UKIN) END AS UKIN_07")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 1 THEN TRUNC(SUM(IDOTZ.KOSU) * SUM(NVL(MOVTANKA.IDKIN, SYOHN.DKIN))) END AS DKIN_01")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 2 THEN TRUNC(SUM(IDOTZ.KOSU) * SUM(NVL(MOVTANKA.IDKIN, SYOHN.DKIN))) END AS DKIN_02")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 3 THEN TRUNC(SUM(IDOTZ.KOSU) * SUM(NVL(MOVTANKA.IDKIN, SYOHN.DKIN))) END AS DKIN_03")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 4 THEN TRUNC(SUM(IDOTZ.KOSU) * SUM(NVL(MOVTANKA.IDKIN, SYOHN.DKIN))) END AS DKIN_04")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 5 THEN TRUNC(SUM(IDOTZ.KOSU) * SUM(NVL(MOVTANKA.IDKIN, SYOHN.DKIN))) END AS DKIN_05")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 6 THEN TRUNC(SUM(IDOTZ.KOSU) * SUM(NVL(MOVTANKA.IDKIN, SYOHN.DKIN))) END AS DKIN_06")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 7 THEN TRUNC(SUM(IDOTZ.KOSU) * SUM(NVL(MOVTANKA.IDKIN, SYOHN.DKIN))) END AS DKIN_07")
        strSQL.AppendLine("                FROM IDOTZ")
        strSQL.AppendLine("                LEFT JOIN SYOHN")
        strSQL.AppendLine("                  ON IDOTZ.KAISYA = SYOHN.KAISYA")
        strSQL.AppendLine("                 AND IDOTZ.TENPO = SYOHN.TENPO")
        strSQL.AppendLine("                 AND IDOTZ.JAN = SYOHN.CD")
        strSQL.AppendLine("                 AND SYOHN.CD <> 0")
        strSQL.AppendLine("                LEFT JOIN BUMON")
        strSQL.AppendLine("                  ON SYOHN.KAISYA = BUMON.KAISYA")
        strSQL.AppendLine("                 AND SYOHN.BUMON = BUMON.CD")
        strSQL.AppendLine("                 AND BUMON.ZKUBN <> 3")
        strSQL.AppendLine("                LEFT JOIN BUNRI")
        strSQL.AppendLine("                  ON SYOHN.KAISYA = BUNRI.KAISYA")
        strSQL.AppendLine("                 AND BUMON.GRUP = BUNRI.CD")
        strSQL.AppendLine("                LEFT JOIN DBNRI")
        strSQL.AppendLine("                  ON SYOHN.KAISYA = DBNRI.KAISYA")
        strSQL.AppendLine("                 AND BUNRI.GRUP = DBNRI.CD")
        strSQL.AppendLine("                 AND DBNRI.CD BETWEEN :P_DAIBUNRUI_FROM AND :P_DAIBUNRUI_TO")
        strSQL.AppendLine("                LEFT JOIN MOVTANKA")
        strSQL.AppendLine("                  ON SYOHN.KAISYA = MOVTANKA.KAISYA")
        strSQL.AppendLine("                 AND IDOTZ.S_DATE = MOVTANKA.S_DATE")
        strSQL.AppendLine("                 AND SYOHN.CD = MOVTANKA.JAN")
        strSQL.AppendFormat("              WHERE IDOTZ.KAISYA = {0}", gintIni会社).AppendLine()
        strSQL.AppendFormat("                AND (IDOTZ.KUBN = {0} OR IDOTZ.KUBN = {1} OR IDOTZ.KUBN = {2} OR IDOTZ.KUBN = {3})", 1, 2, 11, 12)
        strSQL.AppendFormat("                AND (IDOTZ.MKUBN = {0} OR IDOTZ.MKUBN = {1})", 0, 2)
        strSQL.AppendFormat("                AND IDOTZ.JAN <> {0}", 0)
        strSQL.AppendFormat("                AND IDOTZ.DELDATE = {0}", 0)
        strSQL.AppendLine("                AND IDOTZ.BUMON BETWEEN :P_BUMON_FROM AND :P_BUMON_TO")
        strSQL.AppendFormat("                AND IDOTZ.TENPO = {0}", TENPO)
        strSQL.AppendFormat("                AND IDOTZ.S_DATE BETWEEN {0} AND {1}", SDATEFrom, SDATETo)
        strSQL.AppendLine("               GROUP BY IDOTZ.KAISYA")
        strSQL.AppendLine("                      , IDOTZ.S_DATE")
        strSQL.AppendLine("                      , IDOTZ.TENPO")
        strSQL.AppendLine("                      , IDOTZ.JAN")
        strSQL.AppendLine("                      , IDOTZ.KUBN")
        strSQL.AppendLine("                      , IDOTZ.MKUBN")
        strSQL.AppendLine("                      , DBNRI.CD")
        strSQL.AppendLine("             ) ZAIKO")
        strSQL.AppendLine("")
        strSQL.AppendLine("      UNION ALL")

        '売上・返品数
        strSQL.AppendLine("      SELECT '売上・返品数' AS CALC_TYPE")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.UKIN_01), 0) AS UKIN_01")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.UKIN_02), 0) AS UKIN_02")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.UKIN_03), 0) AS UKIN_03")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.UKIN_04), 0) AS UKIN_04")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.UKIN_05), 0) AS UKIN_05")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.UKIN_06), 0) AS UKIN_06")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.UKIN_07), 0) AS UKIN_07")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.DKIN_01), 0) AS DKIN_01")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.DKIN_02), 0) AS DKIN_02")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.DKIN_03), 0) AS DKIN_03")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.DKIN_04), 0) AS DKIN_04")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.DKIN_05), 0) AS DKIN_05")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.DKIN_06), 0) AS DKIN_06")
        strSQL.AppendLine("           , NVL(SUM(ZAIKO.DKIN_07), 0) AS DKIN_07")
        ' Sales quantities are negated so the outer SUM subtracts them from the count and
        ' purchases; KUBN 1 or 2 and MKUBN 0, 2 or 4 are accepted here.
        strSQL.AppendLine("        FROM (SELECT CASE WHEN DBNRI.CD = 1 THEN SUM(URTZM.KOSU * -1) * SUM(SYOHN.UKIN) END AS UKIN_01")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 2 THEN SUM(URTZM.KOSU * -1) * SUM(SYOHN.UKIN) END AS UKIN_02")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 3 THEN SUM(URTZM.KOSU * -1) * SUM(SYOHN.UKIN) END AS UKIN_03")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 4 THEN SUM(URTZM.KOSU * -1) * SUM(SYOHN.UKIN) END AS UKIN_04")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 5 THEN SUM(URTZM.KOSU * -1) * SUM(SYOHN.UKIN) END AS UKIN_05")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 6 THEN SUM(URTZM.KOSU * -1) * SUM(SYOHN.UKIN) END AS UKIN_06")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 7 THEN SUM(URTZM.KOSU * -1) * SUM(SYOHN.UKIN) END AS UKIN_07")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 1 THEN TRUNC(SUM(URTZM.KOSU * -1) * SUM(NVL(MOVTANKA.IDKIN, SYOHN.DKIN))) END AS DKIN_01")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 2 THEN TRUNC(SUM(URTZM.KOSU * -1) * SUM(NVL(MOVTANKA.IDKIN, SYOHN.DKIN))) END AS DKIN_02")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 3 THEN TRUNC(SUM(URTZM.KOSU * -1) * SUM(NVL(MOVTANKA.IDKIN, SYOHN.DKIN))) END AS DKIN_03")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 4 THEN TRUNC(SUM(URTZM.KOSU * -1) * SUM(NVL(MOVTANKA.IDKIN, SYOHN.DKIN))) END AS DKIN_04")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 5 THEN TRUNC(SUM(URTZM.KOSU * -1) * SUM(NVL(MOVTANKA.IDKIN, SYOHN.DKIN))) END AS DKIN_05")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 6 THEN TRUNC(SUM(URTZM.KOSU * -1) * SUM(NVL(MOVTANKA.IDKIN, SYOHN.DKIN))) END AS DKIN_06")
        strSQL.AppendLine("                   , CASE WHEN DBNRI.CD = 7 THEN TRUNC(SUM(URTZM.KOSU * -1) * SUM(NVL(MOVTANKA.IDKIN, SYOHN.DKIN))) END AS DKIN_07")
        strSQL.AppendLine("                FROM URTZM")
        strSQL.AppendLine("                LEFT JOIN SYOHN")
        strSQL.AppendLine("                  ON URTZM.KAISYA = SYOHN.KAISYA")
        strSQL.AppendLine("                 AND URTZM.TENPO = SYOHN.TENPO")
        strSQL.AppendLine("                 AND URTZM.JAN = SYOHN.CD")
        strSQL.AppendLine("                 AND SYOHN.CD <> 0")
        strSQL.AppendLine("                LEFT JOIN BUMON")
        strSQL.AppendLine("                  ON SYOHN.KAISYA = BUMON.KAISYA")
        strSQL.AppendLine("                 AND SYOHN.BUMON = BUMON.CD")
        strSQL.AppendLine("                 AND BUMON.ZKUBN <> 3")
        strSQL.AppendLine("                LEFT JOIN BUNRI")
        strSQL.AppendLine("                  ON SYOHN.KAISYA = BUNRI.KAISYA")
        strSQL.AppendLine("                 AND BUMON.GRUP = BUNRI.CD")
        strSQL.AppendLine("                LEFT JOIN DBNRI")
        strSQL.AppendLine("                  ON SYOHN.KAISYA = DBNRI.KAISYA")
        strSQL.AppendLine("                 AND BUNRI.GRUP = DBNRI.CD")
        strSQL.AppendLine("                 AND DBNRI.CD BETWEEN :P_DAIBUNRUI_FROM AND :P_DAIBUNRUI_TO")
        strSQL.AppendLine("                LEFT JOIN MOVTANKA")
        strSQL.AppendLine("                  ON SYOHN.KAISYA = MOVTANKA.KAISYA")
        strSQL.AppendLine("                 AND URTZM.S_DATE = MOVTANKA.S_DATE")
        strSQL.AppendLine("                 AND SYOHN.CD = MOVTANKA.JAN")
        strSQL.AppendFormat("              WHERE URTZM.KAISYA = {0}", gintIni会社).AppendLine()
        strSQL.AppendFormat("                AND (URTZM.KUBN = {0} OR URTZM.KUBN = {1})", 1, 2)
        strSQL.AppendFormat("                AND (URTZM.MKUBN = {0} OR URTZM.MKUBN = {1} OR URTZM.MKUBN = {2})", 0, 2, 4)
        strSQL.AppendFormat("                AND URTZM.JAN <> {0}", 0)
        strSQL.AppendFormat("                AND URTZM.DELDATE = {0}", 0)
        strSQL.AppendLine("                AND URTZM.BUMON BETWEEN :P_BUMON_FROM AND :P_BUMON_TO")
        strSQL.AppendFormat("                AND URTZM.TENPO = {0}", TENPO)
        strSQL.AppendFormat("                AND URTZM.S_DATE BETWEEN {0} AND {1}", SDATEFrom, SDATETo)
        strSQL.AppendLine("               GROUP BY URTZM.KAISYA")
        strSQL.AppendLine("                      , URTZM.S_DATE")
        strSQL.AppendLine("                      , URTZM.TENPO")
        strSQL.AppendLine("                      , URTZM.JAN")
        strSQL.AppendLine("                      , URTZM.KUBN")
        strSQL.AppendLine("                      , URTZM.MKUBN")
        strSQL.AppendLine("                      , DBNRI.CD")
        strSQL.AppendLine("             ) ZAIKO")
        ' Closes the UNION ALL whose four rows the first SELECT sums.
        strSQL.AppendLine("      ) ZAIKO")

        Return strSQL.ToString

    End Function

    ''' <summary>
    ''' Returns the one-row table of category names for the report header, or Nothing on failure.
    ''' Building its SQL runs no query, so the two range parameters can be added right after it.
    ''' </summary>
    Private Function fncGetDBNRIData() As DataTable

        Dim dt As New DataTable

        Dim strSQL As String = fncGetDBNRIDataSQL()

        sbAddParameter("P_DAIBUNRUI_FROM", gSearchInfo.DaibunruiFrom)
        sbAddParameter("P_DAIBUNRUI_TO", gSearchInfo.DaibunruiTo)

        If fncSQL_Read(strSQL, dt) Then

            Return dt.Copy

        Else

            Return Nothing

        End If

    End Function

    ''' <summary>
    ''' Pivots category names into TITLE_01 to TITLE_07 by code: each DBNRI row fills only its own
    ''' column, and MAX picks the one non-null name per column. Without GROUP BY the result is one
    ''' row even when nothing matches, with null titles. A null name becomes one space, so a
    ''' matching code always yields a non-null title.
    ''' </summary>
    Private Function fncGetDBNRIDataSQL() As String

        Dim strSQL As New StringBuilder

        strSQL.AppendLine("SELECT '店舗名称' AS TITLE_00")
        strSQL.AppendLine("     , MAX(DBNRI.TITLE_01) AS TITLE_01")
        strSQL.AppendLine("     , MAX(DBNRI.TITLE_02) AS TITLE_02")
        strSQL.AppendLine("     , MAX(DBNRI.TITLE_03) AS TITLE_03")
        strSQL.AppendLine("     , MAX(DBNRI.TITLE_04) AS TITLE_04")
        strSQL.AppendLine("     , MAX(DBNRI.TITLE_05) AS TITLE_05")
        strSQL.AppendLine("     , MAX(DBNRI.TITLE_06) AS TITLE_06")
        strSQL.AppendLine("     , MAX(DBNRI.TITLE_07) AS TITLE_07")
        strSQL.AppendLine("  FROM (SELECT CASE WHEN DBNRI.CD = 1 THEN NVL(DBNRI.NM, ' ') END AS TITLE_01")
        strSQL.AppendLine("             , CASE WHEN DBNRI.CD = 2 THEN NVL(DBNRI.NM, ' ') END AS TITLE_02")
        strSQL.AppendLine("             , CASE WHEN DBNRI.CD = 3 THEN NVL(DBNRI.NM, ' ') END AS TITLE_03")
        strSQL.AppendLine("             , CASE WHEN DBNRI.CD = 4 THEN NVL(DBNRI.NM, ' ') END AS TITLE_04")
        strSQL.AppendLine("             , CASE WHEN DBNRI.CD = 5 THEN NVL(DBNRI.NM, ' ') END AS TITLE_05")
        strSQL.AppendLine("             , CASE WHEN DBNRI.CD = 6 THEN NVL(DBNRI.NM, ' ') END AS TITLE_06")
        strSQL.AppendLine("             , CASE WHEN DBNRI.CD = 7 THEN NVL(DBNRI.NM, ' ') END AS TITLE_07")
        strSQL.AppendLine("          FROM DBNRI")
        strSQL.AppendFormat("         WHERE KAISYA = {0}", gintIni会社).AppendLine()
        strSQL.AppendLine("           AND DBNRI.CD BETWEEN :P_DAIBUNRUI_FROM AND :P_DAIBUNRUI_TO")
        strSQL.AppendLine("       ) DBNRI")

        Return strSQL.ToString

    End Function

    ''' <summary>
    ''' Takes the next value of the print sequence, or 1 if the read fails; each call advances the
    ''' sequence.
    ''' </summary>
    Private Function fncGetPrintSEQ() As Integer

        Dim dt As New DataTable

        If fncSQL_Read(fncGetPrintSEQDataSQL, dt) Then

            Return CInt(dt.Rows(0)("NEXTVAL"))

        Else

            Return 1

        End If

    End Function

    Private Function fncGetPrintSEQDataSQL() As String

        Dim strSQL As New StringBuilder

        strSQL.Append("SELECT PRINTSEQ_999.NEXTVAL FROM DUAL")

        Return strSQL.ToString

    End Function

#End Region

#Region " SQL実行処理 "

    ''' <summary>
    ''' Queues a named parameter on the shared command. BindByName makes Oracle match ':NAME'
    ''' placeholders by name rather than position, so order does not matter and one parameter serves
    ''' every repeat of its name. It stays until the next fncSQL_Read clears it.
    ''' </summary>
    Private Sub sbAddParameter(ByVal strName As String, ByVal objValue As Object)

        mcmdMate.BindByName = True
        mcmdMate.Parameters.Add(strName, objValue)

    End Sub

    ''' <summary>
    ''' Runs a SELECT on the shared command and the helper's connection and loads the rows into dt.
    ''' Returns True only when at least one row came back; an empty result and an error both give
    ''' False, and only errors are logged. The Finally always clears the parameters and closes the
    ''' reader, so each read consumes exactly the parameters added since the previous one.
    ''' </summary>
    Private Function fncSQL_Read(ByVal strSQL As String, ByRef dt As DataTable) As Boolean

        Dim dr As OracleDataReader = Nothing
        Dim strFunctionName As String

        '関数名取得
        Dim sTrace As New System.Diagnostics.StackTrace
        ' Frame 1 is the method that called this one; its name goes into the error log.
        strFunctionName = sTrace.GetFrame(1).GetMethod.Name
        Try

            With mcmdMate
                .CommandText = strSQL
                .Connection = mobjCommDB.mcnnMate
            End With

            dr = mcmdMate.ExecuteReader

            If dr.HasRows Then

                ' Rows are loaded into the caller's table as unchanged rows; when dt has no
                ' columns yet, they are taken from the reader.
                dt.Load(dr, LoadOption.OverwriteChanges)

                Return True

            Else

                Return False

            End If

        Catch ex As Exception

            ' The SQL is logged on one line: newlines are removed and each pair of spaces dropped,
            ' so 'DISTINCT', a newline and seven spaces before 'NVL' read 'DISTINCT NVL'.
            gobjCommDB.psbログ出力ERR(gstrPGMID, String.Format("データの取得に失敗しました。【 {0} 】SQL:【 {1} 】", strFunctionName, strSQL.Replace(Environment.NewLine, "").Replace("  ", "")), Nothing)
            gobjCommDB.psbログ出力ERR(gstrPGMID, ex.Message, Nothing)

            Return False

        Finally

            ' Runs after the return value is set, so even a successful read leaves the command
            ' with no parameters.
            mcmdMate.Parameters.Clear()
            If dr IsNot Nothing Then dr.Close()

        End Try

    End Function

    ''' <summary>
    ''' Runs a non-query on the shared command under mtrnOracle and returns True on success;
    ''' failures are logged with the SQL and return False. Unlike fncSQL_Read it leaves the
    ''' command's parameters in place, so any added before a write remain until the next read.
    ''' </summary>
    Private Function fncSQL_Write(ByVal strSQL As String) As Boolean

        Dim strFunctionName As String

        '関数名取得
        Dim sTrace As New System.Diagnostics.StackTrace
        strFunctionName = sTrace.GetFrame(1).GetMethod.Name

        Try

            mcmdMate.Transaction = mtrnOracle

            With mcmdMate
                .CommandType = CommandType.Text
                .Connection = mobjCommDB.mcnnMate
                .CommandText = strSQL
            End With

            mcmdMate.ExecuteNonQuery()

            Return True

        Catch ex As Exception

            gobjCommDB.psbログ出力ERR(gstrPGMID, String.Format("データの取得に失敗しました。【 {0} 】SQL:【 {1} 】", strFunctionName, strSQL.Replace(Environment.NewLine, "").Replace("  ", "")), Nothing)
            gobjCommDB.psbログ出力ERR(gstrPGMID, ex.Message, Nothing)

            Return False

        End Try

    End Function

#End Region

End Class
