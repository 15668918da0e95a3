' Stand-in for GrapeCity ActiveReports (section reports), which no registry here serves.
Public Class SectionReport
    Inherits System.ComponentModel.Component

    Public Property DataSource As Object
    Public ReadOnly Property Document As New Document.SectionDocument

    Public Sub Run()
    End Sub

End Class

Namespace Document
    Public Class SectionDocument
        Public ReadOnly Property Pages As New List(Of Object)
        Public ReadOnly Property Printer As New Printer

        Public Function Print(showPrintDialog As Boolean, showPrintProgressDialog As Boolean, usePrintingThread As Boolean) As Boolean
            Return False
        End Function
    End Class

    Public Class Printer
        Inherits System.Drawing.Printing.PrintDocument

        Public Property PrinterName As String
            Get
                Return PrinterSettings.PrinterName
            End Get
            Set(value As String)
                PrinterSettings.PrinterName = value
            End Set
        End Property
    End Class
End Namespace

Namespace Viewer.Win
    Public Class Viewer
        Inherits UserControl

        Public Property Document As Document.SectionDocument
        Public Property CurrentPage As Integer
        Public Property PreviewPages As Integer
        Public ReadOnly Property ReportViewer As New ReportViewerSettings
        Public ReadOnly Property Toolbar As New ToolbarSettings
        Public ReadOnly Property Sidebar As New SidebarPanel

        Public Class ReportViewerSettings
            Public Property Zoom As Single
        End Class

        Public Class ToolbarSettings
            Public ReadOnly Property ToolStrip As New ToolStrip
        End Class

        Public Class SidebarPanel
            Inherits Panel
            Public ReadOnly Property ParametersPanel As New Panel
            Public ReadOnly Property SearchPanel As New Panel
            Public ReadOnly Property ThumbnailsPanel As New Panel
            Public ReadOnly Property TocPanel As New Panel
        End Class
    End Class
End Namespace

Namespace Export.Pdf.Section
    Public Class PdfExport
        Implements IDisposable

        Public Sub Export(document As Document.SectionDocument, filePath As String)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace

Namespace SectionReportModel
End Namespace
