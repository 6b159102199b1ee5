' Stand-in for the DataDynamics.ActiveReports PDF export. Only the members SK2551 uses: each page
' of the document is drawn by PageDrawing onto a bitmap, and the bitmap fills one page of the PDF
' file (written with PDFsharp).
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

Namespace DataDynamics.ActiveReports.Export.Pdf

    Public Enum PdfPermissions
        None = 0
    End Enum

    ''' <summary>Kept for the caller; the file is written without security.</summary>
    Public Class PdfSecurity
        Public Permissions As PdfPermissions
    End Class

    Public Class PdfExport
        Public Security As New PdfSecurity
        Private Const cDpi As Integer = 200

        ''' <summary>Writes the document's pages to strFile as a PDF, one page each at paper size.</summary>
        Public Sub Export(ByVal doc As Document, ByVal strFile As String)
            Using pdf As New PdfDocument
                For Each pg As Page In doc.Pages
                    Dim pdfPage As PdfPage = pdf.AddPage()
                    pdfPage.Width = XUnit.FromInch(pg.PaperWidth)
                    pdfPage.Height = XUnit.FromInch(pg.PaperHeight)
                    Using bmp As Bitmap = PageDrawing.ToBitmap(pg, cDpi)
                        Using ms As New System.IO.MemoryStream
                            bmp.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
                            ms.Position = 0
                            Using img As XImage = XImage.FromStream(ms), xg As XGraphics = XGraphics.FromPdfPage(pdfPage)
                                xg.DrawImage(img, 0, 0, pdfPage.Width.Point, pdfPage.Height.Point)
                            End Using
                        End Using
                    End Using
                Next
                pdf.Save(strFile)
            End Using
        End Sub
    End Class

End Namespace
