''' <summary>
''' 起動（画面定義・初期設定・DB）、F1 終了、コマンドライン
''' </summary>
<Collection("画面")>
Public Class 開始終了Tests

    ''' <summary>
    ''' Each test starts from a freshly initialised database and settings file, with the
    ''' screen-definition file removed, so starting the program must recreate that file with default
    ''' values.
    ''' </summary>
    Public Sub New()
        subDB初期化()
        Fnc初期設定作成()
        File.Delete(gstr画面定義File)
    End Sub

    <Fact>
    Public Sub 起動_画面定義を既定値で作りプリント範囲画面を開く()
        Using ui As New 画面操作
            Assert.True(File.Exists(gstr画面定義File))
            ui.FncUI(Function()
                         With gFrmプリント範囲
                             Assert.StartsWith("部 門 年 間 実 績 表", .CntHP.mcntHP_NAME(0))
                             ' Header fields 1, 4, 6 and 8 are checked against fixed defaults;
                             ' field 2 only needs to start with the version prefix.
                             Assert.Equal({"BRITENO", "1", "3", "00001"}, { .CntHP.mcntHP_NAME(1), .CntHP.mcntHP_NAME(4), .CntHP.mcntHP_NAME(6), .CntHP.mcntHP_NAME(8)})
                             Assert.StartsWith("Ver ", .CntHP.mcntHP_NAME(2))
                             Assert.Equal({"終了", "中止", "表示", "即印字", "ＰＤＦ", "ＣＳＶ", "担当者", "設定"},
                                          {1, 3, 5, 6, 7, 8, 13, 17}.Select(Function(i) .CntFP.mcntFPstrB_NAME(i)).ToArray())
                             ' Every one of the eight labelled function keys must be enabled,
                             ' while F12 stays disabled.
                             Assert.True({1, 3, 5, 6, 7, 8, 13, 17}.All(Function(i) .Fkey(i)) And Not .Fkey(12))
                             Assert.True(.chk1_1.Checked And .chk1_2.Checked)
                             Assert.True(.txt店舗From.Visible And .txt店舗To.Visible And .txt日付From.Visible And .txt部門From.Visible)
                             Assert.Equal(Format(Now, "yyyy/MM/dd"), .txt日付From.Text)
                         End With
                         Return True
                     End Function)
            ui.sub終了()
        End Using
    End Sub

    <Fact>
    Public Sub 終了_担当者と担当レベルとCSVフォルダを初期設定へ書戻す()
        Fnc初期設定作成(Sub(x)
                       x.Xml担当者 = "42"
                       x.Xml担当Level = "3"
                       x.XmlCSV_WRITE_PATHLast = "/tmp/last"
                   End Sub)
        Using ui As New 画面操作
            ui.sub終了()
        End Using
        With Fnc初期設定読込()
            ' The worker code written as "42" is stored back as "00042", so on exit it is saved
            ' zero-padded to five digits.
            Assert.Equal({"00042", "3", "/tmp/last"}, { .Xml担当者, .Xml担当Level, .XmlCSV_WRITE_PATHLast})
        End With
    End Sub

    <Fact>
    Public Sub コマンドライン_第１引数が処理タイプになる()
        ' The child prints gint処理タイプ only when the print-range screen opens, so "TYPE:1" shows the
        ' first argument reached it.
        Assert.Contains("TYPE:1", Fnc別プロセス起動("1"))
    End Sub

    <Fact>
    Public Sub 画面定義が壊れていればメッセージ90を出して閉じる()
        ' The XML is cut off mid-element, so loading the screen definition must fail.
        File.WriteAllText(gstr画面定義File, "<XmlData><壊れ")
        Using ui As New 画面操作(False)
            Assert.Equal("画面定義ファイルが読めません。", ui.Fncメッセージ())
            Assert.True(ui.Fnc待ち(Function() ui.終了済み), "プログラムが閉じません")
            ' The failure text shows mex when it is set, so a stray exception is visible in the
            ' test output.
            Assert.True(ui.mex Is Nothing, If(ui.mex Is Nothing, "", ui.mex.ToString()))
        End Using
    End Sub

    <Fact>
    Public Sub DBに接続できなければ強制終了する()
        ' Port 1 with Timeout=3 makes the connection attempt fail quickly instead of hanging.
        Fnc初期設定作成(Sub(x) x.Xmlオラクル = "Host=localhost;Port=1;Username=postgres;Database=briteno;Timeout=3")
        Dim strOut As String = Fnc別プロセス起動("")
        Assert.Contains("MSG:データベースに接続できませんでした。強制終了いたします。", strOut)
        ' A missing TYPE: line proves the print-range screen never opened after the forced end.
        Assert.DoesNotContain("TYPE:", strOut)
    End Sub

    <Fact>
    Public Sub 初期設定が読めなければ強制終了する()
        ' With the settings file gone, start-up must stop before any database work.
        File.Delete(gstr初期設定File)
        Dim strOut As String = Fnc別プロセス起動("")
        Assert.Contains("MSG:プログラム開始できませんでした。強制終了いたします。", strOut)
        Assert.DoesNotContain("TYPE:", strOut)
    End Sub
End Class
