' 代替: GrapeCity ActiveReports 7 の SectionReportModel（ページヘッダー・明細セクション・テキストボックス）
Namespace GrapeCity.ActiveReports.SectionReportModel

    ''' <summary>セクション（位置・大きさはインチ）。描画の前に Format を起こす</summary>
    Public MustInherit Class Section
        Public Height As Single
        Public ReadOnly Controls As New List(Of TextBox)
        Public Event Format(ByVal sender As Object, ByVal e As EventArgs)

        Friend Function Render(ByVal g As Graphics, ByVal sngX As Single, ByVal sngY As Single, ByVal row As DataRow) As Single
            If row IsNot Nothing Then
                For Each txt As TextBox In Controls
                    If txt.DataField <> "" Then txt.Text = Convert.ToString(row(txt.DataField))
                Next
            End If
            RaiseEvent Format(Me, EventArgs.Empty)
            For Each txt As TextBox In Controls
                ' Text never wraps here, whereas ActiveReports text boxes wrap by default.
                Using sf As New StringFormat With {.Alignment = txt.Alignment, .LineAlignment = StringAlignment.Center,
                                                   .FormatFlags = StringFormatFlags.NoWrap}
                    g.DrawString(txt.Text, txt.Font, Brushes.Black,
                                 New RectangleF((sngX + txt.Left) * g.DpiX, (sngY + txt.Top) * g.DpiY, txt.Width * g.DpiX, txt.Height * g.DpiY), sf)
                End Using
            Next
            Return sngY + Height
        End Function
    End Class

    Public Class PageHeader
        Inherits Section
    End Class

    Public Class Detail
        Inherits Section
    End Class

    Public Class TextBox
        Public Left, Top, Width, Height As Single
        Public Text As String = ""
        Public DataField As String = ""
        Public Alignment As StringAlignment = StringAlignment.Near
        Public Font As New Font("IPAGothic", 8.0F)
    End Class

End Namespace
