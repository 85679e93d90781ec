' 仮: 範囲画面の担当が置き換える
Namespace cntFkeyPanel
    Public Class cntFkeyPanel
        Inherits UserControl
    End Class
End Namespace
