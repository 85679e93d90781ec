' 代替部品: 集計明細フォーム (集計エンジン) の代わり。代替データベース (OracleConnection.DataSet) の表を集計して gudtOutTable_1 に返す。
Namespace Frm集計明細
    Public Class mFrm集計明細
        Inherits Form

        '基本項目 (条件・集計単位)
        Public Structure 基本項目
            Public blnWhereFlag As Boolean
            Public lngFrom As Long
            Public lngTo As Long
            Public intGroup As Integer
        End Structure
        '取得項目 (要求)
        Public Structure 取得項目
            Public blnGetFlag As Boolean
        End Structure
        '明細項目
        Public Structure 明細項目
            Public blnGetFlag As Boolean
        End Structure
        'ソート項目
        Public Structure ソート項目
            Public intSort As Integer
        End Structure
        'ヒント項目
        Public Structure ヒント項目
            Public strHinto As String
        End Structure

        Public gcnnMate As Oracle.DataAccess.Client.OracleConnection
        Public gPara基本(40) As 基本項目
        Public gPara取得(100) As 取得項目
        Public gPara明細(30) As 明細項目
        Public gParaヒント(10) As ヒント項目
        Public gudtOutTable_1 As New DataTable
        Public gblnCancel As Boolean
        Public gintDataTableNo As Integer
        Public gintBaraType As Integer
        Public gblnFrmDisp As Boolean
        Public gintTanaDate As Integer
        Public gblnUseHinbanMaster As Boolean
        Public gstrHINBANFrom As String = "", gstrHINBANTo As String = ""
        Public gstrCOLORNMFrom As String = "", gstrCOLORNMTo As String = ""
        Public gstrSIZENMFrom As String = "", gstrSIZENMTo As String = ""

        'フリー集計 (店舗・部門・仕入先・メーカー・季節)
        Public mblnTenpoFree, mblnBumonFree, mblnSiireFree, mblnMakerFree, mblnKisetuFree As Boolean
        Public mudtTENPO_SET(-1), mudtBUMON_SET(-1), mudtSIIRE_SET(-1), mudtMAKER_SET(-1), mudtKISETU_SET(-1) As Long
        Public mintTENPO_Free_MAX, mintBUMON_Free_MAX, mintSIIRE_Free_MAX, mintMAKER_Free_MAX, mintKISETU_Free_MAX As Integer

        Public Sub subPara_new()
        End Sub
    End Class
End Namespace
