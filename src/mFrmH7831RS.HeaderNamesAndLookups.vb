' Fills the form's shared state from imported header definitions and from the database. One
' routine copies a split line of header names into an element of gudt帳票ヘッダー項目Data, taking 60 names
' for most rows and more for rows 3 and 4. The lookup routines clear global name and telephone
' fields and then ask gFrmプリント範囲 to fill them from a code. SubSystem_MF_Get and the two query
' helpers share one command (mcmdMate), connection (mcnnMate) and reader field (drdMate).
' fncSQL_Read_Exec leaves the reader open for its caller to read and close, while
' FncSQL_Read_DataTable_Exec copies the whole result into a DataTable and closes the reader
' itself.
Imports NnsTextBox.NnsTextBox
Imports GrapeCity.ActiveReports.Viewer.Win
Imports GrapeCity.ActiveReports.Document
Imports GrapeCity.ActiveReports.Export.Pdf.Section

Imports AR = GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Document.Section

Partial Public Class mFrmH7831RS
    Inherits System.Windows.Forms.Form

#Region "メンバー変数"

#End Region

#Region "プロシージャ"
    ' *********************************************************************************
    '　機能：V8帳票取込　ヘッダー項目の変換処理
    '　引数：strData 変換元データ
    '　　　：intI　　配列添字
    '　戻値：なし
    '　備考：
    ' *********************************************************************************
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        ' strData(0) is never read, and element k goes to field mstrHeaderNmk. The array therefore
        ' needs an upper bound of at least 60, or an IndexOutOfRangeException stops the copy
        ' partway.
        With gudt帳票ヘッダー項目Data(intI)
            .mstrHeaderNm1 = strData(1)
            .mstrHeaderNm2 = strData(2)
            .mstrHeaderNm3 = strData(3)
            .mstrHeaderNm4 = strData(4)
            .mstrHeaderNm5 = strData(5)
            .mstrHeaderNm6 = strData(6)
            .mstrHeaderNm7 = strData(7)
            .mstrHeaderNm8 = strData(8)
            .mstrHeaderNm9 = strData(9)
            .mstrHeaderNm10 = strData(10)
            .mstrHeaderNm11 = strData(11)
            .mstrHeaderNm12 = strData(12)
            .mstrHeaderNm13 = strData(13)
            .mstrHeaderNm14 = strData(14)
            .mstrHeaderNm15 = strData(15)
            .mstrHeaderNm16 = strData(16)
            .mstrHeaderNm17 = strData(17)
            .mstrHeaderNm18 = strData(18)
            .mstrHeaderNm19 = strData(19)
            .mstrHeaderNm20 = strData(20)
            .mstrHeaderNm21 = strData(21)
            .mstrHeaderNm22 = strData(22)
            .mstrHeaderNm23 = strData(23)
            .mstrHeaderNm24 = strData(24)
            .mstrHeaderNm25 = strData(25)
            .mstrHeaderNm26 = strData(26)
            .mstrHeaderNm27 = strData(27)
            .mstrHeaderNm28 = strData(28)
            .mstrHeaderNm29 = strData(29)
            .mstrHeaderNm30 = strData(30)
            .mstrHeaderNm31 = strData(31)
            .mstrHeaderNm32 = strData(32)
            .mstrHeaderNm33 = strData(33)
            .mstrHeaderNm34 = strData(34)
            .mstrHeaderNm35 = strData(35)
            .mstrHeaderNm36 = strData(36)
            .mstrHeaderNm37 = strData(37)
            .mstrHeaderNm38 = strData(38)
            .mstrHeaderNm39 = strData(39)
            .mstrHeaderNm40 = strData(40)
            .mstrHeaderNm41 = strData(41)
            .mstrHeaderNm42 = strData(42)
            .mstrHeaderNm43 = strData(43)
            .mstrHeaderNm44 = strData(44)
            .mstrHeaderNm45 = strData(45)
            .mstrHeaderNm46 = strData(46)
            .mstrHeaderNm47 = strData(47)
            .mstrHeaderNm48 = strData(48)
            .mstrHeaderNm49 = strData(49)
            .mstrHeaderNm50 = strData(50)
            .mstrHeaderNm51 = strData(51)
            .mstrHeaderNm52 = strData(52)
            .mstrHeaderNm53 = strData(53)
            .mstrHeaderNm54 = strData(54)
            .mstrHeaderNm55 = strData(55)
            .mstrHeaderNm56 = strData(56)
            .mstrHeaderNm57 = strData(57)
            .mstrHeaderNm58 = strData(58)
            .mstrHeaderNm59 = strData(59)
            .mstrHeaderNm60 = strData(60)

            ' V8拡張対応
            If intI = 3 Then
                ' Row 3 carries 33 more names, fields 61 to 93, so strData must reach index 93 (94
                ' elements). An array whose upper bound is 60 throws on this line. Rows other than
                ' 3 and 4 leave fields 61 upward untouched, so they keep whatever they held
                ' before.
                .mstrHeaderNm61 = strData(61)
                .mstrHeaderNm62 = strData(62)
                .mstrHeaderNm63 = strData(63)
                .mstrHeaderNm64 = strData(64)
                .mstrHeaderNm65 = strData(65)
                .mstrHeaderNm66 = strData(66)
                .mstrHeaderNm67 = strData(67)
                .mstrHeaderNm68 = strData(68)
                .mstrHeaderNm69 = strData(69)
                .mstrHeaderNm70 = strData(70)
                .mstrHeaderNm71 = strData(71)
                .mstrHeaderNm72 = strData(72)
                .mstrHeaderNm73 = strData(73)
                .mstrHeaderNm74 = strData(74)
                .mstrHeaderNm75 = strData(75)
                .mstrHeaderNm76 = strData(76)
                .mstrHeaderNm77 = strData(77)
                .mstrHeaderNm78 = strData(78)
                .mstrHeaderNm79 = strData(79)
                .mstrHeaderNm80 = strData(80)
                .mstrHeaderNm81 = strData(81)
                .mstrHeaderNm82 = strData(82)
                .mstrHeaderNm83 = strData(83)
                .mstrHeaderNm84 = strData(84)
                .mstrHeaderNm85 = strData(85)
                .mstrHeaderNm86 = strData(86)
                .mstrHeaderNm87 = strData(87)
                .mstrHeaderNm88 = strData(88)
                .mstrHeaderNm89 = strData(89)
                .mstrHeaderNm90 = strData(90)
                .mstrHeaderNm91 = strData(91)
                .mstrHeaderNm92 = strData(92)
                .mstrHeaderNm93 = strData(93)
            End If

            ' V8拡張対応
            If intI = 4 Then
                ' Row 4 carries the largest set, fields 61 to 208, so strData needs an upper bound
                ' of 208 (209 elements). Fields 61 to 93 are written again here because the row 3
                ' branch above does not run for row 4.
                .mstrHeaderNm61 = strData(61)
                .mstrHeaderNm62 = strData(62)
                .mstrHeaderNm63 = strData(63)
                .mstrHeaderNm64 = strData(64)
                .mstrHeaderNm65 = strData(65)
                .mstrHeaderNm66 = strData(66)
                .mstrHeaderNm67 = strData(67)
                .mstrHeaderNm68 = strData(68)
                .mstrHeaderNm69 = strData(69)
                .mstrHeaderNm70 = strData(70)
                .mstrHeaderNm71 = strData(71)
                .mstrHeaderNm72 = strData(72)
                .mstrHeaderNm73 = strData(73)
                .mstrHeaderNm74 = strData(74)
                .mstrHeaderNm75 = strData(75)
                .mstrHeaderNm76 = strData(76)
                .mstrHeaderNm77 = strData(77)
                .mstrHeaderNm78 = strData(78)
                .mstrHeaderNm79 = strData(79)
                .mstrHeaderNm80 = strData(80)
                .mstrHeaderNm81 = strData(81)
                .mstrHeaderNm82 = strData(82)
                .mstrHeaderNm83 = strData(83)
                .mstrHeaderNm84 = strData(84)
                .mstrHeaderNm85 = strData(85)
                .mstrHeaderNm86 = strData(86)
                .mstrHeaderNm87 = strData(87)
                .mstrHeaderNm88 = strData(88)
                .mstrHeaderNm89 = strData(89)
                .mstrHeaderNm90 = strData(90)
                .mstrHeaderNm91 = strData(91)
                .mstrHeaderNm92 = strData(92)
                .mstrHeaderNm93 = strData(93)
                .mstrHeaderNm94 = strData(94)
                .mstrHeaderNm95 = strData(95)
                .mstrHeaderNm96 = strData(96)
                .mstrHeaderNm97 = strData(97)
                .mstrHeaderNm98 = strData(98)
                .mstrHeaderNm99 = strData(99)
                .mstrHeaderNm100 = strData(100)
                .mstrHeaderNm101 = strData(101)
                .mstrHeaderNm102 = strData(102)
                .mstrHeaderNm103 = strData(103)
                .mstrHeaderNm104 = strData(104)
                .mstrHeaderNm105 = strData(105)
                .mstrHeaderNm106 = strData(106)
                .mstrHeaderNm107 = strData(107)
                .mstrHeaderNm108 = strData(108)
                .mstrHeaderNm109 = strData(109)
                .mstrHeaderNm110 = strData(110)
                .mstrHeaderNm111 = strData(111)
                .mstrHeaderNm112 = strData(112)
                .mstrHeaderNm113 = strData(113)
                .mstrHeaderNm114 = strData(114)
                .mstrHeaderNm115 = strData(115)
                .mstrHeaderNm116 = strData(116)
                .mstrHeaderNm117 = strData(117)
                .mstrHeaderNm118 = strData(118)
                .mstrHeaderNm119 = strData(119)
                .mstrHeaderNm120 = strData(120)
                .mstrHeaderNm121 = strData(121)
                .mstrHeaderNm122 = strData(122)
                .mstrHeaderNm123 = strData(123)
                .mstrHeaderNm124 = strData(124)
                .mstrHeaderNm125 = strData(125)
                .mstrHeaderNm126 = strData(126)
                .mstrHeaderNm127 = strData(127)
                .mstrHeaderNm128 = strData(128)
                .mstrHeaderNm129 = strData(129)
                .mstrHeaderNm130 = strData(130)
                .mstrHeaderNm131 = strData(131)
                .mstrHeaderNm132 = strData(132)
                .mstrHeaderNm133 = strData(133)
                .mstrHeaderNm134 = strData(134)
                .mstrHeaderNm135 = strData(135)
                .mstrHeaderNm136 = strData(136)
                .mstrHeaderNm137 = strData(137)
                .mstrHeaderNm138 = strData(138)
                .mstrHeaderNm139 = strData(139)
                .mstrHeaderNm140 = strData(140)
                .mstrHeaderNm141 = strData(141)
                .mstrHeaderNm142 = strData(142)
                .mstrHeaderNm143 = strData(143)
                .mstrHeaderNm144 = strData(144)
                .mstrHeaderNm145 = strData(145)
                .mstrHeaderNm146 = strData(146)
                .mstrHeaderNm147 = strData(147)
                .mstrHeaderNm148 = strData(148)
                .mstrHeaderNm149 = strData(149)
                .mstrHeaderNm150 = strData(150)
                .mstrHeaderNm151 = strData(151)
                .mstrHeaderNm152 = strData(152)
                .mstrHeaderNm153 = strData(153)
                .mstrHeaderNm154 = strData(154)
                .mstrHeaderNm155 = strData(155)
                .mstrHeaderNm156 = strData(156)
                .mstrHeaderNm157 = strData(157)
                .mstrHeaderNm158 = strData(158)
                .mstrHeaderNm159 = strData(159)
                .mstrHeaderNm160 = strData(160)
                .mstrHeaderNm161 = strData(161)
                .mstrHeaderNm162 = strData(162)
                .mstrHeaderNm163 = strData(163)
                .mstrHeaderNm164 = strData(164)
                .mstrHeaderNm165 = strData(165)
                .mstrHeaderNm166 = strData(166)
                .mstrHeaderNm167 = strData(167)
                .mstrHeaderNm168 = strData(168)
                .mstrHeaderNm169 = strData(169)
                .mstrHeaderNm170 = strData(170)
                .mstrHeaderNm171 = strData(171)
                .mstrHeaderNm172 = strData(172)
                .mstrHeaderNm173 = strData(173)
                .mstrHeaderNm174 = strData(174)
                .mstrHeaderNm175 = strData(175)
                .mstrHeaderNm176 = strData(176)
                .mstrHeaderNm177 = strData(177)
                .mstrHeaderNm178 = strData(178)
                .mstrHeaderNm179 = strData(179)
                .mstrHeaderNm180 = strData(180)
                .mstrHeaderNm181 = strData(181)
                .mstrHeaderNm182 = strData(182)
                .mstrHeaderNm183 = strData(183)
                .mstrHeaderNm184 = strData(184)
                .mstrHeaderNm185 = strData(185)
                .mstrHeaderNm186 = strData(186)
                .mstrHeaderNm187 = strData(187)
                .mstrHeaderNm188 = strData(188)
                .mstrHeaderNm189 = strData(189)
                .mstrHeaderNm190 = strData(190)
                .mstrHeaderNm191 = strData(191)
                .mstrHeaderNm192 = strData(192)
                .mstrHeaderNm193 = strData(193)
                .mstrHeaderNm194 = strData(194)
                .mstrHeaderNm195 = strData(195)
                .mstrHeaderNm196 = strData(196)
                .mstrHeaderNm197 = strData(197)
                .mstrHeaderNm198 = strData(198)
                .mstrHeaderNm199 = strData(199)
                .mstrHeaderNm200 = strData(200)
                .mstrHeaderNm201 = strData(201)
                .mstrHeaderNm202 = strData(202)
                .mstrHeaderNm203 = strData(203)
                .mstrHeaderNm204 = strData(204)
                .mstrHeaderNm205 = strData(205)
                .mstrHeaderNm206 = strData(206)
                .mstrHeaderNm207 = strData(207)
                .mstrHeaderNm208 = strData(208)
            End If
        End With

    End Sub

    ''' <summary>
    ''' Loads gint期首 from column HAJIME and gint締日 from column SIME of the SYSTM row whose KAISYA
    ''' matches gintIni会社.
    ''' </summary>
    Private Sub SubSystem_MF_Get()
        Dim strSQL As String = ""

        ' Both are zeroed first so that a failed query or a missing row leaves them at 0 rather
        ' than at values from an earlier call.
        gint期首 = 0
        gint締日 = 0

        'ＳＱＬ作成
        strSQL = " SELECT "
        ' NVL turns a NULL column into 0, so the CInt calls below receive a number instead of
        ' DBNull.
        strSQL = strSQL & "  NVL(SIME       ,0   ) AS SIME "
        strSQL = strSQL & " ,NVL(HAJIME     ,0   ) AS HAJIME "
        strSQL = strSQL & " FROM SYSTM "
        strSQL = strSQL & " WHERE "
        ' The company code is joined into the statement text as it stands, with no quotes, so
        ' KAISYA is compared with a numeric literal.
        strSQL = strSQL & "       KAISYA = " & gintIni会社

        'SQL実行
        If fncSQL_Read_Exec(strSQL) = True Then

            With drdMate
                ' Only the first row is read, and any further rows for the same company are
                ' ignored. fncSQL_Read_Exec has already returned False for an empty result, so
                ' this branch runs only when rows exist.
                If .Read Then
                    ' CInt raises an OverflowException for a value outside the Integer range, and
                    ' nothing in this routine catches it.
                    gint期首 = CInt(.Item("HAJIME"))
                    gint締日 = CInt(.Item("SIME"))
                End If
            End With
        End If

        ' Closes the reader that fncSQL_Read_Exec left open, whether or not a row was found. When
        ' the query failed before any reader was made, there is none to close.
        If drdMate IsNot Nothing Then drdMate.Close()

    End Sub
    ''' <summary>
    ''' 漁港、組合名称を取得する(新規登録画面表示時)
    ''' </summary>
    ''' <param name="LngCD">漁港、組合ＣＯＤ</param>
    ''' <histry>Ver1.0.0</histry>
    Private Sub SubRYOKOU_Get(ByVal LngCD As Long)
        '漁港、組合名称、支店名、電話番号
        gstrRYOKOU_NM = ""
        gstrSITEN_NM = ""
        gstrRYOKOU_TEL = ""
        With gFrmプリント範囲
            ' The Boolean result is not used. The three globals were cleared just above so that,
            ' if the call does not set them, they stay empty rather than showing a previous code's
            ' values.
            If .FncRyokou_NST_Get(LngCD, gstrRYOKOU_NM, gstrSITEN_NM, gstrRYOKOU_TEL) Then
            End If
        End With
    End Sub
    ''' <summary>
    ''' 手配会社名称、電話番号を取得する(新規登録画面表示時)
    ''' </summary>
    ''' <param name="lngCD">手配会社、コード</param>
    ''' <history>Ver1.0.0</history>
    Private Sub SubTEHAI_Get(ByVal lngCD As Long)
        '手配名称、電話番号
        gstrTEHAI_NM = ""
        gstrTEHAI_TEL = ""
        With gFrmプリント範囲
            ' The second argument is an empty literal, so nothing from that slot reaches a field
            ' here. Only the name and telephone globals are passed.
            If .FncTehai_NST_Get(lngCD, gstrTEHAI_NM, "", gstrTEHAI_TEL) Then
            End If
        End With
    End Sub
    ''' <summary>
    ''' メニュー名を取得する(新規登録画面表示時)
    ''' </summary>
    ''' <param name="intCD">メニュー、コード</param>
    ''' <history>Ver1.0.0</history>
    Private Sub SubMENU_Get(ByVal intCD As Integer)
        'メニュー名称
        gstrMENU_NM = ""
        With gFrmプリント範囲
            ' The return value replaces the cleared name outright, so the clearing above matters
            ' only if the call throws.
            gstrMENU_NM = .FncRyouri_Nm_Get(intCD)
        End With
    End Sub
    ''' <summary>
    ''' 店舗名称、電話番号を取得する(新規登録画面表示時)
    ''' </summary>
    ''' <param name="LngCD">店舗、コード</param>
    ''' <history>Ver1.0.0</history>
    Private Sub SubTENJYO_Get(ByVal LngCD As Long)
        '店舗名、電話番号
        gstrTEN_NM = ""
        gstrTEN_TEL = ""
        With gFrmプリント範囲
            ' As with the other lookups, the result flag is ignored, and the cleared globals hold
            ' whatever the call leaves in them.
            If .FncTenjyo_NT_Get(LngCD, gstrTEN_NM, gstrTEN_TEL) Then
            End If
        End With
    End Sub
    ''' <summary>
    ''' 案内名称を取得する(新規登録画面表示時)
    ''' </summary>
    ''' <param name="intCD">案内、コード</param>
    ''' <history>Ver1.0.0</history>
    Private Sub SubANNAI_Get(ByVal intCD As Integer)
        '案内名称
        gstrANNAI_NM = ""
        With gFrmプリント範囲
            ' Only the name is wanted, so the last two slots get empty literals and the result
            ' flag is ignored.
            If .FncAnnai_NST_Get(intCD, gstrANNAI_NM, "", "") Then
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs a query into the shared field drdMate and leaves that reader open. The caller reads
    ''' from drdMate and must close it, as SubSystem_MF_Get does. Returns True only when the reader
    ''' has at least one row.
    ''' </summary>
    Private Function fncSQL_Read_Exec(ByVal strSQL As String) As Boolean

        ' The result starts as True, and each failing path below sets it to False.
        fncSQL_Read_Exec = True

        Try
            With mcmdMate
                'ＳＱＬ設定
                .CommandText = strSQL

                '接続オブジェクト設定
                .Connection = mcnnMate
            End With

            'データ取得
            drdMate = mcmdMate.ExecuteReader
            ' An empty result returns False, but the reader is still open and assigned to drdMate,
            ' so the caller's close still applies.
            If drdMate.HasRows = False Then  'データ無し
                fncSQL_Read_Exec = False
                Exit Function               '2016/05/31
            End If

            Exit Function                   '2016/05/31

        Catch exp As Exception
            ' The error is logged with gstrPGMID and the SQL text and is not rethrown. Callers
            ' learn of the failure only through the False result.
            gobjCommDB.psbログ出力ERR(gstrPGMID, strSQL, Nothing)

            fncSQL_Read_Exec = False
        End Try

    End Function

    ''' <summary>
    ''' Replaces the contents of dtbTable with every row the query returns, then closes the reader.
    ''' Unlike fncSQL_Read_Exec, it returns True even when the query returns no rows, so an empty
    ''' result shows only as a table with no rows.
    ''' </summary>
    Private Function FncSQL_Read_DataTable_Exec(ByRef dtbTable As DataTable, ByVal strSQL As String) As Boolean

        FncSQL_Read_DataTable_Exec = True

        'データテーブルクリア
        dtbTable.Clear()

        ' The table was cleared before this Try. A failed query therefore leaves it empty, or
        ' holding only the rows loaded before the error.
        Try

            With mcmdMate
                'ＳＱＬ設定
                .CommandText = strSQL

                '接続オブジェクト設定
                .Connection = mcnnMate
            End With

            'データ取得
            drdMate = mcmdMate.ExecuteReader
            ' OverwriteChanges replaces both the current and original values of rows with a
            ' matching primary key. Because the table was just cleared, each incoming row is
            ' simply added.
            dtbTable.Load(drdMate, LoadOption.OverwriteChanges)

        Catch exp As Exception
            gobjCommDB.psbログ出力ERR(gstrPGMID, strSQL, Nothing)

            ' The exception is handled the same way as in fncSQL_Read_Exec: it is logged, not
            ' rethrown, and reported to the caller only through the False result.
            FncSQL_Read_DataTable_Exec = False
        End Try

        ' IsClosed is checked so an already closed reader is not closed a second time; a query
        ' that failed before any reader was made leaves none.
        If drdMate IsNot Nothing AndAlso drdMate.IsClosed = False Then
            drdMate.Close()
        End If

    End Function

#End Region

End Class
