' 代替部品: 各マスタクラス (clsTENPO … clsCLASS) と宣言だけ使われる部品 (cls共通.mFrmPassWord, cls画面.mcls画面,
' frmMASTER_GET.mfrmMASTER_GET, NnsTextBox.NnsTextBox) の代わり。プログラムが使うのは接続と共通クラスの受渡しのみ。
Imports Oracle.DataAccess.Client

Namespace clsTENPO
    Public Class mclsTENPO
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace
Namespace clsDBNRI
    Public Class mclsDBNRI
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace
Namespace clsBUNRI
    Public Class mclsBUNRI
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace
Namespace clsBUMON
    Public Class mclsBUMON
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace
Namespace clsREGMF
    Public Class mclsREGMF
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace
Namespace clsTANTO
    Public Class mclsTANTO
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace
Namespace clsSIIRE
    Public Class mclsSIIRE
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace
Namespace clsMAKER
    Public Class mclsMAKER
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace
Namespace clsSYOHN
    Public Class mclsSYOHN
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mintSyohnTenpoLock As Integer          '商品選択の店舗ロック (SNAME 999-40)
    End Class
End Namespace
Namespace clsCLASS
    Public Class mclsCLASS
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace
Namespace cls共通
    Public Class mFrmPassWord
    End Class
End Namespace
Namespace cls画面
    Public Class mcls画面
    End Class
End Namespace
Namespace frmMASTER_GET
    Public Class mfrmMASTER_GET
        Public mcnnMate As OracleConnection
    End Class
End Namespace
Namespace NnsTextBox
    Public Class NnsTextBox
        Inherits TextBox
    End Class
End Namespace
