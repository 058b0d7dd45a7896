' Starts the reservation-accounting CSV output program through a small, disabled launcher form
' that never shows its own controls. At Load it runs the common start-up and opens or adopts the
' Oracle connection. It then hands that one connection to the name, master and print-range
' helpers, copies the saved settings into globals and reads the screen definition. At Shown it
' wires the print-range screen's events, passes it the item arrays, sets its header and function
' keys and shows it modally. When that screen returns, the launcher closes, writes back the staff
' settings, closes a connection it opened itself and releases the shared objects.
Imports clsCommDB
Imports clsSNAME
Imports cls共通処理
Imports FrmMaster_Get_Rs
Imports Frmプリント範囲予約
Imports cls画面
Imports cntFkeyPanel
Imports cntFkeyPanel86
Imports GrapeCity.ActiveReports
Imports H7831RS.ModH7831RS_Main
Imports Oracle.DataAccess.Client
Imports System.Text
Imports System.Xml.Serialization
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class mFrmH7831RS
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' True only when Load opened the connection through gobjCommDB. FormClosed closes the
    ''' connection only in that case.
    ''' </summary>
    Dim mblnDBOpen As Boolean
#Region "-共通項目-------------------------------------------------------------------------------------------------------------"

#Region "-データ項目-----------------------------------------------------------------------------------------------------------"
    ''' <summary>
    ''' This is the form's own connection. When it is closed at Load, it is replaced by gobjCommDB's
    ''' connection; otherwise it is handed to gobjCommDB.
    ''' </summary>
    Private mcnnMate As New OracleConnection
    '選択されたステータス（subステータス_範囲）
    Private mudtSTATUS_SET() As Integer
    Private mintSTATUS_Free_MAX As Integer

#End Region

#Region "-コントロール-----------------------------------------------------------------------------------------------------------"

#End Region

#Region "-コントロールイベント-----------------------------------------------------------------------------------------------------------------------------"

#End Region

#Region "-ソフトキーイベント------------------------------------------------------------------------------------------------------------------------------"
#End Region
#Region "-XML 宣言-------------------------------------------------------------------------------------------------------"
    Dim mstr画面定義_File As String = "\INI\H7831RS_予約会計CSV出力.xml"
    Dim mstrXml画面定義_File As String
    Private Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")
    Public mXml画面定義 As New XmlData
    ''' <summary>
    ''' Built once for the XmlData type, so the serializer is not rebuilt for each read or write.
    ''' </summary>
    Private serializer As XmlSerializer = New XmlSerializer(GetType(XmlData))
#End Region
#Region "-サブシステム-------------------------------------------------------------------------------------------------------"

#End Region
#End Region

    Private mdecRec_Cnt As Decimal = 0
    Private mdecRec_Cnt_M As Decimal = 0
    Private mdecRec_Cnt_T As Decimal = 0

    Dim mTxtBox As NnsTextBox.NnsTextBox
    Dim mintTag As Integer
    Dim mstrCommand As String
    Dim mintBakGot_e As Integer
    Private mcmdMate As New OracleCommand
    Private drdMate As OracleDataReader
#Region "メインコード"
    '------------------------------------------------------------------------------------------------------------------
    '機能      :メインルーチン
    '返り値    :なし
    '------------------------------------------------------------------------------------------------------------------
    <STAThread()> Public Shared Sub Main()
        ' Runs the message loop on the launcher, so the process ends once this form closes after
        ' the range screen returns.
        Application.Run(New mFrmH7831RS)
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Owned components are disposed only on an explicit dispose, not from the finalizer path.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'mFrmH7831RS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(115, 26)
        Me.ControlBox = False
        Me.Enabled = False
        Me.ForeColor = System.Drawing.Color.White
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "mFrmH7831RS"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = ""
        Me.TransparencyKey = System.Drawing.Color.White
        Me.ResumeLayout(False)

    End Sub
#End Region
    ''' <summary>
    ''' Runs when the launcher closes, normally after the range screen returns. A start that
    ''' failed at the settings or the database ends the process with End and never reaches here,
    ''' so the staff settings are not saved then.
    ''' </summary>
    Private Sub mFrmH7831RS_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        '共通終了処理

        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        ' These lines write the values back as text. A staff number of 42 becomes "00042" through
        ' the five-zero format, and a staff level of 3 becomes "3".
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast

        ' These values are set before psb共通終了 runs and before gobjCommDB is released below.
        gobjCommDB.psb共通終了()
        ' Only a connection this form opened itself at Load is closed; one that was already open is
        ' left to its owner.
        If mblnDBOpen = True Then
            gobjCommDB.mcnnMate.Close()
        End If

        ' Dropping the shared objects only after the common end and the connection close keeps
        ' them usable for those two steps.
        gobjCommDB = Nothing
        gobjSname = Nothing
        gFrmMs_Get = Nothing
        gFrmプリント範囲 = Nothing

    End Sub
    Private Sub mFrmH7831RS_Load(sender As Object, e As EventArgs) Handles Me.Load
        '共通開始処理
        gstrVER = "Ver " & Me.ProductVersion
        ' The start-up path is stored in gobjCommDB before pfc共通開始 runs, so the common start has
        ' the program folder available.
        gstrAPL_PATH = Application.StartupPath
        gobjCommDB.mstrPATH = gstrAPL_PATH

        ' A False result stops the process at once with End, before any connection is opened or
        ' any global is filled.
        If gobjCommDB.pfc共通開始(Nothing) = False Then
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        Else
            '共通インスタンス作成処理
            If mcnnMate.State = ConnectionState.Closed Then
                If gobjCommDB.pfcDBOpen = False Then
                    MsgBox("データベースに接続できませんでした。強制終了いたします。")
                    End
                Else
                    '共通インスタンス作成処理
                    mcnnMate = gobjCommDB.mcnnMate
                    mblnDBOpen = True
                End If
            Else
                gobjCommDB.mcnnMate = mcnnMate
                mblnDBOpen = False
            End If

            ' The name helper, the master lookup form and the print-range form all receive the
            ' same connection object, so they share one session with gobjCommDB.
            gobjSname.mcnnMate = gobjCommDB.mcnnMate
            gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate
            gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate

            gobjSname.mobjcommDB = gobjCommDB
            gFrmプリント範囲.gobjCommDB = gobjCommDB

            ' The start date and time are taken from the database's clock through gobjCommDB
            ' rather than the local machine.
            gobjCommDB.pfcGetSysdate()
            gintSTART_Date = gobjCommDB.mintSYSDATE
            gintSTART_Time = gobjCommDB.mintSYSDATE_Time

            ' Every setting is copied into a global here. Only the staff number, the staff level
            ' and the last CSV write path are written back at FormClosed.
            gintIni会社 = gobjCommDB.Xml初期設定.Xml会社
            gintIni店舗 = gobjCommDB.Xml初期設定.Xml店舗
            gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
            gintIni端末 = gobjCommDB.Xml初期設定.Xml端末
            gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
            glngIni担当者 = gobjCommDB.Xml初期設定.Xml担当者
            gintIni複数起動 = gobjCommDB.Xml初期設定.Xml複数起動
            gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
            gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
            gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
            gintIniCSV_READ_Last = gobjCommDB.Xml初期設定.XmlCSV_READ_Last
            gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
            gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
            gintIniCSV_WRITE_Last = gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last
            gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
            gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
            gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
            gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG
            gintIni端末Level = gobjCommDB.Xml初期設定.Xml端末Level
            gintIni担当Level = gobjCommDB.Xml初期設定.Xml担当Level
            gintIniメンテMode = gobjCommDB.Xml初期設定.XmlメンテMode
            gblnIni実行chk = gobjCommDB.Xml初期設定.Xml実行チェック
            gintIniSuperPassWord = gobjCommDB.Xml初期設定.XmlSuperPassWord
            gintIniPrintNo = gobjCommDB.Xml初期設定.XmlPrintNo
            gintIni検索 = gobjCommDB.Xml初期設定.Xml検索
            gintIni処理店舗 = gobjCommDB.Xml初期設定.Xml処理店舗
            gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター
            gintIni週開始曜日 = gobjCommDB.Xml初期設定.Xml週開始曜日
            gintIni下代表示 = gobjCommDB.Xml初期設定.Xml下代表示
            gintIniTotalPage = gobjCommDB.Xml初期設定.XmlTotalPage

            ' Keeps the raw command-line argument string of the process.
            mstrCommand = Command()

            ' The screen definition is read before item 1's start value and the master tables are
            ' set, so those later steps work on the loaded item data.
            Call subXml_画面定義_Read()


            ' Item 1 starts at the store number taken from the settings.
            gudt項目Data(1).mlngInitFrom = gintIni店舗        '店舗

            '
            'マスターデータテーブルの設定
            '
            Call Me.SubSystem_MF_Get()
        End If

    End Sub

    Private Sub mFrmH7831RS_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        '--------------
        '  初期設定
        '--------------
        Dim i As Integer

        ' Shown runs after Load, so the connection, settings and screen definition are already in
        ' place when the range screen is prepared here.
        With gFrmプリント範囲
            'イベントの定義
            AddHandler .Frmプリント範囲_ShownGo, AddressOf gFrmプリント範囲_ShownGo
            AddHandler .Frmプリント範囲_Disp_New_Go, AddressOf gFrmプリント範囲_Disp_New_Go
            AddHandler .Frmプリント範囲_Out, AddressOf gFrmプリント範囲_Out
            AddHandler .Frmプリント範囲_TxtIn, AddressOf gFrmプリント範囲_TxtIn
            AddHandler .Frmプリント範囲_Lost, AddressOf gFrmプリント範囲_Lost
            AddHandler .Frmプリント範囲_Got, AddressOf gFrmプリント範囲_Got
            AddHandler .Frmプリント範囲_Txtchg, AddressOf gFrmプリント範囲_TxtChg
            AddHandler .Frmプリント範囲_Rbn1Chg, AddressOf gFrmプリント範囲_Rbn1Chg
            AddHandler .Frmプリント範囲_Rbn2Chg, AddressOf gFrmプリント範囲_Rbn2Chg
            AddHandler .Frmプリント範囲_Rbn3Chg, AddressOf gFrmプリント範囲_Rbn3Chg
            AddHandler .Frmプリント範囲_Chk1Chg, AddressOf gFrmプリント範囲_Chk1Chg
            AddHandler .Frmプリント範囲_Chk2chg, AddressOf gFrmプリント範囲_Chk2Chg

            'プリント範囲
            .mstr画面定義_File = mstr画面定義_File

            ' The assignment that follows makes the range form's field refer to this module's
            ' array itself. After it, changes made by either side are seen by both.
            ReDim .gudtCommandData(gudtCommandData.Length)
            .gudtCommandData = gudtCommandData
            ReDim .gudtチェックボックス項目Data(gudtチェックボックス項目Data.Length)
            .gudtチェックボックス項目Data = gudtチェックボックス項目Data
            ReDim .gudtラジオボックス項目Data(gudtラジオボックス項目Data.Length)
            .gudtラジオボックス項目Data = gudtラジオボックス項目Data
            ReDim .gudt項目Data(gudt項目Data.Length)
            .gudt項目Data = gudt項目Data

            ' The header title is the trimmed memo of item 0 from the screen definition read at
            ' Load.
            gHeaderTitle = gudt項目Data(0).mstrMemo1.TrimEnd 'タイトル名：ファイル名称記入

            'メインフォームセット
            .Text = " "
            '画面タイトル設定
            .CntHP.mcntHP_Init()
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_NAME(1) = gstrPGMID
            .CntHP.mcntHP_NAME(2) = gstrVER
            .CntHP.mcntHP_NAME(3) = "店舗番号:"
            ' The "####0" format prints the number without leading zeros, so store 42 shows as
            ' "42".
            .CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")
            .CntHP.mcntHP_NAME(5) = "端末番号:"
            .CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")
            .CntHP.mcntHP_NAME(7) = "担当者:"
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")
            ' Header slot 11 shows a printer only when the screen definition names a non-blank
            ' one.
            If Len(mXml画面定義.Xmlプリンター.Trim) > 0 Then
                .CntHP.mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
            End If
            .CntHP.mcntHP_Disp()


            'ファンクションバーの設定
            .CntFP.mcntFP_Init()
            .CntFP.mcntFPintF_FUNC(0) = True
            .CntFP.mcntFPintF_FUNC(1) = True
            .CntFP.mcntFPstrL_NAME(1) = "F1"
            .CntFP.mcntFPstrB_NAME(1) = "終了"
            .CntFP.mcntFPcolBColor(1) = Color.LightCoral
            .CntFP.mcntFPcolFColor(1) = Color.Black
            .CntFP.mcntFPintF_FUNC(3) = False
            .CntFP.mcntFPstrL_NAME(3) = "F3"
            .CntFP.mcntFPstrB_NAME(3) = "中止"
            .CntFP.mcntFPcolBColor(3) = Color.LightPink
            .CntFP.mcntFPcolFColor(3) = Color.Black

            .CntFP.mcntFPintF_FUNC(5) = True
            .CntFP.mcntFPstrL_NAME(5) = "F5"
            .CntFP.mcntFPstrB_NAME(5) = "表示"
            .CntFP.mcntFPcolBColor(5) = gcolB表示
            .CntFP.mcntFPcolFColor(5) = gcolF表示

            .CntFP.mcntFPintF_FUNC(6) = True
            .CntFP.mcntFPstrL_NAME(6) = "F6"
            .CntFP.mcntFPstrB_NAME(6) = "即印字"
            .CntFP.mcntFPcolBColor(6) = gcolB即印字
            .CntFP.mcntFPcolFColor(6) = gcolF即印字

            .CntFP.mcntFPintF_FUNC(7) = True
            .CntFP.mcntFPstrL_NAME(7) = "F7"
            .CntFP.mcntFPstrB_NAME(7) = "ＰＤＦ"
            .CntFP.mcntFPcolBColor(7) = gcolBＰＤＦ
            .CntFP.mcntFPcolFColor(7) = gcolFＰＤＦ

            .CntFP.mcntFPintF_FUNC(8) = True
            .CntFP.mcntFPstrL_NAME(8) = "F8"
            .CntFP.mcntFPstrB_NAME(8) = "ＣＳＶ"
            .CntFP.mcntFPcolBColor(8) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(8) = gcolFＣＳＶ
            .CntFP.mcntFPintF_FUNC(9) = True
            .CntFP.mcntFPstrL_NAME(9) = "F9"
            .CntFP.mcntFPstrB_NAME(9) = "再表示"
            .CntFP.mcntFPcolBColor(9) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(9) = gcolFＣＳＶ

            '------------------------------
            '   起動ｷｰｾｯﾄ(F31/印刷)
            '------------------------------
            For i = 1 To 24
                .Fkey(i) = .CntFP.mcntFPintF_FUNC(i)
            Next

            .Fkey(1) = True
            .Fkey(3) = True
            .Fkey(5) = False
            .Fkey(6) = False
            .Fkey(7) = False
            .Fkey(8) = True
            .Fkey(9) = False
            .Fkey(12) = False
            ' The key states are applied only after all the overrides, so at the start only F1, F3
            ' and F8 end up on among the keys set here.
            .subFkey_Function()

            'プログレスバーの設定
            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)
            ' Both progress bar values start at zero before the panel is redrawn.
            .CntFP.mcntFPintPbar(0) = 0
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)

            .CntFP.cntsubFP_Disp(1)

            ' The cancel flag is cleared before the dialog opens, so a cancel from an earlier run
            ' cannot carry over.
            .mblnChk_Cancel = False
            'ラジオボタンの初期設定
            .gudtラジオボックス項目Data(1).mblnchkNm1_Chk = True
            .gudtラジオボックス項目Data(3).mblnchkNm1_Chk = True

            '開始日・終了日を設定
            .gudt項目Data(3).mlngInitFrom = Format(Now, "yyyyMMdd")
            .gudt項目Data(3).mlngInitTo = Format(Now, "yyyyMMdd")

            'ファイムおよびデータグリッドの設定
            subMainDataTable_Set()
            subSNAMEDataTable_Set()

            ' ShowDialog blocks until the range screen closes, and only then does the launcher
            ' close itself.
            .ShowDialog()

            ' Mono ignores Close on a disabled form, so the launcher is enabled before it closes.
            Me.Enabled = True
            Me.Close()
        End With

        Exit Sub

    End Sub

    Private Sub subCommand_処理()

    End Sub

#Region "XML 処理 "

    ''' <summary>
    ''' Runs once from Load. The existence step comes first, so that the read into the item data
    ''' that follows has a file to work from.
    ''' </summary>
    Private Sub subXml_画面定義_Read()
        subXML_NoFile() 'XML定義ファイルが無ければ作成する
        subXml_to_項目Data() 'XMLからメモリ(項目Data)へ取得
    End Sub

#End Region


End Class
