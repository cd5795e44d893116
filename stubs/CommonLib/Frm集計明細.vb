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

    Private mlbl As New Label With {.Text = "集計中です。しばらくお待ちください。", .Location = New Point(20, 20), .AutoSize = True}
    Private WithEvents btn中止 As New Button With {.Text = "中止", .Location = New Point(110, 55), .Size = New Size(80, 28)}
    Private WithEvents tmr開始 As New Timer With {.Interval = 1}
    Private mcmd As NpgsqlCommand
    Private mblnStop As Boolean

    '条件・グループの列名（gPara基本 の番号順）
    Private Shared ReadOnly mstrCol() As String = {"", "hizuke", "", "tenpo", "daibunrui", "bunrui", "bumon", "siire", "maker", "class",
        "syohin", "tanto", "tokui", "", "", "report", "", "", "", "itaku", "regi", "", "", "", "", "", "hinban", "color", "size", "kisetu"}
    '集計項目（呼出し元が読む名前, 列名）
    Private Shared ReadOnly mstrSum(,) As String = {{"URIALL_URKEI", "uri_urkei"}, {"URIALL_DKEI", "uri_dkei"}, {"YOS_B_URKEI", "yos_urkei"},
        {"YOS_B_DKEI", "yos_dkei"}, {"SIRALL_DKEI", "sir_dkei"}, {"IDO_O_DKEI", "ido_o_dkei"}, {"IDO_I_DKEI", "ido_i_dkei"},
        {"BFUR_O_DKEI", "bfur_o_dkei"}, {"BFUR_I_DKEI", "bfur_i_dkei"}, {"KYAKU_KSUU", "kyaku_ksuu"}, {"ZAI_R_DKEI", "zai_r_dkei"}}

    Public Sub New()
        Text = "集計中"
        ClientSize = New Size(300, 100)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        ControlBox = False
        ShowInTaskbar = False
        CancelButton = btn中止                     'Esc で中止
        Controls.Add(mlbl)
        Controls.Add(btn中止)
        subPara_new()
    End Sub

    Public Sub subPara_new()
        Dim intI As Integer
        For intI = 0 To gPara基本.Length - 1
            gPara基本(intI).blnWhereFlag = False
            gPara基本(intI).lngFrom = 0
            gPara基本(intI).lngTo = 0
            gPara基本(intI).intGroup = -1
        Next
        For intI = 0 To gPara取得.Length - 1
            gPara取得(intI).blnGetFlag = False
        Next
        For intI = 0 To gPara明細.Length - 1
            gPara明細(intI).blnGetFlag = False
        Next
        For intI = 0 To gParaヒント.Length - 1
            gParaヒント(intI).strHinto = ""
        Next
        gblnBumonZkubnNot2 = False
        gstrHINBANFrom = ""
        gstrHINBANTo = ""
        mudtTENPO_SET = New Integer() {} : mintTENPO_Free_MAX = 0 : mblnTenpoFree = False
        mudtBUMON_SET = New Integer() {} : mintBUMON_Free_MAX = 0 : mblnBumonFree = False
        mudtSIIRE_SET = New Integer() {} : mintSIIRE_Free_MAX = 0 : mblnSiireFree = False
        mudtMAKER_SET = New Integer() {} : mintMAKER_Free_MAX = 0 : mblnMakerFree = False
        mudtKISETU_SET = New Integer() {} : mintKISETU_Free_MAX = 0 : mblnKisetuFree = False
        gblnCancel = False
    End Sub

    '「集計中」を表示して集計し、終われば閉じる
    Public Shadows Function ShowDialog() As DialogResult
        mblnStop = False
        gudtOutTable_1 = New DataTable
        tmr開始.Start()
        Return MyBase.ShowDialog()
    End Function

    Private Sub tmr開始_Tick(sender As Object, e As EventArgs) Handles tmr開始.Tick
        Dim dtb As New DataTable
        tmr開始.Stop()
        Refresh()
        mcmd = FncSQL_Make()
        '集計は別スレッドで行い、その間も中止を受け付ける
        Dim tsk As Threading.Tasks.Task = Threading.Tasks.Task.Run(Sub()
                                                                      Using da As New NpgsqlDataAdapter(mcmd)
                                                                          da.Fill(dtb)
                                                                      End Using
                                                                  End Sub)
        While Not tsk.IsCompleted
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        mcmd.Dispose()
        mcmd = Nothing
        gblnCancel = tsk.IsFaulted Or mblnStop
        If Not gblnCancel Then gudtOutTable_1 = dtb
        DialogResult = DialogResult.OK              '作業中の画面でなくても閉じる（Close は他のモーダル画面が作業中だと無視される）
    End Sub

    Private Sub btn中止_Click(sender As Object, e As EventArgs) Handles btn中止.Click
        mblnStop = True
        If mcmd IsNot Nothing Then mcmd.Cancel()
    End Sub

    'urtzm の集計ＳＱＬ（値はパラメータ）
    Private Function FncSQL_Make() As NpgsqlCommand
        Dim cmd As New NpgsqlCommand With {.Connection = gcnnMate, .CommandTimeout = 0}     '時間制限なし（中止で止める）
        Dim lstSel As New List(Of String)
        Dim lstWhere As New List(Of String)
        Dim lstGroup As New List(Of String)
        Dim intI As Integer

        '条件
        For intI = 1 To mstrCol.Length - 1
            If mstrCol(intI) = "" OrElse Not gPara基本(intI).blnWhereFlag Then Continue For
            Dim arrFree() As Integer = FncFree_Get(intI)
            If arrFree IsNot Nothing Then
                lstWhere.Add(mstrCol(intI) & " = ANY(@s" & intI & ")")
                cmd.Parameters.AddWithValue("s" & intI, arrFree)
            ElseIf intI = 26 Then
                lstWhere.Add("hinban BETWEEN @f26 AND @t26")
                cmd.Parameters.AddWithValue("f26", gstrHINBANFrom)
                cmd.Parameters.AddWithValue("t26", gstrHINBANTo)
            Else
                lstWhere.Add(mstrCol(intI) & " BETWEEN @f" & intI & " AND @t" & intI)
                cmd.Parameters.AddWithValue("f" & intI, gPara基本(intI).lngFrom)
                cmd.Parameters.AddWithValue("t" & intI, gPara基本(intI).lngTo)
            End If
        Next
        If gblnBumonZkubnNot2 Then lstWhere.Add("bumon NOT IN (SELECT bumon FROM bumon WHERE zkubn = 2)")

        'グループ（intGroup の順）
        For Each intI In Enumerable.Range(0, mstrCol.Length).Where(Function(i) mstrCol(i) <> "" AndAlso gPara基本(i).intGroup >= 0).OrderBy(Function(i) gPara基本(i).intGroup)
            lstSel.Add(mstrCol(intI) & " AS ""G" & mstrCol(intI).ToUpper() & """")
            lstGroup.Add(mstrCol(intI))
        Next
        For intI = 0 To mstrSum.GetLength(0) - 1
            lstSel.Add("SUM(" & mstrSum(intI, 1) & ") AS """ & mstrSum(intI, 0) & """")
        Next

        cmd.CommandText = "SELECT" & gParaヒント(4).strHinto & " " & String.Join(", ", lstSel) & " FROM urtzm" &
            If(lstWhere.Count > 0, " WHERE " & String.Join(" AND ", lstWhere), "") &
            If(lstGroup.Count > 0, " GROUP BY " & String.Join(", ", lstGroup) & " ORDER BY " & String.Join(", ", lstGroup), "")
        Return cmd
    End Function

    '自由選択の集合（選択なしは空の集合＝該当なし）、自由選択でなければ Nothing
    Private Function FncFree_Get(ByVal intNo As Integer) As Integer()
        Select Case intNo
            Case 3 : If mblnTenpoFree Then Return mudtTENPO_SET.Take(mintTENPO_Free_MAX).ToArray()
            Case 6 : If mblnBumonFree Then Return mudtBUMON_SET.Take(mintBUMON_Free_MAX).ToArray()
            Case 7 : If mblnSiireFree Then Return mudtSIIRE_SET.Take(mintSIIRE_Free_MAX).ToArray()
            Case 8 : If mblnMakerFree Then Return mudtMAKER_SET.Take(mintMAKER_Free_MAX).ToArray()
            Case 29 : If mblnKisetuFree Then Return mudtKISETU_SET.Take(mintKISETU_Free_MAX).ToArray()
        End Select
        Return Nothing
    End Function
End Class
