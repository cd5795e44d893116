' Writes a CSV export: one title line, then one data line per row of gdtbMain. fncCSV_Write_Title
' builds the column titles from the global header data and the twelve gMonth entries.
' fncCSV_Write_Item walks gdtbMain, advancing the progress display on gFrmプリント範囲 as it goes. For
' each row it writes store code and name, department code and name, and hands the line to
' SubItem_Data_SET for the remaining fields. Both functions send each line through
' gobjCommDB.pfcCSV_Write_Item; on a failed write they show message (20, 20) if it can be fetched,
' and return False.
Partial Public Class mFrmBRITENO
    Inherits System.Windows.Forms.Form

    '***************************************************************
    '*　機能      : [CSV Write Title] 処理                         *
    '*　関数名    : fncCSV_Write_Title()                           *
    '*　戻り値    : True  - 最終行                                 *
    '*            : False - データエラー                           *
    '*　機能説明  :                                                *
    '*　備考      :                                                *
    '***************************************************************
    Private Function fncCSV_Write_Title() As Boolean

        ' Every field is appended followed by a comma, so the finished line always ends with a
        ' trailing comma.
        Dim strLINE As String       'LINE Data
        Dim i As Integer

        ' The title line has 4 fixed columns, then 12 months × 14 titles, then 14 subtotal titles:
        ' 4 + 168 + 14 = 186 columns in all.
        strLINE = ""
        '----------------------------------------------------------------------
        'ヘッダー部編集
        '----------------------------------------------------------------------
        strLINE = strLINE & gudt帳票ヘッダー項目Data(2).mstrHeaderNm1 & ","
        strLINE = strLINE & gudt帳票ヘッダー項目Data(2).mstrHeaderNm2 & ","
        strLINE = strLINE & gudt帳票ヘッダー項目Data(2).mstrHeaderNm3 & ","
        strLINE = strLINE & gudt帳票ヘッダー項目Data(2).mstrHeaderNm4 & ","

        With gudt帳票ヘッダー項目Data(1)

            ' Each month contributes the same 14 titles, prefixed by its intMonth padded to six
            ' digits. For example, an intMonth of 1234 gives titles such as "001234_" followed by
            ' mstrHeaderNm1.
            For i = 1 To 12

                strLINE = strLINE & Format(gMonth(i).intMonth, "000000") & "_" & .mstrHeaderNm1 & ","              '小分類名/色名
                strLINE = strLINE & Format(gMonth(i).intMonth, "000000") & "_" & .mstrHeaderNm2 & ","              '小分類名/色名
                strLINE = strLINE & Format(gMonth(i).intMonth, "000000") & "_" & .mstrHeaderNm3 & ","              '小分類名/色名
                strLINE = strLINE & Format(gMonth(i).intMonth, "000000") & "_" & .mstrHeaderNm4 & ","              '小分類名/色名
                strLINE = strLINE & Format(gMonth(i).intMonth, "000000") & "_" & .mstrHeaderNm5 & ","              '小分類名/色名
                strLINE = strLINE & Format(gMonth(i).intMonth, "000000") & "_" & .mstrHeaderNm6 & ","              '小分類名/色名
                strLINE = strLINE & Format(gMonth(i).intMonth, "000000") & "_" & .mstrHeaderNm7 & ","              '小分類名/色名
                strLINE = strLINE & Format(gMonth(i).intMonth, "000000") & "_" & .mstrHeaderNm8 & ","              '小分類名/色名
                strLINE = strLINE & Format(gMonth(i).intMonth, "000000") & "_" & .mstrHeaderNm9 & ","              '小分類名/色名
                strLINE = strLINE & Format(gMonth(i).intMonth, "000000") & "_" & .mstrHeaderNm10 & ","              '小分類名/色名
                strLINE = strLINE & Format(gMonth(i).intMonth, "000000") & "_" & .mstrHeaderNm11 & ","              '小分類名/色名
                strLINE = strLINE & Format(gMonth(i).intMonth, "000000") & "_" & .mstrHeaderNm12 & ","              '小分類名/色名
                strLINE = strLINE & Format(gMonth(i).intMonth, "000000") & "_" & .mstrHeaderNm13 & ","              '小分類名/色名
                strLINE = strLINE & Format(gMonth(i).intMonth, "000000") & "_" & .mstrHeaderNm14 & ","              '小分類名/色名

            Next i

            ' The subtotal block reuses the same 14 titles as each month, prefixed by "小計_", so
            ' its columns line up one-to-one with a month's columns.
            strLINE = strLINE & "小計_" & .mstrHeaderNm1 & ","
            strLINE = strLINE & "小計_" & .mstrHeaderNm2 & ","
            strLINE = strLINE & "小計_" & .mstrHeaderNm3 & ","
            strLINE = strLINE & "小計_" & .mstrHeaderNm4 & ","
            strLINE = strLINE & "小計_" & .mstrHeaderNm5 & ","
            strLINE = strLINE & "小計_" & .mstrHeaderNm6 & ","
            strLINE = strLINE & "小計_" & .mstrHeaderNm7 & ","
            strLINE = strLINE & "小計_" & .mstrHeaderNm8 & ","
            strLINE = strLINE & "小計_" & .mstrHeaderNm9 & ","
            strLINE = strLINE & "小計_" & .mstrHeaderNm10 & ","
            strLINE = strLINE & "小計_" & .mstrHeaderNm11 & ","
            strLINE = strLINE & "小計_" & .mstrHeaderNm12 & ","
            strLINE = strLINE & "小計_" & .mstrHeaderNm13 & ","
            strLINE = strLINE & "小計_" & .mstrHeaderNm14 & ","
        End With

        ' If the write fails, the message is shown only when FncGET_MSG succeeds; False is
        ' returned either way.
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strLINE) = False Then
            With gobjCommDB
                If .FncGET_MSG(20, 20) Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            Return False
        End If

        Return True

    End Function

    '***************************************************************
    '*　機能      : [CSV Write Item] 処理                          *
    '*　関数名    : fncCSV_Write_Item()                            *
    '*　戻り値    : True  - 最終行                                 *
    '*            : False - データエラー                           *
    '*　機能説明  :                                                *
    '*　備考      :                                                *
    '***************************************************************
    Private Function fncCSV_Write_Item() As Boolean

        Dim intCount As Integer     '処理件数
        Dim i As Integer
        Dim strLINE As String       'LINE Data

        intCount = 0
        ' Sets the progress maximum to the row count and the position to 0, then redraws it
        ' through cntsubFP_Disp(6).
        gFrmプリント範囲.CntFP.mcntFPintPbar(0) = gdtbMain.Rows.Count   'データ件数
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 0
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
        ' The result is preset to True, so a loop that finishes without a failed write returns
        ' True. With zero rows the loop body never runs, which also returns True.
        fncCSV_Write_Item = True

        Dim drPRT As DataRow                                            'データＲＯＷ

        '----------------------------------------------------------------------
        'データ部分の編集
        '----------------------------------------------------------------------
        For i = 0 To gdtbMain.Rows.Count - 1
            ' The progress position is 1-based, so the last row shows position equal to the
            ' maximum. Refresh repaints the display while this loop is still running.
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = i + 1
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
            gFrmプリント範囲.CntFP.Refresh()
            drPRT = gdtbMain.Rows(i)
            strLINE = ""
            ' The code goes through CInt before formatting, so a stored value of "00123" is
            ' written as "123".
            strLINE = strLINE & Format(CInt(drPRT("TENPO")), "0") & ","

            ' Rows whose TENPO value is 99999 use the fixed label from header entry 3 rather than
            ' a store-name lookup.
            If CInt(drPRT("TENPO")) = 99999 Then

                strLINE = strLINE & gudt帳票ヘッダー項目Data(3).mstrHeaderNm1 & ","

            Else

                strLINE = strLINE & gFnc店舗名称取得(CInt(drPRT("TENPO"))) & ","

            End If

            strLINE = strLINE & Format(CInt(drPRT("BUMON")), "0") & ","
            strLINE = strLINE & gFnc部門名称取得(CInt(drPRT("BUMON"))) & ","

            ' The line written below is whatever strLINE holds once SubItem_Data_SET returns.
            Call SubItem_Data_SET(strLINE, drPRT)   'Call 商品コード

            ' The first failed write ends the function with False, and the remaining rows are not
            ' processed.
            If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strLINE) = False Then
                With gobjCommDB
                    If .FncGET_MSG(20, 20) Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                Return False
            End If
        Next i

    End Function

End Class
