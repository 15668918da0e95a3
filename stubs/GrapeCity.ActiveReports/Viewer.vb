' Stand-in for GrapeCity ActiveReports' WinForms viewer, which no registry here serves: a toolbar on
' top and, under it, the document's pages one below the other at the zoom (1 = actual size),
' scrolled with the scroll bars, the mouse wheel, PageUp and PageDown. Keys pressed in it are the
' viewer's KeyDown.
Imports GrapeCity.ActiveReports.Document

Namespace Viewer.Win

    Public Class Viewer
        Inherits UserControl

        Public ReadOnly Property ReportViewer As New ReportViewer
        Public ReadOnly Property Toolbar As New ViewerToolbar
        Public ReadOnly Property Sidebar As New SidebarPanel
        Public Property CurrentPage As Integer
        Public Property PreviewPages As Integer

        Public Sub New()
            ReportViewer.Dock = DockStyle.Fill
            Toolbar.ToolStrip.Dock = DockStyle.Top
            Controls.Add(ReportViewer)
            Controls.Add(Toolbar.ToolStrip)
            AddHandler ReportViewer.KeyDown, Sub(sender, e) OnKeyDown(e)
        End Sub

        ''' <summary>The pages shown: those the document holds now and after each Run.</summary>
        Public Property Document As SectionDocument
            Get
                Return ReportViewer.Document
            End Get
            Set(value As SectionDocument)
                If ReportViewer.Document IsNot Nothing Then RemoveHandler ReportViewer.Document.PagesChanged, AddressOf ReportViewer.ShowPages
                ReportViewer.Document = value
                If value IsNot Nothing Then AddHandler value.PagesChanged, AddressOf ReportViewer.ShowPages
                ReportViewer.ShowPages(Me, EventArgs.Empty)
            End Set
        End Property

        Public Class ViewerToolbar
            ''' <summary>
            ''' The tool strip starts empty in this stub, unlike ActiveReports, whose viewer toolbar
            ''' comes with its own buttons for printing, zooming and moving between pages.
            ''' </summary>
            Public ReadOnly Property ToolStrip As New ToolStrip With {.GripStyle = ToolStripGripStyle.Hidden}
        End Class

        Public Class SidebarPanel
            Inherits Panel
            ''' <summary>
            ''' These panels stay empty in this stub, and the sidebar is never added to the viewer's
            ''' controls. In ActiveReports, the sidebar shows parameters, search results, page
            ''' thumbnails and the table of contents.
            ''' </summary>
            Public ReadOnly Property ParametersPanel As New Panel
            Public ReadOnly Property SearchPanel As New Panel
            Public ReadOnly Property ThumbnailsPanel As New Panel
            Public ReadOnly Property TocPanel As New Panel
        End Class
    End Class

    ''' <summary>The page area of the viewer.</summary>
    Public Class ReportViewer
        Inherits ScrollableControl

        Private Const C_GAP As Integer = 10
        Private mZoom As Single = 1.0!
        Friend Document As SectionDocument

        Public Sub New()
            SetStyle(ControlStyles.Selectable Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
            TabStop = True
            AutoScroll = True
            BackColor = Color.DimGray
        End Sub

        Public Property Zoom As Single
            Get
                Return mZoom
            End Get
            Set(value As Single)
                mZoom = value
                ShowPages(Me, EventArgs.Empty)
            End Set
        End Property

        ''' <summary>Pixels per inch at the zoom.</summary>
        Private ReadOnly Property PxPerInch As Single
            Get
                Return 96.0! * mZoom
            End Get
        End Property

        Friend Sub ShowPages(sender As Object, e As EventArgs)
            Dim w As Integer = 0, h As Integer = C_GAP
            If Document IsNot Nothing Then
                For Each p In Document.Pages
                    w = Math.Max(w, CInt(p.Width * PxPerInch))
                    h += CInt(p.Height * PxPerInch) + C_GAP
                Next
            End If
            AutoScrollMinSize = New Size(w + 2 * C_GAP, h)
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If Document Is Nothing Then Exit Sub
            Dim top As Integer = C_GAP
            For Each p In Document.Pages
                Dim rc As New Rectangle(AutoScrollPosition.X + C_GAP, AutoScrollPosition.Y + top, CInt(p.Width * PxPerInch), CInt(p.Height * PxPerInch))
                If rc.IntersectsWith(e.ClipRectangle) Then
                    e.Graphics.FillRectangle(Brushes.White, rc)
                    p.Draw(e.Graphics, rc.X, rc.Y, PxPerInch)
                End If
                top += rc.Height + C_GAP
            Next
        End Sub

        ''' <summary>PageUp and PageDown scroll by a screenful.</summary>
        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            Dim dy As Integer = If(e.KeyCode = Keys.PageDown, 1, If(e.KeyCode = Keys.PageUp, -1, 0)) * ClientSize.Height
            If dy <> 0 Then AutoScrollPosition = New Point(-AutoScrollPosition.X, -AutoScrollPosition.Y + dy)
            MyBase.OnKeyDown(e)
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            Focus()
            MyBase.OnMouseDown(e)
        End Sub
    End Class

End Namespace
