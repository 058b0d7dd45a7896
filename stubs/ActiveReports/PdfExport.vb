' Stand-in for the reporting engine's section PDF export (see SectionReport.vb): writes the
' document's pages into a PDF file through PDFsharp, one PDF page per page image.
Imports System.IO
Imports GrapeCity.ActiveReports.Document
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

Namespace GrapeCity.ActiveReports.Export.Pdf.Section

    <Flags>
    Public Enum PdfPermissions
        None = 0
        AllowPrint = 1
        AllowModifyContents = 2
        AllowCopy = 4
        AllowModifyAnnotations = 8
        AllowFillIn = 16
        AllowAccessibleReaders = 32
        AllowAssembly = 64
    End Enum

    ''' <summary>Permissions take effect only in an encrypted PDF; the program asks for none, so every use stays allowed.</summary>
    Public Class PdfSecurity
        Public Property Permissions As PdfPermissions
    End Class

    Public Class PdfExport
        Public ReadOnly Property Security As New PdfSecurity

        Public Sub Export(ByVal document As SectionDocument, ByVal filePath As String)
            Using pdfDoc As New PdfDocument
                For Each bmpPage As Bitmap In document.Pages
                    Dim pdfPage As PdfPage = pdfDoc.AddPage()
                    pdfPage.Width = XUnit.FromPoint(bmpPage.Width * 72 / bmpPage.HorizontalResolution)
                    pdfPage.Height = XUnit.FromPoint(bmpPage.Height * 72 / bmpPage.VerticalResolution)
                    Dim stmImage As New MemoryStream
                    bmpPage.Save(stmImage, Imaging.ImageFormat.Png)
                    Using xg As XGraphics = XGraphics.FromPdfPage(pdfPage)
                        stmImage.Position = 0
                        xg.DrawImage(XImage.FromStream(stmImage), 0, 0, pdfPage.Width.Point, pdfPage.Height.Point)
                    End Using
                Next
                pdfDoc.Save(filePath)
            End Using
        End Sub
    End Class

End Namespace
