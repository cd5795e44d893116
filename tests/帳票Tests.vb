Imports GrapeCity.ActiveReports.SectionReportModel
Imports GrapeCity.ActiveReports.Viewer.Win.v7
Imports PdfSharp.Pdf.IO

''' <summary>
''' 帳票: F5 表示、F6 即印字、F7 ＰＤＦ、店舗合計ブロック
''' </summary>
<Collection("画面")>
Public Class 帳票Tests

    ''' <summary>
    ''' This month as a yyyyMM integer. Times 100 plus 1 gives the yyyyMMdd integer of the month's
    ''' first day, which is the form of hizuke passed to urtzm.
    ''' </summary>
    Private ReadOnly mintMonth As Integer = CInt(Format(Now, "yyyyMM"))

    Public Sub New()
        subDB初期化()
        Fnc初期設定作成()
        File.Delete(gstr画面定義File)
        '今月：店舗1 部門10・20、店舗2 部門10（売上、原価、仕入、客数）
        sub売上追加(mintMonth * 100 + 1, 1, 10, 1500, 1000, 0, 30)
        sub売上追加(mintMonth * 100 + 1, 1, 20, 2500, 2000, 0, 20)
        sub売上追加(mintMonth * 100 + 1, 2, 10, 800, 500, 0, 10)
    End Sub

    'データから決まるページ数：gdtbMain の行と店舗ごとの店舗合計、１ページ３ブロック
    Private Function Fncページ数() As Integer
        ' Each row of gdtbMain is one block, and each distinct TENPO adds one 店舗合計 block. With
        ' three rows over two stores that makes 5 blocks, and (5 + 2) \ 3 rounds up to 2 pages. It
        ' reads the table the program fills, so it is called only after the preview or print has
        ' run.
        Dim intBlock As Integer = gdtbMain.Rows.Count + gdtbMain.Rows.Cast(Of DataRow)().Select(Function(r) CInt(r("TENPO"))).Distinct().Count()
        Return (intBlock + 2) \ 3
    End Function

    'プレビュー画面が作業中になるのを待ち、そのビューアを返す
    Private Function Fncビューア(ByVal ui As 画面操作) As Viewer
        ' Waits until the preview form is active, then until its viewer has a document, since the
        ' document can arrive after the form shows.
        Dim vw As Viewer = ui.Fnc画面待ち("mFrmRptPrint").Controls.OfType(Of Viewer)().First()
        Assert.True(ui.Fnc待ち(Function() vw.Document IsNot Nothing), "プレビューが開きません")
        Return vw
    End Function

    Private Function FncPDFページ数(ByVal strFile As String) As Integer
        ' Opening a PDF that is still being written throws. The F6 loop catches that and tries
        ' again.
        Return PdfReader.Open(strFile, PdfDocumentOpenMode.Import).PageCount
    End Function

    <Fact>
    Public Sub F5_表示_データから作ったページをプレビューする()
        Using ui As New 画面操作
            ui.subキー(5)
            Dim vw As Viewer = Fncビューア(ui)
            ui.FncUI(Function()
                         ' The viewer is expected to hold one child control per page.
                         Assert.Equal(Fncページ数(), vw.Document.Pages.Count)
                         Assert.Equal(vw.Document.Pages.Count, vw.Controls.Count)
                         ' The preview is closed first because sub終了 sends F1 only once the 範囲
                         ' screen is active again.
                         vw.FindForm().Close()
                         Return True
                     End Function)
            ui.sub終了()
        End Using
    End Sub

    <Fact>
    Public Sub F6_即印字_既定のプリンターへダイアログなしで印字する()
        'CUPS-PDF（tools/cups.sh の PDF プリンター）の出力先：/etc/cups/cups-pdf.conf の Out ＝ ${HOME}/PDF
        Dim strDir As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")
        ' One second of slack lets a PDF stamped in the same second as the start still count.
        Dim dtStart As Date = Now.AddSeconds(-1)
        Dim strMsg25 As String = CStr(FncSQL("SELECT msg_1 FROM msg WHERE msg_no = 25"))
        Using ui As New 画面操作
            ui.subキー(6)
            ' Message 25 from the msg table appearing on the panel marks the end of printing. No
            ' preview form may be open.
            Assert.True(ui.Fnc待ち(Function() gFrmプリント範囲.CntFP.mcntFPstrMsg = strMsg25), "印字が終わりません")
            Assert.False(ui.FncUI(Function() Application.OpenForms.OfType(Of mFrmRptPrint)().Any()))
            Dim intPages As Integer = ui.FncUI(Function() Fncページ数())
            '印字ジョブが PDF になるのを待つ
            Dim intPDF As Integer = 0
            Dim dtEnd As Date = Now.AddSeconds(60)
            ' Polls every half second, for up to 60 seconds, until a PDF newer than the start has
            ' the expected page count. A missing output folder counts as no files.
            While intPDF <> intPages AndAlso Now < dtEnd
                Threading.Thread.Sleep(500)
                For Each strFile As String In If(Directory.Exists(strDir), Directory.GetFiles(strDir, "*.pdf"), {})
                    If File.GetLastWriteTime(strFile) >= dtStart Then
                        Try
                            intPDF = FncPDFページ数(strFile)
                        Catch ex As Exception            '書込み中
                        End Try
                    End If
                Next
            End While
            Assert.Equal(intPages, intPDF)
            ui.sub終了()
        End Using
    End Sub

    <Fact>
    Public Sub F7_ＰＤＦ_選んだファイルへ書出してからプレビューする()
        ' The target is deleted first, so a file from an earlier run cannot satisfy the page
        ' check.
        Dim strFile As String = Path.Combine(Path.GetTempPath(), "帳票試験.PDF")
        File.Delete(strFile)
        Using ui As New 画面操作
            ui.subキー(7)
            ' F7 opens the save dialog, and the preview is looked for only after the dialog has
            ' been answered.
            ui.sub保存(strFile)
            Dim vw As Viewer = Fncビューア(ui)
            ui.FncUI(Function()
                         Assert.Equal(Fncページ数(), vw.Document.Pages.Count)
                         Assert.Equal(vw.Document.Pages.Count, FncPDFページ数(strFile))
                         vw.FindForm().Close()
                         Return True
                     End Function)
            ui.sub終了()
        End Using
    End Sub

    <Fact>
    Public Sub 店舗合計_店舗の行を合計し客数は店舗客数から印字する()
        Using ui As New 画面操作
            ui.subキー(5)
            Dim vw As Viewer = Fncビューア(ui)
            Dim lst As List(Of String()) = ui.FncUI(
                Function()
                    ' The preview is closed, then a new rptBRITENO is run on the UI thread so that
                    ' its detail section can be captured block by block.
                    vw.FindForm().Close()
                    ' intM is this month's position in gMonth. It picks both the K_KYAKU_ column
                    ' (two digits, so 3 gives K_KYAKU_03) and how far past each label the month
                    ' value sits.
                    Dim intM As Integer = Array.FindIndex(gMonth, Function(m) m.intMonth = mintMonth)
                    '店舗客数（gdtbTenpoTotal）だけを変え、部門行の客数の合計（50）と区別する
                    gdtbTenpoTotal.Rows.Find(1)("K_KYAKU_" & Format(intM, "00")) = 44
                    Dim rpt As New rptBRITENO
                    Dim det As Section = rpt.Sections.OfType(Of Detail)().First()
                    Dim lstRec As New List(Of String())
                    ' Each Format of the detail section records the text of all its controls,
                    ' giving one array per printed block.
                    AddHandler det.Format, Sub() lstRec.Add(det.Controls.Select(Function(t) t.Text).ToArray())
                    rpt.Run()
                    '各ブロック：店舗, 店舗名, 部門, 部門名, 今月の 売上実績, 客数実績, 粗利実績
                    Return lstRec.Select(Function(a) {a(0), a(1), a(2), a(3),
                                                       a(Array.IndexOf(a, "売上実績") + intM),
                                                       a(Array.IndexOf(a, "客数実績") + intM),
                                                       a(Array.IndexOf(a, "粗利実績") + intM)}).ToList()
                End Function)
            Assert.Equal({"1", "本店", "10", "食品", "1500", "30", "500"}, lst(0))
            Assert.Equal({"1", "本店", "20", "衣料", "2500", "20", "500"}, lst(1))
            ' The 店舗合計 block has an empty 部門. It sums 1500 + 2500 = 4000 and 500 + 500 = 1000, but
            ' prints 44 from gdtbTenpoTotal, not the row sum of 50.
            Assert.Equal({"1", "本店", "", "店舗合計", "4000", "44", "1000"}, lst(2))
            ' For 店舗 2 the total block is chosen as the one with 店舗 "2" and no 部門.
            Assert.Equal({"2", "駅前店", "", "店舗合計", "800", "10", "300"}, lst.First(Function(a) a(0) = "2" And a(2) = ""))
            ui.sub終了()
        End Using
    End Sub

End Class
