Imports H2507MT

Namespace Global.Namespace_frmH2507MT_NS_FORM

    '///////////////////////////////////////////////////////////////
    ' 分析画面(１段階分)
    '   mintOutMode  99:終了  98:１段階戻る  それ以外:次段階のモード
    '///////////////////////////////////////////////////////////////
    Partial Public Class FrmH2507MT_Disp

        Public mintOutMode As Integer

        'ファンクションキー(共通の gcntFP をこの画面に載せる)
        Private mcntFP As cntFkeyPanel.cntFkeyPanel

        '段階ごとの並び順(戻った時にその段階の並びに戻す)
        Private mintSortLine(6) As Integer

        Public Sub New()
            InitializeComponent()
        End Sub

        '表示のたびに初期設定(ShowDialog は段階ごとに繰り返される)
        Private Sub FrmH2507MT_Disp_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
            ' VisibleChanged also fires when the dialog hides on close, so the setup below runs
            ' only when it is shown.
            If Me.Visible = False Then Exit Sub

            '×で閉じた場合は終了扱い
            mintOutMode = 99

            Me.Text = gHeaderTitle
            lblTitle.Text = gHeaderTitle & "　【" & gstrModeName(gintINMode) & "】　" &
                Format(glngDate_S, "0000/00/00") & " ～ " & Format(glngDate_E, "0000/00/00")

            ' The keys are rebuilt on every show because whether F3 and F12 are enabled depends on
            ' the current step.
            Call subFkey_Set()
            ' The grid is rebound on every show, so rows the caller rebuilt or restored between
            ' shows appear.
            Call subSort_Set()
            GcMultiRow1.Focus()
        End Sub

        Private Sub subFkey_Set()
            ' The key panel is one shared instance, and a control has only one parent, so adding
            ' it here moves it into this form. The click handler is attached only when the
            ' instance changes, which keeps one handler per panel.
            If mcntFP IsNot gcntFP Then
                If mcntFP IsNot Nothing Then
                    RemoveHandler mcntFP.cntFP_Click, AddressOf mcntFP_cntFP_Click
                    Me.Controls.Remove(mcntFP)
                End If
                mcntFP = gcntFP
                AddHandler mcntFP.cntFP_Click, AddressOf mcntFP_cntFP_Click
                mcntFP.Dock = DockStyle.Bottom
                Me.Controls.Add(mcntFP)
            End If
            With mcntFP
                Call .mcntFP_Init()
                Call subFkey_Item(1, "終了", Color.LightCoral, Color.Black, True)
                ' Going back needs an earlier step, so F3 is off on step 1.
                Call subFkey_Item(3, "戻る", Color.LightPink, Color.Red, gintBunseki_Line >= 2)
                Call subFkey_Item(9, "並替", gcolB表示, gcolF表示, True)
                ' F12 is off from step 6 on, which keeps gintBunseki_Line inside mintSortLine (0
                ' to 6).
                Call subFkey_Item(12, "分析", gcolB表示, gcolF表示, gintBunseki_Line < 6)
                .cntsubFP_Disp(1)
            End With
        End Sub

        Private Sub subFkey_Item(ByVal intI As Integer, ByVal strName As String, ByVal colB As Color, ByVal colF As Color, ByVal blnOn As Boolean)
            With mcntFP
                .mcntFPintF_FUNC(intI) = blnOn
                .mcntFPstrL_NAME(intI) = "F" & intI
                .mcntFPstrB_NAME(intI) = strName
                .mcntFPcolBColor(intI) = colB
                .mcntFPcolFColor(intI) = colF
            End With
        End Sub

        '並び順 0:キー順(作成順)  1:売上降順(合計行は最後)
        Private Sub subSort_Set()
            ' With sort mode 0 the view has no sort, so rows keep their table order.
            Dim dtv As New DataView(gdtbDisp)
            If gintSortMode = 1 Then
                ' TOTAL ascending puts detail rows (0) before the total row (1), with sales
                ' descending inside each group. For example, sales 300 and 500 with a total of 800
                ' show as 500, 300, 800.
                dtv.Sort = "TOTAL, URKEI DESC"
            End If
            GcMultiRow1.DataSource = dtv
        End Sub

        'キーボードのファンクションキー
        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            Select Case keyData
                Case Keys.F1 : Call subFkey_Go(1)
                Case Keys.F3 : Call subFkey_Go(3)
                Case Keys.F9 : Call subFkey_Go(9)
                Case Keys.F12 : Call subFkey_Go(12)
                Case Else
                    Return MyBase.ProcessCmdKey(msg, keyData)
            End Select
            ' Returning True marks the key as handled, so it does not also reach the grid.
            Return True
        End Function

        'ファンクションキーパネルのクリック
        Private Sub mcntFP_cntFP_Click(ByVal intIndex As Integer)
            Call subFkey_Go(intIndex)
        End Sub

        Private Sub subFkey_Go(ByVal intIndex As Integer)
            ' Keyboard keys and panel clicks both pass this check, so a disabled key such as F3 on
            ' step 1 does nothing.
            If mcntFP Is Nothing OrElse mcntFP.mcntFPintF_FUNC(intIndex) = False Then Exit Sub

            Select Case intIndex
                Case 1  '終了
                    mintOutMode = 99
                    Me.Close()
                Case 3  '戻る(戻り先のモードを次の分析の候補に戻す)
                    ' Makes the mode of the step being returned to a candidate again, undoing the
                    ' disable made when that step was left.
                    Call subNextV_Set(BUNSEKI(gintBunseki_Line - 1).intMode, True)
                    ' The caller keeps the restored rows without resetting the sort, so the order
                    ' saved when that step was left is put back here.
                    gintSortMode = mintSortLine(gintBunseki_Line - 1)
                    mintOutMode = 98
                    Me.Close()
                Case 9  '並替
                    gintSortMode = If(gintSortMode = 0, 1, 0)
                    Call subSort_Set()
                Case 12 '分析
                    Call subNext_Go()
            End Select
        End Sub

        '現在レコード(合計行は ALL)から次の分析へ
        Private Sub subNext_Go()
            Dim drv As DataRowView = GcMultiRow1.CurrentRow
            If drv Is Nothing Then Exit Sub

            gfrmNext.ShowDialog(Me)
            ' A result of 0 means nothing was chosen, and the current step stays open.
            If gfrmNext.mintMode = 0 Then Exit Sub

            With BUNSEKI(gintBunseki_Line)
                ' The total row stands for the whole set, so it is recorded as intALL 0 with a
                ' blank key, which the condition labels show as ALL.
                If CInt(drv("TOTAL")) = 1 Then
                    .intALL = 0
                    .strKey = ""
                    .strKeyNM = ""
                Else
                    .intALL = 1
                    .strKey = CStr(drv("KEY"))
                    ' ToString turns a DBNull name into an empty string.
                    .strKeyNM = drv("NAME").ToString()
                End If
            End With
            ' The mode just analysed is dropped from the candidates for deeper steps.
            Call subNextV_Set(gintINMode, False)
            mintSortLine(gintBunseki_Line) = gintSortMode

            mintOutMode = gfrmNext.mintMode
            Me.Close()
        End Sub

        Private Sub subNextV_Set(ByVal intMode As Integer, ByVal blnOn As Boolean)
            Dim intP As Integer
            For intP = 1 To 16
                If gModeData(intP).intMode = intMode Then
                    ' The And keeps positions that hold no visible mode off, even when they are
                    ' re-enabled.
                    gModeData(intP).blnNextV = blnOn And gModeData(intP).blnVisible
                End If
            Next
        End Sub

    End Class

End Namespace
