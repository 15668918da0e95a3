' Stand-in for the maker's input text box (NnsTextBox), which can't be had: digits only (or a
' date), the range or date check on leaving, Enter to the next field and select-all on focus.
Imports System.ComponentModel
Imports System.Globalization

Public Class NnsTextBox
    Inherits TextBox

    Public Enum CHAR_MODE
        NORMAL
    End Enum

    Public Enum USE_MODE
        NNS_NORMAL  '数値
        NNS_DATE    '日付(0000/00/00)
    End Enum

    ' Shared by every box: off, a wrong value no longer keeps focus (the form turns it off for F1/F3).
    Public Shared NnsExitCheckSh As Boolean = True

    Public Property NnsCharMode As CHAR_MODE
    Public Property NnsDecimal As Short
    Public Property NnsDefault As String
    Public Property NnsErrValue As Boolean
    Public Property NnsExitCheck As Boolean
    Public Property NnsFormat As String
    Public Property NnsMaxByte As Short
    Public Property NnsMaxValue As Decimal
    Public Property NnsMinValue As Decimal
    Public Property NnsMode As USE_MODE
    Public Property NnsMsg As String
    Public Property NnsNextFocus As Boolean
    Public Property NnsOnlyChar As String
    Public Property NnsSelAll As Boolean
    Public Property Nnsﾏｲﾅｽ As Boolean

    ' Digits only; '/' in a date, '-' when Nnsﾏｲﾅｽ. Control keys (Backspace) pass.
    Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
        Dim strOK As String = "0123456789" & If(NnsMode = USE_MODE.NNS_DATE, "/", "") & If(Nnsﾏｲﾅｽ, "-", "")
        If Not Char.IsControl(e.KeyChar) AndAlso Not strOK.Contains(e.KeyChar) Then e.Handled = True
        MyBase.OnKeyPress(e)
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        If e.KeyCode = Keys.Enter AndAlso NnsNextFocus Then
            e.SuppressKeyPress = True
            Parent.SelectNextControl(Me, True, True, True, True)
        End If
    End Sub

    Private blnClickSelAll As Boolean

    ' Focus selects all, also when a click gave it (the click would otherwise place the caret).
    Protected Overrides Sub OnEnter(e As EventArgs)
        MyBase.OnEnter(e)
        If NnsSelAll Then SelectAll()
        blnClickSelAll = NnsSelAll AndAlso MouseButtons <> MouseButtons.None
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        If blnClickSelAll Then SelectAll()
        blnClickSelAll = False
    End Sub

    ' Leaving: a date of eight digits is shown as NnsFormat; a wrong value shows NnsMsg and, when
    ' NnsExitCheck and NnsExitCheckSh are both on, keeps focus here. Empty passes.
    Protected Overrides Sub OnValidating(e As CancelEventArgs)
        If NnsMode = USE_MODE.NNS_DATE AndAlso Text.Replace("/", "") Like "########" Then
            Text = Format(CLng(Text.Replace("/", "")), NnsFormat)
        End If
        If Text <> "" AndAlso Not fncValueOK() Then
            MessageBox.Show(NnsMsg, "入力チェック", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            If NnsExitCheck AndAlso NnsExitCheckSh Then
                e.Cancel = True
                SelectAll()
            End If
        End If
        MyBase.OnValidating(e)
    End Sub

    Private Function fncValueOK() As Boolean
        Dim dtm As Date
        Dim dec As Decimal
        If NnsMode = USE_MODE.NNS_DATE Then
            Return Date.TryParseExact(Text, "yyyy/MM/dd", CultureInfo.InvariantCulture, DateTimeStyles.None, dtm)
        End If
        Return Decimal.TryParse(Text, dec) AndAlso dec >= NnsMinValue AndAlso dec <= NnsMaxValue
    End Function

End Class
