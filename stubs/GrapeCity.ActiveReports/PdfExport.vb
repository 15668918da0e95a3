' Stand-in for GrapeCity ActiveReports' PDF export of section documents, which no registry here
' serves: writes the document's pages with PDFsharp, every font drawn in IPAGothic.
Imports System.IO
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf

Namespace Export.Pdf.Section

    Public Class PdfExport
        Implements IDisposable

        Public Sub Export(document As Document.SectionDocument, filePath As String)
            If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New GothicFontResolver
            Using pdf As New PdfDocument
                For Each p In document.Pages
                    Dim page As PdfPage = pdf.AddPage()
                    page.Width = XUnit.FromInch(p.Width)
                    page.Height = XUnit.FromInch(p.Height)
                    Using g As XGraphics = XGraphics.FromPdfPage(page)
                        p.Draw(g)
                    End Using
                Next
                pdf.Save(filePath)
            End Using
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>Serves IPAGothic (fonts-ipafont-gothic) for every family; bold is simulated.</summary>
    Friend Class GothicFontResolver
        Implements IFontResolver

        Private Const C_FONT As String = "/usr/share/fonts/opentype/ipafont-gothic/ipag.ttf"

        Public Function ResolveTypeface(familyName As String, bold As Boolean, italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            Return New FontResolverInfo("IPAGothic", bold, italic)
        End Function

        Public Function GetFont(faceName As String) As Byte() Implements IFontResolver.GetFont
            Return File.ReadAllBytes(C_FONT)
        End Function
    End Class

End Namespace
