' Copies one booking record into a row of a summary table, turning coded columns into display
' names and converting every other column to the type the target row holds. Name lookups work in
' two ways: functions such as gFncSname_NM_Get return the name directly, while SubRYOKOU_Get,
' SubTEHAI_Get, SubMENU_Get and SubTENJYO_Get leave their result in a global string that is read
' on the next line. Findrow is filled in place, column by column, and nothing is returned. CInt,
' CLng, CStr and CDec all throw on DBNull, so a null source column stops the copy partway and
' leaves Findrow partly updated.
Imports NnsTextBox
Imports Oracle.DataAccess.Client
Imports Rpt = GrapeCity.ActiveReports
Imports rviewer = GrapeCity.ActiveReports.Viewer.Win
Partial Public Class mFrmH7831RS
    Inherits Form

    'H28.6 bug1707 ADD START
    '集計一覧
    Private Sub SubYOYAKU_Syori_Update(ByVal dRow As DataRow, ByRef Findrow As DataRow)

        '区分名称
        Findrow("KUBN_NM") = gFncSname_NM_Get(508, CInt(dRow("KUBN")))

        'RSタイム
        Findrow("RS_TIME") = CInt(dRow("RS_TIME"))

        '予約番号
        Findrow("BANGO") = CInt(dRow("BANGO"))

        '顧客コード
        Findrow("KYAKU") = CInt(dRow("KYAKU"))

        '料亭
        SubRYOKOU_Get(CLng(dRow("RYOKOU")))
        ' gstrRYOKOU_NM is shared state set by the SubRYOKOU_Get call just above. Reading it
        ' before that call would copy the name left over from an earlier record.
        Findrow("RYOKOU_NM") = gstrRYOKOU_NM

        '県名称
        Findrow("KEN_NM") = gFncSname_NM_Get(503, CInt(dRow("KEN")))

        'RS担当
        Findrow("R_TANTO") = CStr(dRow("R_TANTO"))

        '手配先
        SubTEHAI_Get(CLng(dRow("TEHAI")))
        ' Same call-then-read pattern: gstrTEHAI_NM holds the name only after SubTEHAI_Get has run
        ' for this record's TEHAI code, so the call and this read must stay in this order.
        Findrow("TEHAI_NM") = gstrTEHAI_NM

        'ST担当
        Findrow("T_TANTO") = CStr(dRow("T_TANTO"))

        ' The code goes through CLng rather than CInt. A value above 2147483647 therefore copies
        ' without the OverflowException that CInt would raise.
        Findrow("SER_CODE") = CLng(dRow("SER_CODE"))

        'ST期間
        Findrow("SERS_DATE") = CInt(dRow("SERS_DATE"))
        ' Start and end values are copied as plain integers, with no check that the end is not
        ' earlier than the start.
        Findrow("SERE_DATE") = CInt(dRow("SERE_DATE"))

        'DANTAI
        Findrow("DANNAME1") = CStr(dRow("DANNAME1"))
        ' The three name lines go through CStr, so an empty string copies as empty, while a DBNull
        ' throws.
        Findrow("DANNAME2") = CStr(dRow("DANNAME2"))
        Findrow("DANNAME3") = CStr(dRow("DANNAME3"))

        '摘要１コード名称
        Findrow("TEKI1_CD_NM") = gFncSname_NM_Get(507, CInt(dRow("TEKI1_CD")))
        '摘要１名称
        Findrow("TEKI1_NM") = CStr(dRow("TEKI1_NM"))
        '料亭タイプ名称
        Findrow("TYPE_CD_NM") = gFncSname_NM_Get(501, CInt(dRow("TYPE_CD")))
        '料亭パターン名称
        Findrow("PAT_CD_NM") = gFncSname_NM_Get(502, CInt(dRow("PAT_CD")))
        '職種名称
        Findrow("SYOKU_CD_NM") = gFncSname_NM_Get(504, CInt(dRow("SYOKU_CD")))
        '前ホテル名称
        Findrow("ZEN_HOTEL_NM") = gFncHotel_NM_Get(CInt(dRow("ZEN_HOTEL")))
        '当ホテル名称
        Findrow("TOU_HOTEL_NM") = gFncHotel_NM_Get(CInt(dRow("TOU_HOTEL")))
        '摘要２名称1
        Findrow("TEKI2_NM1") = CStr(dRow("TEKI2_NM1"))
        '摘要２名称2
        Findrow("TEKI2_NM2") = CStr(dRow("TEKI2_NM2"))

        ' Only codes 0, 1 and 2 are given a name. Any other value matches no Case, so KAIKEI_CD_NM
        ' keeps whatever Findrow already held rather than being cleared.
        Select Case CInt(dRow("KAIKEI_CD"))
            Case 0
                Findrow("KAIKEI_CD_NM") = "現金"
            Case 1
                Findrow("KAIKEI_CD_NM") = "売掛"
            Case 2
                Findrow("KAIKEI_CD_NM") = "クーポン"
        End Select

        'ステータス
        Findrow("STATUS_NM") = gFncSname_NM_Get(505, CInt(dRow("STATUS")))

        '会計確定
        If CInt(dRow("KAIKEI")) = 0 Then
            ' As with the code above, a KAIKEI value other than 0 or 1 leaves KAIKEI_NM untouched.
            Findrow("KAIKEI_NM") = "会計確定なし"
        ElseIf CInt(dRow("KAIKEI")) = 1 Then
            Findrow("KAIKEI_NM") = "会計確定"
        End If

        ' From here most columns are copied straight across, changed only by type conversion.
        Findrow("MEMO1") = CStr(dRow("MEMO1"))
        Findrow("RS_TIME_SUB") = CInt(dRow("RS_TIME_SUB"))
        Findrow("RE_TIME") = CInt(dRow("RE_TIME"))
        Findrow("BIKOU") = CStr(dRow("BIKOU"))
        Findrow("KYA1_NIN") = CInt(dRow("KYA1_NIN"))
        'コース
        SubMENU_Get(CInt(dRow("KYA1_SYO_CD")))
        ' gstrMENU_NM is one global reused by all six course lookups in this method. Each read
        ' must come right after its own SubMENU_Get call; moving it below the next call would copy
        ' the next course's name into this column.
        Findrow("KYA1_SYO_CD_NM") = gstrMENU_NM
        Findrow("KYA1_SYO_NIN") = CInt(dRow("KYA1_SYO_NIN"))
        ' CInt rounds a fractional source value to the nearest integer, with halves going to the
        ' even neighbour. For example, 2.5 becomes 2 and 3.5 becomes 4, so no fraction reaches the
        ' target.
        Findrow("KYA1_SYO_KIN") = CInt(dRow("KYA1_SYO_KIN"))

        Findrow("KYA1_MAI_KIN") = CInt(dRow("KYA1_MAI_KIN")) 'ADD

        Findrow("KYA2_NIN") = CInt(dRow("KYA2_NIN"))
        'コース
        SubMENU_Get(CInt(dRow("KYA2_SYO_CD")))
        ' The second lookup overwrites gstrMENU_NM with the name for KYA2_SYO_CD. The first
        ' course's name was already copied above, so nothing is lost.
        Findrow("KYA2_SYO_CD_NM") = gstrMENU_NM
        Findrow("KYA2_SYO_NIN") = CInt(dRow("KYA2_SYO_NIN"))
        Findrow("KYA2_SYO_KIN") = CInt(dRow("KYA2_SYO_KIN"))

        Findrow("KYA2_MAI_KIN") = CInt(dRow("KYA2_MAI_KIN")) 'ADD

        Findrow("KYA3_NIN") = CInt(dRow("KYA3_NIN"))
        'コース
        SubMENU_Get(CInt(dRow("KYA3_SYO_CD")))
        ' Third reuse of gstrMENU_NM, again read immediately after its own lookup.
        Findrow("KYA3_SYO_CD_NM") = gstrMENU_NM

        Findrow("KYA3_SYO_NIN") = CInt(dRow("KYA3_SYO_NIN"))
        Findrow("KYA3_SYO_KIN") = CInt(dRow("KYA3_SYO_KIN"))
        Findrow("KYA3_MAI_KIN") = CInt(dRow("KYA3_MAI_KIN")) 'ADD end
        ' The TEN, JYO and TA groups below follow the same layout as KYA1 to KYA3: a count, a
        ' course code resolved through SubMENU_Get, then the _SYO_NIN, _SYO_KIN and _MAI_KIN
        ' columns.
        Findrow("TEN_NIN") = CInt(dRow("TEN_NIN"))
        'コース
        SubMENU_Get(CInt(dRow("TEN_SYO_CD")))
        ' Read right after the SubMENU_Get call for TEN_SYO_CD.
        Findrow("TEN_SYO_CD_NM") = gstrMENU_NM

        Findrow("TEN_SYO_NIN") = CInt(dRow("TEN_SYO_NIN"))
        Findrow("TEN_SYO_KIN") = CInt(dRow("TEN_SYO_KIN"))
        Findrow("TEN_MAI_KIN") = CInt(dRow("TEN_MAI_KIN"))
        Findrow("JYO_NIN") = CInt(dRow("JYO_NIN"))
        'コース
        SubMENU_Get(CInt(dRow("JYO_SYO_CD")))
        ' Read right after the SubMENU_Get call for JYO_SYO_CD.
        Findrow("JYO_SYO_CD_NM") = gstrMENU_NM
        Findrow("JYO_SYO_NIN") = CInt(dRow("JYO_SYO_NIN"))
        Findrow("JYO_SYO_KIN") = CInt(dRow("JYO_SYO_KIN"))
        Findrow("JYO_MAI_KIN") = CInt(dRow("JYO_MAI_KIN"))
        Findrow("TA_NIN") = CInt(dRow("TA_NIN"))
        'コース
        SubMENU_Get(CInt(dRow("TA_SYO_CD")))
        ' The last of the six course lookups. After this line gstrMENU_NM holds the TA course
        ' name.
        Findrow("TA_SYO_CD_NM") = gstrMENU_NM
        Findrow("TA_SYO_NIN") = CInt(dRow("TA_SYO_NIN"))
        Findrow("TA_SYO_KIN") = CInt(dRow("TA_SYO_KIN"))
        Findrow("TA_MAI_KIN") = CInt(dRow("TA_MAI_KIN"))
        Findrow("T_MEMO1") = CStr(dRow("T_MEMO1"))
        Findrow("T_MEMO2") = CStr(dRow("T_MEMO2"))
        Findrow("T_MEMO3") = CStr(dRow("T_MEMO3"))
        '営業担当
        Findrow("BUS_CD_NM") = gFncBUS_NM_Get(CInt(dRow("BUS_CD")))
        '営業代行
        Findrow("BUS_DAI") = CInt(dRow("BUS_DAI"))
        'G.課
        SubTENJYO_Get(CLng(dRow("TEN_CD")))
        ' gstrTEN_NM is filled by SubTENJYO_Get with a Long code, following the same
        ' call-then-read order as the other global-backed lookups.
        Findrow("TEN_CD_NM") = gstrTEN_NM
        '連絡事項
        Findrow("RENRAKU") = CStr(dRow("RENRAKU"))
        '連絡先電話
        Findrow("REN_TEL") = CStr(dRow("REN_TEL"))
        '担当者
        Findrow("TANTO_NM") = gFncTanto_NM_Get(CInt(dRow("TANTO")))
        '名刺
        Findrow("SYUDAN_NM") = gFncSname_NM_Get(506, CInt(dRow("SYUDAN")))
        '変更日付
        Findrow("HENKOU_D") = CInt(dRow("HENKOU_D"))
        '変更時間
        Findrow("HENKOU_T") = CInt(dRow("HENKOU_T"))

        ' Each numbered slot in the SYO, INN, TUI and TA groups copies the same four suffixed
        ' columns, _CD, _NIN, _TAN and _KIN, as integers. Unlike the course codes above, slot
        ' codes get no name lookup and stay raw.
        Findrow("SYO1_CD") = CInt(dRow("SYO1_CD"))
        Findrow("SYO1_NIN") = CInt(dRow("SYO1_NIN"))
        Findrow("SYO1_TAN") = CInt(dRow("SYO1_TAN"))
        Findrow("SYO1_KIN") = CInt(dRow("SYO1_KIN"))

        Findrow("SYO2_CD") = CInt(dRow("SYO2_CD"))
        Findrow("SYO2_NIN") = CInt(dRow("SYO2_NIN"))
        Findrow("SYO2_TAN") = CInt(dRow("SYO2_TAN"))
        Findrow("SYO2_KIN") = CInt(dRow("SYO2_KIN"))

        Findrow("SYO3_CD") = CInt(dRow("SYO3_CD"))
        Findrow("SYO3_NIN") = CInt(dRow("SYO3_NIN"))
        Findrow("SYO3_TAN") = CInt(dRow("SYO3_TAN"))
        Findrow("SYO3_KIN") = CInt(dRow("SYO3_KIN"))

        Findrow("SYO4_CD") = CInt(dRow("SYO4_CD"))
        Findrow("SYO4_NIN") = CInt(dRow("SYO4_NIN"))
        Findrow("SYO4_TAN") = CInt(dRow("SYO4_TAN"))
        Findrow("SYO4_KIN") = CInt(dRow("SYO4_KIN"))

        Findrow("SYO5_CD") = CInt(dRow("SYO5_CD"))
        Findrow("SYO5_NIN") = CInt(dRow("SYO5_NIN"))
        Findrow("SYO5_TAN") = CInt(dRow("SYO5_TAN"))
        Findrow("SYO5_KIN") = CInt(dRow("SYO5_KIN"))

        Findrow("SYO6_CD") = CInt(dRow("SYO6_CD"))
        Findrow("SYO6_NIN") = CInt(dRow("SYO6_NIN"))
        Findrow("SYO6_TAN") = CInt(dRow("SYO6_TAN"))
        Findrow("SYO6_KIN") = CInt(dRow("SYO6_KIN"))

        ' INN slots 1 to 6 repeat the four-column pattern.
        Findrow("INN1_CD") = CInt(dRow("INN1_CD"))
        Findrow("INN1_NIN") = CInt(dRow("INN1_NIN"))
        Findrow("INN1_TAN") = CInt(dRow("INN1_TAN"))
        Findrow("INN1_KIN") = CInt(dRow("INN1_KIN"))

        Findrow("INN2_CD") = CInt(dRow("INN2_CD"))
        Findrow("INN2_NIN") = CInt(dRow("INN2_NIN"))
        Findrow("INN2_TAN") = CInt(dRow("INN2_TAN"))
        Findrow("INN2_KIN") = CInt(dRow("INN2_KIN"))

        Findrow("INN3_CD") = CInt(dRow("INN3_CD"))
        Findrow("INN3_NIN") = CInt(dRow("INN3_NIN"))
        Findrow("INN3_TAN") = CInt(dRow("INN3_TAN"))
        Findrow("INN3_KIN") = CInt(dRow("INN3_KIN"))

        Findrow("INN4_CD") = CInt(dRow("INN4_CD"))
        Findrow("INN4_NIN") = CInt(dRow("INN4_NIN"))
        Findrow("INN4_TAN") = CInt(dRow("INN4_TAN"))
        Findrow("INN4_KIN") = CInt(dRow("INN4_KIN"))

        Findrow("INN5_CD") = CInt(dRow("INN5_CD"))
        Findrow("INN5_NIN") = CInt(dRow("INN5_NIN"))
        Findrow("INN5_TAN") = CInt(dRow("INN5_TAN"))
        Findrow("INN5_KIN") = CInt(dRow("INN5_KIN"))

        Findrow("INN6_CD") = CInt(dRow("INN6_CD"))
        Findrow("INN6_NIN") = CInt(dRow("INN6_NIN"))
        Findrow("INN6_TAN") = CInt(dRow("INN6_TAN"))
        Findrow("INN6_KIN") = CInt(dRow("INN6_KIN"))

        '②
        Findrow("TUI1_CD") = CInt(dRow("TUI1_CD"))
        ' TUI slots 1 to 6 repeat the four-column pattern.
        Findrow("TUI1_NIN") = CInt(dRow("TUI1_NIN"))
        Findrow("TUI1_TAN") = CInt(dRow("TUI1_TAN"))
        Findrow("TUI1_KIN") = CInt(dRow("TUI1_KIN"))

        Findrow("TUI2_CD") = CInt(dRow("TUI2_CD"))
        Findrow("TUI2_NIN") = CInt(dRow("TUI2_NIN"))
        Findrow("TUI2_TAN") = CInt(dRow("TUI2_TAN"))
        Findrow("TUI2_KIN") = CInt(dRow("TUI2_KIN"))

        Findrow("TUI3_CD") = CInt(dRow("TUI3_CD"))
        Findrow("TUI3_NIN") = CInt(dRow("TUI3_NIN"))
        Findrow("TUI3_TAN") = CInt(dRow("TUI3_TAN"))
        Findrow("TUI3_KIN") = CInt(dRow("TUI3_KIN"))

        Findrow("TUI4_CD") = CInt(dRow("TUI4_CD"))
        Findrow("TUI4_NIN") = CInt(dRow("TUI4_NIN"))
        Findrow("TUI4_TAN") = CInt(dRow("TUI4_TAN"))
        Findrow("TUI4_KIN") = CInt(dRow("TUI4_KIN"))

        Findrow("TUI5_CD") = CInt(dRow("TUI5_CD"))
        Findrow("TUI5_NIN") = CInt(dRow("TUI5_NIN"))
        Findrow("TUI5_TAN") = CInt(dRow("TUI5_TAN"))
        Findrow("TUI5_KIN") = CInt(dRow("TUI5_KIN"))

        Findrow("TUI6_CD") = CInt(dRow("TUI6_CD"))
        Findrow("TUI6_NIN") = CInt(dRow("TUI6_NIN"))
        Findrow("TUI6_TAN") = CInt(dRow("TUI6_TAN"))
        Findrow("TUI6_KIN") = CInt(dRow("TUI6_KIN"))

        ' TA slots 1 to 6 repeat the four-column pattern.
        Findrow("TA1_CD") = CInt(dRow("TA1_CD"))
        Findrow("TA1_NIN") = CInt(dRow("TA1_NIN"))
        Findrow("TA1_TAN") = CInt(dRow("TA1_TAN"))
        Findrow("TA1_KIN") = CInt(dRow("TA1_KIN"))

        Findrow("TA2_CD") = CInt(dRow("TA2_CD"))
        Findrow("TA2_NIN") = CInt(dRow("TA2_NIN"))
        Findrow("TA2_TAN") = CInt(dRow("TA2_TAN"))
        Findrow("TA2_KIN") = CInt(dRow("TA2_KIN"))

        Findrow("TA3_CD") = CInt(dRow("TA3_CD"))
        Findrow("TA3_NIN") = CInt(dRow("TA3_NIN"))
        Findrow("TA3_TAN") = CInt(dRow("TA3_TAN"))
        Findrow("TA3_KIN") = CInt(dRow("TA3_KIN"))

        Findrow("TA4_CD") = CInt(dRow("TA4_CD"))
        Findrow("TA4_NIN") = CInt(dRow("TA4_NIN"))
        Findrow("TA4_TAN") = CInt(dRow("TA4_TAN"))
        Findrow("TA4_KIN") = CInt(dRow("TA4_KIN"))

        Findrow("TA5_CD") = CInt(dRow("TA5_CD"))
        Findrow("TA5_NIN") = CInt(dRow("TA5_NIN"))
        Findrow("TA5_TAN") = CInt(dRow("TA5_TAN"))
        Findrow("TA5_KIN") = CInt(dRow("TA5_KIN"))

        Findrow("TA6_CD") = CInt(dRow("TA6_CD"))
        Findrow("TA6_NIN") = CInt(dRow("TA6_NIN"))
        Findrow("TA6_TAN") = CInt(dRow("TA6_TAN"))
        Findrow("TA6_KIN") = CInt(dRow("TA6_KIN"))
        '金額入力
        Findrow("KAI_GEN") = CInt(dRow("KAI_GEN"))
        Findrow("KAI_KOPU") = CInt(dRow("KAI_KOPU"))
        ' The two _NO columns go through CLng while their amounts use CInt, so these numbers may
        ' exceed the Integer range without overflow.
        Findrow("KAI_KOPU_NO") = CLng(dRow("KAI_KOPU_NO"))
        Findrow("KAI_KOPM") = CInt(dRow("KAI_KOPM"))
        Findrow("KAI_KOPM_NO") = CLng(dRow("KAI_KOPM_NO"))
        Findrow("KAI_URIKAKE") = CInt(dRow("KAI_URIKAKE"))
        Findrow("KAI_BAU") = CInt(dRow("KAI_BAU"))
        '摘要
        Findrow("KAI_TEKIYOU") = CStr(dRow("KAI_TEKIYOU"))
        '会計担当者名称
        Findrow("K_TANTO_NM") = gFncTanto_NM_Get(CLng(dRow("K_TANTO")))
        '手数料
        Findrow("TEGAI") = CInt(dRow("TEGAI"))
        '集計
        Findrow("SYO1_FLG") = CInt(dRow("SYO1_FLG"))
        ' One flag per slot is copied in slot order 1 to 6, matching the slot columns copied
        ' earlier.
        Findrow("SYO2_FLG") = CInt(dRow("SYO2_FLG"))
        Findrow("SYO3_FLG") = CInt(dRow("SYO3_FLG"))
        Findrow("SYO4_FLG") = CInt(dRow("SYO4_FLG"))
        Findrow("SYO5_FLG") = CInt(dRow("SYO5_FLG"))
        Findrow("SYO6_FLG") = CInt(dRow("SYO6_FLG"))

        Findrow("INN1_FLG") = CInt(dRow("INN1_FLG"))
        Findrow("INN2_FLG") = CInt(dRow("INN2_FLG"))
        Findrow("INN3_FLG") = CInt(dRow("INN3_FLG"))
        Findrow("INN4_FLG") = CInt(dRow("INN4_FLG"))
        Findrow("INN5_FLG") = CInt(dRow("INN5_FLG"))
        Findrow("INN6_FLG") = CInt(dRow("INN6_FLG"))

        Findrow("TUI1_FLG") = CInt(dRow("TUI1_FLG"))
        Findrow("TUI2_FLG") = CInt(dRow("TUI2_FLG"))
        Findrow("TUI3_FLG") = CInt(dRow("TUI3_FLG"))
        Findrow("TUI4_FLG") = CInt(dRow("TUI4_FLG"))
        Findrow("TUI5_FLG") = CInt(dRow("TUI5_FLG"))
        Findrow("TUI6_FLG") = CInt(dRow("TUI6_FLG"))

        Findrow("TA1_FLG") = CInt(dRow("TA1_FLG"))
        Findrow("TA2_FLG") = CInt(dRow("TA2_FLG"))
        Findrow("TA3_FLG") = CInt(dRow("TA3_FLG"))
        Findrow("TA4_FLG") = CInt(dRow("TA4_FLG"))
        Findrow("TA5_FLG") = CInt(dRow("TA5_FLG"))
        Findrow("TA6_FLG") = CInt(dRow("TA6_FLG"))

        ' Each block copies six columns, _KIN, _RITU, _TESU, _GEN, _STMP and _SOU, exactly as
        ' stored. None is recomputed from the slot values, so Findrow shows the source totals even
        ' if they disagree with the slots.
        Findrow("SOU_URI_KIN") = CInt(dRow("SOU_URI_KIN"))
        ' Rates go through CInt like the amounts. A stored 7.5 would arrive as 8, because 8 is the
        ' even neighbour.
        Findrow("SOU_URI_RITU") = CInt(dRow("SOU_URI_RITU"))
        Findrow("SOU_URI_TESU") = CInt(dRow("SOU_URI_TESU"))
        Findrow("SOU_URI_GEN") = CInt(dRow("SOU_URI_GEN"))
        Findrow("SOU_URI_STMP") = CInt(dRow("SOU_URI_STMP"))
        Findrow("SOU_URI_SOU") = CInt(dRow("SOU_URI_SOU"))

        Findrow("SOU_NIN_KIN") = CInt(dRow("SOU_NIN_KIN"))
        Findrow("SOU_NIN_RITU") = CInt(dRow("SOU_NIN_RITU"))
        Findrow("SOU_NIN_TESU") = CInt(dRow("SOU_NIN_TESU"))
        Findrow("SOU_NIN_GEN") = CInt(dRow("SOU_NIN_GEN"))
        Findrow("SOU_NIN_STMP") = CInt(dRow("SOU_NIN_STMP"))
        Findrow("SOU_NIN_SOU") = CInt(dRow("SOU_NIN_SOU"))

        Findrow("SOU_BUS_KIN") = CInt(dRow("SOU_BUS_KIN"))
        Findrow("SOU_BUS_RITU") = CInt(dRow("SOU_BUS_RITU"))
        Findrow("SOU_BUS_TESU") = CInt(dRow("SOU_BUS_TESU"))
        Findrow("SOU_BUS_GEN") = CInt(dRow("SOU_BUS_GEN"))
        Findrow("SOU_BUS_STMP") = CInt(dRow("SOU_BUS_STMP"))
        Findrow("SOU_BUS_SOU") = CInt(dRow("SOU_BUS_SOU"))

        Findrow("SYO_SYO_KIN") = CInt(dRow("SYO_SYO_KIN"))
        Findrow("SYO_SYO_RITU") = CInt(dRow("SYO_SYO_RITU"))
        Findrow("SYO_SYO_TESU") = CInt(dRow("SYO_SYO_TESU"))
        ' CDec keeps the fraction here, unlike the other _GEN columns, which go through CInt. A
        ' stored 1234.5 stays 1234.5 in this column but would become 1234 through CInt.
        Findrow("SYO_SYO_GEN") = CDec(dRow("SYO_SYO_GEN"))
        Findrow("SYO_SYO_STMP") = CInt(dRow("SYO_SYO_STMP"))
        Findrow("SYO_SYO_SOU") = CInt(dRow("SYO_SYO_SOU"))

        Findrow("SYO_INN_KIN") = CInt(dRow("SYO_INN_KIN"))
        Findrow("SYO_INN_RITU") = CInt(dRow("SYO_INN_RITU"))
        Findrow("SYO_INN_TESU") = CInt(dRow("SYO_INN_TESU"))
        ' Decimal for the same reason as SYO_SYO_GEN. The TUI and NIN _GEN columns below go back
        ' to CInt and are rounded.
        Findrow("SYO_INN_GEN") = CDec(dRow("SYO_INN_GEN"))
        Findrow("SYO_INN_STMP") = CInt(dRow("SYO_INN_STMP"))
        Findrow("SYO_INN_SOU") = CInt(dRow("SYO_INN_SOU"))

        Findrow("SYO_TUI_KIN") = CInt(dRow("SYO_TUI_KIN"))
        Findrow("SYO_TUI_RITU") = CInt(dRow("SYO_TUI_RITU"))
        Findrow("SYO_TUI_TESU") = CInt(dRow("SYO_TUI_TESU"))
        Findrow("SYO_TUI_GEN") = CInt(dRow("SYO_TUI_GEN"))
        Findrow("SYO_TUI_STMP") = CInt(dRow("SYO_TUI_STMP"))
        Findrow("SYO_TUI_SOU") = CInt(dRow("SYO_TUI_SOU"))

        Findrow("SYO_NIN_KIN") = CInt(dRow("SYO_NIN_KIN"))
        Findrow("SYO_NIN_RITU") = CInt(dRow("SYO_NIN_RITU"))
        Findrow("SYO_NIN_TESU") = CInt(dRow("SYO_NIN_TESU"))
        Findrow("SYO_NIN_GEN") = CInt(dRow("SYO_NIN_GEN"))
        Findrow("SYO_NIN_STMP") = CInt(dRow("SYO_NIN_STMP"))
        Findrow("SYO_NIN_SOU") = CInt(dRow("SYO_NIN_SOU"))

        ' Three TA_URI blocks follow, each with the same six suffixes as the blocks above.
        Findrow("TA_URI1_KIN") = CInt(dRow("TA_URI1_KIN"))
        Findrow("TA_URI1_RITU") = CInt(dRow("TA_URI1_RITU"))
        Findrow("TA_URI1_TESU") = CInt(dRow("TA_URI1_TESU"))
        Findrow("TA_URI1_GEN") = CInt(dRow("TA_URI1_GEN"))
        Findrow("TA_URI1_STMP") = CInt(dRow("TA_URI1_STMP"))
        Findrow("TA_URI1_SOU") = CInt(dRow("TA_URI1_SOU"))

        Findrow("TA_URI2_KIN") = CInt(dRow("TA_URI2_KIN"))
        Findrow("TA_URI2_RITU") = CInt(dRow("TA_URI2_RITU"))
        Findrow("TA_URI2_TESU") = CInt(dRow("TA_URI2_TESU"))
        Findrow("TA_URI2_GEN") = CInt(dRow("TA_URI2_GEN"))
        Findrow("TA_URI2_STMP") = CInt(dRow("TA_URI2_STMP"))
        Findrow("TA_URI2_SOU") = CInt(dRow("TA_URI2_SOU"))

        Findrow("TA_URI3_KIN") = CInt(dRow("TA_URI3_KIN"))
        Findrow("TA_URI3_RITU") = CInt(dRow("TA_URI3_RITU"))
        Findrow("TA_URI3_TESU") = CInt(dRow("TA_URI3_TESU"))
        Findrow("TA_URI3_GEN") = CInt(dRow("TA_URI3_GEN"))
        Findrow("TA_URI3_STMP") = CInt(dRow("TA_URI3_STMP"))
        Findrow("TA_URI3_SOU") = CInt(dRow("TA_URI3_SOU"))

        ' The SEI group has only four columns; it has no _KIN or _RITU.
        Findrow("SEI_TESU") = CInt(dRow("SEI_TESU"))
        Findrow("SEI_GEN") = CInt(dRow("SEI_GEN"))
        Findrow("SEI_STMP") = CInt(dRow("SEI_STMP"))
        Findrow("SEI_SOU") = CInt(dRow("SEI_SOU"))
        Findrow("TEKI11") = CStr(dRow("TEKI11"))
        ' The TSOU blocks mirror SOU_URI and SOU_NIN column for column, with TEKI11 and TEKI12 as
        ' free text on either side.
        Findrow("TSOU_URI_KIN") = CInt(dRow("TSOU_URI_KIN"))
        Findrow("TSOU_URI_RITU") = CInt(dRow("TSOU_URI_RITU"))
        Findrow("TSOU_URI_TESU") = CInt(dRow("TSOU_URI_TESU"))
        Findrow("TSOU_URI_GEN") = CInt(dRow("TSOU_URI_GEN"))
        Findrow("TSOU_URI_STMP") = CInt(dRow("TSOU_URI_STMP"))
        Findrow("TSOU_URI_SOU") = CInt(dRow("TSOU_URI_SOU"))

        Findrow("TSOU_NIN_KIN") = CInt(dRow("TSOU_NIN_KIN"))
        Findrow("TSOU_NIN_RITU") = CInt(dRow("TSOU_NIN_RITU"))
        Findrow("TSOU_NIN_TESU") = CInt(dRow("TSOU_NIN_TESU"))
        Findrow("TSOU_NIN_GEN") = CInt(dRow("TSOU_NIN_GEN"))
        Findrow("TSOU_NIN_STMP") = CInt(dRow("TSOU_NIN_STMP"))
        Findrow("TSOU_NIN_SOU") = CInt(dRow("TSOU_NIN_SOU"))
        Findrow("TEKI12") = CStr(dRow("TEKI12"))

        '集計順用
        Findrow("KUBN") = CInt(dRow("KUBN"))
        ' The raw codes are written beside the names looked up earlier, so the target row holds
        ' both the key and its display name. RYOKOU and TEHAI stay Long, matching the CLng used
        ' for their lookups.
        Findrow("RYOKOU") = CLng(dRow("RYOKOU"))
        Findrow("KEN") = CInt(dRow("KEN"))
        Findrow("TEHAI") = CLng(dRow("TEHAI"))
        Findrow("TEKI1_CD") = CInt(dRow("TEKI1_CD"))
        Findrow("TYPE_CD") = CInt(dRow("TYPE_CD"))
        Findrow("PAT_CD") = CInt(dRow("PAT_CD"))

        ' STATUS is stored raw here, while STATUS_NM above holds its looked-up name.
        Findrow("STATUS") = CInt(dRow("STATUS"))

        ' The six course codes are stored raw alongside the names taken from gstrMENU_NM.
        Findrow("KYA1_SYO_CD") = CInt(dRow("KYA1_SYO_CD"))
        Findrow("KYA2_SYO_CD") = CInt(dRow("KYA2_SYO_CD"))
        Findrow("KYA3_SYO_CD") = CInt(dRow("KYA3_SYO_CD"))
        Findrow("TEN_SYO_CD") = CInt(dRow("TEN_SYO_CD"))
        Findrow("JYO_SYO_CD") = CInt(dRow("JYO_SYO_CD"))
        Findrow("TA_SYO_CD") = CInt(dRow("TA_SYO_CD"))
        ' TEN_CD stays Long, the same width passed to SubTENJYO_Get.
        Findrow("TEN_CD") = CLng(dRow("TEN_CD"))
        Findrow("TANTO") = CInt(dRow("TANTO"))
        ' SYUDAN completes the raw-code set. Its name went into SYUDAN_NM through the same
        ' category lookup used for the other coded columns.
        Findrow("SYUDAN") = CInt(dRow("SYUDAN"))

    End Sub
    'ADD end

End Class
