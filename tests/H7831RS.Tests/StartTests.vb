Imports Frmプリント範囲予約

Public Class StartTests

    <Fact>
    Public Sub StartShowsTheRangeScreenAndF1SavesTheSettings()
        Dim objProgram As New TestProgram
        ' The operator is stored as "1" before the run. After F1 the saved file holds it as
        ' "00001".
        objProgram.Settings.Xml担当者 = "1"
        objProgram.WriteSettings()

        objProgram.Run(
            Sub(frm As Frmプリント範囲)
                With frm.CntHP
                    ' The header shows the screen title, the program id and a version, then the
                    ' store and operator details in fields 4, 6, 8 and 9.
                    Assert.Equal("予約会計　CSV　出力", .mcntHP_NAME(0))
                    Assert.Equal("H7831RS", .mcntHP_NAME(1))
                    Assert.StartsWith("Ver ", .mcntHP_NAME(2))
                    Assert.Equal({"1", "1", "1", "山田太郎"}, { .mcntHP_NAME(4), .mcntHP_NAME(6), .mcntHP_NAME(8), .mcntHP_NAME(9)})
                End With
                With frm.CntFP
                    Assert.Equal({"終了", "中止", "表示", "即印字", "ＰＤＦ", "ＣＳＶ", "再表示"}, {1, 3, 5, 6, 7, 8, 9}.Select(Function(i) .mcntFPstrB_NAME(i)))
                    ' At start only F1, F3 and F8 are enabled.
                    Assert.Equal({True, True, False, False, False, True, False}, {1, 3, 5, 6, 7, 8, 9}.Select(Function(i) .mcntFPintF_FUNC(i)))
                End With
                Assert.Equal({"1", TestProgram.Day(0), TestProgram.Day(0), "0", "9999", "0", "9999"},
                             {frm.txt店舗From, frm.txt日付From, frm.txt日付To, frm.txtパターンFrom, frm.txtパターンTo, frm.txtタイプFrom, frm.txtタイプTo}.Select(Function(txt) txt.Text))
                Assert.True(frm.txt店舗From.Visible AndAlso frm.txtタイプTo.Visible)
                Assert.True(frm.chk1_1.Checked AndAlso frm.chk1_2.Checked)
                ' Three statuses are ticked at start, and item 1 is 仮予約.
                Assert.Equal({"予約", "仮予約", "確定"}, frm.gFrmステータス選択.lstStatus.CheckedItems.Cast(Of Object).Select(Function(o) CStr(o)))
                ' F1 hides the screen and ends the program, after which the settings are read back
                ' from disk.
                frm.subFkey_Push(1)
                Assert.False(frm.Visible)
            End Sub)

        Dim objSaved As clsCommDB.Xml初期設定Data = TestProgram.ReadSettings()
        Assert.Equal("00001", objSaved.Xml担当者)
        Assert.Equal("1", objSaved.Xml担当Level)
    End Sub

    <Fact>
    Public Sub StartStopsWithoutSettingsOrDatabase()
        ' A new folder under the temp path holds no settings file, so pfc共通開始 returns False.
        Dim objCommDB As New clsCommDB.clsCommDB With {.mstrPATH = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N"))}
        Assert.False(objCommDB.pfc共通開始(Nothing))

        ' Creating a TestProgram writes the settings file under StartupPath, which lets pfc共通開始
        ' succeed there.
        Dim objProgram As New TestProgram
        objCommDB.mstrPATH = Application.StartupPath
        Assert.True(objCommDB.pfc共通開始(Nothing))
        ' The database path points at a new file name under the temp path, and pfcDBOpen returns
        ' False.
        objCommDB.Xml初期設定.Xmlオラクル = "Data Source=" & Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".db")
        Assert.False(objCommDB.pfcDBOpen())
    End Sub
End Class
