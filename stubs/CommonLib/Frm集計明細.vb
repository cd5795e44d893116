' 代替: メーカー共通ライブラリの集計明細画面
' 「集計中」を表示し、urtzm（日別集計）を条件・グループ指定で１回集計して gudtOutTable_1 に返す。
Imports Npgsql

Public Structure Para基本Data
    Public blnWhereFlag As Boolean
    Public lngFrom As Long
    Public lngTo As Long
    Public intGroup As Integer
End Structure

Public Structure Para取得Data
    Public blnGetFlag As Boolean
End Structure

Public Structure ParaヒントData
    Public strHinto As String
End Structure

Public Class Frm集計明細
    Inherits Form

    Public gPara基本(29) As Para基本Data
    Public gPara取得(60) As Para取得Data
    Public gPara明細(10) As Para取得Data
    Public gParaヒント(10) As ParaヒントData
    Public gintDataTableNo As Integer
    Public gintBaraType As Integer
    Public gblnFrmDisp As Boolean
    Public gintTanaDate As Integer
    Public gblnBumonZkubnNot2 As Boolean
    Public gstrHINBANFrom As String
    Public gstrHINBANTo As String

    Public mudtTENPO_SET() As Integer
    Public mudtBUMON_SET() As Integer
    Public mudtSIIRE_SET() As Integer
    Public mudtMAKER_SET() As Integer
    Public mudtKISETU_SET() As Integer
    Public mintTENPO_Free_MAX As Integer
    Public mintBUMON_Free_MAX As Integer
    Public mintSIIRE_Free_MAX As Integer
    Public mintMAKER_Free_MAX As Integer
    Public mintKISETU_Free_MAX As Integer
    Public mblnTenpoFree As Boolean
    Public mblnBumonFree As Boolean
    Public mblnSiireFree As Boolean
    Public mblnMakerFree As Boolean
    Public mblnKisetuFree As Boolean

    Public gcnnMate As NpgsqlConnection
    Public gblnCancel As Boolean
    Public gudtOutTable_1 As New DataTable

    Public Sub subPara_new()
    End Sub
End Class
