Namespace Global.Namespace_frmH2507MT_NS_FORM

    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class FrmH2507MT_Next
        Inherits System.Windows.Forms.Form

        'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
        <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

        'Windows フォーム デザイナーで必要です。
        Private components As System.ComponentModel.IContainer

        'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            Me.lblMsg = New System.Windows.Forms.Label()
            Me.lstMode = New System.Windows.Forms.ListBox()
            Me.btnOK = New System.Windows.Forms.Button()
            Me.btnCancel = New System.Windows.Forms.Button()
            Me.SuspendLayout()
            '
            'lblMsg
            '
            Me.lblMsg.Location = New System.Drawing.Point(12, 9)
            Me.lblMsg.Name = "lblMsg"
            Me.lblMsg.Size = New System.Drawing.Size(236, 20)
            Me.lblMsg.Text = "次の分析項目を選んでください"
            '
            'lstMode
            '
            Me.lstMode.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lstMode.IntegralHeight = False
            Me.lstMode.Location = New System.Drawing.Point(12, 32)
            Me.lstMode.Name = "lstMode"
            Me.lstMode.Size = New System.Drawing.Size(236, 260)
            Me.lstMode.TabIndex = 0
            '
            'btnOK
            '
            Me.btnOK.Location = New System.Drawing.Point(12, 300)
            Me.btnOK.Name = "btnOK"
            Me.btnOK.Size = New System.Drawing.Size(110, 28)
            Me.btnOK.TabIndex = 1
            Me.btnOK.Text = "決定(Enter)"
            '
            'btnCancel
            '
            Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.btnCancel.Location = New System.Drawing.Point(138, 300)
            Me.btnCancel.Name = "btnCancel"
            Me.btnCancel.Size = New System.Drawing.Size(110, 28)
            Me.btnCancel.TabIndex = 2
            Me.btnCancel.Text = "取消(Esc)"
            '
            'FrmH2507MT_Next
            '
            Me.AcceptButton = Me.btnOK
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.CancelButton = Me.btnCancel
            Me.ClientSize = New System.Drawing.Size(260, 340)
            Me.Controls.Add(Me.lblMsg)
            Me.Controls.Add(Me.lstMode)
            Me.Controls.Add(Me.btnOK)
            Me.Controls.Add(Me.btnCancel)
            Me.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "FrmH2507MT_Next"
            Me.ShowIcon = False
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.Text = "分析項目選択"
            Me.ResumeLayout(False)

        End Sub

        Friend WithEvents lblMsg As System.Windows.Forms.Label
        Friend WithEvents lstMode As System.Windows.Forms.ListBox
        Friend WithEvents btnOK As System.Windows.Forms.Button
        Friend WithEvents btnCancel As System.Windows.Forms.Button
    End Class

End Namespace
