Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.SectionReportModel

''' <summary>
''' 部門年間実績表（A4横）。明細は gdtbMain の行ごとに１ブロック、店舗が変わる所に店舗合計ブロック
''' </summary>
Public Class rptBRITENO
    Inherits SectionReport

    ''' <summary>
    ''' Layout is in inches. With these widths the value grid ends at 0.8 + 13 × 0.775 = 10.875.
    ''' </summary>
    Private Const c行高 As Single = 0.12F
    Private Const c名称幅 As Single = 0.8F
    Private Const c期間幅 As Single = 0.775F

    Private WithEvents PageHeader As New PageHeader
    Private WithEvents Detail As New Detail
    Private txtPage As TextBox
    Private txt店舗名 As TextBox
    Private txt部門 As TextBox
    Private txt部門名 As TextBox
    ''' <summary>
    ''' Created once in New and overwritten for every detail block in Detail_Format; index 0 in each
    ''' dimension stays Nothing.
    ''' </summary>
    Private txt明細(14, 13) As TextBox          '行（1～14）× 期間（1～12、13 小計）
    Private mdtb印字 As DataTable

    ''' <summary>
    ''' Reads gstrPGMID, gHeaderTitle, gudt帳票ヘッダー項目Data and gMonth while building, so all of them
    ''' must be filled before the report is created.
    ''' </summary>
    Public Sub New()
        Dim i As Integer
        Dim j As Integer

        PageSettings.Orientation = PageOrientation.Landscape

        'ページヘッダー
        With PageHeader
            .Height = 0.75F
            subTxt(.Controls, 0, 0, 1.5F, 0.3F, gstrPGMID)
            subTxt(.Controls, 2.5F, 0, 5.9F, 0.3F, gHeaderTitle, StringAlignment.Center, 14)
            ' The timestamp is taken once, at construction, and repeated on every page.
            subTxt(.Controls, 8.0F, 0, 2.0F, 0.3F, Format(Now, "yyyy/MM/dd HH:mm"), StringAlignment.Far)
            txtPage = subTxt(.Controls, 10.0F, 0, 0.89F, 0.3F, "", StringAlignment.Far)
            With gudt帳票ヘッダー項目Data(2)
                subTxt(PageHeader.Controls, 0, 0.4F, 0.6F, c行高, .mstrHeaderNm1)
                subTxt(PageHeader.Controls, 0.6F, 0.4F, 2.0F, c行高, .mstrHeaderNm2)
                subTxt(PageHeader.Controls, 2.7F, 0.4F, 0.6F, c行高, .mstrHeaderNm3)
                subTxt(PageHeader.Controls, 3.3F, 0.4F, 2.0F, c行高, .mstrHeaderNm4)
            End With
            ' Column j starts at 0.8 + (j − 1) × 0.775, so column 13, the subtotal, starts at
            ' 10.1. Columns 1 to 12 are headed yyyy/MM from gMonth.
            For j = 1 To 13
                subTxt(.Controls, c名称幅 + (j - 1) * c期間幅, 0.58F, c期間幅, c行高,
                       If(j = 13, "小計", Format(gMonth(j).intMonth \ 100, "0000") & "/" & Format(gMonth(j).intMonth Mod 100, "00")),
                       StringAlignment.Far)
            Next
        End With

        '明細（店舗・部門の行、項目名×期間の14行）
        With Detail
            ' One store/department line, fourteen value lines and a 0.1 gap: 15 × 0.12 + 0.1 = 1.9
            ' inches per block.
            .Height = 15 * c行高 + 0.1F
            ' This is the only bound box: the store code comes from the record's TENPO column,
            ' while the other texts are set in Detail_Format.
            subTxt(.Controls, 0, 0, 0.6F, c行高, "").DataField = "TENPO"
            txt店舗名 = subTxt(.Controls, 0.6F, 0, 2.0F, c行高, "")
            txt部門 = subTxt(.Controls, 2.7F, 0, 0.6F, c行高, "")
            txt部門名 = subTxt(.Controls, 3.3F, 0, 2.0F, c行高, "")
            With gudt帳票ヘッダー項目Data(1)
                Dim str項目名() As String = {"", .mstrHeaderNm1, .mstrHeaderNm2, .mstrHeaderNm3, .mstrHeaderNm4, .mstrHeaderNm5,
                                             .mstrHeaderNm6, .mstrHeaderNm7, .mstrHeaderNm8, .mstrHeaderNm9, .mstrHeaderNm10,
                                             .mstrHeaderNm11, .mstrHeaderNm12, .mstrHeaderNm13, .mstrHeaderNm14}
                For i = 1 To 14
                    subTxt(Detail.Controls, 0.1F, i * c行高, c名称幅 - 0.1F, c行高, str項目名(i))
                    For j = 1 To 13
                        txt明細(i, j) = subTxt(Detail.Controls, c名称幅 + (j - 1) * c期間幅, i * c行高, c期間幅, c行高, "", StringAlignment.Far)
                    Next
                Next
            End With
        End With
        Sections.Add(PageHeader)
        Sections.Add(Detail)
    End Sub

    ''' <summary>
    ''' Adds a text box at (sngX, sngY) inches to the given control list and returns it, so callers
    ''' can keep it and update its text later.
    ''' </summary>
    Private Function subTxt(ByVal lst As List(Of TextBox), ByVal sngX As Single, ByVal sngY As Single, ByVal sngW As Single, ByVal sngH As Single,
                            ByVal strText As String, Optional ByVal intAlign As StringAlignment = StringAlignment.Near,
                            Optional ByVal sngSize As Single = 6.5F) As TextBox
        Dim txt As New TextBox With {.Left = sngX, .Top = sngY, .Width = sngW, .Height = sngH, .Text = strText,
                                     .Alignment = intAlign, .Font = New Font("IPAGothic", sngSize)}
        lst.Add(txt)
        Return txt
    End Function

    ''' <summary>
    ''' 印字データ作成：gdtbMain の行を順に写し、店舗の最後の行の後に店舗合計行（GOKEI）を加える
    ''' </summary>
    Private Sub rptBRITENO_ReportStart(ByVal sender As Object, ByVal e As EventArgs) Handles Me.ReportStart
        ' gdtbMain must be ordered by store, because a total is emitted whenever TENPO changes.
        ' For example, rows (1,10), (1,20), (2,10) become (1,10), (1,20), total 1, (2,10), total
        ' 2.
        Dim rowGokei As DataRow = Nothing

        ' Clearing a key copied from gdtbMain keeps the added total rows from being checked
        ' against it.
        mdtb印字 = gdtbMain.Clone()
        mdtb印字.PrimaryKey = Nothing
        ' Imported detail rows have no GOKEI value of their own, so they take the default False.
        mdtb印字.Columns.Add("GOKEI", GetType(Boolean)).DefaultValue = False

        For Each row As DataRow In gdtbMain.Rows
            If rowGokei IsNot Nothing AndAlso CInt(rowGokei("TENPO")) <> CInt(row("TENPO")) Then
                Call sub店舗合計_客数(rowGokei)
                mdtb印字.Rows.Add(rowGokei)
                rowGokei = Nothing
            End If
            mdtb印字.ImportRow(row)
            If rowGokei Is Nothing Then
                ' NewRow starts each Decimal column at the DefaultValue that Clone carried over;
                ' that default must be non-null, such as 0, or CDec below throws.
                rowGokei = mdtb印字.NewRow()
                rowGokei("TENPO") = row("TENPO")
                rowGokei("BUMON") = 0
                rowGokei("GOKEI") = True
            End If
            '店舗合計に加算
            For Each col As DataColumn In gdtbMain.Columns
                ' Only Decimal columns are summed, so TENPO, BUMON and GOKEI are left alone; any
                ' customer-count sums are then replaced in sub店舗合計_客数.
                If col.DataType Is GetType(Decimal) Then
                    rowGokei(col.ColumnName) = CDec(rowGokei(col.ColumnName)) + CDec(row(col.ColumnName))
                End If
            Next
        Next
        ' Flushes the last store, which no later row triggers; an empty gdtbMain produces no
        ' total.
        If rowGokei IsNot Nothing Then
            Call sub店舗合計_客数(rowGokei)
            mdtb印字.Rows.Add(rowGokei)
        End If

        DataSource = mdtb印字
    End Sub

    '店舗合計の客数は gdtbTenpoTotal の店舗の客数（なければ 0）
    Private Sub sub店舗合計_客数(ByVal rowGokei As DataRow)
        ' Rows.Find searches the primary key of gdtbTenpoTotal and returns Nothing when the store
        ' is absent, which writes zeros.
        Dim rowTenpo As DataRow = gdtbTenpoTotal.Rows.Find(rowGokei("TENPO"))
        Dim strP As String

        For j As Integer = 1 To 13
            ' j = 1 gives "01" and j = 13 gives "13", naming the columns K_KYAKU_01 to K_KYAKU_13.
            strP = Format(j, "00")
            If rowTenpo Is Nothing Then
                rowGokei("K_KYAKU_" & strP) = 0
                rowGokei("K_ZKYAKU_" & strP) = 0
            Else
                rowGokei("K_KYAKU_" & strP) = rowTenpo("K_KYAKU_" & strP)
                rowGokei("K_ZKYAKU_" & strP) = rowTenpo("K_ZKYAKU_" & strP)
            End If
        Next
    End Sub

    Private Sub PageHeader_Format(ByVal sender As Object, ByVal e As EventArgs) Handles PageHeader.Format
        txtPage.Text = "P." & PageNumber
    End Sub

    ''' <summary>
    ''' 明細ブロックの名称と数値（SubItem_Data_SET と同じ項目・書式・比率）
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As EventArgs) Handles Detail.Format
        ' Runs for each record just before its block is drawn; Fields reads that record's columns.
        Dim intTenpo As Integer = CInt(Fields("TENPO").Value)
        Dim strP As String
        Dim decU, decZU, decDkei, decZDkei As Decimal

        ' 99999 is the store code of the all-store rows made by ClsBumon.FncBUMON_DataTable_Get,
        ' which have no store name to look up.
        If intTenpo = 99999 Then
            txt店舗名.Text = gudt帳票ヘッダー項目Data(3).mstrHeaderNm1
        Else
            txt店舗名.Text = gFnc店舗名称取得(intTenpo)
        End If
        If CBool(Fields("GOKEI").Value) Then
            txt部門.Text = ""
            txt部門名.Text = gudt帳票ヘッダー項目Data(3).mstrHeaderNm2
        Else
            txt部門.Text = CStr(Fields("BUMON").Value)
            txt部門名.Text = gFnc部門名称取得(CInt(Fields("BUMON").Value))
        End If

        For j As Integer = 1 To 13
            strP = "_" & Format(j, "00")
            decU = Fnc値("U_URKEI" & strP)
            decZU = Fnc値("U_ZURKEI" & strP)
            ' "####0" prints a rounded whole number without separators; for example, 1234.6 gives
            ' "1235".
            txt明細(1, j).Text = Format(Fnc値("U_YOSAN" & strP), "####0")     '売上予算
            txt明細(2, j).Text = Format(decU, "####0")                          '売上実績
            txt明細(3, j).Text = Format(decZU, "####0")                         '昨年売上
            txt明細(4, j).Text = Fnc比率(decU, decZU)                           '売上昨対
            txt明細(5, j).Text = Format(Fnc値("S_YOSAN" & strP), "####0")     '仕入予算
            txt明細(6, j).Text = Format(Fnc値("S_DKEI" & strP), "####0")      '仕入実績
            txt明細(7, j).Text = Format(Fnc値("S_ZDKEI" & strP), "####0")     '昨年仕入
            txt明細(8, j).Text = Fnc比率(Fnc値("S_DKEI" & strP), Fnc値("S_ZDKEI" & strP))
            txt明細(9, j).Text = Format(Fnc値("K_KYAKU" & strP), "####0")     '客数実績
            txt明細(10, j).Text = Format(Fnc値("K_ZKYAKU" & strP), "####0")   '昨年客数
            txt明細(11, j).Text = Fnc比率(Fnc値("K_KYAKU" & strP), Fnc値("K_ZKYAKU" & strP))
            ' Gross profit is sales less U_DKEI; sales of 1000 and U_DKEI of 700 give 300.
            decDkei = decU - Fnc値("U_DKEI" & strP)                            '粗利実績
            decZDkei = decZU - Fnc値("U_ZDKEI" & strP)                         '昨年粗利
            txt明細(12, j).Text = Format(decDkei, "#0")
            txt明細(13, j).Text = Format(decZDkei, "#0")
            txt明細(14, j).Text = Fnc比率(decDkei, decZDkei)
        Next
    End Sub

    ''' <summary>
    ''' A DBNull field makes CDec throw, so every measure column of the print rows must hold a
    ''' value.
    ''' </summary>
    Private Function Fnc値(ByVal strName As String) As Decimal
        Return CDec(Fields(strName).Value)
    End Function

    'どちらかが 0 なら "0"、それ以外は 当年 / 前年 * 100
    Private Function Fnc比率(ByVal dec当年 As Decimal, ByVal dec前年 As Decimal) As String
        ' Non-zero values give a percentage to two places: 1100 against 1000 gives "110.00", and
        ' −50 against 100 gives "-50.00".
        If dec当年 = 0 Or dec前年 = 0 Then Return "0"
        Return Format(dec当年 / dec前年 * 100, "#0.00")
    End Function

End Class
