' 代替: GrapeCity ActiveReports 7 の SectionReport と SectionDocument（ページを画像に描画し、PrintDocument で印刷）
Imports System.Drawing.Printing
Imports GrapeCity.ActiveReports.SectionReportModel

Namespace GrapeCity.ActiveReports

    Public Enum PageOrientation
        Portrait
        Landscape
    End Enum

    Public Class PageSettings
        Public Orientation As PageOrientation = PageOrientation.Portrait
    End Class

    Public Class Field
        Public Value As Object
    End Class

    ''' <summary>セクションレポート（A4、余白0.4インチ、DataSource は DataTable）</summary>
    Public Class SectionReport
        Private Const cMargin As Single = 0.4F
        Private Const cDpi As Integer = 150

        Public ReadOnly Sections As New List(Of Section)
        Public ReadOnly PageSettings As New PageSettings
        Public ReadOnly Document As New SectionDocument
        Public DataSource As Object
        Public PageNumber As Integer
        Public Event ReportStart(ByVal sender As Object, ByVal e As EventArgs)
        Private mrowCurrent As DataRow

        '現在の明細行の項目
        Public ReadOnly Property Fields(ByVal strName As String) As Field
            Get
                Return New Field With {.Value = mrowCurrent(strName)}
            End Get
        End Property

        '全明細をページ画像に描画する
        Public Sub Run()
            RaiseEvent ReportStart(Me, EventArgs.Empty)
            ' Paper and margins are fixed here (A4, 0.4 inch); ActiveReports takes them from the
            ' report's PageSettings.
            Dim sngW As Single = 8.27F, sngH As Single = 11.69F
            If PageSettings.Orientation = PageOrientation.Landscape Then sngW = 11.69F : sngH = 8.27F
            Dim secHead As Section = Sections.OfType(Of PageHeader)().FirstOrDefault()
            Dim secDetail As Section = Sections.OfType(Of Detail)().First()
            Dim g As Graphics = Nothing
            Dim sngY As Single
            Document.Pages.Clear()
            PageNumber = 0
            For Each row As DataRow In CType(DataSource, DataTable).Rows
                mrowCurrent = row
                If g Is Nothing OrElse sngY + secDetail.Height > sngH - cMargin Then
                    '改ページ
                    If g IsNot Nothing Then g.Dispose()
                    Dim bmp As New Bitmap(CInt(sngW * cDpi), CInt(sngH * cDpi))
                    bmp.SetResolution(cDpi, cDpi)
                    g = Graphics.FromImage(bmp)
                    g.Clear(Color.White)
                    g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
                    Document.Pages.Add(bmp)
                    PageNumber = Document.Pages.Count
                    sngY = cMargin
                    If secHead IsNot Nothing Then sngY = secHead.Render(g, cMargin, sngY, Nothing)
                End If
                sngY = secDetail.Render(g, cMargin, sngY, row)
            Next
            If g IsNot Nothing Then g.Dispose()
            Document.mblnLandscape = (PageSettings.Orientation = PageOrientation.Landscape)
        End Sub
    End Class

    Public Class Printer
        Public PrinterName As String = ""
    End Class

    ''' <summary>描画済みページ（画像）と印刷</summary>
    Public Class SectionDocument
        Public ReadOnly Pages As New List(Of Image)
        Public ReadOnly Printer As New Printer
        Friend mblnLandscape As Boolean

        '全ページを印刷する（PrinterName 空は既定のプリンター。印刷ダイアログは呼出し元が使わないので出さない）
        Public Function Print(ByVal blnShowPrintDialog As Boolean, ByVal blnShowProgressDialog As Boolean) As Boolean
            Using pd As New PrintDocument
                If Printer.PrinterName <> "" Then pd.PrinterSettings.PrinterName = Printer.PrinterName
                '横向きは横長の用紙で指定（Mono では Landscape にすると２ページ目以降が回転する）
                If mblnLandscape Then pd.DefaultPageSettings.PaperSize = New PaperSize("A4横", 1169, 827)
                If Not blnShowProgressDialog Then pd.PrintController = New StandardPrintController
                Dim intPage As Integer = 0
                AddHandler pd.PrintPage,
                    Sub(sender As Object, e As PrintPageEventArgs)
                        e.Graphics.DrawImage(Pages(intPage), e.PageBounds)
                        intPage += 1
                        e.HasMorePages = intPage < Pages.Count
                    End Sub
                pd.Print()
            End Using
            Return True
        End Function
    End Class

End Namespace
