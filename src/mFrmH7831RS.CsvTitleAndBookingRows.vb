Partial Public Class mFrmH7831RS
    Inherits System.Windows.Forms.Form

    '********************************************************************************
    '*　機能　：ヘッダー部分の名称取得
    '*　戻り値：True  - 取得OK
    '*          False - 失敗
    '********************************************************************************
    Private Function fncKAIKEI_CSV_Write_Title() As Boolean
        ' Builds the single title line from entry 4 of gudt帳票ヘッダー項目Data. All 208 name slots are
        ' appended in numeric order, each followed by a comma. The line therefore always ends with
        ' a comma, and an unset name (Nothing) still takes an empty column instead of shifting the
        ' columns after it.
        Dim strData As String = ""

        'Item部の設定
        With gudt帳票ヘッダー項目Data(4)
            'ヘッダー部分を出力する
            strData = strData & .mstrHeaderNm1 & ","
            ' The slots are read by name, not by index, so only the order of these statements sets
            ' the column order. Moving one statement moves that header to another column. Each &
            ' creates a new string holding everything built so far, so the whole line is copied
            ' once per slot.
            strData = strData & .mstrHeaderNm2 & ","
            strData = strData & .mstrHeaderNm3 & ","
            strData = strData & .mstrHeaderNm4 & ","
            strData = strData & .mstrHeaderNm5 & ","
            strData = strData & .mstrHeaderNm6 & ","
            strData = strData & .mstrHeaderNm7 & ","
            strData = strData & .mstrHeaderNm8 & ","
            strData = strData & .mstrHeaderNm9 & ","
            strData = strData & .mstrHeaderNm10 & ","
            strData = strData & .mstrHeaderNm11 & ","
            strData = strData & .mstrHeaderNm12 & ","
            strData = strData & .mstrHeaderNm13 & ","
            strData = strData & .mstrHeaderNm14 & ","
            strData = strData & .mstrHeaderNm15 & ","
            strData = strData & .mstrHeaderNm16 & ","
            strData = strData & .mstrHeaderNm17 & ","
            strData = strData & .mstrHeaderNm18 & ","
            strData = strData & .mstrHeaderNm19 & ","
            strData = strData & .mstrHeaderNm20 & ","
            strData = strData & .mstrHeaderNm21 & ","
            strData = strData & .mstrHeaderNm22 & ","
            strData = strData & .mstrHeaderNm23 & ","
            strData = strData & .mstrHeaderNm24 & ","
            strData = strData & .mstrHeaderNm25 & ","
            strData = strData & .mstrHeaderNm26 & ","
            strData = strData & .mstrHeaderNm27 & ","
            strData = strData & .mstrHeaderNm28 & ","
            strData = strData & .mstrHeaderNm29 & ","
            strData = strData & .mstrHeaderNm30 & ","
            strData = strData & .mstrHeaderNm31 & ","
            strData = strData & .mstrHeaderNm32 & ","
            strData = strData & .mstrHeaderNm33 & ","
            strData = strData & .mstrHeaderNm34 & ","
            strData = strData & .mstrHeaderNm35 & ","
            strData = strData & .mstrHeaderNm36 & ","
            strData = strData & .mstrHeaderNm37 & ","
            strData = strData & .mstrHeaderNm38 & ","
            strData = strData & .mstrHeaderNm39 & ","
            strData = strData & .mstrHeaderNm40 & ","
            strData = strData & .mstrHeaderNm41 & ","
            strData = strData & .mstrHeaderNm42 & ","
            strData = strData & .mstrHeaderNm43 & ","
            strData = strData & .mstrHeaderNm44 & ","
            strData = strData & .mstrHeaderNm45 & ","
            strData = strData & .mstrHeaderNm46 & ","
            strData = strData & .mstrHeaderNm47 & ","
            strData = strData & .mstrHeaderNm48 & ","
            strData = strData & .mstrHeaderNm49 & ","
            strData = strData & .mstrHeaderNm50 & ","
            strData = strData & .mstrHeaderNm51 & ","
            strData = strData & .mstrHeaderNm52 & ","
            strData = strData & .mstrHeaderNm53 & ","
            strData = strData & .mstrHeaderNm54 & ","
            strData = strData & .mstrHeaderNm55 & ","
            strData = strData & .mstrHeaderNm56 & ","
            strData = strData & .mstrHeaderNm57 & ","
            strData = strData & .mstrHeaderNm58 & ","
            strData = strData & .mstrHeaderNm59 & ","
            strData = strData & .mstrHeaderNm60 & ","
            strData = strData & .mstrHeaderNm61 & ","
            strData = strData & .mstrHeaderNm62 & ","
            strData = strData & .mstrHeaderNm63 & ","
            strData = strData & .mstrHeaderNm64 & ","
            strData = strData & .mstrHeaderNm65 & ","
            strData = strData & .mstrHeaderNm66 & ","
            strData = strData & .mstrHeaderNm67 & ","
            strData = strData & .mstrHeaderNm68 & ","
            strData = strData & .mstrHeaderNm69 & ","
            strData = strData & .mstrHeaderNm70 & ","
            strData = strData & .mstrHeaderNm71 & ","
            strData = strData & .mstrHeaderNm72 & ","
            strData = strData & .mstrHeaderNm73 & ","
            strData = strData & .mstrHeaderNm74 & ","
            strData = strData & .mstrHeaderNm75 & ","
            strData = strData & .mstrHeaderNm76 & ","
            strData = strData & .mstrHeaderNm77 & ","
            strData = strData & .mstrHeaderNm78 & ","
            strData = strData & .mstrHeaderNm79 & ","
            strData = strData & .mstrHeaderNm80 & ","
            strData = strData & .mstrHeaderNm81 & ","
            strData = strData & .mstrHeaderNm82 & ","
            strData = strData & .mstrHeaderNm83 & ","
            strData = strData & .mstrHeaderNm84 & ","
            strData = strData & .mstrHeaderNm85 & ","
            strData = strData & .mstrHeaderNm86 & ","
            strData = strData & .mstrHeaderNm87 & ","
            strData = strData & .mstrHeaderNm88 & ","
            strData = strData & .mstrHeaderNm89 & ","
            strData = strData & .mstrHeaderNm90 & ","
            strData = strData & .mstrHeaderNm91 & ","
            strData = strData & .mstrHeaderNm92 & ","
            strData = strData & .mstrHeaderNm93 & ","
            strData = strData & .mstrHeaderNm94 & ","
            strData = strData & .mstrHeaderNm95 & ","
            strData = strData & .mstrHeaderNm96 & ","
            strData = strData & .mstrHeaderNm97 & ","
            strData = strData & .mstrHeaderNm98 & ","
            strData = strData & .mstrHeaderNm99 & ","
            strData = strData & .mstrHeaderNm100 & ","
            ' Numbering runs without gaps from 1 to 208. If a slot here were skipped or repeated,
            ' one header would go missing or appear twice, and every later column would move by
            ' one.
            strData = strData & .mstrHeaderNm101 & ","
            strData = strData & .mstrHeaderNm102 & ","
            strData = strData & .mstrHeaderNm103 & ","
            strData = strData & .mstrHeaderNm104 & ","
            strData = strData & .mstrHeaderNm105 & ","
            strData = strData & .mstrHeaderNm106 & ","
            strData = strData & .mstrHeaderNm107 & ","
            strData = strData & .mstrHeaderNm108 & ","
            strData = strData & .mstrHeaderNm109 & ","
            strData = strData & .mstrHeaderNm110 & ","
            strData = strData & .mstrHeaderNm111 & ","
            strData = strData & .mstrHeaderNm112 & ","
            strData = strData & .mstrHeaderNm113 & ","
            strData = strData & .mstrHeaderNm114 & ","
            strData = strData & .mstrHeaderNm115 & ","
            strData = strData & .mstrHeaderNm116 & ","
            strData = strData & .mstrHeaderNm117 & ","
            strData = strData & .mstrHeaderNm118 & ","
            strData = strData & .mstrHeaderNm119 & ","
            strData = strData & .mstrHeaderNm120 & ","
            strData = strData & .mstrHeaderNm121 & ","
            strData = strData & .mstrHeaderNm122 & ","
            strData = strData & .mstrHeaderNm123 & ","
            strData = strData & .mstrHeaderNm124 & ","
            strData = strData & .mstrHeaderNm125 & ","
            strData = strData & .mstrHeaderNm126 & ","
            strData = strData & .mstrHeaderNm127 & ","
            strData = strData & .mstrHeaderNm128 & ","
            strData = strData & .mstrHeaderNm129 & ","
            strData = strData & .mstrHeaderNm130 & ","
            strData = strData & .mstrHeaderNm131 & ","
            strData = strData & .mstrHeaderNm132 & ","
            strData = strData & .mstrHeaderNm133 & ","
            strData = strData & .mstrHeaderNm134 & ","
            strData = strData & .mstrHeaderNm135 & ","
            strData = strData & .mstrHeaderNm136 & ","
            strData = strData & .mstrHeaderNm137 & ","
            strData = strData & .mstrHeaderNm138 & ","
            strData = strData & .mstrHeaderNm139 & ","
            strData = strData & .mstrHeaderNm140 & ","
            strData = strData & .mstrHeaderNm141 & ","
            strData = strData & .mstrHeaderNm142 & ","
            strData = strData & .mstrHeaderNm143 & ","
            strData = strData & .mstrHeaderNm144 & ","
            strData = strData & .mstrHeaderNm145 & ","
            strData = strData & .mstrHeaderNm146 & ","
            strData = strData & .mstrHeaderNm147 & ","
            strData = strData & .mstrHeaderNm148 & ","
            strData = strData & .mstrHeaderNm149 & ","
            strData = strData & .mstrHeaderNm150 & ","
            strData = strData & .mstrHeaderNm151 & ","
            strData = strData & .mstrHeaderNm152 & ","
            strData = strData & .mstrHeaderNm153 & ","
            strData = strData & .mstrHeaderNm154 & ","
            strData = strData & .mstrHeaderNm155 & ","
            strData = strData & .mstrHeaderNm156 & ","
            strData = strData & .mstrHeaderNm157 & ","
            strData = strData & .mstrHeaderNm158 & ","
            strData = strData & .mstrHeaderNm159 & ","
            strData = strData & .mstrHeaderNm160 & ","
            strData = strData & .mstrHeaderNm161 & ","
            strData = strData & .mstrHeaderNm162 & ","
            strData = strData & .mstrHeaderNm163 & ","
            strData = strData & .mstrHeaderNm164 & ","
            strData = strData & .mstrHeaderNm165 & ","
            strData = strData & .mstrHeaderNm166 & ","
            strData = strData & .mstrHeaderNm167 & ","
            strData = strData & .mstrHeaderNm168 & ","
            strData = strData & .mstrHeaderNm169 & ","
            strData = strData & .mstrHeaderNm170 & ","
            strData = strData & .mstrHeaderNm171 & ","
            strData = strData & .mstrHeaderNm172 & ","
            strData = strData & .mstrHeaderNm173 & ","
            strData = strData & .mstrHeaderNm174 & ","
            strData = strData & .mstrHeaderNm175 & ","
            strData = strData & .mstrHeaderNm176 & ","
            strData = strData & .mstrHeaderNm177 & ","
            strData = strData & .mstrHeaderNm178 & ","
            strData = strData & .mstrHeaderNm179 & ","
            strData = strData & .mstrHeaderNm180 & ","
            strData = strData & .mstrHeaderNm181 & ","
            strData = strData & .mstrHeaderNm182 & ","
            strData = strData & .mstrHeaderNm183 & ","
            strData = strData & .mstrHeaderNm184 & ","
            strData = strData & .mstrHeaderNm185 & ","
            strData = strData & .mstrHeaderNm186 & ","
            strData = strData & .mstrHeaderNm187 & ","
            strData = strData & .mstrHeaderNm188 & ","
            strData = strData & .mstrHeaderNm189 & ","
            strData = strData & .mstrHeaderNm190 & ","
            strData = strData & .mstrHeaderNm191 & ","
            strData = strData & .mstrHeaderNm192 & ","
            strData = strData & .mstrHeaderNm193 & ","
            strData = strData & .mstrHeaderNm194 & ","
            strData = strData & .mstrHeaderNm195 & ","
            strData = strData & .mstrHeaderNm196 & ","
            strData = strData & .mstrHeaderNm197 & ","
            strData = strData & .mstrHeaderNm198 & ","
            strData = strData & .mstrHeaderNm199 & ","
            strData = strData & .mstrHeaderNm200 & ","
            strData = strData & .mstrHeaderNm201 & ","
            strData = strData & .mstrHeaderNm202 & ","
            strData = strData & .mstrHeaderNm203 & ","
            strData = strData & .mstrHeaderNm204 & ","
            strData = strData & .mstrHeaderNm205 & ","
            strData = strData & .mstrHeaderNm206 & ","
            strData = strData & .mstrHeaderNm207 & ","
            ' This is the last slot. After it the line holds 208 commas, so splitting it on commas
            ' gives 209 fields with an empty last one. That count holds only while no name
            ' contains a comma, because header names are appended as they stand and do not go
            ' through pfcCSV_Item as the data-row text fields do.
            strData = strData & .mstrHeaderNm208 & ","
        End With
        'ヘッダー部分を出力する
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) = True Then
            ' True is returned only when pfcCSV_Write_Item reports success. An exception thrown
            ' inside that call is not caught here and does not become False.
            fncKAIKEI_CSV_Write_Title = True
        Else
            ' This failure branch uses the same FncGET_MSG(20, 20) lookup and MsgBox call as the
            ' data-row writer below. A failed title write and a failed row write therefore show
            ' the same message text.
            With gobjCommDB
                ' If FncGET_MSG returns False no message is shown, but the function still returns
                ' False.
                If .FncGET_MSG(20, 20) = True Then
                    ' MsgBox is modal, so the function does not return False until the user has
                    ' closed the box.
                    MsgBox(.mstrMsg_1)
                End If
            End With
            ' On this path pfcCSV_Write_Item has not reported the title line as written. The False
            ' result is the only signal the caller gets, because no exception is raised here.
            fncKAIKEI_CSV_Write_Title = False
            Exit Function
        End If

    End Function

    '********************************************************************************
    '*　機能　：アイテム部分の内容の書き込み
    '*　戻り値：True  - 取得OK
    '*          False - 失敗
    '********************************************************************************
    Private Function fncYOYAKU_CSV_Write_Item() As Boolean

        ' This string is rebuilt from an empty string for every row, so no text carries over from
        ' the previous row.
        Dim strData As String               'CSVデータ編集用
        ' This points at the row being formatted. Every column read below is looked up by name on
        ' this row.
        Dim dtrWk As DataRow    '********添字変更
        ' This is the loop index over gdtbMain.Rows, running from 0 up to intCnt.
        Dim intRecCnt As Integer            'レコードカウンタ
        ' This holds the last row index. A VB For loop evaluates its upper bound once, so rows
        ' added to gdtbMain while the loop runs are not visited. Removing rows during the loop
        ' would make a later Rows(index) call fail.
        Dim intCnt As Integer               '

        ' The result starts True and is cleared only by a failed write. With an empty gdtbMain,
        ' intCnt is -1, the loop body never runs, and True is returned with no data rows written.
        fncYOYAKU_CSV_Write_Item = True

        intRecCnt = 0
        ' Rows are read by index, so data rows come out in the DataTable's current row order.
        intCnt = gdtbMain.Rows.Count - 1
        With gFrmプリント範囲
            'Item部の設定
            For intRecCnt = 0 To intCnt
                ' Each column below is read by name. A name the table lacks raises
                ' ArgumentException, and a DBNull value raises InvalidCastException in CInt, CLng
                ' or CStr. Neither is caught here, so such a row ends the method with an exception
                ' instead of a False result, after the earlier rows were already written.
                dtrWk = gdtbMain.Rows(intRecCnt)    '********添字変更

                ' Each row is built from scratch. The order of the appends below fixes the column
                ' order of every data row, so it has to stay in step with the title line.
                ' Inserting, removing or moving one append shifts every later column. Every field,
                ' including the last, is followed by a comma, so each row ends with a comma like
                ' the title line.
                strData = ""
                'データを編集する
                strData = strData & gobjCommDB.pfcCSV_Item(gFncTenpo_NM_Get(CInt(dtrWk("TENPO")))) & ","

                ' The integer is split by digit position, not parsed as a date. 20010203 becomes
                ' "2001/02/03" and 0 becomes "0000/00/00". SERS_DATE, SERE_DATE and HENKOU_D are
                ' written the same way.
                strData = strData & Format(CInt(dtrWk("R_DATE")), "0000/00/00") & ","

                ' "#0" always writes at least one digit, so zero appears as 0 rather than an empty
                ' field, and no thousands separators are added. SEQ, RYOKOU, TEHAI, SER_CODE and
                ' TEN_CD go through CLng and accept values beyond Integer range.
                strData = strData & Format(CLng(dtrWk("SEQ")), "#0") & ","
                ' Text columns such as KUBN_NM go through CStr and then pfcCSV_Item before the
                ' comma is added. Numeric columns go through Format alone. The CSV form of a text
                ' field is therefore decided inside pfcCSV_Item, not here.
                strData = strData & gobjCommDB.pfcCSV_Item(CStr(dtrWk("KUBN_NM"))) & ","
                ' A code column follows its name column, as KUBN follows KUBN_NM here. RYOKOU,
                ' KEN, TEHAI, TEKI1_CD, TYPE_CD, PAT_CD, STATUS, TANTO, SYUDAN and each SYO_CD use
                ' the same name-then-code order.
                strData = strData & Format(CInt(dtrWk("KUBN")), "") & ","
                ' Integer division drops the last two digits before formatting. 93015 \ 100 = 930,
                ' which is written as "09:30". RS_TIME_SUB and RE_TIME are cut the same way, so
                ' any seconds are lost.
                strData = strData & Format(CInt(dtrWk("RS_TIME")) \ 100, "00:00") & ","
                ' Under "#0" a negative value keeps its sign, so -5 is written as -5. No zero
                ' padding is added, so 7 is written as 7, not 07.
                strData = strData & Format(CInt(dtrWk("BANGO")), "#0") & ","
                ' KYAKU is formatted the same way as BANGO. Both pass through CInt, so a stored
                ' text value that is not numeric raises InvalidCastException.
                strData = strData & Format(CInt(dtrWk("KYAKU")), "#0") & ","

                ' RYOKOU_NM is taken as text through CStr. If the column holds a number, CStr
                ' turns it into its digit string before pfcCSV_Item sees it.
                strData = strData & gobjCommDB.pfcCSV_Item(CStr(dtrWk("RYOKOU_NM"))) & ","
                strData = strData & Format(CLng(dtrWk("RYOKOU")), "") & ","

                strData = strData & gobjCommDB.pfcCSV_Item(CStr(dtrWk("KEN_NM"))) & ","
                strData = strData & Format(CInt(dtrWk("KEN")), "") & ","

                ' R_TANTO is written as a single text column with no code column after it, unlike
                ' the TEHAI_NM and TEHAI pair just below.
                strData = strData & gobjCommDB.pfcCSV_Item(CStr(dtrWk("R_TANTO"))) & ","

                strData = strData & gobjCommDB.pfcCSV_Item(CStr(dtrWk("TEHAI_NM"))) & ","
                strData = strData & Format(CLng(dtrWk("TEHAI")), "") & ","
                ' T_TANTO also comes as text only. It sits between the TEHAI code and SER_CODE.
                strData = strData & gobjCommDB.pfcCSV_Item(CStr(dtrWk("T_TANTO"))) & ","
                ' The field is written with a leading apostrophe, so its text is '123 rather than
                ' the bare number. The CLng then CStr step drops leading zeros and rounds a
                ' fractional value, so "00123" is written as '123.
                strData = strData & "'" & CStr(CLng(dtrWk("SER_CODE"))) & ","

                ' The "0000/00/00" pattern only places digits and does not check them. 20011340
                ' becomes "2001/13/40", and a nine-digit value such as 123456789 puts the extra
                ' digit in the first group, giving "12345/67/89".
                strData = strData & Format(CInt(dtrWk("SERS_DATE")), "0000/00/00") & ","
                strData = strData & Format(CInt(dtrWk("SERE_DATE")), "0000/00/00") & ","

                ' The three DANNAME columns are always written. A group name stored as an empty
                ' string still leaves its empty column, so the later columns stay in place.
                strData = strData & gobjCommDB.pfcCSV_Item(CStr(dtrWk("DANNAME1"))) & ","
                strData = strData & gobjCommDB.pfcCSV_Item(CStr(dtrWk("DANNAME2"))) & ","
                strData = strData & gobjCommDB.pfcCSV_Item(CStr(dtrWk("DANNAME3"))) & ","

                strData = strData & gobjCommDB.pfcCSV_Item(CStr(dtrWk("TEKI1_CD_NM"))) & ","
                strData = strData & Format(CInt(dtrWk("TEKI1_CD")), "") & ","
                ' TEKI1 is written as three columns: the code's name, the code itself, then
                ' TEKI1_NM.
                strData = strData & gobjCommDB.pfcCSV_Item(CStr(dtrWk("TEKI1_NM"))) & ","

                strData = strData & gobjCommDB.pfcCSV_Item(CStr(dtrWk("TYPE_CD_NM"))) & ","
                strData = strData & Format(CInt(dtrWk("TYPE_CD")), "") & ","
                strData = strData & gobjCommDB.pfcCSV_Item(CStr(dtrWk("PAT_CD_NM"))) & ","
                strData = strData & Format(CInt(dtrWk("PAT_CD")), "") & ","
                ' SYOKU_CD_NM has no code column after it, unlike TYPE_CD and PAT_CD before it.
                strData = strData & gobjCommDB.pfcCSV_Item(CStr(dtrWk("SYOKU_CD_NM"))) & ","

                strData = strData & gobjCommDB.pfcCSV_Item(CStr(dtrWk("ZEN_HOTEL_NM"))) & ","
                strData = strData & gobjCommDB.pfcCSV_Item(CStr(dtrWk("TOU_HOTEL_NM"))) & ","

                strData = strData & gobjCommDB.pfcCSV_Item(CStr(dtrWk("TEKI2_NM1"))) & ","
                strData = strData & gobjCommDB.pfcCSV_Item(CStr(dtrWk("TEKI2_NM2"))) & ","

                ' KAIKEI_CD_NM is also written without its code.
                strData = strData & gobjCommDB.pfcCSV_Item(CStr(dtrWk("KAIKEI_CD_NM"))) & ","

                strData = strData & gobjCommDB.pfcCSV_Item(CStr(dtrWk("STATUS_NM"))) & ","
                strData = strData & Format(CInt(dtrWk("STATUS")), "") & ","

                strData = strData & gobjCommDB.pfcCSV_Item(CStr(dtrWk("KAIKEI_NM"))) & ","

                strData = strData & gobjCommDB.pfcCSV_Item(CStr(dtrWk("MEMO1"))) & ","

                ' Dividing by 100 drops the last two digits whatever the stored width. 45 becomes
                ' 0 and is written as "00:00". 240000 becomes 2400 and is written as "24:00", with
                ' no range check.
                strData = strData & Format(CInt(dtrWk("RS_TIME_SUB")) \ 100, "00:00") & ","
                strData = strData & Format(CInt(dtrWk("RE_TIME")) \ 100, "00:00") & ","

                strData = strData & gobjCommDB.pfcCSV_Item(CStr(dtrWk("BIKOU"))) & ","

                ' The KYA1 block starts with its count. Every column in the block is written as
                ' stored, and nothing here adds the values up or checks them against one another.
                strData = strData & Format(CInt(dtrWk("KYA1_NIN")), "#0") & ","

                strData = strData & gobjCommDB.pfcCSV_Item(CStr(dtrWk("KYA1_SYO_CD_NM"))) & ","
                strData = strData & Format(CInt(dtrWk("KYA1_SYO_CD")), "") & ","
                strData = strData & Format(CInt(dtrWk("KYA1_SYO_NIN")), "#0") & ","
                ' Counts and amounts pass through CInt. A value above 2,147,483,647 raises
                ' OverflowException. A fractional value is rounded to the nearest whole number,
                ' with halves going to the even neighbour, so 2.5 becomes 2.
                strData = strData & Format(CInt(dtrWk("KYA1_SYO_KIN")), "#0") & ","
                ' MAI_KIN is written as stored. This method does not derive it from SYO_KIN or
                ' SYO_NIN.
                strData = strData & Format(CInt(dtrWk("KYA1_MAI_KIN")), "#0") & ","
                ' Each of the KYA1, KYA2, KYA3, TEN, JYO and TA groups writes six columns in one
                ' fixed order: NIN, SYO_CD_NM, SYO_CD, SYO_NIN, SYO_KIN, MAI_KIN. A group that is
                ' added or changed has to keep that order, or the columns after it will shift.
                strData = strData & Format(CInt(dtrWk("KYA2_NIN")), "#0") & ","

                strData = strData & gobjCommDB.pfcCSV_Item(CStr(dtrWk("KYA2_SYO_CD_NM"))) & ","
                strData = strData & Format(CInt(dtrWk("KYA2_SYO_CD")), "") & ","
                strData = strData & Format(CInt(dtrWk("KYA2_SYO_NIN")), "#0") & ","
                strData = strData & Format(CInt(dtrWk("KYA2_SYO_KIN")), "#0") & ","
                strData = strData & Format(CInt(dtrWk("KYA2_MAI_KIN")), "#0") & ","
                strData = strData & Format(CInt(dtrWk("KYA3_NIN")), "#0") & ","

                strData = strData & gobjCommDB.pfcCSV_Item(CStr(dtrWk("KYA3_SYO_CD_NM"))) & ","
                strData = strData & Format(CInt(dtrWk("KYA3_SYO_CD")), "") & ","
                strData = strData & Format(CInt(dtrWk("KYA3_SYO_NIN")), "#0") & ","
                strData = strData & Format(CInt(dtrWk("KYA3_SYO_KIN")), "#0") & ","
                strData = strData & Format(CInt(dtrWk("KYA3_MAI_KIN")), "#0") & ","
                strData = strData & Format(CInt(dtrWk("TEN_NIN")), "#0") & ","

                strData = strData & gobjCommDB.pfcCSV_Item(CStr(dtrWk("TEN_SYO_CD_NM"))) & ","
                strData = strData & Format(CInt(dtrWk("TEN_SYO_CD")), "") & ","
                strData = strData & Format(CInt(dtrWk("TEN_SYO_NIN")), "#0") & ","
                strData = strData & Format(CInt(dtrWk("TEN_SYO_KIN")), "#0") & ","
                strData = strData & Format(CInt(dtrWk("TEN_MAI_KIN")), "#0") & ","

                strData = strData & Format(CInt(dtrWk("JYO_NIN")), "#0") & ","
                strData = strData & gobjCommDB.pfcCSV_Item(CStr(dtrWk("JYO_SYO_CD_NM"))) & ","
                strData = strData & Format(CInt(dtrWk("JYO_SYO_CD")), "") & ","
                strData = strData & Format(CInt(dtrWk("JYO_SYO_NIN")), "#0") & ","
                strData = strData & Format(CInt(dtrWk("JYO_SYO_KIN")), "#0") & ","
                strData = strData & Format(CInt(dtrWk("JYO_MAI_KIN")), "#0") & ","

                strData = strData & Format(CInt(dtrWk("TA_NIN")), "#0") & ","
                strData = strData & gobjCommDB.pfcCSV_Item(CStr(dtrWk("TA_SYO_CD_NM"))) & ","
                strData = strData & Format(CInt(dtrWk("TA_SYO_CD")), "") & ","
                strData = strData & Format(CInt(dtrWk("TA_SYO_NIN")), "#0") & ","
                strData = strData & Format(CInt(dtrWk("TA_SYO_KIN")), "#0") & ","
                strData = strData & Format(CInt(dtrWk("TA_MAI_KIN")), "#0") & ","

                ' The three T_MEMO columns are written as separate text fields, even when they are
                ' empty.
                strData = strData & gobjCommDB.pfcCSV_Item(CStr(dtrWk("T_MEMO1"))) & ","
                strData = strData & gobjCommDB.pfcCSV_Item(CStr(dtrWk("T_MEMO2"))) & ","
                strData = strData & gobjCommDB.pfcCSV_Item(CStr(dtrWk("T_MEMO3"))) & ","

                ' BUS_CD_NM is followed by the BUS_DAI count, not by a bus code.
                strData = strData & gobjCommDB.pfcCSV_Item(CStr(dtrWk("BUS_CD_NM"))) & ","
                strData = strData & Format(CInt(dtrWk("BUS_DAI")), "#0") & ","
                ' TEN_CD reverses the usual order: the code is written first and its name,
                ' TEN_CD_NM, follows it.
                strData = strData & Format(CLng(dtrWk("TEN_CD")), "") & ","
                strData = strData & gobjCommDB.pfcCSV_Item(CStr(dtrWk("TEN_CD_NM"))) & ","
                strData = strData & gobjCommDB.pfcCSV_Item(CStr(dtrWk("RENRAKU"))) & ","
                ' REN_TEL goes through CStr as text, so any leading zeros or hyphens stored in it
                ' reach pfcCSV_Item unchanged. SER_CODE, by contrast, passes through CLng.
                strData = strData & gobjCommDB.pfcCSV_Item(CStr(dtrWk("REN_TEL"))) & ","
                strData = strData & gobjCommDB.pfcCSV_Item(CStr(dtrWk("TANTO_NM"))) & ","
                ' TANTO is numeric and is written after TANTO_NM.
                strData = strData & Format(CInt(dtrWk("TANTO")), "") & ","
                strData = strData & gobjCommDB.pfcCSV_Item(CStr(dtrWk("SYUDAN_NM"))) & ","
                strData = strData & Format(CInt(dtrWk("SYUDAN")), "") & ","
                ' HENKOU_D uses the same digit-position pattern as R_DATE. Together with HENKOU_T
                ' it forms the last two columns of the row.
                strData = strData & Format(CInt(dtrWk("HENKOU_D")), "0000/00/00") & ","
                ' Unlike the start and end times, HENKOU_T is not divided by 100, so all six
                ' digits are kept: 93015 becomes "09:30:15".
                strData = strData & Format(CInt(dtrWk("HENKOU_T")), "00:00:00") & ","

                'データを出力する
                If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) = True Then
                Else
                    ' On the first failed write the loop stops and False is returned. Rows before
                    ' the failing one have already been passed to pfcCSV_Write_Item, and nothing
                    ' here takes them back.
                    With gobjCommDB
                        ' The message text comes from FncGET_MSG. When that lookup returns False
                        ' no box is shown, but False is still returned, so a False result does not
                        ' mean the user has seen a message.
                        If .FncGET_MSG(20, 20) = True Then
                            ' Exit For follows at once, so at most one message box is shown per
                            ' call, however many rows remain.
                            MsgBox(.mstrMsg_1)
                        End If
                    End With
                    ' This overrides the True set before the loop. No other branch assigns False.
                    fncYOYAKU_CSV_Write_Item = False
                    ' Exit For skips the remaining rows. Control leaves both With blocks and the
                    ' function ends with no further statements, so no row after the failing one is
                    ' built.
                    Exit For
                End If
            Next
        End With
    End Function
End Class
