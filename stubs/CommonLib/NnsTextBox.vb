' 代替: メーカー共通ライブラリのテキストボックス（入力を Shift_JIS のバイト数で制限する）
Namespace NnsTextBox
    Public Class NnsTextBox
        Inherits TextBox
        Public mintNnsMaxByte As Integer
    End Class
End Namespace
