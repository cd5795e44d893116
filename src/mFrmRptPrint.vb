Public Class mFrmRptPrint
    Inherits System.Windows.Forms.Form
End Class
