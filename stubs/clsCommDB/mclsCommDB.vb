' Stand-in for the maker's common class library (clsCommDB), which can't be had: the common
' settings file, the database connection, the save dialog, the CSV file and the log, written from
' what this program's code calls.
Imports System.IO
Imports System.Xml.Serialization
Imports Oracle.DataAccess.Client

Public Class mclsCommDB

    Public Const C_FILE_共通初期設定 As String = "共通初期設定.xml"

    ''' <summary>The common settings file, under the program's INI folder.</summary>
    Public Structure XmlData
        Dim Xml会社 As String
        Dim Xml店舗 As String
        Dim Xml名称 As String
        Dim Xml端末 As String
        Dim Xml端末名称 As String
        Dim Xml担当者 As String
        Dim Xml複数起動 As String
        Dim Xmlオラクル As String
        Dim XmlCSV_READ_PATH As String
        Dim XmlCSV_READ_PATHLast As String
        Dim XmlCSV_READ_Last As String
        Dim XmlCSV_WRITE_PATH As String
        Dim XmlCSV_WRITE_PATHLast As String
        Dim XmlCSV_WRITE_Last As String
        Dim XmlEXCEL_PATH As String
        Dim XmlPDF_PATH As String
        Dim XmlLOG_PATH As String
        Dim XmlLOG As String
        Dim Xml端末Level As String
        Dim Xml担当Level As String
        Dim XmlメンテMode As String
        Dim Xml実行チェック As String
        Dim XmlSuperPassWord As String
        Dim XmlPrintNo As String
        Dim Xml検索 As String
        Dim Xml処理店舗 As String
        Dim Xmlプリンター As String
        Dim Xml週開始曜日 As String
        Dim XmlTotalPage As String
        Dim Xml画面解像度 As String
    End Structure

    Public Xml初期設定 As XmlData
    Public mstrPATH As String
    Public mbln起動終了No_Log As Boolean
    Public mcnnMate As New OracleConnection

    Public mintSYSDATE As Integer
    Public mintSYSDATE_Time As Integer

    Public mstrCSV_Write_Title As String
    Public mstrCSV_Write_Path As String
    Public mstrCSV_Write_Name As String
    Public mstrCSV_Write_Filter As String
    Public mstrCSV_Write_Filter_Chk As String
    Public mstrCSV_Write_File_Name As String
    ''' <summary>0 a file was chosen, 1 cancelled, 2 wrong extension, 9 error.</summary>
    Public mintCSV_Write_Status As Integer

    Private ReadOnly Property strSettingFile As String
        Get
            Return Path.Combine(mstrPATH, "INI", C_FILE_共通初期設定)
        End Get
    End Property

    ''' <summary>A folder of the settings, relative ones taken from the program's folder.</summary>
    Private Function fncFolder(strFolder As String) As String
        Dim strPath As String = Path.Combine(mstrPATH, If(strFolder, "").Replace("\"c, Path.DirectorySeparatorChar))
        Directory.CreateDirectory(strPath)
        Return strPath
    End Function

    Public Function pfc共通開始(blnFlag As Boolean) As Boolean
        Try
            Using fs As New FileStream(strSettingFile, FileMode.Open, FileAccess.Read)
                Xml初期設定 = CType(New XmlSerializer(GetType(XmlData)).Deserialize(fs), XmlData)
            End Using
        Catch ex As Exception
            Return False
        End Try
        If Not mbln起動終了No_Log Then psbログ出力("プログラム開始")
        Return True
    End Function

    Public Function pfcDBOpen() As Boolean
        Try
            If mcnnMate.State <> ConnectionState.Open Then
                mcnnMate.ConnectionString = Xml初期設定.Xmlオラクル
                mcnnMate.Open()
            End If
            Return True
        Catch ex As Exception
            psbログ出力ERR("", "データベース接続エラー", ex)
            Return False
        End Try
    End Function

    Public Function pfcGetSysdate() As Boolean
        Dim cmd As New OracleCommand With {
            .Connection = mcnnMate,
            .CommandText = "SELECT TO_CHAR(SYSDATE, 'YYYYMMDD') AS S_DATE, TO_CHAR(SYSDATE, 'HH24MISS') AS S_TIME FROM DUAL"}
        Try
            Dim dr As OracleDataReader = cmd.ExecuteReader()
            dr.Read()
            mintSYSDATE = CInt(dr("S_DATE"))
            mintSYSDATE_Time = CInt(dr("S_TIME"))
            Return True
        Catch ex As Exception
            psbログ出力ERR("", "システム日付取得エラー", ex)
            Return False
        End Try
    End Function

    Public Sub psb共通終了()
        Try
            Using fs As New FileStream(strSettingFile, FileMode.Create, FileAccess.Write)
                Call New XmlSerializer(GetType(XmlData)).Serialize(fs, Xml初期設定)
            End Using
        Catch ex As Exception
            psbログ出力ERR("", "共通初期設定の書込みエラー", ex)
        End Try
        If Not mbln起動終了No_Log Then psbログ出力("プログラム終了")
    End Sub

    ''' <summary>Asks for the file to write, in a save dialog.</summary>
    Public Function pfcCSV_Write_Main() As Boolean
        Try
            Using dlg As New SaveFileDialog
                dlg.Title = mstrCSV_Write_Title
                dlg.InitialDirectory = fncFolder(mstrCSV_Write_Path)
                dlg.FileName = mstrCSV_Write_Name
                dlg.Filter = mstrCSV_Write_Filter
                dlg.AddExtension = False
                If dlg.ShowDialog() <> DialogResult.OK Then
                    mintCSV_Write_Status = 1
                ElseIf String.Compare(Path.GetExtension(dlg.FileName), mstrCSV_Write_Filter_Chk, True) <> 0 Then
                    mintCSV_Write_Status = 2
                Else
                    mstrCSV_Write_File_Name = dlg.FileName
                    mstrCSV_Write_Path = Path.GetDirectoryName(dlg.FileName)
                    mintCSV_Write_Status = 0
                End If
            End Using
        Catch ex As Exception
            psbログ出力ERR("", mstrCSV_Write_Title, ex)
            mintCSV_Write_Status = 9
        End Try
        Return mintCSV_Write_Status = 0
    End Function

    ''' <summary>Writes the text to the chosen file, appended when blnAppend.</summary>
    Public Function pfcCSV_Write_Item(strPGMID As String, blnAppend As Boolean, strText As String) As Boolean
        Try
            Using sw As New StreamWriter(mstrCSV_Write_File_Name, blnAppend, New Text.UTF8Encoding(True))
                sw.Write(strText)
            End Using
            Return True
        Catch ex As Exception
            psbログ出力ERR(strPGMID, mstrCSV_Write_File_Name, ex)
            Return False
        End Try
    End Function

    Public Sub psbログ出力(strText As String)
        Try
            File.AppendAllText(Path.Combine(fncFolder(Xml初期設定.XmlLOG_PATH), Now.ToString("yyyyMMdd") & ".log"),
                               String.Format("{0:yyyy/MM/dd HH:mm:ss},{1},{2},{3}", Now, Xml初期設定.Xml端末, Xml初期設定.Xml担当者, strText) & vbCrLf)
        Catch
        End Try
    End Sub

    Public Sub psbログ出力ERR(strPGMID As String, strText As String, ex As Exception)
        psbログ出力(String.Format("ERR,{0},{1}{2}", strPGMID, strText, If(ex Is Nothing, "", "," & ex.Message)))
    End Sub

End Class
