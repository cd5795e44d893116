Imports Npgsql

''' <summary>
''' 年間の集計とＣＳＶ書出し（F8）: 月範囲、比率、移動反映・棚卸ロス、店舗自由選択、中止、データなし
''' </summary>
<Collection("画面")>
Public Class 集計Tests
    ''' <summary>
    ''' The CSV goes to the temp folder and is deleted in the constructor, so the file-existence
    ''' checks only see output from the current test.
    ''' </summary>
    Private ReadOnly mstrCSV As String = Path.Combine(Path.GetTempPath(), "集計Tests.CSV")

    Public Sub New()
        subDB初期化()
        Fnc初期設定作成()
        File.Delete(gstr画面定義File)
        File.Delete(mstrCSV)
    End Sub

    '基準日を入れて F8 を押す（店舗・部門は全範囲、個別店舗・店舗合計に印の初期値のまま）
    Private Sub subF8入力(ByVal ui As 画面操作, ByVal strDate As String)
        ui.FncUI(Function()
                     gFrmプリント範囲.txt日付From.Text = strDate
                     Return True
                 End Function)
        ui.subキー(8)
    End Sub

    'F8 を押し、保存先を答え、書出しが終わるまで待つ
    Private Sub subF8(ByVal ui As 画面操作, ByVal strDate As String)
        subF8入力(ui, strDate)
        ui.sub保存(mstrCSV)
        ui.FncUI(Function() True)           'UI スレッドが空けば書出し済み
    End Sub

    Private Function FncCSV(ByVal strDate As String, Optional ByVal act As Action(Of 画面操作) = Nothing) As String()()
        Using ui As New 画面操作
            If act IsNot Nothing Then act(ui)
            subF8(ui, strDate)
            ui.sub終了()
        End Using
        ' Every column is followed by a comma, so splitting yields one trailing empty field: 186
        ' columns become 187 fields.
        Return File.ReadAllLines(mstrCSV, Shift_JIS).Select(Function(s) s.Split(","c)).ToArray()
    End Function

    'CSV 行の第 m 月（13 は小計）の１４項目
    Private Function Fnc月(ByVal row As String(), ByVal m As Integer) As String()
        ' The first four fields are store, store name, department and department name, and each
        ' month takes 14 fields. Month m therefore starts at 4 + (m-1)*14. For example, month 6
        ' starts at field 74 (header 202609_売上予算) and the subtotal, m = 13, starts at 172.
        Return row.Skip(4 + (m - 1) * 14).Take(14).ToArray()
    End Function

    <Fact>
    Public Sub F8_店舗部門別の年間実績をCSVに書出す()
        '期首 4 月・月末締め、基準日 2026/09/15 は第６月
        sub売上追加(20260410, 1, 10, 1000, 600, 500, 10, 900)
        sub売上追加(20250420, 1, 10, 800, 500, 400, 8)
        sub売上追加(20260910, 2, 20, 300, 200, 0, 5)
        sub売上追加(20260920, 2, 20, 7777, 0)           '基準日より後
        sub売上追加(20250905, 2, 20, 200, 150)
        sub売上追加(20250920, 2, 20, 7777, 0)           '前年の基準日より後
        sub売上追加(20261105, 1, 20, 400, 100)          '第８月

        Dim csv As String()() = FncCSV("2026/09/15")

        Assert.Equal({"部門年間実績表(BRITENO)"}, csv(0))
        Assert.Equal(187, csv(1).Length)                '186 列、各列の後にカンマ
        Assert.Equal({"店舗", "店舗名称", "部門", "部門名称", "202604_売上予算", "202604_売上実績"}, csv(1).Take(6))
        Assert.Equal({"202609_売上予算", "小計_売上予算", "小計_粗利昨対", ""}, {csv(1)(74), csv(1)(172), csv(1)(185), csv(1)(186)})
        Assert.Equal({"1,本店,10,食品", "1,本店,20,衣料", "2,駅前店,20,衣料", "99999,全店舗合計,10,食品", "99999,全店舗合計,20,衣料"},
                     csv.Skip(2).Select(Function(r) String.Join(",", r.Take(4))))
        Assert.True(csv.Skip(2).All(Function(r) r.Length = 187))

        ' For store 1, department 10: sales are 1000 this year against 800 last year, so
        ' 1000/800*100 = 125.00. Gross profit is 1000-600 = 400 against 800-500 = 300, giving
        ' 133.33. The sale dated 20250420 counts as last year's value for month 1.
        Assert.Equal({"900", "1000", "800", "125.00", "0", "500", "400", "125.00", "10", "8", "125.00", "400", "300", "133.33"}, Fnc月(csv(2), 1))
        Assert.Equal(Fnc月(csv(2), 1), Fnc月(csv(2), 13))
        '基準月より後の月は月欄だけで小計に入らない（昨年 0 の比率は 0）
        Assert.Equal({"0", "400", "0", "0", "0", "0", "0", "0", "0", "0", "0", "300", "0", "0"}, Fnc月(csv(3), 8))
        Assert.True(Fnc月(csv(3), 13).All(Function(s) s = "0"))
        '基準月は基準日まで
        Assert.Equal({"0", "300", "200", "150.00", "0", "0", "0", "0", "5", "0", "0", "100", "50", "200.00"}, Fnc月(csv(4), 6))
        Assert.Equal(Fnc月(csv(4), 6), Fnc月(csv(4), 13))
        '全店舗合計
        Assert.Equal(csv(2).Skip(4), csv(5).Skip(4))
        ' The department 20 total takes month 6 from store 2 and month 8 from store 1. Its
        ' subtotal equals store 2's, because store 1's sale falls after the base month.
        Assert.Equal({Fnc月(csv(4), 6), Fnc月(csv(3), 8), Fnc月(csv(4), 13)}, {Fnc月(csv(6), 6), Fnc月(csv(6), 8), Fnc月(csv(6), 13)})
    End Sub

    <Fact>
    Public Sub 締日20_期首4_は21日から20日の月で年度を数える()
        ' The fiscal year starts in April with the 20th as closing day, so month 202604 begins on
        ' 20260321. Its end is cut to the base date 20260325, and last year's range is cut the
        ' same way.
        subDB初期化(4, 20)
        sub売上追加(20260321, 1, 10, 100, 0)            '2026 年 4 月度の初日
        sub売上追加(20260320, 1, 10, 60, 0)             '前年度 3 月度の末日
        sub売上追加(20250325, 1, 10, 80, 0)
        sub売上追加(20250326, 1, 10, 999, 0)            '前年の基準日より後

        Dim csv As String()() = FncCSV("2026/03/25")

        Assert.Equal({202604, 20260321, 20260325, 20250321, 20250325}, {gMonth(1).intMonth, gMonth(1).intStart, gMonth(1).intEnd, gMonth(1).intZStart, gMonth(1).intZEnd})
        Assert.Equal({202605, 20260421, 20260520}, {gMonth(2).intMonth, gMonth(2).intStart, gMonth(2).intEnd})
        Assert.Equal({202703, 20270221, 20270320, 20260221, 20260320}, {gMonth(12).intMonth, gMonth(12).intStart, gMonth(12).intEnd, gMonth(12).intZStart, gMonth(12).intZEnd})
        Assert.Equal({True, False}, {gMonth(1).blnADD, gMonth(2).blnADD})
        ' Field 158 is 4 + 11*14, the first field of month 12.
        Assert.Equal({"202604_売上予算", "202703_売上予算"}, {csv(1)(4), csv(1)(158)})
        Assert.Equal({"100", "80", "125.00"}, Fnc月(csv(2), 1).Skip(1).Take(3))
        ' The sale on 20260320 lies in last year's window for month 202703 (20260221 to 20260320),
        ' so it appears as last year's figure in month 12, not in month 1.
        Assert.Equal({"0", "60"}, Fnc月(csv(2), 12).Skip(1).Take(2))
        ' Only month 1 carries blnADD, so the subtotal holds just month 1's 100 and 80.
        Assert.Equal({"100", "80"}, Fnc月(csv(2), 13).Skip(1).Take(2))
    End Sub

    <Fact>
    Public Sub その他名999_35と96が1なら仕入に移動を加え粗利から棚卸ロスを戻す()
        ' Both sname entries are set to 1, which turns on adding transfers to purchases and
        ' returning the stock loss to gross profit.
        FncSQL("INSERT INTO sname VALUES (1, 999, 35, 1, '移動反映'), (1, 999, 96, 1, '処理タイプ')")
        FncSQL("UPDATE bumon SET zkubn = 2 WHERE bumon = 20")
        FncSQL("INSERT INTO urtzm (hizuke, tenpo, bumon, uri_urkei, uri_dkei, sir_dkei, ido_o_dkei, ido_i_dkei, bfur_o_dkei, bfur_i_dkei, zai_r_dkei) VALUES " &
               "(20260410, 1, 10, 1000, 600, 500, 10, 20, 30, 40, 50), (20250410, 1, 10, 800, 500, 0, 0, 0, 0, 0, 5), (20260410, 1, 20, 100, 60, 0, 0, 0, 0, 0, 70)")

        Dim csv As String()() = FncCSV("2026/09/15")

        '仕入 500+10+20+30+40、粗利 1000-(600-50) と 800-(500-5)
        Assert.Equal({"600", "450", "305", "147.54"}, {5, 11, 12, 13}.Select(Function(i) Fnc月(csv(2), 1)(i)))
        Assert.Equal({"600", "450", "305"}, {5, 11, 12}.Select(Function(i) Fnc月(csv(2), 13)(i)))
        'zkubn 2 の部門はロスを戻さない
        Assert.Equal("40", Fnc月(csv(3), 1)(11))
    End Sub

    <Fact>
    Public Sub 店舗自由選択_選んだ店舗だけを集計する()
        sub売上追加(20260410, 1, 10, 100, 0)
        sub売上追加(20260410, 2, 10, 200, 0)

        Using ui As New 画面操作                  '画面定義を作らせ、店舗を自由選択にする
            ui.sub終了()
        End Using
        File.WriteAllText(gstr画面定義File, File.ReadAllText(gstr画面定義File, Shift_JIS).Replace("店舗コード*:   ,0001,", "店舗コード*:   ,0010,"), Shift_JIS)

        Dim csv As String()() = FncCSV("2026/09/15", Sub(ui)
                                                         Assert.True(ui.Fnc待ち(Function() gFrmプリント範囲.gFrm店舗選択.Visible), "店舗一覧が出ません")
                                                         ui.subUI(Sub()
                                                                      ' Checking list item 1 selects 駅前店 (code 2), so
                                                                      ' store 1's sale of 100 must be missing from the
                                                                      ' output.
                                                                      gFrmプリント範囲.gFrm店舗選択.clbList.SetItemChecked(1, True)
                                                                      gFrmプリント範囲.gFrm店舗選択.btnOK.PerformClick()
                                                                  End Sub)
                                                     End Sub)

        Assert.Equal({"2,駅前店,10,食品,200", "99999,全店舗合計,10,食品,200"}, csv.Skip(2).Select(Function(r) String.Join(",", r.Take(4)) & "," & r(5)))
    End Sub

    <Fact>
    Public Sub タイトルのフラグ1なら売上の無い部門も部門マスターから出す()
        sub売上追加(20260410, 1, 10, 100, 0)
        Using ui As New 画面操作                  '画面定義を作らせ、タイトルのフラグを 1 にする
            ui.sub終了()
        End Using
        File.WriteAllText(gstr画面定義File, File.ReadAllText(gstr画面定義File, Shift_JIS).Replace("<Xmlタイトル>Dummy,           ,0000,", "<Xmlタイトル>Dummy,           ,0001,"), Shift_JIS)

        Dim csv As String()() = FncCSV("2026/09/15")

        ' Every store and department pair appears, including those with no sales, whose sales
        ' field is 0.
        Assert.Equal({"1,10,100", "1,20,0", "2,10,0", "2,20,0", "99999,10,100", "99999,20,0"}, csv.Skip(2).Select(Function(r) r(0) & "," & r(2) & "," & r(5)))
    End Sub

    <Fact>
    Public Sub 集計中に中止すると書出さない()
        sub売上追加(20260410, 1, 10, 100, 0)
        Using cnn As New NpgsqlConnection(Fnc接続文字列())
            cnn.Open()
            Using tr As NpgsqlTransaction = cnn.BeginTransaction()
                '表を押さえて集計を待たせる
                Call New NpgsqlCommand("LOCK TABLE urtzm IN ACCESS EXCLUSIVE MODE", cnn, tr).ExecuteNonQuery()
                Using ui As New 画面操作
                    subF8入力(ui, "2026/09/15")
                    Assert.True(ui.Fnc待ち(Function() gFrm集計明細.Visible), "集計中の画面が出ません")
                    ui.subUI(Sub() gFrm集計明細.CancelButton.PerformClick())
                    Assert.True(ui.Fnc待ち(Function() Not gFrm集計明細.Visible And gFrm集計明細.gblnCancel, 10), "中止できません")
                    ' The wait is expected to time out: no DialogForm may appear after cancelling,
                    ' so no save prompt is offered.
                    Assert.False(ui.Fnc待ち(Function() ui.Fnc画面("DialogForm") IsNot Nothing, 2))
                    ui.sub終了()
                End Using
            End Using
        End Using
        ' The file is checked after the lock is released, so a write still running after the
        ' cancel would show up here.
        Assert.False(File.Exists(mstrCSV))
    End Sub

    <Fact>
    Public Sub データが無ければメッセージ15を出す()
        Using ui As New 画面操作
            subF8入力(ui, "2026/09/15")
            ' With no rows in the database, F8 stops at the message and never asks where to save.
            Assert.Equal("該当するデータがありません。", ui.Fncメッセージ())
            ui.sub終了()
        End Using
        Assert.False(File.Exists(mstrCSV))
    End Sub
End Class
