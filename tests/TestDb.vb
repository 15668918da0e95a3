Imports Oracle.DataAccess.Client

''' <summary>Test data in the program's database, reached through its own settings and client.</summary>
Public Module TestDb

    Private ReadOnly tables() As String = {"TENPO", "DBNRI", "BUNRI", "BUMON", "SYOHN", "ZAITZ", "KC_HONZAIWK",
                                           "SITZM", "IDOTZ", "URTZM", "MOVTANKA", "TANRI"}
    Private ReadOnly connection As OracleConnection = OpenConnection()

    Private Function OpenConnection() As OracleConnection
        Dim cmn As New clsCommDB.mclsCommDB With {.mstrPATH = AppDomain.CurrentDomain.BaseDirectory, .mbln起動終了No_Log = True}
        cmn.pfc共通開始(True)
        cmn.pfcDBOpen()
        Return cmn.mcnnMate
    End Function

    Private Sub Execute(sql As String, values() As Object)
        Dim cmd As New OracleCommand With {.Connection = connection, .CommandText = sql, .BindByName = True}
        For i As Integer = 0 To values.Length - 1
            cmd.Parameters.Add("P" & i, values(i))
        Next
        cmd.ExecuteNonQuery()
    End Sub

    ''' <summary>Empties every table that the program reads.</summary>
    Public Sub ClearAll()
        For Each table In tables
            Execute("DELETE FROM " & table, {})
        Next
    End Sub

    ''' <summary>Inserts one row: Insert("TENPO", "KAISYA,CD,NM", 1, 10, "本店").</summary>
    Public Sub Insert(table As String, columns As String, ParamArray values() As Object)
        Dim names = Enumerable.Range(0, values.Length).Select(Function(i) ":P" & i)
        Execute(String.Format("INSERT INTO {0} ({1}) VALUES ({2})", table, columns, String.Join(",", names)), values)
    End Sub

    ''' <summary>Store, department and category masters: category c, class c * 10, department c * 100.</summary>
    Public Sub InsertMasters(company As Integer, stores As Integer, categories As Integer)
        For s As Integer = 1 To stores
            Insert("TENPO", "KAISYA,CD,NM", company, s, "店舗" & s)
        Next
        For c As Integer = 1 To categories
            Insert("DBNRI", "KAISYA,CD,NM", company, c, "大分類" & c)
            Insert("BUNRI", "KAISYA,CD,NM,GRUP", company, c * 10, "分類" & c, c)
            Insert("BUMON", "KAISYA,CD,NM,GRUP,ZKUBN", company, c * 100, "部門" & c, c * 10, 0)
        Next
    End Sub

    ''' <summary>Stores 1 and 2; category 1 (department 100) and 2 (department 200); items 4901 and 4902 in both stores.</summary>
    Public Sub InsertItems()
        ClearAll()
        InsertMasters(1, 2, 2)
        For tenpo As Integer = 1 To 2
            Insert("SYOHN", "KAISYA,TENPO,CD,BUMON,UKIN,DKIN", 1, tenpo, 4901, 100, 150, 100.5D)
            Insert("SYOHN", "KAISYA,TENPO,CD,BUMON,UKIN,DKIN", 1, tenpo, 4902, 200, 300, 200)
        Next
    End Sub

    ''' <summary>InsertItems, and store 1's stock on 2026/12/01: 3 of 4901, 2 of 4902 (moving cost 180).</summary>
    Public Sub InsertSnapshot()
        InsertItems()
        Insert("ZAITZ", "KAISYA,TENPO,S_DATE,JAN,BUMON,TAKOSU", 1, 1, 20261201, 4901, 100, 3)
        Insert("ZAITZ", "KAISYA,TENPO,S_DATE,JAN,BUMON,TAKOSU", 1, 1, 20261201, 4902, 200, 2)
        Insert("MOVTANKA", "KAISYA,S_DATE,JAN,IDKIN", 1, 20261201, 4902, 180)
    End Sub

End Module
