' 代替部品: 範囲指定画面の自由選択画面 (店舗・部門・仕入先・メーカー・季節) の代わり。マスタのチェック付き一覧から選ぶ。
Namespace Frmプリント範囲

    Public Structure 店舗SET
        Public blnTSEL As Boolean
        Public intCd As Integer
    End Structure
    Public Structure 部門SET
        Public blnBSEL As Boolean
        Public intCd As Integer
    End Structure
    Public Structure 選択SET
        Public blnSEL As Boolean
        Public intCd As Integer
    End Structure

    ''' <summary>自由選択の共通画面。subList_Set で一覧 (CD, NM) を受け、OK で選択を各画面の配列に戻す。</summary>
    Public Class mFrm自由選択
        Inherits Form

        Public WithEvents lst選択 As New CheckedListBox With {.Name = "lst選択", .CheckOnClick = True, .Location = New Point(8, 8), .Size = New Size(284, 300)}
        Public WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(136, 316), .Size = New Size(75, 26)}
        Public WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "キャンセル", .Location = New Point(217, 316), .Size = New Size(75, 26)}
        Protected mintCd() As Integer = {}

        Public Sub New()
            Me.ClientSize = New Size(300, 350)
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.StartPosition = FormStartPosition.CenterParent
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.AcceptButton = btnOK
            Me.CancelButton = btnCancel
            btnOK.DialogResult = DialogResult.OK
            btnCancel.DialogResult = DialogResult.Cancel
            Me.Controls.AddRange(New Control() {lst選択, btnOK, btnCancel})
        End Sub

        ''' <summary>一覧を作り直す (選択はすべて外れる)。</summary>
        Public Sub subList_Set(ByVal dtb As DataTable)
            Dim intI As Integer = 0
            lst選択.Items.Clear()
            ReDim mintCd(dtb.Rows.Count - 1)
            For Each dtr As DataRow In dtb.Rows
                mintCd(intI) = CInt(dtr("CD"))
                lst選択.Items.Add(CStr(dtr("CD")) & " " & CStr(dtr("NM")))
                intI += 1
            Next
            subSEL_Put()
        End Sub

        Public ReadOnly Property mintSel_Cnt As Integer
            Get
                Return lst選択.CheckedIndices.Count
            End Get
        End Property

        Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
            subSEL_Put()
        End Sub

        Private Sub mFrm自由選択_Shown(sender As Object, e As EventArgs) Handles Me.Shown
            ' 前回 OK 時の選択に戻す
            For intI As Integer = 0 To lst選択.Items.Count - 1
                lst選択.SetItemChecked(intI, fncSEL_Get(intI))
            Next
        End Sub

        ' 選択状態を各画面の配列へ
        Protected Overridable Sub subSEL_Put()
        End Sub
        Protected Overridable Function fncSEL_Get(ByVal intI As Integer) As Boolean
            Return False
        End Function
    End Class

    Public Class mFrm店舗選択
        Inherits mFrm自由選択
        Public mintTenpo_Max As Integer
        Public mudtTENPO_SET() As 店舗SET = {}
        Public Sub New()
            Me.Text = "店舗選択"
        End Sub
        Protected Overrides Sub subSEL_Put()
            mintTenpo_Max = mintCd.Length
            ReDim mudtTENPO_SET(mintCd.Length - 1)
            For intI As Integer = 0 To mintCd.Length - 1
                mudtTENPO_SET(intI).intCd = mintCd(intI)
                mudtTENPO_SET(intI).blnTSEL = lst選択.GetItemChecked(intI)
            Next
        End Sub
        Protected Overrides Function fncSEL_Get(ByVal intI As Integer) As Boolean
            Return mudtTENPO_SET(intI).blnTSEL
        End Function
    End Class

    Public Class mFrm部門選択
        Inherits mFrm自由選択
        Public mintBumon_Max As Integer
        Public mudtBUMON_SET() As 部門SET = {}
        Public Sub New()
            Me.Text = "部門選択"
        End Sub
        Protected Overrides Sub subSEL_Put()
            mintBumon_Max = mintCd.Length
            ReDim mudtBUMON_SET(mintCd.Length - 1)
            For intI As Integer = 0 To mintCd.Length - 1
                mudtBUMON_SET(intI).intCd = mintCd(intI)
                mudtBUMON_SET(intI).blnBSEL = lst選択.GetItemChecked(intI)
            Next
        End Sub
        Protected Overrides Function fncSEL_Get(ByVal intI As Integer) As Boolean
            Return mudtBUMON_SET(intI).blnBSEL
        End Function
    End Class

    ''' <summary>仕入先・メーカー・季節 (blnSEL/intCd の配列) の共通部分。</summary>
    Public Class mFrm選択SET
        Inherits mFrm自由選択
        Protected mudtSET() As 選択SET = {}
        Protected Overrides Sub subSEL_Put()
            ReDim mudtSET(mintCd.Length - 1)
            For intI As Integer = 0 To mintCd.Length - 1
                mudtSET(intI).intCd = mintCd(intI)
                mudtSET(intI).blnSEL = lst選択.GetItemChecked(intI)
            Next
        End Sub
        Protected Overrides Function fncSEL_Get(ByVal intI As Integer) As Boolean
            Return mudtSET(intI).blnSEL
        End Function
    End Class

    Public Class mFrm仕入選択
        Inherits mFrm選択SET
        Public Sub New()
            Me.Text = "仕入先選択"
        End Sub
        Public ReadOnly Property mintSiire_Max As Integer
            Get
                Return mudtSET.Length
            End Get
        End Property
        Public ReadOnly Property mudtSiire_SET As 選択SET()
            Get
                Return mudtSET
            End Get
        End Property
    End Class

    Public Class mFrmメーカー選択
        Inherits mFrm選択SET
        Public Sub New()
            Me.Text = "メーカー選択"
        End Sub
        Public ReadOnly Property mintmaker_Max As Integer
            Get
                Return mudtSET.Length
            End Get
        End Property
        Public ReadOnly Property mudtmaker_SET As 選択SET()
            Get
                Return mudtSET
            End Get
        End Property
    End Class

    Public Class mFrm季節選択
        Inherits mFrm選択SET
        Public Sub New()
            Me.Text = "季節選択"
        End Sub
        Public ReadOnly Property mintKisetu_Max As Integer
            Get
                Return mudtSET.Length
            End Get
        End Property
        Public ReadOnly Property mudtKISETU_SET As 選択SET()
            Get
                Return mudtSET
            End Get
        End Property
    End Class
End Namespace
