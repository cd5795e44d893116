Imports GrapeCity.ActiveReports.Viewer.Win.v7
Imports GrapeCity.ActiveReports.Export.Pdf.v7

''' <summary>
''' 帳票出力画面：gintPrintType 1 プレビュー、2 即印字（ダイアログなし、印字後に閉じる）、3 ＰＤＦ書出し後プレビュー
''' </summary>
Public Class mFrmRptPrint
    Inherits System.Windows.Forms.Form

    Friend WithEvents Viewer1 As New Viewer With {.Dock = DockStyle.Fill}

    Public Sub New()
        Me.Text = gHeaderTitle
        Me.Size = New Size(1000, 700)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Controls.Add(Viewer1)
    End Sub

    Private Sub mFrmRptPrint_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim rpt As New rptBRITENO

        ' Run must come before the Select: it raises ReportStart, which builds the print rows, and
        ' renders the pages that printing, the PDF and the viewer all read.
        rpt.Run()
        Select Case gintPrintType
            Case 2      '即印字
                rpt.Document.Printer.PrinterName = Trim(gstrPrinterNm)
                rpt.Document.Print(False, False)
                ' If the form was shown with ShowDialog, this closes it once Load ends, and Exit
                ' Sub leaves the viewer empty.
                Me.DialogResult = DialogResult.OK       '作業中の画面でなくても閉じる
                Exit Sub
            Case 3      'ＰＤＦ
                Dim pdf As New PdfExport
                ' Writes to the file name last chosen through gobjCommDB, then falls through to
                ' the preview, as type 1 does.
                pdf.Export(rpt.Document, gobjCommDB.mstrCSV_Write_File_Name)
        End Select
        Viewer1.Document = rpt.Document
    End Sub

End Class
