' 代替: メーカー共通ライブラリのヘッダーパネル（タイトル・PGM ID・版・店舗・端末・担当者・プリンター）
Namespace cntHaedPanel86
    Public Class cntHaedPanel86
        Inherits UserControl
        Public mcntHP_NAME(11) As String

        Private mlbl(11) As Label

        Public Sub New()
            Dim intI As Integer
            '表示位置（0:タイトル 1:PGM ID 2:版 3～8:店舗・端末・担当者 9,10:予備 11:プリンター）
            Dim intX() As Integer = {10, 10, 110, 560, 640, 700, 780, 840, 920, 560, 640, 560}
            Dim intY() As Integer = {4, 36, 36, 6, 6, 6, 6, 6, 6, 22, 22, 38}
            Dim intW() As Integer = {540, 100, 150, 80, 60, 80, 60, 80, 80, 80, 360, 440}
            Me.Height = 60
            Me.BackColor = Color.FromArgb(0, 64, 128)
            For intI = 0 To 11
                mlbl(intI) = New Label
                With mlbl(intI)
                    .Location = New Point(intX(intI), intY(intI))
                    .Size = New Size(intW(intI), If(intI = 0, 30, 16))
                    .ForeColor = Color.White
                    If intI = 0 Then .Font = New Font(Me.Font.FontFamily, 16, FontStyle.Bold)
                End With
                Me.Controls.Add(mlbl(intI))
            Next
        End Sub

        Public Sub mcntHP_Init()
            ReDim mcntHP_NAME(11)
        End Sub

        Public Sub mcntHP_Disp()
            Dim intI As Integer
            For intI = 0 To 11
                mlbl(intI).Text = mcntHP_NAME(intI)
            Next
        End Sub
    End Class
End Namespace
