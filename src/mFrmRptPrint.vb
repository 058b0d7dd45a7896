' Shows, prints or exports the RptH7831RS_Out report when the form loads, depending on
' gintPrintType. A value of 1 previews it in Viewer1, 2 prints it straight to a printer and
' closes, and 3 writes a PDF and closes. Each mode logs a line with the program ID, the stripped
' header title, the print sequence number and glngIni担当者. In preview, the F1 and F9 keys and two
' added toolbar buttons close the form or open a print dialog. Every invalidation resizes the form
' and the viewer from gobj画面.
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Export.Pdf.Section
Imports GrapeCity.ActiveReports.Viewer.Win
Imports GrapeCity.ActiveReports.Extensibility.Printing
Imports GrapeCity.ActiveReports.Extensibility

Public Class mFrmRptPrint

    ''' <summary>
    ''' Prefix of every log line written in Load.
    ''' </summary>
    Const mstrPGMID As String = "mFrmRptPrint"

    ''' <summary>
    ''' Created with the form but added to the viewer toolbar only in Shown; WithEvents lets
    ''' btn1_Click and btn2_Click handle their clicks.
    ''' </summary>
    Private WithEvents btn1 As New ToolStripButton("F1 終了")
    Private WithEvents btn2 As New ToolStripButton("F9 印刷")
    ''' <summary>
    ''' Runs on every invalidation, not just once, so the size, viewer dimensions and zoom are
    ''' reapplied after sub画面Check each time; a PintStartPosition other than 0 or 1 leaves
    ''' StartPosition as it was.
    ''' </summary>
    Private Sub mFrmRptPrint_Invalidated(ByVal sender As Object, ByVal e As System.Windows.Forms.InvalidateEventArgs) Handles Me.Invalidated

        With gobj画面
            .Pint画面解像度 = gobjCommDB.Xml初期設定.Xml画面解像度
            .sub画面Check()
            Select Case .PintStartPosition
                Case Is = 0
                    Me.StartPosition = FormStartPosition.CenterScreen
                Case Is = 1
                    StartPosition = FormStartPosition.Manual
                    Me.Location = New Point(0, 0)
            End Select
            Me.Size = New Size(.PintFrmWidth, .PintFrmHeight)
            Viewer1.Height = .PintVewHeight
            Viewer1.Width = .PintVewWidth
            Viewer1.ReportViewer.Zoom = Convert.ToSingle(.PdecZoom)
        End With

    End Sub

    Private Sub mFrmRptPrint_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The sysdate and print sequence are fetched before branching so that mintPrintSEQ_999 is
        ' ready for the log line; the "00000000" format pads it, so 123 becomes 00000123.
        gobjCommDB.pfcGetSysdate()
        gobjCommDB.pfcGetPrintSEQ_999()

        Select Case gintPrintType

            Case Is = 1
                'Create a new thread
                Dim SimpleThread As New Threading.Thread(AddressOf subCreateRun_Thread)
                SimpleThread.IsBackground = True
                SimpleThread.SetApartmentState(Threading.ApartmentState.STA)
                SimpleThread.Start()
                gobjCommDB.psbログ出力(mstrPGMID & "," & Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "プレビュー ,文書管理連番 :" & Format(gobjCommDB.mintPrintSEQ_999, "00000000") & ",担当者 : " & Format(gFrmプリント範囲.glngIni担当者, "####0"))

            Case Is = 2
                Dim rpt As New RptH7831RS_Out
                Dim blnＯＫ As Boolean = False
                Viewer1.Document = rpt.Document

                ' A non-blank gstrPrinterNm overrides gstrIniプリンター; a blank one keeps the ini
                ' value.
                If gstrPrinterNm.Trim = "" Then
                Else
                    gstrIniプリンター = gstrPrinterNm
                End If

                ' Empty or NON means no fixed printer, so the report prints through the call whose
                ' first two flags are True; a name not found among InstalledPrinters falls back to
                ' that same call below.
                If gstrIniプリンター = "" Or gstrIniプリンター = "NON" Then
                    '初期設定のプリンターに出力
                    rpt.Run(False)
                    GrapeCity.ActiveReports.PrintExtension.Print(rpt.Document, True, True, False)
                Else
                    '初期設定で選択されたプリンターに出力
                    For Each PrinterName As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                        If PrinterName = gstrIniプリンター Then
                            rpt.Document.Printer.PrinterName = gstrIniプリンター
                            rpt.Run(False)
                            GrapeCity.ActiveReports.PrintExtension.Print(rpt.Document, False, False, False)
                            blnＯＫ = True
                            Exit For
                        End If
                    Next
                    If blnＯＫ = False Then
                        rpt.Run(False)
                        GrapeCity.ActiveReports.PrintExtension.Print(rpt.Document, True, True, False)
                    End If
                End If
                ' Close is called inside Load, yet the log line after it still runs, because Close
                ' does not leave the method.
                Me.Close()
                gobjCommDB.psbログ出力(mstrPGMID & "," & Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "即印字 ,文書管理連番 :" & Format(gobjCommDB.mintPrintSEQ_999, "00000000") & ",担当者 : " & Format(gFrmプリント範囲.glngIni担当者, "####0"))

            Case Is = 3
                Dim rpt As New RptH7831RS_Out
                Viewer1.Document = rpt.Document
                rpt.Run()
                ' Run finishes building the pages before Export, and the target path is whatever
                ' gobjCommDB.mstrCSV_Write_File_Name holds at this point.
                PdfExport1.Export(rpt.Document, gobjCommDB.mstrCSV_Write_File_Name)
                Me.Close()
                gobjCommDB.psbログ出力(mstrPGMID & "," & Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ ,文書管理連番 :" & Format(gobjCommDB.mintPrintSEQ_999, "00000000") & ",担当者 : " & Format(gFrmプリント範囲.glngIni担当者, "####0"))
        End Select

    End Sub
    Private Sub subCreateRun_Thread()
        Me.Viewer1.Invoke(New CreatereportDelegate(AddressOf subCreateRun))
    End Sub
    Private Sub subCreateRun()
        Dim Rpt As New RptH7831RS_Out
        Viewer1.Document = Rpt.Document
        Rpt.Run(True)
    End Sub
    Private Sub mFrmRptPrint_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        With Me
            .StartPosition = FormStartPosition.CenterScreen
            .MaximizeBox = False
            .MinimizeBox = False
            .FormBorderStyle = FormBorderStyle.Fixed3D
            .BringToFront()
            ' Items are appended, so the print button comes before the exit button at the end of
            ' the viewer toolbar.
            With Viewer1.Toolbar.ToolStrip
                .Items.Add(btn2)
                .Items.Add(btn1)
            End With
        End With

    End Sub
    ''' <summary>
    ''' Keys arrive here only while Viewer1 has focus; any other key is ignored.
    ''' </summary>
    Private Sub Viewer1_KeyDown(sender As Object, e As KeyEventArgs) Handles Viewer1.KeyDown
        Select Case e.KeyCode
            Case Keys.F1 '終了
                Me.Close()
            Case Keys.F9 '印刷
                Call subPRINT_Go()
        End Select
    End Sub
    Private Sub btn2_Click(sender As Object, e As EventArgs) Handles btn2.Click
        Call subPRINT_Go()
    End Sub
    Private Sub btn1_Click(sender As Object, e As EventArgs) Handles btn1.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Signature used by Invoke in subCreateRun_Thread.
    ''' </summary>
    Public Delegate Sub CreatereportDelegate()
    Private Sub subPRINT_Go()
        Me.Refresh()
        Dim objPrintDialog1 As New PrintDialog()
        ' The dialog edits the settings of the document's own printer object, so the printer and
        ' range chosen there are what PrintExtension.Print uses below.
        objPrintDialog1.Document = Viewer1.Document.Printer
        objPrintDialog1.AllowPrintToFile = False
        ' For a multi-page document the range is preset to all pages, so 5 pages gives 1 to 5; a
        ' single page leaves the dialog's default range.
        If Viewer1.Document.Pages.Count > 1 Then
            objPrintDialog1.AllowSomePages = True
            objPrintDialog1.PrinterSettings.PrintRange = System.Drawing.Printing.PrintRange.SomePages
            objPrintDialog1.PrinterSettings.FromPage = 1
            objPrintDialog1.PrinterSettings.ToPage = Viewer1.Document.Pages.Count
        End If
        ' Only OK prints and closes the form; cancelling keeps the preview open.
        If objPrintDialog1.ShowDialog() = DialogResult.OK Then
            Me.Cursor = Cursors.WaitCursor
            Me.Refresh()
            PrintExtension.Print(Viewer1.Document, False, False, False)
            Me.Cursor = Cursors.Default
            objPrintDialog1 = Nothing
            Me.Close()
        End If
        objPrintDialog1 = Nothing
    End Sub

    ''' <summary>
    ''' Has the PrintEventHandler signature, so it can be attached to a print event; it just closes
    ''' the form.
    ''' </summary>
    Private Sub onEndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)
        Me.Close()
    End Sub

End Class
