' 代替部品: 品番マスタクラス (clsHINBAN.mclsHINBAN) と顧客マスタクラス (clsKMF.mclsKMF) の代わり。
' 代替データベースの HINBAN・KMF テーブルから名称を引く。
Imports Oracle.DataAccess.Client

Namespace clsHINBAN
    Public Class mclsHINBAN
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mintKAISYA As Integer
        Public mintMAKER As Integer
        Public mstrHINBAN As String = ""
        Public mstrHINBAN_NM As String = ""

        Public Function Fnc品番_Check() As Boolean
            Dim dtr As DataRow = mcnnMate.DataSet.Tables("HINBAN").AsEnumerable().FirstOrDefault(
                Function(r) CInt(r("KAISYA")) = mintKAISYA AndAlso CInt(r("MAKER")) = mintMAKER AndAlso CStr(r("HINBAN")) = mstrHINBAN)
            mstrHINBAN_NM = ""
            If dtr Is Nothing Then Return False
            mstrHINBAN_NM = dtr("NM")
            Return True
        End Function
    End Class
End Namespace

Namespace clsKMF
    Public Class mclsKMF
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mintKaisya As Integer
        Public mlngCd As Long
        Public mstrKmf_Name As String = ""

        Public Function fncKmf_Check() As Boolean
            Dim dtr As DataRow = mcnnMate.DataSet.Tables("KMF").AsEnumerable().FirstOrDefault(
                Function(r) CInt(r("KAISYA")) = mintKaisya AndAlso CLng(r("CD")) = mlngCd)
            mstrKmf_Name = ""
            If dtr Is Nothing Then Return False
            mstrKmf_Name = dtr("NM")
            Return True
        End Function
    End Class
End Namespace
