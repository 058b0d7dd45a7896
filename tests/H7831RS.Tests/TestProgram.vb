Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports System.Xml.Serialization
Imports Frmプリント範囲予約
Imports Mono.Data.Sqlite

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program as its Sub Main does, on a database made from the schema and the sample data
''' and with settings that point at it and at a folder of the test's own.
''' </summary>
Friend Class TestProgram
    Friend Shared ReadOnly ProgramFolder As String = AppDomain.CurrentDomain.BaseDirectory
    ''' <summary>The settings file where the program looks for it: under the folder it was started from, here the test host's.</summary>
    Friend Shared ReadOnly IniFile As String = Path.Combine(Application.StartupPath, "INI", "初期設定.xml")
    Friend ReadOnly WorkFolder As String = Path.Combine(Path.GetTempPath(), "H7831RS_" & Guid.NewGuid.ToString("N"))
    Friend ReadOnly Settings As clsCommDB.Xml初期設定Data

    Friend Sub New()
        Directory.CreateDirectory(WorkFolder)
        Dim strDB As String = Path.Combine(WorkFolder, "H7831RS.db")
        Using cnn As New SqliteConnection("Data Source=" & strDB)
            cnn.Open()
            Using cmd As SqliteCommand = cnn.CreateCommand()
                cmd.CommandText = File.ReadAllText(Path.Combine(ProgramFolder, "DB", "H7831RS.sql")) & File.ReadAllText(Path.Combine(ProgramFolder, "sample.sql"))
                cmd.ExecuteNonQuery()
            End Using
        End Using
        Settings = ReadSettings(Path.Combine(ProgramFolder, "INI", "初期設定.xml"))
        Settings.Xmlオラクル = "Data Source=" & strDB
        Settings.XmlCSV_WRITE_PATH = WorkFolder
        Settings.XmlCSV_WRITE_Last = "0"
        Settings.XmlLOG_PATH = WorkFolder
        WriteSettings()
    End Sub

    Friend Shared Function ReadSettings(Optional ByVal strFile As String = Nothing) As clsCommDB.Xml初期設定Data
        Using stm As New FileStream(If(strFile, IniFile), FileMode.Open)
            Return CType(New XmlSerializer(GetType(clsCommDB.Xml初期設定Data)).Deserialize(stm), clsCommDB.Xml初期設定Data)
        End Using
    End Function

    Friend Sub WriteSettings()
        Directory.CreateDirectory(Path.GetDirectoryName(IniFile))
        Using stm As New FileStream(IniFile, FileMode.Create)
            Dim objSerializer As New XmlSerializer(GetType(clsCommDB.Xml初期設定Data))
            objSerializer.Serialize(stm, Settings)
        End Using
    End Sub

    ''' <summary>The day the tests run on, as the range screen writes it.</summary>
    Friend Shared Function Day(ByVal intOffset As Integer) As String
        Return Format(Date.Today.AddDays(intOffset), "yyyy/MM/dd")
    End Function

    ''' <summary>
    ''' Starts the program on a thread of its own; act works on the range screen once it is shown,
    ''' then F1 ends the program unless act ended it. Returns when the program has ended.
    ''' </summary>
    Friend Sub Run(ByVal act As Action(Of Frmプリント範囲))
        'Sub Main leaves the module's objects released, so each run starts from new ones
        gobjCommDB = New clsCommDB.clsCommDB
        gobjSname = New clsSNAME.clsSNAME
        gFrmMs_Get = New FrmMaster_Get_Rs.FrmMaster_Get
        gFrmプリント範囲 = New Frmプリント範囲
        gobj画面 = New cls画面.mcls画面
        gdtbMain = New DataTable
        gdtbSNAME = New DataTable

        Dim frmRange As Frmプリント範囲 = gFrmプリント範囲
        Dim expFailed As Exception = Nothing
        AddHandler frmRange.Shown, Sub() frmRange.BeginInvoke(
            Sub()
                Try
                    act(frmRange)
                Catch exp As Exception
                    expFailed = exp
                End Try
                If frmRange.Visible Then frmRange.subFkey_Push(1)
            End Sub)
        Dim thrProgram As New Thread(AddressOf mFrmH7831RS.Main)
        thrProgram.SetApartmentState(ApartmentState.STA)
        thrProgram.Start()
        Assert.True(thrProgram.Join(TimeSpan.FromSeconds(30)), "the program did not end")
        If expFailed IsNot Nothing Then ExceptionDispatchInfo.Capture(expFailed).Throw()
    End Sub

    ''' <summary>The text of a message in the message table.</summary>
    Friend Shared Function Message(ByVal intNo As Integer) As String
        gobjCommDB.FncGET_MSG(intNo, intNo)
        Return gobjCommDB.mstrMsg_1
    End Function

    ''' <summary>The fields of a CSV line, a quoted field read as one.</summary>
    Friend Shared Function CsvFields(ByVal strLine As String) As String()
        Using objParser As New FileIO.TextFieldParser(New StringReader(strLine)) With {.Delimiters = {","}, .TrimWhiteSpace = False}
            Return objParser.ReadFields()
        End Using
    End Function

    ''' <summary>The lines of a CSV file the program wrote, read as Shift_JIS.</summary>
    Friend Function CsvLines(ByVal strKind As String) As String()
        Return File.ReadAllLines(Path.Combine(WorkFolder, "予約会計CSV出力_H7831RS（" & strKind & "）.csv"), Text.Encoding.GetEncoding("Shift_JIS"))
    End Function
End Class

''' <summary>
''' Answers the program's message boxes with OK and its save dialogs with the given answers in
''' turn (True saves under the offered name, a name saves under that name, False cancels), and
''' notes what each one said.
''' Made on the program's thread, while the range screen is shown.
''' </summary>
Friend Class Dialogs
    Implements IDisposable

    Friend ReadOnly Seen As New List(Of String)
    Private ReadOnly mqueSave As Queue(Of Object)
    Private WithEvents mtmrLook As New System.Windows.Forms.Timer With {.Interval = 100}

    Friend Sub New(ByVal ParamArray objSave() As Object)
        mqueSave = New Queue(Of Object)(objSave)
        mtmrLook.Start()
    End Sub

    Private Sub mtmrLook_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mtmrLook.Tick
        For Each frmOpen As Form In Application.OpenForms.Cast(Of Form).ToArray()
            Select Case frmOpen.GetType.Name
                Case "MessageBoxForm"
                    Seen.Add(CStr(frmOpen.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frmOpen)))
                    frmOpen.AcceptButton.PerformClick()
                Case "DialogForm"
                    Seen.Add(frmOpen.Text)
                    Dim objAnswer As Object = mqueSave.Dequeue()
                    If TypeOf objAnswer Is String Then
                        FncControls(frmOpen).OfType(Of ComboBox).First(Function(cbo) cbo.DropDownStyle = ComboBoxStyle.DropDown).Text = CStr(objAnswer)
                        objAnswer = True
                    End If
                    If CBool(objAnswer) Then frmOpen.AcceptButton.PerformClick() Else frmOpen.CancelButton.PerformClick()
            End Select
        Next
    End Sub

    Private Shared Function FncControls(ByVal ctlParent As Control) As IEnumerable(Of Control)
        Return ctlParent.Controls.Cast(Of Control).SelectMany(Function(ctl) {ctl}.Concat(FncControls(ctl)))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        mtmrLook.Dispose()
    End Sub
End Class
