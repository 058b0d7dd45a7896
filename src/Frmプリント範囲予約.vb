Imports System.Globalization
Imports Oracle.DataAccess.Client

Namespace Global.Frmプリント範囲予約

    ''' <summary>画面定義の項目（0 タイトル, 1–9 入力項目）。</summary>
    Public Structure udt項目Data
        ''' <summary>
        ''' For items 1–9, Load trims this and shows it as a right-aligned label ending 10 pixels
        ''' left of the item's field or button.
        ''' </summary>
        Public mstrName As String
        ''' <summary>0 表示しない, 1 入力欄, 10 ステータス選択</summary>
        Public mintFlag As Integer
        ''' <summary>1 日付 (yyyy/MM/dd), 3 数値</summary>
        Public mintKey As Integer
        ''' <summary>
        ''' Left edge of the From field or status button; the label goes at mintPosX − 190 with
        ''' width 180, so mintPosX 300 puts the label at 110–290.
        ''' </summary>
        Public mintPosX As Integer
        ''' <summary>
        ''' Top of the field; labels sit 3 pixels lower to line up with the field's text.
        ''' </summary>
        Public mintPosY As Integer
        ''' <summary>
        ''' Base of the tab order: the From field gets mintIndex × 2 and the To field mintIndex × 2
        ''' + 1, so distinct indexes keep each From and To pair adjacent.
        ''' </summary>
        Public mintIndex As Integer
        ''' <summary>
        ''' Only the value 1 makes the fields tab stops; any other value leaves them out of both Tab
        ''' and Enter movement.
        ''' </summary>
        Public mintTabStop As Integer
        Public mintHome As Integer
        Public mintOrder As Integer
        Public mintNoteFlag As Integer
        Public mstrNoteContents As String
        ''' <summary>1 なら To の入力欄も置く</summary>
        Public mintToTxtFlag As Integer
        ''' <summary>
        ''' Initial text used only for item 6, which shows it as-is without any formatting.
        ''' </summary>
        Public mstrInitFrom As String
        Public mstrInitTo As String
        ''' <summary>
        ''' Initial value for every item except 6: with Key 1 it is formatted as 0000/00/00, so 1234
        ''' becomes 0000/12/34; otherwise it is shown as plain digits.
        ''' </summary>
        Public mlngInitFrom As Long
        Public mlngInitTo As Long
        ''' <summary>
        ''' Byte limit handed to NnsTextBox, which also fixes the width at limit × 10 + 16 pixels,
        ''' so 8 bytes gives 96 pixels.
        ''' </summary>
        Public mintNnsMaxByte As Integer
        Public mintCopyFlag As Integer
        ''' <summary>入力の案内</summary>
        Public mstrMemo1 As String
        Public mstrMemo2 As String
    End Structure

    Public Structure udtCommandData
        Public mstrCommand As String
    End Structure

    ''' <summary>チェックボックス・ラジオボタンの枠と８つのボックス（Flag 1 で表示）。</summary>
    Public Structure udtボックス項目Data
        ''' <summary>
        ''' Only 1 builds the group; any other value leaves the group and all its boxes off the
        ''' form.
        ''' </summary>
        Public mintFlag As Integer
        Public mstrGbxNm As String
        ''' <summary>
        ''' Group box rectangle in form coordinates; each box position below is relative to this
        ''' group.
        ''' </summary>
        Public mintLocationX, mintLocationY, mintSizeWidth, mintSizeHeight As Integer
        ''' <summary>
        ''' A box whose flag is False is never added to the form, so it stays hidden and can never
        ''' raise its event.
        ''' </summary>
        Public mblnchkNm1Flag, mblnchkNm2Flag, mblnchkNm3Flag, mblnchkNm4Flag, mblnchkNm5Flag, mblnchkNm6Flag, mblnchkNm7Flag, mblnchkNm8Flag As Boolean
        Public mintchkNm1_X, mintchkNm2_X, mintchkNm3_X, mintchkNm4_X, mintchkNm5_X, mintchkNm6_X, mintchkNm7_X, mintchkNm8_X As Integer
        Public mintchkNm1_Y, mintchkNm2_Y, mintchkNm3_Y, mintchkNm4_Y, mintchkNm5_Y, mintchkNm6_Y, mintchkNm7_Y, mintchkNm8_Y As Integer
        ''' <summary>
        ''' Text of each box; the box sizes itself to this text because AutoSize is set.
        ''' </summary>
        Public mstrchkNm1, mstrchkNm2, mstrchkNm3, mstrchkNm4, mstrchkNm5, mstrchkNm6, mstrchkNm7, mstrchkNm8 As String
        ''' <summary>１つ目のボックスの初期状態</summary>
        Public mblnchkNm1_Chk As Boolean
    End Structure

    ''' <summary>
    ''' 印刷範囲の画面。画面定義から項目・チェックボックス・ラジオボタンを並べ、入力を確かめ、
    ''' ファンクションキーや入力の出来事を呼び出し元に知らせる。入力欄のタグは From が 100＋項目、To が 200＋項目。
    ''' </summary>
    Public Class Frmプリント範囲
        Inherits Form

        ''' <summary>
        ''' Raised from Shown, after Load has placed every field and written the initial values.
        ''' </summary>
        Public Event Frmプリント範囲_ShownGo()
        ''' <summary>
        ''' Raised by F3 after the fields are reset and focus has moved, before the Out event for
        ''' key 3.
        ''' </summary>
        Public Event Frmプリント範囲_Disp_New_Go()
        ''' <summary>
        ''' Carries the key number 1–24, raised for every enabled key after its reset or validation,
        ''' including when validation failed, so handlers should read mblnERR_On.
        ''' </summary>
        Public Event Frmプリント範囲_Out(ByVal e As Integer)
        ''' <summary>
        ''' Raised on Enter with the field's tag before focus moves on, so its handler runs before
        ''' that field's Leave validation.
        ''' </summary>
        Public Event Frmプリント範囲_TxtIn(ByVal e As Integer)
        ''' <summary>
        ''' Raised on Leave after validation has run, so mblnERR_On already reflects every placed
        ''' field.
        ''' </summary>
        Public Event Frmプリント範囲_Lost(ByVal e As Integer)
        ''' <summary>
        ''' The argument is the tag: 100 + item for From and 200 + item for To, so 203 is the To
        ''' field of item 3.
        ''' </summary>
        Public Event Frmプリント範囲_Got(ByVal e As Integer)
        ''' <summary>
        ''' Also raised while initial values are written during Load and after F3, not only when the
        ''' user types.
        ''' </summary>
        Public Event Frmプリント範囲_Txtchg(ByVal e As Integer)
        ''' <summary>
        ''' These radio and check events carry the box number 1–8 within its group and are raised on
        ''' Click.
        ''' </summary>
        Public Event Frmプリント範囲_Rbn1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn2Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk2chg(ByVal e As Integer)

        Public mcnnMate As OracleConnection
        ''' <summary>
        ''' Must be assigned before Load: Load passes it to the status form, and the name lookups
        ''' and glngIni担当者 read it.
        ''' </summary>
        Public gobjCommDB As clsCommDB.clsCommDB
        Public mstr画面定義_File As String
        Public gudtCommandData() As udtCommandData
        ''' <summary>
        ''' Load reads elements 1 and 2 here and 1 to 3 of the radio array, so both must be filled
        ''' before the form loads.
        ''' </summary>
        Public gudtチェックボックス項目Data() As udtボックス項目Data
        Public gudtラジオボックス項目Data() As udtボックス項目Data
        ''' <summary>
        ''' Load reads elements 1–9, so the array needs at least ten elements before the form loads.
        ''' </summary>
        Public gudt項目Data() As udt項目Data
        ''' <summary>使えるファンクションキー（1–24）。subFkey_Function でキーバーに移す。</summary>
        Public Fkey(24) As Boolean
        ''' <summary>中止のフォーカス移動では入力を確かめない</summary>
        Public mblnChk_Cancel As Boolean
        ''' <summary>入力に誤りがある</summary>
        Public mblnERR_On As Boolean
        ''' <summary>
        ''' Kept for the form's life; ShowDialog hides it on close without disposing it, so ticks
        ''' carry over between openings.
        ''' </summary>
        Public gFrmステータス選択 As New Frmステータス選択

        Public CntHP As New cntFkeyPanel.cntHeaderPanel With {.Dock = DockStyle.Top}
        Public CntFP As New cntFkeyPanel.cntFkeyPanel With {.Dock = DockStyle.Bottom}
        ''' <summary>
        ''' Items 1, 3, 7 and 8 use these named fields (3, 7 and 8 also for To) so callers can read
        ''' them directly; other items get unnamed boxes.
        ''' </summary>
        Public txt店舗From, txt日付From, txt日付To, txtパターンFrom, txtパターンTo, txtタイプFrom, txtタイプTo As New NnsTextBox.NnsTextBox
        ''' <summary>
        ''' subBox_Set places each group's eight boxes in this order, so chk1_3 is box 3 of check
        ''' group 1.
        ''' </summary>
        Public chk1_1, chk1_2, chk1_3, chk1_4, chk1_5, chk1_6, chk1_7, chk1_8 As New CheckBox
        Public chk2_1, chk2_2, chk2_3, chk2_4, chk2_5, chk2_6, chk2_7, chk2_8 As New CheckBox
        Public rbn1_1, rbn1_2, rbn1_3, rbn1_4, rbn1_5, rbn1_6, rbn1_7, rbn1_8 As New RadioButton
        Public rbn2_1, rbn2_2, rbn2_3, rbn2_4, rbn2_5, rbn2_6, rbn2_7, rbn2_8 As New RadioButton
        Public rbn3_1, rbn3_2, rbn3_3, rbn3_4, rbn3_5, rbn3_6, rbn3_7, rbn3_8 As New RadioButton

        '項目 1–9 の入力欄（置かない欄は Nothing）
        Private ReadOnly mtxtFrom(9), mtxtTo(9) As NnsTextBox.NnsTextBox

        Public Sub New()
            ClientSize = New Size(1000, 700)
            FormBorderStyle = FormBorderStyle.FixedSingle
            MaximizeBox = False
            MinimizeBox = False
            StartPosition = FormStartPosition.CenterScreen
            KeyPreview = True
            Controls.Add(CntHP)
            Controls.Add(CntFP)
            ' Key bar clicks take the same path as pressed keys, so the Fkey check and validation
            ' apply to both.
            AddHandler CntFP.Fkey_Click, AddressOf subFkey_Push
        End Sub

        ''' <summary>担当者（共通設定）</summary>
        Public ReadOnly Property glngIni担当者 As Long
            Get
                ' Converted on every read; a setting that is not numeric makes CLng throw.
                Return CLng(gobjCommDB.Xml初期設定.Xml担当者)
            End Get
        End Property

        ''' <summary>ファンクションキーの使える・使えないをキーバーに移す。</summary>
        Public Sub subFkey_Function()
            ' Copies keys 1–24 one to one, skipping index 0; subFkey_Push reads Fkey itself, so a
            ' cleared key is refused even before the bar is redrawn.
            For i As Integer = 1 To 24
                CntFP.mcntFPintF_FUNC(i) = Fkey(i)
            Next
            CntFP.cntsubFP_Disp(1)
        End Sub

#Region "画面の組立て"
        Private Sub Frmプリント範囲_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
            ' Slots 1–9 match items 1–9; a Nothing slot makes Load create a fresh box for that
            ' item.
            Dim txtFrom() As NnsTextBox.NnsTextBox = {Nothing, txt店舗From, Nothing, txt日付From, Nothing, Nothing, Nothing, txtパターンFrom, txtタイプFrom, Nothing}
            Dim txtTo() As NnsTextBox.NnsTextBox = {Nothing, Nothing, Nothing, txt日付To, Nothing, Nothing, Nothing, txtパターンTo, txtタイプTo, Nothing}

            For i As Integer = 1 To 9
                Dim udtItem As udt項目Data = gudt項目Data(i)
                ' Flag 0 leaves mtxtFrom(i) and mtxtTo(i) as Nothing, which later loops use to
                ' skip the item.
                If udtItem.mintFlag = 0 Then Continue For
                Controls.Add(New Label With {.Text = udtItem.mstrName.Trim, .Location = New Point(udtItem.mintPosX - 190, udtItem.mintPosY + 3), .Size = New Size(180, 20), .TextAlign = ContentAlignment.MiddleRight})
                ' A status item gets a button instead of fields, so it has no tag and is never
                ' validated.
                If udtItem.mintFlag = 10 Then
                    Dim btnStatus As New Button With {.Text = "選択…", .Location = New Point(udtItem.mintPosX, udtItem.mintPosY), .Size = New Size(90, 26), .TabIndex = udtItem.mintIndex * 2}
                    ' Opens the shared status form modally, with this form as its owner.
                    AddHandler btnStatus.Click, Sub() gFrmステータス選択.ShowDialog(Me)
                    Controls.Add(btnStatus)
                    Continue For
                End If
                ' Uses the named public box for this slot when there is one, otherwise a new box.
                mtxtFrom(i) = If(txtFrom(i), New NnsTextBox.NnsTextBox)
                subTxt_Set(mtxtFrom(i), i, 100 + i, udtItem.mintPosX)
                ' Only 1 adds the To field, which starts 30 pixels right of the From field, with
                ' the "～" label 6 pixels right of it.
                If udtItem.mintToTxtFlag = 1 Then
                    mtxtTo(i) = If(txtTo(i), New NnsTextBox.NnsTextBox)
                    subTxt_Set(mtxtTo(i), i, 200 + i, mtxtFrom(i).Right + 30)
                    Controls.Add(New Label With {.Text = "～", .Location = New Point(mtxtFrom(i).Right + 6, udtItem.mintPosY + 3), .Size = New Size(20, 20)})
                End If
            Next

            ' Each lambda raises its own group's event, so every group reports through a separate
            ' event with the box number.
            subBox_Set(gudtチェックボックス項目Data(1), {chk1_1, chk1_2, chk1_3, chk1_4, chk1_5, chk1_6, chk1_7, chk1_8}, Sub(n) RaiseEvent Frmプリント範囲_Chk1Chg(n))
            subBox_Set(gudtチェックボックス項目Data(2), {chk2_1, chk2_2, chk2_3, chk2_4, chk2_5, chk2_6, chk2_7, chk2_8}, Sub(n) RaiseEvent Frmプリント範囲_Chk2chg(n))
            subBox_Set(gudtラジオボックス項目Data(1), {rbn1_1, rbn1_2, rbn1_3, rbn1_4, rbn1_5, rbn1_6, rbn1_7, rbn1_8}, Sub(n) RaiseEvent Frmプリント範囲_Rbn1Chg(n))
            subBox_Set(gudtラジオボックス項目Data(2), {rbn2_1, rbn2_2, rbn2_3, rbn2_4, rbn2_5, rbn2_6, rbn2_7, rbn2_8}, Sub(n) RaiseEvent Frmプリント範囲_Rbn2Chg(n))
            subBox_Set(gudtラジオボックス項目Data(3), {rbn3_1, rbn3_2, rbn3_3, rbn3_4, rbn3_5, rbn3_6, rbn3_7, rbn3_8}, Sub(n) RaiseEvent Frmプリント範囲_Rbn3Chg(n))
            ' Set after the boxes are placed; setting Checked raises no Click, so no Rbn event
            ' reports this starting state.
            rbn1_1.Checked = gudtラジオボックス項目Data(1).mblnchkNm1_Chk
            rbn2_1.Checked = gudtラジオボックス項目Data(2).mblnchkNm1_Chk
            rbn3_1.Checked = gudtラジオボックス項目Data(3).mblnchkNm1_Chk

            ' Reloads the status list, which marks every status selected again.
            gFrmステータス選択.subStatus_Set(gobjCommDB)
            ' Runs last, once every field exists; writing the text raises Txtchg for each placed
            ' field.
            subInit_Set()
        End Sub

        Private Sub Frmプリント範囲_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
            RaiseEvent Frmプリント範囲_ShownGo()
        End Sub

        ''' <summary>
        ''' Shared setup for one From or To field: position from the item definition, byte limit,
        ''' and handlers that report by tag.
        ''' </summary>
        Private Sub subTxt_Set(ByVal txtItem As NnsTextBox.NnsTextBox, ByVal intI As Integer, ByVal intTag As Integer, ByVal intX As Integer)
            With gudt項目Data(intI)
                txtItem.Tag = intTag
                txtItem.NnsMaxByte = .mintNnsMaxByte
                txtItem.Location = New Point(intX, .mintPosY)
                txtItem.Width = .mintNnsMaxByte * 10 + 16
                ' intTag \ 200 is 0 for tags 101–109 and 1 for 201–209, so with mintIndex 4 From
                ' gets tab index 8 and To gets 9.
                txtItem.TabIndex = .mintIndex * 2 + intTag \ 200
                txtItem.TabStop = .mintTabStop = 1
            End With
            ' The lambdas capture intTag, so each field always reports its own tag.
            AddHandler txtItem.Enter, Sub() RaiseEvent Frmプリント範囲_Got(intTag)
            AddHandler txtItem.Leave, AddressOf txtItem_Leave
            AddHandler txtItem.TextChanged, Sub() RaiseEvent Frmプリント範囲_Txtchg(intTag)
            AddHandler txtItem.KeyDown, AddressOf txtItem_KeyDown
            Controls.Add(txtItem)
        End Sub

        ''' <summary>枠を表示する定義なら、Flag 1 のボックスを名前と位置どおりに置く。evtChg はボックスの番号で知らせる。</summary>
        Private Sub subBox_Set(ByVal udtBox As udtボックス項目Data, ByVal objBox() As ButtonBase, ByVal evtChg As Action(Of Integer))
            If udtBox.mintFlag <> 1 Then Exit Sub
            Dim grpBox As New GroupBox With {.Text = udtBox.mstrGbxNm.Trim, .Location = New Point(udtBox.mintLocationX, udtBox.mintLocationY),
                                             .Size = New Size(udtBox.mintSizeWidth, udtBox.mintSizeHeight)}
            With udtBox
                Dim blnFlag() As Boolean = {.mblnchkNm1Flag, .mblnchkNm2Flag, .mblnchkNm3Flag, .mblnchkNm4Flag, .mblnchkNm5Flag, .mblnchkNm6Flag, .mblnchkNm7Flag, .mblnchkNm8Flag}
                Dim intX() As Integer = {.mintchkNm1_X, .mintchkNm2_X, .mintchkNm3_X, .mintchkNm4_X, .mintchkNm5_X, .mintchkNm6_X, .mintchkNm7_X, .mintchkNm8_X}
                Dim intY() As Integer = {.mintchkNm1_Y, .mintchkNm2_Y, .mintchkNm3_Y, .mintchkNm4_Y, .mintchkNm5_Y, .mintchkNm6_Y, .mintchkNm7_Y, .mintchkNm8_Y}
                Dim strNm() As String = {.mstrchkNm1, .mstrchkNm2, .mstrchkNm3, .mstrchkNm4, .mstrchkNm5, .mstrchkNm6, .mstrchkNm7, .mstrchkNm8}
                For i As Integer = 0 To 7
                    If blnFlag(i) Then
                        ' intNo is declared inside the loop, so each handler keeps its own number:
                        ' box i + 1 reports i + 1.
                        Dim intNo As Integer = i + 1
                        objBox(i).Text = strNm(i)
                        objBox(i).Location = New Point(intX(i), intY(i))
                        objBox(i).AutoSize = True
                        AddHandler objBox(i).Click, Sub() evtChg(intNo)
                        grpBox.Controls.Add(objBox(i))
                    End If
                Next
            End With
            ' The group is added even when no box in it is flagged.
            Controls.Add(grpBox)
        End Sub
#End Region

#Region "入力"
        ''' <summary>入力欄を初期値に戻す（日付の項目は yyyy/MM/dd、項目 6 は文字のまま）。</summary>
        Private Sub subInit_Set()
            ' Fields that were not placed are Nothing and are skipped.
            For i As Integer = 1 To 9
                With gudt項目Data(i)
                    If mtxtFrom(i) IsNot Nothing Then mtxtFrom(i).Text = FncInit_Text(i, .mlngInitFrom, .mstrInitFrom)
                    If mtxtTo(i) IsNot Nothing Then mtxtTo(i).Text = FncInit_Text(i, .mlngInitTo, .mstrInitTo)
                End With
            Next
        End Sub

        Private Function FncInit_Text(ByVal intI As Integer, ByVal lngInit As Long, ByVal strInit As String) As String
            ' Item 6 returns the text initial value whatever its Key; no other item uses mstrInit.
            If intI = 6 Then Return strInit
            ' Format splits the digits as 0000/00/00, so 0 becomes 0000/00/00, which the date
            ' check then rejects.
            If gudt項目Data(intI).mintKey = 1 Then Return Format(lngInit, "0000/00/00")
            Return CStr(lngInit)
        End Function

        ''' <summary>
        ''' 置いた入力欄をすべて確かめる: Key 1 は yyyy/MM/dd の日付、Key 3 は数値（空は誤り）。
        ''' 誤りがあれば mblnERR_On を立て、最初の誤りの項目の案内をキーバーに出す。
        ''' </summary>
        Private Sub sub入力チェック()
            ' Cleared first so the flag reflects only this pass; any failing field sets it again.
            mblnERR_On = False
            For i As Integer = 1 To 9
                ' From is checked before To, item by item, so the message shown belongs to the
                ' lowest item with an error.
                For Each txtItem As NnsTextBox.NnsTextBox In {mtxtFrom(i), mtxtTo(i)}
                    If txtItem IsNot Nothing AndAlso Not FncItem_Check(txtItem.Text, gudt項目Data(i).mintKey) Then
                        ' Only the first failure writes to the key bar; later failures just keep
                        ' the flag set.
                        If Not mblnERR_On Then
                            CntFP.mcntFPstrMsg = gudt項目Data(i).mstrMemo1.Trim
                            CntFP.cntsubFP_Disp(5)
                        End If
                        mblnERR_On = True
                    End If
                Next
            Next
        End Sub

        Private Function FncItem_Check(ByVal strText As String, ByVal intKey As Integer) As Boolean
            Select Case intKey
                Case 1
                    ' Exact format with the invariant culture: month and day need two digits, so a
                    ' one-digit month, 0000/12/34 or empty text all fail.
                    Return Date.TryParseExact(strText, "yyyy/MM/dd", CultureInfo.InvariantCulture, DateTimeStyles.None, Nothing)
                Case 3
                    ' Default styles accept a sign and surrounding spaces but no separators, and
                    ' reject values outside Int32, such as 3000000000.
                    Return Integer.TryParse(strText, Nothing)
            End Select
            ' Any other Key, including 0, accepts any text.
            Return True
        End Function

        Private Sub txtItem_Leave(ByVal sender As Object, ByVal e As EventArgs)
            ' mblnChk_Cancel is True only during the F3 reset, so a Leave caused by that reset
            ' skips validation.
            If Not mblnChk_Cancel Then sub入力チェック()
            RaiseEvent Frmプリント範囲_Lost(CInt(CType(sender, Control).Tag))
        End Sub

        ''' <summary>Enter で次の欄へ進む。</summary>
        Private Sub txtItem_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            If e.KeyCode <> Keys.Enter Then Exit Sub
            RaiseEvent Frmプリント範囲_TxtIn(CInt(CType(sender, Control).Tag))
            ' Moves to the next tab stop among the form's direct controls, wrapping after the
            ' last; SuppressKeyPress then keeps Enter from reaching the field.
            SelectNextControl(CType(sender, Control), True, True, False, True)
            e.SuppressKeyPress = True
        End Sub
#End Region

#Region "ファンクションキー"
        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            ' Only bare F1–F12 fall in this range, because Shift or Ctrl add high bits to keyData;
            ' F5 gives 116 − 112 + 1 = 5. Keys 13–24 come only from the key bar.
            If keyData >= Keys.F1 AndAlso keyData <= Keys.F12 Then
                subFkey_Push(keyData - Keys.F1 + 1)
                ' Returning True consumes the key, so the focused field never receives it.
                Return True
            End If
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

        ''' <summary>
        ''' 使えるキーなら呼び出し元に知らせる。F3 中止は入力を初期値に戻して最初の欄へ、
        ''' F1 終了と F3 のほかは先に入力を確かめる。
        ''' </summary>
        Public Sub subFkey_Push(ByVal intKey As Integer)
            ' A disabled key is ignored and raises no event.
            If Not Fkey(intKey) Then Exit Sub
            Select Case intKey
                ' F1 neither resets nor validates; it only reaches the Out event below.
                Case 1
                Case 3
                    ' The flag is set before the reset and focus move and cleared after them, so
                    ' no Leave in between validates; mblnERR_On is cleared directly because the
                    ' reset values are not validated.
                    mblnChk_Cancel = True
                    subInit_Set()
                    mblnERR_On = False
                    ' Focus goes to the From field of the lowest placed item.
                    mtxtFrom.First(Function(txt) txt IsNot Nothing).Focus()
                    mblnChk_Cancel = False
                    RaiseEvent Frmプリント範囲_Disp_New_Go()
                Case Else
                    ' Every other enabled key validates first, so Out handlers see a current
                    ' mblnERR_On.
                    sub入力チェック()
            End Select
            RaiseEvent Frmプリント範囲_Out(intKey)
        End Sub
#End Region

#Region "名称取得"
        ''' <summary>担当者名称</summary>
        Public Function fncTanto_Nm_Get(ByVal lngCD As Long) As String
            Return gobjCommDB.pfcName_Get("SELECT TANTO_NM FROM TANTO WHERE TANTO = :CD", lngCD)
        End Function

        ''' <summary>料理（メニュー）名称</summary>
        Public Function FncRyouri_Nm_Get(ByVal intCD As Integer) As String
            Return gobjCommDB.pfcName_Get("SELECT RYOURI_NM FROM RYOURI WHERE RYOURI = :CD", intCD)
        End Function

        ''' <summary>旅行会社の名称・支店名・電話番号。無ければ False。</summary>
        Public Function FncRyokou_NST_Get(ByVal lngCD As Long, ByRef strNM As String, ByRef strSITEN As String, ByRef strTEL As String) As Boolean
            Return FncNST_Get("SELECT RYOKOU_NM, SITEN_NM, TEL FROM RYOKOU WHERE RYOKOU = :CD", lngCD, strNM, strSITEN, strTEL)
        End Function

        ''' <summary>手配会社の名称・支店名・電話番号。無ければ False。</summary>
        Public Function FncTehai_NST_Get(ByVal lngCD As Long, ByRef strNM As String, ByRef strSITEN As String, ByRef strTEL As String) As Boolean
            Return FncNST_Get("SELECT TEHAI_NM, SITEN_NM, TEL FROM TEHAI WHERE TEHAI = :CD", lngCD, strNM, strSITEN, strTEL)
        End Function

        ''' <summary>案内の名称・支店名・電話番号。無ければ False。</summary>
        Public Function FncAnnai_NST_Get(ByVal intCD As Integer, ByRef strNM As String, ByRef strSITEN As String, ByRef strTEL As String) As Boolean
            ' The Integer code widens to the Long parameter of FncNST_Get.
            Return FncNST_Get("SELECT ANNAI_NM, SITEN_NM, TEL FROM ANNAI WHERE ANNAI = :CD", intCD, strNM, strSITEN, strTEL)
        End Function

        ''' <summary>添乗員の名称・電話番号。無ければ False。</summary>
        Public Function FncTenjyo_NT_Get(ByVal lngCD As Long, ByRef strNM As String, ByRef strTEL As String) As Boolean
            ' Selects only name and phone, so it reads by column name instead of going through
            ' FncNST_Get.
            Dim drwMaster As DataRow = gobjCommDB.pfcMaster_Row("SELECT TENJYO_NM, TEL FROM TENJYO WHERE TENJYO = :CD", lngCD)
            If drwMaster Is Nothing Then Return False
            strNM = CStr(drwMaster("TENJYO_NM"))
            strTEL = CStr(drwMaster("TEL"))
            Return True
        End Function

        ''' <summary>名称・支店名・電話番号の順に選ぶ SQL でマスターを引く。無ければ False。</summary>
        Private Function FncNST_Get(ByVal strSQL As String, ByVal lngCD As Long, ByRef strNM As String, ByRef strSITEN As String, ByRef strTEL As String) As Boolean
            ' Columns are read by position, so each SELECT must list name, branch name and phone
            ' in that order.
            Dim drwMaster As DataRow = gobjCommDB.pfcMaster_Row(strSQL, lngCD)
            ' When no row is found, the ByRef outputs are left unchanged and keep whatever the
            ' caller passed in.
            If drwMaster Is Nothing Then Return False
            strNM = CStr(drwMaster(0))
            strSITEN = CStr(drwMaster(1))
            strTEL = CStr(drwMaster(2))
            Return True
        End Function

#End Region

    End Class

    ''' <summary>
    ''' One entry per status row, in list order: intCd holds SUB, and blnSEL follows the tick of the
    ''' same list item.
    ''' </summary>
    Public Structure udtStatus
        Public intCd As Integer
        Public blnSEL As Boolean
    End Structure

    ''' <summary>ステータス（SNAME 大分類 505）を選ぶ画面。読み込んだときはすべて選ばれている。</summary>
    Public Class Frmステータス選択
        Inherits Form

        ''' <summary>
        ''' Number of statuses read; 0 leaves mudtStatus_SET empty, because ReDim to −1 gives a
        ''' zero-length array.
        ''' </summary>
        Public mintStatus_Max As Integer
        Public mudtStatus_SET() As udtStatus
        Public WithEvents lstStatus As New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True}

        Public Sub New()
            Text = "ステータス選択"
            ClientSize = New Size(300, 360)
            StartPosition = FormStartPosition.CenterParent
            FormBorderStyle = FormBorderStyle.FixedDialog
            Dim btnClose As New Button With {.Text = "閉じる", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
            Controls.Add(lstStatus)
            Controls.Add(btnClose)
        End Sub

        Public Sub subStatus_Set(ByVal objCommDB As clsCommDB.clsCommDB)
            ' Rows come back ordered by SUB, and index i of the table, mudtStatus_SET and the list
            ' always refer to the same status.
            Dim dtbStatus As DataTable = objCommDB.pfcSQL_Read("SELECT SUB, NM FROM SNAME WHERE MAIN = :MAIN ORDER BY SUB", New OracleParameter("MAIN", 505))
            mintStatus_Max = dtbStatus.Rows.Count
            ReDim mudtStatus_SET(mintStatus_Max - 1)
            lstStatus.Items.Clear()
            For i As Integer = 0 To mintStatus_Max - 1
                mudtStatus_SET(i).intCd = CInt(dtbStatus.Rows(i)("SUB"))
                mudtStatus_SET(i).blnSEL = True
                lstStatus.Items.Add(dtbStatus.Rows(i)("NM"), True)
            Next
        End Sub

        Private Sub lstStatus_ItemCheck(ByVal sender As Object, ByVal e As ItemCheckEventArgs) Handles lstStatus.ItemCheck
            ' ItemCheck fires before the tick changes, so the new state comes from e.NewValue
            ' rather than from the list.
            mudtStatus_SET(e.Index).blnSEL = e.NewValue = CheckState.Checked
        End Sub
    End Class

End Namespace
