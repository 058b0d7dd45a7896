' Stand-in for the reporting engine (ActiveReports), which no registry serves here: a section
' report of a page header and a detail section over a DataTable, its document of pages drawn
' with System.Drawing and printed through a PrintDocument, the viewer that shows the pages and
' the PDF export. Only the members the program calls are here.
Imports System.Drawing.Printing
Imports GrapeCity.ActiveReports.Document
Imports GrapeCity.ActiveReports.SectionReportModel

Namespace GrapeCity.ActiveReports

    Public Class SectionReport
        ''' <summary>A4 landscape at 100 dots per inch.</summary>
        Public Const PageWidth As Integer = 1169, PageHeight As Integer = 827

        Public ReadOnly Property PageHeader As New PageHeader
        Public ReadOnly Property Detail As New Detail
        Public Property DataSource As DataTable
        Public ReadOnly Property Document As New SectionDocument

        ''' <summary>Lays the page header at the top of every page and one detail block per row under it.</summary>
        Public Sub Run(Optional ByVal syncDocument As Boolean = False)
            Document.Pages.Clear()
            Dim g As Graphics = Nothing
            Dim sngY As Single = 0
            For Each drw As DataRow In DataSource.Rows
                If g Is Nothing OrElse sngY + Detail.Height > PageHeight Then
                    g = FncPage_New()
                    sngY = PageHeader.Height
                End If
                Detail.subDraw(g, sngY, drw)
                sngY += Detail.Height
            Next
            If g Is Nothing Then FncPage_New()
            Document.subPages_Changed()
        End Sub

        Private Function FncPage_New() As Graphics
            Dim bmpPage As New Bitmap(PageWidth, PageHeight)
            bmpPage.SetResolution(100, 100)
            Document.Pages.Add(bmpPage)
            Dim g As Graphics = Graphics.FromImage(bmpPage)
            g.Clear(Color.White)
            PageHeader.subDraw(g, 0, Nothing)
            Return g
        End Function
    End Class

    Public Module PrintExtension
        ''' <summary>Prints the pages through the document's PrintDocument, after the print dialog where asked.</summary>
        Public Sub Print(ByVal document As SectionDocument, ByVal showPrintDialog As Boolean, ByVal showPrintProgressDialog As Boolean, ByVal usePrintingThread As Boolean)
            If showPrintDialog Then
                Using dlgPrint As New PrintDialog With {.Document = document.Printer}
                    If dlgPrint.ShowDialog() <> DialogResult.OK Then Exit Sub
                End Using
            End If
            document.Printer.Print()
        End Sub
    End Module

End Namespace

Namespace GrapeCity.ActiveReports.SectionReportModel

    Public MustInherit Class ARControl
        Public Property Left As Single
        Public Property Top As Single
        Public Property Width As Single
        Public Property Height As Single
        Public Property Font As New Font(FontFamily.GenericSansSerif, 8)

        Friend MustOverride Function FncText(ByVal drw As DataRow) As String
    End Class

    Public Class Label
        Inherits ARControl
        Public Property Text As String

        Friend Overrides Function FncText(ByVal drw As DataRow) As String
            Return Text
        End Function
    End Class

    ''' <summary>Shows the value of its DataField in the current row.</summary>
    Public Class TextBox
        Inherits ARControl
        Public Property DataField As String

        Friend Overrides Function FncText(ByVal drw As DataRow) As String
            Return CStr(drw(DataField))
        End Function
    End Class

    Public Class Section
        Public Property Height As Single
        Public ReadOnly Property Controls As New List(Of ARControl)

        Friend Sub subDraw(ByVal g As Graphics, ByVal sngY As Single, ByVal drw As DataRow)
            For Each ctl As ARControl In Controls
                g.DrawString(ctl.FncText(drw), ctl.Font, Brushes.Black, New RectangleF(ctl.Left, sngY + ctl.Top, ctl.Width, ctl.Height))
            Next
        End Sub
    End Class

    Public Class PageHeader
        Inherits Section
    End Class

    Public Class Detail
        Inherits Section
    End Class

End Namespace

Namespace GrapeCity.ActiveReports.Document

    Public Class SectionDocument
        Public ReadOnly Property Pages As New List(Of Bitmap)
        Public ReadOnly Property Printer As New Printer(Me)
        Friend Event PagesChanged As EventHandler

        Friend Sub subPages_Changed()
            RaiseEvent PagesChanged(Me, EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>Prints the document's pages, or the range the print dialog chose.</summary>
    Public Class Printer
        Inherits PrintDocument
        Private ReadOnly mobjDocument As SectionDocument
        Private mintPage, mintLast As Integer

        Friend Sub New(ByVal objDocument As SectionDocument)
            mobjDocument = objDocument
        End Sub

        Public Property PrinterName As String
            Get
                Return PrinterSettings.PrinterName
            End Get
            Set(ByVal value As String)
                PrinterSettings.PrinterName = value
            End Set
        End Property

        Protected Overrides Sub OnBeginPrint(ByVal e As PrintEventArgs)
            mintPage = 0
            mintLast = mobjDocument.Pages.Count - 1
            If PrinterSettings.PrintRange = PrintRange.SomePages Then
                mintPage = PrinterSettings.FromPage - 1
                mintLast = PrinterSettings.ToPage - 1
            End If
            MyBase.OnBeginPrint(e)
        End Sub

        Protected Overrides Sub OnPrintPage(ByVal e As PrintPageEventArgs)
            e.Graphics.DrawImage(mobjDocument.Pages(mintPage), e.MarginBounds)
            mintPage += 1
            e.HasMorePages = mintPage <= mintLast
            MyBase.OnPrintPage(e)
        End Sub
    End Class

End Namespace
