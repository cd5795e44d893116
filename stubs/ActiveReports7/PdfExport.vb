' 代替: GrapeCity ActiveReports 7 の PdfExport（各ページ画像を PDFsharp で PDF の1ページにする）
Imports System.IO
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

Namespace GrapeCity.ActiveReports.Export.Pdf.v7

    Public Class PdfExport
        Public Sub Export(ByVal document As SectionDocument, ByVal strFilePath As String)
            Using pdf As New PdfDocument
                ' Pages become raster images here, unlike ActiveReports, which exports selectable
                ' text.
                For Each img As Image In document.Pages
                    Dim page As PdfPage = pdf.AddPage()
                    page.Width = XUnit.FromInch(img.Width / img.HorizontalResolution)
                    page.Height = XUnit.FromInch(img.Height / img.VerticalResolution)
                    Using ms As New MemoryStream
                        img.Save(ms, Imaging.ImageFormat.Png)
                        ms.Position = 0
                        Using ximg As XImage = XImage.FromStream(ms), gfx As XGraphics = XGraphics.FromPdfPage(page)
                            gfx.DrawImage(ximg, 0, 0, page.Width.Point, page.Height.Point)
                        End Using
                    End Using
                Next
                pdf.Save(strFilePath)
            End Using
        End Sub
    End Class

End Namespace
