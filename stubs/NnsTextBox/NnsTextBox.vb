' Stand-in for the maker's input text box (NnsTextBox), which can't be had.
Public Class NnsTextBox
    Inherits TextBox

    Public Enum CHAR_MODE
        NORMAL
    End Enum

    Public Enum USE_MODE
        NNS_NORMAL
        NNS_DATE
    End Enum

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

End Class
