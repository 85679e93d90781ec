Namespace Global.Namespace_frmH2507MT_NS_FORM

    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class FrmH2507MT_Disp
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
            Me.pnlHead = New System.Windows.Forms.Panel()
            Me.lblTitle = New System.Windows.Forms.Label()
            Me.lblTenpo = New System.Windows.Forms.Label()
            Me.lblTenpoCD = New System.Windows.Forms.Label()
            Me.lblTenpoNm = New System.Windows.Forms.Label()
            Me.lblDbnri = New System.Windows.Forms.Label()
            Me.lblDbnriCD = New System.Windows.Forms.Label()
            Me.lblDbnriNm = New System.Windows.Forms.Label()
            Me.lblBunri = New System.Windows.Forms.Label()
            Me.lblBunriCD = New System.Windows.Forms.Label()
            Me.lblBunriNM = New System.Windows.Forms.Label()
            Me.lblBumon = New System.Windows.Forms.Label()
            Me.lblBumonCD = New System.Windows.Forms.Label()
            Me.lblBumonNM = New System.Windows.Forms.Label()
            Me.lblSonota = New System.Windows.Forms.Label()
            Me.lblSonotaCD = New System.Windows.Forms.Label()
            Me.lblSonotaNM = New System.Windows.Forms.Label()
            Me.GcMultiRow1 = New GrapeCity.Win.MultiRow.GcMultiRow()
            Me.pnlHead.SuspendLayout()
            Me.SuspendLayout()
            '
            'pnlHead
            '
            Me.pnlHead.Controls.Add(Me.lblTitle)
            Me.pnlHead.Controls.Add(Me.lblTenpo)
            Me.pnlHead.Controls.Add(Me.lblTenpoCD)
            Me.pnlHead.Controls.Add(Me.lblTenpoNm)
            Me.pnlHead.Controls.Add(Me.lblDbnri)
            Me.pnlHead.Controls.Add(Me.lblDbnriCD)
            Me.pnlHead.Controls.Add(Me.lblDbnriNm)
            Me.pnlHead.Controls.Add(Me.lblBunri)
            Me.pnlHead.Controls.Add(Me.lblBunriCD)
            Me.pnlHead.Controls.Add(Me.lblBunriNM)
            Me.pnlHead.Controls.Add(Me.lblBumon)
            Me.pnlHead.Controls.Add(Me.lblBumonCD)
            Me.pnlHead.Controls.Add(Me.lblBumonNM)
            Me.pnlHead.Controls.Add(Me.lblSonota)
            Me.pnlHead.Controls.Add(Me.lblSonotaCD)
            Me.pnlHead.Controls.Add(Me.lblSonotaNM)
            Me.pnlHead.Dock = System.Windows.Forms.DockStyle.Top
            Me.pnlHead.Name = "pnlHead"
            Me.pnlHead.Size = New System.Drawing.Size(1000, 84)
            '
            'lblTitle
            '
            Me.lblTitle.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblTitle.Location = New System.Drawing.Point(4, 4)
            Me.lblTitle.Name = "lblTitle"
            Me.lblTitle.Size = New System.Drawing.Size(990, 24)
            Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'lblTenpo
            '
            Me.lblTenpo.Location = New System.Drawing.Point(4, 34)
            Me.lblTenpo.Name = "lblTenpo"
            Me.lblTenpo.Size = New System.Drawing.Size(80, 20)
            Me.lblTenpo.BackColor = System.Drawing.Color.SeaGreen
            Me.lblTenpo.ForeColor = System.Drawing.Color.White
            Me.lblTenpo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'lblTenpoCD
            '
            Me.lblTenpoCD.Location = New System.Drawing.Point(86, 34)
            Me.lblTenpoCD.Name = "lblTenpoCD"
            Me.lblTenpoCD.Size = New System.Drawing.Size(100, 20)
            Me.lblTenpoCD.BackColor = System.Drawing.Color.White
            Me.lblTenpoCD.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            Me.lblTenpoCD.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'lblTenpoNm
            '
            Me.lblTenpoNm.Location = New System.Drawing.Point(188, 34)
            Me.lblTenpoNm.Name = "lblTenpoNm"
            Me.lblTenpoNm.Size = New System.Drawing.Size(140, 20)
            Me.lblTenpoNm.BackColor = System.Drawing.Color.White
            Me.lblTenpoNm.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            Me.lblTenpoNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'lblDbnri
            '
            Me.lblDbnri.Location = New System.Drawing.Point(334, 34)
            Me.lblDbnri.Name = "lblDbnri"
            Me.lblDbnri.Size = New System.Drawing.Size(80, 20)
            Me.lblDbnri.BackColor = System.Drawing.Color.SeaGreen
            Me.lblDbnri.ForeColor = System.Drawing.Color.White
            Me.lblDbnri.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'lblDbnriCD
            '
            Me.lblDbnriCD.Location = New System.Drawing.Point(416, 34)
            Me.lblDbnriCD.Name = "lblDbnriCD"
            Me.lblDbnriCD.Size = New System.Drawing.Size(100, 20)
            Me.lblDbnriCD.BackColor = System.Drawing.Color.White
            Me.lblDbnriCD.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            Me.lblDbnriCD.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'lblDbnriNm
            '
            Me.lblDbnriNm.Location = New System.Drawing.Point(518, 34)
            Me.lblDbnriNm.Name = "lblDbnriNm"
            Me.lblDbnriNm.Size = New System.Drawing.Size(140, 20)
            Me.lblDbnriNm.BackColor = System.Drawing.Color.White
            Me.lblDbnriNm.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            Me.lblDbnriNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'lblBunri
            '
            Me.lblBunri.Location = New System.Drawing.Point(664, 34)
            Me.lblBunri.Name = "lblBunri"
            Me.lblBunri.Size = New System.Drawing.Size(80, 20)
            Me.lblBunri.BackColor = System.Drawing.Color.SeaGreen
            Me.lblBunri.ForeColor = System.Drawing.Color.White
            Me.lblBunri.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'lblBunriCD
            '
            Me.lblBunriCD.Location = New System.Drawing.Point(746, 34)
            Me.lblBunriCD.Name = "lblBunriCD"
            Me.lblBunriCD.Size = New System.Drawing.Size(100, 20)
            Me.lblBunriCD.BackColor = System.Drawing.Color.White
            Me.lblBunriCD.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            Me.lblBunriCD.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'lblBunriNM
            '
            Me.lblBunriNM.Location = New System.Drawing.Point(848, 34)
            Me.lblBunriNM.Name = "lblBunriNM"
            Me.lblBunriNM.Size = New System.Drawing.Size(140, 20)
            Me.lblBunriNM.BackColor = System.Drawing.Color.White
            Me.lblBunriNM.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            Me.lblBunriNM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'lblBumon
            '
            Me.lblBumon.Location = New System.Drawing.Point(4, 58)
            Me.lblBumon.Name = "lblBumon"
            Me.lblBumon.Size = New System.Drawing.Size(80, 20)
            Me.lblBumon.BackColor = System.Drawing.Color.SeaGreen
            Me.lblBumon.ForeColor = System.Drawing.Color.White
            Me.lblBumon.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'lblBumonCD
            '
            Me.lblBumonCD.Location = New System.Drawing.Point(86, 58)
            Me.lblBumonCD.Name = "lblBumonCD"
            Me.lblBumonCD.Size = New System.Drawing.Size(100, 20)
            Me.lblBumonCD.BackColor = System.Drawing.Color.White
            Me.lblBumonCD.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            Me.lblBumonCD.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'lblBumonNM
            '
            Me.lblBumonNM.Location = New System.Drawing.Point(188, 58)
            Me.lblBumonNM.Name = "lblBumonNM"
            Me.lblBumonNM.Size = New System.Drawing.Size(140, 20)
            Me.lblBumonNM.BackColor = System.Drawing.Color.White
            Me.lblBumonNM.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            Me.lblBumonNM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'lblSonota
            '
            Me.lblSonota.Location = New System.Drawing.Point(334, 58)
            Me.lblSonota.Name = "lblSonota"
            Me.lblSonota.Size = New System.Drawing.Size(80, 20)
            Me.lblSonota.BackColor = System.Drawing.Color.SeaGreen
            Me.lblSonota.ForeColor = System.Drawing.Color.White
            Me.lblSonota.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'lblSonotaCD
            '
            Me.lblSonotaCD.Location = New System.Drawing.Point(416, 58)
            Me.lblSonotaCD.Name = "lblSonotaCD"
            Me.lblSonotaCD.Size = New System.Drawing.Size(100, 20)
            Me.lblSonotaCD.BackColor = System.Drawing.Color.White
            Me.lblSonotaCD.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            Me.lblSonotaCD.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'lblSonotaNM
            '
            Me.lblSonotaNM.Location = New System.Drawing.Point(518, 58)
            Me.lblSonotaNM.Name = "lblSonotaNM"
            Me.lblSonotaNM.Size = New System.Drawing.Size(140, 20)
            Me.lblSonotaNM.BackColor = System.Drawing.Color.White
            Me.lblSonotaNM.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            Me.lblSonotaNM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'GcMultiRow1
            '
            Me.GcMultiRow1.Dock = System.Windows.Forms.DockStyle.Fill
            Me.GcMultiRow1.Name = "GcMultiRow1"
            Me.GcMultiRow1.TabIndex = 0
            Me.GcMultiRow1.Template = New Global.H2507MT.Template1()
            '
            'FrmH2507MT_Disp
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.ClientSize = New System.Drawing.Size(1000, 700)
            Me.Controls.Add(Me.GcMultiRow1)
            Me.Controls.Add(Me.pnlHead)
            Me.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "FrmH2507MT_Disp"
            Me.ShowIcon = False
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            Me.pnlHead.ResumeLayout(False)
            Me.ResumeLayout(False)

        End Sub

        Friend WithEvents pnlHead As System.Windows.Forms.Panel
        Friend WithEvents lblTitle As System.Windows.Forms.Label
        Friend WithEvents lblTenpo As System.Windows.Forms.Label
        Friend WithEvents lblTenpoCD As System.Windows.Forms.Label
        Friend WithEvents lblTenpoNm As System.Windows.Forms.Label
        Friend WithEvents lblDbnri As System.Windows.Forms.Label
        Friend WithEvents lblDbnriCD As System.Windows.Forms.Label
        Friend WithEvents lblDbnriNm As System.Windows.Forms.Label
        Friend WithEvents lblBunri As System.Windows.Forms.Label
        Friend WithEvents lblBunriCD As System.Windows.Forms.Label
        Friend WithEvents lblBunriNM As System.Windows.Forms.Label
        Friend WithEvents lblBumon As System.Windows.Forms.Label
        Friend WithEvents lblBumonCD As System.Windows.Forms.Label
        Friend WithEvents lblBumonNM As System.Windows.Forms.Label
        Friend WithEvents lblSonota As System.Windows.Forms.Label
        Friend WithEvents lblSonotaCD As System.Windows.Forms.Label
        Friend WithEvents lblSonotaNM As System.Windows.Forms.Label
        Friend WithEvents GcMultiRow1 As GrapeCity.Win.MultiRow.GcMultiRow
    End Class
End Namespace
