Imports Frmプリント範囲予約

''' <summary>
''' Each test builds its own TestProgram, so the database, the settings file and the work folder are
''' fresh, and any CSV file found afterwards can only come from that test's run.
''' </summary>
Public Class CsvTests

    ''' <summary>Store 1 from yesterday to tomorrow, as typed into the range screen.</summary>
    Private Shared Sub SetThreeDays(ByVal frm As Frmプリント範囲)
        ' Both dates are counted from today through TestProgram.Day, so the range covers the same
        ' bookings whatever day the tests run on.
        frm.txt日付From.Text = TestProgram.Day(-1)
        frm.txt日付To.Text = TestProgram.Day(1)
    End Sub

    <Fact>
    Public Sub F8WritesTheBookingAndAccountFiles()
        Dim objProgram As New TestProgram
        objProgram.Run(
            Sub(frm As Frmプリント範囲)
                SetThreeDays(frm)
                ' Both save answers are True, so each dialog is accepted under the name it offers.
                ' There is one dialog for each ticked output type, and that is why the same title
                ' is noted twice.
                Using objDialogs As New Dialogs(True, True)
                    frm.subFkey_Push(8)
                    Assert.Equal({"予約会計CSV出力ＣＳＶ書出し", "予約会計CSV出力ＣＳＶ書出し"}, objDialogs.Seen)
                End Using
                ' Message 27 is checked in the footer and not in Seen, so apart from the two save
                ' dialogs no box opened.
                Assert.Equal(TestProgram.Message(27), frm.CntFP.mcntFPstrMsg)
                'both ticked output types are noted
                Assert.True(gblnChk1_Flag1 AndAlso gblnChk1_Flag2)
            End Sub)

        Dim strBooking() As String = objProgram.CsvLines("予約")
        Assert.Equal("予約会計CSV出力(H7831RS)", strBooking(0))
        ' The header is split on plain commas because none of its names holds one. Data rows go
        ' through CsvFields so that quoted fields stay whole.
        Dim strHeader() As String = strBooking(2).Split(","c)
        Assert.Equal(94, strHeader.Length)
        Assert.Equal({"店舗", "利用日", "予約番号"}, strHeader.Take(3))
        Assert.Equal("変更時間", strHeader(92))
        'sorted by store, date and sequence: deleted 1006, next week's 1007 and store 2's 2001 are left out
        Dim strRows()() As String = strBooking.Skip(3).Select(AddressOf TestProgram.CsvFields).ToArray()
        ' Column 2 is the booking number, so this pins both which bookings are exported and their
        ' order.
        Assert.Equal({"1005", "1001", "1002", "1003", "1004"}, strRows.Select(Function(r) r(2)))
        Assert.All(strRows, Sub(r) Assert.Equal(94, r.Length))
        ' Index 1 is booking 1001, because 1005 sorts ahead of it.
        Dim strRow1001() As String = strRows(1)
        Assert.Equal({"本店", TestProgram.Day(0), "1001", "団体予約", "1", "11:30"}, strRow1001.Take(6))
        Assert.Equal({"日本旅行社", "100", "東京都", "13"}, strRow1001.Skip(8).Take(4))
        Assert.Equal({"団体", "1", "昼食", "1", "大広間", "山の宿"}, strRow1001.Skip(25).Take(6))
        Assert.Equal({"会席コース", "10"}, strRow1001.Skip(43).Take(2))
        Assert.Equal({"中央観光バス", "2", "7", "鈴木一郎"}, strRow1001.Skip(81).Take(4))
        ' Skip(87) takes the last seven of the 94 columns, 87 through 93. Column 92 is the
        ' header's 変更時間, and the final column is empty for this booking.
        Assert.Equal({"山田太郎", "1", "電話", "1", TestProgram.Day(0), "10:15:00", ""}, strRow1001.Skip(87))
        'a note holding a comma stays one field
        Assert.Equal({"備考", "子供２名,大人２名"}, {strHeader(41), strRows(2)(41)})

        Dim strAccount() As String = objProgram.CsvLines("会計")
        Assert.Equal(209, strAccount(2).Split(","c).Length)
        Dim strAccRows()() As String = strAccount.Skip(3).Select(AddressOf TestProgram.CsvFields).ToArray()
        Assert.All(strAccRows, Sub(r) Assert.Equal(209, r.Length))
        ' Account rows follow the same booking order. Here column 0 is the store and column 1 the
        ' booking number.
        Assert.Equal({"本店", "1001", "10", "25", "5000", "125000"}, strAccRows(1).Take(6))
        'booking 1002 has no billing rows: its billing columns hold zeros
        Assert.Equal("1002", strAccRows(2)(1))
        ' Skip(2).Take(96) covers columns 2 through 97, all of which must read "0".
        Assert.All(strAccRows(2).Skip(2).Take(96), Sub(f) Assert.Equal("0", f))
        ' Field 194 holds a comma, so it only survives as one field because CsvFields reads quoted
        ' fields whole.
        Assert.Equal("請求書払い,月末締め", strAccRows(3)(194))

        ' The settings file is read back from disk, which shows that the program stored the folder
        ' it saved into, the work folder set up by TestProgram.
        Assert.Equal(objProgram.WorkFolder, TestProgram.ReadSettings().XmlCSV_WRITE_PATHLast)
    End Sub

    <Fact>
    Public Sub F8WithoutBookingsShowsMessage15AndReturnsToTheStore()
        Dim objProgram As New TestProgram
        objProgram.Run(
            Sub(frm As Frmプリント範囲)
                ' No sample booking falls in January 2000, so F8 stops before any save dialog.
                frm.txt日付From.Text = "2000/01/01"
                frm.txt日付To.Text = "2000/01/31"
                ' The cursor is moved off the store box first, so the ActiveControl check
                ' afterwards shows that the program put it back there.
                frm.txtパターンFrom.Focus()
                ' No save answers are queued, so the test expects the message box alone.
                Using objDialogs As New Dialogs()
                    frm.subFkey_Push(8)
                    Assert.Equal({TestProgram.Message(15)}, objDialogs.Seen)
                End Using
                Assert.Same(frm.txt店舗From, frm.ActiveControl)
            End Sub)
        Assert.Empty(Directory.GetFiles(objProgram.WorkFolder, "*.csv"))
    End Sub

    <Fact>
    Public Sub F8WithNoOutputTypeLoadsAndShowsMessage19()
        Dim objProgram As New TestProgram
        objProgram.Run(
            Sub(frm As Frmプリント範囲)
                SetThreeDays(frm)
                ' With both output types unticked, F8 still loads the rows but writes no file.
                frm.chk1_1.Checked = False
                frm.chk1_2.Checked = False
                Using objDialogs As New Dialogs()
                    frm.subFkey_Push(8)
                    Assert.Equal({TestProgram.Message(19)}, objDialogs.Seen)
                End Using
                ' Five rows matches the five bookings exported for the same range in the first
                ' test.
                Assert.Equal(5, gdtbMain.Rows.Count)
            End Sub)
        Assert.Empty(Directory.GetFiles(objProgram.WorkFolder, "*.csv"))
    End Sub

    <Fact>
    Public Sub SavingUnderAnotherKindOfFileShowsMessage22()
        Dim objProgram As New TestProgram
        objProgram.Run(
            Sub(frm As Frmプリント範囲)
                ' Only the booking output stays ticked, so exactly one save dialog opens.
                frm.chk1_2.Checked = False
                ' A string answer is typed into the dialog's editable combo box before it is
                ' accepted. A .txt name is refused with message 22.
                Using objDialogs As New Dialogs("予約.txt")
                    frm.subFkey_Push(8)
                End Using
                Assert.Equal(TestProgram.Message(22), frm.CntFP.mcntFPstrMsg)
            End Sub)
        ' The pattern matches any file starting with 予約, so neither the typed name nor a CSV name
        ' was written.
        Assert.Empty(Directory.GetFiles(objProgram.WorkFolder, "予約*"))
    End Sub

    <Fact>
    Public Sub CancellingTheSaveDialogShowsMessage21()
        Dim objProgram As New TestProgram
        objProgram.Run(
            Sub(frm As Frmプリント範囲)
                frm.chk1_2.Checked = False
                ' False presses Cancel, and the dialog's title is the only entry in Seen.
                Using objDialogs As New Dialogs(False)
                    frm.subFkey_Push(8)
                    Assert.Single(objDialogs.Seen)
                End Using
                Assert.Equal(TestProgram.Message(21), frm.CntFP.mcntFPstrMsg)
            End Sub)
        Assert.Empty(Directory.GetFiles(objProgram.WorkFolder, "*.csv"))
    End Sub
End Class
