' 仮: 暦の担当が置き換える
Namespace cls共通
    Public Class mCls日付管理
    End Class
End Namespace
