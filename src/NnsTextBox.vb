Imports System.Text

Namespace Global.NnsTextBox

    ''' <summary>Shift_JIS で NnsMaxByte バイトまでしか受け付けない入力欄。</summary>
    Public Class NnsTextBox
        Inherits TextBox
        Private Shared ReadOnly Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")

        Public Property NnsMaxByte As Integer

        ''' <summary>入力すると上限を超える文字は受け付けない。</summary>
        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            ' Counts the bytes the text would have after the key: current text, minus the
            ' selection it replaces, plus the new char. With limit 4 and two ASCII chars, one
            ' full-width char fits but a second does not; control keys such as Backspace always
            ' pass.
            If Not Char.IsControl(e.KeyChar) AndAlso
               Shift_JIS.GetByteCount(Text) - Shift_JIS.GetByteCount(SelectedText) + Shift_JIS.GetByteCount(e.KeyChar) > NnsMaxByte Then
                e.Handled = True
            End If
            MyBase.OnKeyPress(e)
        End Sub

        ''' <summary>貼り付けなどで上限を超えた分は末尾から切り捨てる。</summary>
        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            Dim strText As String = Text
            ' Trims one char at a time; the base call is skipped because setting Text raises
            ' TextChanged again, this time with text that fits.
            Do While Shift_JIS.GetByteCount(strText) > NnsMaxByte
                strText = strText.Remove(strText.Length - 1)
            Loop
            If strText <> Text Then
                Text = strText
                SelectionStart = strText.Length
                Exit Sub
            End If
            MyBase.OnTextChanged(e)
        End Sub
    End Class

End Namespace
