' Copies the codes of the statuses ticked on the status-selection form into a compact array. It
' also merges the rows of a given DataTable into gdtbMain, keyed by TENPO, R_DATE and SEQ. Each
' incoming row either updates the matching main row or is added as a new one, and
' SubYOYAKU_Syori_Update fills the remaining columns in both cases.
Option Strict Off
Option Explicit On

Imports GrapeCity.ActiveReports

Partial Public Class mFrmH7831RS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' ステータス選択画面で入力されたステータスで登録
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub subステータス_範囲()
        Dim intCnt As Integer
        Dim intStatus_Cnt As Integer
        Dim intStatus_Max As Integer

        intStatus_Max = gFrmプリント範囲.gFrmステータス選択.mintStatus_Max

        ' Starting at -1 lets the counter serve as the last index of mudtSTATUS_SET; for example,
        ' ticks at positions 0 and 3 fill indexes 0 and 1 and leave mintSTATUS_Free_MAX at 2.
        intStatus_Cnt = -1

        ' ReDim to -1 empties the array so nothing from an earlier call remains; with no ticked
        ' status it stays empty and the count stays 0.
        ReDim mudtSTATUS_SET(-1)
        mintSTATUS_Free_MAX = 0

        For intCnt = 0 To intStatus_Max - 1

            '選択状態チェック
            If gFrmプリント範囲.gFrmステータス選択.mudtStatus_SET(intCnt).blnSEL Then

                intStatus_Cnt = intStatus_Cnt + 1
                mintSTATUS_Free_MAX = intStatus_Cnt + 1
                ReDim Preserve mudtSTATUS_SET(intStatus_Cnt)

                '選択したステータス
                mudtSTATUS_SET(intStatus_Cnt) = gFrmプリント範囲.gFrmステータス選択.mudtStatus_SET(intCnt).intCd
            End If

        Next intCnt

    End Sub

    ''' <summary>
    ''' DataTableをdtbMainに統合
    ''' </summary>
    ''' <param name="Datatable">日付、店舗、伝票のKEYを条件とし、最新の伝票のみ記載されたデータテーブル</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FncdtbTable_To_dtbMain(ByVal Datatable As DataTable) As Boolean

        '取得した値より求める

        Dim intMaxRowCnt As Integer
        Dim intRowCnt As Integer

        Dim drRow As DataRow

        intMaxRowCnt = Datatable.Rows.Count - 1

        For intRowCnt = 0 To intMaxRowCnt

            drRow = Datatable.Rows(intRowCnt)

            SubYOYAKU_Syori(drRow)

        Next intRowCnt

        Return True

    End Function

    ''' <summary>
    ''' 1伝票に対してdtbMainにデータを登録
    ''' </summary>
    ''' <param name="dRow">日付、店舗、伝票のKEYを条件とし、最新の伝票のみ記載されたデータテーブル（こちらにデータがある）</param>
    ''' <remarks></remarks>
    Private Sub SubYOYAKU_Syori(ByVal dRow As DataRow)

        Dim drMainRow As DataRow
        Dim objPKEY() As Object

        'Find
        ReDim objPKEY(2)
        ' Rows.Find needs these values in the same order as gdtbMain's primary key columns, and
        ' the casts fix the key types.
        objPKEY(0) = CInt(dRow("TENPO"))
        objPKEY(1) = CInt(dRow("R_DATE"))
        objPKEY(2) = CLng(dRow("SEQ"))

        drMainRow = gdtbMain.Rows.Find(objPKEY)

        'Insert
        If drMainRow Is Nothing Then
            drMainRow = gdtbMain.NewRow

            drMainRow("TENPO") = CInt(dRow("TENPO"))
            drMainRow("R_DATE") = CInt(dRow("R_DATE"))
            drMainRow("SEQ") = CLng(dRow("SEQ"))

            ' Columns are filled before Rows.Add, so the row joins the table complete.
            Call SubYOYAKU_Syori_Update(dRow, drMainRow)

            gdtbMain.Rows.Add(drMainRow)

        Else   '更新
            Call SubYOYAKU_Syori_Update(dRow, drMainRow)

        End If

    End Sub

End Class
