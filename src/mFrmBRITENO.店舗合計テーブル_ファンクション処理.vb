Imports cntFkeyPanel86
Imports cntHaedPanel86
Imports GrapeCity.ActiveReports.Viewer.Win.v7   'Version=1.0.2372.2
Imports GrapeCity.ActiveReports.Export.Pdf.v7   'Version=1.0.2372.2
Imports GrapeCity.ActiveReports.SectionReportModel
Imports System.Data.SqlClient

Partial Public Class mFrmBRITENO
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Builds the store-total table schema. TENPO is the integer primary key, followed by 13 pairs
    ''' of Decimal columns: K_KYAKU_nn holds the current figure and K_ZKYAKU_nn the prior-year
    ''' figure. Every column defaults to 0, so a row made with NewRow can be summed into at once
    ''' without DBNull checks.
    ''' </summary>
    Private Sub subTenpoTotalDataTable_Set()
        Dim pars(0) As DataColumn

        ' Clear removes rows only; the columns stay. Columns.Add throws DuplicateNameException on
        ' a name that already exists, so this method expects a table that does not yet have these
        ' columns.
        gdtbTenpoTotal.Clear()             '初期化

        pars(0) = gdtbTenpoTotal.Columns.Add("TENPO", GetType(Integer))        '店舗
        gdtbTenpoTotal.Columns("TENPO").DefaultValue = 0                       '初期値
        ' With TENPO as the key, Rows.Find takes a single store number, and adding a second row
        ' for the same store throws ConstraintException.
        gdtbTenpoTotal.PrimaryKey = pars

        ' The suffix numbers run backwards through the months per the comments: 01 is September,
        ' 02 August, and so on down to 12 for October.
        gdtbTenpoTotal.Columns.Add("K_KYAKU_01", GetType(Decimal))               '客数（９月分）
        gdtbTenpoTotal.Columns("K_KYAKU_01").DefaultValue = 0                    '初期値
        gdtbTenpoTotal.Columns.Add("K_ZKYAKU_01", GetType(Decimal))              '客数（前年９月分）
        gdtbTenpoTotal.Columns("K_ZKYAKU_01").DefaultValue = 0                   '初期値

        gdtbTenpoTotal.Columns.Add("K_KYAKU_02", GetType(Decimal))               '客数（８月分）
        gdtbTenpoTotal.Columns("K_KYAKU_02").DefaultValue = 0                    '初期値
        gdtbTenpoTotal.Columns.Add("K_ZKYAKU_02", GetType(Decimal))              '客数（前年８月分）
        gdtbTenpoTotal.Columns("K_ZKYAKU_02").DefaultValue = 0                   '初期値

        gdtbTenpoTotal.Columns.Add("K_KYAKU_03", GetType(Decimal))               '客数（７月分）
        gdtbTenpoTotal.Columns("K_KYAKU_03").DefaultValue = 0                    '初期値
        gdtbTenpoTotal.Columns.Add("K_ZKYAKU_03", GetType(Decimal))              '客数（前年７月分）
        gdtbTenpoTotal.Columns("K_ZKYAKU_03").DefaultValue = 0                   '初期値

        gdtbTenpoTotal.Columns.Add("K_KYAKU_04", GetType(Decimal))               '客数（６月分）
        gdtbTenpoTotal.Columns("K_KYAKU_04").DefaultValue = 0                    '初期値
        gdtbTenpoTotal.Columns.Add("K_ZKYAKU_04", GetType(Decimal))              '客数（前年６月分）
        gdtbTenpoTotal.Columns("K_ZKYAKU_04").DefaultValue = 0                   '初期値

        gdtbTenpoTotal.Columns.Add("K_KYAKU_05", GetType(Decimal))               '客数（５月分）
        gdtbTenpoTotal.Columns("K_KYAKU_05").DefaultValue = 0                    '初期値
        gdtbTenpoTotal.Columns.Add("K_ZKYAKU_05", GetType(Decimal))              '客数（前年５月分）
        gdtbTenpoTotal.Columns("K_ZKYAKU_05").DefaultValue = 0                   '初期値

        gdtbTenpoTotal.Columns.Add("K_KYAKU_06", GetType(Decimal))               '客数（４月分）
        gdtbTenpoTotal.Columns("K_KYAKU_06").DefaultValue = 0                    '初期値
        gdtbTenpoTotal.Columns.Add("K_ZKYAKU_06", GetType(Decimal))              '客数（前年４月分）
        gdtbTenpoTotal.Columns("K_ZKYAKU_06").DefaultValue = 0                   '初期値

        gdtbTenpoTotal.Columns.Add("K_KYAKU_07", GetType(Decimal))               '客数（３月分）
        gdtbTenpoTotal.Columns("K_KYAKU_07").DefaultValue = 0                    '初期値
        gdtbTenpoTotal.Columns.Add("K_ZKYAKU_07", GetType(Decimal))              '客数（前年３月分）
        gdtbTenpoTotal.Columns("K_ZKYAKU_07").DefaultValue = 0                   '初期値

        gdtbTenpoTotal.Columns.Add("K_KYAKU_08", GetType(Decimal))               '客数（２月分）
        gdtbTenpoTotal.Columns("K_KYAKU_08").DefaultValue = 0                    '初期値
        gdtbTenpoTotal.Columns.Add("K_ZKYAKU_08", GetType(Decimal))              '客数（前年２月分）
        gdtbTenpoTotal.Columns("K_ZKYAKU_08").DefaultValue = 0                   '初期値

        gdtbTenpoTotal.Columns.Add("K_KYAKU_09", GetType(Decimal))               '客数（１月分）
        gdtbTenpoTotal.Columns("K_KYAKU_09").DefaultValue = 0                    '初期値
        gdtbTenpoTotal.Columns.Add("K_ZKYAKU_09", GetType(Decimal))              '客数（前年１月分）
        gdtbTenpoTotal.Columns("K_ZKYAKU_09").DefaultValue = 0                   '初期値

        gdtbTenpoTotal.Columns.Add("K_KYAKU_10", GetType(Decimal))               '客数（１２月分）
        gdtbTenpoTotal.Columns("K_KYAKU_10").DefaultValue = 0                    '初期値
        gdtbTenpoTotal.Columns.Add("K_ZKYAKU_10", GetType(Decimal))              '客数（前年１２月分）
        gdtbTenpoTotal.Columns("K_ZKYAKU_10").DefaultValue = 0                   '初期値

        gdtbTenpoTotal.Columns.Add("K_KYAKU_11", GetType(Decimal))               '客数（１１月分）
        gdtbTenpoTotal.Columns("K_KYAKU_11").DefaultValue = 0                    '初期値
        gdtbTenpoTotal.Columns.Add("K_ZKYAKU_11", GetType(Decimal))              '客数（前年１１月分）
        gdtbTenpoTotal.Columns("K_ZKYAKU_11").DefaultValue = 0                   '初期値

        gdtbTenpoTotal.Columns.Add("K_KYAKU_12", GetType(Decimal))               '客数（１０月分）
        gdtbTenpoTotal.Columns("K_KYAKU_12").DefaultValue = 0                    '初期値
        gdtbTenpoTotal.Columns.Add("K_ZKYAKU_12", GetType(Decimal))              '客数（前年１０月分）
        gdtbTenpoTotal.Columns("K_ZKYAKU_12").DefaultValue = 0                   '初期値

        gdtbTenpoTotal.Columns.Add("K_KYAKU_13", GetType(Decimal))
        gdtbTenpoTotal.Columns("K_KYAKU_13").DefaultValue = 0                    '初期値
        gdtbTenpoTotal.Columns.Add("K_ZKYAKU_13", GetType(Decimal))
        gdtbTenpoTotal.Columns("K_ZKYAKU_13").DefaultValue = 0                   '初期値

    End Sub

    ''' <summary>
    ''' Makes sure every (TENPO, BUMON) pair in gdtbBumon_Sub has a row in gdtbMain. Pairs already
    ''' present are left untouched. Missing pairs are added with only the two key values set, and
    ''' all other columns take their defaults; no other values are copied across.
    ''' </summary>
    Private Sub SubBUMON_Sub_To_Main()
        Dim drwA As DataRow         ' レコード見つからない時の複写用
        Dim i As Integer


        Dim para(1) As Object          ' キー情報格納用
        Dim drwX As DataRow



        '//---------------------------------
        '//     別処理面と共通面にある項目を
        '//     合体させる
        '//
        '//---------------------------------
        ' ******************************
        ' * 別処理面のデータを共通面へ *
        ' ******************************

        For i = 0 To gdtbBumon_Sub.Rows.Count - 1
            drwX = gdtbBumon_Sub.Rows(i)
            ' The array order must match gdtbMain's primary key column order, TENPO then BUMON,
            ' because Rows.Find matches array positions to key columns. Find throws
            ' MissingPrimaryKeyException on a table with no key, and CInt throws on a DBNull key
            ' value.
            para(0) = CInt(drwX.Item("TENPO"))
            para(1) = CInt(drwX.Item("BUMON"))            'キー情報の取得                    2019/5/28
            ' A pair repeated in gdtbBumon_Sub is found on its second pass, so no duplicate is
            ' added. Example: sub rows (3,10), (3,10), (4,20), with main already holding (4,20),
            ' add just one row, (3,10).
            drwA = gdtbMain.Rows.Find(para)
            If drwA Is Nothing Then
                drwA = gdtbMain.NewRow()                            '複写用のデータ行を作成
                drwA.Item("TENPO") = CInt(drwX.Item("TENPO"))       'データを複写用にコピー
                drwA.Item("BUMON") = CInt(drwX.Item("BUMON"))       'データを複写用にコピー
                gdtbMain.Rows.Add(drwA)                             '主処理面データテーブルに追加
            End If
        Next
    End Sub

    ''' <summary>
    ''' Dispatches a function-key code e from the print-range form. Each call first sets the
    ''' progress-bar fields to 20 and 0 and blanks the message line. Keys 5 to 8 share one gate: the
    ''' condition check and then the data fetch must both return True before any output happens.
    ''' </summary>
    Private Sub gFrmプリント範囲_Out(ByVal e As Integer)
        ' The report form is created up front for every key, though only keys 5, 6 and 7 show it.
        Dim mFrmRptPrint As New mFrmRptPrint
        Dim lngRtn As Integer
        Dim mFrmBRITENO_設定 As FrmBRITENO_設定

        With gFrmプリント範囲
            .CntFP.mcntFPintPbar(0) = 20
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)
            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)

            Select Case e
                Case 17                  '2019/11/05   選択基準変更
                    mFrmBRITENO_設定 = New FrmBRITENO_設定
                    mFrmBRITENO_設定.ShowDialog()
                    mFrmBRITENO_設定 = Nothing
                    .CntFP.cntsubFP_Disp(1)
                Case 1                   ' 終了
                    ' Copies the staff value back from the print-range form before that form and
                    ' this one are closed.
                    glngIni担当者 = .glngIni担当者
                    .Close()
                    Me.Close()

                Case 5                   ' プレビュー
                    If fnc実行条件チェック() Then
                        If Fncデータ取得実行() Then
                            ' gintPrintType is set before ShowDialog and depends on the key: 1 for
                            ' preview, 2 for print, 3 for multi print.
                            gintPrintType = 1
                            mFrmRptPrint.ShowDialog()
                            mFrmRptPrint = Nothing
                        End If
                    End If

                Case 6                   ' プリント実行
                    If fnc実行条件チェック() Then
                        If Fncデータ取得実行() Then
                            gintPrintType = 2
                            With gobjCommDB
                                ' Message 24 is posted before the modal report form and message 25
                                ' after it. Refresh forces the panel to repaint before ShowDialog
                                ' blocks this thread, so message 24 is visible while printing.
                                If .FncGET_MSG(24, 24) = True Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                            gFrmプリント範囲.CntFP.Refresh()
                            mFrmRptPrint.ShowDialog()
                            mFrmRptPrint = Nothing
                            With gobjCommDB
                                If .FncGET_MSG(25, 25) = True Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                        End If
                    End If


                Case 7                   ' マルチ印刷
                    If fnc実行条件チェック() Then
                        If Fncデータ取得実行() Then
                            '--- 2020.07.13 マルチＰＤＦならＰＤＦに出力後、ビュアー呼出 INS START -->
                            With gobjCommDB
                                If .FncGET_MSG(28, 28) = True Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                            ' The PDF output runs first, and the report form opens only when it
                            ' returns 0; any other return skips the viewer.
                            lngRtn = subPDFFile_Out()
                            '--- 2020.07.13 マルチＰＤＦならＰＤＦに出力後、ビュアー呼出 INS  END  -->
                            If lngRtn = 0 Then
                                gintPrintType = 3
                                mFrmRptPrint.ShowDialog()
                                mFrmRptPrint = Nothing
                            End If
                        Else
                            ' When the data fetch fails on the multi-print key, the message line
                            ' is blanked and redisplayed.
                            With gobjCommDB
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = ""
                            End With
                            .CntFP.cntsubFP_Disp(5)
                        End If
                    End If

                Case 8                     'ＣＳＶ作成
                    If fnc実行条件チェック() Then
                        If Fncデータ取得実行() Then
                            ' The CSV is written straight after the fetch, without opening the
                            ' report form, and the message line is then cleared.
                            subＣＳＶ書出処理()
                            .CntFP.mcntFPstrMsg = ""
                            .CntFP.cntsubFP_Disp(5)
                        End If
                    End If
            End Select
        End With

        e = 0
    End Sub

    ' **************************************************
    '   機能     : 実行条件チェック
    '   返り値   : true  = OK, false = エラーあり
    '   機能説明 : 各初期条件入力エラー時に確認メッセージ
    '   　　     : 出力を呼び出し元に戻す
    '   備考     :
    ' **************************************************
    Private Function fnc実行条件チェック() As Boolean
        ' Returns False and posts message 17 when the print-range form has its error flag set.
        ' Otherwise it records which checkbox is ticked and returns True.
        Dim blnRtn As Boolean

        blnRtn = True

        With gFrmプリント範囲

            If .mblnERR_On = True Then

                With gobjCommDB
                    ' If FncGET_MSG returns False, the message line keeps its prior text, which
                    ' the caller has already blanked.
                    If .FncGET_MSG(17, 17) = True Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End With

                .CntFP.cntsubFP_Disp(5)
                blnRtn = False
            Else
                ' Because of ElseIf, only one flag is set per call, with chk1_1 taking priority
                ' when both boxes are ticked. This method only ever sets the flags to 1 and never
                ' back to 0, so a flag set on an earlier run stays at 1.
                If gFrmプリント範囲.chk1_1.Checked = True Then
                    gintChkFlag1 = 1
                ElseIf gFrmプリント範囲.chk1_2.Checked = True Then
                    gintChkFlag2 = 1
                End If
            End If
        End With

        '戻り値を返す
        Return (blnRtn)
    End Function

End Class
