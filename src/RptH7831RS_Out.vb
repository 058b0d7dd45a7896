Imports GrapeCity.ActiveReports.SectionReportModel

''' <summary>
''' 予約の帳票。ページヘッダーにタイトルと帳票ヘッダー A の見出し、明細に予約ごとに gdtbMain の
''' 見出しの項目を、見出しと同じ位置（６列×５行）に並べる。
''' </summary>
Public Class RptH7831RS_Out
    Inherits GrapeCity.ActiveReports.SectionReport

    ''' <summary>
    ''' Six cells of 190 per row, so 30 fields give five rows; the header labels start 56 below the
    ''' top, under the title.
    ''' </summary>
    Const cintCols As Integer = 6, cintCellWidth As Integer = 190, cintCellHeight As Integer = 18, cintTop As Integer = 56

    '帳票ヘッダー A の見出し１–３０が示す gdtbMain の項目（空白区切り、gdtbMain に無い項目は空）
    Private Shared ReadOnly mstrField() As String = {
        "ZEN_HOTEL_NM", "RS_TIME RE_TIME", "SYOKU_CD_NM", "RYOKOU_NM", "", "", "BANGO", "DANNAME1", "DANNAME2", "DANNAME3",
        "BUS_CD_NM", "TEHAI_NM", "KYA1_NIN KYA1_SYO_CD_NM KYA1_SYO_NIN KYA1_SYO_KIN", "KYA2_NIN KYA2_SYO_CD_NM KYA2_SYO_NIN KYA2_SYO_KIN",
        "KYA3_NIN KYA3_SYO_CD_NM KYA3_SYO_NIN KYA3_SYO_KIN", "TEN_NIN TEN_SYO_CD_NM TEN_SYO_NIN TEN_SYO_KIN",
        "JYO_NIN JYO_SYO_CD_NM JYO_SYO_NIN JYO_SYO_KIN", "TA_NIN TA_SYO_CD_NM TA_SYO_NIN TA_SYO_KIN", "BIKOU", "TYPE_CD_NM",
        "PAT_CD_NM", "STATUS_NM", "", "", "TEKI1_CD_NM", "TEKI1_NM", "TEKI2_NM1", "TEKI2_NM2", "T_MEMO1", "T_MEMO2"}

    Public Sub New()
        DataSource = gdtbMain
        ' 56 + 18 × 5 + 8 = 154, which fits the title and five label rows.
        PageHeader.Height = cintTop + cintCellHeight * 5 + 8
        PageHeader.Controls.Add(New Label With {.Text = gHeaderTitle, .Left = 10, .Top = 10, .Width = 800, .Height = 36,
                                                .Font = New Font(FontFamily.GenericSansSerif, 16, FontStyle.Bold)})
        Detail.Height = cintCellHeight * 5 + 8

        For i As Integer = 0 To mstrField.Length - 1
            ' Cell i goes to column i Mod 6 and row i \ 6: i = 13 gives column 1 and row 2, so
            ' left 200 and top 36.
            Dim sngLeft As Single = 10 + (i Mod cintCols) * cintCellWidth
            Dim sngTop As Single = (i \ cintCols) * cintCellHeight
            ' Reads field mstrHeaderNm(i + 1) of header A by name, so label i sits above the data
            ' of mstrField(i).
            Dim strLabel As String = CStr(GetType(udt帳票ヘッダー項目Data).GetField("mstrHeaderNm" & (i + 1)).GetValue(gudt帳票ヘッダー項目Data(1)))
            PageHeader.Controls.Add(New Label With {.Text = strLabel, .Left = sngLeft, .Top = cintTop + sngTop, .Width = cintCellWidth, .Height = cintCellHeight})

            ' Empty entries make no text box; several names share the cell equally, so four fields
            ' get 47.5 each.
            Dim strFields() As String = mstrField(i).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            For j As Integer = 0 To strFields.Length - 1
                Detail.Controls.Add(New TextBox With {.DataField = strFields(j), .Left = sngLeft + j * cintCellWidth / strFields.Length, .Top = sngTop,
                                                      .Width = cintCellWidth / strFields.Length, .Height = cintCellHeight})
            Next
        Next
    End Sub
End Class
