''' <summary>
''' プリント範囲画面: 入力チェック、F3 中止、Shift+F1 担当者、店舗の自由選択
''' </summary>
<Collection("画面")>
Public Class プリント範囲Tests

    ''' <summary>
    ''' Each test starts from the seeded database, a fresh 初期設定 file and no 画面定義 file, so a
    ''' definition edited by one test does not carry into the next.
    ''' </summary>
    Public Sub New()
        subDB初期化()
        Fnc初期設定作成()
        File.Delete(gstr画面定義File)
    End Sub

    '入力欄に値を入れて次の欄へ移る（離れるときにチェックされる）
    Private Sub sub入力(ByVal ui As 画面操作, ByVal strBox As String, ByVal strValue As String, ByVal strNext As String)
        ' Runs on the program's UI thread. Moving focus to strNext makes the form leave strBox and
        ' run its check, so the value is tested as if it were typed and then left. CallByName
        ' fetches each box by name at run time, so a misspelt name fails only when the test runs.
        ui.FncUI(Function()
                     Dim txt As TextBox = CType(CallByName(gFrmプリント範囲, strBox, CallType.Get), TextBox)
                     txt.Focus()
                     txt.Text = strValue
                     CType(CallByName(gFrmプリント範囲, strNext, CallType.Get), TextBox).Focus()
                     Return True
                 End Function)
    End Sub

    <Fact>
    Public Sub 入力エラーのままF8を押すとメッセージ17を出しCSVを作らない()
        Using ui As New 画面操作
            ' 店舗 From 500 above To 100 breaks From ≦ To, and "abc" is not a number, so F8 meets a
            ' screen that still has errors.
            sub入力(ui, "txt店舗From", "500", "txt店舗To")
            sub入力(ui, "txt店舗To", "100", "txt部門From")
            sub入力(ui, "txt部門From", "abc", "txt部門To")
            ui.subキー(8)
            Assert.Equal("入力エラーがあります。確認してください。", ui.Fncパネル文言())
            ' No visible DialogForm means the save dialog for the CSV was never opened.
            Assert.False(ui.FncUI(Function() ui.Fnc画面("DialogForm") IsNot Nothing), "保存ダイアログが出ています")
            ui.sub終了()
        End Using
    End Sub

    <Fact>
    Public Sub F3中止でエラーを消し初期値に戻す()
        Using ui As New 画面操作
            sub入力(ui, "txt店舗From", "500", "txt店舗To")
            sub入力(ui, "txt店舗To", "100", "txt部門From")
            ui.FncUI(Function()
                         gFrmプリント範囲.chk1_1.Checked = False
                         Return True
                     End Function)
            ' The reversed 店舗 range has already set the error flag before F3 is pressed.
            Assert.True(ui.FncUI(Function() gFrmプリント範囲.mblnERR_On))
            ui.subキー(3)
            ui.FncUI(Function()
                         With gFrmプリント範囲
                             Assert.False(.mblnERR_On)
                             ' Appending "" turns a Nothing message into "", so a cleared message
                             ' passes either way.
                             Assert.Equal("", .CntFP.mcntFPstrMsg & "")
                             ' The restored defaults are 0 to 99999 for 店舗, today for 日付From and
                             ' the first of this month for 年月日From.
                             Assert.Equal({"0", "99999", Format(Now, "yyyy/MM/dd")}, { .txt店舗From.Text, .txt店舗To.Text, .txt日付From.Text})
                             Assert.True(.chk1_1.Checked)
                             Assert.Equal(Format(Now, "yyyy/MM/01"), .txt年月日From.Text)
                         End With
                         Return True
                     End Function)
            ui.sub終了()
        End Using
    End Sub

    <Fact>
    Public Sub ShiftF1で担当者を変えF1で初期設定に書く()
        Using ui As New 画面操作
            ' Key 13 is Shift+F1, the first of the Shift keys on the panel.
            ui.subキー(13)
            Dim frm As Form = Nothing
            Assert.True(ui.Fnc待ち(Function()
                                     frm = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Text = "担当者入力" AndAlso f.Visible)
                                     Return frm IsNot Nothing
                                 End Function), "担当者入力が出ません")
            ui.subUI(Sub()
                         frm.Controls.OfType(Of TextBox).First().Text = "42"
                         CType(frm.AcceptButton, Button).PerformClick()
                     End Sub)
            ' The entry "42" is expected back zero-padded to five digits in header slot 8.
            Assert.Equal("00042", ui.FncUI(Function() gFrmプリント範囲.CntHP.mcntHP_NAME(8)))
            ui.sub終了()
        End Using
        ' This is read after the program has ended through F1, so it checks what was written to
        ' the 初期設定 file.
        Assert.Equal("00042", Fnc初期設定読込().Xml担当者)
    End Sub

    <Fact>
    Public Sub 店舗が自由選択なら開始時に店舗一覧を出しチェックを返す()
        Using ui As New 画面操作
            ' This first run only makes the program produce the 画面定義 file that the constructor
            ' deleted, so the next line can edit it.
            ui.sub終了()
        End Using
        ' "0010" is the 店舗 flag that 設定Tests finds after saving 自由選択, in place of "0001" for range
        ' entry. The file is read and written back in Shift_JIS.
        File.WriteAllText(gstr画面定義File, File.ReadAllText(gstr画面定義File, Shift_JIS).Replace("店舗コード*:   ,0001,", "店舗コード*:   ,0010,"), Shift_JIS)
        Using ui As New 画面操作
            Assert.True(ui.Fnc待ち(Function() gFrmプリント範囲.gFrm店舗選択.Visible), "店舗一覧が出ません")
            ui.subUI(Sub()
                         With gFrmプリント範囲.gFrm店舗選択
                             ' The two entries come from the 店舗 rows that subDB初期化 inserts.
                             Assert.Equal({"1 本店", "2 駅前店"}, .clbList.Items.Cast(Of String).ToArray())
                             ' Only index 1, 駅前店, is checked, so the result must show one selected
                             ' store out of two.
                             .clbList.SetItemChecked(1, True)
                             .btnOK.PerformClick()
                         End With
                     End Sub)
            ui.FncUI(Function()
                         With gFrmプリント範囲.gFrm店舗選択
                             Assert.False(.Visible)
                             Assert.Equal(2, .mintTenpo_Max)
                             Assert.Equal({False, True}, .mudtTENPO_SET.Select(Function(x) x.blnTSEL).ToArray())
                             ' Slot 1 of the returned set is 店舗 2, the store that was checked.
                             Assert.Equal(2, .mudtTENPO_SET(1).intCd)
                         End With
                         Return True
                     End Function)
            ui.sub終了()
        End Using
    End Sub

    '欄を離れたときのチェック（数値、範囲、日付、From ≦ To）。エラーなら項目の Memo1 を出し欄に留まる
    <Theory>
    <InlineData("txt店舗From", 1, "abc", True)>
    <InlineData("txt店舗From", 1, "100000", True)>
    <InlineData("txt日付From", 3, "2026/02/30", True)>
    <InlineData("txt日付From", 3, "20260315", False)>
    <InlineData("txt部門To", 6, "5", True)>
    <InlineData("txt部門To", 6, "10", False)>
    Public Sub 入力チェック(ByVal strBox As String, ByVal intItem As Integer, ByVal strValue As String, ByVal blnErr As Boolean)
        ' The cases are: "abc" is not numeric, "100000" has six digits, one more than the 99999
        ' default To, and an impossible day is not a date. An eight-digit date is accepted and
        ' reformatted. 部門To 5 is below From 10, while 10 equals it and passes. intItem picks the
        ' item whose Memo1 is the expected message.
        Using ui As New 画面操作
            ' 部門From is set to 10 first, so the two 部門To cases compare against a known From.
            sub入力(ui, "txt部門From", "10", "txt部門To")
            ' The next box always differs from strBox, so focus really leaves the box under test.
            sub入力(ui, strBox, strValue, If(strBox = "txt店舗From", "txt部門From", "txt店舗From"))
            Dim txt As TextBox = ui.FncUI(Function() CType(CallByName(gFrmプリント範囲, strBox, CallType.Get), TextBox))
            ' On an error the form puts focus back on the box, and up to 5 seconds are allowed for
            ' that.
            If blnErr Then Assert.True(ui.Fnc待ち(Function() gFrmプリント範囲.ActiveControl Is txt, 5), "欄に留まりません")
            ui.FncUI(Function()
                         With gFrmプリント範囲
                             Assert.Equal(blnErr, .mblnERR_On)
                             ' The expected message is the trimmed Memo1 of the item definition.
                             ' With no error the panel must be empty.
                             Assert.Equal(If(blnErr, Trim(.gudt項目Data(intItem).mstrMemo1), ""), .CntFP.mcntFPstrMsg & "")
                             ' The eight-digit entry must come back with slashes inserted.
                             If strValue = "20260315" Then Assert.Equal("2026/03/15", txt.Text)
                         End With
                         Return True
                     End Function)
            ui.sub終了()
        End Using
    End Sub
End Class
