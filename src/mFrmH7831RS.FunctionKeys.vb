' Handles the function-key actions of this screen's print-range form. A key code of 1 closes both
' forms. A key code of 8 checks the range form's error flag, fetches the data and writes whichever
' CSV exports its two checkboxes select. It also builds the two-key SNAME lookup table and starts
' a PDF save through gobjCommDB, turning the save status into a message on the range form's panel.
Partial Public Class mFrmH7831RS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every member is a String, so numbers, dates and check states held here stay as text until
    ''' whoever reads them converts them.
    ''' </summary>
    Structure XmlData
        Public Xml名称 As String '名称
        Public Xmlタイトル As String 'タイトル
        Public Xml店舗 As String '拠点・支社
        Public Xml年月 As String '年月
        Public Xml日付 As String '日付
        Public Xml旅行 As String '旅行日
        Public Xml数字1 As String '数字
        Public Xml文字1 As String '旧文書名
        Public Xmlステータス As String 'ステータス
        Public Xmlタイプ As String 'タイプ
        Public Xmlパターン As String 'パターン
        Public Xmlチェック1 As String 'チェック1
        Public Xmlチェック2 As String 'チェック2
        Public Xmlラジオ1 As String 'ラジオ1
        Public Xmlラジオ2 As String 'ラジオ2
        Public Xmlラジオ3 As String 'ラジオ3
        Public Xml帳票ヘッダーA As String '帳票ヘッダーA
        Public Xml帳票ヘッダーB As String '帳票ヘッダーB
        Public Xml帳票ヘッダーC As String '帳票ヘッダーC
        Public Xml帳票ヘッダーD As String '帳票ヘッダーD
        Public Xmlプリンター As String
    End Structure
    Private Sub subSNAMEDataTable_Set()

        'SNAMEデーターテーブル
        With gdtbSNAME
            ' Clear removes rows only, so the columns below are added afresh; calling this twice
            ' on one table fails, because Columns.Add rejects a column name that already exists.
            .Clear()
            ' The key is the pair MAIN and SUB, so rows (1, 5) and (1, 6) may coexist but a second
            ' (1, 5) row is rejected.
            Dim pks_SNAME(1) As DataColumn 'プライマリーキー作成
            '大分類
            pks_SNAME(0) = .Columns.Add("MAIN", GetType(Integer))
            .Columns("MAIN").DefaultValue = 0
            '小分類
            pks_SNAME(1) = .Columns.Add("SUB", GetType(Long))
            .Columns("SUB").DefaultValue = 0
            .PrimaryKey = pks_SNAME '作成したプライマリキーをテーブルに実装
            '略称
            .Columns.Add("NM", GetType(String))
            .Columns("NM").DefaultValue = ""
        End With

    End Sub

    Private Sub gFrmプリント範囲_Out(ByVal e As Integer)

        With gFrmプリント範囲

            ' The progress values and the message are reset and redrawn before the key is handled,
            ' so text from an earlier run never lingers; a key other than 1 or 8 does only this.
            .CntFP.mcntFPintPbar(0) = 0
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)
            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)

            Select Case e
                Case Is = 1
                    .Close()
                    Me.Close()
                Case Is = 8
                    '実行条件チェック
                    If Me.fnc実行条件チェック = True Then
                        If Me.Fncデーター取得 = True Then
                            '選択されたCSVファイル出力
                            If gFrmプリント範囲.chk1_1.Checked = True Then
                                Call sub予約ＣＳＶ書出処理()
                            End If
                            If gFrmプリント範囲.chk1_2.Checked = True Then
                                Call sub会計ＣＳＶ書出処理()
                            End If
                            ' With neither box ticked nothing is written, and message 19 is shown
                            ' in a message box rather than on the panel.
                            If gFrmプリント範囲.chk1_1.Checked = False And gFrmプリント範囲.chk1_2.Checked = False Then
                                With gobjCommDB
                                    If (.FncGET_MSG(19, 19) = True) Then
                                        MsgBox(.mstrMsg_1)
                                    End If
                                End With
                            End If
                        Else
                            .CntFP.mcntFPstrMsg = ""
                            .CntFP.cntsubFP_Disp(5)
                        End If
                    End If
            End Select

            ' e is passed ByVal, so this resets only the local copy and the caller's value is
            ' unchanged.
            e = 0 'FKEY Reset

        End With

    End Sub
    ''' <summary>
    ''' Returns False after putting message 17 on the range form's panel when mblnERR_On is set;
    ''' otherwise it returns True with no side effect.
    ''' </summary>
    Private Function fnc実行条件チェック() As Boolean

        With gFrmプリント範囲
            If .mblnERR_On = True Then
                With gobjCommDB
                    If (.FncGET_MSG(17, 17) = True) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                .CntFP.cntsubFP_Disp(5)
                Return False
            End If
        End With
        Return True
    End Function
    Private Function fncPDFFile_Out() As Integer

        With gobjCommDB
            .mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ書出し"
            .mstrCSV_Write_Path = gstrIniPDF_PATH
            .mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".PDF"
            .mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
            .mstrCSV_Write_Filter_Chk = ".PDF"
            .pfcCSV_Write_Main()
            ' Status 0, 1 and 2 map to messages 29, 21 and 23, and any other value maps to message
            ' 20; the raw status is returned so the caller can act on it.
            Dim intStatus As Integer = .mintCSV_Write_Status
            Select Case intStatus
                Case Is = 0
                    If (.FncGET_MSG(29, 29) = True) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                Case Is = 1
                    If (.FncGET_MSG(21, 21) = True) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                Case Is = 2
                    If (.FncGET_MSG(23, 23) = True) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                Case Else
                    If (.FncGET_MSG(20, 20) = True) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End Select
            Return intStatus
        End With

    End Function

End Class
