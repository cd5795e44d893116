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
        Public mcntFPintPbar(1) As Integer          '0:最大 1:現在値

        Public btnF(24) As Button                   'キー毎のボタン（1～24）
        Public lblMsg As New Label                  'メッセージ行
        Public pbrFP As New ProgressBar             '進捗バー
        Public Event FkeyClick(ByVal intKey As Integer)

        Public Sub New()
            Dim intI As Integer
            Me.Height = 100
            With lblMsg
                .Location = New Point(4, 4)
                .Size = New Size(700, 22)
                .ForeColor = Color.Red
                .BackColor = Color.White
                .TextAlign = ContentAlignment.MiddleLeft
            End With
            With pbrFP
                .Location = New Point(710, 4)
                .Size = New Size(290, 22)
            End With
            Me.Controls.Add(lblMsg)
            Me.Controls.Add(pbrFP)
            For intI = 1 To 24
                btnF(intI) = New Button
                With btnF(intI)
                    .Tag = intI
                    .Size = New Size(82, 34)
                    .Location = New Point(4 + ((intI - 1) Mod 12) * 84, If(intI <= 12, 64, 28))
                    .CausesValidation = False
                    AddHandler .Click, Sub(s, e) RaiseEvent FkeyClick(CInt(CType(s, Button).Tag))
                End With
                Me.Controls.Add(btnF(intI))
            Next
        End Sub

        Public Sub mcntFP_Init()
            ReDim mcntFPintF_FUNC(24), mcntFPstrL_NAME(24), mcntFPstrB_NAME(24), mcntFPcolBColor(24), mcntFPcolFColor(24)
        End Sub

        '1:キー表示 5:メッセージ表示 6:進捗バー表示
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            Dim intI As Integer
            Select Case intMode
                Case 1
                    For intI = 1 To 24
                        With btnF(intI)
                            .Text = mcntFPstrL_NAME(intI) & vbCrLf & mcntFPstrB_NAME(intI)
                            .BackColor = If(mcntFPcolBColor(intI).IsEmpty, SystemColors.Control, mcntFPcolBColor(intI))
                            .ForeColor = If(mcntFPcolFColor(intI).IsEmpty, SystemColors.ControlText, mcntFPcolFColor(intI))
                        End With
                    Next
                Case 5
                    lblMsg.Text = mcntFPstrMsg
                Case 6
                    pbrFP.Maximum = Math.Max(mcntFPintPbar(0), 1)
                    pbrFP.Value = Math.Max(Math.Min(mcntFPintPbar(1), pbrFP.Maximum), 0)
            End Select
        End Sub
    End Class
End Namespace
