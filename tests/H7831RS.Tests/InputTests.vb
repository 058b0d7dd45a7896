Imports Frmプリント範囲予約
Imports Mono.Data.Sqlite

''' <summary>
''' Every test here works on a fresh program, and most of them drive the range screen only through
''' focus changes and function keys.
''' </summary>
Public Class InputTests

    <Fact>
    Public Sub F8WithAWrongBoxShowsMessage17AndWritesNothing()
        Dim objProgram As New TestProgram
        objProgram.Run(
            Sub(frm As Frmプリント範囲)
                Using objDialogs As New Dialogs()
                    ' An empty store box fails the check run by F8. The error flag turns on and
                    ' message 17 appears in the footer rather than in a box.
                    frm.txt店舗From.Text = ""
                    frm.subFkey_Push(8)
                    Assert.True(frm.mblnERR_On)
                    Assert.Equal(TestProgram.Message(17), frm.CntFP.mcntFPstrMsg)

                    frm.txt店舗From.Text = "1"
                    ' Month 13 and day 40 make the date invalid, so the check still fails after
                    ' the store box is put right.
                    frm.txt日付To.Text = "2026/13/40"
                    frm.subFkey_Push(8)
                    Assert.Equal(TestProgram.Message(17), frm.CntFP.mcntFPstrMsg)
                    ' Neither failed F8 opened a dialog or a message box.
                    Assert.Empty(objDialogs.Seen)
                End Using
                ' gdtbMain stays empty, which shows the load never ran.
                Assert.Equal(0, gdtbMain.Rows.Count)

                'a corrected box clears the error when the cursor leaves it
                frm.txt日付To.Focus()
                ' The box already has the cursor, so the next focus change is what runs its check.
                frm.txt日付To.Text = TestProgram.Day(0)
                ' Leaving the corrected date box is what clears the error flag; no key is pressed.
                frm.txt店舗From.Focus()
                Assert.False(frm.mblnERR_On)
            End Sub)
        Assert.Empty(Directory.GetFiles(objProgram.WorkFolder, "*.csv"))
    End Sub

    <Fact>
    Public Sub LeavingAWrongBoxShowsItsGuide()
        Dim objProgram As New TestProgram
        objProgram.Run(
            Sub(frm As Frmプリント範囲)
                ' The cursor must be in the type box before it gets "x". Leaving the box then
                ' shows that box's own guide text rather than message 17.
                frm.txtタイプFrom.Focus()
                frm.txtタイプFrom.Text = "x"
                frm.txt店舗From.Focus()
                Assert.True(frm.mblnERR_On)
                Assert.Equal("タイプを設定してください。", frm.CntFP.mcntFPstrMsg)
            End Sub)
    End Sub

    <Fact>
    Public Sub F3PutsBackTheInitialValues()
        Dim objProgram As New TestProgram
        objProgram.Run(
            Sub(frm As Frmプリント範囲)
                ' Each box gets the cursor before it is edited, so every change is checked when
                ' the cursor moves on.
                frm.txt店舗From.Focus()
                frm.txt店舗From.Text = "2"
                frm.txt日付From.Text = "2026/13/40"
                frm.txtパターンTo.Focus()
                frm.txtパターンTo.Text = "5"
                ' The bad date makes F8 fail, which turns on the error flag that F3 must clear.
                frm.subFkey_Push(8)
                Assert.True(frm.mblnERR_On)

                ' F3 restores the same values the screen starts with, turns the error flag off and
                ' puts the cursor back in the store box.
                frm.subFkey_Push(3)
                Assert.Equal({"1", TestProgram.Day(0), TestProgram.Day(0), "0", "9999"},
                             {frm.txt店舗From, frm.txt日付From, frm.txt日付To, frm.txtパターンFrom, frm.txtパターンTo}.Select(Function(txt) txt.Text))
                Assert.False(frm.mblnERR_On)
                Assert.Same(frm.txt店舗From, frm.ActiveControl)
            End Sub)
    End Sub

    <Fact>
    Public Sub BoxesTakeNoMoreBytesThanTheirLimit()
        Dim objProgram As New TestProgram
        objProgram.Run(
            Sub(frm As Frmプリント範囲)
                ' The pattern box takes at most four characters of this input, so the fifth is
                ' dropped.
                frm.txtパターンFrom.Text = "12345"
                Assert.Equal("1234", frm.txtパターンFrom.Text)
                ' Only two of the three kana are kept, because the limit counts bytes, not
                ' characters.
                frm.txt店舗From.Text = "あいう"
                Assert.Equal("あい", frm.txt店舗From.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub PatternTypeAndStatusNarrowTheExport()
        ' Each call runs a whole program on its own fresh database, so the status change made in
        ' the last case cannot reach the others. It returns the booking numbers in the order they
        ' were exported.
        Dim Export As Func(Of Action(Of Frmプリント範囲), IEnumerable(Of String)) =
            Function(narrow)
                Dim objProgram As New TestProgram
                objProgram.Run(
                    Sub(frm As Frmプリント範囲)
                        frm.txt日付From.Text = TestProgram.Day(-1)
                        frm.txt日付To.Text = TestProgram.Day(1)
                        ' Only the booking output is ticked, so the single True answer covers the
                        ' one save dialog.
                        frm.chk1_2.Checked = False
                        narrow(frm)
                        Using objDialogs As New Dialogs(True)
                            frm.subFkey_Push(8)
                        End Using
                    End Sub)
                ' Splitting on plain commas is enough here because only column 2 is read.
                Return objProgram.CsvLines("予約").Skip(3).Select(Function(l) l.Split(","c)(2)).ToArray()
            End Function

        ' With the pattern range ending at 1, only 1005 and 1001 remain.
        Assert.Equal({"1005", "1001"}, Export(Sub(frm) frm.txtパターンTo.Text = "1"))
        Assert.Equal({"1005", "1002"}, Export(Sub(frm)
                                                  frm.txtタイプFrom.Text = "2"
                                                  frm.txtタイプTo.Text = "2"
                                              End Sub))
        ' Unticking item 1 of the status list drops booking 1002.
        Assert.Equal({"1005", "1001", "1003", "1004"}, Export(Sub(frm) frm.gFrmステータス選択.lstStatus.SetItemChecked(1, False)))
        'status 0 is none of the selected statuses
        Assert.Equal({"1005", "1002", "1003", "1004"}, Export(
            Sub(frm)
                ' The database is changed inside narrow, before F8, so the export reads the new
                ' status. The connection string comes from the program's settings, which point at
                ' this test's database.
                Using cnn As New SqliteConnection(gobjCommDB.Xml初期設定.Xmlオラクル), cmd As New SqliteCommand("UPDATE YOYAMAIN SET STATUS = 0 WHERE SEQ = 1001", cnn)
                    cnn.Open()
                    cmd.ExecuteNonQuery()
                End Using
            End Sub))
    End Sub
End Class
