' 仮: 範囲画面の担当が置き換える
Namespace Frmプリント範囲
    Public Class mFrmプリント範囲
        Inherits Form
        Public Structure 項目
            Public mintFlag As Integer
        End Structure
        Public Structure チェックボックス項目
            Public mintFlag As Integer
        End Structure
        Public Structure Command項目
            Public mintFlag As Integer
        End Structure
    End Class
End Namespace
