' 代替: メーカー共通ライブラリのヘッダーパネル（タイトル・PGM ID・版・店舗・端末・担当者・プリンター）
Namespace cntHaedPanel86
    Public Class cntHaedPanel86
        Inherits UserControl
        Public mcntHP_NAME(11) As String

        Public Sub mcntHP_Init()
            ReDim mcntHP_NAME(11)
        End Sub

        Public Sub mcntHP_Disp()
        End Sub
    End Class
End Namespace
