' 代替部品: 範囲指定画面 (Frmプリント範囲.mFrmプリント範囲) の代わり。コントロール定義 (デザイナ部)。
' プログラム (別アセンブリ) から参照されるため、コントロールは Public WithEvents とする。
Namespace Frmプリント範囲
    <Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
    Partial Public Class mFrmプリント範囲
        Inherits System.Windows.Forms.Form

        Private components As System.ComponentModel.IContainer

        ' 項目 1～28 の名称 (テキストボックス名 txt{名称}From / txt{名称}To)
        Public Shared ReadOnly mstr項目名() As String = {"", "店舗", "年月", "日付", "大分類", "分類", "部門", "仕入先", "メーカー",
            "商品", "得意先", "担当者", "クラス", "委託", "レポート", "レジ", "品番", "カラー", "サイズ", "季節", "年月日",
            "年月日２", "年月日３", "年月日４", "年月日５", "カラー名称", "サイズ名称", "店舗１", "テンダー"}

        Public WithEvents CntHP As cntHeadPanel.cntHeadPanel
        Public WithEvents CntFP As cntFkeyPanel.cntFkeyPanel

        Public WithEvents txt店舗From, txt店舗To, txt年月From, txt年月To, txt日付From, txt日付To, txt大分類From, txt大分類To,
            txt分類From, txt分類To, txt部門From, txt部門To, txt仕入先From, txt仕入先To, txtメーカーFrom, txtメーカーTo,
            txt商品From, txt商品To, txt得意先From, txt得意先To, txt担当者From, txt担当者To, txtクラスFrom, txtクラスTo,
            txt委託From, txt委託To, txtレポートFrom, txtレポートTo, txtレジFrom, txtレジTo, txt品番From, txt品番To,
            txtカラーFrom, txtカラーTo, txtサイズFrom, txtサイズTo, txt季節From, txt季節To, txt年月日From, txt年月日To,
            txt年月日２From, txt年月日２To, txt年月日３From, txt年月日３To, txt年月日４From, txt年月日４To,
            txt年月日５From, txt年月日５To, txtカラー名称From, txtカラー名称To, txtサイズ名称From, txtサイズ名称To,
            txt店舗１From, txt店舗１To, txtテンダーFrom, txtテンダーTo As TextBox

        Public WithEvents cbo店舗From, cbo店舗To, cbo年月From, cbo年月To, cbo日付From, cbo日付To, cbo分類From, cbo分類To,
            cbo部門From, cbo部門To, cbo仕入先From, cbo仕入先To, cboメーカーFrom, cboメーカーTo, cboクラスFrom, cboクラスTo,
            cbo商品From, cbo商品To, cbo品番From, cbo品番To, cbo季節From, cbo季節To As ComboBox

        Public WithEvents chk1_1, chk1_2, chk1_3, chk1_4, chk1_5, chk1_6, chk1_7, chk1_8,
            chk2_1, chk2_2, chk2_3, chk2_4, chk2_5, chk2_6, chk2_7, chk2_8,
            chk3_1, chk3_2, chk3_3, chk3_4, chk3_5, chk3_6, chk3_7, chk3_8 As CheckBox
        Public WithEvents rbn1_1, rbn1_2, rbn1_3, rbn1_4, rbn1_5, rbn1_6, rbn1_7, rbn1_8,
            rbn2_1, rbn2_2, rbn2_3, rbn2_4, rbn2_5, rbn2_6, rbn2_7, rbn2_8,
            rbn3_1, rbn3_2, rbn3_3, rbn3_4, rbn3_5, rbn3_6, rbn3_7, rbn3_8 As RadioButton
        Public WithEvents gbox_chk_1, gbox_chk_2, gbox_chk_3, gbox_rbn_1, gbox_rbn_2, gbox_rbn_3 As GroupBox

        ' 自由選択 (店舗 101、部門 102、仕入先 103、メーカー 104、季節 105)
        Public WithEvents btn店舗選択, btn部門選択, btn仕入先選択, btnメーカー選択, btn季節選択 As Button

        ' 添字で扱うための配列 (項目 k、グループ g・ボタン n)
        Public mtxtFrom(28), mtxtTo(28) As TextBox
        Public mcboFrom(28), mcboTo(28) As ComboBox
        Public mlbl項目(28), mlbl範囲(28) As Label
        Public mchk(3, 8) As CheckBox
        Public mrbn(3, 8) As RadioButton
        Public mgboxChk(3), mgboxRbn(3) As GroupBox
        Public mbtn自由(5) As Button

        <System.Diagnostics.DebuggerStepThrough()>
        Private Sub InitializeComponent()
            Dim intK As Integer, intG As Integer, intN As Integer
            Me.SuspendLayout()

            Me.CntHP = New cntHeadPanel.cntHeadPanel With {.Name = "CntHP", .Dock = DockStyle.Top, .Height = 70}
            Me.CntFP = New cntFkeyPanel.cntFkeyPanel With {.Name = "CntFP", .Dock = DockStyle.Bottom, .Height = 104}

            ' 項目 (ラベル、From/To テキスト、コンボ)
            For intK = 1 To 28
                mtxtFrom(intK) = New TextBox With {.Name = "txt" & mstr項目名(intK) & "From", .Tag = intK * 2 - 1, .Visible = False}
                mtxtTo(intK) = New TextBox With {.Name = "txt" & mstr項目名(intK) & "To", .Tag = intK * 2, .Visible = False}
                mlbl項目(intK) = New Label With {.Name = "lbl" & mstr項目名(intK), .Visible = False, .AutoSize = False}
                mlbl範囲(intK) = New Label With {.Name = "lbl" & mstr項目名(intK) & "_K", .Text = "～", .Visible = False, .Size = New Size(20, 20)}
                Me.Controls.AddRange(New Control() {mlbl項目(intK), mtxtFrom(intK), mlbl範囲(intK), mtxtTo(intK)})
                AddHandler mtxtFrom(intK).Enter, AddressOf txt_Enter
                AddHandler mtxtTo(intK).Enter, AddressOf txt_Enter
                AddHandler mtxtFrom(intK).Leave, AddressOf txt_Leave
                AddHandler mtxtTo(intK).Leave, AddressOf txt_Leave
                AddHandler mtxtFrom(intK).TextChanged, AddressOf txt_TextChanged
                AddHandler mtxtTo(intK).TextChanged, AddressOf txt_TextChanged
                AddHandler mtxtFrom(intK).KeyDown, AddressOf txt_KeyDown
                AddHandler mtxtTo(intK).KeyDown, AddressOf txt_KeyDown
            Next
            txt店舗From = mtxtFrom(1) : txt店舗To = mtxtTo(1) : txt年月From = mtxtFrom(2) : txt年月To = mtxtTo(2)
            txt日付From = mtxtFrom(3) : txt日付To = mtxtTo(3) : txt大分類From = mtxtFrom(4) : txt大分類To = mtxtTo(4)
            txt分類From = mtxtFrom(5) : txt分類To = mtxtTo(5) : txt部門From = mtxtFrom(6) : txt部門To = mtxtTo(6)
            txt仕入先From = mtxtFrom(7) : txt仕入先To = mtxtTo(7) : txtメーカーFrom = mtxtFrom(8) : txtメーカーTo = mtxtTo(8)
            txt商品From = mtxtFrom(9) : txt商品To = mtxtTo(9) : txt得意先From = mtxtFrom(10) : txt得意先To = mtxtTo(10)
            txt担当者From = mtxtFrom(11) : txt担当者To = mtxtTo(11) : txtクラスFrom = mtxtFrom(12) : txtクラスTo = mtxtTo(12)
            txt委託From = mtxtFrom(13) : txt委託To = mtxtTo(13) : txtレポートFrom = mtxtFrom(14) : txtレポートTo = mtxtTo(14)
            txtレジFrom = mtxtFrom(15) : txtレジTo = mtxtTo(15) : txt品番From = mtxtFrom(16) : txt品番To = mtxtTo(16)
            txtカラーFrom = mtxtFrom(17) : txtカラーTo = mtxtTo(17) : txtサイズFrom = mtxtFrom(18) : txtサイズTo = mtxtTo(18)
            txt季節From = mtxtFrom(19) : txt季節To = mtxtTo(19) : txt年月日From = mtxtFrom(20) : txt年月日To = mtxtTo(20)
            txt年月日２From = mtxtFrom(21) : txt年月日２To = mtxtTo(21) : txt年月日３From = mtxtFrom(22) : txt年月日３To = mtxtTo(22)
            txt年月日４From = mtxtFrom(23) : txt年月日４To = mtxtTo(23) : txt年月日５From = mtxtFrom(24) : txt年月日５To = mtxtTo(24)
            txtカラー名称From = mtxtFrom(25) : txtカラー名称To = mtxtTo(25) : txtサイズ名称From = mtxtFrom(26) : txtサイズ名称To = mtxtTo(26)
            txt店舗１From = mtxtFrom(27) : txt店舗１To = mtxtTo(27) : txtテンダーFrom = mtxtFrom(28) : txtテンダーTo = mtxtTo(28)

            ' コンボ (マスタのある項目だけ一覧を持つ)
            For Each intK In New Integer() {1, 2, 3, 5, 6, 7, 8, 9, 12, 16, 19}
                mcboFrom(intK) = New ComboBox With {.Name = "cbo" & mstr項目名(intK) & "From", .Tag = intK * 2 - 1}
                mcboTo(intK) = New ComboBox With {.Name = "cbo" & mstr項目名(intK) & "To", .Tag = intK * 2}
                For Each cbo As ComboBox In New ComboBox() {mcboFrom(intK), mcboTo(intK)}
                    cbo.DropDownStyle = ComboBoxStyle.DropDownList
                    cbo.Size = New Size(20, 20)
                    cbo.DropDownWidth = 220
                    cbo.Visible = False
                    cbo.TabStop = False
                    AddHandler cbo.SelectionChangeCommitted, AddressOf cbo_SelectionChangeCommitted
                    Me.Controls.Add(cbo)
                Next
            Next
            cbo店舗From = mcboFrom(1) : cbo店舗To = mcboTo(1) : cbo年月From = mcboFrom(2) : cbo年月To = mcboTo(2)
            cbo日付From = mcboFrom(3) : cbo日付To = mcboTo(3) : cbo分類From = mcboFrom(5) : cbo分類To = mcboTo(5)
            cbo部門From = mcboFrom(6) : cbo部門To = mcboTo(6) : cbo仕入先From = mcboFrom(7) : cbo仕入先To = mcboTo(7)
            cboメーカーFrom = mcboFrom(8) : cboメーカーTo = mcboTo(8) : cbo商品From = mcboFrom(9) : cbo商品To = mcboTo(9)
            cboクラスFrom = mcboFrom(12) : cboクラスTo = mcboTo(12) : cbo品番From = mcboFrom(16) : cbo品番To = mcboTo(16)
            cbo季節From = mcboFrom(19) : cbo季節To = mcboTo(19)

            ' チェック・ラジオグループ
            For intG = 1 To 3
                mgboxChk(intG) = New GroupBox With {.Name = "gbox_chk_" & intG, .Visible = False}
                mgboxRbn(intG) = New GroupBox With {.Name = "gbox_rbn_" & intG, .Visible = False}
                For intN = 1 To 8
                    mchk(intG, intN) = New CheckBox With {.Name = "chk" & intG & "_" & intN, .Tag = intG * 10 + intN, .AutoSize = True, .Visible = False}
                    mrbn(intG, intN) = New RadioButton With {.Name = "rbn" & intG & "_" & intN, .Tag = intG * 10 + intN, .AutoSize = True, .Visible = False}
                    AddHandler mchk(intG, intN).CheckedChanged, AddressOf chk_CheckedChanged
                    AddHandler mrbn(intG, intN).CheckedChanged, AddressOf rbn_CheckedChanged
                    mgboxChk(intG).Controls.Add(mchk(intG, intN))
                    mgboxRbn(intG).Controls.Add(mrbn(intG, intN))
                Next
                Me.Controls.Add(mgboxChk(intG))
                Me.Controls.Add(mgboxRbn(intG))
            Next
            gbox_chk_1 = mgboxChk(1) : gbox_chk_2 = mgboxChk(2) : gbox_chk_3 = mgboxChk(3)
            gbox_rbn_1 = mgboxRbn(1) : gbox_rbn_2 = mgboxRbn(2) : gbox_rbn_3 = mgboxRbn(3)
            chk1_1 = mchk(1, 1) : chk1_2 = mchk(1, 2) : chk1_3 = mchk(1, 3) : chk1_4 = mchk(1, 4)
            chk1_5 = mchk(1, 5) : chk1_6 = mchk(1, 6) : chk1_7 = mchk(1, 7) : chk1_8 = mchk(1, 8)
            chk2_1 = mchk(2, 1) : chk2_2 = mchk(2, 2) : chk2_3 = mchk(2, 3) : chk2_4 = mchk(2, 4)
            chk2_5 = mchk(2, 5) : chk2_6 = mchk(2, 6) : chk2_7 = mchk(2, 7) : chk2_8 = mchk(2, 8)
            chk3_1 = mchk(3, 1) : chk3_2 = mchk(3, 2) : chk3_3 = mchk(3, 3) : chk3_4 = mchk(3, 4)
            chk3_5 = mchk(3, 5) : chk3_6 = mchk(3, 6) : chk3_7 = mchk(3, 7) : chk3_8 = mchk(3, 8)
            rbn1_1 = mrbn(1, 1) : rbn1_2 = mrbn(1, 2) : rbn1_3 = mrbn(1, 3) : rbn1_4 = mrbn(1, 4)
            rbn1_5 = mrbn(1, 5) : rbn1_6 = mrbn(1, 6) : rbn1_7 = mrbn(1, 7) : rbn1_8 = mrbn(1, 8)
            rbn2_1 = mrbn(2, 1) : rbn2_2 = mrbn(2, 2) : rbn2_3 = mrbn(2, 3) : rbn2_4 = mrbn(2, 4)
            rbn2_5 = mrbn(2, 5) : rbn2_6 = mrbn(2, 6) : rbn2_7 = mrbn(2, 7) : rbn2_8 = mrbn(2, 8)
            rbn3_1 = mrbn(3, 1) : rbn3_2 = mrbn(3, 2) : rbn3_3 = mrbn(3, 3) : rbn3_4 = mrbn(3, 4)
            rbn3_5 = mrbn(3, 5) : rbn3_6 = mrbn(3, 6) : rbn3_7 = mrbn(3, 7) : rbn3_8 = mrbn(3, 8)

            ' 自由選択ボタン
            For intN = 1 To 5
                mbtn自由(intN) = New Button With {.Name = "btn自由" & intN, .Tag = 100 + intN, .Size = New Size(120, 22), .Visible = False}
                AddHandler mbtn自由(intN).Enter, AddressOf txt_Enter
                AddHandler mbtn自由(intN).Click, AddressOf btn自由_Click
                Me.Controls.Add(mbtn自由(intN))
            Next
            btn店舗選択 = mbtn自由(1) : btn部門選択 = mbtn自由(2) : btn仕入先選択 = mbtn自由(3)
            btnメーカー選択 = mbtn自由(4) : btn季節選択 = mbtn自由(5)

            Me.Controls.Add(Me.CntHP)
            Me.Controls.Add(Me.CntFP)
            '
            'mFrmプリント範囲
            '
            Me.AutoScaleMode = AutoScaleMode.None
            Me.ClientSize = New Size(1010, 700)
            Me.ControlBox = False
            Me.KeyPreview = True
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.FormBorderStyle = FormBorderStyle.FixedSingle
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.Name = "mFrmプリント範囲"
            Me.ResumeLayout(False)
        End Sub
    End Class
End Namespace
