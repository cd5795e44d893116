' Turns the ranges typed on the print-range form gFrmプリント範囲 into filter settings on the
' aggregation-detail form gFrm集計明細, one item at a time, in a fixed order. Each active item (by
' gudt項目Data(n).mintFlag) either sets a gPara基本 slot's blnWhereFlag, lngFrom and lngTo, or is
' skipped when its range spans everything. For store and department, and for supplier, maker and
' season, flag values 10 and 11 switch to a list of individually chosen codes instead of a From/To
' range. The two list routines here copy the ticked codes from the store and department selection
' forms into arrays on gFrm集計明細. The gPara基本 index does not always equal the item number; item 12
' writes slot 9, item 9 writes slot 10, and so on.
Partial Public Class mFrmBRITENO
    Inherits System.Windows.Forms.Form

    '集計明細の共通項目作成
    Private Sub sub集計明細_共通項目作成()

        ' Every gPara基本 write below goes to gFrm集計明細. When an item is skipped or inactive, this
        ' routine does not touch that slot's blnWhereFlag, so the slot keeps whatever value it
        ' already had.
        With gFrm集計明細
            '項目１(ソート順１) 店舗
            If gudt項目Data(1).mintFlag <> 0 Then
                ' A processing store of 99999 means no fixed store, so the user's choice decides
                ' the filter. Any other value pins the filter to that one store.
                If gintIni処理店舗 = 99999 Then
                    ' Flags 10 and 11 mean codes are picked one by one from a list, so the range
                    ' text boxes are not read at all.
                    If gudt項目Data(1).mintFlag = 10 Or gudt項目Data(1).mintFlag = 11 Then
                        Call sub店舗_範囲_To_集計()
                    ElseIf CLng(gFrmプリント範囲.txt店舗From.Text) = 0 And CLng(gFrmプリント範囲.txt店舗To.Text) >= 99999 Then
                        .gPara基本(3).blnWhereFlag = False '印刷範囲が指定されていない場合、対象外にする
                    Else
                        ' Example: From 10 and To 20 give a store filter of 10 to 20. Unlike the
                        ' items below, the store item has no mintToTxtFlag check, so the To box is
                        ' always used.
                        .gPara基本(3).blnWhereFlag = True
                        .gPara基本(3).lngFrom = CLng(gFrmプリント範囲.txt店舗From.Text)
                        .gPara基本(3).lngTo = CLng(gFrmプリント範囲.txt店舗To.Text)
                    End If
                Else
                    ' Example: gintIni処理店舗 = 5 gives lngFrom = lngTo = 5, restricting the total to
                    ' that store whatever the print-range form holds.
                    .gPara基本(3).blnWhereFlag = True
                    .gPara基本(3).lngFrom = gintIni処理店舗
                    .gPara基本(3).lngTo = gintIni処理店舗
                End If
            End If
            If gudt項目Data(4).mintFlag = 1 Then
                ' From 0 with To at 9999 or above means "all large categories". The GoTo jumps to
                ' the label after this block, leaving the slot unset.
                If CLng(gFrmプリント範囲.txt大分類From.Text) = 0 And CLng(gFrmプリント範囲.txt大分類To.Text) >= 9999 Then
                    GoTo Label_SUM_04
                End If
                .gPara基本(4).blnWhereFlag = True
                ' mintToTxtFlag = 1 means the item uses a From/To pair. Any other value treats the
                ' item as a single code. Example: From 3 and To 8 with the flag at 0 give lngFrom
                ' = lngTo = 3.
                If gudt項目Data(4).mintToTxtFlag = 1 Then
                    .gPara基本(4).lngFrom = CLng(gFrmプリント範囲.txt大分類From.Text)
                    .gPara基本(4).lngTo = CLng(gFrmプリント範囲.txt大分類To.Text)
                Else
                    .gPara基本(4).lngFrom = CLng(gFrmプリント範囲.txt大分類From.Text)
                    .gPara基本(4).lngTo = CLng(gFrmプリント範囲.txt大分類From.Text)
                End If
            End If
Label_SUM_04:
            '項目５(ｿｰﾄ順5) 分類
            If gudt項目Data(5).mintFlag = 1 Then
                ' The same full-range test and single-value rule as the large category, applied to
                ' the category boxes and slot 5.
                If CLng(gFrmプリント範囲.txt分類From.Text) = 0 And CLng(gFrmプリント範囲.txt分類To.Text) >= 9999 Then
                    GoTo Label_SUM_05
                End If
                .gPara基本(5).blnWhereFlag = True
                If gudt項目Data(5).mintToTxtFlag = 1 Then
                    .gPara基本(5).lngFrom = CLng(gFrmプリント範囲.txt分類From.Text)
                    .gPara基本(5).lngTo = CLng(gFrmプリント範囲.txt分類To.Text)
                Else
                    .gPara基本(5).lngFrom = CLng(gFrmプリント範囲.txt分類From.Text)
                    .gPara基本(5).lngTo = CLng(gFrmプリント範囲.txt分類From.Text)
                End If
            End If
Label_SUM_05:
            '項目６(ｿｰﾄ順6) 部門
            If gudt項目Data(6).mintFlag <> 0 Then
                ' Department follows the store pattern. Flags 10 and 11 fill a list of chosen
                ' departments; other non-zero flags use the typed range.
                If gudt項目Data(6).mintFlag = 10 Or gudt項目Data(6).mintFlag = 11 Then
                    Call sub部門_範囲_To_集計()
                Else
                    ' A department range of 0 to 9999 or more is treated as unrestricted and
                    ' skipped.
                    If CLng(gFrmプリント範囲.txt部門From.Text) = 0 And CLng(gFrmプリント範囲.txt部門To.Text) >= 9999 Then
                        GoTo Label_SUM_06
                    End If
                    .gPara基本(6).blnWhereFlag = True
                    If gudt項目Data(6).mintToTxtFlag = 1 Then
                        .gPara基本(6).lngFrom = CLng(gFrmプリント範囲.txt部門From.Text)
                        .gPara基本(6).lngTo = CLng(gFrmプリント範囲.txt部門To.Text)
                    Else
                        .gPara基本(6).lngFrom = CLng(gFrmプリント範囲.txt部門From.Text)
                        .gPara基本(6).lngTo = CLng(gFrmプリント範囲.txt部門From.Text)
                    End If
                End If
            End If
Label_SUM_06:
            '項目７(ｿｰﾄ順7) 仕入先
            If gudt項目Data(7).mintFlag <> 0 Then
                If gudt項目Data(7).mintFlag = 10 Or gudt項目Data(7).mintFlag = 11 Then
                    Call sub仕入先_範囲_To_集計()
                Else
                    ' The supplier "all" threshold is 999999; each item compares against its own
                    ' upper bound.
                    If CLng(gFrmプリント範囲.txt仕入先From.Text) = 0 And CLng(gFrmプリント範囲.txt仕入先To.Text) >= 999999 Then
                        GoTo Label_SUM_07
                    End If
                    .gPara基本(7).blnWhereFlag = True
                    If gudt項目Data(7).mintToTxtFlag = 1 Then
                        .gPara基本(7).lngFrom = CLng(gFrmプリント範囲.txt仕入先From.Text)
                        .gPara基本(7).lngTo = CLng(gFrmプリント範囲.txt仕入先To.Text)
                    Else
                        .gPara基本(7).lngFrom = CLng(gFrmプリント範囲.txt仕入先From.Text)
                        .gPara基本(7).lngTo = CLng(gFrmプリント範囲.txt仕入先From.Text)
                    End If
                End If
            End If
Label_SUM_07:
            '項目８(ｿｰﾄ順8) メーカー
            If gudt項目Data(8).mintFlag <> 0 Then
                If gudt項目Data(8).mintFlag = 10 Or gudt項目Data(8).mintFlag = 11 Then
                    Call subメーカー_範囲_To_集計()
                Else
                    ' For maker the upper bound tested is 999999999.
                    If CLng(gFrmプリント範囲.txtメーカーFrom.Text) = 0 And CLng(gFrmプリント範囲.txtメーカーTo.Text) >= 999999999 Then
                        GoTo Label_SUM_08
                    End If
                    .gPara基本(8).blnWhereFlag = True
                    If gudt項目Data(8).mintToTxtFlag = 1 Then
                        .gPara基本(8).lngFrom = CLng(gFrmプリント範囲.txtメーカーFrom.Text)
                        .gPara基本(8).lngTo = CLng(gFrmプリント範囲.txtメーカーTo.Text)
                    Else
                        .gPara基本(8).lngFrom = CLng(gFrmプリント範囲.txtメーカーFrom.Text)
                        .gPara基本(8).lngTo = CLng(gFrmプリント範囲.txtメーカーFrom.Text)
                    End If
                End If
            End If
Label_SUM_08:
            '項目１２(ｿｰﾄ順１２) クラス
            If gudt項目Data(12).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txtクラスFrom.Text) = 0 And CLng(gFrmプリント範囲.txtクラスTo.Text) >= 9999 Then
                    GoTo Label_SUM_12
                End If
                .gPara基本(9).blnWhereFlag = True
                If gudt項目Data(12).mintToTxtFlag = 1 Then
                    .gPara基本(9).lngFrom = CLng(gFrmプリント範囲.txtクラスFrom.Text)
                    .gPara基本(9).lngTo = CLng(gFrmプリント範囲.txtクラスTo.Text)
                Else
                    .gPara基本(9).lngFrom = CLng(gFrmプリント範囲.txtクラスFrom.Text)
                    .gPara基本(9).lngTo = CLng(gFrmプリント範囲.txtクラスFrom.Text)
                End If
            End If
Label_SUM_12:
            '項目９ 商品
            If gudt項目Data(9).mintFlag <> 0 Then
                ' The product range is skipped only from 0 up to 9999999999999 or more, a value
                ' that needs the 64-bit Long that CLng returns. Item 9's filter goes to slot 10.
                If CLng(gFrmプリント範囲.txt商品From.Text) = 0 And CLng(gFrmプリント範囲.txt商品To.Text) >= 9999999999999 Then
                    GoTo Label_SUM_13
                End If
                .gPara基本(10).blnWhereFlag = True
                If gudt項目Data(9).mintToTxtFlag = 1 Then
                    .gPara基本(10).lngFrom = CLng(gFrmプリント範囲.txt商品From.Text)
                    .gPara基本(10).lngTo = CLng(gFrmプリント範囲.txt商品To.Text)
                Else
                    .gPara基本(10).lngFrom = CLng(gFrmプリント範囲.txt商品From.Text)
                    .gPara基本(10).lngTo = CLng(gFrmプリント範囲.txt商品From.Text)
                End If
            End If
Label_SUM_13:
            '項目１１(ｿｰﾄ順１１) 担当者
            If gudt項目Data(11).mintFlag = 1 Then
                ' Item 11 writes slot 11, and uses the same 13-digit "all" bound as product.
                If CLng(gFrmプリント範囲.txt担当者From.Text) = 0 And CLng(gFrmプリント範囲.txt担当者To.Text) >= 9999999999999 Then
                    GoTo Label_SUM_11
                End If
                .gPara基本(11).blnWhereFlag = True
                If gudt項目Data(11).mintToTxtFlag = 1 Then
                    .gPara基本(11).lngFrom = CLng(gFrmプリント範囲.txt担当者From.Text)
                    .gPara基本(11).lngTo = CLng(gFrmプリント範囲.txt担当者To.Text)
                Else
                    .gPara基本(11).lngFrom = CLng(gFrmプリント範囲.txt担当者From.Text)
                    .gPara基本(11).lngTo = CLng(gFrmプリント範囲.txt担当者From.Text)
                End If
            End If
Label_SUM_11:
            '項目１０(ｿｰﾄ順１０) 得意先
            If gudt項目Data(10).mintFlag = 1 Then
                ' Item 10 writes slot 12.
                If CLng(gFrmプリント範囲.txt得意先From.Text) = 0 And CLng(gFrmプリント範囲.txt得意先To.Text) >= 9999999999999 Then
                    GoTo Label_SUM_10
                End If
                .gPara基本(12).blnWhereFlag = True
                If gudt項目Data(10).mintToTxtFlag = 1 Then
                    .gPara基本(12).lngFrom = CLng(gFrmプリント範囲.txt得意先From.Text)
                    .gPara基本(12).lngTo = CLng(gFrmプリント範囲.txt得意先To.Text)
                Else
                    .gPara基本(12).lngFrom = CLng(gFrmプリント範囲.txt得意先From.Text)
                    .gPara基本(12).lngTo = CLng(gFrmプリント範囲.txt得意先From.Text)
                End If
            End If
Label_SUM_10:
            '項目１３(ｿｰﾄ順１３)委託区分
            If gudt項目Data(13).mintFlag = 1 Then
                ' Here the skip needs To to equal exactly 999999999. A larger To value still sets
                ' the slot 19 filter.
                If CLng(gFrmプリント範囲.txt委託From.Text) = 0 And CLng(gFrmプリント範囲.txt委託To.Text) = 999999999 Then
                    GoTo Label_SUM_14
                End If
                .gPara基本(19).blnWhereFlag = True
                If gudt項目Data(13).mintToTxtFlag = 1 Then
                    .gPara基本(19).lngFrom = CLng(gFrmプリント範囲.txt委託From.Text)
                    .gPara基本(19).lngTo = CLng(gFrmプリント範囲.txt委託To.Text)
                Else
                    .gPara基本(19).lngFrom = CLng(gFrmプリント範囲.txt委託From.Text)
                    .gPara基本(19).lngTo = CLng(gFrmプリント範囲.txt委託From.Text)
                End If
            End If
Label_SUM_14:
            '項目１４(ｿｰﾄ順１4)レポート
            If gudt項目Data(14).mintFlag = 1 Then
                ' Item 14 writes slot 15. A range of 0 to 9999 or more skips it.
                If CLng(gFrmプリント範囲.txtレポートFrom.Text) = 0 And CLng(gFrmプリント範囲.txtレポートTo.Text) >= 9999 Then
                    GoTo Label_SUM_15
                End If
                .gPara基本(15).blnWhereFlag = True
                If gudt項目Data(14).mintToTxtFlag = 1 Then
                    .gPara基本(15).lngFrom = CLng(gFrmプリント範囲.txtレポートFrom.Text)
                    .gPara基本(15).lngTo = CLng(gFrmプリント範囲.txtレポートTo.Text)
                Else
                    .gPara基本(15).lngFrom = CLng(gFrmプリント範囲.txtレポートFrom.Text)
                    .gPara基本(15).lngTo = CLng(gFrmプリント範囲.txtレポートFrom.Text)
                End If
            End If
Label_SUM_15:
            '項目１５　レジ
            If gudt項目Data(15).mintFlag = 1 Then
                ' Item 15 writes slot 20.
                If CLng(gFrmプリント範囲.txtレジFrom.Text) = 0 And CLng(gFrmプリント範囲.txtレジTo.Text) >= 9999 Then
                    GoTo Label_SUM_20
                End If
                .gPara基本(20).blnWhereFlag = True
                If gudt項目Data(15).mintToTxtFlag = 1 Then
                    .gPara基本(20).lngFrom = CLng(gFrmプリント範囲.txtレジFrom.Text)
                    .gPara基本(20).lngTo = CLng(gFrmプリント範囲.txtレジTo.Text)
                Else
                    .gPara基本(20).lngFrom = CLng(gFrmプリント範囲.txtレジFrom.Text)
                    .gPara基本(20).lngTo = CLng(gFrmプリント範囲.txtレジFrom.Text)
                End If
            End If
Label_SUM_20:
            '項目１６(ｿｰﾄ順１6)品番
            If gudt項目Data(16).mintFlag = 1 Then
                ' Part numbers are text, so the range is tested as strings. "All" means a blank
                ' From (after Trim) and a To that sorts at or after the row of z's.
                If Trim(gFrmプリント範囲.txt品番From.Text) = "" And gFrmプリント範囲.txt品番to.Text >= "zzzzzzzzzzzzzzz" Then
                    GoTo Label_SUM_26
                End If
                ' The flag is raised in slot 26, but the bounds go into gstrHINBANFrom and
                ' gstrHINBANTo as untrimmed text rather than into lngFrom and lngTo.
                .gPara基本(26).blnWhereFlag = True
                If gudt項目Data(16).mintToTxtFlag = 1 Then
                    .gstrHINBANFrom = gFrmプリント範囲.txt品番From.Text
                    .gstrHINBANTo = gFrmプリント範囲.txt品番to.Text
                Else
                    .gstrHINBANFrom = gFrmプリント範囲.txt品番From.Text
                    .gstrHINBANTo = gFrmプリント範囲.txt品番From.Text
                End If
            End If
Label_SUM_26:
            'カラー
            If gudt項目Data(17).mintFlag = 1 Then
                ' Color and size use 999 as their "all" bound and write slots 27 and 28.
                If CLng(gFrmプリント範囲.txtカラーFrom.Text) = 0 And CLng(gFrmプリント範囲.txtカラーTo.Text) >= 999 Then
                    GoTo Label_SUM_27
                End If
                .gPara基本(27).blnWhereFlag = True
                If gudt項目Data(17).mintToTxtFlag = 1 Then
                    .gPara基本(27).lngFrom = CLng(gFrmプリント範囲.txtカラーFrom.Text)
                    .gPara基本(27).lngTo = CLng(gFrmプリント範囲.txtカラーTo.Text)
                Else
                    .gPara基本(27).lngFrom = CLng(gFrmプリント範囲.txtカラーFrom.Text)
                    .gPara基本(27).lngTo = CLng(gFrmプリント範囲.txtカラーFrom.Text)
                End If
            End If
Label_SUM_27:
            'サイズ
            If gudt項目Data(18).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txtサイズFrom.Text) = 0 And CLng(gFrmプリント範囲.txtサイズTo.Text) >= 999 Then
                    GoTo Label_SUM_28
                End If
                .gPara基本(28).blnWhereFlag = True
                If gudt項目Data(18).mintToTxtFlag = 1 Then
                    .gPara基本(28).lngFrom = CLng(gFrmプリント範囲.txtサイズFrom.Text)
                    .gPara基本(28).lngTo = CLng(gFrmプリント範囲.txtサイズTo.Text)
                Else
                    .gPara基本(28).lngFrom = CLng(gFrmプリント範囲.txtサイズFrom.Text)
                    .gPara基本(28).lngTo = CLng(gFrmプリント範囲.txtサイズFrom.Text)
                End If
            End If
Label_SUM_28:
            '項目１９（ソート順１９）季節
            If gudt項目Data(19).mintFlag <> 0 Then
                ' Season also offers list selection through flags 10 and 11. Otherwise a range of
                ' 0 to 999 or more is skipped, and any other range goes into slot 29.
                If gudt項目Data(19).mintFlag = 10 Or gudt項目Data(19).mintFlag = 11 Then
                    Call sub季節_範囲_To_集計()
                Else
                    If CLng(gFrmプリント範囲.txt季節From.Text) = 0 And CLng(gFrmプリント範囲.txt季節To.Text) >= 999 Then
                        GoTo Label_SUM_29
                    End If
                    .gPara基本(29).blnWhereFlag = True
                    If gudt項目Data(19).mintToTxtFlag = 1 Then
                        .gPara基本(29).lngFrom = CLng(gFrmプリント範囲.txt季節From.Text)
                        .gPara基本(29).lngTo = CLng(gFrmプリント範囲.txt季節To.Text)
                    Else
                        .gPara基本(29).lngFrom = CLng(gFrmプリント範囲.txt季節From.Text)
                        .gPara基本(29).lngTo = CLng(gFrmプリント範囲.txt季節From.Text)
                    End If
                End If
            End If
Label_SUM_29:
        End With
    End Sub

    '店舗範囲
    Private Sub sub店舗_範囲_To_集計()
        ' Rebuilds gFrm集計明細's store list from the store selection form, keeping only the ticked
        ' entries in their original order.
        Dim intLC As Integer
        Dim intCNT As Integer
        Dim intMAX As Integer
        intMAX = gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max
        With gFrm集計明細
            ' intCNT starts at -1 so that the first ticked store lands at index 0.
            intCNT = -1
            .gPara基本(3).blnWhereFlag = True
            ' ReDim to -1 leaves a zero-length array, so stores from an earlier run are dropped
            ' before the rebuild.
            ReDim .mudtTENPO_SET(-1)
            .mintTENPO_Free_MAX = 0
            ' mblnTenpoFree marks that the list, not lngFrom and lngTo, carries the store filter.
            ' The From/To fields of slot 3 are left unchanged.
            .mblnTenpoFree = True
            For intLC = 0 To intMAX - 1
                If gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intLC).blnTSEL = True Then
                    intCNT = intCNT + 1
                    ' mintTENPO_Free_MAX always equals the array length. Example: with four stores
                    ' where only entries 0 and 2 are ticked, the array holds those two codes and
                    ' the count is 2. With none ticked, it stays 0.
                    .mintTENPO_Free_MAX = intCNT + 1
                    ' The array grows by one with each ticked store; Preserve keeps the codes
                    ' already copied.
                    ReDim Preserve .mudtTENPO_SET(intCNT)
                    .mudtTENPO_SET(intCNT) = gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intLC).intCd
                End If
            Next
        End With
    End Sub

    '部門範囲
    Private Sub sub部門_範囲_To_集計()
        ' The department list is built the same way as the store list, from the department
        ' selection form into mudtBUMON_SET.
        Dim intLC As Integer
        Dim intCNT As Integer
        Dim intMAX As Integer
        intMAX = gFrmプリント範囲.gFrm部門選択.mintBumon_Max
        With gFrm集計明細
            intCNT = -1
            .gPara基本(6).blnWhereFlag = True
            ' Clears earlier picks so that only the current selection remains.
            ReDim .mudtBUMON_SET(-1)
            .mintBUMON_Free_MAX = 0
            .mblnBumonFree = True
            For intLC = 0 To intMAX - 1
                If gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intLC).blnBSEL = True Then
                    intCNT = intCNT + 1
                    ' Like the store count, mintBUMON_Free_MAX tracks the number of ticked
                    ' departments copied so far and is 0 when none are ticked.
                    .mintBUMON_Free_MAX = intCNT + 1
                    ReDim Preserve .mudtBUMON_SET(intCNT)
                    .mudtBUMON_SET(intCNT) = gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intLC).intCd
                End If
            Next
        End With
    End Sub

End Class
