' 仮: データ層の担当が置き換える
Namespace Oracle.DataAccess.Client
    Public Class OracleConnection
    End Class
End Namespace
