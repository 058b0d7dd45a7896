Namespace Global.cntFkeyPanel

    ''' <summary>
    ''' 画面上部のヘッダー。mcntHP_NAME の 0 タイトル, 1 プログラムID, 2 版, 3–10 店舗・端末・担当者の
    ''' 見出しと値, 11 プリンター名を mcntHP_Disp で表示する。
    ''' </summary>
    Public Class cntHeaderPanel
        Inherits Panel

        ''' <summary>
        ''' Twelve entries, 0 to 11. Changes show only after mcntHP_Disp copies them to the labels.
        ''' </summary>
        Public mcntHP_NAME(11) As String
        Private ReadOnly mlblName(11) As Label
        '各欄の位置と幅 (X, Y, 幅)
        Private Shared ReadOnly mintPos(,) As Integer = {{10, 8, 480}, {790, 6, 80}, {880, 6, 110}, {500, 34, 70}, {570, 34, 50}, {620, 34, 70},
                                                        {690, 34, 40}, {730, 34, 60}, {790, 34, 60}, {850, 34, 140}, {990, 56, 0}, {500, 56, 490}}

        Public Sub New()
            Height = 80
            BackColor = Color.FromArgb(0, 48, 96)
            For i As Integer = 0 To 11
                ' Row i of mintPos gives label i its X, Y and width, and every label starts 20
                ' high.
                mlblName(i) = New Label With {.Location = New Point(mintPos(i, 0), mintPos(i, 1)), .Size = New Size(mintPos(i, 2), 20), .ForeColor = Color.White}
                Controls.Add(mlblName(i))
            Next
            ' Only the title label gets a larger font, taken from the panel's own font family, and
            ' a 40-pixel height to fit it.
            mlblName(0).Font = New Font(Font.FontFamily, 16, FontStyle.Bold)
            mlblName(0).Height = 40
        End Sub

        Public Sub mcntHP_Init()
            For i As Integer = 0 To 11
                mcntHP_NAME(i) = ""
            Next
            mcntHP_Disp()
        End Sub

        Public Sub mcntHP_Disp()
            For i As Integer = 0 To 11
                mlblName(i).Text = mcntHP_NAME(i)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' 画面下部のファンクションキーバー。cntsubFP_Disp(1) でキー（名前のあるキーを表示し、
    ''' mcntFPintF_FUNC のキーを使える状態に）、(5) でメッセージ、(6) で進捗（mcntFPintPbar の 0 最大、1 現在）を表示する。
    ''' </summary>
    Public Class cntFkeyPanel
        Inherits Panel

        ''' <summary>キーが押された（キーの番号）</summary>
        Public Event Fkey_Click(ByVal intKey As Integer)

        ''' <summary>
        ''' These arrays have 25 entries, 0 to 24, but cntsubFP_Disp reads only 1 to 12, one per
        ''' button.
        ''' </summary>
        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String
        Public mcntFPintPbar(1) As Integer
        Private ReadOnly mbtnF(12) As Button
        Private ReadOnly mlblMsg As New Label With {.Location = New Point(8, 6), .Size = New Size(740, 20)}
        Private ReadOnly mpbrPbar As New ProgressBar With {.Location = New Point(760, 6), .Size = New Size(230, 18), .Visible = False}

        Public Sub New()
            Height = 84
            Controls.Add(mlblMsg)
            Controls.Add(mpbrPbar)
            For i As Integer = 1 To 12
                ' A fresh copy on each pass, so each button's handler keeps its own key number.
                Dim intKey As Integer = i
                '４キーごとに間を空ける
                mbtnF(i) = New Button With {.Location = New Point(8 + (i - 1) * 80 + (i - 1) \ 4 * 12, 32), .Size = New Size(76, 44), .TabStop = False, .Visible = False}
                AddHandler mbtnF(i).Click, Sub() RaiseEvent Fkey_Click(intKey)
                Controls.Add(mbtnF(i))
            Next
            ' Without this, the color arrays would hold Color.Empty. Init sets the system colors
            ' but does not redraw, so callers follow it with cntsubFP_Disp.
            mcntFP_Init()
        End Sub

        Public Sub mcntFP_Init()
            For i As Integer = 0 To 24
                mcntFPintF_FUNC(i) = False
                mcntFPstrL_NAME(i) = ""
                mcntFPstrB_NAME(i) = ""
                mcntFPcolBColor(i) = SystemColors.Control
                mcntFPcolFColor(i) = SystemColors.ControlText
            Next
            mcntFPstrMsg = ""
            mcntFPintPbar(0) = 0
            mcntFPintPbar(1) = 0
        End Sub

        ''' <summary>
        ''' Modes other than 1, 5 and 6 do nothing.
        ''' </summary>
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            Select Case intMode
                Case 1
                    For i As Integer = 1 To 12
                        mbtnF(i).Text = mcntFPstrL_NAME(i) & vbNewLine & mcntFPstrB_NAME(i)
                        mbtnF(i).BackColor = mcntFPcolBColor(i)
                        mbtnF(i).ForeColor = mcntFPcolFColor(i)
                        ' A key shows only when its lower name is set, and it is clickable only
                        ' when its flag is True, so a key can be shown but disabled.
                        mbtnF(i).Visible = mcntFPstrB_NAME(i) <> ""
                        mbtnF(i).Enabled = mcntFPintF_FUNC(i)
                    Next
                Case 5
                    mlblMsg.Text = mcntFPstrMsg
                Case 6
                    ' Value is zeroed before Maximum changes and then clamped, so a maximum of 50
                    ' with a current value of 70 shows 50. A maximum of 0 hides the bar.
                    mpbrPbar.Value = 0
                    mpbrPbar.Maximum = mcntFPintPbar(0)
                    mpbrPbar.Value = Math.Min(mcntFPintPbar(1), mcntFPintPbar(0))
                    mpbrPbar.Visible = mcntFPintPbar(0) > 0
            End Select
        End Sub
    End Class

End Namespace
