' Stand-in for GrapeCity ActiveReports' section document (the pages that Run lays out, and their
' printing), which no registry here serves. A page is a display list in inches, drawn alike to a
' System.Drawing.Graphics (screen; the printer through a 300 dpi image) and to PDFsharp's XGraphics
' (PDF). Fonts that are not installed are drawn in IPAGothic.
Imports System.Drawing.Printing
Imports PdfSharp.Drawing
Imports GrapeCity.ActiveReports.Document.Section

Namespace Document

    Public Class SectionDocument
        Public ReadOnly Property Pages As New List(Of Page)
        Public ReadOnly Property Printer As New Printer(Me)

        ''' <summary>Raised when Run has laid out the pages.</summary>
        Friend Event PagesChanged As EventHandler

        Friend Sub OnPagesChanged()
            RaiseEvent PagesChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' Prints the pages on Printer, after the print dialog when showPrintDialog (False when it is
        ''' cancelled). Printing always runs on the calling thread.
        ''' </summary>
        Public Function Print(showPrintDialog As Boolean, showPrintProgressDialog As Boolean, usePrintingThread As Boolean) As Boolean
            If showPrintDialog Then
                Using dlg As New PrintDialog With {.Document = Printer, .AllowSomePages = True}
                    If dlg.ShowDialog() <> DialogResult.OK Then Return False
                End Using
            End If
            ' 用紙は先頭ページの大きさ (1/100 インチ) のまま: Landscape は CUPS がもう一度回すため使わない
            If Pages.Count > 0 Then Printer.DefaultPageSettings.PaperSize = New PaperSize("Report", CInt(Pages(0).Width * 100), CInt(Pages(0).Height * 100))
            Printer.PrintController = New StandardPrintController
            If showPrintProgressDialog Then Printer.PrintController = New PrintControllerWithStatusDialog(Printer.PrintController)
            Printer.Print()
            Return True
        End Function
    End Class

    ''' <summary>The document's printer: prints the pages in the settings' range, one sheet each.</summary>
    Public Class Printer
        Inherits PrintDocument

        Private Const C_DPI As Single = 300.0!
        Private ReadOnly doc As SectionDocument
        Private mintPage As Integer
        Private mintLast As Integer

        Friend Sub New(document As SectionDocument)
            doc = document
        End Sub

        Public Property PrinterName As String
            Get
                Return PrinterSettings.PrinterName
            End Get
            Set(value As String)
                PrinterSettings.PrinterName = value
            End Set
        End Property

        Protected Overrides Sub OnBeginPrint(e As PrintEventArgs)
            mintPage = 0
            mintLast = doc.Pages.Count - 1
            If PrinterSettings.PrintRange = PrintRange.SomePages Then
                mintPage = Math.Max(PrinterSettings.FromPage - 1, 0)
                mintLast = Math.Min(PrinterSettings.ToPage - 1, mintLast)
            End If
            MyBase.OnBeginPrint(e)
        End Sub

        Protected Overrides Sub OnPrintPage(e As PrintPageEventArgs)
            MyBase.OnPrintPage(e)
            If mintPage <= mintLast Then
                ' 300 dpi の画像で印刷: Mono の印刷面は文字送りを 4/3 倍に広げるため
                Dim p = doc.Pages(mintPage)
                Using bmp As New Bitmap(CInt(p.Width * C_DPI), CInt(p.Height * C_DPI)), g = Graphics.FromImage(bmp)
                    g.Clear(Color.White)
                    p.Draw(g, 0, 0, C_DPI)
                    e.Graphics.PageUnit = GraphicsUnit.Point
                    e.Graphics.DrawImage(bmp, 0, 0, p.Width * 72, p.Height * 72)
                End Using
            End If
            mintPage += 1
            e.HasMorePages = mintPage <= mintLast
        End Sub
    End Class

End Namespace

Namespace Document.Section

    Public Enum PageOrientation
        Portrait
        Landscape
    End Enum

    ''' <summary>One laid-out page: its size and display list, in inches.</summary>
    Public Class Page
        Public ReadOnly Property Width As Single
        Public ReadOnly Property Height As Single
        Public ReadOnly Property Items As New List(Of PageItem)

        Private Shared ReadOnly fonts As New Dictionary(Of String, Font)

        Public Sub New(w As Single, h As Single)
            Width = w
            Height = h
        End Sub

        ''' <summary>Draws the page with its top left at (x, y) pixels, dpi pixels to the inch.</summary>
        Public Sub Draw(g As Graphics, x As Single, y As Single, dpi As Single)
            g.PageUnit = GraphicsUnit.Pixel
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            For Each it In Items
                If it.IsLine Then
                    Using pen As New Pen(Color.Black, it.LineWeight * dpi / 72.0!)
                        g.DrawLine(pen, x + it.X * dpi, y + it.Y * dpi, x + (it.X + it.Width) * dpi, y + (it.Y + it.Height) * dpi)
                    End Using
                Else
                    Using sf As New StringFormat(StringFormatFlags.NoWrap) With {.Alignment = it.Align}
                        g.DrawString(it.Text, GetFont(it, dpi), Brushes.Black, New RectangleF(x + it.X * dpi, y + it.Y * dpi, it.Width * dpi, it.Height * dpi), sf)
                    End Using
                End If
            Next
        End Sub

        ''' <summary>Draws the page on a PDF page of the same size (points).</summary>
        Public Sub Draw(g As XGraphics)
            For Each it In Items
                If it.IsLine Then
                    g.DrawLine(New XPen(XColors.Black, it.LineWeight), it.X * 72, it.Y * 72, (it.X + it.Width) * 72, (it.Y + it.Height) * 72)
                Else
                    Dim fmt As New XStringFormat With {.Alignment = CType(it.Align, XStringAlignment), .LineAlignment = XLineAlignment.Near}
                    g.DrawString(it.Text, New XFont(it.FontFamily, it.FontSize, If(it.Bold, XFontStyleEx.Bold, XFontStyleEx.Regular)),
                                 XBrushes.Black, New XRect(it.X * 72, it.Y * 72, it.Width * 72, it.Height * 72), fmt)
                End If
            Next
        End Sub

        ''' <summary>The item's font in pixels at the dpi; IPAGothic when its family is missing.</summary>
        Private Shared Function GetFont(it As PageItem, dpi As Single) As Font
            Dim key As String = it.FontFamily & "/" & it.FontSize * dpi & "/" & it.Bold
            If Not fonts.ContainsKey(key) Then
                Dim family As String = it.FontFamily
                If Not FontFamily.Families.Any(Function(f) f.Name = family) Then family = "IPAGothic"
                fonts(key) = New Font(family, it.FontSize * dpi / 72.0!, If(it.Bold, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.Pixel)
            End If
            Return fonts(key)
        End Function
    End Class

    ''' <summary>A text in its box (top-aligned, not wrapped) or a line from (X, Y) by (Width, Height).</summary>
    Public Class PageItem
        Public Property X As Single
        Public Property Y As Single
        Public Property Width As Single
        Public Property Height As Single
        Public Property Text As String = ""
        Public Property FontFamily As String = "Arial"
        Public Property FontSize As Single = 10.0!
        Public Property Bold As Boolean
        Public Property Align As StringAlignment = StringAlignment.Near
        Public Property IsLine As Boolean
        Public Property LineWeight As Single = 1.0!
        Friend Property PageInfo As Boolean
    End Class

End Namespace
