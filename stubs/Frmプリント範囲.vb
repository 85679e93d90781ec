' 代替部品: 範囲指定画面 (Frmプリント範囲.mFrmプリント範囲) の代わり。画面定義から項目を並べ、ファンクションキーを
' Frmプリント範囲_Out で返す。抽出 (キー 12) の前に入力チェック、キー 13 で担当者変更、自由選択画面を持つ。
Imports System.Globalization
Imports System.Text.RegularExpressions

Namespace Frmプリント範囲
    Partial Public Class mFrmプリント範囲
        Inherits System.Windows.Forms.Form

#Region "構造体"
        ' 画面定義の各項目 (項目 0 はタイトル、1～28 は入力項目)
        Public Structure 項目
            Public mstrName As String
            Public mintFlag As Integer
            Public mintKey As Integer
            Public mintPosX As Integer
            Public mintPosY As Integer
            Public mintIndex As Integer
            Public mintTabStop As Integer
            Public mintHome As Integer
            Public mintOrder As Integer
            Public mintNoteFlag As Integer
            Public mstrNoteContents As String
            Public mintToTxtFlag As Integer
            Public mstrInitFrom As String
            Public mstrInitTo As String
            Public mlngInitFrom As Long
            Public mlngInitTo As Long
            Public mintNnsMaxByte As Integer
            Public mintCopyFlag As Integer
            Public mstrMemo1 As String
            Public mstrMemo2 As String
        End Structure

        ' チェックボックス・ラジオボタンのグループ定義
        Public Structure チェックボックス項目
            Public mintFlag As Integer
            Public mstrGbxNm As String
            Public mintLocationX, mintLocationY, mintSizeWidth, mintSizeHeight As Integer
            Public mblnchkNm1Flag, mblnchkNm2Flag, mblnchkNm3Flag, mblnchkNm4Flag As Boolean
            Public mblnchkNm5Flag, mblnchkNm6Flag, mblnchkNm7Flag, mblnchkNm8Flag As Boolean
            Public mintchkNm1_X, mintchkNm2_X, mintchkNm3_X, mintchkNm4_X, mintchkNm5_X, mintchkNm6_X, mintchkNm7_X, mintchkNm8_X As Integer
            Public mintchkNm1_Y, mintchkNm2_Y, mintchkNm3_Y, mintchkNm4_Y, mintchkNm5_Y, mintchkNm6_Y, mintchkNm7_Y, mintchkNm8_Y As Integer
            Public mstrchkNm1, mstrchkNm2, mstrchkNm3, mstrchkNm4, mstrchkNm5, mstrchkNm6, mstrchkNm7, mstrchkNm8 As String
            Public mblnchkNm1_Chk, mblnchkNm2_Chk, mblnchkNm3_Chk, mblnchkNm4_Chk As Boolean
            Public mblnchkNm5_Chk, mblnchkNm6_Chk, mblnchkNm7_Chk, mblnchkNm8_Chk As Boolean
        End Structure

        ' 起動引数
        Public Structure Command項目
            Public mstrConnand As String
        End Structure
#End Region

#Region "公開項目"
        Public Event Frmプリント範囲_Out(ByVal intRet As Integer)
        Public Event Frmプリント範囲_ShownGo()
        Public Event Frmプリント範囲_Disp_New_Go()
        Public Event Frmプリント範囲_TxtIn(ByVal index As Integer)
        Public Event Frmプリント範囲_TxtChg(ByVal index As Integer)
        Public Event Frmプリント範囲_Lost(ByVal index As Integer)
        Public Event Frmプリント範囲_Got(ByVal index As Integer)
        Public Event Frmプリント範囲_Rbn1Chg(ByVal index As Integer)
        Public Event Frmプリント範囲_Rbn2Chg(ByVal index As Integer)
        Public Event Frmプリント範囲_Rbn3Chg(ByVal index As Integer)
        Public Event Frmプリント範囲_Chk1Chg(ByVal index As Integer)
        Public Event Frmプリント範囲_Chk2Chg(ByVal index As Integer)

        Public mcnnMate As Oracle.DataAccess.Client.OracleConnection
        Public gobjCommDB As clsCommDB.mclsCommDB
        Public mstr画面定義_File As String = ""

        Public gudt項目Data() As 項目
        Public gudtチェックボックス項目Data() As チェックボックス項目
        Public gudtラジオボックス項目Data() As チェックボックス項目
        Public gudtCommandData() As Command項目

        ' ファンクションキー使用可否 (1～24)
        Public Fkey(24) As Boolean
        Public mblnERR_On As Boolean
        Public mblnChk_Cancel As Boolean
        Public glngIni担当者 As Long

        Public gdtbTenpo As New DataTable, gdtbDbnri As New DataTable, gdtbBunri As New DataTable, gdtbBumon As New DataTable
        Public gdtbTanto As New DataTable, gdtbSiire As New DataTable, gdtbMaker As New DataTable, gdtbClass As New DataTable

        Public gFrm店舗選択 As New mFrm店舗選択
        Public gFrm部門選択 As New mFrm部門選択
        Public gFrm仕入選択 As New mFrm仕入選択
        Public gFrmメーカー選択 As New mFrmメーカー選択
        Public gFrm季節選択 As New mFrm季節選択
        Public gFrm担当者入力 As New mFrm担当者入力
#End Region

        Public Sub New()
            InitializeComponent()
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
            MyBase.Dispose(disposing)
        End Sub

        ''' <summary>キー (1～24) を押す。使用可能なら入力チェック等の後 Frmプリント範囲_Out を返す。</summary>
        Public Sub subFkey_Press(ByVal intKey As Integer)
        End Sub

        ''' <summary>Fkey をファンクションパネルの使用可否に反映する。</summary>
        Public Sub subFkey_Function()
            For intI As Integer = 1 To 24
                CntFP.mcntFPintF_FUNC(intI) = Fkey(intI)
            Next
            CntFP.cntsubFP_Disp(1)
        End Sub

        ''' <summary>季節の自由選択一覧を SNAME (MAIN 3) から作る。</summary>
        Public Sub Sub季節自由選択()
        End Sub

        Private Sub txt_Enter(sender As Object, e As EventArgs)
            RaiseEvent Frmプリント範囲_Got(CInt(CType(sender, Control).Tag))
        End Sub
        Private Sub txt_Leave(sender As Object, e As EventArgs)
            RaiseEvent Frmプリント範囲_Lost(CInt(CType(sender, Control).Tag))
        End Sub
        Private Sub txt_TextChanged(sender As Object, e As EventArgs)
            RaiseEvent Frmプリント範囲_TxtChg(CInt(CType(sender, Control).Tag))
        End Sub
        Private Sub txt_KeyDown(sender As Object, e As KeyEventArgs)
        End Sub
        Private Sub cbo_SelectionChangeCommitted(sender As Object, e As EventArgs)
        End Sub
        Private Sub chk_CheckedChanged(sender As Object, e As EventArgs)
        End Sub
        Private Sub rbn_CheckedChanged(sender As Object, e As EventArgs)
        End Sub
        Private Sub btn自由_Click(sender As Object, e As EventArgs)
        End Sub
    End Class

    ''' <summary>担当者コードの入力画面 (キー 13)。</summary>
    Public Class mFrm担当者入力
        Inherits Form
        Public WithEvents txt担当者 As New TextBox With {.Name = "txt担当者", .Location = New Point(12, 12), .Size = New Size(120, 20), .MaxLength = 13}
        Public WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(140, 10), .DialogResult = DialogResult.OK}
        Public WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "キャンセル", .Location = New Point(140, 40), .DialogResult = DialogResult.Cancel}
        Public Sub New()
            Me.Text = "担当者コード"
            Me.ClientSize = New Size(230, 76)
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.StartPosition = FormStartPosition.CenterParent
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.AcceptButton = btnOK
            Me.CancelButton = btnCancel
            Me.Controls.AddRange(New Control() {txt担当者, btnOK, btnCancel})
        End Sub
    End Class
End Namespace
