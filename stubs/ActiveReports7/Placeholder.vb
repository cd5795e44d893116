Namespace GrapeCity.ActiveReports
    Public Class SectionReport
    End Class
End Namespace
Namespace GrapeCity.ActiveReports.SectionReportModel
    Public Class Detail
    End Class
End Namespace
Namespace GrapeCity.ActiveReports.Viewer.Win.v7
    Public Class Viewer
        Inherits Control
    End Class
End Namespace
Namespace GrapeCity.ActiveReports.Export.Pdf.v7
    Public Class PdfExport
    End Class
End Namespace
