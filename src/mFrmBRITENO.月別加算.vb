' Adds one item's amounts from gItemData into a single DataRow, choosing the column set from a
' month number and a type code. Every column name is a base name plus a two-digit month suffix,
' from 01 to 12. Type 1 adds six amounts, while type 2 adds four amounts into the Z-prefixed
' counterparts of the same bases. After the monthly columns, the same amounts are also added to
' the 13-suffixed columns when gMonth(intMonth).blnADD is set, so that group totals only the
' months carrying the flag. gItemData must already hold the current item before each call.
Partial Public Class mFrmBRITENO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Changes rowFind in place and returns nothing. Each call adds to what is already stored, so
    ''' calling twice for the same item and month counts that item twice. rowFind must not be
    ''' Nothing, and every column touched must already hold a number, because CDec raises an
    ''' exception on DBNull.
    ''' </summary>
    Private Sub subMain_Update(ByVal intType As Integer,
                               ByVal intMonth As Integer,
                               ByVal rowFind As DataRow)
        ' intMonth selects the two-digit suffix: 1 maps to _01 and 12 maps to _12. Any other value
        ' matches no Case, so no monthly column changes, but the flag check further down still
        ' runs.
        Select Case intMonth
            Case 1
                ' Only type codes 1 and 2 do anything. Any other value leaves the month's columns
                ' as they are, and the 13-suffixed block skips it the same way.
                Select Case intType
                    ' Type 1 is the only branch that writes the YOSAN columns. It also writes the
                    ' unprefixed URKEI, DKEI and KYAKU columns.
                    Case 1
                        ' Each assignment reads the stored value, converts it to Decimal and
                        ' writes back the sum. For example, with U_YOSAN_01 at 100 and decUYosan
                        ' at 25, the column becomes 125.
                        rowFind("U_YOSAN_01") = CDec(rowFind("U_YOSAN_01")) + gItemData.decUYosan
                        rowFind("U_URKEI_01") = CDec(rowFind("U_URKEI_01")) + gItemData.decUrkei
                        rowFind("U_DKEI_01") = CDec(rowFind("U_DKEI_01")) + gItemData.decUDkei
                        ' The S_ columns take their own fields, decSYosan and decSDkei, rather
                        ' than the U_ amounts added just above.
                        rowFind("S_YOSAN_01") = CDec(rowFind("S_YOSAN_01")) + gItemData.decSYosan
                        rowFind("S_DKEI_01") = CDec(rowFind("S_DKEI_01")) + gItemData.decSDkei
                        ' K_KYAKU goes through the same CDec addition as the money columns, so
                        ' decKYAKU is added as a Decimal.
                        rowFind("K_KYAKU_01") = CDec(rowFind("K_KYAKU_01")) + gItemData.decKYAKU
                    ' Type 2 reuses the decUrkei, decUDkei, decSDkei and decKYAKU fields but
                    ' writes them to the Z-prefixed columns. decUYosan and decSYosan are ignored,
                    ' and the YOSAN columns of either prefix are never written here.
                    Case 2
                        rowFind("U_ZURKEI_01") = CDec(rowFind("U_ZURKEI_01")) + gItemData.decUrkei
                        rowFind("U_ZDKEI_01") = CDec(rowFind("U_ZDKEI_01")) + gItemData.decUDkei
                        rowFind("S_ZDKEI_01") = CDec(rowFind("S_ZDKEI_01")) + gItemData.decSDkei
                        ' If any conversion in a branch throws, the assignments before it have
                        ' already been stored. The row is then left partly updated for that month.
                        rowFind("K_ZKYAKU_01") = CDec(rowFind("K_ZKYAKU_01")) + gItemData.decKYAKU
                End Select
            ' Months 2 to 12 repeat the month 1 layout, differing only in the suffix. Adding a
            ' column therefore means adding it to all twelve months, to both type branches where
            ' it applies, and to the 13-suffixed block.
            Case 2
                Select Case intType
                    Case 1
                        rowFind("U_YOSAN_02") = CDec(rowFind("U_YOSAN_02")) + gItemData.decUYosan
                        rowFind("U_URKEI_02") = CDec(rowFind("U_URKEI_02")) + gItemData.decUrkei
                        rowFind("U_DKEI_02") = CDec(rowFind("U_DKEI_02")) + gItemData.decUDkei
                        rowFind("S_YOSAN_02") = CDec(rowFind("S_YOSAN_02")) + gItemData.decSYosan
                        rowFind("S_DKEI_02") = CDec(rowFind("S_DKEI_02")) + gItemData.decSDkei
                        rowFind("K_KYAKU_02") = CDec(rowFind("K_KYAKU_02")) + gItemData.decKYAKU
                    Case 2
                        rowFind("U_ZURKEI_02") = CDec(rowFind("U_ZURKEI_02")) + gItemData.decUrkei
                        rowFind("U_ZDKEI_02") = CDec(rowFind("U_ZDKEI_02")) + gItemData.decUDkei
                        rowFind("S_ZDKEI_02") = CDec(rowFind("S_ZDKEI_02")) + gItemData.decSDkei
                        rowFind("K_ZKYAKU_02") = CDec(rowFind("K_ZKYAKU_02")) + gItemData.decKYAKU
                End Select
            Case 3
                Select Case intType
                    Case 1
                        rowFind("U_YOSAN_03") = CDec(rowFind("U_YOSAN_03")) + gItemData.decUYosan
                        rowFind("U_URKEI_03") = CDec(rowFind("U_URKEI_03")) + gItemData.decUrkei
                        rowFind("U_DKEI_03") = CDec(rowFind("U_DKEI_03")) + gItemData.decUDkei
                        rowFind("S_YOSAN_03") = CDec(rowFind("S_YOSAN_03")) + gItemData.decSYosan
                        rowFind("S_DKEI_03") = CDec(rowFind("S_DKEI_03")) + gItemData.decSDkei
                        rowFind("K_KYAKU_03") = CDec(rowFind("K_KYAKU_03")) + gItemData.decKYAKU
                    Case 2
                        rowFind("U_ZURKEI_03") = CDec(rowFind("U_ZURKEI_03")) + gItemData.decUrkei
                        rowFind("U_ZDKEI_03") = CDec(rowFind("U_ZDKEI_03")) + gItemData.decUDkei
                        rowFind("S_ZDKEI_03") = CDec(rowFind("S_ZDKEI_03")) + gItemData.decSDkei
                        rowFind("K_ZKYAKU_03") = CDec(rowFind("K_ZKYAKU_03")) + gItemData.decKYAKU
                End Select
            Case 4
                Select Case intType
                    Case 1
                        rowFind("U_YOSAN_04") = CDec(rowFind("U_YOSAN_04")) + gItemData.decUYosan
                        rowFind("U_URKEI_04") = CDec(rowFind("U_URKEI_04")) + gItemData.decUrkei
                        rowFind("U_DKEI_04") = CDec(rowFind("U_DKEI_04")) + gItemData.decUDkei
                        rowFind("S_YOSAN_04") = CDec(rowFind("S_YOSAN_04")) + gItemData.decSYosan
                        rowFind("S_DKEI_04") = CDec(rowFind("S_DKEI_04")) + gItemData.decSDkei
                        rowFind("K_KYAKU_04") = CDec(rowFind("K_KYAKU_04")) + gItemData.decKYAKU
                    Case 2
                        rowFind("U_ZURKEI_04") = CDec(rowFind("U_ZURKEI_04")) + gItemData.decUrkei
                        rowFind("U_ZDKEI_04") = CDec(rowFind("U_ZDKEI_04")) + gItemData.decUDkei
                        rowFind("S_ZDKEI_04") = CDec(rowFind("S_ZDKEI_04")) + gItemData.decSDkei
                        rowFind("K_ZKYAKU_04") = CDec(rowFind("K_ZKYAKU_04")) + gItemData.decKYAKU
                End Select
            Case 5
                Select Case intType
                    Case 1
                        rowFind("U_YOSAN_05") = CDec(rowFind("U_YOSAN_05")) + gItemData.decUYosan
                        rowFind("U_URKEI_05") = CDec(rowFind("U_URKEI_05")) + gItemData.decUrkei
                        rowFind("U_DKEI_05") = CDec(rowFind("U_DKEI_05")) + gItemData.decUDkei
                        rowFind("S_YOSAN_05") = CDec(rowFind("S_YOSAN_05")) + gItemData.decSYosan
                        rowFind("S_DKEI_05") = CDec(rowFind("S_DKEI_05")) + gItemData.decSDkei
                        rowFind("K_KYAKU_05") = CDec(rowFind("K_KYAKU_05")) + gItemData.decKYAKU
                    Case 2
                        rowFind("U_ZURKEI_05") = CDec(rowFind("U_ZURKEI_05")) + gItemData.decUrkei
                        rowFind("U_ZDKEI_05") = CDec(rowFind("U_ZDKEI_05")) + gItemData.decUDkei
                        rowFind("S_ZDKEI_05") = CDec(rowFind("S_ZDKEI_05")) + gItemData.decSDkei
                        rowFind("K_ZKYAKU_05") = CDec(rowFind("K_ZKYAKU_05")) + gItemData.decKYAKU
                End Select
            Case 6
                Select Case intType
                    Case 1
                        rowFind("U_YOSAN_06") = CDec(rowFind("U_YOSAN_06")) + gItemData.decUYosan
                        rowFind("U_URKEI_06") = CDec(rowFind("U_URKEI_06")) + gItemData.decUrkei
                        rowFind("U_DKEI_06") = CDec(rowFind("U_DKEI_06")) + gItemData.decUDkei
                        rowFind("S_YOSAN_06") = CDec(rowFind("S_YOSAN_06")) + gItemData.decSYosan
                        rowFind("S_DKEI_06") = CDec(rowFind("S_DKEI_06")) + gItemData.decSDkei
                        rowFind("K_KYAKU_06") = CDec(rowFind("K_KYAKU_06")) + gItemData.decKYAKU
                    Case 2
                        rowFind("U_ZURKEI_06") = CDec(rowFind("U_ZURKEI_06")) + gItemData.decUrkei
                        rowFind("U_ZDKEI_06") = CDec(rowFind("U_ZDKEI_06")) + gItemData.decUDkei
                        rowFind("S_ZDKEI_06") = CDec(rowFind("S_ZDKEI_06")) + gItemData.decSDkei
                        rowFind("K_ZKYAKU_06") = CDec(rowFind("K_ZKYAKU_06")) + gItemData.decKYAKU
                End Select
            ' Month 7 writes only the _07 columns. No other month's columns are touched, because
            ' each Case writes its own suffix.
            Case 7
                Select Case intType
                    Case 1
                        rowFind("U_YOSAN_07") = CDec(rowFind("U_YOSAN_07")) + gItemData.decUYosan
                        rowFind("U_URKEI_07") = CDec(rowFind("U_URKEI_07")) + gItemData.decUrkei
                        rowFind("U_DKEI_07") = CDec(rowFind("U_DKEI_07")) + gItemData.decUDkei
                        rowFind("S_YOSAN_07") = CDec(rowFind("S_YOSAN_07")) + gItemData.decSYosan
                        rowFind("S_DKEI_07") = CDec(rowFind("S_DKEI_07")) + gItemData.decSDkei
                        rowFind("K_KYAKU_07") = CDec(rowFind("K_KYAKU_07")) + gItemData.decKYAKU
                    Case 2
                        rowFind("U_ZURKEI_07") = CDec(rowFind("U_ZURKEI_07")) + gItemData.decUrkei
                        rowFind("U_ZDKEI_07") = CDec(rowFind("U_ZDKEI_07")) + gItemData.decUDkei
                        rowFind("S_ZDKEI_07") = CDec(rowFind("S_ZDKEI_07")) + gItemData.decSDkei
                        rowFind("K_ZKYAKU_07") = CDec(rowFind("K_ZKYAKU_07")) + gItemData.decKYAKU
                End Select
            Case 8
                Select Case intType
                    Case 1
                        rowFind("U_YOSAN_08") = CDec(rowFind("U_YOSAN_08")) + gItemData.decUYosan
                        rowFind("U_URKEI_08") = CDec(rowFind("U_URKEI_08")) + gItemData.decUrkei
                        rowFind("U_DKEI_08") = CDec(rowFind("U_DKEI_08")) + gItemData.decUDkei
                        rowFind("S_YOSAN_08") = CDec(rowFind("S_YOSAN_08")) + gItemData.decSYosan
                        rowFind("S_DKEI_08") = CDec(rowFind("S_DKEI_08")) + gItemData.decSDkei
                        rowFind("K_KYAKU_08") = CDec(rowFind("K_KYAKU_08")) + gItemData.decKYAKU
                    Case 2
                        rowFind("U_ZURKEI_08") = CDec(rowFind("U_ZURKEI_08")) + gItemData.decUrkei
                        rowFind("U_ZDKEI_08") = CDec(rowFind("U_ZDKEI_08")) + gItemData.decUDkei
                        rowFind("S_ZDKEI_08") = CDec(rowFind("S_ZDKEI_08")) + gItemData.decSDkei
                        rowFind("K_ZKYAKU_08") = CDec(rowFind("K_ZKYAKU_08")) + gItemData.decKYAKU
                End Select
            Case 9
                Select Case intType
                    Case 1
                        rowFind("U_YOSAN_09") = CDec(rowFind("U_YOSAN_09")) + gItemData.decUYosan
                        rowFind("U_URKEI_09") = CDec(rowFind("U_URKEI_09")) + gItemData.decUrkei
                        rowFind("U_DKEI_09") = CDec(rowFind("U_DKEI_09")) + gItemData.decUDkei
                        rowFind("S_YOSAN_09") = CDec(rowFind("S_YOSAN_09")) + gItemData.decSYosan
                        rowFind("S_DKEI_09") = CDec(rowFind("S_DKEI_09")) + gItemData.decSDkei
                        rowFind("K_KYAKU_09") = CDec(rowFind("K_KYAKU_09")) + gItemData.decKYAKU
                    Case 2
                        rowFind("U_ZURKEI_09") = CDec(rowFind("U_ZURKEI_09")) + gItemData.decUrkei
                        rowFind("U_ZDKEI_09") = CDec(rowFind("U_ZDKEI_09")) + gItemData.decUDkei
                        rowFind("S_ZDKEI_09") = CDec(rowFind("S_ZDKEI_09")) + gItemData.decSDkei
                        rowFind("K_ZKYAKU_09") = CDec(rowFind("K_ZKYAKU_09")) + gItemData.decKYAKU
                End Select
            ' From month 10 on, the suffix is the month number itself with no leading zero. Months
            ' 1 to 9 are padded to two digits.
            Case 10
                Select Case intType
                    Case 1
                        rowFind("U_YOSAN_10") = CDec(rowFind("U_YOSAN_10")) + gItemData.decUYosan
                        rowFind("U_URKEI_10") = CDec(rowFind("U_URKEI_10")) + gItemData.decUrkei
                        rowFind("U_DKEI_10") = CDec(rowFind("U_DKEI_10")) + gItemData.decUDkei
                        rowFind("S_YOSAN_10") = CDec(rowFind("S_YOSAN_10")) + gItemData.decSYosan
                        rowFind("S_DKEI_10") = CDec(rowFind("S_DKEI_10")) + gItemData.decSDkei
                        rowFind("K_KYAKU_10") = CDec(rowFind("K_KYAKU_10")) + gItemData.decKYAKU
                    Case 2
                        rowFind("U_ZURKEI_10") = CDec(rowFind("U_ZURKEI_10")) + gItemData.decUrkei
                        rowFind("U_ZDKEI_10") = CDec(rowFind("U_ZDKEI_10")) + gItemData.decUDkei
                        rowFind("S_ZDKEI_10") = CDec(rowFind("S_ZDKEI_10")) + gItemData.decSDkei
                        rowFind("K_ZKYAKU_10") = CDec(rowFind("K_ZKYAKU_10")) + gItemData.decKYAKU
                End Select
            Case 11
                Select Case intType
                    Case 1
                        rowFind("U_YOSAN_11") = CDec(rowFind("U_YOSAN_11")) + gItemData.decUYosan
                        rowFind("U_URKEI_11") = CDec(rowFind("U_URKEI_11")) + gItemData.decUrkei
                        rowFind("U_DKEI_11") = CDec(rowFind("U_DKEI_11")) + gItemData.decUDkei
                        rowFind("S_YOSAN_11") = CDec(rowFind("S_YOSAN_11")) + gItemData.decSYosan
                        rowFind("S_DKEI_11") = CDec(rowFind("S_DKEI_11")) + gItemData.decSDkei
                        rowFind("K_KYAKU_11") = CDec(rowFind("K_KYAKU_11")) + gItemData.decKYAKU
                    Case 2
                        rowFind("U_ZURKEI_11") = CDec(rowFind("U_ZURKEI_11")) + gItemData.decUrkei
                        rowFind("U_ZDKEI_11") = CDec(rowFind("U_ZDKEI_11")) + gItemData.decUDkei
                        rowFind("S_ZDKEI_11") = CDec(rowFind("S_ZDKEI_11")) + gItemData.decSDkei
                        rowFind("K_ZKYAKU_11") = CDec(rowFind("K_ZKYAKU_11")) + gItemData.decKYAKU
                End Select
            ' Month 12 is the last monthly branch. A 13 passed as intMonth would match no Case
            ' here, so no monthly column changes.
            Case 12
                Select Case intType
                    Case 1
                        rowFind("U_YOSAN_12") = CDec(rowFind("U_YOSAN_12")) + gItemData.decUYosan
                        rowFind("U_URKEI_12") = CDec(rowFind("U_URKEI_12")) + gItemData.decUrkei
                        rowFind("U_DKEI_12") = CDec(rowFind("U_DKEI_12")) + gItemData.decUDkei
                        rowFind("S_YOSAN_12") = CDec(rowFind("S_YOSAN_12")) + gItemData.decSYosan
                        rowFind("S_DKEI_12") = CDec(rowFind("S_DKEI_12")) + gItemData.decSDkei
                        rowFind("K_KYAKU_12") = CDec(rowFind("K_KYAKU_12")) + gItemData.decKYAKU
                    Case 2
                        rowFind("U_ZURKEI_12") = CDec(rowFind("U_ZURKEI_12")) + gItemData.decUrkei
                        rowFind("U_ZDKEI_12") = CDec(rowFind("U_ZDKEI_12")) + gItemData.decUDkei
                        rowFind("S_ZDKEI_12") = CDec(rowFind("S_ZDKEI_12")) + gItemData.decSDkei
                        rowFind("K_ZKYAKU_12") = CDec(rowFind("K_ZKYAKU_12")) + gItemData.decKYAKU
                End Select
        End Select
        ' The 13-suffixed columns receive the same amounts as the month just updated, but only
        ' when that month's blnADD flag is True. For example, with flags set for months 4 to 6
        ' only, calls for months 4, 5 and 6 feed the 13-suffixed columns and calls for other
        ' months do not. The flag is read for any intMonth, including one that matched no month
        ' above, so intMonth must be an index gMonth accepts.
        If gMonth(intMonth).blnADD Then
            ' The split between type 1 and type 2 follows the same rules as the monthly branches,
            ' so a 13-suffixed column only ever receives the fields that its monthly counterparts
            ' receive.
            Select Case intType
                Case 1
                    ' For example, with month 3 flagged, type 1, U_YOSAN_03 at 100, U_YOSAN_13 at
                    ' 400 and decUYosan at 25, the call leaves U_YOSAN_03 at 125 and U_YOSAN_13 at
                    ' 425.
                    rowFind("U_YOSAN_13") = CDec(rowFind("U_YOSAN_13")) + gItemData.decUYosan
                    rowFind("U_URKEI_13") = CDec(rowFind("U_URKEI_13")) + gItemData.decUrkei
                    rowFind("U_DKEI_13") = CDec(rowFind("U_DKEI_13")) + gItemData.decUDkei
                    rowFind("S_YOSAN_13") = CDec(rowFind("S_YOSAN_13")) + gItemData.decSYosan
                    rowFind("S_DKEI_13") = CDec(rowFind("S_DKEI_13")) + gItemData.decSDkei
                    rowFind("K_KYAKU_13") = CDec(rowFind("K_KYAKU_13")) + gItemData.decKYAKU
                ' Type 2 writes only the four Z-prefixed 13-suffixed columns. Neither YOSAN column
                ' in the 13 group is changed by a type 2 call.
                Case 2
                    rowFind("U_ZURKEI_13") = CDec(rowFind("U_ZURKEI_13")) + gItemData.decUrkei
                    rowFind("U_ZDKEI_13") = CDec(rowFind("U_ZDKEI_13")) + gItemData.decUDkei
                    rowFind("S_ZDKEI_13") = CDec(rowFind("S_ZDKEI_13")) + gItemData.decSDkei
                    ' The monthly columns were already written before this block, so an exception
                    ' here leaves the month updated and the 13-suffixed group only partly updated.
                    rowFind("K_ZKYAKU_13") = CDec(rowFind("K_ZKYAKU_13")) + gItemData.decKYAKU
            End Select
        End If
    End Sub
End Class
