' 代替: メーカー共通ライブラリの自由選択画面（店舗・部門・仕入先・メーカー・季節のチェックリスト）
Public Structure 選択Data
    Public intCd As Integer
    Public blnTSEL As Boolean
    Public blnBSEL As Boolean
    Public blnSEL As Boolean
End Structure

Public Class Frm店舗選択
    Inherits Form
    Public mintTenpo_Max As Integer
    Public mudtTENPO_SET() As 選択Data
End Class

Public Class Frm部門選択
    Inherits Form
    Public mintBumon_Max As Integer
    Public mudtBUMON_SET() As 選択Data
End Class

Public Class Frm仕入選択
    Inherits Form
    Public mintSiire_Max As Integer
    Public mudtSiire_SET() As 選択Data
End Class

Public Class Frmメーカー選択
    Inherits Form
    Public mintmaker_Max As Integer
    Public mudtmaker_SET() As 選択Data
End Class

Public Class Frm季節選択
    Inherits Form
    Public mintKisetu_Max As Integer
    Public mudtKISETU_SET() As 選択Data
End Class
