' 代替: メーカー共通ライブラリの自由選択画面（店舗・部門・仕入先・メーカー・季節のチェックリスト）
' マスター（tenpo/bumon/siire/maker/kisetu）の会社の一覧を出し、チェックされたコードを返す。
Imports Npgsql

Public Structure 選択Data
    Public intCd As Integer
    Public blnTSEL As Boolean
    Public blnBSEL As Boolean
    Public blnSEL As Boolean
End Structure

'自由選択画面（共通）
Public Class Frm選択
    Inherits Form

    Public clbList As New CheckedListBox
    Public btnOK As New Button
    Public btnAll As New Button
    Public btnClear As New Button

    Protected mintMax As Integer
    Protected mudtSET() As 選択Data = {}
    Private mstrTable As String

    '一覧のテーブル名（列名も同じ）と画面名
    Protected Sub New(ByVal strTable As String, ByVal strTitle As String)
        mstrTable = strTable
        Me.Text = strTitle & "選択"
        Me.ClientSize = New Size(320, 440)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        clbList.Location = New Point(8, 8)
        clbList.Size = New Size(304, 380)
        clbList.CheckOnClick = True
        btnAll.SetBounds(8, 400, 90, 30) : btnAll.Text = "全選択"
        btnClear.SetBounds(104, 400, 90, 30) : btnClear.Text = "全解除"
        btnOK.SetBounds(222, 400, 90, 30) : btnOK.Text = "ＯＫ"
        btnOK.DialogResult = DialogResult.OK
        AddHandler btnAll.Click, Sub() sub全チェック(True)
        AddHandler btnClear.Click, Sub() sub全チェック(False)
        Me.AcceptButton = btnOK
        Me.Controls.AddRange(New Control() {clbList, btnAll, btnClear, btnOK})
    End Sub

    Private Sub sub全チェック(ByVal blnChk As Boolean)
        Dim intI As Integer
        For intI = 0 To clbList.Items.Count - 1
            clbList.SetItemChecked(intI, blnChk)
        Next
    End Sub

    '一覧を読み（初回のみ）、選択させる。ＯＫでチェックを返す
    Public Function Fnc自由選択(ByVal cnnMate As NpgsqlConnection, ByVal intKaisya As Integer) As Boolean
        Dim intI As Integer
        If clbList.Items.Count = 0 Then
            Using cmd As New NpgsqlCommand("SELECT " & mstrTable & ", name FROM " & mstrTable & " WHERE kaisya = @kaisya ORDER BY " & mstrTable, cnnMate)
                cmd.Parameters.AddWithValue("kaisya", intKaisya)
                Using dr As NpgsqlDataReader = cmd.ExecuteReader()
                    While dr.Read()
                        ReDim Preserve mudtSET(clbList.Items.Count)
                        mudtSET(clbList.Items.Count).intCd = CInt(dr(0))
                        clbList.Items.Add(Format(CLng(dr(0)), "0") & " " & dr("name").ToString)
                    End While
                End Using
            End Using
            mintMax = clbList.Items.Count
        End If
        If Me.ShowDialog() <> DialogResult.OK Then Return False
        For intI = 0 To mintMax - 1
            With mudtSET(intI)
                .blnTSEL = clbList.GetItemChecked(intI)
                .blnBSEL = .blnTSEL
                .blnSEL = .blnTSEL
            End With
        Next
        Return True
    End Function
End Class

Public Class Frm店舗選択
    Inherits Frm選択
    Public Sub New()
        MyBase.New("tenpo", "店舗")
    End Sub
    Public ReadOnly Property mintTenpo_Max As Integer
        Get
            Return mintMax
        End Get
    End Property
    Public ReadOnly Property mudtTENPO_SET As 選択Data()
        Get
            Return mudtSET
        End Get
    End Property
End Class

Public Class Frm部門選択
    Inherits Frm選択
    Public Sub New()
        MyBase.New("bumon", "部門")
    End Sub
    Public ReadOnly Property mintBumon_Max As Integer
        Get
            Return mintMax
        End Get
    End Property
    Public ReadOnly Property mudtBUMON_SET As 選択Data()
        Get
            Return mudtSET
        End Get
    End Property
End Class

Public Class Frm仕入選択
    Inherits Frm選択
    Public Sub New()
        MyBase.New("siire", "仕入先")
    End Sub
    Public ReadOnly Property mintSiire_Max As Integer
        Get
            Return mintMax
        End Get
    End Property
    Public ReadOnly Property mudtSiire_SET As 選択Data()
        Get
            Return mudtSET
        End Get
    End Property
End Class

Public Class Frmメーカー選択
    Inherits Frm選択
    Public Sub New()
        MyBase.New("maker", "メーカー")
    End Sub
    Public ReadOnly Property mintmaker_Max As Integer
        Get
            Return mintMax
        End Get
    End Property
    Public ReadOnly Property mudtmaker_SET As 選択Data()
        Get
            Return mudtSET
        End Get
    End Property
End Class

Public Class Frm季節選択
    Inherits Frm選択
    Public Sub New()
        MyBase.New("kisetu", "季節")
    End Sub
    Public ReadOnly Property mintKisetu_Max As Integer
        Get
            Return mintMax
        End Get
    End Property
    Public ReadOnly Property mudtKISETU_SET As 選択Data()
        Get
            Return mudtSET
        End Get
    End Property
End Class
