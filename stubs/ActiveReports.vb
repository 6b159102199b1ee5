' Stand-in for the DataDynamics.ActiveReports report engine, a commercial renderer no registry
' serves. Only the members SK2551 uses, plus what lays a run out onto pages.
' The layout is an embedded XML resource (see src/RptSK2551_Out.rpx): a Report element with the
' paper size and margins in inches, and Section elements (PageHeader, Detail, PageFooter) whose
' Label, TextBox and Line children are the section's controls in index order.
' Run raises DataInitialize once, then FetchData until EOF; for each row the DataField controls
' take their field's value, Detail.Format runs, and the row's look is snapshotted onto the pages
' (Document.Pages) below a snapshot of the page header. PageDrawing draws a page for all outputs.
' ActiveReportsViewer.vb holds the viewer and its toolbar, ActiveReportsPdf.vb the PDF export.
Imports System.Linq
Imports System.Xml

Namespace DataDynamics.ActiveReports

    Public Enum SummaryRunning
        None
        Group
        All
    End Enum

    ''' <summary>What a TextBox sums up: PageCount shows the page number, or the page count when SummaryRunning is All.</summary>
    Public Enum SummaryType
        None
        PageCount
    End Enum

    ''' <summary>A control of a report section; position and size in inches from the section's top left.</summary>
    Public MustInherit Class ARControl
        Public Name As String = ""
        Public Left As Single
        Public Top As Single
        Public Width As Single
        Public Height As Single
        Public Visible As Boolean = True
    End Class

    ''' <summary>A control that prints text, bound to a field when DataField is set.</summary>
    Public MustInherit Class ARTextControl
        Inherits ARControl
        Public Text As String = ""
        Public Font As New Font("Noto Sans CJK JP", 9)
        Public DataField As String = ""
        Public Alignment As StringAlignment = StringAlignment.Near
    End Class

    Public Class Label
        Inherits ARTextControl
    End Class

    Public Class TextBox
        Inherits ARTextControl
        Public SummaryRunning As SummaryRunning = SummaryRunning.None
        Public SummaryType As SummaryType = SummaryType.None
    End Class

    ''' <summary>A line from (Left, Top) to (Left + Width, Top + Height).</summary>
    Public Class Line
        Inherits ARControl
    End Class

    Public Class Section
        Public Name As String = ""
        Public Height As Single
        Public BackColor As Color = Color.Transparent
        Public Controls As New List(Of ARControl)
    End Class

    Public Class PageHeader
        Inherits Section
    End Class

    Public Class Detail
        Inherits Section
        Public Event Format As EventHandler
        ''' <summary>Bookmarks are not shown by this stand-in.</summary>
        Public Sub AddBookmark(ByVal strText As String)
        End Sub
        Friend Sub RaiseFormat()
            RaiseEvent Format(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class PageFooter
        Inherits Section
    End Class

    Public Class FetchEventArgs
        Inherits EventArgs
        Public EOF As Boolean
    End Class

    Public Class Field
        Public Value As Object
    End Class

    Public Class FieldCollection
        Private mdic As New Dictionary(Of String, Field)(StringComparer.OrdinalIgnoreCase)
        Public Sub Add(ByVal strName As String)
            If Not mdic.ContainsKey(strName) Then mdic(strName) = New Field
        End Sub
        Default Public ReadOnly Property Item(ByVal strName As String) As Field
            Get
                Return mdic(strName)
            End Get
        End Property
        Friend Function Contains(ByVal strName As String) As Boolean
            Return mdic.ContainsKey(strName)
        End Function
    End Class

    ''' <summary>One control as it printed: position in inches from its band's top left, text, font, visibility.</summary>
    Public Class PageItem
        ''' <summary>"Label", "TextBox" or "Line".</summary>
        Public Kind As String = ""
        Public Name As String = ""
        Public Left As Single
        Public Top As Single
        Public Width As Single
        Public Height As Single
        Public Visible As Boolean
        Public Text As String = ""
        Public Font As Font
        Public Alignment As StringAlignment
        Friend mcontrol As ARControl
    End Class

    ''' <summary>One printed section on a page (the page header, a detail row or the page footer); Top in inches from the printable top.</summary>
    Public Class PageBand
        Public Section As String = ""
        Public Top As Single
        Public Height As Single
        Public BackColor As Color
        Public Items As New List(Of PageItem)
        ''' <summary>The item of that control name, or Nothing.</summary>
        Default Public ReadOnly Property Item(ByVal strName As String) As PageItem
            Get
                Return Items.Find(Function(p) p.Name = strName)
            End Get
        End Property
    End Class

    ''' <summary>A laid-out page: paper and margins in inches, and its bands top to bottom.</summary>
    Public Class Page
        Public Number As Integer
        Public PaperWidth As Single
        Public PaperHeight As Single
        Public MarginLeft As Single
        Public MarginTop As Single
        Public Bands As New List(Of PageBand)
        ''' <summary>The page header band.</summary>
        Public ReadOnly Property Header As PageBand
            Get
                Return Bands.Find(Function(b) b.Section = "PageHeader")
            End Get
        End Property
        ''' <summary>The detail rows of the page, top to bottom.</summary>
        Public ReadOnly Property Rows As List(Of PageBand)
            Get
                Return Bands.FindAll(Function(b) b.Section = "Detail")
            End Get
        End Property
    End Class

    ''' <summary>The printer a document prints on: its pages, landscape, one per PrintPage.</summary>
    Public Class Printer
        Inherits System.Drawing.Printing.PrintDocument
        Friend mdoc As Document
        Private mintNext As Integer
        Private mintLast As Integer

        Public Sub New()
            DefaultPageSettings.Landscape = True
        End Sub

        Public Property PrinterName As String
            Get
                Return PrinterSettings.PrinterName
            End Get
            Set(ByVal value As String)
                PrinterSettings.PrinterName = value
                DefaultPageSettings.Landscape = True
            End Set
        End Property

        Protected Overrides Sub OnBeginPrint(ByVal e As System.Drawing.Printing.PrintEventArgs)
            MyBase.OnBeginPrint(e)
            mintNext = 0
            mintLast = mdoc.Pages.Count - 1
            If PrinterSettings.PrintRange = System.Drawing.Printing.PrintRange.SomePages Then
                mintNext = Math.Max(PrinterSettings.FromPage - 1, 0)
                mintLast = Math.Min(PrinterSettings.ToPage - 1, mintLast)
            End If
            DefaultPageSettings.Landscape = True
            For Each p As System.Drawing.Printing.PaperSize In PrinterSettings.PaperSizes
                If p.Kind = System.Drawing.Printing.PaperKind.A4 Then DefaultPageSettings.PaperSize = p : Exit For
            Next
            If mintLast < mintNext Then e.Cancel = True
        End Sub

        Protected Overrides Sub OnQueryPageSettings(ByVal e As System.Drawing.Printing.QueryPageSettingsEventArgs)
            MyBase.OnQueryPageSettings(e)
            e.PageSettings.Landscape = True
        End Sub

        Protected Overrides Sub OnPrintPage(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
            MyBase.OnPrintPage(e)
            ' Drawn through a bitmap: Mono's printer graphics mishandle the scaled text and lines.
            ' PageBounds is in hundredths of an inch; Mono leaves it portrait on a landscape page.
            Dim sz As New SizeF(Math.Max(e.PageBounds.Width, e.PageBounds.Height), Math.Min(e.PageBounds.Width, e.PageBounds.Height))
            e.Graphics.PageUnit = GraphicsUnit.Display
            Dim pg As Page = mdoc.Pages(mintNext)
            Dim sngScale As Single = Math.Min(sz.Width / (pg.PaperWidth * 100), sz.Height / (pg.PaperHeight * 100))
            Using bmp As Bitmap = PageDrawing.ToBitmap(pg, 200)
                e.Graphics.DrawImage(bmp, New RectangleF(0, 0, pg.PaperWidth * 100 * sngScale, pg.PaperHeight * 100 * sngScale))
            End Using
            mintNext += 1
            e.HasMorePages = mintNext <= mintLast
        End Sub
    End Class

    Public Class Document
        Public Pages As New List(Of Page)
        Public Printer As New Printer
        ''' <summary>Raised when a run has laid out all pages.</summary>
        Friend Event PagesChanged As EventHandler

        Public Sub New()
            Printer.mdoc = Me
        End Sub

        ''' <summary>Prints the pages on Printer; with blnShowPrintDialog the user picks the printer first (Cancel prints nothing).</summary>
        Public Sub Print(ByVal blnShowPrintDialog As Boolean, ByVal blnShowProgress As Boolean, ByVal blnUseThread As Boolean)
            ' blnShowProgress and blnUseThread are ignored in this stub, which always prints on
            ' the calling thread through a StandardPrintController with no progress window; the
            ' ActiveReports Document.Print can show a print progress dialog and print on a
            ' separate thread when those flags are set.
            If blnShowPrintDialog Then
                Using dlg As New PrintDialog
                    dlg.Document = Printer
                    dlg.AllowSomePages = Pages.Count > 1
                    If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
                End Using
            End If
            If Pages.Count = 0 Then Exit Sub
            Printer.PrintController = New System.Drawing.Printing.StandardPrintController
            Printer.Print()
        End Sub

        Friend Sub RaisePagesChanged()
            RaiseEvent PagesChanged(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class SectionCollection
        Inherits List(Of Section)
        Default Public Overloads ReadOnly Property Item(ByVal strName As String) As Section
            Get
                Return Me.Find(Function(s) s.Name = strName)
            End Get
        End Property
    End Class

    Public Class ActiveReport
        Public Event DataInitialize As EventHandler
        Public Event FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs)
        Public Sections As New SectionCollection
        Public Fields As New FieldCollection
        Public Document As New Document
        Private msngPaperWidth As Single = 11.69
        Private msngPaperHeight As Single = 8.27
        Private msngMarginLeft As Single = 0.3
        Private msngMarginTop As Single = 0.3
        Private msngMarginRight As Single = 0.3
        Private msngMarginBottom As Single = 0.3

        ''' <summary>Reads the layout resource strResource of typ's assembly into Sections.</summary>
        Public Sub LoadLayout(ByVal typ As Type, ByVal strResource As String)
            Dim xdoc As New XmlDocument
            Using s As IO.Stream = typ.Assembly.GetManifestResourceStream(strResource)
                If s Is Nothing Then Throw New ArgumentException("layout resource not found: " & strResource)
                xdoc.Load(s)
            End Using
            Dim xroot As XmlElement = xdoc.DocumentElement
            msngPaperWidth = Num(xroot, "PaperWidth", msngPaperWidth)
            msngPaperHeight = Num(xroot, "PaperHeight", msngPaperHeight)
            msngMarginLeft = Num(xroot, "MarginLeft", msngMarginLeft)
            msngMarginTop = Num(xroot, "MarginTop", msngMarginTop)
            msngMarginRight = Num(xroot, "MarginRight", msngMarginRight)
            msngMarginBottom = Num(xroot, "MarginBottom", msngMarginBottom)
            Sections.Clear()
            For Each xsec As XmlElement In xroot.SelectNodes("Section")
                Dim sec As Section
                Select Case xsec.GetAttribute("Type")
                    Case "PageHeader" : sec = New PageHeader
                    Case "Detail" : sec = New Detail
                    Case "PageFooter" : sec = New PageFooter
                    Case Else : sec = New Section
                End Select
                sec.Name = xsec.GetAttribute("Name")
                sec.Height = Num(xsec, "Height", 0)
                For Each xc As XmlElement In xsec.ChildNodes.OfType(Of XmlElement)()
                    sec.Controls.Add(ReadControl(xc))
                Next
                Sections.Add(sec)
            Next
        End Sub

        Private Shared Function ReadControl(ByVal xc As XmlElement) As ARControl
            Dim c As ARControl
            Select Case xc.Name
                Case "Label"
                    c = New Label
                Case "TextBox"
                    Dim txt As New TextBox
                    If xc.HasAttribute("SummaryRunning") Then txt.SummaryRunning = CType([Enum].Parse(GetType(SummaryRunning), xc.GetAttribute("SummaryRunning")), SummaryRunning)
                    If xc.HasAttribute("SummaryType") Then txt.SummaryType = CType([Enum].Parse(GetType(SummaryType), xc.GetAttribute("SummaryType")), SummaryType)
                    c = txt
                Case "Line"
                    c = New Line
                Case Else
                    Throw New FormatException("unknown layout control: " & xc.Name)
            End Select
            Dim tc As ARTextControl = TryCast(c, ARTextControl)
            If tc IsNot Nothing Then
                tc.Text = xc.GetAttribute("Text")
                tc.DataField = xc.GetAttribute("DataField")
                tc.Font = ReadFont(xc)
                tc.Alignment = ReadAlign(xc)
            End If
            c.Name = xc.GetAttribute("Name")
            c.Left = Num(xc, "Left", 0)
            c.Top = Num(xc, "Top", 0)
            c.Width = Num(xc, "Width", 0)
            c.Height = Num(xc, "Height", 0)
            c.Visible = xc.GetAttribute("Visible") <> "False"
            Return c
        End Function

        Private Shared Function ReadFont(ByVal xc As XmlElement) As Font
            Dim strName As String = If(xc.HasAttribute("FontName"), xc.GetAttribute("FontName"), "Noto Sans CJK JP")
            Return New Font(strName, Num(xc, "FontSize", 9), If(xc.GetAttribute("FontBold") = "True", FontStyle.Bold, FontStyle.Regular))
        End Function

        Private Shared Function ReadAlign(ByVal xc As XmlElement) As StringAlignment
            Select Case xc.GetAttribute("Alignment")
                Case "Center" : Return StringAlignment.Center
                Case "Right" : Return StringAlignment.Far
                Case Else : Return StringAlignment.Near
            End Select
        End Function

        Private Shared Function Num(ByVal x As XmlElement, ByVal strAttr As String, ByVal sngDefault As Single) As Single
            If Not x.HasAttribute(strAttr) Then Return sngDefault
            Return Single.Parse(x.GetAttribute(strAttr), Globalization.CultureInfo.InvariantCulture)
        End Function

        Public Sub Run()
            Run(False)
        End Sub

        ''' <summary>Runs the report into Document.Pages (blnSyncDocument is not used).</summary>
        Public Sub Run(ByVal blnSyncDocument As Boolean)
            Dim hdr As Section = FindSection(Of PageHeader)()
            Dim det As Detail = CType(FindSection(Of Detail)(), Detail)
            Dim ftr As Section = FindSection(Of PageFooter)()
            Dim sngBottom As Single = msngPaperHeight - msngMarginTop - msngMarginBottom - If(ftr Is Nothing, 0, ftr.Height)
            Dim pg As Page = Nothing
            Dim sngY As Single

            Document.Pages.Clear()
            RaiseEvent DataInitialize(Me, EventArgs.Empty)
            Do
                Dim e As New FetchEventArgs With {.EOF = True}
                RaiseEvent FetchData(Me, e)
                If e.EOF Then Exit Do
                For Each sec As Section In Sections
                    BindFields(sec)
                Next
                If det Is Nothing Then Continue Do
                det.RaiseFormat()
                If pg Is Nothing OrElse sngY + det.Height > sngBottom + 0.001 Then
                    pg = NewPage(hdr, ftr)
                    sngY = If(hdr Is Nothing, 0, hdr.Height)
                End If
                pg.Bands.Add(Snapshot(det, sngY))
                sngY += det.Height
            Loop
            If Document.Pages.Count = 0 Then
                For Each sec As Section In Sections
                    BindFields(sec)
                Next
                NewPage(hdr, ftr)
            End If
            ' Page numbers are known only now.
            Dim intTotal As Integer = Document.Pages.Count
            For Each p As Page In Document.Pages
                For Each b As PageBand In p.Bands
                    For Each it As PageItem In b.Items
                        Dim txt As TextBox = TryCast(it.mcontrol, TextBox)
                        If txt IsNot Nothing AndAlso txt.SummaryType = SummaryType.PageCount Then
                            it.Text = CStr(If(txt.SummaryRunning = SummaryRunning.All, intTotal, p.Number))
                        End If
                    Next
                Next
            Next
            Document.RaisePagesChanged()
        End Sub

        Private Function FindSection(Of T As Section)() As Section
            Return Sections.Find(Function(s) TypeOf s Is T)
        End Function

        Private Function NewPage(ByVal hdr As Section, ByVal ftr As Section) As Page
            Dim pg As New Page With {.Number = Document.Pages.Count + 1, .PaperWidth = msngPaperWidth, .PaperHeight = msngPaperHeight,
                                     .MarginLeft = msngMarginLeft, .MarginTop = msngMarginTop}
            If hdr IsNot Nothing Then pg.Bands.Add(Snapshot(hdr, 0))
            If ftr IsNot Nothing Then pg.Bands.Add(Snapshot(ftr, msngPaperHeight - msngMarginTop - msngMarginBottom - ftr.Height))
            Document.Pages.Add(pg)
            Return pg
        End Function

        ''' <summary>Bound controls take their field's value as text.</summary>
        Private Sub BindFields(ByVal sec As Section)
            For Each tc As ARTextControl In sec.Controls.OfType(Of ARTextControl)()
                If tc.DataField <> "" AndAlso Fields.Contains(tc.DataField) Then tc.Text = FieldText(tc.DataField)
            Next
        End Sub

        Private Function FieldText(ByVal strField As String) As String
            Dim obj As Object = Fields(strField).Value
            If obj Is Nothing OrElse IsDBNull(obj) Then Return ""
            Return obj.ToString()
        End Function

        Private Shared Function Snapshot(ByVal sec As Section, ByVal sngTop As Single) As PageBand
            Dim band As New PageBand With {.Section = If(TypeOf sec Is PageHeader, "PageHeader", If(TypeOf sec Is Detail, "Detail", "PageFooter")),
                                           .Top = sngTop, .Height = sec.Height, .BackColor = sec.BackColor}
            For Each c As ARControl In sec.Controls
                Dim it As New PageItem With {.Name = c.Name, .Left = c.Left, .Top = c.Top, .Width = c.Width, .Height = c.Height,
                                             .Visible = c.Visible, .mcontrol = c}
                it.Kind = c.GetType().Name
                Dim tc As ARTextControl = TryCast(c, ARTextControl)
                If tc IsNot Nothing Then
                    it.Text = tc.Text : it.Font = tc.Font : it.Alignment = tc.Alignment
                End If
                band.Items.Add(it)
            Next
            Return band
        End Function
    End Class

    ''' <summary>The one drawing routine of a page, shared by the viewer, the printer and the PDF export.</summary>
    Public NotInheritable Class PageDrawing
        Private Sub New()
        End Sub

        ''' <summary>Draws the whole paper of pg into rect (in g's page units), keeping its proportions.</summary>
        Public Shared Sub Draw(ByVal g As Graphics, ByVal pg As Page, ByVal rect As RectangleF)
            Dim sngScale As Single = Math.Min(rect.Width / pg.PaperWidth, rect.Height / pg.PaperHeight)
            Dim state As Drawing2D.GraphicsState = g.Save()
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            g.FillRectangle(Brushes.White, rect.X, rect.Y, pg.PaperWidth * sngScale, pg.PaperHeight * sngScale)
            ' From here one world unit is one point (1/72 inch) from the printable top left.
            g.TranslateTransform(rect.X + pg.MarginLeft * sngScale, rect.Y + pg.MarginTop * sngScale)
            g.ScaleTransform(sngScale / 72.0F, sngScale / 72.0F)
            Dim fonts As New Dictionary(Of String, Font)
            Using pen As New Pen(Color.Black, 0.6F), fmt As New StringFormat(StringFormatFlags.NoWrap Or StringFormatFlags.NoClip)
                fmt.LineAlignment = StringAlignment.Center
                For Each band As PageBand In pg.Bands
                    Dim sngTop As Single = band.Top * 72
                    If band.BackColor.A > 0 AndAlso band.Items.Count > 0 Then
                        Dim sngRight As Single = band.Items.Max(Function(i) i.Left + i.Width)
                        Using br As New SolidBrush(band.BackColor)
                            g.FillRectangle(br, 0, sngTop, sngRight * 72, band.Height * 72)
                        End Using
                    End If
                    For Each it As PageItem In band.Items
                        If Not it.Visible Then Continue For
                        Dim x As Single = it.Left * 72, y As Single = sngTop + it.Top * 72
                        If it.Kind = "Line" Then
                            g.DrawLine(pen, x, y, x + it.Width * 72, y + it.Height * 72)
                        ElseIf it.Text <> "" Then
                            fmt.Alignment = it.Alignment
                            g.DrawString(it.Text, WorldFont(fonts, it.Font), Brushes.Black, New RectangleF(x, y, it.Width * 72, it.Height * 72), fmt)
                        End If
                    Next
                Next
            End Using
            For Each f As Font In fonts.Values
                f.Dispose()
            Next
            g.Restore(state)
        End Sub

        ''' <summary>The whole paper of pg drawn on a new bitmap at intDpi.</summary>
        Public Shared Function ToBitmap(ByVal pg As Page, ByVal intDpi As Integer) As Bitmap
            Dim bmp As New Bitmap(CInt(pg.PaperWidth * intDpi), CInt(pg.PaperHeight * intDpi))
            bmp.SetResolution(intDpi, intDpi)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                Draw(g, pg, New RectangleF(0, 0, bmp.Width, bmp.Height))
            End Using
            Return bmp
        End Function

        Private Shared Function WorldFont(ByVal fonts As Dictionary(Of String, Font), ByVal f As Font) As Font
            Dim strKey As String = f.Name & "|" & f.SizeInPoints & "|" & CInt(f.Style)
            Dim wf As Font = Nothing
            If Not fonts.TryGetValue(strKey, wf) Then
                wf = New Font(f.FontFamily, f.SizeInPoints, f.Style, GraphicsUnit.World)
                fonts(strKey) = wf
            End If
            Return wf
        End Function
    End Class

End Namespace
