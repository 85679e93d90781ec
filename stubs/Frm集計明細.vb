' 仮: 集計エンジンの担当が置き換える
Namespace Frm集計明細
    Public Class mFrm集計明細
        Inherits Form
        Public Structure 基本項目
            Public blnWhereFlag As Boolean
        End Structure
        Public Structure 明細項目
            Public blnGetFlag As Boolean
        End Structure
        Public Structure 取得項目
            Public blnGetFlag As Boolean
        End Structure
        Public Structure ソート項目
            Public x As Integer
        End Structure
    End Class
End Namespace
