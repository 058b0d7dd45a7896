' Builds one Oracle SELECT over the reservation (A), reservation sub (B), accounting (C) and
' sundry accounting (D) tables. It runs the query through FncSQL_Read_DataTable_Exec, which fills
' the DataTable the caller passes by reference, and returns that call's Boolean. The filter values
' come from text boxes on gFrmプリント範囲 and from mintFlag entries in gudt項目Data, so those must be set
' before the call. The pattern, type and status conditions are added only when their flag entries
' enable them. The status condition also relies on subステータス_範囲 filling mudtSTATUS_SET, read up to
' mintSTATUS_Free_MAX entries. Every select item gets a fixed alias, and those aliases are the
' column names the query returns.
Imports System.Runtime.InteropServices
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Export.Pdf.Section
Imports GrapeCity.ActiveReports.SectionReportModel

Partial Public Class mFrmH7831RS
    Inherits System.Windows.Forms.Form

    '予約データの取得
    Private Function FncYOYAKU_Data_Get(ByRef dtbTable As DataTable) As Boolean

        Const cFncNm As String = "FncYOYAKU_Data_Get"

        'ローカル変数
        Dim strSQL As String = ""

        'データテーブルの初期化
        dtbTable.Clear()

        'SQL文の作成
        strSQL = ""
        ' The query is built by concatenation, one select item per line, and vbNewLine only adds
        ' whitespace for the database. Each column is wrapped in NVL, so a missing value comes
        ' back as 0 for numeric columns or a single space for text columns, and a row with no
        ' joined accounting data still carries values rather than nulls. There is no ORDER BY, so
        ' rows arrive in whatever order the database returns them.
        strSQL = strSQL & " SELECT " & vbNewLine

        '予約データ
        strSQL = strSQL & "  NVL(A.TENPO  ,0 )    AS TENPO, " & vbNewLine                 '00.店舗
        ' R_DATE is read as a number. The date condition further down compares it with an integer
        ' made by stripping the slashes from the date text, so the range only matches when the
        ' stored value uses that same digit layout.
        strSQL = strSQL & "  NVL(A.R_DATE ,0 )    AS R_DATE, " & vbNewLine                '01.開催日
        strSQL = strSQL & "  NVL(A.SEQ    ,0 )    AS SEQ, " & vbNewLine                   '02.シーケンス
        strSQL = strSQL & "  NVL(A.KUBN      ,0 )   AS KUBN, " & vbNewLine                '03.予約分類
        strSQL = strSQL & "  NVL(A.RS_TIME   ,0 )   AS RS_TIME, " & vbNewLine             '04.開始時刻
        strSQL = strSQL & "  NVL(A.BANGO     ,0 )   AS BANGO, " & vbNewLine               '05.受付番号
        strSQL = strSQL & "  NVL(A.KYAKU     ,0 )   AS KYAKU, " & vbNewLine               '06.客数
        strSQL = strSQL & "  NVL(A.RYOKOU    ,0 )   AS RYOKOU, " & vbNewLine              '07.料名
        strSQL = strSQL & "  NVL(A.KEN       ,0 )   AS KEN, " & vbNewLine                 '08.件数
        ' Text columns default to a single space rather than an empty string because Oracle treats
        ' an empty string as NULL, so NVL with '' would still return NULL.
        strSQL = strSQL & "  NVL(A.R_TANTO   ,' ' ) AS R_TANTO, " & vbNewLine             '09.予約担当者
        strSQL = strSQL & "  NVL(A.TEHAI     ,0 )   AS TEHAI, " & vbNewLine               '10.手配時刻
        strSQL = strSQL & "  NVL(A.T_TANTO   ,' ' ) AS T_TANTO, " & vbNewLine             '11.手配担当者
        strSQL = strSQL & "  NVL(A.SER_CODE  ,0 )   AS SER_CODE, " & vbNewLine            '12.担当会社
        strSQL = strSQL & "  NVL(A.SERS_DATE ,0 )   AS SERS_DATE, " & vbNewLine           '13.取込開始日付
        strSQL = strSQL & "  NVL(A.SERE_DATE ,0 )   AS SERE_DATE, " & vbNewLine           '14.取込終了日付
        strSQL = strSQL & "  NVL(A.DANNAME1  ,' ' ) AS DANNAME1, " & vbNewLine            '15.団体・旅行社名1
        strSQL = strSQL & "  NVL(A.DANNAME2  ,' ' ) AS DANNAME2, " & vbNewLine            '16.団体・旅行社名2
        strSQL = strSQL & "  NVL(A.DANNAME3  ,' ' ) AS DANNAME3, " & vbNewLine            '17.団体・旅行社名3
        ' Code columns default to 0, so a 0 code in the result cannot be told apart from a code
        ' that was never stored.
        strSQL = strSQL & "  NVL(A.TEKI1_CD  ,0 )   AS TEKI1_CD, " & vbNewLine            '18.摘要コード
        strSQL = strSQL & "  NVL(A.TEKI1_NM  ,' ' ) AS TEKI1_NM, " & vbNewLine            '19.摘要
        strSQL = strSQL & "  NVL(A.TYPE_CD   ,0 )   AS TYPE_CD, " & vbNewLine             '20.タイプ
        strSQL = strSQL & "  NVL(A.PAT_CD    ,0 )   AS PAT_CD, " & vbNewLine              '21.パターン
        strSQL = strSQL & "  NVL(A.SYOKU_CD  ,0 )   AS SYOKU_CD, " & vbNewLine            '22.食事のコード
        strSQL = strSQL & "  NVL(A.ZEN_HOTEL ,0 )   AS ZEN_HOTEL, " & vbNewLine           '23.前泊
        strSQL = strSQL & "  NVL(A.TOU_HOTEL ,0 )   AS TOU_HOTEL, " & vbNewLine           '24.当日
        strSQL = strSQL & "  NVL(A.TEKI2_NM1 ,' ' ) AS TEKI2_NM1, " & vbNewLine           '25.宿泊料摘要１
        strSQL = strSQL & "  NVL(A.TEKI2_NM2 ,' ' ) AS TEKI2_NM2, " & vbNewLine           '26.宿泊料摘要２
        strSQL = strSQL & "  NVL(A.KAIKEI_CD ,0 )   AS KAIKEI_CD, " & vbNewLine           '27.会計区分
        strSQL = strSQL & "  NVL(A.STATUS    ,0 )   AS STATUS, " & vbNewLine              '28.ステータス
        strSQL = strSQL & "  NVL(A.KAIKEI    ,0 )   AS KAIKEI, " & vbNewLine              '29.会計有無
        strSQL = strSQL & "  NVL(A.MEMO1     ,' ' ) AS MEMO1, " & vbNewLine               '30.MEMO1

        '予約サブデータ
        strSQL = strSQL & "  NVL(B.RS_TIME      ,0 )   AS RS_TIME_SUB, " & vbNewLine      '00.開始時刻(サブテーブル)
        ' The sub table's start time just above is aliased RS_TIME_SUB because the main table's
        ' RS_TIME already uses that name, and two select items with one name would be ambiguous to
        ' anything that reads columns by name.
        strSQL = strSQL & "  NVL(B.RE_TIME      ,0 )   AS RE_TIME, " & vbNewLine          '01.終了時刻
        strSQL = strSQL & "  NVL(B.BIKOU        ,' ' ) AS BIKOU, " & vbNewLine            '02.備考
        ' Each guest class (KYA1 to KYA3, TEN, JYO, TA) repeats the same five columns: count,
        ' product code, product count, amount and per-person amount. Adding a class means adding
        ' all five with the matching prefix.
        strSQL = strSQL & "  NVL(B.KYA1_NIN     ,0 )   AS KYA1_NIN, " & vbNewLine         '03.客①人数
        strSQL = strSQL & "  NVL(B.KYA1_SYO_CD  ,0 )   AS KYA1_SYO_CD, " & vbNewLine      '04.客①商品コード
        strSQL = strSQL & "  NVL(B.KYA1_SYO_NIN ,0 )   AS KYA1_SYO_NIN, " & vbNewLine     '05.客①商品人数
        strSQL = strSQL & "  NVL(B.KYA1_SYO_KIN ,0 )   AS KYA1_SYO_KIN, " & vbNewLine     '06.客①商品金額
        strSQL = strSQL & "  NVL(B.KYA1_MAI_KIN ,0 )   AS KYA1_MAI_KIN, " & vbNewLine     '07.客①毎人金額
        strSQL = strSQL & "  NVL(B.KYA2_NIN     ,0 )   AS KYA2_NIN, " & vbNewLine         '03.客②人数
        strSQL = strSQL & "  NVL(B.KYA2_SYO_CD  ,0 )   AS KYA2_SYO_CD, " & vbNewLine      '04.客②商品コード
        strSQL = strSQL & "  NVL(B.KYA2_SYO_NIN ,0 )   AS KYA2_SYO_NIN, " & vbNewLine     '05.客②商品人数
        strSQL = strSQL & "  NVL(B.KYA2_SYO_KIN ,0 )   AS KYA2_SYO_KIN, " & vbNewLine     '06.客②商品金額
        strSQL = strSQL & "  NVL(B.KYA2_MAI_KIN ,0 )   AS KYA2_MAI_KIN, " & vbNewLine     '07.客②毎人金額
        strSQL = strSQL & "  NVL(B.KYA3_NIN     ,0 )   AS KYA3_NIN, " & vbNewLine         '03.客③人数
        strSQL = strSQL & "  NVL(B.KYA3_SYO_CD  ,0 )   AS KYA3_SYO_CD, " & vbNewLine      '04.客③商品コード
        strSQL = strSQL & "  NVL(B.KYA3_SYO_NIN ,0 )   AS KYA3_SYO_NIN, " & vbNewLine     '05.客③商品人数
        strSQL = strSQL & "  NVL(B.KYA3_SYO_KIN ,0 )   AS KYA3_SYO_KIN, " & vbNewLine     '06.客③商品金額
        strSQL = strSQL & "  NVL(B.KYA3_MAI_KIN ,0 )   AS KYA3_MAI_KIN, " & vbNewLine     '07.客③毎人金額
        strSQL = strSQL & "  NVL(B.TEN_NIN      ,0 )   AS TEN_NIN, " & vbNewLine          '03.天人数
        strSQL = strSQL & "  NVL(B.TEN_SYO_CD   ,0 )   AS TEN_SYO_CD, " & vbNewLine       '04.天商品コード
        strSQL = strSQL & "  NVL(B.TEN_SYO_NIN  ,0 )   AS TEN_SYO_NIN, " & vbNewLine      '05.天商品人数
        strSQL = strSQL & "  NVL(B.TEN_SYO_KIN  ,0 )   AS TEN_SYO_KIN, " & vbNewLine      '06.天商品金額
        strSQL = strSQL & "  NVL(B.TEN_MAI_KIN  ,0 )   AS TEN_MAI_KIN, " & vbNewLine      '07.天毎人金額
        strSQL = strSQL & "  NVL(B.JYO_NIN      ,0 )   AS JYO_NIN, " & vbNewLine          '03.上人数
        strSQL = strSQL & "  NVL(B.JYO_SYO_CD   ,0 )   AS JYO_SYO_CD, " & vbNewLine       '04.上商品コード
        strSQL = strSQL & "  NVL(B.JYO_SYO_NIN  ,0 )   AS JYO_SYO_NIN, " & vbNewLine      '05.上商品人数
        strSQL = strSQL & "  NVL(B.JYO_SYO_KIN  ,0 )   AS JYO_SYO_KIN, " & vbNewLine      '06.上商品金額
        strSQL = strSQL & "  NVL(B.JYO_MAI_KIN  ,0 )   AS JYO_MAI_KIN, " & vbNewLine      '07.上毎人金額
        strSQL = strSQL & "  NVL(B.TA_NIN       ,0 )   AS TA_NIN, " & vbNewLine           '03.特人数
        strSQL = strSQL & "  NVL(B.TA_SYO_CD    ,0 )   AS TA_SYO_CD, " & vbNewLine        '04.特商品コード
        strSQL = strSQL & "  NVL(B.TA_SYO_NIN   ,0 )   AS TA_SYO_NIN, " & vbNewLine       '05.特商品人数
        strSQL = strSQL & "  NVL(B.TA_SYO_KIN   ,0 )   AS TA_SYO_KIN, " & vbNewLine       '06.特商品金額
        strSQL = strSQL & "  NVL(B.TA_MAI_KIN   ,0 )   AS TA_MAI_KIN, " & vbNewLine       '07.特毎人金額
        ' The T_ prefix on the three sub-table memos keeps them apart from the main table's MEMO1.
        ' Only MEMO1 actually clashes, but all three are renamed alike.
        strSQL = strSQL & "  NVL(B.MEMO1        ,' ' ) AS T_MEMO1, " & vbNewLine          '08.MEMO1
        strSQL = strSQL & "  NVL(B.MEMO2        ,' ' ) AS T_MEMO2, " & vbNewLine          '09.MEMO2
        strSQL = strSQL & "  NVL(B.MEMO3        ,' ' ) AS T_MEMO3, " & vbNewLine          '10.MEMO3
        strSQL = strSQL & "  NVL(B.BUS_CD       ,0 )   AS BUS_CD, " & vbNewLine           '11.バス業者コード
        strSQL = strSQL & "  NVL(B.BUS_DAI      ,0 )   AS BUS_DAI, " & vbNewLine          '12.バス台数
        strSQL = strSQL & "  NVL(B.TEN_CD       ,0 )   AS TEN_CD, " & vbNewLine           '13.天コード
        strSQL = strSQL & "  NVL(B.RENRAKU      ,' ' ) AS RENRAKU, " & vbNewLine          '14.連絡者
        strSQL = strSQL & "  NVL(B.REN_TEL      ,' ' ) AS REN_TEL, " & vbNewLine          '15.連絡者TEL
        ' This TANTO comes from the sub table. The accounting table's TANTO is aliased K_TANTO
        ' further down, so each keeps its own column.
        strSQL = strSQL & "  NVL(B.TANTO        ,0 )   AS TANTO, " & vbNewLine            '16.予約サブ担当者
        strSQL = strSQL & "  NVL(B.SYUDAN       ,0 )   AS SYUDAN, " & vbNewLine           '17.サブ手配機関
        strSQL = strSQL & "  NVL(B.HENKOU_D     ,0 )   AS HENKOU_D, " & vbNewLine         '18.サブ変更日付
        strSQL = strSQL & "  NVL(B.HENKOU_T     ,0 )   AS HENKOU_T, " & vbNewLine         '19.サブ変更時刻

        '会計データ
        strSQL = strSQL & "  NVL(C.SYO1_CD ,0 )      AS SYO1_CD    , " & vbNewLine             '00.商品1コード
        ' The accounting columns form four families of six slots (SYO, INN, TUI, TA), and each
        ' slot has a code, count, unit price and amount. That gives 4 × 6 × 4 = 96 columns, and
        ' the 24 matching FLG columns follow the payment fields.
        strSQL = strSQL & "  NVL(C.SYO1_NIN,0 )      AS SYO1_NIN   , " & vbNewLine             '01.商品1人数
        strSQL = strSQL & "  NVL(C.SYO1_TAN,0 )      AS SYO1_TAN   , " & vbNewLine             '02.商品1単価
        strSQL = strSQL & "  NVL(C.SYO1_KIN,0 )      AS SYO1_KIN   , " & vbNewLine             '03.商品1金額
        strSQL = strSQL & "  NVL(C.SYO2_CD ,0 )      AS SYO2_CD    , " & vbNewLine             '00.商品2コード
        strSQL = strSQL & "  NVL(C.SYO2_NIN,0 )      AS SYO2_NIN   , " & vbNewLine             '01.商品2人数
        strSQL = strSQL & "  NVL(C.SYO2_TAN,0 )      AS SYO2_TAN   , " & vbNewLine             '02.商品2単価
        strSQL = strSQL & "  NVL(C.SYO2_KIN,0 )      AS SYO2_KIN   , " & vbNewLine             '03.商品2金額
        strSQL = strSQL & "  NVL(C.SYO3_CD ,0 )      AS SYO3_CD    , " & vbNewLine             '00.商品3コード
        strSQL = strSQL & "  NVL(C.SYO3_NIN,0 )      AS SYO3_NIN   , " & vbNewLine             '01.商品3人数
        strSQL = strSQL & "  NVL(C.SYO3_TAN,0 )      AS SYO3_TAN   , " & vbNewLine             '02.商品3単価
        strSQL = strSQL & "  NVL(C.SYO3_KIN,0 )      AS SYO3_KIN   , " & vbNewLine             '03.商品3金額
        strSQL = strSQL & "  NVL(C.SYO4_CD ,0 )      AS SYO4_CD    , " & vbNewLine             '00.商品4コード
        strSQL = strSQL & "  NVL(C.SYO4_NIN,0 )      AS SYO4_NIN   , " & vbNewLine             '01.商品4人数
        strSQL = strSQL & "  NVL(C.SYO4_TAN,0 )      AS SYO4_TAN   , " & vbNewLine             '02.商品4単価
        strSQL = strSQL & "  NVL(C.SYO4_KIN,0 )      AS SYO4_KIN   , " & vbNewLine             '03.商品4金額
        strSQL = strSQL & "  NVL(C.SYO5_CD ,0 )      AS SYO5_CD    , " & vbNewLine             '00.商品5コード
        strSQL = strSQL & "  NVL(C.SYO5_NIN,0 )      AS SYO5_NIN   , " & vbNewLine             '01.商品5人数
        strSQL = strSQL & "  NVL(C.SYO5_TAN,0 )      AS SYO5_TAN   , " & vbNewLine             '02.商品5単価
        strSQL = strSQL & "  NVL(C.SYO5_KIN,0 )      AS SYO5_KIN   , " & vbNewLine             '03.商品5金額
        strSQL = strSQL & "  NVL(C.SYO6_CD ,0 )      AS SYO6_CD    , " & vbNewLine             '00.商品6コード
        strSQL = strSQL & "  NVL(C.SYO6_NIN,0 )      AS SYO6_NIN   , " & vbNewLine             '01.商品6人数
        strSQL = strSQL & "  NVL(C.SYO6_TAN,0 )      AS SYO6_TAN   , " & vbNewLine             '02.商品6単価
        strSQL = strSQL & "  NVL(C.SYO6_KIN,0 )      AS SYO6_KIN   , " & vbNewLine             '03.商品6金額
        strSQL = strSQL & "  NVL(C.INN1_CD ,0 )      AS INN1_CD    , " & vbNewLine             '00.飲①コード
        strSQL = strSQL & "  NVL(C.INN1_NIN,0 )      AS INN1_NIN   , " & vbNewLine             '01.飲①人数
        strSQL = strSQL & "  NVL(C.INN1_TAN,0 )      AS INN1_TAN   , " & vbNewLine             '02.飲①単価
        strSQL = strSQL & "  NVL(C.INN1_KIN,0 )      AS INN1_KIN   , " & vbNewLine             '03.飲①金額
        strSQL = strSQL & "  NVL(C.INN2_CD ,0 )      AS INN2_CD    , " & vbNewLine             '00.飲②コード
        strSQL = strSQL & "  NVL(C.INN2_NIN,0 )      AS INN2_NIN   , " & vbNewLine             '01.飲②人数
        strSQL = strSQL & "  NVL(C.INN2_TAN,0 )      AS INN2_TAN   , " & vbNewLine             '02.飲②単価
        strSQL = strSQL & "  NVL(C.INN2_KIN,0 )      AS INN2_KIN   , " & vbNewLine             '03.飲②金額
        strSQL = strSQL & "  NVL(C.INN3_CD ,0 )      AS INN3_CD    , " & vbNewLine             '00.飲③コード
        strSQL = strSQL & "  NVL(C.INN3_NIN,0 )      AS INN3_NIN   , " & vbNewLine             '01.飲③人数
        strSQL = strSQL & "  NVL(C.INN3_TAN,0 )      AS INN3_TAN   , " & vbNewLine             '02.飲③単価
        strSQL = strSQL & "  NVL(C.INN3_KIN,0 )      AS INN3_KIN   , " & vbNewLine             '03.飲③金額
        strSQL = strSQL & "  NVL(C.INN4_CD ,0 )      AS INN4_CD    , " & vbNewLine             '00.飲④コード
        strSQL = strSQL & "  NVL(C.INN4_NIN,0 )      AS INN4_NIN   , " & vbNewLine             '01.飲④人数
        strSQL = strSQL & "  NVL(C.INN4_TAN,0 )      AS INN4_TAN   , " & vbNewLine             '02.飲④単価
        strSQL = strSQL & "  NVL(C.INN4_KIN,0 )      AS INN4_KIN   , " & vbNewLine             '03.飲④金額
        strSQL = strSQL & "  NVL(C.INN5_CD ,0 )      AS INN5_CD    , " & vbNewLine             '00.飲⑤コード
        strSQL = strSQL & "  NVL(C.INN5_NIN,0 )      AS INN5_NIN   , " & vbNewLine             '01.飲⑤人数
        strSQL = strSQL & "  NVL(C.INN5_TAN,0 )      AS INN5_TAN   , " & vbNewLine             '02.飲⑤単価
        strSQL = strSQL & "  NVL(C.INN5_KIN,0 )      AS INN5_KIN   , " & vbNewLine             '03.飲⑤金額
        strSQL = strSQL & "  NVL(C.INN6_CD ,0 )      AS INN6_CD    , " & vbNewLine             '00.飲⑥コード
        strSQL = strSQL & "  NVL(C.INN6_NIN,0 )      AS INN6_NIN   , " & vbNewLine             '01.飲⑥人数
        strSQL = strSQL & "  NVL(C.INN6_TAN,0 )      AS INN6_TAN   , " & vbNewLine             '02.飲⑥単価
        strSQL = strSQL & "  NVL(C.INN6_KIN,0 )      AS INN6_KIN   , " & vbNewLine             '03.飲⑥金額
        ' The TUI slots mirror the SYO and INN slots exactly. KIN is returned as stored beside NIN
        ' and TAN, and this query does not recompute it.
        strSQL = strSQL & "  NVL(C.TUI1_CD ,0 )      AS TUI1_CD    , " & vbNewLine             '00.追①コード
        strSQL = strSQL & "  NVL(C.TUI1_NIN,0 )      AS TUI1_NIN   , " & vbNewLine             '01.追①人数
        strSQL = strSQL & "  NVL(C.TUI1_TAN,0 )      AS TUI1_TAN   , " & vbNewLine             '02.追①単価
        strSQL = strSQL & "  NVL(C.TUI1_KIN,0 )      AS TUI1_KIN   , " & vbNewLine             '03.追①金額
        strSQL = strSQL & "  NVL(C.TUI2_CD ,0 )      AS TUI2_CD    , " & vbNewLine             '00.追②コード
        strSQL = strSQL & "  NVL(C.TUI2_NIN,0 )      AS TUI2_NIN   , " & vbNewLine             '01.追②人数
        strSQL = strSQL & "  NVL(C.TUI2_TAN,0 )      AS TUI2_TAN   , " & vbNewLine             '02.追②単価
        strSQL = strSQL & "  NVL(C.TUI2_KIN,0 )      AS TUI2_KIN   , " & vbNewLine             '03.追②金額
        strSQL = strSQL & "  NVL(C.TUI3_CD ,0 )      AS TUI3_CD    , " & vbNewLine             '00.追③コード
        strSQL = strSQL & "  NVL(C.TUI3_NIN,0 )      AS TUI3_NIN   , " & vbNewLine             '01.追③人数
        strSQL = strSQL & "  NVL(C.TUI3_TAN,0 )      AS TUI3_TAN   , " & vbNewLine             '02.追③単価
        strSQL = strSQL & "  NVL(C.TUI3_KIN,0 )      AS TUI3_KIN   , " & vbNewLine             '03.追③金額
        strSQL = strSQL & "  NVL(C.TUI4_CD ,0 )      AS TUI4_CD    , " & vbNewLine             '00.追④コード
        strSQL = strSQL & "  NVL(C.TUI4_NIN,0 )      AS TUI4_NIN   , " & vbNewLine             '01.追④人数
        strSQL = strSQL & "  NVL(C.TUI4_TAN,0 )      AS TUI4_TAN   , " & vbNewLine             '02.追④単価
        strSQL = strSQL & "  NVL(C.TUI4_KIN,0 )      AS TUI4_KIN   , " & vbNewLine             '03.追④金額
        strSQL = strSQL & "  NVL(C.TUI5_CD ,0 )      AS TUI5_CD    , " & vbNewLine             '00.追⑤コード
        strSQL = strSQL & "  NVL(C.TUI5_NIN,0 )      AS TUI5_NIN   , " & vbNewLine             '01.追⑤人数
        strSQL = strSQL & "  NVL(C.TUI5_TAN,0 )      AS TUI5_TAN   , " & vbNewLine             '02.追⑤単価
        strSQL = strSQL & "  NVL(C.TUI5_KIN,0 )      AS TUI5_KIN   , " & vbNewLine             '03.追⑤金額
        strSQL = strSQL & "  NVL(C.TUI6_CD ,0 )      AS TUI6_CD    , " & vbNewLine             '00.追⑥コード
        strSQL = strSQL & "  NVL(C.TUI6_NIN,0 )      AS TUI6_NIN   , " & vbNewLine             '01.追⑥人数
        strSQL = strSQL & "  NVL(C.TUI6_TAN,0 )      AS TUI6_TAN   , " & vbNewLine             '02.追⑥単価
        strSQL = strSQL & "  NVL(C.TUI6_KIN,0 )      AS TUI6_KIN   , " & vbNewLine             '03.追⑥金額
        ' The TA accounting slots use the same code, count, unit price and amount layout as the
        ' other three families.
        strSQL = strSQL & "  NVL(C.TA1_CD ,0 )       AS TA1_CD      , " & vbNewLine            '00.特別対応コード①
        strSQL = strSQL & "  NVL(C.TA1_NIN,0 )       AS TA1_NIN     , " & vbNewLine            '01.特別対応人数①
        strSQL = strSQL & "  NVL(C.TA1_TAN,0 )       AS TA1_TAN     , " & vbNewLine            '02.特別対応単価①
        strSQL = strSQL & "  NVL(C.TA1_KIN,0 )       AS TA1_KIN     , " & vbNewLine            '03.特別対応金額①
        strSQL = strSQL & "  NVL(C.TA2_CD ,0 )       AS TA2_CD      , " & vbNewLine            '00.特別対応コード②
        strSQL = strSQL & "  NVL(C.TA2_NIN,0 )       AS TA2_NIN     , " & vbNewLine            '01.特別対応人数②
        strSQL = strSQL & "  NVL(C.TA2_TAN,0 )       AS TA2_TAN     , " & vbNewLine            '02.特別対応単価②
        strSQL = strSQL & "  NVL(C.TA2_KIN,0 )       AS TA2_KIN     , " & vbNewLine            '03.特別対応金額②
        strSQL = strSQL & "  NVL(C.TA3_CD ,0 )       AS TA3_CD      , " & vbNewLine            '00.特別対応コード③
        strSQL = strSQL & "  NVL(C.TA3_NIN,0 )       AS TA3_NIN     , " & vbNewLine            '01.特別対応人数③
        strSQL = strSQL & "  NVL(C.TA3_TAN,0 )       AS TA3_TAN     , " & vbNewLine            '02.特別対応単価③
        strSQL = strSQL & "  NVL(C.TA3_KIN,0 )       AS TA3_KIN     , " & vbNewLine            '03.特別対応金額③
        strSQL = strSQL & "  NVL(C.TA4_CD ,0 )       AS TA4_CD      , " & vbNewLine            '00.特別対応コード④
        strSQL = strSQL & "  NVL(C.TA4_NIN,0 )       AS TA4_NIN     , " & vbNewLine            '01.特別対応人数④
        strSQL = strSQL & "  NVL(C.TA4_TAN,0 )       AS TA4_TAN     , " & vbNewLine            '02.特別対応単価④
        strSQL = strSQL & "  NVL(C.TA4_KIN,0 )       AS TA4_KIN     , " & vbNewLine            '03.特別対応金額④
        strSQL = strSQL & "  NVL(C.TA5_CD ,0 )       AS TA5_CD      , " & vbNewLine            '00.特別対応コード⑤
        strSQL = strSQL & "  NVL(C.TA5_NIN,0 )       AS TA5_NIN     , " & vbNewLine            '01.特別対応人数⑤
        strSQL = strSQL & "  NVL(C.TA5_TAN,0 )       AS TA5_TAN     , " & vbNewLine            '02.特別対応単価⑤
        strSQL = strSQL & "  NVL(C.TA5_KIN,0 )       AS TA5_KIN     , " & vbNewLine            '03.特別対応金額⑤
        strSQL = strSQL & "  NVL(C.TA6_CD ,0 )       AS TA6_CD      , " & vbNewLine            '00.特別対応コード⑥
        strSQL = strSQL & "  NVL(C.TA6_NIN,0 )       AS TA6_NIN     , " & vbNewLine            '01.特別対応人数⑥
        strSQL = strSQL & "  NVL(C.TA6_TAN,0 )       AS TA6_TAN     , " & vbNewLine            '02.特別対応単価⑥
        strSQL = strSQL & "  NVL(C.TA6_KIN,0 )       AS TA6_KIN     , " & vbNewLine            '03.特別対応金額⑥

        ' These payment columns come from C, which is outer-joined. For a reservation with no
        ' accounting row, every numeric one reads 0 and KAI_TEKIYOU reads a single space.
        strSQL = strSQL & "  NVL(C.KAI_GEN,0 )       AS KAI_GEN     , " & vbNewLine            '15.キャッシュ
        strSQL = strSQL & "  NVL(C.KAI_KOPU,0 )      AS KAI_KOPU    , " & vbNewLine            '16.クーポン区分
        strSQL = strSQL & "  NVL(C.KAI_KOPU_NO,0 )   AS KAI_KOPU_NO    , " & vbNewLine                         '17.クーポン№
        strSQL = strSQL & "  NVL(C.KAI_KOPM,0 )      AS KAI_KOPM    , " & vbNewLine            '18.商品券区分
        strSQL = strSQL & "  NVL(C.KAI_KOPM_NO,0 )   AS KAI_KOPM_NO    , " & vbNewLine                         '19.商品券№
        strSQL = strSQL & "  NVL(C.KAI_URIKAKE,0 )   AS KAI_URIKAKE , " & vbNewLine           '20.売掛金
        strSQL = strSQL & "  NVL(C.KAI_BAU,0 )       AS KAI_BAU , " & vbNewLine               '21.バウチャー
        strSQL = strSQL & "  NVL(C.KAI_TEKIYOU,' ' ) AS KAI_TEKIYOU  , " & vbNewLine          '22.摘要
        ' The accounting table's TANTO is renamed K_TANTO because the alias TANTO is already taken
        ' by the sub table's column.
        strSQL = strSQL & "  NVL(C.TANTO,0 )         AS K_TANTO , " & vbNewLine               '23.会計担当者
        strSQL = strSQL & "  NVL(C.TEGAI,0 )         AS TEGAI , " & vbNewLine                 '24.手X
        ' The 24 flag columns follow the same family and slot order as the amount columns above,
        ' one flag per slot.
        strSQL = strSQL & "  NVL(C.SYO1_FLG,0 )      AS SYO1_FLG , " & vbNewLine              '53.商品1ＦＬＧ
        strSQL = strSQL & "  NVL(C.SYO2_FLG,0 )      AS SYO2_FLG , " & vbNewLine              '54.商品2ＦＬＧ
        strSQL = strSQL & "  NVL(C.SYO3_FLG,0 )      AS SYO3_FLG , " & vbNewLine              '55.商品3ＦＬＧ
        strSQL = strSQL & "  NVL(C.SYO4_FLG,0 )      AS SYO4_FLG , " & vbNewLine              '56.商品4ＦＬＧ
        strSQL = strSQL & "  NVL(C.SYO5_FLG,0 )      AS SYO5_FLG , " & vbNewLine              '57.商品5ＦＬＧ
        strSQL = strSQL & "  NVL(C.SYO6_FLG,0 )      AS SYO6_FLG , " & vbNewLine              '58.商品6ＦＬＧ
        strSQL = strSQL & "  NVL(C.INN1_FLG,0 )      AS INN1_FLG , " & vbNewLine              '59.飲1ＦＬＧ
        strSQL = strSQL & "  NVL(C.INN2_FLG,0 )      AS INN2_FLG , " & vbNewLine              '60.飲2ＦＬＧ
        strSQL = strSQL & "  NVL(C.INN3_FLG,0 )      AS INN3_FLG , " & vbNewLine              '61.飲3ＦＬＧ
        strSQL = strSQL & "  NVL(C.INN4_FLG,0 )      AS INN4_FLG , " & vbNewLine              '62.飲4ＦＬＧ
        strSQL = strSQL & "  NVL(C.INN5_FLG,0 )      AS INN5_FLG , " & vbNewLine              '63.飲5ＦＬＧ
        strSQL = strSQL & "  NVL(C.INN6_FLG,0 )      AS INN6_FLG , " & vbNewLine              '64.飲6ＦＬＧ
        strSQL = strSQL & "  NVL(C.TUI1_FLG,0 )      AS TUI1_FLG , " & vbNewLine              '65.追1ＦＬＧ
        strSQL = strSQL & "  NVL(C.TUI2_FLG,0 )      AS TUI2_FLG , " & vbNewLine              '66.追2ＦＬＧ
        strSQL = strSQL & "  NVL(C.TUI3_FLG,0 )      AS TUI3_FLG , " & vbNewLine              '67.追3ＦＬＧ
        strSQL = strSQL & "  NVL(C.TUI4_FLG,0 )      AS TUI4_FLG , " & vbNewLine              '68.追4ＦＬＧ
        strSQL = strSQL & "  NVL(C.TUI5_FLG,0 )      AS TUI5_FLG , " & vbNewLine              '69.追5ＦＬＧ
        strSQL = strSQL & "  NVL(C.TUI6_FLG,0 )      AS TUI6_FLG , " & vbNewLine              '70.追6ＦＬＧ
        strSQL = strSQL & "  NVL(C.TA1_FLG,0 )       AS TA1_FLG , " & vbNewLine               '71.特1ＦＬＧ
        strSQL = strSQL & "  NVL(C.TA2_FLG,0 )       AS TA2_FLG , " & vbNewLine               '72.特2ＦＬＧ
        strSQL = strSQL & "  NVL(C.TA3_FLG,0 )       AS TA3_FLG , " & vbNewLine               '73.特3ＦＬＧ
        strSQL = strSQL & "  NVL(C.TA4_FLG,0 )       AS TA4_FLG , " & vbNewLine               '74.特4ＦＬＧ
        strSQL = strSQL & "  NVL(C.TA5_FLG,0 )       AS TA5_FLG , " & vbNewLine               '75.特5ＦＬＧ
        strSQL = strSQL & "  NVL(C.TA6_FLG,0 )       AS TA6_FLG , " & vbNewLine               '76.特6ＦＬＧ

        '諸口データ
        strSQL = strSQL & "  NVL(D.SOU_URI_KIN,0 )   AS SOU_URI_KIN, " & vbNewLine           '00.売上_人数
        ' The D columns come in groups of six suffixes (KIN, RITU, TESU, GEN, STMP and SOU) for
        ' each of SOU_URI, SOU_NIN, SOU_BUS, SYO_SYO, SYO_INN, SYO_TUI, SYO_NIN, TA_URI1 to
        ' TA_URI3, TSOU_URI and TSOU_NIN. D is outer-joined like C, so all of them read 0 when no
        ' row matches.
        strSQL = strSQL & "  NVL(D.SOU_URI_RITU,0 )  AS SOU_URI_RITU, " & vbNewLine          '01.売上_人率
        strSQL = strSQL & "  NVL(D.SOU_URI_TESU,0 )  AS SOU_URI_TESU, " & vbNewLine          '02.売上_人手数料
        strSQL = strSQL & "  NVL(D.SOU_URI_GEN,0 )   AS SOU_URI_GEN, " & vbNewLine           '03.売上_人現金
        strSQL = strSQL & "  NVL(D.SOU_URI_STMP,0 )  AS SOU_URI_STMP, " & vbNewLine          '04.売上_人切手
        strSQL = strSQL & "  NVL(D.SOU_URI_SOU,0 )   AS SOU_URI_SOU, " & vbNewLine           '05.売上_人総合計
        strSQL = strSQL & "  NVL(D.SOU_NIN_KIN,0 )   AS SOU_NIN_KIN, " & vbNewLine           '00.１人当り_人数
        strSQL = strSQL & "  NVL(D.SOU_NIN_RITU,0 )  AS SOU_NIN_RITU, " & vbNewLine          '01.１人当り_人率
        strSQL = strSQL & "  NVL(D.SOU_NIN_TESU,0 )  AS SOU_NIN_TESU, " & vbNewLine          '02.１人当り_人手数料
        strSQL = strSQL & "  NVL(D.SOU_NIN_GEN,0 )   AS SOU_NIN_GEN, " & vbNewLine           '03.１人当り_人現金
        strSQL = strSQL & "  NVL(D.SOU_NIN_STMP,0 )  AS SOU_NIN_STMP, " & vbNewLine          '04.１人当り_人切手
        strSQL = strSQL & "  NVL(D.SOU_NIN_SOU,0 )   AS SOU_NIN_SOU, " & vbNewLine           '05.１人当り_人総合計
        strSQL = strSQL & "  NVL(D.SOU_BUS_KIN,0 )   AS SOU_BUS_KIN, " & vbNewLine           '00.バス代_人数
        strSQL = strSQL & "  NVL(D.SOU_BUS_RITU,0 )  AS SOU_BUS_RITU, " & vbNewLine          '01.バス代_人率
        strSQL = strSQL & "  NVL(D.SOU_BUS_TESU,0 )  AS SOU_BUS_TESU, " & vbNewLine          '02.バス代_人手数料
        strSQL = strSQL & "  NVL(D.SOU_BUS_GEN,0 )   AS SOU_BUS_GEN, " & vbNewLine           '03.バス代_人現金
        strSQL = strSQL & "  NVL(D.SOU_BUS_STMP,0 )  AS SOU_BUS_STMP, " & vbNewLine          '04.バス代_人切手
        strSQL = strSQL & "  NVL(D.SOU_BUS_SOU,0 )   AS SOU_BUS_SOU, " & vbNewLine           '05.バス代_人総合計
        ' The SYO_ groups follow the SOU_ groups with the same six suffixes in the same order.
        strSQL = strSQL & "  NVL(D.SYO_SYO_KIN,0 )   AS SYO_SYO_KIN, " & vbNewLine           '00.小諸代_商品人数
        strSQL = strSQL & "  NVL(D.SYO_SYO_RITU,0 )  AS SYO_SYO_RITU, " & vbNewLine          '01.小諸代_商品人率
        strSQL = strSQL & "  NVL(D.SYO_SYO_TESU,0 )  AS SYO_SYO_TESU, " & vbNewLine          '02.小諸代_商品人手数料
        strSQL = strSQL & "  NVL(D.SYO_SYO_GEN,0 )   AS SYO_SYO_GEN, " & vbNewLine           '03.小諸代_商品人現金
        strSQL = strSQL & "  NVL(D.SYO_SYO_STMP,0 )  AS SYO_SYO_STMP, " & vbNewLine          '04.小諸代_商品人切手
        strSQL = strSQL & "  NVL(D.SYO_SYO_SOU,0 )   AS SYO_SYO_SOU, " & vbNewLine           '05.小諸代_商品人総合計
        strSQL = strSQL & "  NVL(D.SYO_INN_KIN,0 )   AS SYO_INN_KIN, " & vbNewLine           '00.小諸代_飲食物人数
        strSQL = strSQL & "  NVL(D.SYO_INN_RITU,0 )  AS SYO_INN_RITU, " & vbNewLine          '01.小諸代_飲食物人率
        strSQL = strSQL & "  NVL(D.SYO_INN_TESU,0 )  AS SYO_INN_TESU, " & vbNewLine          '02.小諸代_飲食物人手数料
        strSQL = strSQL & "  NVL(D.SYO_INN_GEN,0 )   AS SYO_INN_GEN, " & vbNewLine           '03.小諸代_飲食物人現金
        strSQL = strSQL & "  NVL(D.SYO_INN_STMP,0 )  AS SYO_INN_STMP, " & vbNewLine          '04.小諸代_飲食物人切手
        strSQL = strSQL & "  NVL(D.SYO_INN_SOU,0 )   AS SYO_INN_SOU, " & vbNewLine           '05.小諸代_飲食物人総合計
        strSQL = strSQL & "  NVL(D.SYO_TUI_KIN,0 )   AS SYO_TUI_KIN, " & vbNewLine           '00.小諸代_追加人数
        strSQL = strSQL & "  NVL(D.SYO_TUI_RITU,0 )  AS SYO_TUI_RITU, " & vbNewLine          '01.小諸代_追加人率
        strSQL = strSQL & "  NVL(D.SYO_TUI_TESU,0 )  AS SYO_TUI_TESU, " & vbNewLine          '02.小諸代_追加人手数料
        strSQL = strSQL & "  NVL(D.SYO_TUI_GEN,0 )   AS SYO_TUI_GEN, " & vbNewLine           '03.小諸代_追加人現金
        strSQL = strSQL & "  NVL(D.SYO_TUI_STMP,0 )  AS SYO_TUI_STMP, " & vbNewLine          '04.小諸代_追加人切手
        strSQL = strSQL & "  NVL(D.SYO_TUI_SOU,0 )   AS SYO_TUI_SOU, " & vbNewLine           '05.小諸代_追加人総合計
        strSQL = strSQL & "  NVL(D.SYO_NIN_KIN,0 )   AS SYO_NIN_KIN, " & vbNewLine           '00.小諸代_１人当り人数
        strSQL = strSQL & "  NVL(D.SYO_NIN_RITU,0 )  AS SYO_NIN_RITU, " & vbNewLine          '01.小諸代_１人当り人率
        strSQL = strSQL & "  NVL(D.SYO_NIN_TESU,0 )  AS SYO_NIN_TESU, " & vbNewLine          '02.小諸代_１人当り人手数料
        strSQL = strSQL & "  NVL(D.SYO_NIN_GEN,0 )   AS SYO_NIN_GEN, " & vbNewLine           '03.小諸代_１人当り人現金
        strSQL = strSQL & "  NVL(D.SYO_NIN_STMP,0 )  AS SYO_NIN_STMP, " & vbNewLine          '04.小諸代_１人当り人切手
        strSQL = strSQL & "  NVL(D.SYO_NIN_SOU,0 )   AS SYO_NIN_SOU, " & vbNewLine           '05.小諸代_１人当り人総合計

        ' The three TA_URI groups carry the same side comments. The digit in each alias is what
        ' tells them apart.
        strSQL = strSQL & "  NVL(D.TA_URI1_KIN,0 )   AS TA_URI1_KIN, " & vbNewLine           '57.商品上_人数
        strSQL = strSQL & "  NVL(D.TA_URI1_RITU,0 )  AS TA_URI1_RITU, " & vbNewLine          '58.商品上_人率
        strSQL = strSQL & "  NVL(D.TA_URI1_TESU,0 )  AS TA_URI1_TESU, " & vbNewLine          '59.商品上_人手数料
        strSQL = strSQL & "  NVL(D.TA_URI1_GEN,0 )   AS TA_URI1_GEN, " & vbNewLine           '60.商品上_人現金
        strSQL = strSQL & "  NVL(D.TA_URI1_STMP,0 )  AS TA_URI1_STMP, " & vbNewLine          '61.商品上_人切手
        strSQL = strSQL & "  NVL(D.TA_URI1_SOU,0 )   AS TA_URI1_SOU, " & vbNewLine           '62.商品上_人総合計

        strSQL = strSQL & "  NVL(D.TA_URI2_KIN,0 )   AS TA_URI2_KIN, " & vbNewLine           '57.商品上_人数
        strSQL = strSQL & "  NVL(D.TA_URI2_RITU,0 )  AS TA_URI2_RITU, " & vbNewLine          '58.商品上_人率
        strSQL = strSQL & "  NVL(D.TA_URI2_TESU,0 )  AS TA_URI2_TESU, " & vbNewLine          '59.商品上_人手数料
        strSQL = strSQL & "  NVL(D.TA_URI2_GEN,0 )   AS TA_URI2_GEN, " & vbNewLine           '60.商品上_人現金
        strSQL = strSQL & "  NVL(D.TA_URI2_STMP,0 )  AS TA_URI2_STMP, " & vbNewLine          '61.商品上_人切手
        strSQL = strSQL & "  NVL(D.TA_URI2_SOU,0 )   AS TA_URI2_SOU, " & vbNewLine           '62.商品上_人総合計

        strSQL = strSQL & "  NVL(D.TA_URI3_KIN,0 )   AS TA_URI3_KIN, " & vbNewLine           '57.商品上_人数
        strSQL = strSQL & "  NVL(D.TA_URI3_RITU,0 )  AS TA_URI3_RITU, " & vbNewLine          '58.商品上_人率
        strSQL = strSQL & "  NVL(D.TA_URI3_TESU,0 )  AS TA_URI3_TESU, " & vbNewLine          '59.商品上_人手数料
        strSQL = strSQL & "  NVL(D.TA_URI3_GEN,0 )   AS TA_URI3_GEN, " & vbNewLine           '60.商品上_人現金
        strSQL = strSQL & "  NVL(D.TA_URI3_STMP,0 )  AS TA_URI3_STMP, " & vbNewLine          '61.商品上_人切手
        strSQL = strSQL & "  NVL(D.TA_URI3_SOU,0 )   AS TA_URI3_SOU, " & vbNewLine           '62.商品上_人総合計

        ' The SEI group has only the last four of the usual six suffixes, with no KIN or RITU
        ' column.
        strSQL = strSQL & "  NVL(D.SEI_TESU,0 )      AS SEI_TESU, " & vbNewLine                '39.誠_手数料
        strSQL = strSQL & "  NVL(D.SEI_GEN,0 )       AS SEI_GEN, " & vbNewLine                 '40.誠_現金
        strSQL = strSQL & "  NVL(D.SEI_STMP,0 )      AS SEI_STMP, " & vbNewLine                '41.誠_切手
        strSQL = strSQL & "  NVL(D.SEI_SOU,0 )       AS SEI_SOU, " & vbNewLine                 '42.誠_総合計
        strSQL = strSQL & "  NVL(D.TEKI11,' ' )      AS TEKI11, " & vbNewLine                  '43.摘要
        ' The TSOU groups repeat the suffix layout of SOU_URI and SOU_NIN. TEKI12 after them is
        ' the final select item.
        strSQL = strSQL & "  NVL(D.TSOU_URI_KIN,0 )  AS TSOU_URI_KIN, " & vbNewLine            '69.特別対応_売上_人数
        strSQL = strSQL & "  NVL(D.TSOU_URI_RITU,0 ) AS TSOU_URI_RITU, " & vbNewLine           '70.特別対応_売上_人率
        strSQL = strSQL & "  NVL(D.TSOU_URI_TESU,0 ) AS TSOU_URI_TESU, " & vbNewLine           '71.特別対応_売上_人手数料
        strSQL = strSQL & "  NVL(D.TSOU_URI_GEN,0 )  AS TSOU_URI_GEN, " & vbNewLine            '72.特別対応_売上_人現金
        strSQL = strSQL & "  NVL(D.TSOU_URI_STMP,0 ) AS TSOU_URI_STMP, " & vbNewLine           '73.特別対応_売上_人切手
        strSQL = strSQL & "  NVL(D.TSOU_URI_SOU,0 )  AS TSOU_URI_SOU, " & vbNewLine            '74.特別対応_売上_人総合計
        strSQL = strSQL & "  NVL(D.TSOU_NIN_KIN,0 )  AS TSOU_NIN_KIN, " & vbNewLine            '75.特別対応_1人当り_人数
        strSQL = strSQL & "  NVL(D.TSOU_NIN_RITU,0 ) AS TSOU_NIN_RITU, " & vbNewLine           '76.特別対応_1人当り_人率
        strSQL = strSQL & "  NVL(D.TSOU_NIN_TESU,0 ) AS TSOU_NIN_TESU, " & vbNewLine           '77.特別対応_1人当り_人手数料
        strSQL = strSQL & "  NVL(D.TSOU_NIN_GEN,0 )  AS TSOU_NIN_GEN, " & vbNewLine            '78.特別対応_1人当り_人現金
        strSQL = strSQL & "  NVL(D.TSOU_NIN_STMP,0 ) AS TSOU_NIN_STMP, " & vbNewLine           '79.特別対応_1人当り_人切手
        strSQL = strSQL & "  NVL(D.TSOU_NIN_SOU,0 )  AS TSOU_NIN_SOU, " & vbNewLine            '80.特別対応_1人当り_人総合計
        ' As the last select item, this line has no trailing comma before FROM. A column appended
        ' after it needs a comma added here, and the new last item must have none.
        strSQL = strSQL & "  NVL(D.TEKI12,' ' )      AS TEKI12 " & vbNewLine                  '81.特別対応_摘要

        'テーブル名
        strSQL = strSQL & " FROM YOYAMAIN A,YOYASUB B,YKAIMAIN C,YKAISUB D " & vbNewLine

        'WHERE句
        strSQL = strSQL & " WHERE A.KAISYA  = " & gintIni会社 & vbNewLine    '会社コード
        ' Only the From store box is applied, and as an equality, so exactly one store code
        ' matches. CInt converts the text first, so empty or non-numeric text throws an
        ' InvalidCastException before any SQL runs. The value then goes into the SQL as a bare
        ' number.
        strSQL = strSQL & "   AND A.TENPO = " & CInt(gFrmプリント範囲.txt店舗From.Text) & vbNewLine    '店舗開始
        ' Rows whose DELDATE holds any nonzero value are left out.
        strSQL = strSQL & "   AND A.DELDATE = 0 " & vbNewLine                    '削除フラグ

        'テーブルの結合
        strSQL = strSQL & "   AND A.KAISYA  =  B.KAISYA " & vbNewLine
        ' The (+) is Oracle's outer-join marker, so a reservation is kept even without a C or D
        ' row. B has no (+) and is an inner join, so a reservation without a matching sub row is
        ' dropped.
        strSQL = strSQL & "   AND A.KAISYA  =  C.KAISYA(+) " & vbNewLine
        strSQL = strSQL & "   AND A.KAISYA  =  D.KAISYA(+) " & vbNewLine
        ' KAISYA, SEQ and SUBNO together form the join key, and each of B, C and D must match on
        ' all three.
        strSQL = strSQL & "   AND A.SEQ     =  B.SEQ  " & vbNewLine
        strSQL = strSQL & "   AND A.SEQ     =  C.SEQ(+)  " & vbNewLine
        strSQL = strSQL & "   AND A.SEQ     =  D.SEQ(+)  " & vbNewLine
        ' Only sub number 1 of each reservation is read, so with these joins each result row is
        ' one reservation's first sub record.
        strSQL = strSQL & "   AND A.SUBNO   =  1      " & vbNewLine
        strSQL = strSQL & "   AND A.SUBNO   =  B.SUBNO" & vbNewLine
        ' C and D carry (+) on SUBNO as well. If any one of their three join conditions lacked it,
        ' Oracle would treat the join as inner and reservations without accounting rows would
        ' disappear.
        strSQL = strSQL & "   AND A.SUBNO   =  C.SUBNO(+)" & vbNewLine
        strSQL = strSQL & "   AND A.SUBNO   =  D.SUBNO(+) " & vbNewLine

        '指示日付

        strSQL = strSQL & "   AND A.R_DATE BETWEEN "
        ' Slashes are stripped and the rest is converted with CInt, so text in yyyy/MM/dd form
        ' becomes an eight-digit yyyyMMdd integer, well inside Integer's limit of 2,147,483,647.
        ' Such integers sort in calendar order, which is what lets BETWEEN act as a date range,
        ' and BETWEEN includes both ends.
        strSQL = strSQL & CInt(Replace(gFrmプリント範囲.txt日付From.Text, "/", "")) & " AND "
        ' The To date is converted the same way. If it comes out smaller than the From value,
        ' BETWEEN matches no rows.
        strSQL = strSQL & CInt(Replace(gFrmプリント範囲.txt日付To.Text, "/", "")) & vbNewLine

        ' Entry 7 of gudt項目Data turns the pattern filter on only when its flag is exactly 1. Any
        ' other value leaves PAT_CD unfiltered.
        If gudt項目Data(7).mintFlag = 1 Then
            ' From 0 with To 9999 counts as the full range and adds nothing, while From 0 with To
            ' 500 adds BETWEEN 0 AND 500. VB's And evaluates both sides, so both boxes are always
            ' converted, and either throws if its text is not numeric.
            If CInt(gFrmプリント範囲.txtパターンFrom.Text) = 0 And CInt(gFrmプリント範囲.txtパターンTo.Text) = 9999 Then
                'なにもしない
            Else
                strSQL = strSQL & "   AND A.PAT_CD BETWEEN "
                ' Both bounds are written as bare integers. A From value greater than To makes
                ' BETWEEN match nothing.
                strSQL = strSQL & CInt(gFrmプリント範囲.txtパターンFrom.Text) & " AND "
                strSQL = strSQL & CInt(gFrmプリント範囲.txtパターンTo.Text) & vbNewLine
            End If
        End If

        ' Entry 8 of gudt項目Data controls the type filter with the same rule: a flag of 1 enables
        ' it, and 0 to 9999 is treated as no limit.
        If gudt項目Data(8).mintFlag = 1 Then
            If CInt(gFrmプリント範囲.txtタイプFrom.Text) = 0 And CInt(gFrmプリント範囲.txtタイプTo.Text) = 9999 Then
                'なにもしない
            Else
                ' For example, From 5 with To 9999 is not the full range, so it adds AND A.TYPE_CD
                ' BETWEEN 5 AND 9999.
                strSQL = strSQL & "   AND A.TYPE_CD BETWEEN "
                strSQL = strSQL & CInt(gFrmプリント範囲.txtタイプFrom.Text) & " AND "
                strSQL = strSQL & CInt(gFrmプリント範囲.txtタイプTo.Text) & vbNewLine
            End If
        End If

        ' The status filter tests for a flag value of 10, not the 1 the pattern and type filters
        ' test for.
        If gudt項目Data(9).mintFlag = 10 Then       'ステータス指定選択の場合

            'ステータス配列に選択された値を設定する
            subステータス_範囲()
            ' The For statement sets intCnt to 0 itself, so the loop does not depend on this
            ' earlier assignment.
            Dim intCnt As Integer
            intCnt = 0

            'INLineの開始
            strSQL = strSQL & " AND A.STATUS IN ( NULL"
            ' The list opens with NULL so that each selected value can be added as ", value" and
            ' the list is never empty. NULL matches no status, so only the selected statuses are
            ' found, and none when nothing is selected. Repeated values in an IN list do no harm.
            For intCnt = 0 To mintSTATUS_Free_MAX - 1
                ' Each element from 0 to mintSTATUS_Free_MAX - 1 is written with a comma before
                ' it. With three entries holding 1, 4 and 7, the clause reads AND A.STATUS IN (
                ' NULL,1,4,7 ), and when mintSTATUS_Free_MAX is 0 the loop body never runs.
                strSQL = strSQL & ","
                ' Format with ####0 writes plain digits with no group separators and at least one
                ' digit. A zero entry therefore still appears as 0 instead of leaving two commas
                ' side by side.
                strSQL = strSQL & Format(mudtSTATUS_SET(intCnt), "####0")
            Next intCnt

            'INLineの終了
            strSQL = strSQL & " ) "
        End If

        'SQL文の実行
        Return FncSQL_Read_DataTable_Exec(dtbTable, strSQL)

    End Function
End Class
