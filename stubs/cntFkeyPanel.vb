' 代替部品: ファンクションキーパネル (cntFkeyPanel) の代わり。24 キー (2 段)、メッセージ行、進捗バー。
Namespace cntFkeyPanel
    Public Class cntFkeyPanel
        Inherits UserControl

        ' 添字 1～24 (1～12 が上段 F1～F12、13～24 が下段 シフト F1～F12)
        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String = ""
        ' (0) 最大値、(1) 現在値
        Public mcntFPintPbar(1) As Integer

        ' 使用可能なキーがクリックされた
        Public Event cntFP_Click(ByVal intIndex As Integer)

        Public lblKey(24) As Label
        Public lblMsg As Label
        Public pbrFP As ProgressBar

        Public Sub New()
            Me.SuspendLayout()
            Me.Size = New Size(1010, 104)
            For intI As Integer = 1 To 24
                lblKey(intI) = New Label With {.Tag = intI, .BorderStyle = BorderStyle.Fixed3D, .TextAlign = ContentAlignment.MiddleCenter, .Name = "lblKey" & intI}
                AddHandler lblKey(intI).Click, AddressOf lblKey_Click
                Me.Controls.Add(lblKey(intI))
            Next
            lblMsg = New Label With {.Name = "lblMsg", .ForeColor = Color.Red, .TextAlign = ContentAlignment.MiddleLeft}
            pbrFP = New ProgressBar With {.Name = "pbrFP"}
            Me.Controls.Add(lblMsg)
            Me.Controls.Add(pbrFP)
            Me.ResumeLayout(False)
            mcntFP_Init()
        End Sub

        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            MyBase.OnLayout(e)
            Dim intW As Integer = Math.Max(1, (Me.ClientSize.Width - 4) \ 12)
            For intI As Integer = 1 To 24
                lblKey(intI).SetBounds(2 + ((intI - 1) Mod 12) * intW, 24 + ((intI - 1) \ 12) * 38, intW - 2, 36)
            Next
            lblMsg.SetBounds(2, 2, Me.ClientSize.Width - 204, 20)
            pbrFP.SetBounds(Me.ClientSize.Width - 200, 4, 196, 16)
        End Sub

        Public Sub mcntFP_Init()
            For intI As Integer = 0 To 24
                mcntFPintF_FUNC(intI) = False
                mcntFPstrL_NAME(intI) = ""
                mcntFPstrB_NAME(intI) = ""
                mcntFPcolBColor(intI) = SystemColors.Control
                mcntFPcolFColor(intI) = SystemColors.ControlText
            Next
            mcntFPstrMsg = ""
            mcntFPintPbar(0) = 0
            mcntFPintPbar(1) = 0
            cntsubFP_Disp(1)
            cntsubFP_Disp(5)
            cntsubFP_Disp(6)
        End Sub

        ' 1: キー表示  5: メッセージ表示  6: 進捗表示
        Public Sub cntsubFP_Disp(ByVal intType As Integer)
            Select Case intType
                Case 1
                    For intI As Integer = 1 To 24
                        With lblKey(intI)
                            .Text = mcntFPstrL_NAME(intI) & vbCrLf & mcntFPstrB_NAME(intI)
                            .BackColor = mcntFPcolBColor(intI)
                            .ForeColor = mcntFPcolFColor(intI)
                            .Enabled = mcntFPintF_FUNC(intI)
                        End With
                    Next
                Case 5
                    lblMsg.Text = mcntFPstrMsg
                Case 6
                    pbrFP.Maximum = Math.Max(0, mcntFPintPbar(0))
                    pbrFP.Value = Math.Max(0, Math.Min(mcntFPintPbar(1), pbrFP.Maximum))
            End Select
        End Sub

        Private Sub lblKey_Click(sender As Object, e As EventArgs)
            Dim intI As Integer = CInt(CType(sender, Label).Tag)
            If mcntFPintF_FUNC(intI) Then RaiseEvent cntFP_Click(intI)
        End Sub
    End Class
End Namespace
