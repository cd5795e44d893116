' Reads split definition records into the form's item, command and report-header tables, collects
' customer counts from the aggregation dialog into per-store monthly totals, handles events from
' the print-range screen, and writes a CSV export. For the counts, FncTenpo_Kyaku_Get sets up
' gFrm集計明細 and shows it modally; unless it is cancelled, subData_To_TenpoKyaku passes each result
' row to subRowData_To_Kyaku, which posts it to gdtbTenpoTotal through the insert and update
' routines. gItemData is shared scratch state: subRowData_To_Kyaku fills it, and the insert and
' update routines read it, so it must be set before they run. The CSV export first prepares
' gobjCommDB's title, path, name and filter, then runs its write step, and writes the header and
' items only when that step returns status 0.
Option Strict Off
Option Explicit On

Partial Public Class mFrmBRITENO
    Inherits System.Windows.Forms.Form

#Region " Module-Leve 変数定義 "
#End Region

    ''' <summary>
    ''' Copies one definition record into gudt項目Data(intI), skipping strData(0), so the record needs
    ''' at least 19 elements (indices 0 to 18). A shorter array raises an index error, and
    ''' non-numeric text in any CInt or CLng column throws before the rest of the entry is filled.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        With gudt項目Data(intI)
            .mstrName = strData(1)                              '回答欄名称
            .mintFlag = CInt(strData(2))                        '必須フラグ
            .mintKey = CInt(strData(3))                         'キー番号
            .mintPosX = CInt(strData(4))                        'Ｘ座標
            .mintPosY = CInt(strData(5))                        'Ｙ座標
            .mintIndex = CInt(strData(6))                       'INDEX
            .mintTabStop = CInt(strData(7))                     'TABSTOP
            .mintHome = CInt(strData(8))                        'HOME
            .mintOrder = CInt(strData(9))                       '表示位置指定
            .mintNoteFlag = CInt(strData(10))                   '記入フラグ
            .mstrNoteContents = strData(11)                     '記入内容
            ' Column 12 is read only for items whose required flag is 1. Any other flag value
            ' forces the TOTXT flag to 0, whatever the record holds.
            If .mintFlag = 1 Then
                .mintToTxtFlag = CInt(strData(12))              'ＴＯＴＸＴフラグ
            Else
                .mintToTxtFlag = 0
            End If
            ' Only item 16 keeps its initial values as trimmed text. Every other item parses
            ' columns 13 and 14 as Long, so non-numeric text there throws for those items.
            If intI = 16 Then
                .mstrInitFrom = Trim(strData(13))                  '初期値
                .mstrInitTo = Trim(strData(14))                    '初期値
            Else
                .mlngInitFrom = CLng(strData(13))                  '初期値
                .mlngInitTo = CLng(strData(14))                    '初期値
            End If
            .mintNnsMaxByte = CInt(strData(15))                 '最大入力バイト数
            .mintCopyFlag = CInt(strData(16))                   'コピー指定有無
            .mstrMemo1 = strData(17)                            '備考欄1
            .mstrMemo2 = strData(18)                            '備考欄2
        End With
    End Sub

    ''' <summary>
    ''' Maps the array one position up: strData(0) goes to gudtCommandData(1), and so on up to
    ''' strData(4) into entry 5. Elements past index 4 fall through the Select and are ignored. With
    ''' only three elements, entries 1 to 3 are set and entries 4 and 5 keep whatever they held
    ''' before.
    ''' </summary>
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)
        Dim intI As Integer

        For intI = 0 To strData.GetUpperBound(0)
            Select Case intI
                Case 0
                    gudtCommandData(1).mstrConnand = strData(0)
                Case 1
                    gudtCommandData(2).mstrConnand = strData(1)
                Case 2
                    gudtCommandData(3).mstrConnand = strData(2)
                Case 3
                    gudtCommandData(4).mstrConnand = strData(3)
                Case 4
                    gudtCommandData(5).mstrConnand = strData(4)
            End Select
        Next intI
    End Sub

    ''' <summary>
    ''' Fills header names 1 to 30 from strData(1) to strData(30), skipping strData(0), so the
    ''' record needs at least 31 elements.
    ''' </summary>
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        With gudt帳票ヘッダー項目Data(intI)
            .mstrHeaderNm1 = strData(1)                         '帳票ヘッダー１相当名称
            .mstrHeaderNm2 = strData(2)                         '帳票ヘッダー２相当名称
            .mstrHeaderNm3 = strData(3)                         '帳票ヘッダー３相当名称
            .mstrHeaderNm4 = strData(4)                         '帳票ヘッダー４相当名称
            .mstrHeaderNm5 = strData(5)                         '帳票ヘッダー５相当名称
            .mstrHeaderNm6 = strData(6)                         '帳票ヘッダー６相当名称
            .mstrHeaderNm7 = strData(7)                         '帳票ヘッダー７相当名称
            .mstrHeaderNm8 = strData(8)                         '帳票ヘッダー８相当名称
            .mstrHeaderNm9 = strData(9)                         '帳票ヘッダー９相当名称
            .mstrHeaderNm10 = strData(10)                       '帳票ヘッダー１０相当名称
            .mstrHeaderNm11 = strData(11)                       '帳票ヘッダー１１相当名称
            .mstrHeaderNm12 = strData(12)                       '帳票ヘッダー１２相当名称
            .mstrHeaderNm13 = strData(13)                       '帳票ヘッダー１３相当名称
            .mstrHeaderNm14 = strData(14)                       '帳票ヘッダー１４相当名称
            .mstrHeaderNm15 = strData(15)                       '帳票ヘッダー１５相当名称
            .mstrHeaderNm16 = strData(16)                       '帳票ヘッダー１６相当名称
            .mstrHeaderNm17 = strData(17)                       '帳票ヘッダー１７相当名称
            .mstrHeaderNm18 = strData(18)                       '帳票ヘッダー１８相当名称
            .mstrHeaderNm19 = strData(19)                       '帳票ヘッダー１９相当名称
            .mstrHeaderNm20 = strData(20)                       '帳票ヘッダー２０相当名称
            .mstrHeaderNm21 = strData(21)                       '帳票ヘッダー２１相当名称
            .mstrHeaderNm22 = strData(22)                       '帳票ヘッダー２２相当名称
            .mstrHeaderNm23 = strData(23)                       '帳票ヘッダー２３相当名称
            .mstrHeaderNm24 = strData(24)                       '帳票ヘッダー２４相当名称
            .mstrHeaderNm25 = strData(25)                       '帳票ヘッダー２５相当名称
            .mstrHeaderNm26 = strData(26)                       '帳票ヘッダー２６相当名称
            .mstrHeaderNm27 = strData(27)                       '帳票ヘッダー２７相当名称
            .mstrHeaderNm28 = strData(28)                       '帳票ヘッダー２８相当名称
            .mstrHeaderNm29 = strData(29)                       '帳票ヘッダー２９相当名称
            .mstrHeaderNm30 = strData(30)                       '帳票ヘッダー３０相当名称
        End With
    End Sub

    ''' <summary>
    ''' Returns False only when the dialog reports a cancel and True otherwise. intType and intMonth
    ''' are not used for the query itself; they are only passed on to decide where the counts are
    ''' posted.
    ''' </summary>
    Private Function FncTenpo_Kyaku_Get(ByVal intType As Integer,
                                        ByVal intMonth As Integer,
                                        ByVal intDateS As Integer,
                                        ByVal intDateE As Integer) As Boolean
        Dim blnRet As Boolean

        blnRet = True

        With gFrm集計明細
            ' The parameter setup below runs after this call, on the same dialog instance that is
            ' shown further down.
            .subPara_new()      '初期処理
            .gintDataTableNo = 1
            .gintBaraType = 0
            .gblnFrmDisp = True
            .gintTanaDate = 0

            .gPara基本(3).intGroup = 0

            .gPara取得(39).blnGetFlag = True

            .gPara明細(6).blnGetFlag = True


            ' SQL optimizer hint text, handed to the dialog as its hint parameter 4.
            .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_1) */ "

            ' Runs after the dialog-specific settings above and before the date condition below is
            ' set.
            Call sub集計明細_共通項目作成()

            '日付指定
            .gPara基本(1).blnWhereFlag = True
            ' The date condition covers intDateS to intDateE, and it is enabled by the where flag
            ' set just above.
            .gPara基本(1).lngFrom = intDateS
            .gPara基本(1).lngTo = intDateE

            ' Modal, so the cancel flag and the output table are read only after the dialog
            ' closes.
            .ShowDialog()

            If .gblnCancel Then
                'キャンセルの場合
                blnRet = False
            Else
                Call subData_To_TenpoKyaku(intType, intMonth)
            End If
        End With

        FncTenpo_Kyaku_Get = blnRet
    End Function

    ''' <summary>
    ''' Only types 1 and 2 are handled; any other type posts nothing. Rows of gudtOutTable_1 are
    ''' posted in table order.
    ''' </summary>
    Private Sub subData_To_TenpoKyaku(ByVal intType As Integer,
                                      ByVal intMonth As Integer)

        Dim intI As Integer
        Dim intCnt As Integer

        With gFrm集計明細
            Select Case intType
                Case 1, 2 '客数・前客数

                    intCnt = .gudtOutTable_1.Rows.Count
                    If intCnt > 0 Then
                        For intI = 0 To intCnt - 1
                            Call subRowData_To_Kyaku(intType, intMonth, .gudtOutTable_1.Rows(intI))
                        Next
                    End If
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Takes the store code and customer count from one result row and adds the count to the
    ''' store's total row when gblnItemTenpo is set, and to the all-store row keyed 99999 when
    ''' gblnAllTenpo is set. When both flags are set, the same count lands in two rows. A DBNull in
    ''' GTENPO or KYAKU_KSUU makes CInt or CDec throw.
    ''' </summary>
    Private Sub subRowData_To_Kyaku(ByVal intType As Integer,
                                    ByVal intMonth As Integer,
                                    ByVal Row As DataRow)

        Dim objFind() As Object
        ' One-element key array for Rows.Find, which needs gdtbTenpoTotal to have a single-column
        ' primary key.
        ReDim objFind(0)

        With gItemData

            .intTenpo = CInt(Row("GTENPO"))
            .decKYAKU = CDec(Row("KYAKU_KSUU"))

        End With

        Dim drFind As DataRow
        If gblnItemTenpo Then
            'データは店舗毎である
            objFind(0) = gItemData.intTenpo
            drFind = gdtbTenpoTotal.Rows.Find(objFind)
            ' Each store has at most one row: the first count for a store creates the row, and
            ' later counts add to it.
            If drFind Is Nothing Then
                'データなし
                Call subTenpoTotal_Insert(intType, intMonth)
            Else
                '既存データあり
                '   デフォルト値をセット
                Call subTenpoTotal_Update(intType, intMonth, drFind)
            End If
        End If

        If gblnAllTenpo Then
            'データは全店である
            With gItemData
                ' This overwrites the store code read from the row. The per-store posting above
                ' must therefore run first, or it would also go to the 99999 row.
                .intTenpo = 99999
            End With
            objFind(0) = gItemData.intTenpo
            drFind = gdtbTenpoTotal.Rows.Find(objFind)
            If drFind Is Nothing Then
                'データなし
                Call subTenpoTotal_Insert(intType, intMonth)
            Else
                '既存データあり
                '   デフォルト値をセット
                Call subTenpoTotal_Update(intType, intMonth, drFind)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Creates a row keyed by the current gItemData store code and applies the count before adding
    ''' it to the table. The update reads the new row's count columns with CDec, so those columns
    ''' need a non-null default value in the table definition.
    ''' </summary>
    Private Sub subTenpoTotal_Insert(ByVal intType As Integer,
                                     ByVal intMonth As Integer)

        Dim drNew As DataRow

        drNew = gdtbTenpoTotal.NewRow()

        drNew("TENPO") = gItemData.intTenpo

        Call subTenpoTotal_Update(intType, intMonth, drNew)

        ' Added only after the count is set, so the table never holds a row without its first
        ' count.
        gdtbTenpoTotal.Rows.Add(drNew)

    End Sub

    ''' <summary>
    ''' Adds gItemData.decKYAKU to the month's count column (K_KYAKU_mm for type 1, K_ZKYAKU_mm for
    ''' type 2). Example: month 3, type 2, a count of 120 and a K_ZKYAKU_03 value of 400 give 520. A
    ''' month outside 1 to 12 updates no monthly column.
    ''' </summary>
    Private Sub subTenpoTotal_Update(ByVal intType As Integer,
                                     ByVal intMonth As Integer,
                                     ByVal rowFind As DataRow)

        Select Case intMonth
            Case 1
                Select Case intType
                    Case 1  '客数
                        rowFind("K_KYAKU_01") = CDec(rowFind("K_KYAKU_01")) + gItemData.decKYAKU
                    Case 2  '前客数
                        rowFind("K_ZKYAKU_01") = CDec(rowFind("K_ZKYAKU_01")) + gItemData.decKYAKU
                End Select
            Case 2
                Select Case intType
                    Case 1  '客数
                        rowFind("K_KYAKU_02") = CDec(rowFind("K_KYAKU_02")) + gItemData.decKYAKU
                    Case 2  '前客数
                        rowFind("K_ZKYAKU_02") = CDec(rowFind("K_ZKYAKU_02")) + gItemData.decKYAKU
                End Select
            Case 3
                Select Case intType
                    Case 1  '客数
                        rowFind("K_KYAKU_03") = CDec(rowFind("K_KYAKU_03")) + gItemData.decKYAKU
                    Case 2  '前客数
                        rowFind("K_ZKYAKU_03") = CDec(rowFind("K_ZKYAKU_03")) + gItemData.decKYAKU
                End Select
            Case 4
                Select Case intType
                    Case 1  '客数
                        rowFind("K_KYAKU_04") = CDec(rowFind("K_KYAKU_04")) + gItemData.decKYAKU
                    Case 2  '前客数
                        rowFind("K_ZKYAKU_04") = CDec(rowFind("K_ZKYAKU_04")) + gItemData.decKYAKU
                End Select
            Case 5
                Select Case intType
                    Case 1  '客数
                        rowFind("K_KYAKU_05") = CDec(rowFind("K_KYAKU_05")) + gItemData.decKYAKU
                    Case 2  '前客数
                        rowFind("K_ZKYAKU_05") = CDec(rowFind("K_ZKYAKU_05")) + gItemData.decKYAKU
                End Select
            Case 6
                Select Case intType
                    Case 1  '客数
                        rowFind("K_KYAKU_06") = CDec(rowFind("K_KYAKU_06")) + gItemData.decKYAKU
                    Case 2  '前客数
                        rowFind("K_ZKYAKU_06") = CDec(rowFind("K_ZKYAKU_06")) + gItemData.decKYAKU
                End Select
            Case 7
                Select Case intType
                    Case 1  '客数
                        rowFind("K_KYAKU_07") = CDec(rowFind("K_KYAKU_07")) + gItemData.decKYAKU
                    Case 2  '前客数
                        rowFind("K_ZKYAKU_07") = CDec(rowFind("K_ZKYAKU_07")) + gItemData.decKYAKU
                End Select
            Case 8
                Select Case intType
                    Case 1  '客数
                        rowFind("K_KYAKU_08") = CDec(rowFind("K_KYAKU_08")) + gItemData.decKYAKU
                    Case 2  '前客数
                        rowFind("K_ZKYAKU_08") = CDec(rowFind("K_ZKYAKU_08")) + gItemData.decKYAKU
                End Select
            Case 9
                Select Case intType
                    Case 1  '客数
                        rowFind("K_KYAKU_09") = CDec(rowFind("K_KYAKU_09")) + gItemData.decKYAKU
                    Case 2  '前客数
                        rowFind("K_ZKYAKU_09") = CDec(rowFind("K_ZKYAKU_09")) + gItemData.decKYAKU
                End Select
            Case 10
                Select Case intType
                    Case 1  '客数
                        rowFind("K_KYAKU_10") = CDec(rowFind("K_KYAKU_10")) + gItemData.decKYAKU
                    Case 2  '前客数
                        rowFind("K_ZKYAKU_10") = CDec(rowFind("K_ZKYAKU_10")) + gItemData.decKYAKU
                End Select
            Case 11
                Select Case intType
                    Case 1  '客数
                        rowFind("K_KYAKU_11") = CDec(rowFind("K_KYAKU_11")) + gItemData.decKYAKU
                    Case 2  '前客数
                        rowFind("K_ZKYAKU_11") = CDec(rowFind("K_ZKYAKU_11")) + gItemData.decKYAKU
                End Select
            Case 12
                Select Case intType
                    Case 1  '客数
                        rowFind("K_KYAKU_12") = CDec(rowFind("K_KYAKU_12")) + gItemData.decKYAKU
                    Case 2  '前客数
                        rowFind("K_ZKYAKU_12") = CDec(rowFind("K_ZKYAKU_12")) + gItemData.decKYAKU
                End Select
        End Select

        ' Months flagged with blnADD are also added to column 13. gMonth is indexed by intMonth
        ' here even when intMonth matched no case above, so intMonth must lie within gMonth's
        ' bounds.
        If gMonth(intMonth).blnADD Then
            Select Case intType
                Case 1  '客数
                    rowFind("K_KYAKU_13") = CDec(rowFind("K_KYAKU_13")) + gItemData.decKYAKU
                Case 2  '前客数
                    rowFind("K_ZKYAKU_13") = CDec(rowFind("K_ZKYAKU_13")) + gItemData.decKYAKU
            End Select
        End If


    End Sub

    ''' <summary>
    ''' No index has handling here; every value falls to Case Else and nothing happens.
    ''' </summary>
    Public Sub gFrmプリント範囲_TxtIn(ByVal e As Integer)
        Select Case e

            Case Else
                '###未定
                '指定されたインデックスに該当する処理がない場合

        End Select
    End Sub

    ''' <summary>
    ''' Pushes gHeaderTitle into the header control, redraws it, and puts the cursor in the
    ''' store-from box.
    ''' </summary>
    Public Sub gFrmプリント範囲_ShownGo()
        With gFrmプリント範囲
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_Disp()

            .txt店舗From.Focus()
        End With
    End Sub

    ''' <summary>
    ''' Sets both the start and the end date to gintSTART_Date before computing the ranges. Both
    ''' date box pairs then receive the same computed start and end values.
    ''' </summary>
    Public Sub gFrmプリント範囲_Disp_New_Go()

        '######（仮）日付範囲取得###############################
        With gobj日付管理
            .mintStartDate = gintSTART_Date
            .mintEndDate = gintSTART_Date
            .Fnc日付範囲取得()
            .Fnc年月範囲取得()

            ' The "0000/00/00" pattern inserts separators after the fourth and sixth digits of the
            ' eight-digit number.
            gFrmプリント範囲.txt年月日From.Text = Format(.mintStart月日付, "0000/00/00")
            gFrmプリント範囲.txt年月日２From.Text = Format(.mintStart月日付, "0000/00/00")
            gFrmプリント範囲.txt年月日To.Text = Format(.mintEnd月日付, "0000/00/00")
            gFrmプリント範囲.txt年月日２To.Text = Format(.mintEnd月日付, "0000/00/00")

        End With
        '########################################################################################

        With gFrmプリント範囲
            ' When gintIni処理店舗 is 99999, the first focus depends on item 1's required flag; for
            ' any other value, focus goes to the date-from box.
            If gintIni処理店舗 = 99999 Then
                '初期処理がＯＫの時
                If .gudt項目Data(1).mintFlag = 1 Then
                    'フラグON
                    .txt店舗From.Focus()
                Else
                    'フラグOFF
                    .txt年月日From.Focus()
                    ' Runs only on the flag-off path, right after focus moves to the date box.
                    .Sub店舗自由選択()
                End If

            Else
                .txt日付From.Focus()

            End If
        End With

    End Sub

    ''' <summary>
    ''' No index has handling; the form reference is opened but not used.
    ''' </summary>
    Public Sub gFrmプリント範囲_TxtChg(ByVal e As Integer)
        With gFrmプリント範囲
            Select Case e

                Case Else
                    '###未定
                    '指定されたインデックスに該当する処理がない場合


            End Select

        End With
    End Sub

    ''' <summary>
    ''' Returns early if the print-range form does not exist.
    ''' </summary>
    Public Sub gFrmプリント範囲_Lost(ByVal e As Integer)
        If gFrmプリント範囲 Is Nothing Then Exit Sub

        With gFrmプリント範囲
            If .mblnChk_Cancel = False Then
                'キャンセルボタンがクリックされていない場合
                Select Case e

                    Case Else
                        '###未定
                        '指定されたインデックスに該当する処理がない場合


                End Select
            End If

            ' Reset on every call, so a cancel click suppresses the check for only one lost-focus
            ' event.
            .mblnChk_Cancel = False

        End With
    End Sub
    ''' <summary>
    ''' Cases 1 to 5 are all empty and other values match nothing, so no radio-button change in this
    ''' group has any effect.
    ''' </summary>
    Public Sub gFrmプリント範囲_Rbn1Chg(ByVal e As Integer)
        Select Case e
            Case 1

            Case 2

            Case 3

            Case 4

            Case 5

        End Select
    End Sub

    ''' <summary>
    ''' Same as the first radio group: every case is empty.
    ''' </summary>
    Public Sub gFrmプリント範囲_Rbn2Chg(ByVal e As Integer)
        Select Case e
            Case 1

            Case 2

            Case 3

            Case 4

            Case 5

        End Select
    End Sub

    ''' <summary>
    ''' Every case is empty, so changes in this group have no effect.
    ''' </summary>
    Public Sub gFrmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Select Case e
            Case 1

            Case 2

            Case 3

            Case 4

            Case 5

        End Select
    End Sub

    ''' <summary>
    ''' Check box group 1 has empty cases for 1 to 5; no change does anything.
    ''' </summary>
    Public Sub gFrmプリント範囲_Chk1Chg(ByVal e As Integer)
        Select Case e
            Case 1

            Case 2

            Case 3

            Case 4

            Case 5

        End Select
    End Sub
    ''' <summary>
    ''' Check box group 2 is likewise empty for every value.
    ''' </summary>
    Public Sub gFrmプリント範囲_Chk2Chg(ByVal e As Integer)
        Select Case e
            Case 1

            Case 2

            Case 3

            Case 4

            Case 5

        End Select
    End Sub
    ''' <summary>
    ''' Ignores a repeat of the last index, so focusing the same control twice in a row does nothing
    ''' the second time.
    ''' </summary>
    Public Sub gFrmプリント範囲_Got(ByVal e As Integer)
        If mintBakGot_e = e Then
            Exit Sub
        Else
            mintBakGot_e = e
        End If

        With gFrmプリント範囲
            Select Case e
                Case 105    '季節
                    ' The season free-selection list is built once per module state, and the flag
                    ' blocks any later rebuild.
                    If mblnkisetFree_Get = False Then
                        .Sub季節自由選択()
                        mblnkisetFree_Get = True
                    End If
                Case Else
                    '###未定
                    '指定されたインデックスに該当する処理がない場合

            End Select
        End With
    End Sub

    ''' <summary>
    ''' Shows message 26, configures the export on gobjCommDB, and runs its write step. Status 0
    ''' writes the header and items; status 1, status 2 and any other status show messages 21, 22
    ''' and 20. The meaning of each status comes from gobjCommDB.
    ''' </summary>
    Private Sub subＣＳＶ書出処理()

        Dim intStatus As Integer

        With gobjCommDB
            If .FncGET_MSG(26, 26) = True Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With

        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)                  'メッセージバッテリＯＮ

        ' Both full-width and half-width spaces are removed from the title. For example, "店舗 客数"
        ' becomes "店舗客数ＣＳＶ書出し".
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"
        ' When the setting is 1, the export starts from the last path used; otherwise it starts
        ' from the configured default path.
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If

        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".csv"

        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        ' Extension string checked against the chosen file, in the same upper case as the filter
        ' pattern.
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"

        gobjCommDB.pfcCSV_Write_Main()

        intStatus = gobjCommDB.mintCSV_Write_Status

        Select Case intStatus
            Case 0
                ' If the header write fails, the items are not written and no completion message
                ' appears.
                If fncCSV_Write_Head() Then
                    If fncCSV_Write_Item() Then
                        '終了メッサージ
                        With gobjCommDB
                            If .FncGET_MSG(27, 27) = True Then
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                            End If
                        End With
                        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)                  'メッセージバッテリＯＮ
                        ' Recorded only after both the header and the items succeed, so the
                        ' last-path option reuses only a path that produced a complete export.
                        gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path
                    End If
                End If
            Case 1
                With gobjCommDB
                    If .FncGET_MSG(21, 21) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)                  'メッセージバッテリＯＮ
                End With
            Case 2
                With gobjCommDB
                    If .FncGET_MSG(22, 22) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)                  'メッセージバッテリＯＮ
                End With
            Case Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)                  'メッセージバッテリＯＮ
                End With
        End Select

    End Sub

    ''' <summary>
    ''' Writes a first line of the space-stripped title followed by the program ID in parentheses,
    ''' then the column titles. Only a failure of the first write shows message 20 here. A title
    ''' failure returns False without a message from this function.
    ''' </summary>
    Private Function fncCSV_Write_Head() As Boolean

        Dim strName As String

        Dim blnRet As Boolean

        ' Example: title "客数 表" with program ID "ABC" gives "客数表(ABC)" followed by CR LF.
        strName = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(" & gstrPGMID & ")" & vbCrLf
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strName) Then 'レポートID
            If fncCSV_Write_Title() Then
                blnRet = True
            Else
                blnRet = False
            End If
        Else
            With gobjCommDB     'エラーメッセージ取得
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            blnRet = False
        End If

        fncCSV_Write_Head = blnRet

    End Function


End Class
