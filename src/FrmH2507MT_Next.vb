Imports H2507MT

Namespace Global.Namespace_frmH2507MT_NS_FORM

    '///////////////////////////////////////////////////////////////
    ' 次の分析項目の選択
    '   mintMode  選んだモード(取消は 0)
    '///////////////////////////////////////////////////////////////
    Partial Public Class FrmH2507MT_Next

        ''' <summary>
        ''' The analysis screen reads this after ShowDialog, and 0 means no mode was chosen.
        ''' </summary>
        Public mintMode As Integer

        '一覧の各行のモード
        Private mintModeList As New List(Of Integer)

        Public Sub New()
            InitializeComponent()
        End Sub

        '表示のたびに候補を作る(表示可・未使用で、現在のモード以外)
        Private Sub FrmH2507MT_Next_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
            Dim intP As Integer
            If Me.Visible = False Then Exit Sub

            ' Reset on every show so a choice from an earlier step does not carry over.
            mintMode = 0
            lstMode.Items.Clear()
            mintModeList.Clear()
            ' lstMode and mintModeList are filled together, so list row i maps to mintModeList(i).
            ' If only positions 2 and 5 qualify, rows 0 and 1 hold their modes.
            For intP = 1 To 16
                With gModeData(intP)
                    If .blnVisible And .blnNextV And .intMode <> gintINMode Then
                        lstMode.Items.Add(.strName)
                        mintModeList.Add(.intMode)
                    End If
                End With
            Next
            ' Preselecting the first row lets OK work at once. With an empty list SelectedIndex
            ' stays -1 and OK returns without choosing.
            If lstMode.Items.Count > 0 Then lstMode.SelectedIndex = 0
            lstMode.Focus()
        End Sub

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
            If lstMode.SelectedIndex < 0 Then Exit Sub
            mintMode = mintModeList(lstMode.SelectedIndex)
            ' Setting DialogResult closes the modal dialog.
            Me.DialogResult = DialogResult.OK
        End Sub

        Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
            mintMode = 0
        End Sub

        Private Sub lstMode_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lstMode.DoubleClick
            ' A double-click goes through the same path as OK.
            btnOK.PerformClick()
        End Sub

    End Class

End Namespace
