' Stand-in for GrapeCity ActiveReports' section report model (sections and their controls), which no
' registry here serves. Each control puts what it shows on the page as an item of the page's
' display list. Style takes font-family, font-size, font-weight: bold and text-align.
Imports GrapeCity.ActiveReports.Document.Section

Namespace SectionReportModel

    Public MustInherit Class Section
        Public Property Height As Single
        Public ReadOnly Property Controls As New ControlCollection

        ''' <summary>Puts the controls on the page with the section's top left at (x, y).</summary>
        Friend Sub Render(page As Page, x As Single, y As Single, row As DataRow, rows As List(Of DataRow))
            For Each c In Controls
                c.Render(page, x, y, row, rows)
            Next
        End Sub
    End Class

    Public Class PageHeader
        Inherits Section
    End Class

    Public Class Detail
        Inherits Section
    End Class

    Public Class ReportFooter
        Inherits Section
    End Class

    Public Class ControlCollection
        Inherits List(Of ARControl)
    End Class

    Public MustInherit Class ARControl
        Public Property Left As Single
        Public Property Top As Single
        Public Property Width As Single
        Public Property Height As Single
        Public Property Style As String = ""

        Friend MustOverride Sub Render(page As Page, x As Single, y As Single, row As DataRow, rows As List(Of DataRow))

        ''' <summary>A text item in the control's box, in the control's style.</summary>
        Protected Function TextItem(x As Single, y As Single, text As String) As PageItem
            Dim it As New PageItem With {.X = x + Left, .Y = y + Top, .Width = Width, .Height = Height, .Text = text}
            For Each part In Style.Split(";"c)
                Dim kv = part.Split(":"c)
                If kv.Length <> 2 Then Continue For
                Dim v As String = kv(1).Trim
                Select Case kv(0).Trim.ToLowerInvariant
                    Case "font-family" : it.FontFamily = v
                    Case "font-size" : it.FontSize = CSng(Val(v))
                    Case "font-weight" : it.Bold = (v = "bold")
                    Case "text-align" : it.Align = If(v = "right", StringAlignment.Far, If(v = "center", StringAlignment.Center, StringAlignment.Near))
                End Select
            Next
            Return it
        End Function
    End Class

    Public Class Label
        Inherits ARControl
        Public Property Text As String = ""

        Friend Overrides Sub Render(page As Page, x As Single, y As Single, row As DataRow, rows As List(Of DataRow))
            page.Items.Add(TextItem(x, y, Text))
        End Sub
    End Class

    Public Enum SummaryType
        None
        GrandTotal
    End Enum

    ''' <summary>
    ''' Shows the row's DataField (matched without regard to case), or with SummaryType GrandTotal
    ''' the sum of that field over every row; OutputFormat formats numbers (e.g. "#,##0").
    ''' </summary>
    Public Class TextBox
        Inherits ARControl
        Public Property Text As String = ""
        Public Property DataField As String = ""
        Public Property OutputFormat As String = ""
        Public Property SummaryType As SummaryType

        Friend Overrides Sub Render(page As Page, x As Single, y As Single, row As DataRow, rows As List(Of DataRow))
            Dim value As Object = Text
            If DataField <> "" AndAlso row IsNot Nothing AndAlso row.Table.Columns.Contains(DataField) Then
                If SummaryType = SummaryType.GrandTotal Then
                    value = rows.Where(Function(r) Not IsDBNull(r(DataField))).Sum(Function(r) CDec(r(DataField)))
                Else
                    value = row(DataField)
                End If
            ElseIf DataField <> "" Then
                value = ""
            End If
            If OutputFormat <> "" AndAlso TypeOf value Is IFormattable AndAlso Not TypeOf value Is String Then
                value = DirectCast(value, IFormattable).ToString(OutputFormat, Nothing)
            End If
            page.Items.Add(TextItem(x, y, Convert.ToString(value)))
        End Sub
    End Class

    ''' <summary>Page numbers: FormatString takes {PageNumber} and {PageCount}.</summary>
    Public Class ReportInfo
        Inherits ARControl
        Public Property FormatString As String = "{PageNumber}"

        Friend Overrides Sub Render(page As Page, x As Single, y As Single, row As DataRow, rows As List(Of DataRow))
            Dim it = TextItem(x, y, FormatString)
            it.PageInfo = True
            page.Items.Add(it)
        End Sub
    End Class

    ''' <summary>A line from (X1, Y1) to (X2, Y2) in the section, LineWeight in points.</summary>
    Public Class Line
        Inherits ARControl
        Public Property X1 As Single
        Public Property Y1 As Single
        Public Property X2 As Single
        Public Property Y2 As Single
        Public Property LineWeight As Single = 1.0!

        Friend Overrides Sub Render(page As Page, x As Single, y As Single, row As DataRow, rows As List(Of DataRow))
            page.Items.Add(New PageItem With {.IsLine = True, .X = x + X1, .Y = y + Y1, .Width = X2 - X1, .Height = Y2 - Y1, .LineWeight = LineWeight})
        End Sub
    End Class

End Namespace
