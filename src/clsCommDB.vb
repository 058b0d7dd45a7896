Imports System.IO
Imports System.Text
Imports System.Xml.Serialization
Imports Oracle.DataAccess.Client

Namespace Global.clsCommDB

    ''' <summary>共通設定。プログラムのフォルダーの INI\初期設定.xml に置く。項目はすべて文字列。</summary>
    Public Class Xml初期設定Data
        Public Xml会社 As String
        Public Xml店舗 As String
        Public Xml名称 As String
        Public Xml端末 As String
        Public Xml端末名称 As String
        Public Xml担当者 As String
        Public Xml複数起動 As String
        ''' <summary>データベースの接続文字列</summary>
        Public Xmlオラクル As String
        Public XmlCSV_READ_PATH As String
        Public XmlCSV_READ_PATHLast As String
        Public XmlCSV_READ_Last As String
        Public XmlCSV_WRITE_PATH As String
        Public XmlCSV_WRITE_PATHLast As String
        ''' <summary>1: ＣＳＶの保存先に前回のフォルダーを使う</summary>
        Public XmlCSV_WRITE_Last As String
        Public XmlEXCEL_PATH As String
        Public XmlPDF_PATH As String
        ''' <summary>ログのフォルダー（プログラムのフォルダーから）とファイル名</summary>
        Public XmlLOG_PATH As String
        Public XmlLOG As String
        Public Xml端末Level As String
        Public Xml担当Level As String
        Public XmlメンテMode As String
        Public Xml実行チェック As String
        Public XmlSuperPassWord As String
        Public XmlPrintNo As String
        Public Xml検索 As String
        Public Xml処理店舗 As String
        Public Xmlプリンター As String
        Public Xml週開始曜日 As String
        Public Xml下代表示 As String
        Public XmlTotalPage As String
        ''' <summary>画面の幅（ピクセル）</summary>
        Public Xml画面解像度 As String
    End Class

    ''' <summary>
    ''' 共通処理: 設定の読込と保存、データベース接続、ログ、メッセージ、ＣＳＶ書出し、文書管理連番。
    ''' </summary>
    Public Class clsCommDB
        ''' <summary>
        ''' Joined to mstrPATH by plain concatenation, both when pfc共通開始 reads the settings and when
        ''' psb共通終了 writes them back, so both use the same file.
        ''' </summary>
        Const cstrIni_File As String = "\INI\初期設定.xml"
        Private Shared ReadOnly Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")
        ''' <summary>
        ''' Built once per instance and used for both Deserialize and Serialize, so the file is
        ''' written back in the layout it was read in.
        ''' </summary>
        Private ReadOnly mobjSerializer As New XmlSerializer(GetType(Xml初期設定Data))

        ''' <summary>
        ''' Base folder for the settings file and the log; set it before calling pfc共通開始, psb共通終了 or
        ''' psbログ出力.
        ''' </summary>
        Public mstrPATH As String
        Public Xml初期設定 As New Xml初期設定Data
        ''' <summary>
        ''' Starts unopened. pfcDBOpen replaces it, and pfcSQL_Read and pfcGetPrintSEQ_999 use
        ''' whatever object it holds, so a successful pfcDBOpen must come first.
        ''' </summary>
        Public mcnnMate As New OracleConnection
        Public mintSYSDATE As Integer
        Public mintSYSDATE_Time As Integer
        Public mstrMsg_1 As String
        Public mintPrintSEQ_999 As Integer

        'ＣＳＶ書出し: 保存ダイアログの題名・フォルダー・ファイル名・種類、選ばれたファイルと結果
        Public mstrCSV_Write_Title As String
        Public mstrCSV_Write_Path As String
        Public mstrCSV_Write_Name As String
        Public mstrCSV_Write_Filter As String
        Public mstrCSV_Write_Filter_Chk As String
        Public mstrCSV_Write_File_Name As String
        ''' <summary>0 保存, 1 取消, 2 拡張子違い, 9 失敗</summary>
        Public mintCSV_Write_Status As Integer

        ''' <summary>共通設定を読む。読めなければ False。</summary>
        Public Function pfc共通開始(ByVal objOwner As Form) As Boolean
            Try
                ' A missing file or one that does not deserialize ends in the Catch. The
                ' assignment is then skipped, so Xml初期設定 keeps its earlier value.
                Using stmIni As New FileStream(mstrPATH & cstrIni_File, FileMode.Open)
                    Xml初期設定 = CType(mobjSerializer.Deserialize(stmIni), Xml初期設定Data)
                End Using
                Return True
            Catch exp As Exception
                Return False
            End Try
        End Function

        ''' <summary>設定の接続文字列でデータベースを開く。開けなければ False。</summary>
        Public Function pfcDBOpen() As Boolean
            Try
                ' The connection string comes from the settings, so pfc共通開始 must have succeeded
                ' first. A bad string and a failed Open both return False.
                mcnnMate = New OracleConnection(Xml初期設定.Xmlオラクル)
                mcnnMate.Open()
                Return True
            Catch exp As Exception
                Return False
            End Try
        End Function

        Public Sub pfcGetSysdate()
            ' yyyyMMdd packs the date into an eight-digit number that sorts in date order. For the
            ' time, CInt drops leading zeros, so 09:05:07 becomes 90507.
            mintSYSDATE = CInt(Format(Now, "yyyyMMdd"))
            mintSYSDATE_Time = CInt(Format(Now, "HHmmss"))
        End Sub

        ''' <summary>共通設定を書き戻す。</summary>
        Public Sub psb共通終了()
            ' FileMode.Create empties the existing file before writing, and nothing here catches
            ' errors, so a failure reaches the caller.
            Using stmIni As New FileStream(mstrPATH & cstrIni_File, FileMode.Create)
                mobjSerializer.Serialize(stmIni, Xml初期設定)
            End Using
        End Sub

        Public Sub psbログ出力(ByVal strMsg As String)
            ' CreateDirectory does nothing when the folder already exists, so every call can run
            ' it. Errors here and in the append are not caught.
            Dim strDir As String = Path.Combine(mstrPATH, Xml初期設定.XmlLOG_PATH)
            Directory.CreateDirectory(strDir)
            File.AppendAllText(Path.Combine(strDir, Xml初期設定.XmlLOG), Format(Now, "yyyy/MM/dd HH:mm:ss") & "," & strMsg & vbNewLine, Shift_JIS)
        End Sub

        Public Sub psbログ出力ERR(ByVal strPGMID As String, ByVal strSQL As String, ByVal exp As Exception)
            ' Line breaks in the SQL become spaces so each entry stays on one log line, as
            ' timestamp,ERR,PGMID,SQL,message. When exp is Nothing, the message part is left off.
            psbログ出力("ERR," & strPGMID & "," & Replace(strSQL, vbNewLine, " ") & If(exp Is Nothing, "", "," & exp.Message))
        End Sub

        ''' <summary>メッセージ番号 intFrom から intTo の最初の文を mstrMsg_1 に取る。無ければ False。</summary>
        Public Function FncGET_MSG(ByVal intFrom As Integer, ByVal intTo As Integer) As Boolean
            ' BETWEEN includes both ends and ORDER BY makes the lowest number win, so
            ' FncGET_MSG(20, 20) reads message 20 alone. An intFrom above intTo finds no rows and
            ' returns False.
            Dim dtbMsg As DataTable = pfcSQL_Read("SELECT MSG FROM MSGTBL WHERE MSG_NO BETWEEN :MSG_FROM AND :MSG_TO ORDER BY MSG_NO",
                                                  New OracleParameter("MSG_FROM", intFrom), New OracleParameter("MSG_TO", intTo))
            If dtbMsg.Rows.Count = 0 Then Return False
            mstrMsg_1 = CStr(dtbMsg.Rows(0)("MSG"))
            Return True
        End Function

        ''' <summary>パラメータ付きの SELECT を実行し、結果を表で返す。</summary>
        Public Function pfcSQL_Read(ByVal strSQL As String, ByVal ParamArray prmValue() As OracleParameter) As DataTable
            ' ODP.NET binds parameters by position unless BindByName is set, so prmValue must
            ' follow the order of the placeholders in strSQL.
            Dim cmdRead As New OracleCommand With {.Connection = mcnnMate, .CommandText = strSQL}
            cmdRead.Parameters.AddRange(prmValue)
            Dim dtbRead As New DataTable
            dtbRead.Load(cmdRead.ExecuteReader)
            Return dtbRead
        End Function

        ''' <summary>コード :CD で引いたマスターの行。無ければ Nothing。</summary>
        Public Function pfcMaster_Row(ByVal strSQL As String, ByVal lngCD As Long) As DataRow
            ' strSQL must hold one :CD placeholder. When several rows match, only the first is
            ' used.
            Dim dtbMaster As DataTable = pfcSQL_Read(strSQL, New OracleParameter("CD", lngCD))
            If dtbMaster.Rows.Count = 0 Then Return Nothing
            Return dtbMaster.Rows(0)
        End Function

        ''' <summary>コード :CD で引くマスターの名称（最初の列）。無ければ空。</summary>
        Public Function pfcName_Get(ByVal strSQL As String, ByVal lngCD As Long) As String
            Dim drwMaster As DataRow = pfcMaster_Row(strSQL, lngCD)
            If drwMaster Is Nothing Then Return ""
            Return CStr(drwMaster(0))
        End Function

        ''' <summary>保存ダイアログでＣＳＶ（ＰＤＦ）の書出し先を選ぶ。</summary>
        Public Sub pfcCSV_Write_Main()
            Try
                ' A Filter that is not in the dialog's text|pattern form throws when it is set,
                ' which ends in status 9.
                Using dlgSave As New SaveFileDialog With {.Title = mstrCSV_Write_Title, .InitialDirectory = mstrCSV_Write_Path,
                                                          .FileName = mstrCSV_Write_Name, .Filter = mstrCSV_Write_Filter}
                    ' On cancel, mstrCSV_Write_File_Name keeps its earlier value.
                    If dlgSave.ShowDialog() <> DialogResult.OK Then
                        mintCSV_Write_Status = 1
                        Exit Sub
                    End If
                    mstrCSV_Write_File_Name = dlgSave.FileName
                    mstrCSV_Write_Path = Path.GetDirectoryName(dlgSave.FileName)
                    ' The extension test ignores case. With Filter_Chk .csv, DATA.CSV gives 0 and
                    ' data.txt gives 2, and the file name is kept in both cases.
                    mintCSV_Write_Status = If(dlgSave.FileName.ToUpper.EndsWith(mstrCSV_Write_Filter_Chk.ToUpper), 0, 2)
                End Using
            Catch exp As Exception
                mintCSV_Write_Status = 9
            End Try
        End Sub

        ''' <summary>ＣＳＶの一項目。カンマ、引用符、改行を含む文字列は引用符で囲む（中の引用符は二つにする）。</summary>
        Public Function pfcCSV_Item(ByVal strItem As String) As String
            ' For example, a,b is written inside quotes as "a,b", and 5"x becomes "5""x". Text
            ' without these characters passes unchanged.
            If strItem.IndexOfAny({","c, """"c, ControlChars.Cr, ControlChars.Lf}) < 0 Then Return strItem
            Return """" & strItem.Replace("""", """""") & """"
        End Function

        ''' <summary>選ばれたファイルに一行を Shift_JIS で書く。blnAppend が False なら新しいファイルにする。</summary>
        Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strLine As String) As Boolean
            Try
                ' The file is opened and closed for each line. blnAppend False truncates the file,
                ' while True appends and creates the file when it is missing.
                Using swCSV As New StreamWriter(mstrCSV_Write_File_Name, blnAppend, Shift_JIS)
                    swCSV.WriteLine(strLine)
                End Using
                Return True
            Catch exp As Exception
                ' The file name goes in the SQL slot of the log entry.
                psbログ出力ERR(strPGMID, mstrCSV_Write_File_Name, exp)
                Return False
            End Try
        End Function

        ''' <summary>次の文書管理連番（採番 999）を mintPrintSEQ_999 に取る。</summary>
        Public Sub pfcGetPrintSEQ_999()
            ' The increment runs before the read on the same connection, so the read sees the new
            ' value: SEQ 41 becomes 42, and 42 is returned.
            Dim cmdSeq As New OracleCommand With {.Connection = mcnnMate, .CommandText = "UPDATE SAIBAN SET SEQ = SEQ + 1 WHERE SAIBAN_NO = :SAIBAN_NO"}
            cmdSeq.Parameters.Add(New OracleParameter("SAIBAN_NO", 999))
            cmdSeq.ExecuteNonQuery()
            ' If there is no SAIBAN row 999, the update changes nothing and Rows(0) throws.
            mintPrintSEQ_999 = CInt(pfcSQL_Read("SELECT SEQ FROM SAIBAN WHERE SAIBAN_NO = :SAIBAN_NO", New OracleParameter("SAIBAN_NO", 999)).Rows(0)("SEQ"))
        End Sub
    End Class

End Namespace
