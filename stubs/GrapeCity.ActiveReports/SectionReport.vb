' Stand-in for GrapeCity ActiveReports (section reports), which no registry here serves: a plain
' engine that lays the report's own sections out into pages (Run) for the viewer, the printer and
' the PDF export. Units are inches, as in the report designer.
Imports GrapeCity.ActiveReports.SectionReportModel
Imports GrapeCity.ActiveReports.Document.Section

Public Class SectionReport
    Inherits System.ComponentModel.Component

    ''' <summary>A DataTable; each of its rows is one detail.</summary>
    Public Property DataSource As Object
    Public ReadOnly Property Document As New Document.SectionDocument
    Public ReadOnly Property Sections As New List(Of Section)
    Public ReadOnly Property PageSettings As New PageSettings

    ''' <summary>
    ''' Lays the report out: the page header at the top of each page, the detail once per row for as
    ''' long as it fits above the bottom margin, then the report footer after the last row.
    ''' </summary>
    Public Sub Run()
        Dim dt As DataTable = TryCast(DataSource, DataTable)
        Dim rows As List(Of DataRow) = If(dt Is Nothing, New List(Of DataRow), dt.Rows.Cast(Of DataRow).ToList)
        Dim header = Sections.OfType(Of PageHeader).FirstOrDefault
        Dim detail = Sections.OfType(Of Detail).FirstOrDefault
        Dim footer = Sections.OfType(Of ReportFooter).FirstOrDefault
        Dim m = PageSettings.Margins
        Dim w As Single = PageSettings.PaperWidth, h As Single = PageSettings.PaperHeight
        If PageSettings.Orientation = PageOrientation.Landscape Then w = PageSettings.PaperHeight : h = PageSettings.PaperWidth
        Dim page As Page = Nothing
        Dim y As Single

        ' 改ページ: the page header shows the fields of the row that opens the page
        Dim newPage = Sub(row As DataRow)
                          page = New Page(w, h)
                          Document.Pages.Add(page)
                          y = m.Top
                          If header IsNot Nothing Then header.Render(page, m.Left, y, row, rows) : y += header.Height
                      End Sub
        Dim place = Sub(s As Section, row As DataRow)
                        If s Is Nothing Then Exit Sub
                        If page Is Nothing OrElse y + s.Height > h - m.Bottom Then newPage(row)
                        s.Render(page, m.Left, y, row, rows)
                        y += s.Height
                    End Sub

        Document.Pages.Clear()
        For Each row In rows
            place(detail, row)
        Next
        place(footer, rows.LastOrDefault)
        If page Is Nothing Then newPage(Nothing)

        ' ページ番号は全ページが揃ってから
        For i As Integer = 0 To Document.Pages.Count - 1
            For Each item In Document.Pages(i).Items.Where(Function(it) it.PageInfo)
                item.Text = item.Text.Replace("{PageNumber}", CStr(i + 1)).Replace("{PageCount}", CStr(Document.Pages.Count))
            Next
        Next
        Document.OnPagesChanged()
    End Sub

End Class

''' <summary>Paper size in inches before the orientation is applied, and the margins.</summary>
Public Class PageSettings
    Public Property Orientation As PageOrientation = PageOrientation.Portrait
    Public Property PaperWidth As Single = 8.5!
    Public Property PaperHeight As Single = 11.0!
    Public ReadOnly Property Margins As New Margins
End Class

Public Class Margins
    Public Property Top As Single = 1.0!
    Public Property Bottom As Single = 1.0!
    Public Property Left As Single = 1.0!
End Class
