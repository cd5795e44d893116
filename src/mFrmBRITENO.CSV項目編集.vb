' Turns one detail DataRow into the body of a CSV line by appending 182 comma-terminated fields to
' a caller-owned string. SubItem_Data_SET repeats one 14-field block for each column suffix _01 to
' _13. Each block writes sales, quantity and customer figures, a year-on-year percentage after
' each group, and then a pair of derived differences with their own percentage. Because strData is
' passed ByRef and only ever appended to, the caller controls what comes before these fields and
' what happens to the comma left after the last one. A reader of the output depends on the exact
' order of these statements, so moving any line shifts every later column.
Imports System.Data.OleDb

Partial Public Class mFrmBRITENO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' データ設定
    ''' </summary>
    ''' <param name="strData">CSVデータ</param>
    ''' <param name="Row">明細データ</param>
    Private Sub SubItem_Data_SET(ByRef strData As String, ByVal Row As DataRow)
        ' Nothing is prepended, so the first field is glued straight onto whatever strData already
        ' holds; a caller that has written earlier fields must leave a trailing comma. "####0"
        ' prints a whole number with no thousands separator: 1234.6 becomes "1235" and -12.4
        ' becomes "-12". CDec on a DBNull column throws, and a missing column name makes the
        ' DataRow indexer throw, so every listed column must exist and be non-null.
        strData = strData & (Format(CDec(Row("U_YOSAN_01")), "####0")) & ","   '売上予算
        ' This value is read three more times in the block: in the zero guard, as the ratio
        ' numerator, and as the minuend of the subtraction further down.
        strData = strData & (Format(CDec(Row("U_URKEI_01")), "####0")) & ","   '売上実績
        ' Prior-year counterpart of the previous field and the denominator of the ratio that
        ' follows.
        strData = strData & (Format(CDec(Row("U_ZURKEI_01")), "####0")) & ","  '前年売上累計
        ' Either value being zero writes a literal "0", not "0.00", so ratio columns are not
        ' uniformly formatted. A zero denominator would make Decimal division throw. A zero
        ' numerator would give 0 anyway, but it takes this branch as well. The non-short-circuit
        ' Or evaluates both CDec calls, which only matters if one of them throws.
        If CDec(Row("U_URKEI_01")) = 0 Or CDec(Row("U_ZURKEI_01")) = 0 Then '対前年比率
            strData = strData & "0" & ","
        Else
            ' The Decimal quotient is scaled to a percentage and rounded to two places. For
            ' example, 1500 / 1200 * 100 = 125 gives "125.00", and 1000 / 3000 * 100 = 33.333…
            ' gives "33.33". The format has no grouping, so 1234.5 gives "1234.50". The decimal
            ' mark comes from the current culture.
            strData = strData & (Format(CDec(Row("U_URKEI_01")) / CDec(Row("U_ZURKEI_01")) * 100, "#0.00")) & ","
        End If

        ' The quantity group mirrors the sales group: budget, actual, prior year, then their
        ' ratio. Only the actual and prior-year values enter the ratio; the budget is written but
        ' never compared.
        strData = strData & (Format(CDec(Row("S_YOSAN_01")), "####0")) & ","   '数量予算
        strData = strData & (Format(CDec(Row("S_DKEI_01")), "####0")) & ","    '数量実績
        strData = strData & (Format(CDec(Row("S_ZDKEI_01")), "####0")) & ","   '前年数量累計

        ' Same zero guard as the sales ratio, applied to the actual and prior-year quantity
        ' columns.
        If CDec(Row("S_DKEI_01")) = 0 Or CDec(Row("S_ZDKEI_01")) = 0 Then      '対前年比率
            strData = strData & "0" & ","
        Else
            ' Example: 37 / 40 * 100 = 92.5, written as "92.50". A negative prior-year quantity
            ' gives a negative percentage, because no sign check is made.
            strData = strData & (Format(CDec(Row("S_DKEI_01")) / CDec(Row("S_ZDKEI_01")) * 100, "#0.00")) & ","
        End If

        ' The customer group has no budget column, so it writes two values before its ratio
        ' instead of three. This is why each block holds 14 fields rather than 15.
        strData = strData & (Format(CDec(Row("K_KYAKU_01")), "####0")) & ","   '客数
        strData = strData & (Format(CDec(Row("K_ZKYAKU_01")), "####0")) & ","   '前年累計客数
        ' A zero in either customer count writes "0", which keeps the division below from ever
        ' seeing a zero divisor.
        If CDec(Row("K_KYAKU_01")) = 0 Or CDec(Row("K_ZKYAKU_01")) = 0 Then        '客数対前年比
            strData = strData & "0" & ","
        Else
            ' Example: 210 / 200 * 100 = 105, written as "105.00".
            strData = strData & (Format(CDec(Row("K_KYAKU_01")) / CDec(Row("K_ZKYAKU_01")) * 100, "#0.00")) & ","
        End If

        ' These two locals are declared once and overwritten in every later block. Each value is
        ' written to strData before the next block reassigns it, so no block's result leaks into
        ' another.
        Dim DkeiSHO1 As Decimal '当年純売上　売上消費税
        Dim ZDkeiSHO1 As Decimal '前年純売上　売上消費税
        ' The difference between the two current-year columns. For example, U_URKEI_01 = 10800 and
        ' U_DKEI_01 = 10000 give 800. If U_DKEI_01 is the larger, the result is negative and
        ' Format prints a leading minus sign.
        DkeiSHO1 = CDec(Row("U_URKEI_01")) - CDec(Row("U_DKEI_01"))
        ' The same subtraction on the prior-year pair. It feeds both the second field below and
        ' the ratio denominator.
        ZDkeiSHO1 = CDec(Row("U_ZURKEI_01")) - CDec(Row("U_ZDKEI_01"))
        ' "#0" produces the same output as "####0": at least one digit and no separators. These
        ' derived fields therefore look like the raw integer fields, with fractional parts rounded
        ' away in the text but kept in the locals for the ratio.
        strData = strData & (Format(DkeiSHO1, "#0")) & ","   '当年純売上　売上消費税
        strData = strData & (Format(ZDkeiSHO1, "#0")) & ","  '前年純売上　売上消費税
        ' The ratio uses the unrounded Decimal differences. For example, 800 / 640 * 100 = 125
        ' gives "125.00", and a negative prior-year difference such as 800 / -400 gives "-200.00".
        If DkeiSHO1 = 0 Or ZDkeiSHO1 = 0 Then '対前年比率
            strData = strData & "0" & ","
        Else
            ' This is the 14th and last field of the _01 block. The next block begins immediately
            ' with no separator line or marker.
            strData = strData & (Format(DkeiSHO1 / ZDkeiSHO1 * 100, "#0.00")) & ","
        End If

        '2回目
        strData = strData & (Format(CDec(Row("U_YOSAN_02")), "####0")) & ","   '売上予算
        ' Second block, suffix _02, occupying fields 15 to 28. It is the same 14-field layout,
        ' starting with the budget written just above. In general, block n covers fields 14(n−1)+1
        ' through 14n.
        strData = strData & (Format(CDec(Row("U_URKEI_02")), "####0")) & ","   '売上実績
        strData = strData & (Format(CDec(Row("U_ZURKEI_02")), "####0")) & ","  '前年売上累計
        ' Zero guard for the _02 sales ratio, with the same "0" output as in the first block.
        If CDec(Row("U_URKEI_02")) = 0 Or CDec(Row("U_ZURKEI_02")) = 0 Then '対前年比率
            strData = strData & "0" & ","
        Else
            ' The _02 sales percentage is computed exactly like the _01 one, rounded to two
            ' decimals.
            strData = strData & (Format(CDec(Row("U_URKEI_02")) / CDec(Row("U_ZURKEI_02")) * 100, "#0.00")) & ","
        End If

        strData = strData & (Format(CDec(Row("S_YOSAN_02")), "####0")) & ","   '数量予算
        strData = strData & (Format(CDec(Row("S_DKEI_02")), "####0")) & ","    '数量実績
        strData = strData & (Format(CDec(Row("S_ZDKEI_02")), "####0")) & ","   '前年数量累計

        ' The _02 quantity ratio follows the same guard-then-divide pattern.
        If CDec(Row("S_DKEI_02")) = 0 Or CDec(Row("S_ZDKEI_02")) = 0 Then      '対前年比率
            strData = strData & "0" & ","
        Else
            strData = strData & (Format(CDec(Row("S_DKEI_02")) / CDec(Row("S_ZDKEI_02")) * 100, "#0.00")) & ","
        End If

        strData = strData & (Format(CDec(Row("K_KYAKU_02")), "####0")) & ","   '客数
        strData = strData & (Format(CDec(Row("K_ZKYAKU_02")), "####0")) & ","   '前年累計客数
        ' In the _02 customer group, a zero in either count writes "0".
        If CDec(Row("K_KYAKU_02")) = 0 Or CDec(Row("K_ZKYAKU_02")) = 0 Then        '客数対前年比
            strData = strData & "0" & ","
        Else
            strData = strData & (Format(CDec(Row("K_KYAKU_02")) / CDec(Row("K_ZKYAKU_02")) * 100, "#0.00")) & ","
        End If

        ' The first reassignment of the shared locals. The _01 differences have already been
        ' appended, so overwriting them here is harmless.
        DkeiSHO1 = CDec(Row("U_URKEI_02")) - CDec(Row("U_DKEI_02"))
        ZDkeiSHO1 = CDec(Row("U_ZURKEI_02")) - CDec(Row("U_ZDKEI_02"))
        strData = strData & (Format(DkeiSHO1, "#0")) & ","   '当年純売上　売上消費税
        strData = strData & (Format(ZDkeiSHO1, "#0")) & ","  '前年純売上　売上消費税

        ' The ratio for the _02 differences. Negative differences pass the guard and produce
        ' signed percentages.
        If DkeiSHO1 = 0 Or ZDkeiSHO1 = 0 Then '対前年比率
            strData = strData & "0" & ","
        Else
            strData = strData & (Format(DkeiSHO1 / ZDkeiSHO1 * 100, "#0.00")) & ","
        End If
        '3回目
        strData = strData & (Format(CDec(Row("U_YOSAN_03")), "####0")) & ","   '売上予算
        ' Third block, suffix _03, fields 29 to 42. Only the suffix changes from the blocks above.
        strData = strData & (Format(CDec(Row("U_URKEI_03")), "####0")) & ","   '売上実績
        strData = strData & (Format(CDec(Row("U_ZURKEI_03")), "####0")) & ","  '前年売上累計
        If CDec(Row("U_URKEI_03")) = 0 Or CDec(Row("U_ZURKEI_03")) = 0 Then '対前年比率
            strData = strData & "0" & ","
        Else
            ' The _03 sales percentage: U_URKEI_03 / U_ZURKEI_03 * 100, formatted "#0.00".
            strData = strData & (Format(CDec(Row("U_URKEI_03")) / CDec(Row("U_ZURKEI_03")) * 100, "#0.00")) & ","
        End If

        strData = strData & (Format(CDec(Row("S_YOSAN_03")), "####0")) & ","   '数量予算
        strData = strData & (Format(CDec(Row("S_DKEI_03")), "####0")) & ","    '数量実績
        strData = strData & (Format(CDec(Row("S_ZDKEI_03")), "####0")) & ","   '前年数量累計

        If CDec(Row("S_DKEI_03")) = 0 Or CDec(Row("S_ZDKEI_03")) = 0 Then      '対前年比率
            strData = strData & "0" & ","
        Else
            strData = strData & (Format(CDec(Row("S_DKEI_03")) / CDec(Row("S_ZDKEI_03")) * 100, "#0.00")) & ","
        End If

        strData = strData & (Format(CDec(Row("K_KYAKU_03")), "####0")) & ","   '客数
        strData = strData & (Format(CDec(Row("K_ZKYAKU_03")), "####0")) & ","   '前年累計客数
        ' Customer ratio guard for _03.
        If CDec(Row("K_KYAKU_03")) = 0 Or CDec(Row("K_ZKYAKU_03")) = 0 Then        '客数対前年比
            strData = strData & "0" & ","
        Else
            strData = strData & (Format(CDec(Row("K_KYAKU_03")) / CDec(Row("K_ZKYAKU_03")) * 100, "#0.00")) & ","
        End If

        ' The shared locals are overwritten with the _03 differences.
        DkeiSHO1 = CDec(Row("U_URKEI_03")) - CDec(Row("U_DKEI_03"))
        ZDkeiSHO1 = CDec(Row("U_ZURKEI_03")) - CDec(Row("U_ZDKEI_03"))
        strData = strData & (Format(DkeiSHO1, "#0")) & ","   '当年純売上　売上消費税
        strData = strData & (Format(ZDkeiSHO1, "#0")) & ","  '前年純売上　売上消費税

        If DkeiSHO1 = 0 Or ZDkeiSHO1 = 0 Then '対前年比率
            strData = strData & "0" & ","
        Else
            strData = strData & (Format(DkeiSHO1 / ZDkeiSHO1 * 100, "#0.00")) & ","
        End If
        '4回目
        strData = strData & (Format(CDec(Row("U_YOSAN_04")), "####0")) & ","   '売上予算
        ' Fourth block, suffix _04, fields 43 to 56.
        strData = strData & (Format(CDec(Row("U_URKEI_04")), "####0")) & ","   '売上実績
        strData = strData & (Format(CDec(Row("U_ZURKEI_04")), "####0")) & ","  '前年売上累計

        If CDec(Row("U_URKEI_04")) = 0 Or CDec(Row("U_ZURKEI_04")) = 0 Then '対前年比率
            strData = strData & "0" & ","
        Else
            ' The _04 sales percentage uses the same two-decimal rounding.
            strData = strData & (Format(CDec(Row("U_URKEI_04")) / CDec(Row("U_ZURKEI_04")) * 100, "#0.00")) & ","
        End If

        strData = strData & (Format(CDec(Row("S_YOSAN_04")), "####0")) & ","   '数量予算
        strData = strData & (Format(CDec(Row("S_DKEI_04")), "####0")) & ","    '数量実績
        strData = strData & (Format(CDec(Row("S_ZDKEI_04")), "####0")) & ","   '前年数量累計

        If CDec(Row("S_DKEI_04")) = 0 Or CDec(Row("S_ZDKEI_04")) = 0 Then      '対前年比率
            strData = strData & "0" & ","
        Else
            strData = strData & (Format(CDec(Row("S_DKEI_04")) / CDec(Row("S_ZDKEI_04")) * 100, "#0.00")) & ","
        End If

        strData = strData & (Format(CDec(Row("K_KYAKU_04")), "####0")) & ","   '客数
        strData = strData & (Format(CDec(Row("K_ZKYAKU_04")), "####0")) & ","   '前年累計客数
        ' Customer ratio guard for _04.
        If CDec(Row("K_KYAKU_04")) = 0 Or CDec(Row("K_ZKYAKU_04")) = 0 Then        '客数対前年比
            strData = strData & "0" & ","
        Else
            strData = strData & (Format(CDec(Row("K_KYAKU_04")) / CDec(Row("K_ZKYAKU_04")) * 100, "#0.00")) & ","
        End If

        ' The _04 current-year difference. A negative value is printed with a minus sign rather
        ' than clamped.
        DkeiSHO1 = CDec(Row("U_URKEI_04")) - CDec(Row("U_DKEI_04"))
        ZDkeiSHO1 = CDec(Row("U_ZURKEI_04")) - CDec(Row("U_ZDKEI_04"))
        strData = strData & (Format(DkeiSHO1, "#0")) & ","   '当年純売上　売上消費税
        strData = strData & (Format(ZDkeiSHO1, "#0")) & ","  '前年純売上　売上消費税

        If DkeiSHO1 = 0 Or ZDkeiSHO1 = 0 Then '対前年比率
            strData = strData & "0" & ","
        Else
            strData = strData & (Format(DkeiSHO1 / ZDkeiSHO1 * 100, "#0.00")) & ","
        End If

        '5回目
        strData = strData & (Format(CDec(Row("U_YOSAN_05")), "####0")) & ","   '売上予算
        ' Fifth block, suffix _05, fields 57 to 70.
        strData = strData & (Format(CDec(Row("U_URKEI_05")), "####0")) & ","   '売上実績
        strData = strData & (Format(CDec(Row("U_ZURKEI_05")), "####0")) & ","  '前年売上累計
        If CDec(Row("U_URKEI_05")) = 0 Or CDec(Row("U_ZURKEI_05")) = 0 Then '対前年比率
            strData = strData & "0" & ","
        Else
            strData = strData & (Format(CDec(Row("U_URKEI_05")) / CDec(Row("U_ZURKEI_05")) * 100, "#0.00")) & ","
        End If

        strData = strData & (Format(CDec(Row("S_YOSAN_05")), "####0")) & ","   '数量予算
        strData = strData & (Format(CDec(Row("S_DKEI_05")), "####0")) & ","    '数量実績
        strData = strData & (Format(CDec(Row("S_ZDKEI_05")), "####0")) & ","   '前年数量累計

        ' Quantity ratio guard for _05.
        If CDec(Row("S_DKEI_05")) = 0 Or CDec(Row("S_ZDKEI_05")) = 0 Then      '対前年比率
            strData = strData & "0" & ","
        Else
            strData = strData & (Format(CDec(Row("S_DKEI_05")) / CDec(Row("S_ZDKEI_05")) * 100, "#0.00")) & ","
        End If

        strData = strData & (Format(CDec(Row("K_KYAKU_05")), "####0")) & ","   '客数
        strData = strData & (Format(CDec(Row("K_ZKYAKU_05")), "####0")) & ","   '前年累計客数
        If CDec(Row("K_KYAKU_05")) = 0 Or CDec(Row("K_ZKYAKU_05")) = 0 Then        '客数対前年比
            strData = strData & "0" & ","
        Else
            strData = strData & (Format(CDec(Row("K_KYAKU_05")) / CDec(Row("K_ZKYAKU_05")) * 100, "#0.00")) & ","
        End If

        ' The shared locals are reassigned for _05.
        DkeiSHO1 = CDec(Row("U_URKEI_05")) - CDec(Row("U_DKEI_05"))
        ZDkeiSHO1 = CDec(Row("U_ZURKEI_05")) - CDec(Row("U_ZDKEI_05"))
        strData = strData & (Format(DkeiSHO1, "#0")) & ","   '当年純売上　売上消費税
        strData = strData & (Format(ZDkeiSHO1, "#0")) & ","  '前年純売上　売上消費税

        If DkeiSHO1 = 0 Or ZDkeiSHO1 = 0 Then '対前年比率
            strData = strData & "0" & ","
        Else
            strData = strData & (Format(DkeiSHO1 / ZDkeiSHO1 * 100, "#0.00")) & ","
        End If
        '6回目
        strData = strData & (Format(CDec(Row("U_YOSAN_06")), "####0")) & ","   '売上予算
        ' Sixth block, suffix _06, fields 71 to 84.
        strData = strData & (Format(CDec(Row("U_URKEI_06")), "####0")) & ","   '売上実績
        strData = strData & (Format(CDec(Row("U_ZURKEI_06")), "####0")) & ","  '前年売上累計
        If CDec(Row("U_URKEI_06")) = 0 Or CDec(Row("U_ZURKEI_06")) = 0 Then '対前年比率
            strData = strData & "0" & ","
        Else
            strData = strData & (Format(CDec(Row("U_URKEI_06")) / CDec(Row("U_ZURKEI_06")) * 100, "#0.00")) & ","
        End If

        strData = strData & (Format(CDec(Row("S_YOSAN_06")), "####0")) & ","   '数量予算
        strData = strData & (Format(CDec(Row("S_DKEI_06")), "####0")) & ","    '数量実績
        strData = strData & (Format(CDec(Row("S_ZDKEI_06")), "####0")) & ","   '前年数量累計

        If CDec(Row("S_DKEI_06")) = 0 Or CDec(Row("S_ZDKEI_06")) = 0 Then      '対前年比率
            strData = strData & "0" & ","
        Else
            ' The _06 quantity percentage. For example, 50 / 25 * 100 gives "200.00".
            strData = strData & (Format(CDec(Row("S_DKEI_06")) / CDec(Row("S_ZDKEI_06")) * 100, "#0.00")) & ","
        End If

        strData = strData & (Format(CDec(Row("K_KYAKU_06")), "####0")) & ","   '客数
        strData = strData & (Format(CDec(Row("K_ZKYAKU_06")), "####0")) & ","   '前年累計客数
        If CDec(Row("K_KYAKU_06")) = 0 Or CDec(Row("K_ZKYAKU_06")) = 0 Then        '客数対前年比
            strData = strData & "0" & ","
        Else
            strData = strData & (Format(CDec(Row("K_KYAKU_06")) / CDec(Row("K_ZKYAKU_06")) * 100, "#0.00")) & ","
        End If

        ' The _06 differences overwrite the shared locals.
        DkeiSHO1 = CDec(Row("U_URKEI_06")) - CDec(Row("U_DKEI_06"))
        ZDkeiSHO1 = CDec(Row("U_ZURKEI_06")) - CDec(Row("U_ZDKEI_06"))
        strData = strData & (Format(DkeiSHO1, "#0")) & ","   '当年純売上　売上消費税
        strData = strData & (Format(ZDkeiSHO1, "#0")) & ","  '前年純売上　売上消費税

        If DkeiSHO1 = 0 Or ZDkeiSHO1 = 0 Then '対前年比率
            strData = strData & "0" & ","
        Else
            strData = strData & (Format(DkeiSHO1 / ZDkeiSHO1 * 100, "#0.00")) & ","
        End If
        '7回目
        strData = strData & (Format(CDec(Row("U_YOSAN_07")), "####0")) & ","   '売上予算
        ' Seventh block, suffix _07, fields 85 to 98.
        strData = strData & (Format(CDec(Row("U_URKEI_07")), "####0")) & ","   '売上実績
        strData = strData & (Format(CDec(Row("U_ZURKEI_07")), "####0")) & ","  '前年売上累計
        If CDec(Row("U_URKEI_07")) = 0 Or CDec(Row("U_ZURKEI_07")) = 0 Then '対前年比率
            strData = strData & "0" & ","
        Else
            strData = strData & (Format(CDec(Row("U_URKEI_07")) / CDec(Row("U_ZURKEI_07")) * 100, "#0.00")) & ","
        End If

        strData = strData & (Format(CDec(Row("S_YOSAN_07")), "####0")) & ","   '数量予算
        strData = strData & (Format(CDec(Row("S_DKEI_07")), "####0")) & ","    '数量実績
        strData = strData & (Format(CDec(Row("S_ZDKEI_07")), "####0")) & ","   '前年数量累計

        If CDec(Row("S_DKEI_07")) = 0 Or CDec(Row("S_ZDKEI_07")) = 0 Then      '対前年比率
            strData = strData & "0" & ","
        Else
            strData = strData & (Format(CDec(Row("S_DKEI_07")) / CDec(Row("S_ZDKEI_07")) * 100, "#0.00")) & ","
        End If

        strData = strData & (Format(CDec(Row("K_KYAKU_07")), "####0")) & ","   '客数
        strData = strData & (Format(CDec(Row("K_ZKYAKU_07")), "####0")) & ","   '前年累計客数
        ' Customer ratio guard for _07.
        If CDec(Row("K_KYAKU_07")) = 0 Or CDec(Row("K_ZKYAKU_07")) = 0 Then        '客数対前年比
            strData = strData & "0" & ","
        Else
            strData = strData & (Format(CDec(Row("K_KYAKU_07")) / CDec(Row("K_ZKYAKU_07")) * 100, "#0.00")) & ","
        End If

        ' The _07 current-year difference is computed the same way as in earlier blocks.
        DkeiSHO1 = CDec(Row("U_URKEI_07")) - CDec(Row("U_DKEI_07"))
        ZDkeiSHO1 = CDec(Row("U_ZURKEI_07")) - CDec(Row("U_ZDKEI_07"))
        strData = strData & (Format(DkeiSHO1, "#0")) & ","   '当年純売上　売上消費税
        strData = strData & (Format(ZDkeiSHO1, "#0")) & ","  '前年純売上　売上消費税

        If DkeiSHO1 = 0 Or ZDkeiSHO1 = 0 Then '対前年比率
            strData = strData & "0" & ","
        Else
            strData = strData & (Format(DkeiSHO1 / ZDkeiSHO1 * 100, "#0.00")) & ","
        End If
        '8回目
        strData = strData & (Format(CDec(Row("U_YOSAN_08")), "####0")) & ","   '売上予算
        ' Eighth block, suffix _08, fields 99 to 112.
        strData = strData & (Format(CDec(Row("U_URKEI_08")), "####0")) & ","   '売上実績
        strData = strData & (Format(CDec(Row("U_ZURKEI_08")), "####0")) & ","  '前年売上累計
        If CDec(Row("U_URKEI_08")) = 0 Or CDec(Row("U_ZURKEI_08")) = 0 Then '対前年比率
            strData = strData & "0" & ","
        Else
            strData = strData & (Format(CDec(Row("U_URKEI_08")) / CDec(Row("U_ZURKEI_08")) * 100, "#0.00")) & ","
        End If

        strData = strData & (Format(CDec(Row("S_YOSAN_08")), "####0")) & ","   '数量予算
        strData = strData & (Format(CDec(Row("S_DKEI_08")), "####0")) & ","    '数量実績
        strData = strData & (Format(CDec(Row("S_ZDKEI_08")), "####0")) & ","   '前年数量累計

        If CDec(Row("S_DKEI_08")) = 0 Or CDec(Row("S_ZDKEI_08")) = 0 Then      '対前年比率
            strData = strData & "0" & ","
        Else
            ' The _08 quantity percentage is rounded to two decimals.
            strData = strData & (Format(CDec(Row("S_DKEI_08")) / CDec(Row("S_ZDKEI_08")) * 100, "#0.00")) & ","
        End If

        strData = strData & (Format(CDec(Row("K_KYAKU_08")), "####0")) & ","   '客数
        strData = strData & (Format(CDec(Row("K_ZKYAKU_08")), "####0")) & ","   '前年累計客数
        If CDec(Row("K_KYAKU_08")) = 0 Or CDec(Row("K_ZKYAKU_08")) = 0 Then        '客数対前年比
            strData = strData & "0" & ","
        Else
            strData = strData & (Format(CDec(Row("K_KYAKU_08")) / CDec(Row("K_ZKYAKU_08")) * 100, "#0.00")) & ","
        End If

        ' The shared locals are reassigned for _08.
        DkeiSHO1 = CDec(Row("U_URKEI_08")) - CDec(Row("U_DKEI_08"))
        ZDkeiSHO1 = CDec(Row("U_ZURKEI_08")) - CDec(Row("U_ZDKEI_08"))
        strData = strData & (Format(DkeiSHO1, "#0")) & ","   '当年純売上　売上消費税
        strData = strData & (Format(ZDkeiSHO1, "#0")) & ","  '前年純売上　売上消費税

        If DkeiSHO1 = 0 Or ZDkeiSHO1 = 0 Then '対前年比率
            strData = strData & "0" & ","
        Else
            strData = strData & (Format(DkeiSHO1 / ZDkeiSHO1 * 100, "#0.00")) & ","
        End If
        '9回目
        strData = strData & (Format(CDec(Row("U_YOSAN_09")), "####0")) & ","   '売上予算
        ' Ninth block, suffix _09, fields 113 to 126.
        strData = strData & (Format(CDec(Row("U_URKEI_09")), "####0")) & ","   '売上実績
        strData = strData & (Format(CDec(Row("U_ZURKEI_09")), "####0")) & ","  '前年売上累計
        If CDec(Row("U_URKEI_09")) = 0 Or CDec(Row("U_ZURKEI_09")) = 0 Then '対前年比率
            strData = strData & "0" & ","
        Else
            strData = strData & (Format(CDec(Row("U_URKEI_09")) / CDec(Row("U_ZURKEI_09")) * 100, "#0.00")) & ","
        End If

        strData = strData & (Format(CDec(Row("S_YOSAN_09")), "####0")) & ","   '数量予算
        strData = strData & (Format(CDec(Row("S_DKEI_09")), "####0")) & ","    '数量実績
        strData = strData & (Format(CDec(Row("S_ZDKEI_09")), "####0")) & ","   '前年数量累計

        If CDec(Row("S_DKEI_09")) = 0 Or CDec(Row("S_ZDKEI_09")) = 0 Then      '対前年比率
            strData = strData & "0" & ","
        Else
            strData = strData & (Format(CDec(Row("S_DKEI_09")) / CDec(Row("S_ZDKEI_09")) * 100, "#0.00")) & ","
        End If

        strData = strData & (Format(CDec(Row("K_KYAKU_09")), "####0")) & ","   '客数
        strData = strData & (Format(CDec(Row("K_ZKYAKU_09")), "####0")) & ","   '前年累計客数
        ' Customer ratio guard for _09.
        If CDec(Row("K_KYAKU_09")) = 0 Or CDec(Row("K_ZKYAKU_09")) = 0 Then        '客数対前年比
            strData = strData & "0" & ","
        Else
            strData = strData & (Format(CDec(Row("K_KYAKU_09")) / CDec(Row("K_ZKYAKU_09")) * 100, "#0.00")) & ","
        End If

        ' The _09 differences overwrite the locals after the _08 values have been written.
        DkeiSHO1 = CDec(Row("U_URKEI_09")) - CDec(Row("U_DKEI_09"))
        ZDkeiSHO1 = CDec(Row("U_ZURKEI_09")) - CDec(Row("U_ZDKEI_09"))
        strData = strData & (Format(DkeiSHO1, "#0")) & ","   '当年純売上　売上消費税
        strData = strData & (Format(ZDkeiSHO1, "#0")) & ","  '前年純売上　売上消費税

        If DkeiSHO1 = 0 Or ZDkeiSHO1 = 0 Then '対前年比率
            strData = strData & "0" & ","
        Else
            strData = strData & (Format(DkeiSHO1 / ZDkeiSHO1 * 100, "#0.00")) & ","
        End If

        '10回目
        strData = strData & (Format(CDec(Row("U_YOSAN_10")), "####0")) & ","   '売上予算
        ' Tenth block, suffix _10, fields 127 to 140.
        strData = strData & (Format(CDec(Row("U_URKEI_10")), "####0")) & ","   '売上実績
        strData = strData & (Format(CDec(Row("U_ZURKEI_10")), "####0")) & ","  '前年売上累計
        If CDec(Row("U_URKEI_10")) = 0 Or CDec(Row("U_ZURKEI_10")) = 0 Then '対前年比率
            strData = strData & "0" & ","
        Else
            strData = strData & (Format(CDec(Row("U_URKEI_10")) / CDec(Row("U_ZURKEI_10")) * 100, "#0.00")) & ","
        End If

        strData = strData & (Format(CDec(Row("S_YOSAN_10")), "####0")) & ","   '数量予算
        strData = strData & (Format(CDec(Row("S_DKEI_10")), "####0")) & ","    '数量実績
        strData = strData & (Format(CDec(Row("S_ZDKEI_10")), "####0")) & ","   '前年数量累計

        If CDec(Row("S_DKEI_10")) = 0 Or CDec(Row("S_ZDKEI_10")) = 0 Then      '対前年比率
            strData = strData & "0" & ","
        Else
            ' The _10 quantity percentage.
            strData = strData & (Format(CDec(Row("S_DKEI_10")) / CDec(Row("S_ZDKEI_10")) * 100, "#0.00")) & ","
        End If

        strData = strData & (Format(CDec(Row("K_KYAKU_10")), "####0")) & ","   '客数
        strData = strData & (Format(CDec(Row("K_ZKYAKU_10")), "####0")) & ","   '前年累計客数
        If CDec(Row("K_KYAKU_10")) = 0 Or CDec(Row("K_ZKYAKU_10")) = 0 Then        '客数対前年比
            strData = strData & "0" & ","
        Else
            strData = strData & (Format(CDec(Row("K_KYAKU_10")) / CDec(Row("K_ZKYAKU_10")) * 100, "#0.00")) & ","
        End If

        ' The shared locals are reassigned for _10.
        DkeiSHO1 = CDec(Row("U_URKEI_10")) - CDec(Row("U_DKEI_10"))
        ZDkeiSHO1 = CDec(Row("U_ZURKEI_10")) - CDec(Row("U_ZDKEI_10"))
        strData = strData & (Format(DkeiSHO1, "#0")) & ","   '当年純売上　売上消費税
        strData = strData & (Format(ZDkeiSHO1, "#0")) & ","  '前年純売上　売上消費税

        If DkeiSHO1 = 0 Or ZDkeiSHO1 = 0 Then '対前年比率
            strData = strData & "0" & ","
        Else
            strData = strData & (Format(DkeiSHO1 / ZDkeiSHO1 * 100, "#0.00")) & ","
        End If

        '11回目
        strData = strData & (Format(CDec(Row("U_YOSAN_11")), "####0")) & ","   '売上予算
        ' Eleventh block, suffix _11, fields 141 to 154.
        strData = strData & (Format(CDec(Row("U_URKEI_11")), "####0")) & ","   '売上実績
        strData = strData & (Format(CDec(Row("U_ZURKEI_11")), "####0")) & ","  '前年売上累計
        If CDec(Row("U_URKEI_11")) = 0 Or CDec(Row("U_ZURKEI_11")) = 0 Then '対前年比率
            strData = strData & "0" & ","
        Else
            strData = strData & (Format(CDec(Row("U_URKEI_11")) / CDec(Row("U_ZURKEI_11")) * 100, "#0.00")) & ","
        End If

        strData = strData & (Format(CDec(Row("S_YOSAN_11")), "####0")) & ","   '数量予算
        strData = strData & (Format(CDec(Row("S_DKEI_11")), "####0")) & ","    '数量実績
        strData = strData & (Format(CDec(Row("S_ZDKEI_11")), "####0")) & ","   '前年数量累計

        If CDec(Row("S_DKEI_11")) = 0 Or CDec(Row("S_ZDKEI_11")) = 0 Then      '対前年比率
            strData = strData & "0" & ","
        Else
            strData = strData & (Format(CDec(Row("S_DKEI_11")) / CDec(Row("S_ZDKEI_11")) * 100, "#0.00")) & ","
        End If

        strData = strData & (Format(CDec(Row("K_KYAKU_11")), "####0")) & ","   '客数
        strData = strData & (Format(CDec(Row("K_ZKYAKU_11")), "####0")) & ","   '前年累計客数
        ' Customer ratio guard for _11.
        If CDec(Row("K_KYAKU_11")) = 0 Or CDec(Row("K_ZKYAKU_11")) = 0 Then        '客数対前年比
            strData = strData & "0" & ","
        Else
            strData = strData & (Format(CDec(Row("K_KYAKU_11")) / CDec(Row("K_ZKYAKU_11")) * 100, "#0.00")) & ","
        End If

        ' The _11 current-year difference.
        DkeiSHO1 = CDec(Row("U_URKEI_11")) - CDec(Row("U_DKEI_11"))
        ZDkeiSHO1 = CDec(Row("U_ZURKEI_11")) - CDec(Row("U_ZDKEI_11"))
        strData = strData & (Format(DkeiSHO1, "#0")) & ","   '当年純売上　売上消費税
        strData = strData & (Format(ZDkeiSHO1, "#0")) & ","  '前年純売上　売上消費税

        If DkeiSHO1 = 0 Or ZDkeiSHO1 = 0 Then '対前年比率
            strData = strData & "0" & ","
        Else
            strData = strData & (Format(DkeiSHO1 / ZDkeiSHO1 * 100, "#0.00")) & ","
        End If

        '12回目
        strData = strData & (Format(CDec(Row("U_YOSAN_12")), "####0")) & ","   '売上予算
        ' Twelfth block, suffix _12, fields 155 to 168.
        strData = strData & (Format(CDec(Row("U_URKEI_12")), "####0")) & ","   '売上実績
        strData = strData & (Format(CDec(Row("U_ZURKEI_12")), "####0")) & ","  '前年売上累計
        If CDec(Row("U_URKEI_12")) = 0 Or CDec(Row("U_ZURKEI_12")) = 0 Then '対前年比率
            strData = strData & "0" & ","
        Else
            strData = strData & (Format(CDec(Row("U_URKEI_12")) / CDec(Row("U_ZURKEI_12")) * 100, "#0.00")) & ","
        End If

        strData = strData & (Format(CDec(Row("S_YOSAN_12")), "####0")) & ","   '数量予算
        strData = strData & (Format(CDec(Row("S_DKEI_12")), "####0")) & ","    '数量実績
        strData = strData & (Format(CDec(Row("S_ZDKEI_12")), "####0")) & ","   '前年数量累計

        If CDec(Row("S_DKEI_12")) = 0 Or CDec(Row("S_ZDKEI_12")) = 0 Then      '対前年比率
            strData = strData & "0" & ","
        Else
            ' The _12 quantity percentage.
            strData = strData & (Format(CDec(Row("S_DKEI_12")) / CDec(Row("S_ZDKEI_12")) * 100, "#0.00")) & ","
        End If

        strData = strData & (Format(CDec(Row("K_KYAKU_12")), "####0")) & ","   '客数
        strData = strData & (Format(CDec(Row("K_ZKYAKU_12")), "####0")) & ","   '前年累計客数
        If CDec(Row("K_KYAKU_12")) = 0 Or CDec(Row("K_ZKYAKU_12")) = 0 Then        '客数対前年比
            strData = strData & "0" & ","
        Else
            strData = strData & (Format(CDec(Row("K_KYAKU_12")) / CDec(Row("K_ZKYAKU_12")) * 100, "#0.00")) & ","
        End If

        ' The shared locals are reassigned for _12.
        DkeiSHO1 = CDec(Row("U_URKEI_12")) - CDec(Row("U_DKEI_12"))
        ZDkeiSHO1 = CDec(Row("U_ZURKEI_12")) - CDec(Row("U_ZDKEI_12"))
        strData = strData & (Format(DkeiSHO1, "#0")) & ","   '当年純売上　売上消費税
        strData = strData & (Format(ZDkeiSHO1, "#0")) & ","  '前年純売上　売上消費税

        If DkeiSHO1 = 0 Or ZDkeiSHO1 = 0 Then '対前年比率
            strData = strData & "0" & ","
        Else
            strData = strData & (Format(DkeiSHO1 / ZDkeiSHO1 * 100, "#0.00")) & ","
        End If

        '13回目
        strData = strData & (Format(CDec(Row("U_YOSAN_13")), "####0")) & ","   '売上予算
        ' Thirteenth and final block, suffix _13, fields 169 to 182. Adding a fourteenth period
        ' would mean another copy of this block with new column names.
        strData = strData & (Format(CDec(Row("U_URKEI_13")), "####0")) & ","   '売上実績
        strData = strData & (Format(CDec(Row("U_ZURKEI_13")), "####0")) & ","  '前年売上累計
        If CDec(Row("U_URKEI_13")) = 0 Or CDec(Row("U_ZURKEI_13")) = 0 Then '対前年比率
            strData = strData & "0" & ","
        Else
            strData = strData & (Format(CDec(Row("U_URKEI_13")) / CDec(Row("U_ZURKEI_13")) * 100, "#0.00")) & ","
        End If

        strData = strData & (Format(CDec(Row("S_YOSAN_13")), "####0")) & ","   '数量予算
        strData = strData & (Format(CDec(Row("S_DKEI_13")), "####0")) & ","    '数量実績
        strData = strData & (Format(CDec(Row("S_ZDKEI_13")), "####0")) & ","   '前年数量累計

        If CDec(Row("S_DKEI_13")) = 0 Or CDec(Row("S_ZDKEI_13")) = 0 Then      '対前年比率
            strData = strData & "0" & ","
        Else
            ' The _13 quantity percentage.
            strData = strData & (Format(CDec(Row("S_DKEI_13")) / CDec(Row("S_ZDKEI_13")) * 100, "#0.00")) & ","
        End If

        strData = strData & (Format(CDec(Row("K_KYAKU_13")), "####0")) & ","   '客数
        strData = strData & (Format(CDec(Row("K_ZKYAKU_13")), "####0")) & ","   '前年累計客数
        If CDec(Row("K_KYAKU_13")) = 0 Or CDec(Row("K_ZKYAKU_13")) = 0 Then        '客数対前年比
            strData = strData & "0" & ","
        Else
            ' The _13 customer percentage, for example 90 / 120 * 100 = 75, written as "75.00".
            strData = strData & (Format(CDec(Row("K_KYAKU_13")) / CDec(Row("K_ZKYAKU_13")) * 100, "#0.00")) & ","
        End If

        ' The final reassignment of the shared locals.
        DkeiSHO1 = CDec(Row("U_URKEI_13")) - CDec(Row("U_DKEI_13"))
        ZDkeiSHO1 = CDec(Row("U_ZURKEI_13")) - CDec(Row("U_ZDKEI_13"))
        strData = strData & (Format(DkeiSHO1, "#0")) & ","   '当年純売上　売上消費税
        strData = strData & (Format(ZDkeiSHO1, "#0")) & ","  '前年純売上　売上消費税

        ' Field 182, the ratio of the _13 differences.
        If DkeiSHO1 = 0 Or ZDkeiSHO1 = 0 Then '対前年比率
            strData = strData & "0" & ","
        Else
            ' Like every field before it, this one ends with a comma, so strData always finishes
            ' with a trailing comma. Nothing here removes it; that is left to the caller.
            strData = strData & (Format(DkeiSHO1 / ZDkeiSHO1 * 100, "#0.00")) & ","
        End If
    End Sub

End Class
