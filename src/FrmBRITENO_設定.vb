Public Class FrmBRITENO_設定
    Inherits System.Windows.Forms.Form
End Class
