' Gathers data for a store-and-department report covering twelve months of the current period and
' the same twelve months a year earlier, driven from the print-range form gFrmプリント範囲.
' sub12Month_Get first fills gMonth(1..12) with current and prior-year date ranges. Fncデータ取得実行
' then loads departments and, for each month, configures gFrm集計明細, shows it modally and merges its
' result into gdtbMain through subdtbData_To_dtbMain_Syori, together with store customer counts.
' When gintSORI_Type is 1, an inventory-loss pass adds two more queries per month. The finished
' table is re-sorted by store and department, and progress and messages are reported through the
' CntFP control.
Partial Public Class mFrmBRITENO
    Inherits System.Windows.Forms.Form

    '------------------------------------------------------------------------------------------
    'メニュー選択後処理開始
    '------------------------------------------------------------------------------------------
    Private Sub sub仕入先_範囲_To_集計()
        Dim lngcnt As Integer
        Dim lngPos As Integer
        Dim lngMAX As Integer       '件数

        lngMAX = gFrmプリント範囲.gFrm仕入選択.mintSiire_Max
        With gFrm集計明細
            ' lngPos is the last filled index of the target array, so it starts at -1. Each
            ' selected entry raises it by one, and mintSIIRE_Free_MAX is kept at lngPos + 1, which
            ' is the count. Example: with five entries where the second and fourth are selected,
            ' the array ends as those two codes and the count is 2.
            lngPos = -1
            .gPara基本(7).blnWhereFlag = True
            ' The target array is reset to empty before filling, so codes from an earlier run
            ' never remain. With nothing selected it stays empty and the count stays 0, while the
            ' where flag of gPara基本(7) and mblnSiireFree are still set True.
            .mudtSIIRE_SET = New Integer() {}
            .mintSIIRE_Free_MAX = 0
            .mblnSiireFree = True
            For lngcnt = 0 To lngMAX - 1
                If gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(lngcnt).blnSEL = True Then
                    lngPos = lngPos + 1
                    .mintSIIRE_Free_MAX = lngPos + 1
                    ' ReDim Preserve grows the array by one slot per selected code and keeps the
                    ' codes already copied.
                    ReDim Preserve .mudtSIIRE_SET(lngPos)
                    .mudtSIIRE_SET(lngPos) = gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(lngcnt).intCd
                End If
            Next
        End With
    End Sub

    '------------------------------------------------------------------------------------------
    'メニュー選択後処理開始
    '------------------------------------------------------------------------------------------
    Private Sub subメーカー_範囲_To_集計()
        Dim lngcnt As Integer
        Dim lngPos As Integer
        Dim lngMAX As Integer       '件数

        lngMAX = gFrmプリント範囲.gFrmメーカー選択.mintmaker_Max
        With gFrm集計明細
            lngPos = -1
            ' Same selection copy as the supplier routine, but into the maker set and count, with
            ' gPara基本(8) as the condition that is switched on.
            .gPara基本(8).blnWhereFlag = True
            .mudtMAKER_SET = New Integer() {}
            .mintMAKER_Free_MAX = 0
            .mblnMakerFree = True
            For lngcnt = 0 To lngMAX - 1
                If gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(lngcnt).blnSEL = True Then
                    lngPos = lngPos + 1
                    .mintMAKER_Free_MAX = lngPos + 1
                    ReDim Preserve .mudtMAKER_SET(lngPos)
                    .mudtMAKER_SET(lngPos) = gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(lngcnt).intCd
                End If
            Next
        End With
    End Sub

    '------------------------------------------------------------------------------------------
    'メニュー選択後処理開始
    '------------------------------------------------------------------------------------------
    Private Sub sub季節_範囲_To_集計()
        Dim lngcnt As Integer
        Dim lngPos As Integer
        Dim lngMAX As Integer       '件数

        lngMAX = gFrmプリント範囲.gFrm季節選択.mintKisetu_Max
        With gFrm集計明細
            lngPos = -1
            ' Same selection copy again, this time into the season set and count, with gPara基本(29)
            ' as the condition that is switched on.
            .gPara基本(29).blnWhereFlag = True
            .mudtKISETU_SET = New Integer() {}
            .mintKISETU_Free_MAX = 0
            .mblnKisetuFree = True
            For lngcnt = 0 To lngMAX - 1
                If gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(lngcnt).blnSEL = True Then
                    lngPos = lngPos + 1
                    .mintKISETU_Free_MAX = lngPos + 1
                    ReDim Preserve .mudtKISETU_SET(lngPos)
                    .mudtKISETU_SET(lngPos) = gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(lngcnt).intCd
                End If
            Next
        End With
    End Sub

    '------------------------------------------------------------------------------------------
    '
    '  機能      : ＰＤＦ書出し
    Private Function subPDFFile_Out() As Integer
        Dim intSts As Integer           '書込状況（0:正常・1:キャンセル）

        ' Full-width and half-width spaces are stripped from gHeaderTitle, so neither the dialog
        ' title nor the default file name contains them. The file name then adds an underscore,
        ' gstrPGMID and a .PDF extension.
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ書出し"
        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".PDF"
        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"
        ' pfcCSV_Write_Main does the write using the settings above and leaves its result in
        ' mintCSV_Write_Status, which is read on the next line.
        gobjCommDB.pfcCSV_Write_Main()
        intSts = gobjCommDB.mintCSV_Write_Status

        ' Each status picks its own message number: 0 gives 29, 1 gives 22, 2 gives 23 and any
        ' other value gives 20. If FncGET_MSG returns False the text is not replaced, so whatever
        ' mcntFPstrMsg already held is displayed.
        If intSts = 0 Then                                      '正常終了
            If gobjCommDB.FncGET_MSG(29, 29) = True Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1 '警告メッセージ
            End If
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)             'メッセージ表示
        Else
            If intSts = 1 Then                                  'キャンセル
                If gobjCommDB.FncGET_MSG(22, 22) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1 '警告メッセージ
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)             'メッセージ表示
            ElseIf intSts = 2 Then                              'エラー終了
                If gobjCommDB.FncGET_MSG(23, 23) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1 '警告メッセージ
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)             'メッセージ表示
            Else
                If gobjCommDB.FncGET_MSG(20, 20) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1 '警告メッセージ
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)             'メッセージ表示
            End If
        End If
        ' The raw status is returned so that callers can tell success, cancel and error apart.
        Return intSts
    End Function

    '==========================================================================================
    '　　関数名　Fncデータ取得実行
    '　処理　　　データ取得実行
    '　戻り値　　True：正常：False:中止、ｴﾗｰ
    '==========================================================================================
    Private Function Fncデータ取得実行() As Boolean
        Dim blnRtn As Boolean       '戻り値
        Dim intLCnt As Integer
        Dim strSort As String                   'ソート条件項目

        Dim intProsessCnt As Integer
        Dim drv As DataView
        Dim rowV As DataRowView
        Dim dtbSort As DataTable

        'Sort条件項目設定
        strSort = "TENPO , BUMON  "

        ' The progress maximum is 42 when the inventory-loss pass runs and 30 otherwise. Steps 0
        ' to 2 cover setup, current-year months use steps 4 to 15, prior-year months use 17 to 28
        ' and loss months use 29 to 40, and the bar is set to the maximum at the end.
        If gintSORI_Type = 1 Then
            intProsessCnt = 42
        Else
            intProsessCnt = 30
        End If

        With gFrmプリント範囲
            .CntFP.mcntFPintPbar(0) = intProsessCnt
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)                 '件数ProgressBar表示 
            .CntFP.Refresh()
            If gobjCommDB.FncGET_MSG(37, 37) = True Then   '処理の確認
                .CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
            End If
            .CntFP.cntsubFP_Disp(5)                 'メッセージ表示

            ' The two store check boxes are copied to globals before the department fetch, which
            ' passes them on.
            gblnItemTenpo = .chk1_1.Checked
            gblnAllTenpo = .chk1_2.Checked

            .CntFP.mcntFPintPbar(1) = 1
            .CntFP.cntsubFP_Disp(6)                'メッセージ表示 
            .CntFP.Refresh()
            With gobj日付管理
                .mint週開始 = gintIni週開始曜日
                .mint期首 = gint期首
                .mint締日 = gint締日
            End With
            ' gMonth must be filled here, before any monthly query reads its start and end values.
            Call sub12Month_Get()
            .CntFP.mcntFPintPbar(1) = 2
            .CntFP.cntsubFP_Disp(6)                'メッセージ表示 
            .CntFP.Refresh()
            '
            '2012.08.01  トランの部門・小計を読む間違いを修正
            '
            gdtbMain.Clear()
            ' Results of an earlier run are discarded, so the monthly merges start from empty
            ' tables.
            gdtbBumon_Sub.Clear()
            gdtbTenpoTotal.Clear()
            ' Flag 1 fetches departments by store range only, and flag 2 also limits the
            ' department range. For any other value no department rows are loaded here.
            If gudt項目Data(0).mintFlag = 1 Then
                gobjBumon.mintKaisya = gintIni会社
                ' When the configured store is 99999, the user's from-to store range is used.
                ' Otherwise the from store is passed as both ends, so only that one store is read.
                ' CInt throws if a box does not hold a number.
                If gintIni処理店舗 = 99999 Then
                    gobjBumon.FncBUMON_DataTable_Get(gdtbBumon_Sub, gblnItemTenpo, gblnAllTenpo,
                                           CInt(.txt店舗From.Text),
                                           CInt(.txt店舗To.Text))
                Else
                    gobjBumon.FncBUMON_DataTable_Get(gdtbBumon_Sub, gblnItemTenpo, gblnAllTenpo,
                                         CInt(.txt店舗From.Text),
                                         CInt(.txt店舗From.Text))
                End If
                ' The loaded department rows are carried into the main table before any monthly
                ' data is merged.
                Call SubBUMON_Sub_To_Main()
            End If
            If gudt項目Data(0).mintFlag = 2 Then
                gobjBumon.mintKaisya = gintIni会社
                If gintIni処理店舗 = 99999 Then
                    gobjBumon.FncBUMON_DataTable_Get_A(gdtbBumon_Sub, gblnItemTenpo, gblnAllTenpo,
                                           CInt(.txt店舗From.Text),
                                           CInt(.txt店舗To.Text),
                                           CInt(.txt部門From.Text),
                                           CInt(.txt部門To.Text))
                Else
                    gobjBumon.FncBUMON_DataTable_Get_A(gdtbBumon_Sub, gblnItemTenpo, gblnAllTenpo,
                                         CInt(.txt店舗From.Text),
                                         CInt(.txt店舗From.Text),
                                         CInt(.txt部門From.Text),
                                         CInt(.txt部門To.Text))
                End If
                Call SubBUMON_Sub_To_Main()
            End If
            '１月〜１２月の取得日付を設定
            '       売上
            With gFrm集計明細
                .subPara_new()
                .gintDataTableNo = 1            '使用する一時テーブル
                .gintBaraType = 0
                .gblnFrmDisp = True
                .gintTanaDate = 0

                .gPara基本(1).blnWhereFlag = True

                .gPara基本(3).intGroup = 0
                .gPara基本(6).intGroup = 1

                .gPara取得(27).blnGetFlag = True             '売変金額消費税
                .gPara取得(39).blnGetFlag = True             '売上消費税
                .gPara取得(51).blnGetFlag = True             '売上集計金額消費税
                .gPara取得(53).blnGetFlag = True             '売上集計売変金額消費税
                '
                If gintIni移動反映 = 1 Then '2012.08.06
                    .gPara取得(17).blnGetFlag = True             '移動売変金額消費税
                    .gPara取得(18).blnGetFlag = True             '移動売上消費税
                    .gPara取得(21).blnGetFlag = True             '移動売上集計金額消費税
                    .gPara取得(22).blnGetFlag = True             '移動売上集計売変金額消費税
                End If

                .gPara明細(2).blnGetFlag = True
                .gPara明細(4).blnGetFlag = True
                .gPara明細(6).blnGetFlag = True

                ' An optimizer hint naming index urtzm_idx_1 on urtzm is placed in hint slot 4.
                .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_1) */ "

                '共通項目設定
                Call sub集計明細_共通項目作成()
                '
                For intLCnt = 1 To 12
                    ' Progress for current-year month n is n + 3, giving steps 4 to 15.
                    gFrmプリント範囲.CntFP.mcntFPintPbar(1) = intLCnt + 3
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(6)                 'メッセージ表示 
                    gFrmプリント範囲.CntFP.Refresh()

                    With gFrm集計明細
                        ' subPara_new runs at the top of every month, so each month's query starts
                        ' from the same parameter set and not from leftovers of the previous
                        ' dialog run.
                        .subPara_new()
                        .gintDataTableNo = 1            '使用する一時テーブル
                        .gintBaraType = 0
                        .gblnFrmDisp = True
                        .gintTanaDate = 0

                        .gPara基本(1).blnWhereFlag = True

                        .gPara基本(3).intGroup = 0
                        .gPara基本(6).intGroup = 1

                        .gPara取得(27).blnGetFlag = True             '売変金額消費税
                        .gPara取得(39).blnGetFlag = True             '売上消費税
                        .gPara取得(51).blnGetFlag = True             '売上集計金額消費税
                        .gPara取得(53).blnGetFlag = True             '売上集計売変金額消費税

                        If gintIni移動反映 = 1 Then '2012.08.06
                            .gPara取得(17).blnGetFlag = True             '移動売変金額消費税
                            .gPara取得(18).blnGetFlag = True             '移動売上消費税
                            .gPara取得(21).blnGetFlag = True             '移動売上集計金額消費税
                            .gPara取得(22).blnGetFlag = True             '移動売上集計売変金額消費税
                        End If

                        .gPara明細(2).blnGetFlag = True
                        .gPara明細(4).blnGetFlag = True
                        .gPara明細(6).blnGetFlag = True

                        .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_1) */ "

                        '共通項目設定
                        Call sub集計明細_共通項目作成()
                    End With

                    ' Only the date range differs between months. Month n uses gMonth(n).intStart
                    ' to intEnd, and it is set after the common setup so that setup does not
                    ' overwrite it.
                    .gPara基本(1).lngFrom = gMonth(intLCnt).intStart
                    .gPara基本(1).lngTo = gMonth(intLCnt).intEnd

                    ' The aggregation form is shown modally with these parameters. Once it closes,
                    ' gblnCancel tells whether the user stopped it, which ends the loop with a
                    ' False result.
                    .ShowDialog()

                    If gFrm集計明細.gblnCancel = True Then
                        blnRtn = False
                        Exit For
                    End If

                    '一時ファイルからデータセットへ移動
                    Call subdtbData_To_dtbMain_Syori(1, intLCnt)

                    ' Kind 1 marks current-year data in both the merge and the customer-count
                    ' read. A False result stops the remaining months and skips every later stage.
                    blnRtn = FncTenpo_Kyaku_Get(1, intLCnt, gMonth(intLCnt).intStart, gMonth(intLCnt).intEnd)          '店客数の読込み
                    If blnRtn = False Then
                        Exit For
                    End If


                Next

            End With
            '
            If blnRtn = True Then
                '       売上前年
                '１月〜１２月の取得日付を設定
                With gFrm集計明細
                    For intLCnt = 1 To 12
                        ' Prior-year month n uses step n + 16, that is 17 to 28, and the intZStart
                        ' to intZEnd range from sub12Month_Get. Kind 2 marks these rows as
                        ' prior-year data.
                        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = intLCnt + 16
                        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)                 'メッセージ表示 
                        gFrmプリント範囲.CntFP.Refresh()

                        With gFrm集計明細
                            .subPara_new()
                            .gintDataTableNo = 1            '使用する一時テーブル
                            .gintBaraType = 0
                            .gblnFrmDisp = True
                            .gintTanaDate = 0

                            .gPara基本(1).blnWhereFlag = True

                            .gPara基本(3).intGroup = 0
                            .gPara基本(6).intGroup = 1

                            .gPara取得(27).blnGetFlag = True             '売変金額消費税
                            .gPara取得(39).blnGetFlag = True             '売上消費税
                            .gPara取得(51).blnGetFlag = True             '売上集計金額消費税
                            .gPara取得(53).blnGetFlag = True             '売上集計売変金額消費税
                            '
                            If gintIni移動反映 = 1 Then '2012.08.06
                                .gPara取得(17).blnGetFlag = True             '移動売変金額消費税
                                .gPara取得(18).blnGetFlag = True             '移動売上消費税
                                .gPara取得(21).blnGetFlag = True             '移動売上集計金額消費税
                                .gPara取得(22).blnGetFlag = True             '移動売上集計売変金額消費税
                            End If

                            .gPara明細(2).blnGetFlag = True
                            .gPara明細(4).blnGetFlag = True
                            .gPara明細(6).blnGetFlag = True

                            .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_1) */ "

                            '共通項目設定
                            Call sub集計明細_共通項目作成()
                        End With
                        .gPara基本(1).lngFrom = gMonth(intLCnt).intZStart
                        .gPara基本(1).lngTo = gMonth(intLCnt).intZEnd

                        .ShowDialog()

                        If gFrm集計明細.gblnCancel = True Then
                            blnRtn = False
                            Exit For
                        End If
                        '一時ファイルからデータセットへ移動
                        Call subdtbData_To_dtbMain_Syori(2, intLCnt)
                        blnRtn = FncTenpo_Kyaku_Get(2, intLCnt, gMonth(intLCnt).intZStart, gMonth(intLCnt).intZEnd)          '店客数の読込み
                        If blnRtn = False Then
                            Exit For
                        End If
                    Next
                End With
            End If
            '
            If blnRtn = True Then                'データー取得判定
                ' The inventory-loss pass runs only for gintSORI_Type 1, which matches the larger
                ' progress maximum.
                If gintSORI_Type = 1 Then
                    blnRtn = Fnc棚卸ロス処理()
                End If
            End If
            '
            If blnRtn = True Then                'データー取得判定
                '
                '店舗・部門の順に、レコードの並びを変える
                '
                drv = gdtbMain.DefaultView
                ' The view sorted by TENPO then BUMON is copied row by row into an empty clone
                ' with the same columns. gdtbMain is then emptied and pointed at the sorted copy.
                dtbSort = gdtbMain.Clone

                drv.Sort = strSort

                For Each rowV In drv
                    dtbSort.ImportRow(rowV.Row)
                Next

                gdtbMain.Clear()
                gdtbMain = dtbSort

                .CntFP.mcntFPintPbar(1) = intProsessCnt   'メッセージ表示
                .CntFP.cntsubFP_Disp(6)

                .CntFP.mcntFPstrMsg = ""            'メッセージ表示
                .CntFP.cntsubFP_Disp(5)

                ' An empty result counts as failure: message 15 is shown, and focus returns to the
                ' store-from box when it is enabled or else to the date-from box. Progress is then
                ' reset to 0.
                mdecRec_Cnt = gdtbMain.Rows.Count
                If mdecRec_Cnt = 0 Then

                    If gobjCommDB.FncGET_MSG(15, 15) = True Then
                        MsgBox(gobjCommDB.mstrMsg_1)                    '警告メッセージ
                    End If

                    If .txt店舗From.Enabled = True Then
                        .txt店舗From.Focus() '最後に入力した箇所にフォーカス（店舗）
                    Else
                        .txt日付From.Focus() '最後に入力した箇所にフォーカス（yyyyMMDD）
                    End If

                    '
                    .CntFP.mcntFPintPbar(1) = 0
                    .CntFP.cntsubFP_Disp(6)                'メッセージ表示 
                    blnRtn = False
                End If

            Else
                ' A cancel or error in any stage lands here, where the message and progress are
                ' cleared and False is returned.
                .CntFP.mcntFPstrMsg = ""            'メッセージ表示
                .CntFP.cntsubFP_Disp(5)

                .CntFP.mcntFPintPbar(1) = 0
                .CntFP.cntsubFP_Disp(6)                'メッセージ表示 
                blnRtn = False
            End If

        End With


        Return blnRtn
    End Function

    Private Sub sub12Month_Get()
        Dim lngTEMP As Integer
        Dim intCnt As Integer
        Dim fin As Boolean
        Dim dt指定月 As Date

        Dim intX As Integer
        Dim intZ As Integer

        ' The entered date is read as a yyyyMMdd integer once the slashes are removed. intZ
        ' subtracts 10000, which lowers only the year digits by one, giving the same month and day
        ' a year earlier.
        lngTEMP = CInt(Replace(gFrmプリント範囲.txt日付From.Text, "/", ""))
        intX = lngTEMP
        intZ = lngTEMP - 10000 '2017.06.15
        '
        fin = True
        With gobj日付管理
            .mintStartDate = lngTEMP
            .mintEndDate = lngTEMP
            ' gobj日付管理 derives ranges from the entered date. mintStart年日付 becomes the base of the
            ' twelve months and is turned back into a Date so that whole months can be added.
            .Fnc日付範囲取得()
            .Fnc年月範囲取得()
            lngTEMP = .mintStart年日付
            '１月〜１２月の取得日付を設定
            dt指定月 = CDate(Format(lngTEMP, "0000/00/00"))

        End With
        '

        For intCnt = 0 To 12 - 1
            ' Month n (1 to 12) is the base month plus n - 1, and its range comes from
            ' mintStart月日付 and mintEnd月日付 of the date manager.
            lngTEMP = CInt(Format(dt指定月.AddMonths(intCnt), "yyyyMMdd")) 'AddMonths  帳票印刷と同じで当月を含む
            With gobj日付管理
                .mintStartDate = lngTEMP
                .mintEndDate = lngTEMP
                .Fnc日付範囲取得()
                .Fnc年月範囲取得()

                ' intMonth is the end date divided by 100 and truncated, which is its yyyyMM part:
                ' the two day digits are dropped.
                gMonth(intCnt + 1).intMonth = CInt(Int(.mintEnd月日付 / 100))
                gMonth(intCnt + 1).intStart = .mintStart月日付
                gMonth(intCnt + 1).intEnd = .mintEnd月日付
                ' blnADD takes fin before the check below, so every month up to and including the
                ' one holding the entered date gets True, and later months get False.
                gMonth(intCnt + 1).blnADD = fin
                If intX >= .mintStart月日付 AndAlso intX <= .mintEnd月日付 Then       '対象月に開始日が含まれる場合　
                    ' The month containing the entered date is cut off at that date, so its data
                    ' stops at the entered day.
                    gMonth(intCnt + 1).intEnd = intX                           '　　終了日を指定日に書き換え
                    fin = False
                End If
            End With
            '
        Next

        For intCnt = 0 To 12 - 1
            ' AddMonths(intCnt - 12) gives the twelve months before the base month, stored as
            ' intZStart and intZEnd for the prior-year queries. The month holding intZ is cut at
            ' intZ, matching the current-year cutoff.
            lngTEMP = CInt(Format(dt指定月.AddMonths(intCnt - 12), "yyyyMMdd")) 'AddMonths  帳票印刷と同じで当月を含む
            With gobj日付管理
                .mintStartDate = lngTEMP
                .mintEndDate = lngTEMP
                .Fnc日付範囲取得()
                .Fnc年月範囲取得()
                gMonth(intCnt + 1).intZStart = .mintStart月日付  '2017.06.15
                gMonth(intCnt + 1).intZEnd = .mintEnd月日付
                If intZ >= .mintStart月日付 AndAlso intZ <= .mintEnd月日付 Then       '対象月に開始日が含まれる場合　
                    gMonth(intCnt + 1).intZEnd = intZ
                End If

            End With
            '
        Next
    End Sub

    ''' <summary>
    ''' 対象期間「棚卸ロス」取得
    ''' </summary>
    Private Function Fnc棚卸ロス処理() As Boolean
        Dim Flg_棚卸ロス取得 As Boolean

        Flg_棚卸ロス取得 = True
        ' Parameters are set once, before the monthly loop, and the loop then changes only the
        ' date range of gPara基本(1). It relies on gFrm集計明細 keeping the rest between dialog runs.
        Sub棚卸ロス取得設定()
        If Fnc棚卸ロス取得処理() = True Then
        Else
            Flg_棚卸ロス取得 = False
        End If

        Return Flg_棚卸ロス取得
    End Function

    ''' <summary>
    ''' 店別移動・消費税等(A)の場合⑥-1:対象期間「棚卸ロス(売単価)」取得
    ''' </summary>
    Private Sub Sub棚卸ロス取得設定()

        With gFrm集計明細
            .subPara_new()
            .gintDataTableNo = 1            '使用する一時テーブル
            .gintBaraType = 0
            .gblnFrmDisp = True
            .gintTanaDate = 0
            ' Besides the shared setup, this pass sets gblnBumonZkubnNot2 and requests only item 3
            ' of gPara取得 with detail 2, unlike the sales loops.
            .gblnBumonZkubnNot2 = True

            '共通項目設定 
            Call sub集計明細_共通項目作成()

            .gPara基本(1).blnWhereFlag = True

            .gPara基本(3).intGroup = 0
            .gPara基本(6).intGroup = 1

            .gPara取得(3).blnGetFlag = True             '棚卸ロス

            .gPara明細(2).blnGetFlag = True

        End With

    End Sub


    ''' <summary>
    ''' 店別移動・消費税等(A)の場合⑥-3:対象期間「棚卸ロス(売単価)」取得
    ''' </summary>
    Private Function Fnc棚卸ロス取得処理() As Boolean
        Dim Flg_棚卸ロス取得 As Boolean
        Dim intLCnt As Integer

        Flg_棚卸ロス取得 = True

        With gFrm集計明細
            For intLCnt = 1 To 12
                ' Progress for loss month n is n + 28, giving steps 29 to 40.
                gFrmプリント範囲.CntFP.mcntFPintPbar(1) = intLCnt + 28                 'メッセージ表示 
                gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
                gFrmプリント範囲.CntFP.Refresh()

                '当年
                .gPara基本(1).blnWhereFlag = True
                .gPara基本(1).lngFrom = gMonth(intLCnt).intStart
                .gPara基本(1).lngTo = gMonth(intLCnt).intEnd

                ' Each month runs two queries, current year and then prior year, merged as kinds
                ' 21 and 22. A cancel in either ends the loop and returns False, and any month
                ' already merged stays in gdtbMain.
                .ShowDialog()

                If gFrm集計明細.gblnCancel = True Then
                    Flg_棚卸ロス取得 = False
                    Exit For
                End If

                '一時ファイルからデータセットへ移動
                Call subdtbData_To_dtbMain_Syori(21, intLCnt)
                '前年
                .gPara基本(1).blnWhereFlag = True
                .gPara基本(1).lngFrom = gMonth(intLCnt).intZStart
                .gPara基本(1).lngTo = gMonth(intLCnt).intZEnd

                .ShowDialog()

                If gFrm集計明細.gblnCancel = True Then
                    Flg_棚卸ロス取得 = False
                    Exit For
                End If

                '一時ファイルからデータセットへ移動
                Call subdtbData_To_dtbMain_Syori(22, intLCnt)
            Next

        End With

        Return Flg_棚卸ロス取得
    End Function

    ''' <summary>
    ''' Groups one String field for each screen or report setting, such as ranges, check and radio
    ''' states, header texts and printer.
    ''' </summary>
    Public Structure XmlData
        Dim Xml名称 As String
        Dim Xmlタイトル As String
        Dim Xml店舗 As String
        Dim Xml年月 As String
        Dim Xml日付 As String
        Dim Xml大分類 As String
        Dim Xml分類 As String
        Dim Xml部門 As String
        Dim Xml仕入先 As String
        Dim Xmlメーカー As String
        Dim Xml商品 As String
        Dim Xml得意先 As String
        Dim Xml担当者 As String
        Dim Xmlクラス As String
        Dim Xml委託 As String
        Dim Xmlレポート As String
        Dim Xmlレジ As String
        Dim Xml品番 As String
        Dim Xmlカラー As String
        Dim Xmlサイズ As String
        Dim Xml季節 As String
        Dim Xml年月日 As String
        Dim Xml年月日２ As String
        Dim Xml年月日３ As String
        Dim Xml年月日４ As String
        Dim Xmlチェック1 As String
        Dim Xmlチェック2 As String
        Dim Xmlラジオ1 As String
        Dim Xmlラジオ2 As String
        Dim Xmlラジオ3 As String
        Dim Xml帳票ヘッダーA As String
        Dim Xml帳票ヘッダーB As String
        Dim Xml帳票ヘッダーC As String
        Dim Xml帳票ヘッダーD As String
        Dim Xmlプリンター As String
    End Structure

End Class
