' Stand-in for the reporting engine's Windows viewer (see SectionReport.vb): a toolbar above the
' document's pages, shown one under the other at the zoom the program sets.
Imports GrapeCity.ActiveReports.Document

Namespace GrapeCity.Viewer.Common.Model
    Public Enum ViewType
        Normal
    End Enum
End Namespace

Namespace GrapeCity.ActiveReports.Viewer.Win

    Public Class Viewer
        Inherits UserControl

        Public Class ViewerToolbar
            Public ReadOnly Property ToolStrip As New ToolStrip With {.Dock = DockStyle.Top}
        End Class

        ''' <summary>
        ''' CurrentPage, MultiplePageCols, MultiplePageRows and ViewType are only stored in this
        ''' stub and never read; the real viewer moves to the page set and lays pages out in the
        ''' chosen view, but here every page is always shown in one column, and only Zoom is used.
        ''' </summary>
        Public Class ReportViewerSettings
            Public Property CurrentPage As Integer
            Public Property MultiplePageCols As Integer
            Public Property MultiplePageRows As Integer
            Public Property ViewType As GrapeCity.Viewer.Common.Model.ViewType
            Public Property Zoom As Single = 1
        End Class

        Public Class TableOfContentsSettings
            Public Property Text As String
            Public Property Width As Integer
        End Class

        Public ReadOnly Property Toolbar As New ViewerToolbar
        Public ReadOnly Property ReportViewer As New ReportViewerSettings
        Public ReadOnly Property TableOfContents As New TableOfContentsSettings
        Private ReadOnly mpnlPages As New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True, .BackColor = Color.DimGray}
        Private mobjDocument As SectionDocument

        Public Sub New()
            'キーは表示中のビューアに届く
            SetStyle(ControlStyles.Selectable, True)
            Controls.Add(mpnlPages)
            Controls.Add(Toolbar.ToolStrip)
        End Sub

        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            MyBase.OnVisibleChanged(e)
            If Visible Then Focus()
        End Sub

        Public Property Document As SectionDocument
            Get
                Return mobjDocument
            End Get
            Set(ByVal value As SectionDocument)
                If mobjDocument IsNot Nothing Then RemoveHandler mobjDocument.PagesChanged, AddressOf subPages_Show
                mobjDocument = value
                AddHandler mobjDocument.PagesChanged, AddressOf subPages_Show
                subPages_Show(Me, EventArgs.Empty)
            End Set
        End Property

        Private Sub subPages_Show(ByVal sender As Object, ByVal e As EventArgs)
            mpnlPages.Controls.Clear()
            Dim intY As Integer = 8
            For Each bmpPage As Bitmap In mobjDocument.Pages
                Dim picPage As New PictureBox With {.Image = bmpPage, .SizeMode = PictureBoxSizeMode.Zoom, .Location = New Point(8, intY),
                                                    .Size = New Size(CInt(bmpPage.Width * ReportViewer.Zoom), CInt(bmpPage.Height * ReportViewer.Zoom))}
                mpnlPages.Controls.Add(picPage)
                intY += picPage.Height + 8
            Next
        End Sub
    End Class

End Namespace
