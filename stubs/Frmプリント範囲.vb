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

        ''' <summary>キー (1～24) を押す。使用可能なら Frmプリント範囲_Out を返す (キー 12 の前に入力チェック、13 は担当者変更)。</summary>
        Public Sub subFkey_Press(ByVal intKey As Integer)
            If intKey < 1 OrElse intKey > 24 OrElse Not Fkey(intKey) Then Exit Sub
            Select Case intKey
                Case 3
                    ' 中止後のフォーカス移動でロストフォーカスチェックを１回行わない
                    mblnChk_Cancel = True
                Case 12
                    mblnERR_On = Not fnc入力チェック()
            End Select
            RaiseEvent Frmプリント範囲_Out(intKey)
            If intKey = 13 Then sub担当者変更()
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
            Dim dtb As New DataTable
            dtb.Columns.Add("CD", GetType(Integer))
            With New clsSNAME.mclsSNAME With {.mcnnMate = mcnnMate, .mintKaisya = CInt(Val(gobjCommDB.Xml初期設定.Xml会社)), .mintMain = 3}
                .fncSNAME_DataTable_Get_Main(dtb, True)
            End With
            gFrm季節選択.subList_Set(dtb)
            mbtn自由(5).Text = "選択(0)"
        End Sub

#Region "表示"
        Private Sub mFrmプリント範囲_Load(sender As Object, e As EventArgs) Handles MyBase.Load
            Dim intK As Integer, intG As Integer

            If gobjCommDB IsNot Nothing Then glngIni担当者 = CLng(Val(gobjCommDB.Xml初期設定.Xml担当者))
            gdtbTenpo = fncMaster("TENPO") : gdtbDbnri = fncMaster("DBNRI") : gdtbBunri = fncMaster("BUNRI")
            gdtbBumon = fncMaster("BUMON") : gdtbTanto = fncMaster("TANTO") : gdtbSiire = fncMaster("SIIRE")
            gdtbMaker = fncMaster("MAKER") : gdtbClass = fncMaster("CLASS")
            gFrm店舗選択.subList_Set(gdtbTenpo) : gFrm部門選択.subList_Set(gdtbBumon)
            gFrm仕入選択.subList_Set(gdtbSiire) : gFrmメーカー選択.subList_Set(gdtbMaker)

            Me.Text = Trim(gudt項目Data(0).mstrMemo1)
            For intK = 1 To 28
                sub項目_Disp(intK)
            Next
            For intG = 1 To 3
                subGroup_Disp(mgboxChk(intG), gudtチェックボックス項目Data(intG), intG, True)
                subGroup_Disp(mgboxRbn(intG), gudtラジオボックス項目Data(intG), intG, False)
            Next

            RaiseEvent Frmプリント範囲_Disp_New_Go()
        End Sub

        Private Sub mFrmプリント範囲_Shown(sender As Object, e As EventArgs) Handles Me.Shown
            RaiseEvent Frmプリント範囲_ShownGo()
        End Sub

        ' マスタ (CD 主キー、NM)
        Private Function fncMaster(ByVal strTable As String) As DataTable
            Dim dtb As DataTable = New DataView(mcnnMate.DataSet.Tables(strTable), "", "CD", DataViewRowState.CurrentRows).ToTable(strTable, False, "CD", "NM")
            dtb.PrimaryKey = New DataColumn() {dtb.Columns("CD")}
            Return dtb
        End Function

        ' 項目 k を定義どおりに配置し初期値を入れる
        Private Sub sub項目_Disp(ByVal intK As Integer)
            Dim udt As 項目 = gudt項目Data(intK)
            Dim blnShow As Boolean = udt.mintFlag <> 0
            Dim intFree As Integer = fnc自由選択(intK)
            Dim intX As Integer = udt.mintPosX + 110
            Dim dtb As DataTable = Nothing

            mlbl項目(intK).SetBounds(udt.mintPosX, udt.mintPosY + 3, 110, 20)
            mlbl項目(intK).Text = udt.mstrName
            mlbl項目(intK).Visible = blnShow
            Select Case intK
                Case 2
                    mtxtFrom(intK).Text = Format(Today, "yyyy/MM") : mtxtTo(intK).Text = mtxtFrom(intK).Text
                Case 3
                    mtxtFrom(intK).Text = Format(Today, "yyyy/MM/dd") : mtxtTo(intK).Text = mtxtFrom(intK).Text
                Case 16, 25, 26
                    mtxtFrom(intK).Text = udt.mstrInitFrom : mtxtTo(intK).Text = udt.mstrInitTo
                Case Else
                    mtxtFrom(intK).Text = CStr(udt.mlngInitFrom) : mtxtTo(intK).Text = CStr(udt.mlngInitTo)
            End Select
            If intFree > 0 Then
                mbtn自由(intFree).Location = New Point(intX, udt.mintPosY)
                mbtn自由(intFree).Text = "選択(0)"
                mbtn自由(intFree).Visible = True
                blnShow = False
            End If
            For Each txt As TextBox In New TextBox() {mtxtFrom(intK), mtxtTo(intK)}
                If udt.mintNnsMaxByte > 0 Then txt.MaxLength = udt.mintNnsMaxByte
                txt.Size = New Size(Math.Max(30, udt.mintNnsMaxByte * 8 + 8), 20)
                txt.TabIndex = udt.mintIndex * 2 + If(txt Is mtxtTo(intK), 1, 0)
                txt.TabStop = udt.mintTabStop <> 0
            Next
            Select Case intK
                Case 1 : dtb = gdtbTenpo
                Case 5 : dtb = gdtbBunri
                Case 6 : dtb = gdtbBumon
                Case 7 : dtb = gdtbSiire
                Case 8 : dtb = gdtbMaker
                Case 12 : dtb = gdtbClass
            End Select
            mtxtFrom(intK).Location = New Point(intX, udt.mintPosY)
            mtxtFrom(intK).Visible = blnShow
            intX = mtxtFrom(intK).Right + 1
            For Each cbo As ComboBox In New ComboBox() {mcboFrom(intK), mcboTo(intK)}
                If cbo Is Nothing Then Continue For
                cbo.Items.Clear()
                If dtb IsNot Nothing Then
                    For Each dtr As DataRow In dtb.Rows
                        cbo.Items.Add(CStr(dtr("CD")) & " " & CStr(dtr("NM")))
                    Next
                End If
                cbo.Visible = blnShow AndAlso dtb IsNot Nothing
            Next
            If mcboFrom(intK) IsNot Nothing Then
                mcboFrom(intK).Location = New Point(intX, udt.mintPosY)
                If mcboFrom(intK).Visible Then intX += 22
            End If
            mlbl範囲(intK).Location = New Point(intX + 2, udt.mintPosY + 3)
            mtxtTo(intK).Location = New Point(intX + 24, udt.mintPosY)
            If mcboTo(intK) IsNot Nothing Then mcboTo(intK).Location = New Point(mtxtTo(intK).Right + 1, udt.mintPosY)
            subTo_Disp(intK, blnShow AndAlso fncTo表示(intK))
        End Sub

        Private Sub subTo_Disp(ByVal intK As Integer, ByVal blnShow As Boolean)
            mlbl範囲(intK).Visible = blnShow
            mtxtTo(intK).Visible = blnShow
            If mcboTo(intK) IsNot Nothing Then mcboTo(intK).Visible = blnShow AndAlso mcboTo(intK).Items.Count > 0
        End Sub

        ' 日付の To は期間指定 (rbn2_6) の間も表示する
        Private Sub sub日付To_Disp()
            If gudt項目Data Is Nothing Then Exit Sub
            subTo_Disp(3, gudt項目Data(3).mintFlag <> 0 AndAlso fncTo表示(3))
        End Sub

        Private Function fncTo表示(ByVal intK As Integer) As Boolean
            Return gudt項目Data(intK).mintToTxtFlag = 1 OrElse (intK = 3 AndAlso rbn2_6.Checked)
        End Function

        ' 自由選択 (定義フラグ 10・11) の番号 1～5、それ以外は 0
        Private Function fnc自由選択(ByVal intK As Integer) As Integer
            If gudt項目Data(intK).mintFlag <> 10 AndAlso gudt項目Data(intK).mintFlag <> 11 Then Return 0
            Return Math.Max(0, Array.IndexOf(New Integer() {0, 1, 6, 7, 8, 19}, intK))
        End Function

        ' チェック・ラジオグループを定義どおりに配置する
        Private Sub subGroup_Disp(ByVal gbox As GroupBox, ByVal udt As チェックボックス項目, ByVal intG As Integer, ByVal blnChk As Boolean)
            Dim objDef As Object = udt
            Dim ctl As ButtonBase
            gbox.SetBounds(udt.mintLocationX, udt.mintLocationY, udt.mintSizeWidth, udt.mintSizeHeight)
            gbox.Text = Trim(udt.mstrGbxNm)
            gbox.Visible = udt.mintFlag <> 0
            For intN As Integer = 1 To 8
                ctl = If(blnChk, CType(mchk(intG, intN), ButtonBase), mrbn(intG, intN))
                ctl.Location = New Point(fncDef(objDef, "mintchkNm" & intN & "_X"), fncDef(objDef, "mintchkNm" & intN & "_Y"))
                ctl.Text = fncDef(objDef, "mstrchkNm" & intN)
                ctl.Visible = fncDef(objDef, "mblnchkNm" & intN & "Flag")
                If fncDef(objDef, "mblnchkNm" & intN & "_Chk") Then
                    If blnChk Then mchk(intG, intN).Checked = True Else mrbn(intG, intN).Checked = True
                End If
            Next
        End Sub

        Private Function fncDef(ByVal objDef As Object, ByVal strField As String) As Object
            Return GetType(チェックボックス項目).GetField(strField).GetValue(objDef)
        End Function
#End Region

#Region "入力チェック"
        ''' <summary>表示中の項目を検査する (数字、日付・年月、From ≤ To)。誤りの項目にフォーカスして False。</summary>
        Private Function fnc入力チェック() As Boolean
            For intK As Integer = 1 To 28
                If gudt項目Data(intK).mintFlag = 0 OrElse fnc自由選択(intK) > 0 Then Continue For
                Dim objF As Object = fnc値(intK, mtxtFrom(intK))
                Dim objT As Object
                If objF Is Nothing Then Return fncErr(mtxtFrom(intK))
                If fncTo表示(intK) Then
                    objT = fnc値(intK, mtxtTo(intK))
                    If objT Is Nothing Then Return fncErr(mtxtTo(intK))
                    If TypeOf objF Is String Then
                        If String.CompareOrdinal(objF, objT) > 0 Then Return fncErr(mtxtFrom(intK))
                    ElseIf objF > objT Then
                        Return fncErr(mtxtFrom(intK))
                    End If
                End If
            Next
            Return True
        End Function

        ' 入力値 (年月・日付は Date、品番・名称は文字列、他は数値)。誤りは Nothing。年月・日付は書式を整える。
        Private Function fnc値(ByVal intK As Integer, ByVal txt As TextBox) As Object
            Dim strV As String = Trim(txt.Text)
            Dim dtm As Date
            Select Case intK
                Case 2, 3
                    Dim strFmt() As String = If(intK = 2, {"yyyy/MM", "yyyy/M", "yyyyMM"}, {"yyyy/MM/dd", "yyyy/M/d", "yyyyMMdd"})
                    If Not Date.TryParseExact(strV, strFmt, CultureInfo.InvariantCulture, DateTimeStyles.None, dtm) Then Return Nothing
                    txt.Text = dtm.ToString(strFmt(0), CultureInfo.InvariantCulture)
                    Return dtm
                Case 16, 25, 26
                    Return txt.Text
                Case Else
                    If Not Regex.IsMatch(strV, "^[0-9]{1,18}$") Then Return Nothing
                    Return CDec(strV)
            End Select
        End Function

        Private Function fncErr(ByVal txt As TextBox) As Boolean
            If txt.CanFocus Then txt.Focus()
            Return False
        End Function
#End Region

#Region "担当者変更 (キー 13)"
        Private Sub sub担当者変更()
            Dim strCd As String
            Dim dtr As DataRow = Nothing
            gFrm担当者入力.txt担当者.Text = ""
            If gFrm担当者入力.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            strCd = Trim(gFrm担当者入力.txt担当者.Text)
            If strCd = "" Then Exit Sub
            If Regex.IsMatch(strCd, "^[0-9]{1,13}$") Then dtr = gdtbTanto.Rows.Find(CLng(strCd))
            If dtr Is Nothing Then
                CntFP.mcntFPstrMsg = "担当者コード " & strCd & " は登録されていません。"
            Else
                glngIni担当者 = CLng(strCd)
                CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
                CntHP.mcntHP_Disp()
                CntFP.mcntFPstrMsg = "担当者を " & CStr(dtr("NM")) & " に変更しました。"
            End If
            CntFP.cntsubFP_Disp(5)
        End Sub
#End Region

#Region "コントロールのイベント"
        Private Sub mFrmプリント範囲_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
            If e.KeyCode >= Keys.F1 AndAlso e.KeyCode <= Keys.F12 Then
                e.Handled = True
                e.SuppressKeyPress = True
                subFkey_Press(e.KeyCode - Keys.F1 + 1 + If(e.Shift, 12, 0))
            End If
        End Sub

        Private Sub CntFP_cntFP_Click(ByVal intIndex As Integer) Handles CntFP.cntFP_Click
            subFkey_Press(intIndex)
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
        ' Enter で入力確定、次の項目へ
        Private Sub txt_KeyDown(sender As Object, e As KeyEventArgs)
            If e.KeyCode <> Keys.Enter Then Exit Sub
            e.SuppressKeyPress = True
            RaiseEvent Frmプリント範囲_TxtIn(CInt(CType(sender, Control).Tag))
            Me.SelectNextControl(CType(sender, Control), True, True, True, True)
        End Sub

        ' 選んだコードを対応するテキストへ
        Private Sub cbo_SelectionChangeCommitted(sender As Object, e As EventArgs)
            Dim intTag As Integer = CInt(CType(sender, Control).Tag)
            Dim txt As TextBox = If(intTag Mod 2 = 1, mtxtFrom((intTag + 1) \ 2), mtxtTo(intTag \ 2))
            txt.Text = Split(CStr(CType(sender, ComboBox).SelectedItem), " ")(0)
            txt.Focus()
        End Sub

        Private Sub chk_CheckedChanged(sender As Object, e As EventArgs)
            Dim intTag As Integer = CInt(CType(sender, Control).Tag)
            Select Case intTag \ 10
                Case 1 : RaiseEvent Frmプリント範囲_Chk1Chg(intTag Mod 10)
                Case 2 : RaiseEvent Frmプリント範囲_Chk2Chg(intTag Mod 10)
            End Select
        End Sub

        Private Sub rbn_CheckedChanged(sender As Object, e As EventArgs)
            Dim intTag As Integer = CInt(CType(sender, Control).Tag)
            If intTag \ 10 = 2 Then sub日付To_Disp()
            If Not CType(sender, RadioButton).Checked Then Exit Sub
            Select Case intTag \ 10
                Case 1 : RaiseEvent Frmプリント範囲_Rbn1Chg(intTag Mod 10)
                Case 2 : RaiseEvent Frmプリント範囲_Rbn2Chg(intTag Mod 10)
                Case 3 : RaiseEvent Frmプリント範囲_Rbn3Chg(intTag Mod 10)
            End Select
        End Sub

        ' 自由選択画面を開く (101 店舗、102 部門、103 仕入先、104 メーカー、105 季節)
        Private Sub btn自由_Click(sender As Object, e As EventArgs)
            Dim btn As Button = CType(sender, Button)
            Dim frm As mFrm自由選択 = {Nothing, gFrm店舗選択, gFrm部門選択, gFrm仕入選択, gFrmメーカー選択, gFrm季節選択}(CInt(btn.Tag) - 100)
            btn.Focus()
            frm.ShowDialog(Me)
            btn.Text = "選択(" & frm.mintSel_Cnt & ")"
        End Sub
#End Region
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
            Me.ActiveControl = txt担当者
        End Sub
    End Class
End Namespace
