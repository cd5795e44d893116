''' <summary>
''' Shift+F5 設定（選択基準変更）: 店舗の選択方法を画面定義ファイルへ保存する
''' </summary>
Public Class 設定Tests

    Public Sub New()
        subDB初期化()
        Fnc初期設定作成()
        File.Delete(gstr画面定義File)
    End Sub

    ''' <summary>
    ''' Reads the third comma field of Xml店舗 from the 画面定義 file: "0010" after 自由選択 is saved and
    ''' "0001" after 範囲入力.
    ''' </summary>
    Private Function Fnc店舗フラグ() As String
        Using sr As New StreamReader(gstr画面定義File, Shift_JIS)
            Dim udt As mFrmBRITENO.XmlData = CType(New Xml.Serialization.XmlSerializer(GetType(mFrmBRITENO.XmlData)).Deserialize(sr), mFrmBRITENO.XmlData)
            Return Split(udt.Xml店舗, ",")(2)
        End Using
    End Function

    'Shift+F5 で選択方法を選んで OK
    Private Sub sub設定(ByVal ui As 画面操作, ByVal strRbn As String)
        ' Key 17 is Shift+F5. Waiting for the form to hide confirms that the OK was handled.
        ui.subキー(17)
        Dim frm As Form = ui.Fnc画面待ち("FrmBRITENO_設定")
        ui.subクリック(frm, strRbn)
        ui.subクリック(frm, "btnOK")
        Assert.True(ui.Fnc待ち(Function() Not frm.Visible))
    End Sub

    <Fact>
    Public Sub 自由選択を保存すると次の起動で店舗一覧を出し範囲入力に戻せる()
        Using ui As New 画面操作
            sub設定(ui, "rbn自由選択")
            ui.sub終了()
        End Using
        Assert.Equal("0010", Fnc店舗フラグ())

        Using ui As New 画面操作
            Assert.True(ui.Fnc待ち(Function() gFrmプリント範囲.gFrm店舗選択.Visible), "店舗一覧が出ません")
            ' The store list is closed with OK so that the 範囲 screen becomes active again and can
            ' take Shift+F5.
            ui.subUI(Sub() gFrmプリント範囲.gFrm店舗選択.btnOK.PerformClick())
            sub設定(ui, "rbn範囲入力")
            ui.sub終了()
        End Using
        Assert.Equal("0001", Fnc店舗フラグ())

        Using ui As New 画面操作
            Assert.True(ui.FncUI(Function() gFrmプリント範囲.txt店舗From.Visible And Not gFrmプリント範囲.gFrm店舗選択.Visible))
            ui.sub終了()
        End Using
    End Sub

    <Fact>
    Public Sub キャンセルでは画面定義を変えない()
        Using ui As New 画面操作
            ' The bytes are taken before the dialog opens and compared after the program ends, so
            ' a write at exit would also be caught.
            Dim bytBefore() As Byte = File.ReadAllBytes(gstr画面定義File)
            ui.subキー(17)
            Dim frm As Form = ui.Fnc画面待ち("FrmBRITENO_設定")
            ui.subクリック(frm, "rbn自由選択")
            ui.subクリック(frm, "btnキャンセル")
            Assert.True(ui.Fnc待ち(Function() Not frm.Visible))
            ui.sub終了()
            Assert.Equal(bytBefore, File.ReadAllBytes(gstr画面定義File))
        End Using
    End Sub
End Class
