' 代替: メーカー共通ライブラリのプリント範囲画面
' 画面定義（項目・チェックボックス・ラジオボックス）から入力欄を作り、入力チェックとファンクションキーのイベントを返す。
Imports Npgsql

Public Class Frmプリント範囲
    Inherits Form

    Public Event Frmプリント範囲_ShownGo()
    Public Event Frmプリント範囲_Disp_New_Go()
    Public Event Frmプリント範囲_Out(ByVal e As Integer)
    Public Event Frmプリント範囲_TxtIn(ByVal e As Integer)
    Public Event Frmプリント範囲_Lost(ByVal e As Integer)
    Public Event Frmプリント範囲_Got(ByVal e As Integer)
    Public Event Frmプリント範囲_Txtchg(ByVal e As Integer)
    Public Event Frmプリント範囲_Rbn1Chg(ByVal e As Integer)
    Public Event Frmプリント範囲_Rbn2Chg(ByVal e As Integer)
    Public Event Frmプリント範囲_Rbn3Chg(ByVal e As Integer)
    Public Event Frmプリント範囲_Chk1Chg(ByVal e As Integer)
    Public Event Frmプリント範囲_Chk2chg(ByVal e As Integer)

    Public mstr画面定義_File As String
    Public gudt項目Data() As 項目Data
    Public gudtCommandData() As CommandData
    Public gudtチェックボックス項目Data() As チェックボックス項目Data
    Public gudtラジオボックス項目Data() As チェックボックス項目Data
    Public mblnChk_Cancel As Boolean
    Public mblnERR_On As Boolean
    Public glngIni担当者 As Long
    Public mcnnMate As NpgsqlConnection
    Public gobjCommDB As ClsCommDB
    Public Fkey(24) As Boolean

    Public CntHP As New cntHaedPanel86.cntHaedPanel86
    Public CntFP As New cntFkeyPanel86.cntFkeyPanel86
    Public chk1_1 As New CheckBox
    Public chk1_2 As New CheckBox

    Public gFrm店舗選択 As New Frm店舗選択
    Public gFrm部門選択 As New Frm部門選択
    Public gFrm仕入選択 As New Frm仕入選択
    Public gFrmメーカー選択 As New Frmメーカー選択
    Public gFrm季節選択 As New Frm季節選択

    Public WithEvents txt店舗From As New NnsTextBox.NnsTextBox
    Public WithEvents txt店舗To As New NnsTextBox.NnsTextBox
    Public WithEvents txt日付From As New NnsTextBox.NnsTextBox
    Public WithEvents txt年月日From As New NnsTextBox.NnsTextBox
    Public WithEvents txt年月日To As New NnsTextBox.NnsTextBox
    Public WithEvents txt年月日２From As New NnsTextBox.NnsTextBox
    Public WithEvents txt年月日２To As New NnsTextBox.NnsTextBox
    Public WithEvents txt大分類From As New NnsTextBox.NnsTextBox
    Public WithEvents txt大分類To As New NnsTextBox.NnsTextBox
    Public WithEvents txt分類From As New NnsTextBox.NnsTextBox
    Public WithEvents txt分類To As New NnsTextBox.NnsTextBox
    Public WithEvents txt部門From As New NnsTextBox.NnsTextBox
    Public WithEvents txt部門To As New NnsTextBox.NnsTextBox
    Public WithEvents txt仕入先From As New NnsTextBox.NnsTextBox
    Public WithEvents txt仕入先To As New NnsTextBox.NnsTextBox
    Public WithEvents txtメーカーFrom As New NnsTextBox.NnsTextBox
    Public WithEvents txtメーカーTo As New NnsTextBox.NnsTextBox
    Public WithEvents txtクラスFrom As New NnsTextBox.NnsTextBox
    Public WithEvents txtクラスTo As New NnsTextBox.NnsTextBox
    Public WithEvents txt商品From As New NnsTextBox.NnsTextBox
    Public WithEvents txt商品To As New NnsTextBox.NnsTextBox
    Public WithEvents txt担当者From As New NnsTextBox.NnsTextBox
    Public WithEvents txt担当者To As New NnsTextBox.NnsTextBox
    Public WithEvents txt得意先From As New NnsTextBox.NnsTextBox
    Public WithEvents txt得意先To As New NnsTextBox.NnsTextBox
    Public WithEvents txt委託From As New NnsTextBox.NnsTextBox
    Public WithEvents txt委託To As New NnsTextBox.NnsTextBox
    Public WithEvents txtレポートFrom As New NnsTextBox.NnsTextBox
    Public WithEvents txtレポートTo As New NnsTextBox.NnsTextBox
    Public WithEvents txtレジFrom As New NnsTextBox.NnsTextBox
    Public WithEvents txtレジTo As New NnsTextBox.NnsTextBox
    Public WithEvents txt品番From As New NnsTextBox.NnsTextBox
    Public WithEvents txt品番to As New NnsTextBox.NnsTextBox
    Public WithEvents txtカラーFrom As New NnsTextBox.NnsTextBox
    Public WithEvents txtカラーTo As New NnsTextBox.NnsTextBox
    Public WithEvents txtサイズFrom As New NnsTextBox.NnsTextBox
    Public WithEvents txtサイズTo As New NnsTextBox.NnsTextBox
    Public WithEvents txt季節From As New NnsTextBox.NnsTextBox
    Public WithEvents txt季節To As New NnsTextBox.NnsTextBox

    Public Sub New()
        Me.Text = "プリント範囲"
        Me.ClientSize = New Size(1010, 640)
        Me.KeyPreview = True
        Me.StartPosition = FormStartPosition.CenterScreen
        CntHP.Dock = DockStyle.Top
        CntHP.Height = 60
        CntFP.Dock = DockStyle.Bottom
        Me.Controls.Add(CntHP)
        Me.Controls.Add(CntFP)
        AddHandler CntFP.FkeyClick, AddressOf subFkey_Out
    End Sub

    Private Sub Frmプリント範囲_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        RaiseEvent Frmプリント範囲_ShownGo()
        RaiseEvent Frmプリント範囲_Disp_New_Go()
    End Sub

    'ファンクションキー（F1～F12、Shift で F13～F24）
    Private Sub Frmプリント範囲_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F12 Then
            subFkey_Out(e.KeyCode - Keys.F1 + 1 + If(e.Shift, 12, 0))
            e.Handled = True
        End If
    End Sub

    Private Sub subFkey_Out(ByVal intKey As Integer)
        If Fkey(intKey) Then RaiseEvent Frmプリント範囲_Out(intKey)
    End Sub

    '有効なキーだけボタンを使えるようにする
    Public Sub subFkey_Function()
        Dim intI As Integer
        For intI = 1 To 24
            CntFP.btnF(intI).Enabled = Fkey(intI)
        Next
    End Sub

    Public Sub Sub店舗自由選択()
    End Sub

    Public Sub Sub季節自由選択()
    End Sub
    ' Mono ではモーダル表示中に呼出し元フォームを閉じると Application.Run が終わらないため、
    ' 表示中の呼出し元の終了要求は取り消し、ダイアログ終了後の呼出し元の Close に任せる
    Public Shadows Function ShowDialog() As DialogResult
        Dim lst As List(Of Form) = Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot Me).ToList()
        Dim hdl As FormClosingEventHandler = Sub(s, e) e.Cancel = True
        For Each frm As Form In lst
            AddHandler frm.FormClosing, hdl
        Next
        Try
            Return MyBase.ShowDialog()
        Finally
            For Each frm As Form In lst
                RemoveHandler frm.FormClosing, hdl
            Next
        End Try
    End Function
End Class
