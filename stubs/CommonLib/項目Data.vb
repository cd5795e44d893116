' 代替: メーカー共通ライブラリの画面定義構造体（項目・コマンド・チェックボックス/ラジオボックス）
' プリント範囲画面と呼出し元が同じ型で定義データを受け渡す。

'項目定義
Public Structure 項目Data
    Public mstrName As String
    Public mintFlag As Integer
    Public mintKey As Integer
    Public mintPosX As Integer
    Public mintPosY As Integer
    Public mintIndex As Integer
    Public mintTabStop As Integer
    Public mintHome As Integer
    Public mintOrder As Integer
    Public mintNoteFlag As Integer
    Public mstrNoteContents As String
    Public mintToTxtFlag As Integer
    Public mstrInitFrom As String
    Public mstrInitTo As String
    Public mlngInitFrom As Long
    Public mlngInitTo As Long
    Public mintNnsMaxByte As Integer
    Public mintCopyFlag As Integer
    Public mstrMemo1 As String
    Public mstrMemo2 As String
End Structure

'コマンドライン
Public Structure CommandData
    Public mstrConnand As String
End Structure

'チェックボックス・ラジオボックス定義（グループ１つ、ボックス８つ）
Public Structure チェックボックス項目Data
    Public mintFlag As Integer
    Public mstrGbxNm As String
    Public mintLocationX As Integer
    Public mintLocationY As Integer
    Public mintSizeWidth As Integer
    Public mintSizeHeight As Integer
    Public mblnchkNm1Flag As Boolean
    Public mintchkNm1_X As Integer
    Public mintchkNm1_Y As Integer
    Public mstrchkNm1 As String
    Public mblnchkNm1_Chk As Boolean
    Public mblnchkNm2Flag As Boolean
    Public mintchkNm2_X As Integer
    Public mintchkNm2_Y As Integer
    Public mstrchkNm2 As String
    Public mblnchkNm2_Chk As Boolean
    Public mblnchkNm3Flag As Boolean
    Public mintchkNm3_X As Integer
    Public mintchkNm3_Y As Integer
    Public mstrchkNm3 As String
    Public mblnchkNm3_Chk As Boolean
    Public mblnchkNm4Flag As Boolean
    Public mintchkNm4_X As Integer
    Public mintchkNm4_Y As Integer
    Public mstrchkNm4 As String
    Public mblnchkNm4_Chk As Boolean
    Public mblnchkNm5Flag As Boolean
    Public mintchkNm5_X As Integer
    Public mintchkNm5_Y As Integer
    Public mstrchkNm5 As String
    Public mblnchkNm5_Chk As Boolean
    Public mblnchkNm6Flag As Boolean
    Public mintchkNm6_X As Integer
    Public mintchkNm6_Y As Integer
    Public mstrchkNm6 As String
    Public mblnchkNm6_Chk As Boolean
    Public mblnchkNm7Flag As Boolean
    Public mintchkNm7_X As Integer
    Public mintchkNm7_Y As Integer
    Public mstrchkNm7 As String
    Public mblnchkNm7_Chk As Boolean
    Public mblnchkNm8Flag As Boolean
    Public mintchkNm8_X As Integer
    Public mintchkNm8_Y As Integer
    Public mstrchkNm8 As String
    Public mblnchkNm8_Chk As Boolean
End Structure
