' 代替: メーカー共通ライブラリのテキストボックス（入力を Shift_JIS のバイト数で制限する）
Namespace NnsTextBox
    Public Class NnsTextBox
        Inherits TextBox
        Public mintNnsMaxByte As Integer

        Private Shared Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

        '入力後のバイト数が上限を超える文字は受け付けない（0 は制限なし）
        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            If mintNnsMaxByte > 0 And Not Char.IsControl(e.KeyChar) Then
                Dim strNew As String = Me.Text.Remove(Me.SelectionStart, Me.SelectionLength) & e.KeyChar
                If Shift_JIS.GetByteCount(strNew) > mintNnsMaxByte Then e.Handled = True
            End If
            MyBase.OnKeyPress(e)
        End Sub
    End Class
End Namespace
