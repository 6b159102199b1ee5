' Stand-in for the DataDynamics.ActiveReports report engine, its viewer and its PDF export, a
' commercial renderer no registry serves. Only the members SK2551 uses.

Namespace DataDynamics.ActiveReports

    Public Enum SummaryRunning
        None
        Group
        All
    End Enum

    ''' <summary>A control of a report section.</summary>
    Public MustInherit Class ARControl
        Public Name As String = ""
        Public Left As Single
        Public Top As Single
        Public Width As Single
        Public Height As Single
        Public Visible As Boolean = True
    End Class

    Public Class Label
        Inherits ARControl
        Public Text As String = ""
        Public Font As New Font("Noto Sans CJK JP", 9)
        Public DataField As String = ""
    End Class

    Public Class TextBox
        Inherits ARControl
        Public Text As String = ""
        Public Font As New Font("Noto Sans CJK JP", 9)
        Public DataField As String = ""
        Public SummaryRunning As SummaryRunning = SummaryRunning.None
    End Class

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
    End Class

    ''' <summary>The printer a document prints on.</summary>
    Public Class Printer
        Inherits System.Drawing.Printing.PrintDocument
        Public Property PrinterName As String
            Get
                Return PrinterSettings.PrinterName
            End Get
            Set(ByVal value As String)
                PrinterSettings.PrinterName = value
            End Set
        End Property
    End Class

    Public Class Document
        Public Pages As New List(Of Object)
        Public Printer As New Printer
        Public Sub Print(ByVal blnShowPrintDialog As Boolean, ByVal blnShowProgress As Boolean, ByVal blnUseThread As Boolean)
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

        Public Sub LoadLayout(ByVal typ As Type, ByVal strResource As String)
        End Sub

        Public Sub Run()
            Run(False)
        End Sub

        Public Sub Run(ByVal blnSyncDocument As Boolean)
        End Sub
    End Class

End Namespace

Namespace DataDynamics.ActiveReports.Toolbar

    Public Enum ButtonStyle
        Text
        Icon
        TextAndIcon
    End Enum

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

    Public Class ToolbarData
        Public Font As Font
        Public Tools As New List(Of Button)
    End Class

End Namespace

Namespace DataDynamics.ActiveReports.Viewer

    Public Enum ViewType
        Normal
        Continuous
        MultiPage
    End Enum

    Public Class ReportViewerData
        Public Zoom As Single = 1
        Public RulerVisible As Boolean
        Public CurrentPage As Integer
        Public MultiplePageCols As Integer
        Public MultiplePageRows As Integer
        Public ViewType As ViewType
    End Class

    Public Class TableOfContentsData
        Public Text As String = ""
        Public Width As Integer
    End Class

    Public Class Viewer
        Inherits UserControl
        Public Event ToolClick(ByVal sender As Object, ByVal e As Toolbar.ToolClickEventArgs)
        Public Document As Document
        Public ReportViewer As New ReportViewerData
        Public TableOfContents As New TableOfContentsData
        Public Toolbar As New Toolbar.ToolbarData
    End Class

End Namespace

Namespace DataDynamics.ActiveReports.Export.Pdf

    Public Enum PdfPermissions
        None = 0
    End Enum

    Public Class PdfSecurity
        Public Permissions As PdfPermissions
    End Class

    Public Class PdfExport
        Public Security As New PdfSecurity
        Public Sub Export(ByVal doc As Document, ByVal strFile As String)
        End Sub
    End Class

End Namespace
