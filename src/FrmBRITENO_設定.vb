Imports System.IO
Imports System.Text
Imports System.Xml.Serialization

''' <summary>
''' 選択基準変更（2019/11/05）: 店舗の選択方法（範囲入力／店舗一覧から自由選択）を画面定義ファイルへ保存する。
''' 次回起動時から有効になる。
''' </summary>
Public Class FrmBRITENO_設定
    Inherits System.Windows.Forms.Form

    Friend WithEvents grp店舗 As New GroupBox
    Friend WithEvents rbn範囲入力 As New RadioButton
    Friend WithEvents rbn自由選択 As New RadioButton
    Friend WithEvents btnOK As New Button
    Friend WithEvents btnキャンセル As New Button

    ''' <summary>
    ''' Path read in the Load handler and reused by btnOK_Click, so the save overwrites the same
    ''' file that was read.
    ''' </summary>
    Dim mstrXml画面定義_File As String
    Dim mXml画面定義 As mFrmBRITENO.XmlData
    Dim Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")
    ''' <summary>
    ''' One serializer for XmlData serves both the read and the write, and both use Shift_JIS, so
    ''' the file keeps its format and encoding.
    ''' </summary>
    Dim serializer As New XmlSerializer(GetType(mFrmBRITENO.XmlData))

    Public Sub New()
        Me.Text = "選択基準変更"
        Me.ClientSize = New Size(320, 150)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        With grp店舗
            .Text = "店舗の選択方法"
            .SetBounds(12, 10, 296, 80)
            .Controls.Add(rbn範囲入力)
            .Controls.Add(rbn自由選択)
        End With
        rbn範囲入力.Name = "rbn範囲入力"
        rbn範囲入力.Text = "範囲入力（From～To）"
        rbn範囲入力.SetBounds(16, 22, 260, 22)
        rbn自由選択.Name = "rbn自由選択"
        rbn自由選択.Text = "店舗一覧から自由選択"
        rbn自由選択.SetBounds(16, 48, 260, 22)
        btnOK.Name = "btnOK"
        btnOK.Text = "OK"
        btnOK.SetBounds(128, 104, 84, 30)
        btnキャンセル.Name = "btnキャンセル"
        btnキャンセル.Text = "キャンセル"
        btnキャンセル.SetBounds(224, 104, 84, 30)
        Me.Controls.AddRange({grp店舗, btnOK, btnキャンセル})
        Me.AcceptButton = btnOK
        Me.CancelButton = btnキャンセル
    End Sub

    Private Sub FrmBRITENO_設定_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '画面定義ファイル（SYSTEMフォルダ優先、無ければAPLフォルダ）
        mstrXml画面定義_File = gstrAPL_PATH & gFrmプリント範囲.mstr画面定義_File
        ' The SYSTEM folder copy is used only when the system type is 1 and the file exists there;
        ' otherwise the APL folder path stays.
        If gobjCommDB.gintSYS_TYPE = 1 AndAlso File.Exists(gobjCommDB.mstrSYSTEM_DIR + gFrmプリント範囲.mstr画面定義_File) Then
            mstrXml画面定義_File = gobjCommDB.mstrSYSTEM_DIR + gFrmプリント範囲.mstr画面定義_File
        End If

        Using sr As New StreamReader(mstrXml画面定義_File, Shift_JIS)
            mXml画面定義 = CType(serializer.Deserialize(sr), mFrmBRITENO.XmlData)
        End Using

        '店舗項目のフラグ 10・11 は自由選択
        Select Case CInt(Split(mXml画面定義.Xml店舗, ",")(2))
            ' The third comma field of Xml店舗 goes through CInt, so "0010" reads as 10 and "0001"
            ' as 1; a missing or non-numeric third field throws.
            Case 10, 11
                rbn自由選択.Checked = True
            Case Else
                rbn範囲入力.Checked = True
        End Select
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim Col() As String

        '店舗項目のフラグを書き換えて保存する
        Col = Split(mXml画面定義.Xml店舗, ",")
        ' Only the third field is replaced and the others are joined back unchanged; "0010" reads
        ' back as 10 on the next load and selects free selection.
        Col(2) = If(rbn自由選択.Checked, "0010", "0001")
        mXml画面定義.Xml店舗 = Join(Col, ",")

        ' Append is False, so the whole file is rewritten with the updated structure.
        Using sw As New StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
            serializer.Serialize(sw, mXml画面定義)
        End Using
        Me.Close()
    End Sub

    Private Sub btnキャンセル_Click(sender As Object, e As EventArgs) Handles btnキャンセル.Click
        ' Closes without writing, so the file keeps its previous setting.
        Me.Close()
    End Sub
End Class
