''' <summary>
''' The program's shared objects, the settings copied at start, the screen definition and the
''' lookups of master names.
''' </summary>
Module ModH7831RS_Main

#Region "共通オブジェクト"
    ''' <summary>
    ''' This is the module's connection object; the screen's own gobjCommDB field is a separate
    ''' field that must be assigned on its own.
    ''' </summary>
    Public gobjCommDB As New clsCommDB.clsCommDB
    Public gobjSname As New clsSNAME.clsSNAME
    Public gFrmMs_Get As New FrmMaster_Get_Rs.FrmMaster_Get
    ''' <summary>
    ''' A single screen instance for the whole run; gFncTanto_NM_Get calls into it, so its
    ''' gobjCommDB must be set before that lookup is used.
    ''' </summary>
    Public gFrmプリント範囲 As New Frmプリント範囲予約.Frmプリント範囲
    Public gobj画面 As New cls画面.mcls画面
#End Region

#Region "初期設定"
    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    ''' <summary>
    ''' Separate from the screen's property of the same name, which reads the XML setting again on
    ''' every access.
    ''' </summary>
    Public glngIni担当者 As Long
    Public gintIni複数起動 As Integer
    Public gstrIniオラクル As String
    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer
    Public gstrIniプリンター As String
    Public gintIni週開始曜日 As Integer
    Public gintIni下代表示 As Integer
    Public gintIniTotalPage As Integer
#End Region

#Region "プログラム情報"
    Public gstrPGMID As String = "H7831RS"
    Public gstrVER As String
    Public gstrAPL_PATH As String
    Public gHeaderTitle As String
    Public gstrPrinterNm As String
    Public gint期首 As Integer
    Public gint締日 As Integer
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer
    ''' <summary>帳票ウインドウの動作: 1 プレビュー, 2 即印字, 3 ＰＤＦ</summary>
    Public gintPrintType As Integer
#End Region

#Region "画面定義"
    ''' <summary>
    ''' Elements 0–11; element 0 is the title according to the item structure, and the screen reads
    ''' only elements 1–9.
    ''' </summary>
    Public gudt項目Data(11) As Frmプリント範囲予約.udt項目Data
    Public gudtCommandData(5) As Frmプリント範囲予約.udtCommandData
    ''' <summary>
    ''' Elements 0–2 here and 0–3 below; the screen reads check groups 1–2 and radio groups 1–3.
    ''' </summary>
    Public gudtチェックボックス項目Data(2) As Frmプリント範囲予約.udtボックス項目Data
    Public gudtラジオボックス項目Data(3) As Frmプリント範囲予約.udtボックス項目Data
    ''' <summary>
    ''' Elements 0–4; the report reads element 1 as header A.
    ''' </summary>
    Public gudt帳票ヘッダー項目Data(4) As udt帳票ヘッダー項目Data

    ''' <summary>帳票・ＣＳＶの見出し（A 帳票用, B 帳票１用, C 予約ＣＳＶ用, D 会計ＣＳＶ用）</summary>
    Public Structure udt帳票ヘッダー項目Data
        ''' <summary>
        ''' The report reads these fields by reflection, building the name from mstrHeaderNm plus a
        ''' number, so renaming or renumbering them breaks it at run time rather than at compile
        ''' time.
        ''' </summary>
        Public mstrHeaderNm1, mstrHeaderNm2, mstrHeaderNm3, mstrHeaderNm4, mstrHeaderNm5, mstrHeaderNm6, mstrHeaderNm7, mstrHeaderNm8, mstrHeaderNm9, mstrHeaderNm10 As String
        Public mstrHeaderNm11, mstrHeaderNm12, mstrHeaderNm13, mstrHeaderNm14, mstrHeaderNm15, mstrHeaderNm16, mstrHeaderNm17, mstrHeaderNm18, mstrHeaderNm19, mstrHeaderNm20 As String
        Public mstrHeaderNm21, mstrHeaderNm22, mstrHeaderNm23, mstrHeaderNm24, mstrHeaderNm25, mstrHeaderNm26, mstrHeaderNm27, mstrHeaderNm28, mstrHeaderNm29, mstrHeaderNm30 As String
        Public mstrHeaderNm31, mstrHeaderNm32, mstrHeaderNm33, mstrHeaderNm34, mstrHeaderNm35, mstrHeaderNm36, mstrHeaderNm37, mstrHeaderNm38, mstrHeaderNm39, mstrHeaderNm40 As String
        Public mstrHeaderNm41, mstrHeaderNm42, mstrHeaderNm43, mstrHeaderNm44, mstrHeaderNm45, mstrHeaderNm46, mstrHeaderNm47, mstrHeaderNm48, mstrHeaderNm49, mstrHeaderNm50 As String
        Public mstrHeaderNm51, mstrHeaderNm52, mstrHeaderNm53, mstrHeaderNm54, mstrHeaderNm55, mstrHeaderNm56, mstrHeaderNm57, mstrHeaderNm58, mstrHeaderNm59, mstrHeaderNm60 As String
        Public mstrHeaderNm61, mstrHeaderNm62, mstrHeaderNm63, mstrHeaderNm64, mstrHeaderNm65, mstrHeaderNm66, mstrHeaderNm67, mstrHeaderNm68, mstrHeaderNm69, mstrHeaderNm70 As String
        Public mstrHeaderNm71, mstrHeaderNm72, mstrHeaderNm73, mstrHeaderNm74, mstrHeaderNm75, mstrHeaderNm76, mstrHeaderNm77, mstrHeaderNm78, mstrHeaderNm79, mstrHeaderNm80 As String
        Public mstrHeaderNm81, mstrHeaderNm82, mstrHeaderNm83, mstrHeaderNm84, mstrHeaderNm85, mstrHeaderNm86, mstrHeaderNm87, mstrHeaderNm88, mstrHeaderNm89, mstrHeaderNm90 As String
        Public mstrHeaderNm91, mstrHeaderNm92, mstrHeaderNm93, mstrHeaderNm94, mstrHeaderNm95, mstrHeaderNm96, mstrHeaderNm97, mstrHeaderNm98, mstrHeaderNm99, mstrHeaderNm100 As String
        Public mstrHeaderNm101, mstrHeaderNm102, mstrHeaderNm103, mstrHeaderNm104, mstrHeaderNm105, mstrHeaderNm106, mstrHeaderNm107, mstrHeaderNm108, mstrHeaderNm109, mstrHeaderNm110 As String
        Public mstrHeaderNm111, mstrHeaderNm112, mstrHeaderNm113, mstrHeaderNm114, mstrHeaderNm115, mstrHeaderNm116, mstrHeaderNm117, mstrHeaderNm118, mstrHeaderNm119, mstrHeaderNm120 As String
        Public mstrHeaderNm121, mstrHeaderNm122, mstrHeaderNm123, mstrHeaderNm124, mstrHeaderNm125, mstrHeaderNm126, mstrHeaderNm127, mstrHeaderNm128, mstrHeaderNm129, mstrHeaderNm130 As String
        Public mstrHeaderNm131, mstrHeaderNm132, mstrHeaderNm133, mstrHeaderNm134, mstrHeaderNm135, mstrHeaderNm136, mstrHeaderNm137, mstrHeaderNm138, mstrHeaderNm139, mstrHeaderNm140 As String
        Public mstrHeaderNm141, mstrHeaderNm142, mstrHeaderNm143, mstrHeaderNm144, mstrHeaderNm145, mstrHeaderNm146, mstrHeaderNm147, mstrHeaderNm148, mstrHeaderNm149, mstrHeaderNm150 As String
        Public mstrHeaderNm151, mstrHeaderNm152, mstrHeaderNm153, mstrHeaderNm154, mstrHeaderNm155, mstrHeaderNm156, mstrHeaderNm157, mstrHeaderNm158, mstrHeaderNm159, mstrHeaderNm160 As String
        Public mstrHeaderNm161, mstrHeaderNm162, mstrHeaderNm163, mstrHeaderNm164, mstrHeaderNm165, mstrHeaderNm166, mstrHeaderNm167, mstrHeaderNm168, mstrHeaderNm169, mstrHeaderNm170 As String
        Public mstrHeaderNm171, mstrHeaderNm172, mstrHeaderNm173, mstrHeaderNm174, mstrHeaderNm175, mstrHeaderNm176, mstrHeaderNm177, mstrHeaderNm178, mstrHeaderNm179, mstrHeaderNm180 As String
        Public mstrHeaderNm181, mstrHeaderNm182, mstrHeaderNm183, mstrHeaderNm184, mstrHeaderNm185, mstrHeaderNm186, mstrHeaderNm187, mstrHeaderNm188, mstrHeaderNm189, mstrHeaderNm190 As String
        Public mstrHeaderNm191, mstrHeaderNm192, mstrHeaderNm193, mstrHeaderNm194, mstrHeaderNm195, mstrHeaderNm196, mstrHeaderNm197, mstrHeaderNm198, mstrHeaderNm199, mstrHeaderNm200 As String
        Public mstrHeaderNm201, mstrHeaderNm202, mstrHeaderNm203, mstrHeaderNm204, mstrHeaderNm205, mstrHeaderNm206, mstrHeaderNm207, mstrHeaderNm208 As String
    End Structure
#End Region

#Region "名称取得結果"
    Public gstrRYOKOU_NM As String
    Public gstrSITEN_NM As String
    Public gstrRYOKOU_TEL As String
    Public gstrTEHAI_NM As String
    Public gstrTEHAI_TEL As String
    Public gstrMENU_NM As String
    Public gstrTEN_NM As String
    Public gstrTEN_TEL As String
    Public gstrANNAI_NM As String
#End Region

#Region "ラジオボタン・チェックボックスの選択"
    ''' <summary>
    ''' Hold the chosen radio button of each group and the ticks of the two check groups, one
    ''' Boolean for each box 1–8.
    ''' </summary>
    Public gintRbn1_Type, gintRbn2_Type, gintRbn3_Type As Integer
    Public gblnChk1_Flag1, gblnChk1_Flag2, gblnChk1_Flag3, gblnChk1_Flag4, gblnChk1_Flag5, gblnChk1_Flag6, gblnChk1_Flag7, gblnChk1_Flag8 As Boolean
    Public gblnChk2_Flag1, gblnChk2_Flag2, gblnChk2_Flag3, gblnChk2_Flag4, gblnChk2_Flag5, gblnChk2_Flag6, gblnChk2_Flag7, gblnChk2_Flag8 As Boolean
#End Region

#Region "データテーブル"
    ''' <summary>
    ''' Data source of the report; each row becomes one detail block, and its columns are matched by
    ''' name to the report's field list.
    ''' </summary>
    Public gdtbMain As New DataTable
    ''' <summary>SNAME の名称の控え（MAIN, SUB, NM）</summary>
    Public gdtbSNAME As New DataTable
#End Region

#Region "ファンクションキーの色"
    ''' <summary>
    ''' Background and foreground pairs, one pair for each output kind: display, direct print, PDF
    ''' and CSV.
    ''' </summary>
    Public gcolB表示 As Color = Color.LightSkyBlue
    Public gcolF表示 As Color = Color.Black
    Public gcolB即印字 As Color = Color.LightGreen
    Public gcolF即印字 As Color = Color.Black
    Public gcolBＰＤＦ As Color = Color.Khaki
    Public gcolFＰＤＦ As Color = Color.Black
    Public gcolBＣＳＶ As Color = Color.PaleTurquoise
    Public gcolFＣＳＶ As Color = Color.Black
#End Region

#Region "名称取得"
    ''' <summary>
    ''' SNAME の名称。一度読んだ名称は gdtbSNAME に控え、同じ分類は表から返す。
    ''' </summary>
    Public Function gFncSname_NM_Get(ByVal intMain As Integer, ByVal lngSub As Long) As String
        ' Rows.Find needs gdtbSNAME's primary key set to MAIN and SUB, in that order, before the
        ' first call; without it, Find throws.
        Dim drwSNAME As DataRow = gdtbSNAME.Rows.Find(New Object() {intMain, lngSub})
        ' On a miss, the name is fetched once through gobjSname and stored; a second call with the
        ' same MAIN and SUB pair is then answered from the table without a query.
        If drwSNAME Is Nothing Then
            drwSNAME = gdtbSNAME.NewRow
            drwSNAME("MAIN") = intMain
            drwSNAME("SUB") = lngSub
            drwSNAME("NM") = gobjSname.pfcSNAME_NM_Get(intMain, lngSub)
            gdtbSNAME.Rows.Add(drwSNAME)
        End If
        Return CStr(drwSNAME("NM"))
    End Function

    ''' <summary>ホテル名称</summary>
    Public Function gFncHotel_NM_Get(ByVal intCD As Integer) As String
        Return gobjCommDB.pfcName_Get("SELECT HOTEL_NM FROM HOTEL WHERE HOTEL = :CD", intCD)
    End Function

    ''' <summary>バス会社名称</summary>
    Public Function gFncBUS_NM_Get(ByVal intCD As Integer) As String
        Return gobjCommDB.pfcName_Get("SELECT BUS_NM FROM BUS WHERE BUS = :CD", intCD)
    End Function

    ''' <summary>担当者名称</summary>
    Public Function gFncTanto_NM_Get(ByVal lngCD As Long) As String
        ' Goes through the screen's lookup rather than the module's gobjCommDB, so it depends on
        ' the form's own gobjCommDB field.
        Return gFrmプリント範囲.fncTanto_Nm_Get(lngCD)
    End Function

    ''' <summary>店舗名称</summary>
    Public Function gFncTenpo_NM_Get(ByVal intCD As Integer) As String
        Return gobjCommDB.pfcName_Get("SELECT TENPO_NM FROM TENPO WHERE TENPO = :CD", intCD)
    End Function
#End Region

End Module
