' Stand-in for the DataDynamics.ActiveReports viewer control and its toolbar. Only the members
' SK2551 uses: a toolbar of tools (built-in zoom, print and page tools; a click raises
' ToolClick), and the document's current page drawn by PageDrawing below it. Keys pressed in the
' viewer raise its KeyDown; PageUp/PageDown/Home/End also turn the pages.

Namespace DataDynamics.ActiveReports.Toolbar

    Public Enum ButtonStyle
        Text
        Icon
        TextAndIcon
    End Enum

    ''' <summary>A tool of the viewer's toolbar; shown by its Caption (there are no icons).</summary>
    Public Class Button
        Public Caption As String = ""
        Public ToolTip As String = ""
        Public ImageIndex As Integer
        Public ButtonStyle As ButtonStyle
        Public Id As Integer
    End Class

    Public Class ToolClickEventArgs
        Inherits EventArgs
        Public Tool As Button
    End Class

    ''' <summary>The tools in toolbar order. Insert past the end appends.</summary>
    Public Class ToolCollection
        Inherits System.Collections.ObjectModel.Collection(Of Button)
        Friend Event Changed As EventHandler

        ''' <summary>Inserts at index; past the end it appends.</summary>
        Public Shadows Sub Insert(ByVal index As Integer, ByVal item As Button)
            MyBase.Insert(Math.Max(0, Math.Min(index, Count)), item)
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As Button)
            MyBase.InsertItem(index, item)
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            MyBase.RemoveItem(index)
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
        Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As Button)
            MyBase.SetItem(index, item)
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class ToolbarData
        Private mfnt As Font
        Public Tools As New ToolCollection
        Friend Event Changed As EventHandler

        Public Sub New()
            AddHandler Tools.Changed, Sub(s, e) RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Public Property Font As Font
            Get
                Return mfnt
            End Get
            Set(ByVal value As Font)
                mfnt = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property
    End Class

End Namespace

Namespace DataDynamics.ActiveReports.Viewer

    Public Enum ViewType
        Normal
        Continuous
        MultiPage
    End Enum

    ''' <summary>View settings; Zoom 1 shows a page at its paper size, CurrentPage is the 0-based page shown.</summary>
    Public Class ReportViewerData
        Private msngZoom As Single = 1
        Private mintPage As Integer
        ''' <summary>
        ''' RulerVisible, MultiplePageCols, MultiplePageRows and ViewType are stored here, but
        ''' nothing in this stub reads them. It always shows one page at a time with no ruler,
        ''' unlike the ActiveReports viewer, which shows a ruler when RulerVisible is set and lays
        ''' out several pages in a grid for the MultiPage view type.
        ''' </summary>
        Public RulerVisible As Boolean
        Public MultiplePageCols As Integer
        Public MultiplePageRows As Integer
        Public ViewType As ViewType
        Friend Event Changed As EventHandler

        Public Property Zoom As Single
            Get
                Return msngZoom
            End Get
            Set(ByVal value As Single)
                If value = msngZoom Then Exit Property
                msngZoom = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property CurrentPage As Integer
            Get
                Return mintPage
            End Get
            Set(ByVal value As Integer)
                If value = mintPage Then Exit Property
                mintPage = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property
    End Class

    ''' <summary>Not shown by this stand-in.</summary>
    Public Class TableOfContentsData
        Public Text As String = ""
        Public Width As Integer
    End Class

    Public Class Viewer
        Inherits UserControl
        Public Event ToolClick(ByVal sender As Object, ByVal e As Toolbar.ToolClickEventArgs)
        Public ReportViewer As New ReportViewerData
        Public TableOfContents As New TableOfContentsData
        Public Toolbar As New Toolbar.ToolbarData
        Private mdoc As Document
        Private mtls As New ToolStrip
        Private mlblPage As New ToolStripLabel
        Private mpnl As New Panel
        Private WithEvents mcanvas As New PageCanvas

        Private Const cZoomOut As Integer = 1, cZoomIn As Integer = 2, cPrint As Integer = 3, cFirst As Integer = 4
        Private Const cWhole As Integer = 5, cPrev As Integer = 6, cNext As Integer = 7, cLast As Integer = 8

        Public Sub New()
            mtls.GripStyle = ToolStripGripStyle.Hidden
            mtls.Dock = DockStyle.Top
            mpnl.Dock = DockStyle.Fill
            mpnl.AutoScroll = True
            mpnl.BackColor = Color.DimGray
            mpnl.Controls.Add(mcanvas)
            Controls.Add(mpnl)
            Controls.Add(mtls)
            ' The default tools; the print tool stands at index 2.
            For Each t As Object() In New Object()() {
                New Object() {cZoomOut, "縮小"}, New Object() {cZoomIn, "拡大"}, New Object() {cPrint, "印刷"},
                New Object() {cFirst, "|◀ 先頭"}, New Object() {cWhole, "全体表示"}, New Object() {cPrev, "◀ 前頁"},
                New Object() {cNext, "次頁 ▶"}, New Object() {cLast, "最終 ▶|"}}
                Toolbar.Tools.Add(New Toolbar.Button With {.Id = CInt(t(0)), .Caption = CStr(t(1)), .ToolTip = CStr(t(1))})
            Next
            AddHandler Toolbar.Changed, Sub(s, e) BuildToolbar()
            AddHandler ReportViewer.Changed, Sub(s, e) ShowPage()
            BuildToolbar()
        End Sub

        ''' <summary>The document shown; its pages appear when set and again when its report has run.</summary>
        Public Property Document As Document
            Get
                Return mdoc
            End Get
            Set(ByVal value As Document)
                If mdoc IsNot Nothing Then RemoveHandler mdoc.PagesChanged, AddressOf OnPagesChanged
                mdoc = value
                If mdoc IsNot Nothing Then AddHandler mdoc.PagesChanged, AddressOf OnPagesChanged
                ReportViewer.CurrentPage = 0
                ShowPage()
            End Set
        End Property

        Private Sub OnPagesChanged(ByVal sender As Object, ByVal e As EventArgs)
            If InvokeRequired Then
                BeginInvoke(New MethodInvoker(AddressOf ShowPage))
            Else
                ShowPage()
            End If
        End Sub

        Private Sub BuildToolbar()
            mtls.SuspendLayout()
            mtls.Items.Clear()
            If Toolbar.Font IsNot Nothing Then mtls.Font = Toolbar.Font
            For Each btn As Toolbar.Button In Toolbar.Tools
                Dim item As New ToolStripButton(btn.Caption) With {.Tag = btn, .ToolTipText = btn.ToolTip, .DisplayStyle = ToolStripItemDisplayStyle.Text}
                AddHandler item.Click, AddressOf OnToolItemClick
                mtls.Items.Add(item)
            Next
            mtls.Items.Add(New ToolStripSeparator)
            mtls.Items.Add(mlblPage)
            mtls.ResumeLayout()
            ShowPage()
        End Sub

        Private Sub OnToolItemClick(ByVal sender As Object, ByVal e As EventArgs)
            Dim btn As Toolbar.Button = CType(CType(sender, ToolStripItem).Tag, Toolbar.Button)
            Select Case btn.Id
                Case cZoomOut : ReportViewer.Zoom = Math.Max(0.25F, ReportViewer.Zoom / 1.25F)
                Case cZoomIn : ReportViewer.Zoom = Math.Min(4.0F, ReportViewer.Zoom * 1.25F)
                Case cWhole : ZoomWhole()
                Case cPrint : If mdoc IsNot Nothing Then mdoc.Print(True, True, False)
                Case cFirst : GoPage(0)
                Case cPrev : GoPage(ReportViewer.CurrentPage - 1)
                Case cNext : GoPage(ReportViewer.CurrentPage + 1)
                Case cLast : GoPage(Integer.MaxValue)
            End Select
            RaiseEvent ToolClick(Me, New Toolbar.ToolClickEventArgs With {.Tool = btn})
            If Not IsDisposed Then mcanvas.Focus()
        End Sub

        Private Sub GoPage(ByVal intPage As Integer)
            If mdoc Is Nothing OrElse mdoc.Pages.Count = 0 Then Exit Sub
            ReportViewer.CurrentPage = Math.Max(0, Math.Min(intPage, mdoc.Pages.Count - 1))
        End Sub

        Private Sub ZoomWhole()
            If mdoc Is Nothing OrElse mdoc.Pages.Count = 0 Then Exit Sub
            Dim pg As Page = mdoc.Pages(0)
            ReportViewer.Zoom = CSng(Math.Min((mpnl.ClientSize.Width - 20) / (pg.PaperWidth * 96), (mpnl.ClientSize.Height - 20) / (pg.PaperHeight * 96)))
        End Sub

        ''' <summary>Sizes the page area for the zoom and shows the current page.</summary>
        Private Sub ShowPage()
            Dim pg As Page = Nothing
            If mdoc IsNot Nothing AndAlso mdoc.Pages.Count > 0 Then
                pg = mdoc.Pages(Math.Max(0, Math.Min(ReportViewer.CurrentPage, mdoc.Pages.Count - 1)))
                mlblPage.Text = pg.Number & " / " & mdoc.Pages.Count
            Else
                mlblPage.Text = ""
            End If
            mcanvas.mpage = pg
            If pg IsNot Nothing Then
                Dim sz As New Size(CInt(pg.PaperWidth * 96 * ReportViewer.Zoom), CInt(pg.PaperHeight * 96 * ReportViewer.Zoom))
                If mcanvas.Size <> sz Then mcanvas.Size = sz
            End If
            PlaceCanvas()
            mcanvas.Invalidate()
        End Sub

        Private Sub PlaceCanvas()
            Dim pt As New Point(Math.Max(8, (mpnl.ClientSize.Width - mcanvas.Width) \ 2), 8)
            pt.Offset(mpnl.AutoScrollPosition)
            If mcanvas.Location <> pt Then mcanvas.Location = pt
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            If mpnl IsNot Nothing Then PlaceCanvas()
        End Sub

        Protected Overrides Sub OnEnter(ByVal e As EventArgs)
            MyBase.OnEnter(e)
            mcanvas.Focus()
        End Sub

        Private Sub mcanvas_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles mcanvas.KeyDown
            Select Case e.KeyCode
                Case Keys.PageDown, Keys.Right : GoPage(ReportViewer.CurrentPage + 1)
                Case Keys.PageUp, Keys.Left : GoPage(ReportViewer.CurrentPage - 1)
                Case Keys.Home : GoPage(0)
                Case Keys.End : GoPage(Integer.MaxValue)
            End Select
            OnKeyDown(e)
        End Sub

        Private Sub mcanvas_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles mcanvas.MouseDown
            mcanvas.Focus()
        End Sub

        ''' <summary>The focusable area a page is drawn on.</summary>
        Private Class PageCanvas
            Inherits Control
            Friend mpage As Page

            Public Sub New()
                SetStyle(ControlStyles.Selectable Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
                TabStop = True
                BackColor = Color.White
            End Sub

            Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
                Select Case keyData And Keys.KeyCode
                    Case Keys.Left, Keys.Right, Keys.Up, Keys.Down : Return True
                End Select
                Return MyBase.IsInputKey(keyData)
            End Function

            Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
                MyBase.OnPaint(e)
                If mpage IsNot Nothing Then PageDrawing.Draw(e.Graphics, mpage, New RectangleF(0, 0, Width, Height))
            End Sub
        End Class
    End Class

End Namespace
