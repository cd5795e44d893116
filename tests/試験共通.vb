Imports System.Text
Imports System.Threading
Imports System.Xml.Serialization
Imports Npgsql

''' <summary>
''' 試験共通: 私用 PostgreSQL への接続、初期設定・画面定義ファイルの準備、プログラムの起動と画面操作
''' </summary>
Public Module 試験共通
    ''' <summary>
    ''' Both XML files live in an INI folder under the application start path.
    ''' </summary>
    Public ReadOnly gstrAPL As String = Application.StartupPath
    Public ReadOnly gstr初期設定File As String = Path.Combine(gstrAPL, "INI", "初期設定.xml")
    Public ReadOnly gstr画面定義File As String = Path.Combine(gstrAPL, "INI", "BRITENO_部門年間実績表.xml")
    Public ReadOnly Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")

    Public Function Fnc接続文字列() As String
        ' BRITENO_PGPORT overrides the port. When it is unset, 54329 is used.
        Return "Host=localhost;Port=" & If(Environment.GetEnvironmentVariable("BRITENO_PGPORT"), "54329") & ";Username=postgres;Database=briteno"
    End Function

    'SQL 実行（値は @p0, @p1 … の順）
    Public Function FncSQL(ByVal strSQL As String, ParamArray objValues() As Object) As Object
        Using cnn As New NpgsqlConnection(Fnc接続文字列())
            cnn.Open()
            Using cmd As New NpgsqlCommand(strSQL, cnn)
                For intI As Integer = 0 To objValues.Length - 1
                    cmd.Parameters.AddWithValue("p" & intI, objValues(intI))
                Next
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    'トランとマスターを空にし、店舗 1・2、部門 10・20、締日・期首を設定する
    Public Sub subDB初期化(Optional ByVal int期首 As Integer = 4, Optional ByVal int締日 As Integer = 31)
        ' TRUNCATE empties these tables before each test, so rows left by earlier tests never
        ' reach sums or page counts.
        FncSQL("TRUNCATE urtzm, tenpo, bumon, siire, maker, kisetu, sname")
        ' Only company 1 in systm is changed. 期首 defaults to 4 and 締日 to 31.
        FncSQL("UPDATE systm SET hajime = @p0, sime = @p1 WHERE kaisya = 1", int期首, int締日)
        ' VALUES is positional, so these inserts depend on the column order of tenpo and bumon.
        FncSQL("INSERT INTO tenpo VALUES (1, 1, '本店'), (1, 2, '駅前店')")
        FncSQL("INSERT INTO bumon VALUES (1, 10, '食品', 0), (1, 20, '衣料', 0)")
    End Sub

    '日別集計１行（売上・売上原価・予算・仕入・客数）
    Public Sub sub売上追加(ByVal intHizuke As Integer, ByVal intTenpo As Integer, ByVal intBumon As Integer,
                        ByVal decUrkei As Decimal, ByVal decDkei As Decimal, Optional ByVal decSir As Decimal = 0,
                        Optional ByVal decKyaku As Decimal = 0, Optional ByVal decYosan As Decimal = 0)
        ' intHizuke is a yyyyMMdd integer. 仕入, 客数 and 予算 default to 0.
        FncSQL("INSERT INTO urtzm (hizuke, tenpo, bumon, uri_urkei, uri_dkei, sir_dkei, kyaku_ksuu, yos_urkei) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7)",
               intHizuke, intTenpo, intBumon, decUrkei, decDkei, decSir, decKyaku, decYosan)
    End Sub

    '初期設定ファイルを作る（接続先はこの試験の PostgreSQL）
    Public Function Fnc初期設定作成(Optional ByVal act変更 As Action(Of Xml初期設定Data) = Nothing) As Xml初期設定Data
        Dim serializer As New XmlSerializer(GetType(Xml初期設定Data))
        Dim udt As New Xml初期設定Data
        With udt
            .Xml会社 = "1" : .Xml店舗 = "1" : .Xml名称 = "本部" : .Xml端末 = "3" : .Xml端末名称 = "事務所"
            .Xml担当者 = "00001" : .Xml複数起動 = "0" : .Xmlオラクル = Fnc接続文字列()
            .XmlCSV_READ_PATH = "" : .XmlCSV_READ_PATHLast = "" : .XmlCSV_READ_Last = "0"
            ' CSV and PDF output both go to the temp folder.
            .XmlCSV_WRITE_PATH = Path.GetTempPath() : .XmlCSV_WRITE_PATHLast = "" : .XmlCSV_WRITE_Last = "0"
            .XmlEXCEL_PATH = "" : .XmlPDF_PATH = Path.GetTempPath() : .XmlLOG_PATH = "" : .XmlLOG = "0"
            .Xml端末Level = "1" : .Xml担当Level = "1" : .XmlメンテMode = "0" : .Xml実行チェック = "0"
            .XmlSuperPassWord = "0" : .XmlPrintNo = "0" : .Xml検索 = "0" : .Xml処理店舗 = "99999"
            .Xmlプリンター = "" : .Xml週開始曜日 = "0" : .Xml下代表示 = "0" : .XmlTotalPage = "0"
        End With
        ' act変更 runs after the defaults are set, so a caller can override any field before the
        ' file is written.
        If act変更 IsNot Nothing Then act変更(udt)
        ' The INI folder is created if missing. False makes the writer replace an existing file
        ' rather than append to it.
        Directory.CreateDirectory(Path.GetDirectoryName(gstr初期設定File))
        Using sw As New StreamWriter(gstr初期設定File, False, Shift_JIS)
            serializer.Serialize(sw, udt)
        End Using
        Return udt
    End Function

    Public Function Fnc初期設定読込() As Xml初期設定Data
        Using sr As New StreamReader(gstr初期設定File, Shift_JIS)
            Return CType(New XmlSerializer(GetType(Xml初期設定Data)).Deserialize(sr), Xml初期設定Data)
        End Using
    End Function

    'Mono のメッセージボックスの文言
    Public Function Fncメッセージ文言(ByVal frm As Form) As String
        ' Reflection reads the non-public msgbox_text field of the form. If that field is absent,
        ' GetField gives Nothing and the call throws.
        Return CStr(frm.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm))
    End Function

    '共通変数を起動前の状態に戻す（FormClosed で Nothing になるため）
    Public Sub sub共通変数初期化()
        ' Called on the program thread just before Main, so each run gets new global objects and
        ' forms, created on the thread that will show them.
        gobjCommDB = New ClsCommDB : gobjTenpo = New ClsTenpo : gobjBumon = New ClsBumon
        gobjTanto = New ClsTanto : gobjSystm = New ClsSystm : gobjSyohn = New ClsSyohn
        gobjEigyo = New ClsEigyo : gobjSname = New ClsSname : gobj日付管理 = New Cls日付管理
        gFrmプリント範囲 = New Frmプリント範囲 : gFrm集計明細 = New Frm集計明細 : gFrmMs_Get = New FrmMs_Get
        mcnnMate = New NpgsqlConnection
        ' ReDim replaces each array with a new, empty one. For example, gudt項目Data(23) has 24
        ' slots, 0 to 23.
        ReDim gudt項目Data(23), gudtCommandData(5), gudtチェックボックス項目Data(2), gudtラジオボックス項目Data(3), gudt帳票ヘッダー項目Data(4), gMonth(12)
        gdtbMain = New DataTable : gdtbTenpoTotal = New DataTable : gdtbBumon_Sub = New DataTable
    End Sub
End Module

''' <summary>
''' プログラムを別スレッドで起動し、利用者と同じ操作（キー、入力、保存ダイアログ、メッセージ）を行う
''' </summary>
Public Class 画面操作
    Implements IDisposable

    ''' <summary>
    ''' The thread that runs the whole program and its message loop.
    ''' </summary>
    Private mthd As Thread
    Private mctl As Control                 'UI スレッドへの呼出し用
    ''' <summary>
    ''' Set once mctl and the globals are ready. The constructor waits on it before any UI call.
    ''' </summary>
    Private mevt As New ManualResetEvent(False)
    Public mex As Exception                 'プログラムが投げた例外
    Public mstrCommand As String

    Public Sub New(Optional ByVal blnDialog待ち As Boolean = True)
        mthd = New Thread(Sub()
                              Try
                                  Try
                                      ' The mode can be set only before the process creates its
                                      ' first window, so later runs in the same test process get
                                      ' InvalidOperationException, which is ignored.
                                      Application.SetUnhandledExceptionMode(UnhandledExceptionMode.ThrowException)
                                  Catch ex As InvalidOperationException
                                  End Try
                                  'Mono は画面処理中の例外を表示するだけなので、ここで受け取る
                                  AddHandler Application.ThreadException, AddressOf subUI例外
                                  ' Creating the control and reading Handle forces its window
                                  ' handle, which BeginInvoke needs before it can post to this
                                  ' thread.
                                  mctl = New Control
                                  mctl.CreateControl()
                                  Dim h = mctl.Handle
                                  sub共通変数初期化()
                                  mevt.Set()
                                  ' Main returns when the program closes. An exception that
                                  ' escapes it is kept in mex for sub終了 to report.
                                  mFrmBRITENO.Main()
                              Catch ex As Exception
                                  mex = ex
                              Finally
                                  ' Detaching the handler keeps a later run's exceptions from
                                  ' landing in this instance.
                                  RemoveHandler Application.ThreadException, AddressOf subUI例外
                              End Try
                          End Sub)
        ' WinForms dialogs need a single-threaded apartment. As a background thread, it cannot
        ' keep the test process alive if the program hangs.
        mthd.SetApartmentState(ApartmentState.STA)
        mthd.IsBackground = True
        mthd.Start()
        mevt.WaitOne()
        ' By default the constructor returns only once the プリント範囲 screen is visible, and fails
        ' after 60 seconds.
        If blnDialog待ち Then Assert.True(Fnc待ち(Function() gFrmプリント範囲 IsNot Nothing AndAlso gFrmプリント範囲.Visible), "プリント範囲画面が開きません")
    End Sub

    Private Sub subUI例外(ByVal sender As Object, ByVal e As ThreadExceptionEventArgs)
        ' Only the first exception is kept.
        If mex Is Nothing Then mex = e.Exception
    End Sub

    Public ReadOnly Property 終了済み As Boolean
        Get
            Return Not mthd.IsAlive
        End Get
    End Property

    ''' <summary>
    ''' Evaluates the condition on the UI thread every 100 ms until it holds or intSec seconds pass.
    ''' Once the program thread has ended, it evaluates once more, now on the test thread, and
    ''' returns that result without waiting out the time.
    ''' </summary>
    Public Function Fnc待ち(ByVal fnc As Func(Of Boolean), Optional ByVal intSec As Integer = 60) As Boolean
        Dim dtEnd As Date = Now.AddSeconds(intSec)
        While Now < dtEnd
            If 終了済み Then Return FncUI(fnc)
            If FncUI(fnc) Then Return True
            Thread.Sleep(100)
        End While
        Return False
    End Function

    'UI スレッドで実行して結果を返す
    Public Function FncUI(Of T)(ByVal fnc As Func(Of T)) As T
        ' Posts fnc to the program thread and waits in 100 ms steps. If the thread ends meanwhile,
        ' nothing will run the post, so fnc runs on the test thread instead.
        Dim ar As IAsyncResult = mctl.BeginInvoke(fnc)
        While Not ar.AsyncWaitHandle.WaitOne(100)
            If 終了済み Then Return fnc()
        End While
        Return CType(mctl.EndInvoke(ar), T)
    End Function

    'UI スレッドで実行（モーダル画面が開いても待たない）
    Public Sub subUI(ByVal act As Action)
        ' Posts without waiting for completion, so a click that opens a modal dialog does not
        ' block the test. The 200 ms pause gives the click time to start.
        mctl.BeginInvoke(act)
        Thread.Sleep(200)
    End Sub

    'ファンクションキー（13～24 は Shift）をパネルのボタンで押す（利用者と同じく画面が作業中になってから）
    Public Sub subキー(ByVal intKey As Integer)
        ' Keys 1 to 12 are the panel buttons as numbered and 13 to 24 their Shift versions, so 13
        ' is Shift+F1 and 17 is Shift+F5. Waiting for the screen to be active keeps a key from
        ' being pressed while another dialog is still in front.
        Assert.True(Fnc待ち(Function() Form.ActiveForm Is gFrmプリント範囲), "プリント範囲画面が作業中になりません")
        subUI(Sub() gFrmプリント範囲.CntFP.btnF(intKey).PerformClick())
    End Sub

    '開いている指定の型の画面（無ければ Nothing）
    Public Function Fnc画面(ByVal strType As String) As Form
        For Each frm As Form In Application.OpenForms
            ' Matches the type name only, without its namespace, and skips hidden forms. It reads
            ' Application.OpenForms, so tests call it through FncUI.
            If frm.GetType().Name = strType AndAlso frm.Visible Then Return frm
        Next
        Return Nothing
    End Function

    Private Function Fnc子(Of T As Control)(ByVal ctl As Control) As IEnumerable(Of T)
        ' Collects matches depth first through every level of nested controls, leaving out ctl
        ' itself.
        Dim lst As New List(Of T)
        For Each c As Control In ctl.Controls
            If TypeOf c Is T Then lst.Add(CType(c, T))
            lst.AddRange(Fnc子(Of T)(c))
        Next
        Return lst
    End Function

    '指定の型の画面が開いて作業中（アクティブ）になるのを待つ
    Public Function Fnc画面待ち(ByVal strType As String) As Form
        Dim frm As Form = Nothing
        Assert.True(Fnc待ち(Function()
                                frm = Fnc画面(strType)
                                ' The form must be both found and active, so a dialog that is
                                ' still opening is not used yet.
                                Return frm IsNot Nothing AndAlso Form.ActiveForm Is frm
                            End Function), strType & " が開きません")
        Return frm
    End Function

    '画面の子コントロールを名前で探してクリックする
    Public Sub subクリック(ByVal frm As Form, ByVal strName As String)
        ' Controls.Find searches all nested children and the first match is taken. The late-bound
        ' call works for any control with PerformClick, such as buttons and radio buttons.
        subUI(Sub() CObj(frm.Controls.Find(strName, True)(0)).PerformClick())
    End Sub

    'メッセージボックスを待ち、文言を返して閉じる
    Public Function Fncメッセージ() As String
        Dim frm As Form = Fnc画面待ち("MessageBoxForm")
        Return FncUI(Function()
                         ' The text is read before Close, while the form is still intact.
                         Dim str As String = Fncメッセージ文言(frm)
                         frm.Close()
                         Return str
                     End Function)
    End Function

    '保存ダイアログにファイル名を入れて保存する（Nothing なら取消し）
    Public Sub sub保存(ByVal strFile As String)
        Dim frm As Form = Fnc画面待ち("DialogForm")
        subUI(Sub()
                  Dim btn As Button
                  If strFile Is Nothing Then
                      ' Buttons are found by caption, with the & mnemonic marker removed.
                      btn = Fnc子(Of Button)(frm).First(Function(b) b.Text.Replace("&", "") = "Cancel")
                  Else
                      ' The file name box is the plain ComboBox with an editable drop-down. The
                      ' GetType Is check excludes subclasses.
                      Fnc子(Of ComboBox)(frm).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = strFile
                      btn = Fnc子(Of Button)(frm).First(Function(b) b.Text.Replace("&", "") = "Save")
                  End If
                  btn.PerformClick()
              End Sub)
    End Sub

    'パネルのメッセージ行
    Public Function Fncパネル文言() As String
        Return FncUI(Function() gFrmプリント範囲.CntFP.mcntFPstrMsg)
    End Function

    'F1 終了でプログラムを閉じる
    Public Sub sub終了()
        ' F1 is sent only while the program still runs. After the join, any exception the program
        ' raised fails the test even when all asserts passed.
        If Not 終了済み Then subキー(1)
        Assert.True(mthd.Join(60000), "プログラムが終了しません")
        If mex IsNot Nothing Then Throw New Exception("プログラムの例外", mex)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Reached with the program still running when a test failed before sub終了. Forms are closed
        ' on the program's thread from a copied list, since closing changes OpenForms, and any
        ' errors are ignored.
        If mthd.IsAlive Then
            Try
                mctl.Invoke(Sub()
                                For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
                                    frm.Close()
                                Next
                            End Sub)
            Catch
            End Try
            mthd.Join(10000)
        End If
    End Sub
End Class
