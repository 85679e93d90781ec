' 代替部品: GrapeCity.Win.MultiRow (市販の複数行グリッド部品) の代わり。Template1 が組む様式と、それを表示する GcMultiRow。
Namespace GrapeCity.Win.MultiRow

    '未設定(NotSet)は上位の様式を引き継ぐ
    Public Enum MultiRowContentAlignment
        NotSet = 0
        MiddleLeft = 1
        MiddleCenter = 2
        MiddleRight = 3
    End Enum
    Public Enum MultiRowTriState
        NotSet = 0
        [True] = 1
        [False] = 2
    End Enum
    Public Enum GradientStyle
        None = 0
        Vertical = 1
    End Enum
    Public Enum GradientDirection
        Center = 0
        Backward = 1
    End Enum
    Public Enum LineStyle
        None = 0
        Thin = 1
        Medium = 2
    End Enum
    Public Enum ImeSentenceMode
        Normal = 0
    End Enum
    Public Enum LineAdjustment
        None = 0
    End Enum
    Public Enum MultiRowHatchStyle
        None = 0
    End Enum
    Public Enum MultiRowTextImageRelation
        Overlay = 0
    End Enum
    Public Enum TextAdjustment
        None = 0
    End Enum
    Public Enum TextEffect
        Flat = 0
    End Enum

    '罫線１本
    Public Class Line
        Public ReadOnly Property Style As LineStyle
        Public ReadOnly Property Color As Color
        Public Sub New(ByVal style As LineStyle, ByVal color As Color)
            Me.Style = style
            Me.Color = color
        End Sub
    End Class

    'セルの四辺の罫線(Outline は四辺まとめて)
    Public Class Border
        Public Property Top As Line
        Public Property Bottom As Line
        Public Property Left As Line
        Public Property Right As Line
        Public WriteOnly Property Outline As Line
            Set(value As Line)
                Top = value : Bottom = value : Left = value : Right = value
            End Set
        End Property
    End Class

    'セルの様式(Color.Empty / Nothing / NotSet は上位の様式を引き継ぐ)
    Public Class CellStyle
        Public Property BackColor As Color = Color.Empty
        Public Property ForeColor As Color = Color.Empty
        Public Property SelectionBackColor As Color = Color.Empty
        Public Property SelectionForeColor As Color = Color.Empty
        Public Property Font As Font
        Public Property Format As String
        Public Property NullValue As Object
        Public Property TextAlign As MultiRowContentAlignment
        Public Property Border As Border
        Public Property GradientColors As Color()
        Public Property GradientStyle As GradientStyle
        Public Property GradientDirection As GradientDirection
        '以下は設定を保持するのみ(この代替品の描画では使わない)
        Public Property DisabledBackColor As Color
        Public Property DisabledForeColor As Color
        Public Property ImageAlign As MultiRowContentAlignment
        Public Property ImeMode As ImeMode
        Public Property ImeSentenceMode As ImeSentenceMode
        Public Property LineAdjustment As LineAdjustment
        Public Property Margin As Padding
        Public Property Padding As Padding
        Public Property Multiline As MultiRowTriState
        Public Property WordWrap As MultiRowTriState
        Public Property TextVertical As MultiRowTriState
        Public Property UseCompatibleTextRendering As MultiRowTriState
        Public Property PatternColor As Color
        Public Property PatternStyle As MultiRowHatchStyle
        Public Property TextAdjustment As TextAdjustment
        Public Property TextAngle As Single
        Public Property TextEffect As TextEffect
        Public Property TextImageRelation As MultiRowTextImageRelation
        Public Property TextIndent As Integer
    End Class

    '文字を表示するセル(DataField があればデータの値、なければ Value)
    Public Class LabelCell
        Public Property Name As String
        Public Property DataField As String
        Public Property Location As Point
        Public Property Size As Size
        Public Property Style As CellStyle
        Public Property TabIndex As Integer
        Public Property Value As Object
    End Class

    'セルを並べる区画(列ヘッダー・明細行)
    Public Class Section
        Public Property Name As String
        Public Property Height As Integer
        Public Property BackColor As Color = Color.Empty
        Public Property Border As Border
        Public Property DefaultCellStyle As CellStyle
        Public ReadOnly Property Cells As New List(Of LabelCell)
    End Class
    Public Class ColumnHeaderSection
        Inherits Section
    End Class
    Public Class Row
        Inherits Section
    End Class

    '１レコード分の様式
    Public Class Template
        Inherits System.ComponentModel.Component
        Public ReadOnly Property Row As New Row
        Public ReadOnly Property ColumnHeaders As New List(Of ColumnHeaderSection)
        Public Property Width As Integer
        Public Property DefaultCellStyle As CellStyle
        Public Property RowsDefaultCellStyle As CellStyle
        Public Property RowsDefaultHeaderCellStyle As CellStyle
        Public Property AlternatingRowsDefaultCellStyle As CellStyle
    End Class

    ''' <summary>
    ''' Template の列ヘッダー区画を上に固定し、DataSource の１レコードを Template.Row １つで描く。
    ''' 現在レコードはクリックと上下キー(PageUp/PageDown)で動き、マウスホイールでスクロールする。
    ''' </summary>
    Public Class GcMultiRow
        Inherits Control

        Private mobjTemplate As Template
        Private mobjSource As Object
        Private WithEvents mdtvView As DataView
        Private mintCurrent As Integer = -1
        Private mintTop As Integer = 0

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.Selectable, True)
            BackColor = Color.White
        End Sub

        Public Property Template As Template
            Get
                Return mobjTemplate
            End Get
            Set(value As Template)
                mobjTemplate = value
                Invalidate()
            End Set
        End Property

        'DataTable か DataView
        Public Property DataSource As Object
            Get
                Return mobjSource
            End Get
            Set(value As Object)
                mobjSource = value
                ' Only a DataTable or a DataView yields rows here; any other source, such as a
                ' BindingSource or a list, leaves the grid empty, unlike GcMultiRow, which binds
                ' to the usual WinForms list sources. A DataTable is also wrapped in a new
                ' DataView instead of its DefaultView, so a sort or filter set on DefaultView does
                ' not show here.
                If TypeOf value Is DataTable Then
                    mdtvView = New DataView(CType(value, DataTable))
                Else
                    mdtvView = TryCast(value, DataView)
                End If
                mintTop = 0
                CurrentRowIndex = If(RowCount > 0, 0, -1)
            End Set
        End Property

        Private ReadOnly Property RowCount As Integer
            Get
                Return If(mdtvView Is Nothing, 0, mdtvView.Count)
            End Get
        End Property

        '現在レコードの位置(なしは -1)
        Public Property CurrentRowIndex As Integer
            Get
                Return mintCurrent
            End Get
            Set(value As Integer)
                mintCurrent = Math.Min(Math.Max(value, 0), RowCount - 1)
                If mintCurrent >= 0 Then
                    If mintCurrent < mintTop Then mintTop = mintCurrent
                    If mintCurrent >= mintTop + VisibleRows() Then mintTop = mintCurrent - VisibleRows() + 1
                End If
                Invalidate()
            End Set
        End Property

        Public ReadOnly Property CurrentRow As DataRowView
            Get
                Return If(mintCurrent < 0, Nothing, mdtvView(mintCurrent))
            End Get
        End Property

        Private Sub mdtvView_ListChanged(sender As Object, e As System.ComponentModel.ListChangedEventArgs) Handles mdtvView.ListChanged
            CurrentRowIndex = mintCurrent
        End Sub

        Private Function HeaderHeight() As Integer
            HeaderHeight = 0
            If mobjTemplate Is Nothing Then Exit Function
            For Each sec In mobjTemplate.ColumnHeaders
                HeaderHeight += sec.Height
            Next
        End Function

        ''' <summary>
        ''' The stub shows no scroll bars, unlike GcMultiRow. Rows that do not fit can be reached
        ''' only through the wheel, the keys or a click.
        ''' </summary>
        Private Function VisibleRows() As Integer
            If mobjTemplate Is Nothing OrElse mobjTemplate.Row.Height <= 0 Then Return 1
            Return Math.Max(1, (ClientSize.Height - HeaderHeight()) \ mobjTemplate.Row.Height)
        End Function

        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            Select Case keyData
                Case Keys.Up, Keys.Down, Keys.PageUp, Keys.PageDown
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        ''' <summary>
        ''' Moves between whole records only. Unlike GcMultiRow, there is no current cell, and no
        ''' key moves between cells or across columns.
        ''' </summary>
        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            Select Case e.KeyCode
                Case Keys.Up : CurrentRowIndex = mintCurrent - 1
                Case Keys.Down : CurrentRowIndex = mintCurrent + 1
                Case Keys.PageUp : CurrentRowIndex = mintCurrent - VisibleRows()
                Case Keys.PageDown : CurrentRowIndex = mintCurrent + VisibleRows()
            End Select
            MyBase.OnKeyDown(e)
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            Focus()
            If mobjTemplate IsNot Nothing AndAlso mobjTemplate.Row.Height > 0 AndAlso e.Y >= HeaderHeight() Then
                Dim intR As Integer = mintTop + (e.Y - HeaderHeight()) \ mobjTemplate.Row.Height
                If intR < RowCount Then CurrentRowIndex = intR
            End If
            MyBase.OnMouseDown(e)
        End Sub

        ''' <summary>
        ''' Each wheel event scrolls exactly three rows in the direction of Delta, whatever the size
        ''' of Delta or the system wheel setting. The current record does not change.
        ''' </summary>
        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            mintTop = Math.Max(0, Math.Min(mintTop - Math.Sign(e.Delta) * 3, RowCount - VisibleRows()))
            Invalidate()
            MyBase.OnMouseWheel(e)
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            Invalidate()
            MyBase.OnResize(e)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If mobjTemplate Is Nothing Then Exit Sub
            Dim g As Graphics = e.Graphics
            Dim intY As Integer = 0
            For Each sec In mobjTemplate.ColumnHeaders
                If Not sec.BackColor.IsEmpty Then
                    Using br As New SolidBrush(sec.BackColor)
                        g.FillRectangle(br, 0, intY, mobjTemplate.Width, sec.Height)
                    End Using
                End If
                For Each cell In sec.Cells
                    DrawCell(g, cell, intY, cell.Value, {cell.Style, sec.DefaultCellStyle, mobjTemplate.DefaultCellStyle}, False, False)
                Next
                intY += sec.Height
            Next
            Dim rw As Row = mobjTemplate.Row
            Dim intR As Integer = mintTop
            Do While intR < RowCount AndAlso intY < ClientSize.Height
                Dim drv As DataRowView = mdtvView(intR)
                Dim blnAlt As Boolean = (intR Mod 2 = 1)
                Dim blnSel As Boolean = (intR = mintCurrent)
                Dim objAlt As CellStyle = If(blnAlt, mobjTemplate.AlternatingRowsDefaultCellStyle, Nothing)
                For Each cell In rw.Cells
                    Dim objVal As Object = cell.Value
                    If Not String.IsNullOrEmpty(cell.DataField) Then
                        objVal = If(drv.DataView.Table.Columns.Contains(cell.DataField), drv(cell.DataField), Nothing)
                    End If
                    DrawCell(g, cell, intY, objVal, {cell.Style, rw.DefaultCellStyle, objAlt, mobjTemplate.RowsDefaultCellStyle, mobjTemplate.DefaultCellStyle}, blnSel, blnAlt)
                Next
                DrawBorder(g, rw.Border, New Rectangle(0, intY, mobjTemplate.Width, rw.Height))
                intY += rw.Height
                intR += 1
            Loop
        End Sub

        '様式を先頭から順に見て、最初に設定された値を使う
        Private Shared Function Pick(Of T)(styles As CellStyle(), f As Func(Of CellStyle, T), isSet As Func(Of T, Boolean)) As T
            For Each s In styles
                If s IsNot Nothing AndAlso isSet(f(s)) Then Return f(s)
            Next
            Return Nothing
        End Function

        Private Sub DrawCell(g As Graphics, cell As LabelCell, intY As Integer, objVal As Object, styles As CellStyle(), blnSel As Boolean, blnAlt As Boolean)
            Dim rc As New Rectangle(cell.Location.X, intY + cell.Location.Y, cell.Size.Width, cell.Size.Height)
            Dim colSet As Func(Of Color, Boolean) = Function(c) Not c.IsEmpty AndAlso c.A > 0
            Dim colBack As Color = Pick(styles, Function(s) If(blnSel, s.SelectionBackColor, s.BackColor), colSet)
            Dim colFore As Color = Pick(styles, Function(s) If(blnSel, s.SelectionForeColor, s.ForeColor), colSet)
            Dim objGrad As CellStyle = Pick(styles, Function(s) If(s.GradientStyle <> GradientStyle.None AndAlso s.GradientColors IsNot Nothing, s, Nothing), Function(s) s IsNot Nothing)
            ' A gradient is drawn only on odd-indexed rows that are not selected. It runs from the
            ' control's BackColor to the last GradientColors entry, and any other entries are
            ' ignored. In GcMultiRow, a gradient style applies to every cell that uses that style.
            If blnAlt AndAlso Not blnSel AndAlso objGrad IsNot Nothing AndAlso colBack.IsEmpty Then
                '交互行のグラデーション(縦方向、Backward は下から)
                Dim colTo As Color = objGrad.GradientColors(objGrad.GradientColors.Length - 1)
                Using br As New Drawing2D.LinearGradientBrush(rc, If(objGrad.GradientDirection = GradientDirection.Backward, colTo, BackColor), If(objGrad.GradientDirection = GradientDirection.Backward, BackColor, colTo), Drawing2D.LinearGradientMode.Vertical)
                    g.FillRectangle(br, rc)
                End Using
            ElseIf Not colBack.IsEmpty Then
                Using br As New SolidBrush(colBack)
                    g.FillRectangle(br, rc)
                End Using
            End If

            Dim strFmt As String = Pick(styles, Function(s) s.Format, Function(s) s IsNot Nothing)
            Dim strText As String
            If objVal Is Nothing OrElse IsDBNull(objVal) Then
                strText = CStr(If(Pick(styles, Function(s) s.NullValue, Function(o) o IsNot Nothing), ""))
            ElseIf TypeOf objVal Is IFormattable AndAlso Not String.IsNullOrEmpty(strFmt) Then
                strText = CType(objVal, IFormattable).ToString(strFmt, Nothing)
            Else
                strText = objVal.ToString()
            End If
            Dim fnt As Font = If(Pick(styles, Function(s) s.Font, Function(f) f IsNot Nothing), Font)
            Dim fmt As New StringFormat With {.LineAlignment = StringAlignment.Center, .FormatFlags = StringFormatFlags.NoWrap}
            Select Case Pick(styles, Function(s) s.TextAlign, Function(a) a <> MultiRowContentAlignment.NotSet)
                Case MultiRowContentAlignment.MiddleRight : fmt.Alignment = StringAlignment.Far
                Case MultiRowContentAlignment.MiddleCenter : fmt.Alignment = StringAlignment.Center
                Case Else : fmt.Alignment = StringAlignment.Near
            End Select
            Using br As New SolidBrush(If(colFore.IsEmpty, ForeColor, colFore))
                g.DrawString(strText, fnt, br, New RectangleF(rc.X + 1, rc.Y, rc.Width - 3, rc.Height), fmt)
            End Using
            DrawBorder(g, Pick(styles, Function(s) s.Border, Function(b) b IsNot Nothing), rc)
        End Sub

        Private Shared Sub DrawBorder(g As Graphics, bd As Border, rc As Rectangle)
            If bd Is Nothing Then Exit Sub
            DrawLine(g, bd.Top, rc.Left, rc.Top, rc.Right - 1, rc.Top)
            DrawLine(g, bd.Bottom, rc.Left, rc.Bottom - 1, rc.Right - 1, rc.Bottom - 1)
            DrawLine(g, bd.Left, rc.Left, rc.Top, rc.Left, rc.Bottom - 1)
            DrawLine(g, bd.Right, rc.Right - 1, rc.Top, rc.Right - 1, rc.Bottom - 1)
        End Sub

        Private Shared Sub DrawLine(g As Graphics, ln As Line, x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer)
            If ln Is Nothing OrElse ln.Style = LineStyle.None Then Exit Sub
            Using pn As New Pen(ln.Color, If(ln.Style = LineStyle.Medium, 2, 1))
                g.DrawLine(pn, x1, y1, x2, y2)
            End Using
        End Sub
    End Class
End Namespace
