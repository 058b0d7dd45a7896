' Partial form logic that loads the records selected on the print-range form into a sorted shared
' table, reads that form's option controls into global settings, and exports records to CSV in two
' layouts. Fncデーター取得 drives progress and status text on gFrmプリント範囲.CntFP while it loads, converts
' and sorts rows into gdtbMain, and it returns False when any step fails or nothing was found.
' SubRBox_CBox_Set runs first on each load, so gintRbn*_Type and gblnChk*_Flag* match the controls
' at that moment. Both CSV routines share one flow: prepare the file settings on gobjCommDB, call
' pfcCSV_Write_Main, check mintCSV_Write_Status, then write a heading line, a column row and the
' item rows in that order. Each step is skipped once an earlier one fails, and the chosen folder
' is remembered in gstrIniCSV_WRITE_PATHLast only after a full success.
Partial Public Class mFrmH7831RS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when loading, converting and sorting all succeed and at least one row
    ''' remains; on False, gdtbMain may be empty or partly filled and the caller should not print or
    ''' export from it.
    ''' </summary>
    Private Function Fncデーター取得() As Boolean
        Dim wblnRtnCHK As Boolean
        wblnRtnCHK = True

        ' Sort key for the final ordering: by TENPO, then R_DATE, then SEQ, each ascending because
        ' no direction is given.
        Dim strソート As String = "TENPO , " & _
                                  " R_DATE , " & _
                                  "SEQ "

        Dim wdtbTable As New DataTable
        Dim wdtbSort As DataTable

        Dim objDataView As DataView
        Dim objDataRowView As DataRowView


        With gFrmプリント範囲

            '========================================
            '進捗表示§２
            '========================================
            .CntFP.mcntFPintPbar(0) = 6
            ' Progress bar index 0 is set to 6 and index 1 is stepped through 1, 3 and 5 as the
            ' stages pass, with cntsubFP_Disp(6) redrawing the bar after each change.
            .CntFP.mcntFPintPbar(1) = 1
            .CntFP.cntsubFP_Disp(6)
            '----------------------------------------
            With gobjCommDB
                ' Message 37 becomes the status text only when FncGET_MSG finds it;
                ' cntsubFP_Disp(5) runs either way, so if the lookup fails the previous text is
                ' shown again.
                If .FncGET_MSG(37, 37) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With

            ' Option globals must be refreshed before any rows are fetched, because the fetch and
            ' conversion steps that follow run after this point and can see the current choices.
            SubRBox_CBox_Set()
            '----------------------------------------
            '- 主処理
            '----------------------------------------
            gdtbMain.Clear()

            ' This test always passes, since the flag was just set to True; it keeps every stage
            ' in the same guarded pattern.
            If wblnRtnCHK = True Then
                .CntFP.mcntFPintPbar(1) = 3
                .CntFP.cntsubFP_Disp(6)
                .CntFP.Refresh()
                '----------------------------------------
                wdtbTable.Clear()
                ' The raw rows are fetched into a local table that was cleared first, so each run
                ' starts with no rows in it.
                wblnRtnCHK = FncYOYAKU_Data_Get(wdtbTable)
                '----------------------------------------
                If wblnRtnCHK = True Then
                    ' Conversion into gdtbMain runs only when the fetch succeeded; a False from
                    ' either call skips sorting and the count check below.
                    wblnRtnCHK = FncdtbTable_To_dtbMain(wdtbTable)
                End If
                '----------------------------------------
            End If

            If wblnRtnCHK = True Then
                .CntFP.mcntFPintPbar(1) = 5
                .CntFP.cntsubFP_Disp(6)
                .CntFP.Refresh()
                '----------------------------------------
                objDataView = gdtbMain.DefaultView
                ' Clone copies the columns and constraints but no rows, so wdtbSort starts empty
                ' with the same schema.
                wdtbSort = gdtbMain.Clone
                objDataView.Sort = strソート
                ' ImportRow copies each row along with its values and row state, in the order
                ' TENPO, R_DATE, SEQ that the view gives.
                For Each objDataRowView In objDataView
                    wdtbSort.ImportRow(objDataRowView.Row)
                Next
                ' The old table is emptied before the global is pointed at the sorted copy, so any
                ' other reference still held to the old object now sees no rows.
                gdtbMain.Clear()
                gdtbMain = wdtbSort
                '----------------------------------------
            End If
            '----------------------------------------
            '進捗表示§２
            '========================================
            If wblnRtnCHK = True Then
                ' After a successful load the bar is reset to 0 and the status text is cleared and
                ' shown, so no stale message remains.
                .CntFP.mcntFPintPbar(0) = 0
                .CntFP.cntsubFP_Disp(6)
                .CntFP.mcntFPstrMsg = ""

                .CntFP.cntsubFP_Disp(5)

                ' The record count is saved in mdecRec_Cnt, which later steps can read without
                ' counting again.
                mdecRec_Cnt = gdtbMain.Rows.Count

                ' When the table is empty the load is treated as a failure: message 15 is shown in
                ' a box if it is found, focus returns to the shop-from box so the range can be
                ' changed, and bar index 1 goes back to 0.
                If mdecRec_Cnt = 0 Then
                    wblnRtnCHK = False
                    With gobjCommDB
                        If .FncGET_MSG(15, 15) = True Then
                            MsgBox(.mstrMsg_1)
                        End If
                    End With
                    '----------------------------------------
                    .txt店舗From.Focus()
                    .CntFP.mcntFPintPbar(1) = 0
                    .CntFP.cntsubFP_Disp(6)
                End If
            End If

        End With
        ' Result for the caller; it is True only if every guarded step above left the flag set.
        Fncデーター取得 = wblnRtnCHK

    End Function

    ''' <summary>
    ''' Copies the print-range form's option controls into globals that are shared with other code.
    ''' Every global is reset first, so a group whose mintFlag is not 1 leaves its values at 0 or
    ''' False instead of keeping the last run's choices.
    ''' </summary>
    Private Sub SubRBox_CBox_Set()

        '----------------------------------------
        gintRbn1_Type = 0
        gintRbn2_Type = 0
        gintRbn3_Type = 0

        gblnChk1_Flag1 = False
        gblnChk1_Flag2 = False
        gblnChk1_Flag3 = False
        gblnChk1_Flag4 = False
        gblnChk1_Flag5 = False
        gblnChk1_Flag6 = False
        gblnChk1_Flag7 = False
        gblnChk1_Flag8 = False

        gblnChk2_Flag1 = False
        gblnChk2_Flag2 = False
        gblnChk2_Flag3 = False
        gblnChk2_Flag4 = False
        gblnChk2_Flag5 = False
        gblnChk2_Flag6 = False
        gblnChk2_Flag7 = False
        gblnChk2_Flag8 = False

        '----------------------------------------
        With gFrmプリント範囲

            '== ラジオボタン指定
            '----------------------------------------
            If .gudtラジオボックス項目Data(1).mintFlag = 1 Then
                ' Buttons are tested in order 1 to 8 and the first checked one wins; with one
                ' button checked per group, rbn1_3 checked gives gintRbn1_Type = 3.
                If .rbn1_1.Checked Then
                    gintRbn1_Type = 1
                ElseIf .rbn1_2.Checked Then
                    gintRbn1_Type = 2
                ElseIf .rbn1_3.Checked Then
                    gintRbn1_Type = 3
                ElseIf .rbn1_4.Checked Then
                    gintRbn1_Type = 4
                ElseIf .rbn1_5.Checked Then
                    gintRbn1_Type = 5
                ElseIf .rbn1_6.Checked Then
                    gintRbn1_Type = 6
                ElseIf .rbn1_7.Checked Then
                    gintRbn1_Type = 7
                ElseIf .rbn1_8.Checked Then
                    gintRbn1_Type = 8
                End If
            End If
            '----------------------------------------
            If .gudtラジオボックス項目Data(2).mintFlag = 1 Then
                ' Group 2 follows the same rule as group 1, setting gintRbn2_Type to the number of
                ' the first checked button or leaving it at 0.
                If .rbn2_1.Checked Then
                    gintRbn2_Type = 1
                ElseIf .rbn2_2.Checked Then
                    gintRbn2_Type = 2
                ElseIf .rbn2_3.Checked Then
                    gintRbn2_Type = 3
                ElseIf .rbn2_4.Checked Then
                    gintRbn2_Type = 4
                ElseIf .rbn2_5.Checked Then
                    gintRbn2_Type = 5
                ElseIf .rbn2_6.Checked Then
                    gintRbn2_Type = 6
                ElseIf .rbn2_7.Checked Then
                    gintRbn2_Type = 7
                ElseIf .rbn2_8.Checked Then
                    gintRbn2_Type = 8
                End If
            End If
            '----------------------------------------
            If .gudtラジオボックス項目Data(3).mintFlag = 1 Then
                ' Group 3 follows the same rule and sets gintRbn3_Type.
                If .rbn3_1.Checked Then
                    gintRbn3_Type = 1
                ElseIf .rbn3_2.Checked Then
                    gintRbn3_Type = 2
                ElseIf .rbn3_3.Checked Then
                    gintRbn3_Type = 3
                ElseIf .rbn3_4.Checked Then
                    gintRbn3_Type = 4
                ElseIf .rbn3_5.Checked Then
                    gintRbn3_Type = 5
                ElseIf .rbn3_6.Checked Then
                    gintRbn3_Type = 6
                ElseIf .rbn3_7.Checked Then
                    gintRbn3_Type = 7
                ElseIf .rbn3_8.Checked Then
                    gintRbn3_Type = 8
                End If
            End If

            '== チェックボタン指定
            '----------------------------------------
            If .gudtチェックボックス項目Data(1).mintFlag = 1 Then
                ' Each checked box in the group sets its own flag.
                If .chk1_1.Checked Then
                    gblnChk1_Flag1 = True
                End If
                If .chk1_2.Checked Then
                    gblnChk1_Flag2 = True
                End If
                If .chk1_3.Checked Then
                    gblnChk1_Flag3 = True
                End If
                If .chk1_4.Checked Then
                    gblnChk1_Flag4 = True
                End If
                If .chk1_5.Checked Then
                    gblnChk1_Flag5 = True
                End If
                If .chk1_6.Checked Then
                    gblnChk1_Flag6 = True
                End If
                If .chk1_7.Checked Then
                    gblnChk1_Flag7 = True
                End If
                If .chk1_8.Checked Then
                    gblnChk1_Flag8 = True
                End If
            End If
            '----------------------------------------
            If .gudtチェックボックス項目Data(2).mintFlag = 1 Then
                ' As in group 1, each checked box sets its own flag.
                If .chk2_1.Checked Then
                    gblnChk2_Flag1 = True
                End If
                If .chk2_2.Checked Then
                    gblnChk2_Flag2 = True
                End If
                If .chk2_3.Checked Then
                    gblnChk2_Flag3 = True
                End If
                If .chk2_4.Checked Then
                    gblnChk2_Flag4 = True
                End If
                If .chk2_5.Checked Then
                    gblnChk2_Flag5 = True
                End If
                If .chk2_6.Checked Then
                    gblnChk2_Flag6 = True
                End If
                If .chk2_7.Checked Then
                    gblnChk2_Flag7 = True
                End If
                If .chk2_8.Checked Then
                    gblnChk2_Flag8 = True
                End If
            End If

        End With

    End Sub

    '----------------------------------------
    Public Sub gFrmプリント範囲_TxtIn(ByVal e As Integer)
        Select Case e
            Case Else
        End Select
    End Sub
    '----------------------------------------
    Public Sub gFrmプリント範囲_ShownGo()
        ' Today's date as a yyyyMMdd integer, so that the "0000/00/00" format below can add the
        ' slashes by digit position; a value such as 12345678 becomes "1234/56/78".
        Dim wintDate As Integer
        wintDate = CInt(Format(Now(), "yyyyMMdd"))
        '----------------------------------------
        With gFrmプリント範囲
            '----------------------------------------
            .gudt項目Data(11).mintFlag = 1

            ' Item 11's flag on the form is set to 1 before fncTanto_Nm_Get is called, and the
            ' returned name fills header slot 9.
            .CntHP.mcntHP_NAME(9) = .fncTanto_Nm_Get(glngIni担当者)
            ' After the name lookup, the form's item 11 flag is set to this class's own
            ' gudt項目Data(11) value, so the 1 set above holds only during the call.
            .gudt項目Data(11).mintFlag = gudt項目Data(11).mintFlag

            ' Header slot 0 receives the program title, and mcntHP_Disp then shows all the header
            ' slots that were set.
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_Disp()
            '----------------------------------------
            .txt日付From.Text = Format(wintDate, "0000/00/00")
            .txt日付To.Text = Format(wintDate, "0000/00/00")
            '----------------------------------------
            gFrmプリント範囲.chk1_1.Checked = True
            gFrmプリント範囲.chk1_2.Checked = True
            '----------------------------------------
            .txt店舗From.Focus()
        End With

    End Sub
    '----------------------------------------
    Public Sub gFrmプリント範囲_Disp_New_Go()
    End Sub
    '----------------------------------------
    Public Sub gFrmプリント範囲_TxtChg(ByVal e As Integer)
        With gFrmプリント範囲
            Select Case e
                Case Else
            End Select
        End With
    End Sub
    '----------------------------------------
    Public Sub gFrmプリント範囲_Lost(ByVal e As Integer)
        ' Lost-focus events can arrive after the print-range form is gone, so a missing form ends
        ' the handler before any member is touched.
        If gFrmプリント範囲 Is Nothing Then
            Exit Sub
        End If
        With gFrmプリント範囲
            ' The cancel flag skips checking for only one lost-focus event; it is cleared
            ' afterward whether or not it was set.
            If .mblnChk_Cancel = False Then
                Select Case e
                    Case Else
                End Select
            End If
            '----------------------------------------
            .mblnChk_Cancel = False
        End With

    End Sub

    '----------------------------------------
    Public Sub gFrmプリント範囲_Rbn1Chg(ByVal e As Integer)
        Select Case e
            Case 1
                '----------------------------------------
            Case 2
                '----------------------------------------
            Case 3
                '----------------------------------------
            Case 4
                '----------------------------------------
            Case 5
                '----------------------------------------
        End Select
    End Sub
    '----------------------------------------
    Public Sub gFrmプリント範囲_Rbn2Chg(ByVal e As Integer)
        Select Case e
            Case 1
                '----------------------------------------
            Case 2
                '----------------------------------------
            Case 3
                '----------------------------------------
            Case 4
                '----------------------------------------
            Case 5
                '----------------------------------------
        End Select
    End Sub
    '----------------------------------------
    Public Sub gFrmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Select Case e
            Case 1
                '----------------------------------------
            Case 2
                '----------------------------------------
            Case 3
                '----------------------------------------
            Case 4
                '----------------------------------------
            Case 5
                '----------------------------------------
        End Select

    End Sub

    '----------------------------------------
    Public Sub gFrmプリント範囲_Chk1Chg(ByVal e As Integer)
        Select Case e
            Case 1
                '----------------------------------------
            Case 2
                '----------------------------------------
            Case 3
                '----------------------------------------
            Case 4
                '----------------------------------------
            Case 5
                '----------------------------------------
        End Select
    End Sub

    '----------------------------------------
    Public Sub gFrmプリント範囲_Chk2Chg(ByVal e As Integer)
        Select Case e
            Case 1
                '----------------------------------------
            Case 2
                '----------------------------------------
            Case 3
                '----------------------------------------
            Case 4
                '----------------------------------------
            Case 5
                '----------------------------------------
        End Select
    End Sub

    '----------------------------------------
    Public Sub gFrmプリント範囲_Got(ByVal e As Integer)
        ' A repeat Got for the control that already has focus returns at once, because
        ' mintBakGot_e holds the last control number handled.
        If mintBakGot_e = e Then
            Exit Sub
        End If
        mintBakGot_e = e
        '----------------------------------------
        With gFrmプリント範囲
            Select Case e
                Case 103
                Case Else
            End Select
        End With
    End Sub

    '----------------------------------------
    Private Sub sub予約ＣＳＶ書出処理()
        ' Exports in the reservation layout. Each non-zero write status shows its own message and
        ' stops: 1 shows message 21, 2 shows 22 and any other value shows 20. On status 0, message
        ' 26 is shown while writing, then the heading and the items are written, and message 27 is
        ' shown only when both succeed.
        Dim wblnRtnCHK As Boolean
        Dim wintRtn As Integer


        '----------------------------------------
        gobjCommDB.mstrCSV_Write_Title = _
                                      Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"
        '----------------------------------------
        If gintIniCSV_WRITE_Last = 1 Then
            ' With gintIniCSV_WRITE_Last = 1 the folder used by the last successful export is
            ' offered again; any other value uses the configured default folder.
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If
        '----------------------------------------
        gobjCommDB.mstrCSV_Write_Name = _
            Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & "（予約）.csv"
        ' The filter shows *.csv files, and the filter check value ".CSV" is kept in upper case to
        ' match the filter pattern.
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"
        '----------------------------------------
        gobjCommDB.pfcCSV_Write_Main()

        ' Status is read from gobjCommDB right after pfcCSV_Write_Main returns; only 0 lets the
        ' export go on.
        wintRtn = gobjCommDB.mintCSV_Write_Status

        If wintRtn = 0 Then
        ElseIf wintRtn = 1 Then
            ' Status 1 shows message 21 in the status area and ends the export without writing
            ' anything.
            With gobjCommDB
                If .FncGET_MSG(21, 21) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With
            Exit Sub
        ElseIf wintRtn = 2 Then
            ' Status 2 shows message 22 in the status area and ends the export the same way.
            With gobjCommDB
                If .FncGET_MSG(22, 22) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With
            Exit Sub
        Else
            ' Any other status, negative or above 2, falls through to message 20 and ends the
            ' export.
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With
            Exit Sub
        End If

        '----------------------------------------
        With gobjCommDB
            ' Message 26 is shown and the panel is refreshed before writing starts, so the text is
            ' drawn even while the writes keep the UI thread busy.
            If .FncGET_MSG(26, 26) = True Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        gFrmプリント範囲.CntFP.Refresh()

        '----------------------------------------
        wblnRtnCHK = fncYOYAKU_CSV_Write_Head()
        ' Item rows are written only after the heading and column row succeed; a False from either
        ' step ends the export with no success message, and the saved folder is not updated.
        If wblnRtnCHK = False Then
        Else
            wblnRtnCHK = fncYOYAKU_CSV_Write_Item()
            If wblnRtnCHK = False Then
            Else
                ' On full success, message 27 is shown and the folder is saved, so the next export
                ' with gintIniCSV_WRITE_Last = 1 starts there.
                With gobjCommDB
                    If .FncGET_MSG(27, 27) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                '----------------------------------------
                gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path
            End If
        End If
        '----------------------------------------

    End Sub

    ''' <summary>
    ''' Accounting-layout export; it follows the same status checks, messages and steps as the
    ''' reservation export but calls the KAIKEI heading and item writers and names the file with
    ''' "（会計）".
    ''' </summary>
    Private Sub sub会計ＣＳＶ書出処理()
        Dim wblnRtnCHK As Boolean
        Dim wintRtn As Integer

        '----------------------------------------
        gobjCommDB.mstrCSV_Write_Title = _
                                      Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"
        '----------------------------------------
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If
        '----------------------------------------
        gobjCommDB.mstrCSV_Write_Name = _
            Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & "（会計）.csv"
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"
        '----------------------------------------
        gobjCommDB.pfcCSV_Write_Main()

        ' Same status rule as the reservation export: 0 continues, 1 shows message 21, 2 shows
        ' message 22 and any other value shows message 20.
        wintRtn = gobjCommDB.mintCSV_Write_Status

        If wintRtn = 0 Then
        ElseIf wintRtn = 1 Then
            With gobjCommDB
                If .FncGET_MSG(21, 21) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With
            Exit Sub
        ElseIf wintRtn = 2 Then
            With gobjCommDB
                If .FncGET_MSG(22, 22) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With
            Exit Sub
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With
            Exit Sub
        End If

        '----------------------------------------
        With gobjCommDB
            If .FncGET_MSG(26, 26) = True Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        gFrmプリント範囲.CntFP.Refresh()

        '----------------------------------------
        wblnRtnCHK = fncKAIKEI_CSV_Write_Head()
        If wblnRtnCHK = False Then
        Else
            wblnRtnCHK = fncKAIKEI_CSV_Write_Item()
            If wblnRtnCHK = False Then
            Else
                With gobjCommDB
                    If .FncGET_MSG(27, 27) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                '----------------------------------------
                gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path
            End If
        End If
        '----------------------------------------

    End Sub

    ''' <summary>
    ''' Writes the first line of the reservation CSV and then its column row. It returns False if
    ''' either write fails, and a failed first write shows message 20 in a box.
    ''' </summary>
    Private Function fncYOYAKU_CSV_Write_Head() As Boolean
        Dim wblnRtn As Boolean
        Dim wstrBufName As String

        ' First line: the title with full-width and ASCII spaces removed, then the program id in
        ' brackets and a newline, for example "予約 一覧" with id X gives "予約一覧(X)" followed by a line
        ' break.
        wstrBufName = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(" & gstrPGMID & ")" & vbNewLine

        ' The program id is passed together with the text; this first write passes False as the
        ' second argument, while the column row write passes True.
        wblnRtn = gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, wstrBufName)

        If wblnRtn = True Then
            ' The column row is written only after the first line succeeds, which keeps it below
            ' the title line in the file.
            wblnRtn = fncYOYAKU_CSV_Write_Title()
            If wblnRtn = True Then
                fncYOYAKU_CSV_Write_Head = True
                Exit Function
            Else
                fncYOYAKU_CSV_Write_Head = False
                Exit Function
            End If
        Else
            ' Only a failure of this first write shows message 20 here; a failure in
            ' fncYOYAKU_CSV_Write_Title returns False without a second message from this function.
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            '----------------------------------------
            fncYOYAKU_CSV_Write_Head = False
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Accounting-layout heading: the same first line and arguments as the reservation heading,
    ''' followed by fncKAIKEI_CSV_Write_Title for the column row.
    ''' </summary>
    Private Function fncKAIKEI_CSV_Write_Head() As Boolean
        Dim wblnRtn As Boolean
        Dim wstrBufName As String

        wstrBufName = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(" & gstrPGMID & ")" & vbNewLine

        ' The same False second argument as the reservation heading is used, so both layouts begin
        ' with an identical first line.
        wblnRtn = gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, wstrBufName)

        If wblnRtn = True Then
            wblnRtn = fncKAIKEI_CSV_Write_Title()
            If wblnRtn = True Then
                fncKAIKEI_CSV_Write_Head = True
                Exit Function
            Else
                fncKAIKEI_CSV_Write_Head = False
                Exit Function
            End If
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            '----------------------------------------
            fncKAIKEI_CSV_Write_Head = False
            Exit Function
        End If
    End Function

    ''' <summary>
    ''' Builds the reservation column row from the 93 header names of gudt帳票ヘッダー項目Data(3) and writes
    ''' it. It returns False and shows message 20 in a box if the write fails.
    ''' </summary>
    Private Function fncYOYAKU_CSV_Write_Title() As Boolean
        Dim wstrWork As String
        '----------------------------------------
        wstrWork = ""
        '----------------------------------------
        With gudt帳票ヘッダー項目Data(3)
            ' Every name, the 93rd included, is followed by a comma, so the row ends with a
            ' trailing comma; names "A" and "B" alone would give "A,B,". Names are not quoted, so
            ' a comma inside a name would split that column.
            wstrWork = wstrWork & .mstrHeaderNm1 & ","
            wstrWork = wstrWork & .mstrHeaderNm2 & ","
            wstrWork = wstrWork & .mstrHeaderNm3 & ","
            wstrWork = wstrWork & .mstrHeaderNm4 & ","
            wstrWork = wstrWork & .mstrHeaderNm5 & ","
            wstrWork = wstrWork & .mstrHeaderNm6 & ","
            wstrWork = wstrWork & .mstrHeaderNm7 & ","
            wstrWork = wstrWork & .mstrHeaderNm8 & ","
            wstrWork = wstrWork & .mstrHeaderNm9 & ","
            wstrWork = wstrWork & .mstrHeaderNm10 & ","
            wstrWork = wstrWork & .mstrHeaderNm11 & ","
            wstrWork = wstrWork & .mstrHeaderNm12 & ","
            wstrWork = wstrWork & .mstrHeaderNm13 & ","
            wstrWork = wstrWork & .mstrHeaderNm14 & ","
            wstrWork = wstrWork & .mstrHeaderNm15 & ","
            wstrWork = wstrWork & .mstrHeaderNm16 & ","
            wstrWork = wstrWork & .mstrHeaderNm17 & ","
            wstrWork = wstrWork & .mstrHeaderNm18 & ","
            wstrWork = wstrWork & .mstrHeaderNm19 & ","
            wstrWork = wstrWork & .mstrHeaderNm20 & ","
            wstrWork = wstrWork & .mstrHeaderNm21 & ","
            wstrWork = wstrWork & .mstrHeaderNm22 & ","
            wstrWork = wstrWork & .mstrHeaderNm23 & ","
            wstrWork = wstrWork & .mstrHeaderNm24 & ","
            wstrWork = wstrWork & .mstrHeaderNm25 & ","
            wstrWork = wstrWork & .mstrHeaderNm26 & ","
            wstrWork = wstrWork & .mstrHeaderNm27 & ","
            wstrWork = wstrWork & .mstrHeaderNm28 & ","
            wstrWork = wstrWork & .mstrHeaderNm29 & ","
            wstrWork = wstrWork & .mstrHeaderNm30 & ","
            wstrWork = wstrWork & .mstrHeaderNm31 & ","
            wstrWork = wstrWork & .mstrHeaderNm32 & ","
            wstrWork = wstrWork & .mstrHeaderNm33 & ","
            wstrWork = wstrWork & .mstrHeaderNm34 & ","
            wstrWork = wstrWork & .mstrHeaderNm35 & ","
            wstrWork = wstrWork & .mstrHeaderNm36 & ","
            wstrWork = wstrWork & .mstrHeaderNm37 & ","
            wstrWork = wstrWork & .mstrHeaderNm38 & ","
            wstrWork = wstrWork & .mstrHeaderNm39 & ","
            wstrWork = wstrWork & .mstrHeaderNm40 & ","
            wstrWork = wstrWork & .mstrHeaderNm41 & ","
            wstrWork = wstrWork & .mstrHeaderNm42 & ","
            wstrWork = wstrWork & .mstrHeaderNm43 & ","
            wstrWork = wstrWork & .mstrHeaderNm44 & ","
            wstrWork = wstrWork & .mstrHeaderNm45 & ","
            wstrWork = wstrWork & .mstrHeaderNm46 & ","
            wstrWork = wstrWork & .mstrHeaderNm47 & ","
            wstrWork = wstrWork & .mstrHeaderNm48 & ","
            wstrWork = wstrWork & .mstrHeaderNm49 & ","
            wstrWork = wstrWork & .mstrHeaderNm50 & ","
            wstrWork = wstrWork & .mstrHeaderNm51 & ","
            wstrWork = wstrWork & .mstrHeaderNm52 & ","
            wstrWork = wstrWork & .mstrHeaderNm53 & ","
            wstrWork = wstrWork & .mstrHeaderNm54 & ","
            wstrWork = wstrWork & .mstrHeaderNm55 & ","
            wstrWork = wstrWork & .mstrHeaderNm56 & ","
            wstrWork = wstrWork & .mstrHeaderNm57 & ","
            wstrWork = wstrWork & .mstrHeaderNm58 & ","
            wstrWork = wstrWork & .mstrHeaderNm59 & ","
            wstrWork = wstrWork & .mstrHeaderNm60 & ","
            wstrWork = wstrWork & .mstrHeaderNm61 & ","
            wstrWork = wstrWork & .mstrHeaderNm62 & ","
            wstrWork = wstrWork & .mstrHeaderNm63 & ","
            wstrWork = wstrWork & .mstrHeaderNm64 & ","
            wstrWork = wstrWork & .mstrHeaderNm65 & ","
            wstrWork = wstrWork & .mstrHeaderNm66 & ","
            wstrWork = wstrWork & .mstrHeaderNm67 & ","
            wstrWork = wstrWork & .mstrHeaderNm68 & ","
            wstrWork = wstrWork & .mstrHeaderNm69 & ","
            wstrWork = wstrWork & .mstrHeaderNm70 & ","
            wstrWork = wstrWork & .mstrHeaderNm71 & ","
            wstrWork = wstrWork & .mstrHeaderNm72 & ","
            wstrWork = wstrWork & .mstrHeaderNm73 & ","
            wstrWork = wstrWork & .mstrHeaderNm74 & ","
            wstrWork = wstrWork & .mstrHeaderNm75 & ","
            wstrWork = wstrWork & .mstrHeaderNm76 & ","
            wstrWork = wstrWork & .mstrHeaderNm77 & ","
            wstrWork = wstrWork & .mstrHeaderNm78 & ","
            wstrWork = wstrWork & .mstrHeaderNm79 & ","
            wstrWork = wstrWork & .mstrHeaderNm80 & ","
            wstrWork = wstrWork & .mstrHeaderNm81 & ","
            wstrWork = wstrWork & .mstrHeaderNm82 & ","
            wstrWork = wstrWork & .mstrHeaderNm83 & ","
            wstrWork = wstrWork & .mstrHeaderNm84 & ","
            wstrWork = wstrWork & .mstrHeaderNm85 & ","
            wstrWork = wstrWork & .mstrHeaderNm86 & ","
            wstrWork = wstrWork & .mstrHeaderNm87 & ","
            wstrWork = wstrWork & .mstrHeaderNm88 & ","
            wstrWork = wstrWork & .mstrHeaderNm89 & ","
            wstrWork = wstrWork & .mstrHeaderNm90 & ","
            wstrWork = wstrWork & .mstrHeaderNm91 & ","
            wstrWork = wstrWork & .mstrHeaderNm92 & ","
            wstrWork = wstrWork & .mstrHeaderNm93 & ","
        End With
        '----------------------------------------
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, wstrWork) = True Then
            ' True is returned only when pfcCSV_Write_Item reports success; the caller then goes
            ' on to write the item rows.
            fncYOYAKU_CSV_Write_Title = True
        Else
            '----------------------------------------
            With gobjCommDB
                ' Message 20 is shown in a box and not in the status area, and False stops the
                ' export before any item rows are written.
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            '----------------------------------------
            fncYOYAKU_CSV_Write_Title = False
            Exit Function
        End If


    End Function

End Class
