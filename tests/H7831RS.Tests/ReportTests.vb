Imports Frmプリント範囲予約

''' <summary>
''' These tests check both report modes and the serial number the program writes to its log for each
''' report.
''' </summary>
Public Class ReportTests

    ''' <summary>Loads gdtbMain the way F8 does (both output boxes unticked, so no file is written), then opens the report window.</summary>
    Private Shared Sub OpenReport(ByVal frm As Frmプリント範囲, ByVal intPrintType As Integer, ByVal actShown As Action(Of mFrmRptPrint))
        frm.txt日付From.Text = TestProgram.Day(-1)
        frm.txt日付To.Text = TestProgram.Day(1)
        frm.chk1_1.Checked = False
        frm.chk1_2.Checked = False
        Using objDialogs As New Dialogs()
            frm.subFkey_Push(8)
        End Using
        ' The tests use 3 for the PDF report and 1 for the preview.
        gintPrintType = intPrintType
        Dim frmReport As New mFrmRptPrint
        ' ShowDialog blocks until the window closes, so the action must close the report itself
        ' once Shown fires.
        AddHandler frmReport.Shown, Sub() actShown(frmReport)
        frmReport.ShowDialog()
    End Sub

    Private Shared Function LogLines(ByVal objProgram As TestProgram) As String()
        ' TestProgram pointed the log folder at WorkFolder. The log is read as Shift_JIS.
        Return File.ReadAllLines(Path.Combine(objProgram.WorkFolder, objProgram.Settings.XmlLOG), Text.Encoding.GetEncoding("Shift_JIS"))
    End Function

    <Fact>
    Public Sub PdfModeWritesTheReportAndLogsItsSerial()
        Dim objProgram As New TestProgram
        Dim strPdf As String = Path.Combine(objProgram.WorkFolder, "report.pdf")
        objProgram.Run(
            Sub(frm As Frmプリント範囲)
                ' Setting the output name directly means no save dialog opens for the PDF.
                gobjCommDB.mstrCSV_Write_File_Name = strPdf
                OpenReport(frm, 3, Sub(frmReport) frmReport.Close())
            End Sub)

        Dim bytPdf() As Byte = File.ReadAllBytes(strPdf)
        ' A file that starts with the %PDF header and contains a page object is taken as a written
        ' report.
        Assert.Equal("%PDF", Text.Encoding.ASCII.GetString(bytPdf, 0, 4))
        Assert.Contains("/Type/Page", Text.Encoding.ASCII.GetString(bytPdf))
        Dim strLog() As String = LogLines(objProgram)
        Assert.Single(strLog)
        ' The serial starts at 00000001 on a fresh database, and the log line also carries the
        ' operator.
        Assert.Contains("予約会計CSV出力ＰＤＦ ,文書管理連番 :00000001,担当者 : 1", strLog(0))
    End Sub

    <Fact>
    Public Sub PreviewShowsThePagesAndTheSerialGrowsPerOpening()
        Dim objProgram As New TestProgram
        Dim intPages As New List(Of Integer)
        objProgram.Run(
            Sub(frm As Frmプリント範囲)
                ' Both openings happen in one run, so the serial is expected to go from 1 to 2.
                For i As Integer = 1 To 2
                    OpenReport(frm, 1,
                        Sub(frmReport)
                            ' Rendering does not finish at once, so this waits up to ten seconds,
                            ' pumping messages, until the viewer holds at least one page.
                            Dim datLimit As Date = Now.AddSeconds(10)
                            Do While (frmReport.Viewer1.Document Is Nothing OrElse frmReport.Viewer1.Document.Pages.Count = 0) AndAlso Now < datLimit
                                Application.DoEvents()
                            Loop
                            intPages.Add(frmReport.Viewer1.Document.Pages.Count)
                            frmReport.Close()
                        End Sub)
                Next
            End Sub)

        'five bookings: one page; the bookings are drawn under the header labels
        Assert.Equal({1, 1}, intPages)
        Dim strLog() As String = LogLines(objProgram)
        Assert.Equal(2, strLog.Length)
        Assert.Contains("プレビュー ,文書管理連番 :00000001,", strLog(0))
        Assert.Contains("プレビュー ,文書管理連番 :00000002,", strLog(1))
    End Sub
End Class
