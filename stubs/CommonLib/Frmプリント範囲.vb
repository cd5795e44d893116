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

    '項目番号（1～21）毎の入力欄・名称
    Private mtxtFrom(21) As NnsTextBox.NnsTextBox
    Private mtxtTo(21) As NnsTextBox.NnsTextBox
    Private mlblName(21) As Label
    Private mlblKara(21) As Label
    'チェックボックス（グループ1～2）・ラジオボックス（グループ1～3）、ボックス1～8
    Private mgbxChk(2) As GroupBox
    Private mchk(2, 8) As CheckBox
    Private mgbxRbn(3) As GroupBox
    Private mrbn(3, 8) As RadioButton
    Private mtxtErr As NnsTextBox.NnsTextBox       'エラー中の入力欄

    Public Sub New()
        Dim intI As Integer, intJ As Integer
        Me.Text = "プリント範囲"
        Me.ClientSize = New Size(1010, 700)
        Me.KeyPreview = True
        Me.StartPosition = FormStartPosition.CenterScreen
        CntHP.Dock = DockStyle.Top
        CntHP.Height = 60
        CntFP.Dock = DockStyle.Bottom
        Me.Controls.Add(CntHP)
        Me.Controls.Add(CntFP)
        AddHandler CntFP.FkeyClick, AddressOf subFkey_Out

        '項目番号と入力欄の対応
        Dim txtF() As NnsTextBox.NnsTextBox = {Nothing, txt店舗From, Nothing, txt日付From, txt大分類From, txt分類From, txt部門From,
            txt仕入先From, txtメーカーFrom, txt商品From, txt得意先From, txt担当者From, txtクラスFrom, txt委託From, txtレポートFrom,
            txtレジFrom, txt品番From, txtカラーFrom, txtサイズFrom, txt季節From, txt年月日From, txt年月日２From}
        Dim txtT() As NnsTextBox.NnsTextBox = {Nothing, txt店舗To, Nothing, Nothing, txt大分類To, txt分類To, txt部門To,
            txt仕入先To, txtメーカーTo, txt商品To, txt得意先To, txt担当者To, txtクラスTo, txt委託To, txtレポートTo,
            txtレジTo, txt品番to, txtカラーTo, txtサイズTo, txt季節To, txt年月日To, txt年月日２To}
        For intI = 1 To 21
            If txtF(intI) Is Nothing Then Continue For
            mtxtFrom(intI) = txtF(intI)
            mtxtTo(intI) = txtT(intI)
            mlblName(intI) = New Label With {.TextAlign = ContentAlignment.MiddleRight, .Visible = False}
            mlblKara(intI) = New Label With {.Text = "～", .AutoSize = True, .Visible = False}
            Me.Controls.AddRange(New Control() {mlblName(intI), mlblKara(intI)})
            For Each txt As NnsTextBox.NnsTextBox In {mtxtFrom(intI), mtxtTo(intI)}
                If txt Is Nothing Then Continue For
                txt.Tag = intI
                txt.Visible = False
                AddHandler txt.GotFocus, AddressOf txt_GotFocus
                AddHandler txt.Leave, AddressOf txt_Leave
                AddHandler txt.TextChanged, AddressOf txt_TextChanged
                AddHandler txt.KeyDown, AddressOf txt_KeyDown
                Me.Controls.Add(txt)
            Next
        Next

        'チェックボックス・ラジオボックス（chk1_1, chk1_2 はグループ１のボックス１, ２）
        For intI = 1 To 3
            If intI <= 2 Then
                mgbxChk(intI) = New GroupBox With {.Visible = False}
                Me.Controls.Add(mgbxChk(intI))
            End If
            mgbxRbn(intI) = New GroupBox With {.Visible = False}
            Me.Controls.Add(mgbxRbn(intI))
            For intJ = 1 To 8
                If intI <= 2 Then
                    mchk(intI, intJ) = If(intI = 1 And intJ = 1, chk1_1, If(intI = 1 And intJ = 2, chk1_2, New CheckBox))
                    mchk(intI, intJ).AutoSize = True
                    mchk(intI, intJ).Tag = intJ
                    AddHandler mchk(intI, intJ).CheckedChanged, If(intI = 1, New EventHandler(AddressOf chk1_CheckedChanged), AddressOf chk2_CheckedChanged)
                    mgbxChk(intI).Controls.Add(mchk(intI, intJ))
                End If
                mrbn(intI, intJ) = New RadioButton With {.AutoSize = True, .Tag = intI * 10 + intJ}
                AddHandler mrbn(intI, intJ).CheckedChanged, AddressOf rbn_CheckedChanged
                mgbxRbn(intI).Controls.Add(mrbn(intI, intJ))
            Next
        Next
    End Sub

    Private Sub Frmプリント範囲_Load(sender As Object, e As EventArgs) Handles Me.Load
        '担当者は初期設定から
        If gobjCommDB IsNot Nothing Then glngIni担当者 = CLng(Val(gobjCommDB.Xml初期設定.Xml担当者))
        subDisp_Layout()
        subDisp_Init()
    End Sub

    Private Sub Frmプリント範囲_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        RaiseEvent Frmプリント範囲_ShownGo()
        RaiseEvent Frmプリント範囲_Disp_New_Go()
    End Sub

    '画面定義から項目・チェックボックス・ラジオボックスを配置する
    Private Sub subDisp_Layout()
        Dim intI As Integer, intJ As Integer
        For intI = 1 To 21
            If mtxtFrom(intI) Is Nothing Then Continue For
            With gudt項目Data(intI)
                mlblName(intI).Text = Trim(.mstrName)
                mlblName(intI).SetBounds(.mintPosX - 165, .mintPosY, 160, 22)
                mlblName(intI).Visible = (.mintFlag <> 0)
                mtxtFrom(intI).SetBounds(.mintPosX, .mintPosY, Math.Max(.mintNnsMaxByte, 5) * 9 + 12, 22)
                mtxtFrom(intI).TabIndex = .mintIndex * 2
                mtxtFrom(intI).Visible = (.mintFlag <> 0)
                If mtxtTo(intI) IsNot Nothing Then
                    mlblKara(intI).Location = New Point(mtxtFrom(intI).Right + 4, .mintPosY + 4)
                    mtxtTo(intI).SetBounds(mtxtFrom(intI).Right + 26, .mintPosY, mtxtFrom(intI).Width, 22)
                    mtxtTo(intI).TabIndex = .mintIndex * 2 + 1
                    mtxtTo(intI).Visible = (.mintFlag <> 0 And .mintToTxtFlag = 1)
                    mlblKara(intI).Visible = mtxtTo(intI).Visible
                End If
                For Each txt As NnsTextBox.NnsTextBox In {mtxtFrom(intI), mtxtTo(intI)}
                    If txt IsNot Nothing Then txt.mintNnsMaxByte = .mintNnsMaxByte
                Next
            End With
        Next
        For intI = 1 To 3
            For intJ = 1 To 8
                If intI <= 2 Then subBox_Layout(mgbxChk(intI), mchk(intI, intJ), gudtチェックボックス項目Data(intI), intJ)
                subBox_Layout(mgbxRbn(intI), mrbn(intI, intJ), gudtラジオボックス項目Data(intI), intJ)
            Next
        Next
    End Sub

    'グループとボックス１つ（定義の mblnchkNn～ を名前で読む）
    Private Sub subBox_Layout(ByVal gbx As GroupBox, ByVal btn As ButtonBase, ByVal udt As チェックボックス項目Data, ByVal intJ As Integer)
        With udt
            gbx.Text = Trim(.mstrGbxNm)
            gbx.SetBounds(.mintLocationX, .mintLocationY, .mintSizeWidth, .mintSizeHeight)
            gbx.Visible = (.mintFlag <> 0)
        End With
        btn.Text = CStr(Fnc定義値(udt, "mstrchkNm" & intJ))
        btn.Location = New Point(CInt(Fnc定義値(udt, "mintchkNm" & intJ & "_X")), CInt(Fnc定義値(udt, "mintchkNm" & intJ & "_Y")))
        btn.Visible = CBool(Fnc定義値(udt, "mblnchkNm" & intJ & "Flag"))
    End Sub

    Private Function Fnc定義値(ByVal udt As チェックボックス項目Data, ByVal strName As String) As Object
        Return GetType(チェックボックス項目Data).GetField(strName).GetValue(udt)
    End Function

    '初期値を表示する（日付は本日、品番は文字列の初期値）
    Private Sub subDisp_Init()
        Dim intI As Integer, intJ As Integer
        For intI = 1 To 21
            If mtxtFrom(intI) Is Nothing Then Continue For
            With gudt項目Data(intI)
                If intI = 16 Then
                    mtxtFrom(intI).Text = .mstrInitFrom
                    mtxtTo(intI).Text = .mstrInitTo
                ElseIf .mintNoteFlag = 2 Then
                    mtxtFrom(intI).Text = Format(Now, "yyyy/MM/dd")
                    If mtxtTo(intI) IsNot Nothing Then mtxtTo(intI).Text = Format(Now, "yyyy/MM/dd")
                Else
                    mtxtFrom(intI).Text = CStr(.mlngInitFrom)
                    If mtxtTo(intI) IsNot Nothing Then mtxtTo(intI).Text = CStr(.mlngInitTo)
                End If
            End With
        Next
        For intI = 1 To 3
            For intJ = 1 To 8
                If intI <= 2 Then mchk(intI, intJ).Checked = CBool(Fnc定義値(gudtチェックボックス項目Data(intI), "mblnchkNm" & intJ & "_Chk"))
                mrbn(intI, intJ).Checked = CBool(Fnc定義値(gudtラジオボックス項目Data(intI), "mblnchkNm" & intJ & "_Chk"))
            Next
        Next
    End Sub

    'イベントで渡す項目番号（自由選択の項目は 101 店舗, 102 部門, 103 仕入先, 104 メーカー, 105 季節）
    Private Function Fnc項目番号(ByVal txt As Object) As Integer
        Dim intI As Integer = CInt(CType(txt, Control).Tag)
        If gudt項目Data(intI).mintFlag = 10 Or gudt項目Data(intI).mintFlag = 11 Then
            Select Case intI
                Case 1 : Return 101
                Case 6 : Return 102
                Case 7 : Return 103
                Case 8 : Return 104
                Case 19 : Return 105
            End Select
        End If
        Return intI
    End Function

    '入力チェック（数値または日付、InitFrom～InitTo の範囲、From ≦ To）
    Private Function Fnc入力チェック(ByVal intI As Integer) As Boolean
        Dim lngVal(1) As Long
        Dim intJ As Integer
        Dim dtDate As Date
        With gudt項目Data(intI)
            If intI = 16 Then
                Return Not (.mintToTxtFlag = 1 And String.CompareOrdinal(mtxtFrom(intI).Text, mtxtTo(intI).Text) > 0)
            End If
            For intJ = 0 To If(.mintToTxtFlag = 1 And mtxtTo(intI) IsNot Nothing, 1, 0)
                Dim txt As NnsTextBox.NnsTextBox = If(intJ = 0, mtxtFrom(intI), mtxtTo(intI))
                If .mintNoteFlag = 2 Then
                    If Not Date.TryParseExact(Trim(txt.Text), {"yyyy/MM/dd", "yyyyMMdd"}, Globalization.CultureInfo.InvariantCulture,
                                              Globalization.DateTimeStyles.None, dtDate) Then Return False
                    txt.Text = Format(dtDate, "yyyy/MM/dd")
                    lngVal(intJ) = CLng(Format(dtDate, "yyyyMMdd"))
                ElseIf Not Long.TryParse(Trim(txt.Text), lngVal(intJ)) Then
                    Return False
                End If
                If lngVal(intJ) < .mlngInitFrom Or lngVal(intJ) > .mlngInitTo Then Return False
            Next
            Return Not (intJ = 2 And lngVal(0) > lngVal(1))
        End With
    End Function

    '入力欄のチェック結果をエラー表示に反映する
    Private Sub subChk_Disp(ByVal txt As NnsTextBox.NnsTextBox)
        Dim intI As Integer = CInt(txt.Tag)
        If Fnc入力チェック(intI) Then
            If mtxtErr Is txt Then
                CntFP.mcntFPstrMsg = ""
                CntFP.cntsubFP_Disp(5)
            End If
            mblnERR_On = False
            mtxtErr = Nothing
        Else
            mblnERR_On = True
            mtxtErr = txt
            CntFP.mcntFPstrMsg = Trim(gudt項目Data(intI).mstrMemo1)
            CntFP.cntsubFP_Disp(5)
        End If
    End Sub

    Private Sub txt_GotFocus(sender As Object, e As EventArgs)
        RaiseEvent Frmプリント範囲_Got(Fnc項目番号(sender))
    End Sub

    '離れるときにチェックし、エラーならフォーカスを戻す（他の欄がエラー中なら待つ）
    Private Sub txt_Leave(sender As Object, e As EventArgs)
        Dim txt As NnsTextBox.NnsTextBox = CType(sender, NnsTextBox.NnsTextBox)
        If Not Me.Visible Then Exit Sub
        If mtxtErr Is Nothing OrElse mtxtErr Is txt Then
            subChk_Disp(txt)
            If mtxtErr Is txt Then Me.BeginInvoke(Sub() If mtxtErr Is txt Then txt.Focus())
        End If
        RaiseEvent Frmプリント範囲_Lost(Fnc項目番号(sender))
    End Sub

    Private Sub txt_TextChanged(sender As Object, e As EventArgs)
        RaiseEvent Frmプリント範囲_Txtchg(Fnc項目番号(sender))
    End Sub

    'Enter で入力確定、次の欄へ
    Private Sub txt_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            RaiseEvent Frmプリント範囲_TxtIn(Fnc項目番号(sender))
            Me.SelectNextControl(CType(sender, Control), True, True, False, True)
            e.Handled = True
        End If
    End Sub

    Private Sub chk1_CheckedChanged(sender As Object, e As EventArgs)
        RaiseEvent Frmプリント範囲_Chk1Chg(CInt(CType(sender, Control).Tag))
    End Sub

    Private Sub chk2_CheckedChanged(sender As Object, e As EventArgs)
        RaiseEvent Frmプリント範囲_Chk2chg(CInt(CType(sender, Control).Tag))
    End Sub

    Private Sub rbn_CheckedChanged(sender As Object, e As EventArgs)
        Dim intTag As Integer = CInt(CType(sender, Control).Tag)
        If Not CType(sender, RadioButton).Checked Then Exit Sub
        Select Case intTag \ 10
            Case 1 : RaiseEvent Frmプリント範囲_Rbn1Chg(intTag Mod 10)
            Case 2 : RaiseEvent Frmプリント範囲_Rbn2Chg(intTag Mod 10)
            Case 3 : RaiseEvent Frmプリント範囲_Rbn3Chg(intTag Mod 10)
        End Select
    End Sub

    'ファンクションキー（F1～F12、Shift で F13～F24）
    Private Sub Frmプリント範囲_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F12 Then
            subFkey_Out(e.KeyCode - Keys.F1 + 1 + If(e.Shift, 12, 0))
            e.Handled = True
        End If
    End Sub

    '有効なキーだけ処理する。F3 中止・Shift+F1 担当者はこの画面で、他は呼出し元へ
    Private Sub subFkey_Out(ByVal intKey As Integer)
        If Not Fkey(intKey) Then Exit Sub
        Select Case intKey
            Case 3
                mblnChk_Cancel = True
                mblnERR_On = False
                mtxtErr = Nothing
                CntFP.mcntFPstrMsg = ""
                CntFP.cntsubFP_Disp(5)
                subDisp_Init()
                RaiseEvent Frmプリント範囲_Disp_New_Go()
            Case 13
                Sub担当者入力()
            Case Else
                '入力中の欄もチェックしてから
                If TypeOf Me.ActiveControl Is NnsTextBox.NnsTextBox AndAlso (mtxtErr Is Nothing OrElse mtxtErr Is Me.ActiveControl) Then
                    subChk_Disp(CType(Me.ActiveControl, NnsTextBox.NnsTextBox))
                End If
                RaiseEvent Frmプリント範囲_Out(intKey)
        End Select
    End Sub

    '有効なキーだけボタンを使えるようにする
    Public Sub subFkey_Function()
        Dim intI As Integer
        For intI = 1 To 24
            CntFP.btnF(intI).Enabled = Fkey(intI)
        Next
    End Sub

    '担当者番号の入力（0～99999）
    Private Sub Sub担当者入力()
        Dim lngVal As Long
        Using frm As New Form, txt As New NnsTextBox.NnsTextBox, btnOK As New Button, btnCancel As New Button
            frm.Text = "担当者入力"
            frm.ClientSize = New Size(260, 90)
            frm.FormBorderStyle = FormBorderStyle.FixedDialog
            frm.StartPosition = FormStartPosition.CenterParent
            frm.Controls.Add(New Label With {.Text = "担当者番号:", .Location = New Point(10, 14), .AutoSize = True})
            txt.SetBounds(100, 10, 80, 22)
            txt.mintNnsMaxByte = 5
            txt.Text = Format(glngIni担当者, "00000")
            btnOK.SetBounds(60, 50, 90, 30) : btnOK.Text = "ＯＫ" : btnOK.DialogResult = DialogResult.OK
            btnCancel.SetBounds(160, 50, 90, 30) : btnCancel.Text = "キャンセル" : btnCancel.DialogResult = DialogResult.Cancel
            frm.Controls.AddRange(New Control() {txt, btnOK, btnCancel})
            frm.AcceptButton = btnOK
            frm.CancelButton = btnCancel
            If frm.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            If Not Long.TryParse(Trim(txt.Text), lngVal) OrElse lngVal < 0 Then Exit Sub
        End Using
        glngIni担当者 = lngVal
        CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
        CntHP.mcntHP_Disp()
    End Sub

    '店舗の自由選択（店舗項目のフラグ 10/11 のとき）
    Public Sub Sub店舗自由選択()
        If gudt項目Data(1).mintFlag = 10 Or gudt項目Data(1).mintFlag = 11 Then
            gFrm店舗選択.Fnc自由選択(mcnnMate, CInt(Val(gobjCommDB.Xml初期設定.Xml会社)))
        End If
    End Sub

    '季節の自由選択
    Public Sub Sub季節自由選択()
        gFrm季節選択.Fnc自由選択(mcnnMate, CInt(Val(gobjCommDB.Xml初期設定.Xml会社)))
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
