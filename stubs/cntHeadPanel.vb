' 代替部品: 画面ヘッダーパネル (範囲画面の CntHP) の代わり。タイトル、プログラムID・版、店舗・端末・担当者を表示する。
Namespace cntHeadPanel
    Public Class cntHeadPanel
        Inherits UserControl

        ' 0 タイトル、1 プログラムID、2 版、3～10 見出しと値の組 (店舗・端末・担当者…)、11 プリンター
        Public mcntHP_NAME(11) As String

        Public lblTitle As New Label With {.Name = "lblTitle", .Font = New Font(SystemFonts.DefaultFont.FontFamily, 16, FontStyle.Bold), .TextAlign = ContentAlignment.MiddleCenter}
        Public lblPgm As New Label With {.Name = "lblPgm"}
        Public lblInfo As New Label With {.Name = "lblInfo", .TextAlign = ContentAlignment.TopRight}

        Public Sub New()
            Me.Size = New Size(1010, 70)
            Me.BackColor = Color.FromArgb(220, 230, 245)
            Me.Controls.AddRange(New Control() {lblTitle, lblPgm, lblInfo})
            mcntHP_Init()
        End Sub

        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            MyBase.OnLayout(e)
            lblPgm.SetBounds(4, 4, 200, 20)
            lblInfo.SetBounds(Me.ClientSize.Width - 404, 4, 400, 40)
            lblTitle.SetBounds(210, 20, Math.Max(10, Me.ClientSize.Width - 420), 40)
        End Sub

        Public Sub mcntHP_Init()
            For intI As Integer = 0 To 11
                mcntHP_NAME(intI) = ""
            Next
            mcntHP_Disp()
        End Sub

        Public Sub mcntHP_Disp()
            lblTitle.Text = mcntHP_NAME(0)
            lblPgm.Text = mcntHP_NAME(1) & "  " & mcntHP_NAME(2)
            lblInfo.Text = mcntHP_NAME(3) & mcntHP_NAME(4) & "  " & mcntHP_NAME(5) & mcntHP_NAME(6) & "  " &
                mcntHP_NAME(7) & mcntHP_NAME(8) & vbCrLf & mcntHP_NAME(9) & mcntHP_NAME(10) & "  " & mcntHP_NAME(11)
        End Sub
    End Class
End Namespace
