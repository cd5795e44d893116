Imports Npgsql

''' <summary>
''' 部門年間実績表 共通定義（グローバル変数・共通オブジェクト）
''' </summary>
Public Module mdlBRITENO

    'プログラム情報
    Public gstrPGMID As String = "BRITENO"
    Public gstrVER As String
    Public gstrAPL_PATH As String
    ''' <summary>
    ''' Used both as the form caption and as the centred report title, so it must be set before
    ''' either is created.
    ''' </summary>
    Public gHeaderTitle As String
    ''' <summary>
    ''' The printer for print type 2; it is trimmed before use.
    ''' </summary>
    Public gstrPrinterNm As String

    '共通オブジェクト
    Public gobjCommDB As New ClsCommDB
    Public gobjTenpo As New ClsTenpo
    Public gobjBumon As New ClsBumon
    Public gobjTanto As New ClsTanto
    Public gobjSystm As New ClsSystm
    Public gobjSyohn As New ClsSyohn
    Public gobjEigyo As New ClsEigyo
    Public gobjSname As New ClsSname
    Public gobj日付管理 As New Cls日付管理

    '共通画面
    Public gFrmプリント範囲 As New Frmプリント範囲
    Public gFrm集計明細 As New Frm集計明細
    Public gFrmMs_Get As New FrmMs_Get

    'DB接続
    Public mcnnMate As New NpgsqlConnection

    '画面定義データ
    Public gudt項目Data(23) As 項目Data
    Public gudtCommandData(5) As CommandData
    Public gudtチェックボックス項目Data(2) As チェックボックス項目Data
    ''' <summary>
    ''' Radio-button definitions reuse the check-box structure type.
    ''' </summary>
    Public gudtラジオボックス項目Data(3) As チェックボックス項目Data
    ''' <summary>
    ''' Each array declared (n) has n + 1 elements, 0 to n; rptBRITENO reads header elements 1 to 3
    ''' only.
    ''' </summary>
    Public gudt帳票ヘッダー項目Data(4) As 帳票ヘッダー項目Data

    '帳票ヘッダー項目
    Public Structure 帳票ヘッダー項目Data
        ''' <summary>
        ''' rptBRITENO uses Nm1–Nm14 of element 1 as the fourteen row labels, Nm1–Nm4 of element 2
        ''' as column captions, and Nm1–Nm2 of element 3 as the all-store and store-total labels.
        ''' </summary>
        Public mstrHeaderNm1 As String
        Public mstrHeaderNm2 As String
        Public mstrHeaderNm3 As String
        Public mstrHeaderNm4 As String
        Public mstrHeaderNm5 As String
        Public mstrHeaderNm6 As String
        Public mstrHeaderNm7 As String
        Public mstrHeaderNm8 As String
        Public mstrHeaderNm9 As String
        Public mstrHeaderNm10 As String
        Public mstrHeaderNm11 As String
        Public mstrHeaderNm12 As String
        Public mstrHeaderNm13 As String
        Public mstrHeaderNm14 As String
        Public mstrHeaderNm15 As String
        Public mstrHeaderNm16 As String
        Public mstrHeaderNm17 As String
        Public mstrHeaderNm18 As String
        Public mstrHeaderNm19 As String
        Public mstrHeaderNm20 As String
        Public mstrHeaderNm21 As String
        Public mstrHeaderNm22 As String
        Public mstrHeaderNm23 As String
        Public mstrHeaderNm24 As String
        Public mstrHeaderNm25 As String
        Public mstrHeaderNm26 As String
        Public mstrHeaderNm27 As String
        Public mstrHeaderNm28 As String
        Public mstrHeaderNm29 As String
        Public mstrHeaderNm30 As String
    End Structure

    '明細１行分の集計値
    Public Structure ItemData
        Public intTenpo As Integer
        Public intBumon As Integer
        Public decUYosan As Decimal
        Public decUrkei As Decimal
        Public decUDkei As Decimal
        Public decSYosan As Decimal
        Public decSDkei As Decimal
        Public decKYAKU As Decimal
    End Structure
    Public gItemData As ItemData

    '月別の集計期間（1～12、前年は Z）
    Public Structure MonthData
        ''' <summary>
        ''' The report splits this value: intMonth \ 100 gives the four-digit year and intMonth Mod
        ''' 100 gives the two-digit month.
        ''' </summary>
        Public intMonth As Integer      'yyyyMM
        Public intStart As Integer
        Public intEnd As Integer
        Public intZStart As Integer
        Public intZEnd As Integer
        Public blnADD As Boolean        '小計に加える
    End Structure
    ''' <summary>
    ''' Indices run from 0 to 12; the report headings read elements 1 to 12, one for each period
    ''' column.
    ''' </summary>
    Public gMonth(12) As MonthData

    'データテーブル
    Public gdtbMain As New DataTable
    ''' <summary>
    ''' gdtbTenpoTotal must have its primary key on the store code, because rptBRITENO looks rows up
    ''' with Rows.Find. Its K_KYAKU_01…13 and K_ZKYAKU_01…13 columns supply store-level customer
    ''' counts.
    ''' </summary>
    Public gdtbTenpoTotal As New DataTable
    Public gdtbBumon_Sub As New DataTable

    '初期設定
    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    Public glngIni担当者 As Long
    Public gintInt複数起動 As Integer
    Public gstrIniオラクル As String
    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer
    Public gstrIniプリンター As String
    Public gintIni週開始曜日 As Integer
    Public gintIni下代表示 As Integer
    Public gintIniTotalPage As Integer

    '処理条件
    Public gint期首 As Integer
    Public gint締日 As Integer
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer
    Public gint処理タイプ As Integer
    Public gintSORI_Type As Integer
    Public gintIni移動反映 As Integer
    Public gintPrintType As Integer         '1:プレビュー 2:即印字 3:ＰＤＦ
    Public gintChkFlag1 As Integer
    Public gintChkFlag2 As Integer
    ''' <summary>
    ''' These two flags match the arguments of ClsBumon.FncBUMON_DataTable_Get: per-store rows, and
    ''' rows under store code 99999 for all stores.
    ''' </summary>
    Public gblnItemTenpo As Boolean         '個別店舗
    Public gblnAllTenpo As Boolean          '店舗合計

    'ファンクションキー色
    Public gcolB表示 As Color = Color.LightSkyBlue
    ''' <summary>
    ''' Each output kind has a pair of colours: background (B) and foreground (F).
    ''' </summary>
    Public gcolF表示 As Color = Color.Black
    Public gcolB即印字 As Color = Color.LightGreen
    Public gcolF即印字 As Color = Color.Black
    Public gcolBＰＤＦ As Color = Color.Khaki
    Public gcolFＰＤＦ As Color = Color.Black
    Public gcolBＣＳＶ As Color = Color.PaleTurquoise
    Public gcolFＣＳＶ As Color = Color.Black

    '店舗名称取得
    Public Function gFnc店舗名称取得(ByVal intTenpo As Integer) As String
        ' The report calls this once per detail block, so each block costs one query; the report
        ' captions store 99999 itself instead of calling this.
        Return Fnc名称取得("SELECT name FROM tenpo WHERE kaisya = @kaisya AND tenpo = @cd", intTenpo)
    End Function

    '部門名称取得
    Public Function gFnc部門名称取得(ByVal intBumon As Integer) As String
        Return Fnc名称取得("SELECT name FROM bumon WHERE kaisya = @kaisya AND bumon = @cd", intBumon)
    End Function

    Private Function Fnc名称取得(ByVal strSQL As String, ByVal intCd As Integer) As String
        ' Runs on gobjCommDB.mcnnMate, not on this module's mcnnMate, so that connection must
        ' already be open.
        Using cmd As New NpgsqlCommand(strSQL, gobjCommDB.mcnnMate)
            ' The company code from the initial settings scopes every lookup.
            cmd.Parameters.AddWithValue("kaisya", gintIni会社)
            cmd.Parameters.AddWithValue("cd", intCd)
            Dim obj As Object = cmd.ExecuteScalar()
            If obj Is Nothing OrElse IsDBNull(obj) Then Return ""
            Return CStr(obj)
        End Using
    End Function

End Module
