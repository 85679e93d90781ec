' 代替部品: その他名称クラス (clsSNAME.mclsSNAME) の代わり。代替データベースの SNAME テーブルを引く。
Imports Oracle.DataAccess.Client

Namespace clsSNAME
    Public Structure SNAME項目
        Dim mintKAISYA As Integer
        Dim mintMAIN As Integer
        Dim mlngSUB As Long
        Dim mstrNM As String
        Dim mdecVALUE1 As Decimal
        Dim mdecVALUE2 As Decimal
    End Structure

    Public Class mclsSNAME
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mudtSNAME(0) As SNAME項目
        Public mintKaisya As Integer
        Public mintMain As Integer
        Public mlngSub As Long
        Public mstrSname_Name As String = ""

        Private Function fncRow(ByVal intKaisya As Integer, ByVal intMain As Integer, ByVal lngSub As Long) As DataRow
            Return mcnnMate.DataSet.Tables("SNAME").AsEnumerable().FirstOrDefault(
                Function(r) CInt(r("KAISYA")) = intKaisya AndAlso CInt(r("MAIN")) = intMain AndAlso CLng(r("SUB")) = lngSub)
        End Function

        '******************************************************************************
        '機能      : mudtSNAME(0) の会社・メイン・サブで名称と値を取得
        '******************************************************************************
        Public Function fncその他名_get() As Boolean
            With mudtSNAME(0)
                Dim dtr As DataRow = fncRow(.mintKAISYA, .mintMAIN, .mlngSUB)
                If dtr Is Nothing Then Return False
                .mstrNM = dtr("NM")
                .mdecVALUE1 = dtr("VALUE1")
                .mdecVALUE2 = dtr("VALUE2")
            End With
            Return True
        End Function

        '******************************************************************************
        '機能      : mintKaisya・mintMain・mlngSub の名称を mstrSname_Name に取得
        '******************************************************************************
        Public Function fncSname_Check() As Boolean
            Dim dtr As DataRow = fncRow(mintKaisya, mintMain, mlngSub)
            mstrSname_Name = ""
            If dtr Is Nothing Then Return False
            mstrSname_Name = dtr("NM")
            Return True
        End Function

        '******************************************************************************
        '機能      : 呼出し側の CD 列 (先頭) の後に NM・VALUE1 列を加え、メイン mintMain の行を入れる
        '           blnClear: True なら既存の行を消してから入れる
        '******************************************************************************
        Public Function fncSNAME_DataTable_Get_Main(ByVal dtbOut As DataTable, ByVal blnClear As Boolean) As Boolean
            If Not dtbOut.Columns.Contains("NM") Then dtbOut.Columns.Add("NM", GetType(String))
            If Not dtbOut.Columns.Contains("VALUE1") Then dtbOut.Columns.Add("VALUE1", GetType(Decimal))
            If blnClear Then dtbOut.Rows.Clear()
            For Each dtr As DataRow In mcnnMate.DataSet.Tables("SNAME").AsEnumerable().Where(
                    Function(r) CInt(r("KAISYA")) = mintKaisya AndAlso CInt(r("MAIN")) = mintMain).OrderBy(Function(r) CLng(r("SUB")))
                dtbOut.Rows.Add(dtr("SUB"), dtr("NM"), dtr("VALUE1"))
            Next
            Return dtbOut.Rows.Count > 0
        End Function
    End Class
End Namespace
