' Stand-in for the maker's master search dialog (frmMASTER_GET), which can't be had.
Imports Oracle.DataAccess.Client

Public Class mfrmMASTER_GET
    Inherits Form

    Public mcnnMate As OracleConnection
    Public mobjCmn As clsCommDB.mclsCommDB
    Public mintInMaster As Integer
    Public mintInKaisya As Integer
    Public mblnInCond1_Flag As Boolean
    Public mstrInCond1_Name As String
    Public mlngInCond1_From As Long
    Public mlngInCond1_To As Long

    Public mblnOutFlag As Boolean
    Public mlngOutCD As Long
    Public mstrOutNM As String

End Class
