' 仮: 分析画面の担当が置き換える
Namespace Global.Namespace_frmH2507MT_NS_FORM
    Public Class FrmH2507MT_Next
        Inherits Form
    End Class
End Namespace
