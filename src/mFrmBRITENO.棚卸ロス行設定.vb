' Subtracts an inventory-loss amount taken from a source DataRow out of month columns in the
' form's main table, keyed by store and department. subRowData_Syori_棚卸ロス loads the key and amount
' into shared gItemData, then, depending on two flags, finds or creates the row for that store and
' for summary store 99999. New rows pass through subMain_Insert_在庫, which calls subMain_Update_在庫
' before adding the row, so both paths share one subtraction routine. That routine picks the
' column from month and type code (21 for U_DKEI_xx, 22 for U_ZDKEI_xx) and may also reduce the
' month-13 total.
Partial Public Class mFrmBRITENO
    Inherits System.Windows.Forms.Form

#Region " 行の詳細 設定  棚卸ロス"
    ''' <summary>
    ''' dROW must hold GTENPO, GBUMON and ZAI_R_DKEI; CInt and CDec throw if any of them is DBNull
    ''' or not numeric.
    ''' </summary>
    Private Sub subRowData_Syori_棚卸ロス(ByVal intType As Integer, _
                                      ByVal intMonth As Integer, _
                                      ByVal dROW As DataRow)
        ' Key buffer for Rows.Find, whose two values must match the order of gdtbMain's two-column
        ' primary key, which Find requires to be set.
        Dim obj(1) As Object

        ' The insert and update methods read the key and amount from gItemData rather than from
        ' parameters, so it must be filled before either is called.
        With gItemData
            'データ項目設定
            'データ抽出
            .intTenpo = CInt(dROW("GTENPO"))
            .intBumon = CInt(dROW("GBUMON"))
            .decUDkei = CDec(dROW("ZAI_R_DKEI"))

            '各店舗の処理
            Dim rowFind As DataRow
            ' The per-store pass must come before the all-store pass, because the all-store pass
            ' overwrites .intTenpo.
            If gblnItemTenpo = True Then
                obj(0) = .intTenpo
                obj(1) = .intBumon
                rowFind = gdtbMain.Rows.Find(obj)
                If rowFind Is Nothing Then
                    '新規
                    Call subMain_Insert_在庫(intType, intMonth)
                Else
                    '更新
                    Call subMain_Update_在庫(intType, intMonth, rowFind)
                End If
            End If

            '全店舗の処理
            If gblnAllTenpo = True Then
                ' After this, .intTenpo stays 99999 instead of the source store. Example: store
                ' 12, department 3, amount 500, with both flags on, takes 500 off row (12,3) and
                ' off row (99999,3).
                .intTenpo = 99999
                obj(0) = .intTenpo
                obj(1) = .intBumon
                rowFind = gdtbMain.Rows.Find(obj)
                If rowFind Is Nothing Then
                    '新規
                    Call subMain_Insert_在庫(intType, intMonth)
                Else
                    '更新
                    Call subMain_Update_在庫(intType, intMonth, rowFind)
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Builds a row from the current gItemData store and department, applies the amount, and only
    ''' then adds it to gdtbMain.
    ''' </summary>
    Private Sub subMain_Insert_在庫(ByVal intType As Integer, ByVal intMonth As Integer)
        Dim rowNew As DataRow

        '項目の初期化
        rowNew = gdtbMain.NewRow
        With gItemData
            rowNew("TENPO") = .intTenpo
            rowNew("BUMON") = .intBumon
        End With

        ' Subtracting from the fresh row relies on its month column having a non-null default,
        ' since CDec of DBNull throws; with a default of 0 the row ends up holding the negated
        ' amount.
        Call subMain_Update_在庫(intType, intMonth, rowNew)

        ' Once added, later Find calls with the same key return this row, so the next call for
        ' that key updates it.
        gdtbMain.Rows.Add(rowNew)
    End Sub

    ''' <summary>
    ''' Accepts either a found row or a new row not yet added. An intType other than 21 or 22, or a
    ''' month outside 1 to 12, leaves every monthly column unchanged.
    ''' </summary>
    Private Sub subMain_Update_在庫(ByVal intType As Integer, _
                                ByVal intMonth As Integer, _
                                ByVal rowFind As DataRow)
        With gItemData
            'U_DKEI_01～12
            '前年同月
            'U_ZDKEI_01～12

            '****** 月ごとのデータ設定 ***********************
            Select Case intMonth
                Case 1
                    Select Case intType
                        Case 21 'U_DKEI_01
                            rowFind("U_DKEI_01") = CDec(rowFind("U_DKEI_01")) - .decUDkei
                        Case 22 'U_ZDKEI_01
                            rowFind("U_ZDKEI_01") = CDec(rowFind("U_ZDKEI_01")) - .decUDkei
                    End Select
                Case 2
                    Select Case intType
                        Case 21 'U_DKEI_02
                            rowFind("U_DKEI_02") = CDec(rowFind("U_DKEI_02")) - .decUDkei
                        Case 22 'U_ZDKEI_02
                            rowFind("U_ZDKEI_02") = CDec(rowFind("U_ZDKEI_02")) - .decUDkei
                    End Select
                Case 3
                    Select Case intType
                        Case 21 'U_DKEI_03
                            rowFind("U_DKEI_03") = CDec(rowFind("U_DKEI_03")) - .decUDkei
                        Case 22 'U_ZDKEI_03
                            rowFind("U_ZDKEI_03") = CDec(rowFind("U_ZDKEI_03")) - .decUDkei
                    End Select
                Case 4
                    Select Case intType
                        Case 21 'U_DKEI_04
                            rowFind("U_DKEI_04") = CDec(rowFind("U_DKEI_04")) - .decUDkei
                        Case 22 'U_ZDKEI_04
                            rowFind("U_ZDKEI_04") = CDec(rowFind("U_ZDKEI_04")) - .decUDkei
                    End Select
                Case 5
                    Select Case intType
                        Case 21 'U_DKEI_05
                            rowFind("U_DKEI_05") = CDec(rowFind("U_DKEI_05")) - .decUDkei
                        Case 22 'U_ZDKEI_05
                            rowFind("U_ZDKEI_05") = CDec(rowFind("U_ZDKEI_05")) - .decUDkei
                    End Select
                Case 6
                    Select Case intType
                        Case 21 'U_DKEI_06
                            rowFind("U_DKEI_06") = CDec(rowFind("U_DKEI_06")) - .decUDkei
                        Case 22 'U_ZDKEI_06
                            rowFind("U_ZDKEI_06") = CDec(rowFind("U_ZDKEI_06")) - .decUDkei
                    End Select
                Case 7
                    Select Case intType
                        Case 21 'U_DKEI_07
                            rowFind("U_DKEI_07") = CDec(rowFind("U_DKEI_07")) - .decUDkei
                        Case 22 'U_ZDKEI_07
                            rowFind("U_ZDKEI_07") = CDec(rowFind("U_ZDKEI_07")) - .decUDkei
                    End Select
                Case 8
                    Select Case intType
                        Case 21 'U_DKEI_08
                            rowFind("U_DKEI_08") = CDec(rowFind("U_DKEI_08")) - .decUDkei
                        Case 22 'U_ZDKEI_08
                            rowFind("U_ZDKEI_08") = CDec(rowFind("U_ZDKEI_08")) - .decUDkei
                    End Select
                Case 9
                    Select Case intType
                        Case 21 'U_DKEI_09
                            rowFind("U_DKEI_09") = CDec(rowFind("U_DKEI_09")) - .decUDkei
                        Case 22 'U_ZDKEI_09
                            rowFind("U_ZDKEI_09") = CDec(rowFind("U_ZDKEI_09")) - .decUDkei
                    End Select
                Case 10
                    Select Case intType
                        Case 21 'U_DKEI_10
                            rowFind("U_DKEI_10") = CDec(rowFind("U_DKEI_10")) - .decUDkei
                        Case 22 'U_ZDKEI_10
                            rowFind("U_ZDKEI_10") = CDec(rowFind("U_ZDKEI_10")) - .decUDkei
                    End Select
                Case 11
                    Select Case intType
                        Case 21 'U_DKEI_11
                            rowFind("U_DKEI_11") = CDec(rowFind("U_DKEI_11")) - .decUDkei
                        Case 22 'U_ZDKEI_11
                            rowFind("U_ZDKEI_11") = CDec(rowFind("U_ZDKEI_11")) - .decUDkei
                    End Select
                Case 12
                    Select Case intType
                        Case 21 'U_DKEI_12
                            rowFind("U_DKEI_12") = CDec(rowFind("U_DKEI_12")) - .decUDkei
                        Case 22 'U_ZDKEI_12
                            rowFind("U_ZDKEI_12") = CDec(rowFind("U_ZDKEI_12")) - .decUDkei
                    End Select
            End Select
            ' When this month's flag in gMonth is set, the same amount also comes off column 13
            ' for the chosen type; e.g. month 3, type 22, amount 1500 lowers U_ZDKEI_03 from 10000
            ' to 8500 and U_ZDKEI_13 by 1500.
            If gMonth(intMonth).blnADD = True Then
                '合計計
                'U_DKEI_13
                '前年同月合計計
                'U_ZDKEI_13
                Select Case intType
                    Case 21 'U_DKEI_13
                        rowFind("U_DKEI_13") = CDec(rowFind("U_DKEI_13")) - .decUDkei
                    Case 22 'U_ZDKEI_13
                        rowFind("U_ZDKEI_13") = CDec(rowFind("U_ZDKEI_13")) - .decUDkei
                End Select
            End If
        End With
    End Sub
#End Region

End Class
