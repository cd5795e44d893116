' 代替: メーカー共通ライブラリのマスター検索画面（呼出し元は接続を渡すだけ）
Public Class FrmMs_Get
    Inherits Form
    Public mcnnMate As Npgsql.NpgsqlConnection
End Class
