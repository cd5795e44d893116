' 代替: メーカー共通ライブラリのファンクションキーパネル（キー表示・メッセージ・進捗バー）
Namespace cntFkeyPanel86
    Public Class cntFkeyPanel86
        Inherits UserControl
        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String
        Public mcntFPintPbar(1) As Integer

        Public Sub mcntFP_Init()
        End Sub

        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
        End Sub
    End Class
End Namespace
