' Supplies the screen, check box, radio box, report header and command definitions as hard-coded
' comma-separated rows, then splits each row and copies its fields by position into the shared
' arrays gudt項目Data, gudtチェックボックス項目Data, gudtラジオボックス項目Data, gudtCommandData and the report header
' converter. subXml_NoFile must run before subXml_to_項目Data, because the latter only reads the
' strings the former stores in mXml画面定義. Element 0 of every row is a marker that no converter
' reads, so the fields start at index 1. Text is assigned straight to Integer, Long and Boolean
' fields by implicit conversion, so a non-numeric value in a numeric column fails at run time.
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Export.Pdf
Imports GrapeCity.ActiveReports.SectionReportModel

Partial Public Class mFrmH7831RS

    Inherits System.Windows.Forms.Form
    'Xml定義用

    Private Sub subXML_NoFile()

        ' Column legend for the item rows below. Its order matches the indexes read by
        ' sub各項目定義変換処理: Name is element 1, Flag 2, and so on up to Memo1 at 17 and Meno2 at 18.
        ' Every row ends with a comma, so Split yields one extra empty element at the end.
        mXml画面定義.Xml名称 = _
        "Dummy,Name           ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     " & _
        "InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                      ,Meno2             ,"

        ' Title row, converted into slot 0 of gudt項目Data. Its Memo1 column carries the screen
        ' title text, and every numeric column is zero-padded text that converts to an integer.
        mXml画面定義.Xmlタイトル = _
        "Dummy,           ,0001,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000,予約会計　CSV　出力                                         ,                  ,"
        '
        mXml画面定義.Xml店舗 = _
        "Dummy,店舗コード*:   ,0001,003,0220,0120,0001,0001,0003,00001,0000,店舗                  ,000000000,0000000000000,0000000099999,0000000005,00000000,店舗を設定してください。　０－９９９９９                   ,                  ,"

        ' Item rows are converted into slots 1 to 9 in the order written in subXml_to_項目Data.
        ' Columns must stay in legend order, because a shifted comma moves every later value into
        ' the wrong field.
        mXml画面定義.Xml年月 = _
        "Dummy,対象年月*:     ,0000,000,0220,0160,0002,0001,0900,00000,0002,年月                  ,000000001,0000000000000,0000000999999,0000000007,00000000,年月を設定してください。                                   ,                  ,"


        mXml画面定義.Xml日付 = _
        "Dummy,処理日*:       ,0001,001,0220,0200,0003,0001,0900,00000,0002,日付                  ,000000001,0000000000000,0000088888888,0000000010,00000000,処理日を設定してください。                                   ,                  ,"

        ' The InitFrom and InitTo columns here have 16 digits. They still fit in the Long fields
        ' they are converted into, since 1234567890123456 is well below the Long maximum.
        mXml画面定義.Xml旅行 = _
        "Dummy,旅行会社*:     ,0000,003,0220,0250,0004,0001,00201,00001,0000,旅行会社              ,000000001,0000000000000000,1234567890123456,0000000016,00000001,旅行会社コードを設定してください。　                   ,                  ,"

        mXml画面定義.Xml数字1 = _
        "Dummy,数字１ :      ,0000,003,0220,0300,0005,0001,00999,00001,0000,数字１　　            ,000000001,0000000000000000,0000009999999999,0000000010,00000000,数字１を設定してください。　                   ,                  ,"


        ' The only row whose InitTo column holds letters ("zzzzzzzzzzzzz   "). It works only
        ' because slot 6 stores the range as strings; any other slot would fail converting it to
        ' Long.
        mXml画面定義.Xml文字1 = _
        "Dummy,文字１ :      ,0000,003,0220,0325,0006,0001,00999,00001,0000,文字１　              ,000000001, ,zzzzzzzzzzzzz   ,0000000010,00000000,文字１を設定してください                   ,                  ,"

        mXml画面定義.Xmlパターン = _
        "Dummy,パターン*: ,0001,003,0220,0250,0004,0001,13502,00001,0000,パターン             ,000000001,0000000000000000,0000000000009999,0000000004,00000000,パターンを設定してください。　                   ,                  ,"

        mXml画面定義.Xmlタイプ = _
        "Dummy,タイプ*:     ,0001,003,0220,0300,0005,0001,13501,00001,0000,タイプ               ,000000001,0000000000000000,0000000000009999,0000000004,00000000,タイプを設定してください。　                   ,                  ,"

        mXml画面定義.Xmlステータス = _
        "Dummy,ステータス*:,0010,003,0220,0350,0006,0001,13505,00001,0000,ステータス           ,000000000,0000000000000000,0000000000009999,0000000004,00000000,ステータスを設定してください。　                   ,                  ,"

        ' Check and radio row layout: 1 is the flag, 2 the group caption, 3 to 6 the X, Y, width
        ' and height, then eight groups of four (flag, X, Y, caption). Here the flag is 1, the
        ' caption 出力タイプ, the position (220,520) and the size 590x55, and the first box has flag 1
        ' at (152,20) with the text 予約.
        mXml画面定義.Xmlチェック1 = _
        "Dummy,1,出力タイプ　,220,520,590,055,1,152,020,予約,1,388,024,会計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6            ,0,588,014,box7,0,588,014,box8,"
        mXml画面定義.Xmlチェック2 = _
        "Dummy,0,０を印字する,220,500,590,062,1,152,024,数量０を印字する,0,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,0,588,014,box7,0,588,014,box8,"

        ' The full-width space before Dummy does no harm, because element 0 is never read. The
        ' same applies to the 使用禁止 marker in the next row.
        mXml画面定義.Xmlラジオ1 = _
        "　Dummy,0,区分１  　　,220,300,600,062,1,100,024,全取引区分,1,300,024,相殺のみ,0,260,024,電話,0,340,024,カタログ,0,0460,024,ネット　,0,040,155,在庫額　        ,0,040,180,粗利益率,0,040,205,粗利益額,"
        mXml画面定義.Xmlラジオ2 = _
        "使用禁止,0,期間指定   ,010,100,200,300,1,040,040,日 次   ,1,040,080,週      ,1,040,120,月　次  ,1,040,160,４半期  ,1,040,200,年　次  ,1,040,240,期間指定        ,0,588,014,box7,0,588,014,box8,"

        mXml画面定義.Xmlラジオ3 = _
        "　Dummy,0,区分２　　　,220,355,600,055,1,100,024,全件      ,1,300,024,日付登録分,0,040,080,合計型,0,040,105,仕入額  ,0,040,130,在庫数　,0,040,155,在庫額　        ,0,040,180,粗利益率,0,040,205,粗利益額,"


        '帳票ヘッダー用固定ラベル
        mXml画面定義.Xml帳票ヘッダーA = "帳表用   ,前泊ホテル,利用時間,食事場所,旅行会社名,支店名,旅行会社電話番号,　66Ｎｏ　　 (一連番号),団体名１,団体名２,団体名３,バス会社名,手配会社名　　　電話番号,客１     　メニュー名　      人数 　食事@,客２,客３,添乗,乗務,他,備考,タイプ,パターン,ステイタス,乗務員名,乗務員携帯番号,摘要１,摘要１,摘要２,摘要２,テーブルメモ,テーブルメモ,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーB = "帳票１用 ,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーC = _
        "CSV用    ,店舗," &
        "利用日,予約番号,予約区分,区分コード,利用時間開始,番号,客数,旅行会社,業者コード,都道府県,都道府県コード,旅行担当者,手配会社,手配会社コード,手配担当者,シリーズ,シリーズ開始日,シリーズ終了日," &
        "団体名称１,団体名称２,団体名称３,摘要１,摘要ｺｰﾄﾞ,摘要１名称,タイプ,タイプコード,パターン,パターンコード,食事場所,前泊ホテル,当泊ホテル," &
        "摘要２名称１,摘要２名称２,会計,ステータス,ステータスコード,会計確定,メモ１,利用時間開始,利用時間終了,備考," &
        "客１　人数,客１　食事名,客１　食事コード,客１　食事人数,客１　食事単価,客１　内容単価," &
        "客２　人数,客２　食事名,客２　食事コード,客２　食事人数,客２　食事単価,客２　内容単価," &
        "客３　人数,客３　食事名,客３　食事コード,客３　食事人数,客３　食事単価,客３　内容単価," &
        "添乗員　人数,添乗員　食事名,添乗員　食事コード,添乗員　食事人数,添乗員　食事単価,添乗員　内容単価," &
        "乗務員　人数,乗務員　食事名,乗務員　食事コード,乗務員　食事人数,乗務員　食事単価,乗務員　内容単価," &
        "その他　人数,その他　食事名,その他　食事コード,その他　食事人数,その他　食事単価,その他　内容単価," &
        "テーブルメモ１,テーブルメモ２,テーブルメモ３," &
        "バス会社,バス台数,添乗員携帯,添乗員,連絡依頼者名称,連絡依頼者電話," &
        "受付者,受付者コード,手段,手段コード,変更日付,変更時間,"
        '
        mXml画面定義.Xml帳票ヘッダーD = "CSV1用   ,店舗," &
        "予約番号,食事１コード,食事１人数,食事１単価,食事１金額,食事２コード,食事２人数,食事２単価,食事２金額,食事３コード,食事３人数,食事３単価,食事３金額,食事４コード,食事４人数,食事４単価,食事４金額,食事５コード,食事５人数,食事５単価,食事５金額,食事６コード,食事６人数,食事６単価,食事６金額," &
        "飲物１コード,飲物１人数,飲物１単価,飲物１金額,飲物２コード,飲物２人数,飲物２単価,飲物２金額,飲物３コード,飲物３人数,飲物３単価,飲物３金額,飲物４コード,飲物４人数,飲物４単価,飲物４金額,飲物５コード,飲物５人数,飲物５単価,飲物５金額,飲物６コード,飲物６人数,飲物６単価,飲物６金額," &
        "追加１コード,追加１人数,追加１単価,追加１金額,追加２コード,追加２人数,追加２単価,追加２金額,追加３コード,追加３人数,追加３単価,追加３金額,追加４コード,追加４人数,追加４単価,追加４金額,追加５コード,追加５人数,追加５単価,追加５金額,追加６コード,追加６人数,追加６単価,追加６金額," &
        "その他１コード,その他１人数,その他１単価,その他１金額,その他２コード,その他２人数,その他２単価,その他２金額,その他３コード,その他３人数,その他３単価,その他３金額,その他４コード,その他４人数,その他４単価,その他４金額,その他５コード,その他５人数,その他５単価,その他５金額,その他６コード,その他６人数,その他６単価,その他６金額," &
        "会計現金,会計クーポン受,会計クーポン受ＮＯ,会計クーポン戻,会計クーポン戻ＮＯ,売掛他,摘要１０,会計担当者," &
        "食事１フラグ,食事２フラグ,食事３フラグ,食事４フラグ,食事５フラグ,食事６フラグ,飲料１フラグ,飲料２フラグ,飲料３フラグ,飲料４フラグ,飲料５フラグ,飲料６フラグ,追加１フラグ,追加２フラグ,追加３フラグ,追加４フラグ,追加５フラグ,追加６フラグ,その他１フラグ,その他２フラグ,その他３フラグ,その他４フラグ,その他５フラグ,その他６フラグ," &
        "送客売上金額,送客売上率,送客売上手数料,送客売上現金,送客売上スタンプ,送客売上送客書,送客人数金額,送客人数率,送客人数手数料,送客人数現金,送客人数スタンプ,送客人数送客書,送客バス金額,送客バス率,送客バス手数料,送客バス現金,送客バススタンプ,送客バス送客書," &
        "食事食事金額,食事食事率,食事食事手数料,食事食事現金,食事食事スタンプ,食事食事送客書,食事飲物金額,食事飲物率,食事飲物手数料,食事飲物現金,食事飲物スタンプ,食事飲物送客書,食事追加金額,食事追加率,食事追加手数料,食事追加現金,食事追加スタンプ,食事追加送客書,食事人数金額,食事人数率,食事人数手数料,食事人数現金,食事人数スタンプ,食事人数送客書,その他売上１金額,その他売上１率,その他売上１手数料,その他売上１現金,その他売上１スタンプ,その他売上１送客書,その他売上２金額,その他売上２率,その他売上２手数料,その他売上２現金,その他売上２スタンプ,その他売上２送客書,その他売上３金額,その他売上３率,その他売上３手数料,その他売上３現金,その他売上３スタンプ,その他売上３送客書," &
        "精算額手数料,精算額現金,精算額スタンプ,精算額送客書,摘要１１," &
        "手配送客売上金額,手配送客売上率,手配送客売上手数料,手配送客売上現金,手配送客売上スタンプ,手配送客売上送客書,手配人数売上金額,手配人数売上率,手配人数売上手数料,手配人数売上現金,手配人数売上スタンプ,手配人数売上送客書,摘要１２,"

        'プリンター名
        mXml画面定義.Xmlプリンター = ""


    End Sub
    '帳票
    ''' -------------------------------------------------------
    ''' <summary>
    '''   　初期化ファイルを読込み、構造体に追加
    ''' </summary>
    ''' <remarks>初期化</remarks>
    ''' -------------------------------------------------------
    Private Sub subXml_to_項目Data()

        ' Receives each split row in turn. The same array variable is reused, so each Split
        ' replaces the previous row before its converter runs.
        Dim strX() As String

        gudt項目Data(0).mintHome = 14

        ' The title row goes to slot 0. Its Home value (0999) is copied into mintHome by the
        ' converter.
        strX = Split(mXml画面定義.Xmlタイトル, ",")
        Call sub各項目定義変換処理(strX, 0)
        '各項目定義を全てALLにコンバート
        strX = Split(mXml画面定義.Xml店舗, ",")
        ' The shop, year-month and date rows are always converted, so those three strings must be
        ' present and have at least 19 fields.
        Call sub各項目定義変換処理(strX, 1)
        strX = Split(mXml画面定義.Xml年月, ",")
        Call sub各項目定義変換処理(strX, 2)
        strX = Split(mXml画面定義.Xml日付, ",")
        Call sub各項目定義変換処理(strX, 3)
        '
        If mXml画面定義.Xml旅行 = Nothing Then
        Else
            ' Rows 4 to 9 are optional. VB's = treats Nothing and an empty string as equal, so an
            ' unset or empty definition leaves that slot unchanged instead of failing in the
            ' converter.
            strX = Split(mXml画面定義.Xml旅行, ",")
            Call sub各項目定義変換処理(strX, 4)
        End If
        If mXml画面定義.Xml数字1 = Nothing Then
        Else
            strX = Split(mXml画面定義.Xml数字1, ",")
            Call sub各項目定義変換処理(strX, 5)
        End If
        If mXml画面定義.Xml文字1 = Nothing Then
        Else
            strX = Split(mXml画面定義.Xml文字1, ",")
            Call sub各項目定義変換処理(strX, 6)
        End If
        If mXml画面定義.Xmlパターン = Nothing Then
        Else
            strX = Split(mXml画面定義.Xmlパターン, ",")
            Call sub各項目定義変換処理(strX, 7)
        End If
        If mXml画面定義.Xmlタイプ = Nothing Then
        Else
            strX = Split(mXml画面定義.Xmlタイプ, ",")
            Call sub各項目定義変換処理(strX, 8)
        End If
        If mXml画面定義.Xmlステータス = Nothing Then
        Else
            strX = Split(mXml画面定義.Xmlステータス, ",")
            Call sub各項目定義変換処理(strX, 9)
        End If
        'チェックボックス定義
        strX = Split(mXml画面定義.Xmlチェック1, ",")
        ' Check rows go to slots 1 and 2 and radio rows to slots 1 to 3; slot 0 of those arrays is
        ' not filled here.
        Call subチェックボックス定義変換処理(strX, 1)
        strX = Split(mXml画面定義.Xmlチェック2, ",")
        Call subチェックボックス定義変換処理(strX, 2)
        strX = Split(mXml画面定義.Xmlラジオ1, ",")
        Call subラジオボックス定義変換処理(strX, 1)
        strX = Split(mXml画面定義.Xmlラジオ2, ",")
        Call subラジオボックス定義変換処理(strX, 2)
        strX = Split(mXml画面定義.Xmlラジオ3, ",")
        Call subラジオボックス定義変換処理(strX, 3)
        '帳票ヘッダー定義
        strX = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        Call sub帳票ヘッダー項目定義変換処理(strX, 1)
        strX = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
        Call sub帳票ヘッダー項目定義変換処理(strX, 2)
        strX = Split(mXml画面定義.Xml帳票ヘッダーC, ",")
        Call sub帳票ヘッダー項目定義変換処理(strX, 3)
        strX = Split(mXml画面定義.Xml帳票ヘッダーD, ",")
        Call sub帳票ヘッダー項目定義変換処理(strX, 4)
        '
        '
        gstrPrinterNm = mXml画面定義.Xmlプリンター
        'コマンド
        strX = Split(mstrCommand, ",")
        Call subＣｏｍｍａｎｄ項目定義変換処理(strX)
    End Sub
    ''' <summary>
    ''' Copies one check box row into gudtチェックボックス項目Data(intI). The row needs at least 39 elements
    ''' (indexes 0 to 38), or the index read fails. Flags such as "1" and "0" convert to True and
    ''' False, and numbers like "055" convert to 55.
    ''' </summary>
    Private Sub subチェックボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        With gudtチェックボックス項目Data(intI)

            .mintFlag = strData(1)
            .mstrGbxNm = strData(2)
            .mintLocationX = strData(3)
            .mintLocationY = strData(4)
            .mintSizeWidth = strData(5)
            .mintSizeHeight = strData(6)
            .mblnchkNm1Flag = strData(7)
            .mintchkNm1_X = strData(8)
            .mintchkNm1_Y = strData(9)
            ' Only the caption columns are trimmed, so padding spaces in the strings do not reach
            ' the control text.
            .mstrchkNm1 = strData(10).Trim '文字列の前後の空きを除去
            .mblnchkNm2Flag = strData(11)
            .mintchkNm2_X = strData(12)
            .mintchkNm2_Y = strData(13)
            .mstrchkNm2 = strData(14).Trim  '文字列の前後の空きを除去
            .mblnchkNm3Flag = strData(15)
            .mintchkNm3_X = strData(16)
            .mintchkNm3_Y = strData(17)
            .mstrchkNm3 = strData(18).Trim  '文字列の前後の空きを除去
            .mblnchkNm4Flag = strData(19)
            .mintchkNm4_X = strData(20)
            .mintchkNm4_Y = strData(21)
            .mstrchkNm4 = strData(22).Trim '文字列の前後の空きを除去
            .mblnchkNm5Flag = strData(23)
            .mintchkNm5_X = strData(24)
            .mintchkNm5_Y = strData(25)
            .mstrchkNm5 = strData(26).Trim  '文字列の前後の空きを除去
            .mblnchkNm6Flag = strData(27)
            .mintchkNm6_X = strData(28)
            .mintchkNm6_Y = strData(29)
            .mstrchkNm6 = strData(30).Trim  '文字列の前後の空きを除去
            .mblnchkNm7Flag = strData(31)
            .mintchkNm7_X = strData(32)
            .mintchkNm7_Y = strData(33)
            .mstrchkNm7 = strData(34).Trim  '文字列の前後の空きを除去
            .mblnchkNm8Flag = strData(35)
            .mintchkNm8_X = strData(36)
            .mintchkNm8_Y = strData(37)
            .mstrchkNm8 = strData(38).Trim  '文字列の前後の空きを除去
        End With
    End Sub
    ''' <summary>
    ''' Same field layout and conversions as the check box converter, but the result is written to
    ''' gudtラジオボックス項目Data. Both converters must change together with the row format.
    ''' </summary>
    Private Sub subラジオボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        With gudtラジオボックス項目Data(intI)

            .mintFlag = strData(1)
            .mstrGbxNm = strData(2)
            .mintLocationX = strData(3)
            .mintLocationY = strData(4)
            .mintSizeWidth = strData(5)
            .mintSizeHeight = strData(6)
            .mblnchkNm1Flag = strData(7)
            .mintchkNm1_X = strData(8)
            .mintchkNm1_Y = strData(9)
            .mstrchkNm1 = strData(10).Trim '文字列の前後の空きを除去
            .mblnchkNm2Flag = strData(11)
            .mintchkNm2_X = strData(12)
            .mintchkNm2_Y = strData(13)
            .mstrchkNm2 = strData(14).Trim  '文字列の前後の空きを除去
            .mblnchkNm3Flag = strData(15)
            .mintchkNm3_X = strData(16)
            .mintchkNm3_Y = strData(17)
            .mstrchkNm3 = strData(18).Trim  '文字列の前後の空きを除去
            .mblnchkNm4Flag = strData(19)
            .mintchkNm4_X = strData(20)
            .mintchkNm4_Y = strData(21)
            .mstrchkNm4 = strData(22).Trim '文字列の前後の空きを除去
            .mblnchkNm5Flag = strData(23)
            .mintchkNm5_X = strData(24)
            .mintchkNm5_Y = strData(25)
            .mstrchkNm5 = strData(26).Trim  '文字列の前後の空きを除去
            .mblnchkNm6Flag = strData(27)
            .mintchkNm6_X = strData(28)
            .mintchkNm6_Y = strData(29)
            .mstrchkNm6 = strData(30).Trim  '文字列の前後の空きを除去
            .mblnchkNm7Flag = strData(31)
            .mintchkNm7_X = strData(32)
            .mintchkNm7_Y = strData(33)
            .mstrchkNm7 = strData(34).Trim  '文字列の前後の空きを除去
            .mblnchkNm8Flag = strData(35)
            .mintchkNm8_X = strData(36)
            .mintchkNm8_Y = strData(37)
            .mstrchkNm8 = strData(38).Trim  '文字列の前後の空きを除去
        End With
    End Sub
    ''' <summary>
    ''' Copies one item row (indexes 1 to 18, so at least 19 elements) into gudt項目Data(intI). Name,
    ''' note and memo texts are stored untrimmed, so "店舗コード*:   " keeps its trailing spaces.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        With gudt項目Data(intI)
            .mstrName = strData(1)
            .mintFlag = strData(2)
            .mintKey = strData(3)
            .mintPosX = strData(4)
            .mintPosY = strData(5)
            .mintIndex = strData(6)
            .mintTabStop = strData(7)
            .mintHome = strData(8)
            .mintOrder = strData(9)
            .mintNoteFlag = strData(10)
            .mstrNoteContents = strData(11)
            ' ToTxtFlag is kept only when Flag is 1. For example, Xml年月 has Flag 0000, so its
            ' ToTxtFlag 000000001 becomes 0, while Xml日付 has Flag 0001 and keeps 1.
            If .mintFlag = 1 Then
                .mintToTxtFlag = strData(12)
            Else
                .mintToTxtFlag = 0
            End If

            ' Slot 6 keeps its range as text because that row's InitTo contains letters. Every
            ' other slot converts the range to Long, so Xml日付 stores 0 and 88888888.
            Select Case intI
                Case 6
                    .mstrInitFrom = strData(13)
                    .mstrInitTo = strData(14)
                Case Else
                    .mlngInitFrom = strData(13)
                    .mlngInitTo = strData(14)
            End Select

            .mintNnsMaxByte = strData(15)
            .mintCopyFlag = strData(16)
            .mstrMemo1 = strData(17)
            .mstrMemo2 = strData(18)

        End With
    End Sub

    ''' <summary>
    ''' Maps the first five command entries into gudtCommandData(1) to (5). Extra entries are
    ''' ignored, and with fewer entries the remaining slots keep their earlier values.
    ''' </summary>
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)


        ' The loop runs over every element, but the Select only acts on indexes 0 to 4.
        For intI = 0 To strData.GetUpperBound(0)
            Select Case intI

                Case 0 : gudtCommandData(1).mstrCommand = strData(0)
                Case 1 : gudtCommandData(2).mstrCommand = strData(1)
                Case 2 : gudtCommandData(3).mstrCommand = strData(2)
                Case 3 : gudtCommandData(4).mstrCommand = strData(3)
                Case 4 : gudtCommandData(5).mstrCommand = strData(4)
            End Select
        Next
    End Sub
End Class
