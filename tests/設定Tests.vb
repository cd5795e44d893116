''' <summary>
''' Shift+F5 設定（選択基準変更）: 店舗の選択方法を画面定義ファイルへ保存する
''' </summary>
Public Class 設定Tests

    Public Sub New()
        subDB初期化()
        Fnc初期設定作成()
        File.Delete(gstr画面定義File)
    End Sub

    Private Function Fnc店舗フラグ() As String
        Using sr As New StreamReader(gstr画面定義File, Shift_JIS)
            Dim udt As mFrmBRITENO.XmlData = CType(New Xml.Serialization.XmlSerializer(GetType(mFrmBRITENO.XmlData)).Deserialize(sr), mFrmBRITENO.XmlData)
            Return Split(udt.Xml店舗, ",")(2)
        End Using
    End Function

    <Fact>
    Public Sub 自由選択を選んでOKで店舗フラグ10を保存し範囲入力で1に戻す()
        For Each strCase As String In {"rbn自由選択:0010", "rbn範囲入力:0001"}
            Using ui As New 画面操作
                ui.subキー(17)
                Dim frm As Form = ui.Fnc画面待ち("FrmBRITENO_設定")
                ui.subクリック(frm, Split(strCase, ":")(0))
                ui.subクリック(frm, "btnOK")
                Assert.True(ui.Fnc待ち(Function() Not frm.Visible))
                ui.sub終了()
            End Using
            Assert.Equal(Split(strCase, ":")(1), Fnc店舗フラグ())
        Next
    End Sub

    <Fact>
    Public Sub キャンセルでは画面定義を変えない()
        Using ui As New 画面操作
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
