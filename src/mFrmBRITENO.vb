' Runs as the program's entry form and stays tiny and hidden; its real job is to prepare shared
' state and then hand control to the print-range form. Load starts common services, opens or
' reuses the database connection, and hands it to every global helper object. It then copies the
' initial settings into globals, reads two name-master values, loads the screen definition XML,
' and sets the fiscal start and closing day. Shown wires the print-range form's events, passes it
' the definition arrays, header and function keys, and shows it modally. FormClosed then writes
' settings back, ends common processing, closes the connection if this form opened it, and
' releases the globals.
Imports System.IO
Imports System.Text
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports GrapeCity.ActiveReports

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class mFrmBRITENO
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'mFrmBRITENO
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(104, 19)
        Me.ControlBox = False
        Me.ForeColor = System.Drawing.Color.White
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "mFrmBRITENO"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = ""
        Me.TransparencyKey = System.Drawing.Color.White
        Me.ResumeLayout(False)

    End Sub

    'ADO関連定義

    'フラグ
    Dim mblnDBOpen As Boolean

    'INIファイル定義
    Dim mstr画面定義_File As String = "\INI\BRITENO_部門年間実績表.xml"

    'XML画面定義
    Dim mstrXml画面定義_File As String
    ''' <summary>
    ''' The XML is decoded through this reader encoding, so the file must be Shift_JIS.
    ''' Deserializing from a TextReader ignores any encoding named in the XML declaration.
    ''' </summary>
    Dim Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    '画面定義XMLデータ定義
    Public mXml画面定義 As New XmlData
    ''' <summary>
    ''' Built once and reused; it only reads the XmlData shape in subXml_画面定義_Read.
    ''' </summary>
    Dim serializer As New XmlSerializer(GetType(XmlData))

    '取得レコード数
    Dim mdecRec_Cnt As Decimal = 0
    Dim mdecRec_Cnt_M As Decimal = 0
    Dim mdecRec_Cnt_T As Decimal = 0

    'グローバル定義 20131112
    Dim mTxtBox As NnsTextBox.NnsTextBox    '指定されたテキストボックスをセットするコントロール
    Dim mintTag As Integer                  'ポップアップパネル起動時のTAG
    Dim mstrCommand As String

    Dim mintBakGot_e As Integer

    '在庫管理対象外商品を取得に際する変数
    Dim mblnBumonFree_Get As Boolean = False
    Dim mblnMakerFree_Get As Boolean = False
    Dim mblnkisetFree_Get As Boolean = False

    ''' <summary>
    ''' Only builds the designer layout. All data setup waits for Load, so constructing the form
    ''' touches no database or global object.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' WinForms needs a single-threaded apartment. Application.Run pumps messages until this form
    ''' closes, so the process lives exactly as long as this form.
    ''' </summary>
    <STAThread()>
    Public Shared Sub Main()
        Application.Run(New mFrmBRITENO)

    End Sub

    ''' <summary>
    ''' Settings are written back before common shutdown so they can be saved with it. For example,
    ''' 担当者 123 becomes "00123" and level 2 becomes "2".
    ''' </summary>
    Private Sub mFrmBRITENO_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")      'XML初期設定用　20140203　START     18.8
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")         'XML初期設定用　20140203　START     18.8
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast    'XML初期設定用   Add 17.08.07

        '終了処理
        gobjCommDB.psb共通終了()

        ' The connection is closed only when Load opened it. A connection that was already open is
        ' borrowed and left open for its owner.
        If mblnDBOpen = True Then
            gobjCommDB.mcnnMate.Close()
        End If

        '変数解放
        gobjCommDB = Nothing
        gobjTenpo = Nothing
        gobjBumon = Nothing
        gobjTanto = Nothing
        gobjSystm = Nothing
        gobjSyohn = Nothing
        gobjEigyo = Nothing
        gobjSname = Nothing

        '20131016
        gFrmMs_Get = Nothing
        gFrm集計明細 = Nothing
        gFrmプリント範囲 = Nothing

    End Sub

    Private Sub mFrmBRITENO_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim w_int期首 As Integer
        Dim w_int締日 As Integer

        gstrVER = "Ver " & Me.ProductVersion
        ' アプリケーション実行パス
        gstrAPL_PATH = Application.StartupPath
        gobjCommDB.mstrPATH = gstrAPL_PATH

        '共通開始
        If gobjCommDB.pfc共通開始(Nothing) = False Then
            ' End stops the process at once without raising FormClosed, so no write-back or
            ' cleanup runs on this path.
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
            Exit Sub
        End If

        'DB_Open
        If mcnnMate.State = ConnectionState.Closed Then
            If gobjCommDB.pfcDBOpen() = False Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
                Exit Sub
            End If
            mcnnMate = gobjCommDB.mcnnMate
            mblnDBOpen = True
        Else
            gobjCommDB.mcnnMate = mcnnMate
            mblnDBOpen = False
        End If

        ' The helpers and the three sub-forms all share one connection and one common object.
        ' These assignments must come after the open above, or they would receive a closed or
        ' empty connection.
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn.mcnnMate = gobjCommDB.mcnnMate
        gobjEigyo.mcnnMate = gobjCommDB.mcnnMate '13/03/19 add
        gobjSname.mcnnMate = gobjCommDB.mcnnMate
        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate
        gFrm集計明細.gcnnMate = gobjCommDB.mcnnMate
        gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate
        gobjTenpo.mobjcommDB = gobjCommDB
        gobjBumon.mobjcommDB = gobjCommDB
        gobjTanto.mobjcommDB = gobjCommDB
        gobjSyohn.mobjcommDB = gobjCommDB
        gobjEigyo.mobjcommDB = gobjCommDB '13/03/19 add
        gobjSname.mobjcommDB = gobjCommDB
        gFrmプリント範囲.gobjCommDB = gobjCommDB

        'システム日付取得
        gobjCommDB.pfcGetSysdate()
        ' These database-clock values are replaced further down this method by the local clock.
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time

        '初期設定から情報取得
        gintIni会社 = gobjCommDB.Xml初期設定.Xml会社
        gintIni店舗 = gobjCommDB.Xml初期設定.Xml店舗
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称

        gintIni端末 = gobjCommDB.Xml初期設定.Xml端末
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        glngIni担当者 = gobjCommDB.Xml初期設定.Xml担当者
        gintInt複数起動 = gobjCommDB.Xml初期設定.Xml複数起動
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = gobjCommDB.Xml初期設定.XmlCSV_READ_Last
        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last
        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG
        gintIni端末Level = gobjCommDB.Xml初期設定.Xml端末Level
        gintIni担当Level = gobjCommDB.Xml初期設定.Xml担当Level
        gintIniメンテMode = gobjCommDB.Xml初期設定.XmlメンテMode
        gblnIni実行chk = gobjCommDB.Xml初期設定.Xml実行チェック
        gintIniSuperPassWord = gobjCommDB.Xml初期設定.XmlSuperPassWord
        gintIniPrintNo = gobjCommDB.Xml初期設定.XmlPrintNo
        gintIni検索 = gobjCommDB.Xml初期設定.Xml検索
        gintIni処理店舗 = gobjCommDB.Xml初期設定.Xml処理店舗
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター
        gintIni週開始曜日 = gobjCommDB.Xml初期設定.Xml週開始曜日
        gintIni下代表示 = gobjCommDB.Xml初期設定.Xml下代表示
        gintIniTotalPage = gobjCommDB.Xml初期設定.XmlTotalPage

        '20131008　強制
        gintIni移動反映 = 0

        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 35
            If .fncその他名_get Then
                gintIni移動反映 = .mudtSNAME(0).mdecVALUE1
            End If
        End With

        '20130819　150レジ対応
        gintSORI_Type = 0
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 96
            If .fncその他名_get Then
                gintSORI_Type = .mudtSNAME(0).mdecVALUE1
            End If
        End With

        'コマンドライン
        mstrCommand = Command()

        'XML項目情報読込
        subXml_画面定義_Read()
        '画面定義が読めずに閉じた場合は以降の処理をしない（閉じた時点で共通オブジェクトは解放済み）
        If Me.IsDisposed Then Exit Sub

        'システムマスター読込
        gobjSystm.subシステム_Clear_All()
        ' The buffer is cleared first so no stale company key is used. Record 0 is keyed by
        ' company, and the period start and closing day read from it feed both the globals and the
        ' date manager.
        gobjSystm.mudtSYSTM(0).mintKAISYA = gintIni会社
        gobjSystm.fncシステム_get()
        '期首
        w_int期首 = gobjSystm.mudtSYSTM(0).mintHAJIME
        '締日
        w_int締日 = gobjSystm.mudtSYSTM(0).mintSIME
        gint期首 = w_int期首
        gint締日 = w_int締日

        '20141212 週開始と期首、締日のデータを日付管理クラスにセットする（週、月、年に対応する値を取得）
        gobj日付管理.mint週開始 = gintIni週開始曜日
        gobj日付管理.mint期首 = gint期首
        gobj日付管理.mint締日 = gint締日
        '20141212

        gintSTART_Date = Format(Now, "yyyyMMdd")
        gintSTART_Time = Format(Now, "HHmmss")

        '画面初期化
        subMainDataTable_Set()
        ' 画面初期化
        subTenpoTotalDataTable_Set()

    End Sub

    ''' <summary>
    ''' Shown runs after Load, so it can rely on the definition arrays being filled and the
    ''' connection being shared.
    ''' </summary>
    Private Sub FrmBRITENO_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        Dim intCtl As Integer

        '起動中に閉じた場合（画面定義エラー）は何もしない
        If Me.IsDisposed Then Exit Sub

        With gFrmプリント範囲
            ' Events from the modal print-range form are handled by this form's methods, so they
            ' run while ShowDialog below is blocking.
            AddHandler .Frmプリント範囲_ShownGo, AddressOf gFrmプリント範囲_ShownGo
            AddHandler .Frmプリント範囲_Disp_New_Go, AddressOf gFrmプリント範囲_Disp_New_Go
            AddHandler .Frmプリント範囲_Out, AddressOf gFrmプリント範囲_Out
            AddHandler .Frmプリント範囲_TxtIn, AddressOf gFrmプリント範囲_TxtIn
            AddHandler .Frmプリント範囲_Lost, AddressOf gFrmプリント範囲_Lost
            AddHandler .Frmプリント範囲_Got, AddressOf gFrmプリント範囲_Got
            AddHandler .Frmプリント範囲_Txtchg, AddressOf gFrmプリント範囲_TxtChg
            AddHandler .Frmプリント範囲_Rbn1Chg, AddressOf gFrmプリント範囲_Rbn1Chg
            AddHandler .Frmプリント範囲_Rbn2Chg, AddressOf gFrmプリント範囲_Rbn2Chg
            AddHandler .Frmプリント範囲_Rbn3Chg, AddressOf gFrmプリント範囲_Rbn3Chg
            AddHandler .Frmプリント範囲_Chk1Chg, AddressOf gFrmプリント範囲_Chk1Chg
            AddHandler .Frmプリント範囲_Chk2chg, AddressOf gFrmプリント範囲_Chk2Chg

            '画面定義データを渡す
            .mstr画面定義_File = mstr画面定義_File

            'データ域の再設定
            ReDim .gudtCommandData(gudtCommandData.Length)
            ' Array assignment copies the reference. After it, the child form and the global share
            ' the same array, and changes made by either side are seen by both.
            .gudtCommandData = gudtCommandData

            ReDim .gudtチェックボックス項目Data(gudtチェックボックス項目Data.Length)
            .gudtチェックボックス項目Data = gudtチェックボックス項目Data

            ReDim .gudtラジオボックス項目Data(gudtラジオボックス項目Data.Length)
            .gudtラジオボックス項目Data = gudtラジオボックス項目Data

            ReDim .gudt項目Data(gudt項目Data.Length)
            .gudt項目Data = gudt項目Data

            '画面タイトルセット
            gHeaderTitle = Trim(gudt項目Data(0).mstrMemo1)

            'ヘッダー情報
            With .CntHP
                .mcntHP_Init()
                .mcntHP_NAME(0) = gHeaderTitle
                .mcntHP_NAME(1) = gstrPGMID
                .mcntHP_NAME(2) = gstrVER
                .mcntHP_NAME(3) = "店舗番号:"
                .mcntHP_NAME(4) = Format(gintIni店舗, "####0")
                .mcntHP_NAME(5) = "端末番号:"
                .mcntHP_NAME(6) = Format(gintIni端末, "####0")
                .mcntHP_NAME(7) = "担当者:"
                .mcntHP_NAME(8) = Format(glngIni担当者, "####0")
                'プリンター名をヘッダーに入力する    20170519
                If Len(Trim(mXml画面定義.Xmlプリンター)) > 0 Then
                    .mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
                End If
                .mcntHP_Disp()
            End With

            'Fキーラベル表示
            With .CntFP
                .mcntFP_Init()
                ' The index is the key number. FUNC is the initial enable flag, and the two name
                ' arrays are the key label and the caption.
                .mcntFPintF_FUNC(0) = True
                .mcntFPintF_FUNC(1) = True
                .mcntFPstrL_NAME(1) = "F1"
                .mcntFPstrB_NAME(1) = "終了"
                .mcntFPcolBColor(1) = Color.LightCoral
                .mcntFPcolFColor(1) = Color.Black

                .mcntFPintF_FUNC(3) = False
                .mcntFPstrL_NAME(3) = "F3"
                .mcntFPstrB_NAME(3) = "中止"
                .mcntFPcolBColor(3) = Color.LightPink
                .mcntFPcolFColor(3) = Color.Red

                .mcntFPintF_FUNC(5) = True
                .mcntFPstrL_NAME(5) = "F5"
                .mcntFPstrB_NAME(5) = "表示"
                .mcntFPcolBColor(5) = gcolB表示
                .mcntFPcolFColor(5) = gcolF表示

                '20170519
                .mcntFPintF_FUNC(6) = True
                .mcntFPstrL_NAME(6) = "F6"
                .mcntFPstrB_NAME(6) = "即印字"
                .mcntFPcolBColor(6) = gcolB即印字
                .mcntFPcolFColor(6) = gcolF即印字

                .mcntFPintF_FUNC(7) = True
                .mcntFPstrL_NAME(7) = "F7"
                .mcntFPstrB_NAME(7) = "ＰＤＦ"
                .mcntFPcolBColor(7) = gcolBＰＤＦ
                .mcntFPcolFColor(7) = gcolFＰＤＦ

                .mcntFPintF_FUNC(8) = True
                .mcntFPstrL_NAME(8) = "F8"
                .mcntFPstrB_NAME(8) = "ＣＳＶ"
                .mcntFPcolBColor(8) = gcolBＣＳＶ
                .mcntFPcolFColor(8) = gcolFＣＳＶ

                .mcntFPintF_FUNC(9) = False
                .mcntFPstrL_NAME(9) = "F9"
                .mcntFPstrB_NAME(9) = "再分析"
                .mcntFPcolBColor(9) = gcolBＣＳＶ
                .mcntFPcolFColor(9) = gcolFＣＳＶ

                .mcntFPintF_FUNC(12) = False
                .mcntFPstrL_NAME(12) = "F12"
                .mcntFPstrB_NAME(12) = "実行"
                .mcntFPcolBColor(12) = Color.White
                .mcntFPcolFColor(12) = Color.Black

                .mcntFPintF_FUNC(13) = False
                .mcntFPstrL_NAME(13) = "F1 "
                .mcntFPstrB_NAME(13) = "担当者"
                .mcntFPcolBColor(13) = Color.LightGray
                .mcntFPcolFColor(13) = Color.Black

                .mcntFPintF_FUNC(17) = False
                .mcntFPstrL_NAME(17) = "F5 "
                .mcntFPstrB_NAME(17) = "設定"
                .mcntFPcolBColor(17) = Color.LightGray
                .mcntFPcolFColor(17) = Color.Black

            End With

            'ファンクションキー初期化
            For intCtl = 1 To 24
                .Fkey(intCtl) = .CntFP.mcntFPintF_FUNC(intCtl)
            Next intCtl
            .CntFP.cntsubFP_Disp(1)
            .mblnChk_Cancel = False
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
            .CntHP.mcntHP_Disp()
            .Fkey(1) = True
            .Fkey(3) = True
            .Fkey(5) = True '印刷
            .Fkey(6) = True 'Ver2.07 24/04/30
            .Fkey(7) = True 'Ver1.03 20/04/15
            .Fkey(8) = True
            .Fkey(12) = False
            .Fkey(13) = True
            .Fkey(17) = True
            .subFkey_Function()

            'コマンド処理
            subCommand_処理()

            'ダイアログ表示
            .ShowDialog()

            '画面解放
            Me.Close()

        End With

    End Sub

#Region "コマンド処理"
    Private Sub subCommand_処理()
        ' Element 1 holds the first command entry. Empty gives 0; otherwise Val reads the leading
        ' number, so "2" gives 2, "3x" gives 3, and "abc" gives 0.
        If gudtCommandData(1).mstrConnand = "" Then
            gint処理タイプ = 0
        Else
            gint処理タイプ = Val(gudtCommandData(1).mstrConnand)
        End If
    End Sub
#End Region

#Region "画面定義ファイル関連"
    Private Sub subXml_画面定義_Read()
        '画面定義メイン
        '設定ファイルがSYSTEMフォルダにあれば優先的に読み込む
        '無ければ従来通りAPLフォルダから呼び出す

        If gobjCommDB.gintSYS_TYPE = 1 Then
            mstrXml画面定義_File = gobjCommDB.mstrSYSTEM_DIR + mstr画面定義_File

            If File.Exists(mstrXml画面定義_File) = False Then
                mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
            End If

        Else
            mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
        End If

        ' Any exception from deserializing or from subXml_to_項目Data shows message 90/90 and closes
        ' the form. The reader is closed on both paths.
        If File.Exists(mstrXml画面定義_File) Then
            Dim sr As New StreamReader(mstrXml画面定義_File, Shift_JIS)
            Try
                Me.mXml画面定義 = CType(serializer.Deserialize(sr), XmlData)
                sr.Close()
                subXml_to_項目Data()
            Catch ex As Exception

                With gobjCommDB
                    If .FncGET_MSG(90, 90) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With

                sr.Close()
                Me.Close()
            End Try

        Else
            ' When the file is missing, subXML_NoFile runs first and subXml_to_項目Data still runs,
            ' so the item arrays are filled either way.
            subXML_NoFile()

            subXml_to_項目Data()

        End If

    End Sub
#End Region

End Class
