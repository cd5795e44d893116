' 代替: GrapeCity ActiveReports 7 の Viewer（描画済みページを縦に並べて表示）
Namespace GrapeCity.ActiveReports.Viewer.Win.v7

    Public Class Viewer
        Inherits Panel

        Private mdoc As SectionDocument

        Public Sub New()
            AutoScroll = True
            BackColor = Color.DimGray
        End Sub

        Public Property Document As SectionDocument
            Get
                Return mdoc
            End Get
            Set(ByVal value As SectionDocument)
                mdoc = value
                Controls.Clear()
                Dim intY As Integer = 8
                ' Pages show as fixed half-size pictures, without the toolbar or zoom of the
                ' ActiveReports viewer.
                For Each img As Image In mdoc.Pages
                    '画面に収まるよう 1/2 に縮小
                    Dim pic As New PictureBox With {.Image = img, .SizeMode = PictureBoxSizeMode.Zoom,
                                                    .Size = New Size(img.Width \ 2, img.Height \ 2), .Location = New Point(8, intY)}
                    Controls.Add(pic)
                    intY += pic.Height + 8
                Next
            End Set
        End Property
    End Class

End Namespace
