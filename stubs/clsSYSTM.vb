' 代替部品: システム情報クラス (clsSYSTM.mclsSYSTM) の代わり。代替データベースの SYSTM テーブル (期首・締日) を引く。
Imports Oracle.DataAccess.Client

Namespace clsSYSTM
    Public Structure SYSTM項目
        Dim mintKAISYA As Integer
        Dim mintHAJIME As Integer            '期首月
        Dim mintSIME As Integer              '締日
    End Structure

    Public Class mclsSYSTM
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mudtSYSTM(0) As SYSTM項目

        Public Sub subシステム_Clear_All()
            mudtSYSTM(0) = New SYSTM項目
        End Sub

        '******************************************************************************
        '機能      : mudtSYSTM(0).mintKAISYA のシステム行を取得
        '******************************************************************************
        Public Function fncシステム_get() As Boolean
            Dim dtr As DataRow = mcnnMate.DataSet.Tables("SYSTM").AsEnumerable().FirstOrDefault(
                Function(r) CInt(r("KAISYA")) = mudtSYSTM(0).mintKAISYA)
            If dtr Is Nothing Then Return False
            mudtSYSTM(0).mintHAJIME = dtr("HAJIME")
            mudtSYSTM(0).mintSIME = dtr("SIME")
            Return True
        End Function
    End Class
End Namespace
