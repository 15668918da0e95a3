' Stand-in for the maker's master search dialog (frmMASTER_GET), which can't be had: lists the
' company's stores (3), departments (5) or major categories (7) and returns the one chosen.
Imports Oracle.DataAccess.Client

Public Class mfrmMASTER_GET
    Inherits Form

    Public mcnnMate As OracleConnection
    Public mobjCmn As clsCommDB.mclsCommDB
    Public mintInMaster As Integer      '3:店舗 5:部門 7:大分類
    Public mintInKaisya As Integer
    ' The condition: for departments, the 分類 code (BUMON.GRUP) within From to To.
    Public mblnInCond1_Flag As Boolean
    Public mstrInCond1_Name As String
    Public mlngInCond1_From As Long
    Public mlngInCond1_To As Long

    Public mblnOutFlag As Boolean
    Public mlngOutCD As Long
    Public mstrOutNM As String

    Private WithEvents lvwList As New ListView With {.View = View.Details, .FullRowSelect = True, .MultiSelect = False,
                                                     .HideSelection = False, .Dock = DockStyle.Fill}
    Private ReadOnly lblCond As New Label With {.Dock = DockStyle.Top, .Height = 24, .TextAlign = ContentAlignment.MiddleLeft}
    Private WithEvents btnOK As New Button With {.Text = "選択"}
    Private ReadOnly btnCancel As New Button With {.Text = "取消", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Font = New Font(Font.FontFamily, 11)
        ClientSize = New Size(420, 420)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
        lvwList.Columns.Add("コード", 100, HorizontalAlignment.Right)
        lvwList.Columns.Add("名称", 290)
        Dim pnl As New Panel With {.Dock = DockStyle.Bottom, .Height = 44}
        btnOK.SetBounds(224, 8, 90, 30)
        btnCancel.SetBounds(322, 8, 90, 30)
        pnl.Controls.AddRange({btnOK, btnCancel})
        Controls.AddRange({lvwList, lblCond, pnl})
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        Dim strTable As String = "TENPO"
        Text = "店舗検索"
        If mintInMaster = 5 Then strTable = "BUMON" : Text = "部門検索"
        If mintInMaster = 7 Then strTable = "DBNRI" : Text = "大分類検索"
        Dim cmd As New OracleCommand With {.Connection = mcnnMate, .BindByName = True,
            .CommandText = "SELECT CD, NM FROM " & strTable & " WHERE KAISYA = :KAISYA" &
                           If(mblnInCond1_Flag, " AND GRUP BETWEEN :COND_FROM AND :COND_TO", "") & " ORDER BY CD"}
        cmd.Parameters.Add("KAISYA", mintInKaisya)
        lblCond.Visible = mblnInCond1_Flag
        If mblnInCond1_Flag Then
            cmd.Parameters.Add("COND_FROM", mlngInCond1_From)
            cmd.Parameters.Add("COND_TO", mlngInCond1_To)
            lblCond.Text = mstrInCond1_Name & mlngInCond1_From & " ～ " & mlngInCond1_To
        End If
        Try
            Dim dt As New DataTable
            dt.Load(cmd.ExecuteReader())
            For Each row As DataRow In dt.Rows
                lvwList.Items.Add(New ListViewItem({row("CD").ToString, row("NM").ToString}))
            Next
        Catch ex As Exception
            mobjCmn.psbログ出力ERR("", Text, ex)
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        If lvwList.Items.Count > 0 Then
            lvwList.Items(0).Selected = True
            lvwList.FocusedItem = lvwList.Items(0)
        End If
        ActiveControl = lvwList
        MyBase.OnLoad(e)
    End Sub

    ' Enter, the button or a double-click chooses the selected row; Esc or 取消 leaves mblnOutFlag False.
    Private Sub subChoose() Handles btnOK.Click, lvwList.ItemActivate
        If lvwList.SelectedItems.Count = 0 Then Exit Sub
        mblnOutFlag = True
        mlngOutCD = CLng(lvwList.SelectedItems(0).Text)
        mstrOutNM = lvwList.SelectedItems(0).SubItems(1).Text
        DialogResult = DialogResult.OK
    End Sub

End Class
