' 代替部品: 集計明細フォーム (集計エンジン Frm集計明細.mFrm集計明細) の代わり。
' gcnnMate の代替データベース (OracleConnection.DataSet) の表を条件・集計単位で集計し、gudtOutTable_1 に返す。
Namespace Frm集計明細
    Public Class mFrm集計明細
        Inherits Form

#Region "構造体・項目"
        '基本項目 (条件と集計単位)
        Public Structure 基本項目
            Public blnWhereFlag As Boolean
            Public lngFrom As Long
            Public lngTo As Long
            Public intGroup As Integer
        End Structure
        '取得項目 (要求)
        Public Structure 取得項目
            Public blnGetFlag As Boolean
        End Structure
        '明細項目
        Public Structure 明細項目
            Public blnGetFlag As Boolean
        End Structure
        'ソート項目
        Public Structure ソート項目
            Public intSort As Integer
        End Structure
        'ヒント項目
        Public Structure ヒント項目
            Public strHinto As String
        End Structure

        Public gcnnMate As Oracle.DataAccess.Client.OracleConnection
        Public gPara基本(40) As 基本項目
        Public gPara取得(100) As 取得項目
        Public gPara明細(30) As 明細項目
        Public gParaヒント(10) As ヒント項目
        Public gudtOutTable_1 As New DataTable
        Public gblnCancel As Boolean
        Public gintDataTableNo As Integer
        Public gintBaraType As Integer
        Public gblnFrmDisp As Boolean
        Public gintTanaDate As Integer
        Public gblnUseHinbanMaster As Boolean
        Public gstrHINBANFrom As String = "", gstrHINBANTo As String = ""
        Public gstrCOLORNMFrom As String = "", gstrCOLORNMTo As String = ""
        Public gstrSIZENMFrom As String = "", gstrSIZENMTo As String = ""

        'フリー集計 (店舗 3・部門 6・仕入先 7・メーカー 8・季節 29 の範囲に代わるコード一覧)
        Public mblnTenpoFree, mblnBumonFree, mblnSiireFree, mblnMakerFree, mblnKisetuFree As Boolean
        Public mudtTENPO_SET(-1), mudtBUMON_SET(-1), mudtSIIRE_SET(-1), mudtMAKER_SET(-1), mudtKISETU_SET(-1) As Long
        Public mintTENPO_Free_MAX, mintBUMON_Free_MAX, mintSIIRE_Free_MAX, mintMAKER_Free_MAX, mintKISETU_Free_MAX As Integer
#End Region

#Region "定義表"
        '基本項目の番号  属性名  集計キー列
        Private Shared ReadOnly mstr基本() As String = {"3 TENPO GTENPO", "4 DBNRI GDBNRI", "5 BUNRI GBUNRI",
            "6 BUMON GBUMON", "7 SIIRE GSIIRE", "8 MAKER GMAKER", "9 CLASS GCLASS", "10 SYOHN GSYOHN", "13 ITAKU",
            "15 REPORT GREPORT", "20 REGI", "26 HINBAN GHINBAN", "27 COLONO GCOLOR", "28 SIZENO GSIZE",
            "29 KISETU GKISETU", "32 COLORNM GCOLORNM", "33 SIZENM GSIZENM", "34 TANTO GBUYER"}
        Private Shared ReadOnly mstr基本項目()() As String = mstr基本.Select(Function(s) s.Split(" "c)).ToArray()

        '要求番号  元テーブル  列の接頭辞  種別 (R 期間, K 客数, S 棚卸, A 棚卸以降, Yn 予算種別 n)  列
        '列: 出力=元 は合計、出力:元 は集計行の先頭明細の値、P は商品属性 (商品で集計した時)
        Private Shared ReadOnly mstr要求() As String = {
            "73 URIAGE URIBUN R KOSU=KOSU DKEI=URKEI URKEI=SORI ZAIKO=NEBIKI P",
            "74 URIAGE KYABUN K",
            "79 SIRDATA SIRBUN R KOSU=KOSU DKEI=DKEI UKEI=UKEI P",
            "80 IDODATA IDOBUN R KOSU=KOSU DKEI=DKEI UKEI=UKEI P",
            "75 TANADATA SZAIBUN S KOSU=KOSU DKEI=DKEI UKEI=UKEI P",
            "76 SIRDATA SSIRBUN A KOSU=KOSU DKEI=DKEI UKEI=UKEI P",
            "77 IDODATA SIDOBUN A KOSU=KOSU DKEI=DKEI UKEI=UKEI P",
            "78 URIAGE SURIBUN A KOSU=KOSU DKEI=GENKA UKEI=BAIKA P",
            "27 YOSAN YOS_B Y2 URKEI=URKEI SORI=SORI ZAIKO=ZAIKO UKEI_S:DBNRI URKEI_S:BUNRI",
            "28 YOSAN YOS_S Y3 URKEI=URKEI SORI=SORI ZAIKO=ZAIKO",
            "30 YOSAN YOS_TEN Y1 URKEI=URKEI SORI=SORI ZAIKO=ZAIKO",
            "38 YOSAN YOS_BU Y14 URKEI=URKEI SORI=SORI ZAIKO=ZAIKO"}

        '商品属性 (接頭辞_出力:属性)
        Private Const mstr商品属性 As String = "UKEIN:DBNRI UNEBIK:BUNRI URKEIS:BUMON RITU:REPORT DKEIN:CLASS KOSU_S:SIIRE " &
            "DKEI_S:MAKER UKEI_S:COLONO URKEI_S:SIZENO HINBAN:HINBAN NAME:NAME COLOR:COLORNM SSIZE:SIZENM SORI:TANTO " &
            "KSUU:KISETU NAME1:HNAME"
        Private Shared ReadOnly mstr文字属性() As String = {"HINBAN", "NAME", "COLORNM", "SIZENM", "HNAME"}
        Private Shared ReadOnly mstr商品列() As String = {"DBNRI", "BUNRI", "BUMON", "REPORT", "CLASS", "SIIRE", "MAKER",
            "COLONO", "SIZENO", "TANTO", "KISETU", "ITAKU", "HINBAN", "NAME"}
#End Region

        Private mdic参照 As Dictionary(Of String, Object)    'マスタ参照 (S商品, B部門, N名称, H品番名)

        Private components As System.ComponentModel.IContainer
        Friend WithEvents lbl集計中 As Label

        Public Sub New()
            InitializeComponent()
        End Sub

        Private Sub InitializeComponent()
            Me.lbl集計中 = New Label()
            Me.SuspendLayout()
            '
            'lbl集計中
            '
            Me.lbl集計中.Dock = DockStyle.Fill
            Me.lbl集計中.Name = "lbl集計中"
            Me.lbl集計中.Text = "集計中..."
            Me.lbl集計中.TextAlign = ContentAlignment.MiddleCenter
            '
            'mFrm集計明細
            '
            Me.ClientSize = New Size(120, 24)
            Me.Controls.Add(Me.lbl集計中)
            Me.FormBorderStyle = FormBorderStyle.None
            Me.Name = "mFrm集計明細"
            Me.ShowInTaskbar = False
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.Text = "集計明細"
            Me.ResumeLayout(False)
        End Sub

        ''' <summary>条件・要求・フリー集計・文字範囲・出力をすべて初期状態に戻す。</summary>
        Public Sub subPara_new()
            ReDim gPara基本(40)
            For i As Integer = 0 To UBound(gPara基本)
                gPara基本(i).intGroup = -1
            Next
            ReDim gPara取得(100)
            ReDim gPara明細(30)
            ReDim gParaヒント(10)
            mblnTenpoFree = False : mblnBumonFree = False : mblnSiireFree = False : mblnMakerFree = False : mblnKisetuFree = False
            ReDim mudtTENPO_SET(-1) : ReDim mudtBUMON_SET(-1) : ReDim mudtSIIRE_SET(-1) : ReDim mudtMAKER_SET(-1) : ReDim mudtKISETU_SET(-1)
            mintTENPO_Free_MAX = 0 : mintBUMON_Free_MAX = 0 : mintSIIRE_Free_MAX = 0 : mintMAKER_Free_MAX = 0 : mintKISETU_Free_MAX = 0
            gstrHINBANFrom = "" : gstrHINBANTo = ""
            gstrCOLORNMFrom = "" : gstrCOLORNMTo = ""
            gstrSIZENMFrom = "" : gstrSIZENMTo = ""
            gudtOutTable_1 = New DataTable
        End Sub

        '表示されるたびに (Shown は初回だけなので VisibleChanged で) 集計を予約する
        Protected Overrides Sub OnVisibleChanged(e As EventArgs)
            MyBase.OnVisibleChanged(e)
            If Not Me.Visible Then Return
            '集計が終わるまでに閉じられた時は中止扱い
            gblnCancel = True
            Me.BeginInvoke(New MethodInvoker(AddressOf sub集計))
        End Sub

        '集計して自ら閉じる
        Private Sub sub集計()
            Me.Refresh()
            Try
                gudtOutTable_1 = Fnc集計実行()
                gblnCancel = False
            Catch ex As Exception
                MsgBox("集計できませんでした。" & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, Me.Text)
            End Try
            Me.DialogResult = If(gblnCancel, DialogResult.Cancel, DialogResult.OK)
        End Sub

        ''' <summary>gPara取得 で立っている要求を実行し、結果の表を返す。</summary>
        Private Function Fnc集計実行() As DataTable
            Dim strReq() As String = Nothing
            For Each s As String In mstr要求
                If gPara取得(CInt(s.Split(" "c)(0))).blnGetFlag Then strReq = s.Split(" "c) : Exit For
            Next
            If strReq Is Nothing Then Throw New ApplicationException("取得項目が指定されていません。")
            If gcnnMate Is Nothing OrElse gcnnMate.DataSet Is Nothing Then Throw New ApplicationException("データベースに接続されていません。")

            sub参照作成()
            Dim strKind As String = strReq(3)
            Dim lngD As Long = gPara基本(1).lngTo     '棚卸基準日
            Dim dic棚卸 As New Dictionary(Of String, Long)
            If strKind = "S" OrElse strKind = "A" Then
                '店舗・商品ごとの基準日以前の直近棚卸日
                For Each r As DataRow In FncTable("TANADATA").Rows
                    Dim lngDate As Long = CLng(r("DATE")), strK As String = r("TENPO") & "_" & r("SYOHN")
                    If lngDate <= lngD AndAlso (Not dic棚卸.ContainsKey(strK) OrElse dic棚卸(strK) < lngDate) Then dic棚卸(strK) = lngDate
                Next
            End If

            '集計単位 (intGroup 順)
            Dim strGrp = (From a In mstr基本項目 Where a.Length = 3 AndAlso gPara基本(CInt(a(0))).intGroup >= 0
                          Order By gPara基本(CInt(a(0))).intGroup Select a).ToList()
            '出力列 (合計 = と 先頭値 :)
            Dim lst列 As New List(Of String)(strReq.Skip(4))
            If lst列.Remove("P") AndAlso strGrp.Any(Function(a) a(1) = "SYOHN") Then lst列.AddRange(mstr商品属性.Split(" "c))
            Dim lst合計 = lst列.Where(Function(c) c.Contains("=")).Select(Function(c) c.Split("="c)).ToList()
            Dim lst先頭 = lst列.Where(Function(c) c.Contains(":")).Select(Function(c) c.Split(":"c)).ToList()

            Dim dic集計 As New Dictionary(Of String, Object())     'キー → (先頭明細, 合計(), 伝票)
            For Each r As DataRow In FncTable(strReq(1)).Rows
                Dim h = Fnc明細(r)
                Dim lngDate As Long = CLng(h("DATE"))
                Select Case strKind
                    Case "S", "A"
                        Dim lngTana As Long = 0
                        dic棚卸.TryGetValue(h("TENPO") & "_" & h("SYOHN"), lngTana)
                        If strKind = "S" AndAlso lngDate <> lngTana Then Continue For
                        If strKind = "A" AndAlso (lngDate <= lngTana OrElse lngDate > lngD) Then Continue For
                    Case Else
                        If strKind.StartsWith("Y") AndAlso CInt(h("KIND")) <> CInt(strKind.Substring(1)) Then Continue For
                        If gPara基本(1).blnWhereFlag AndAlso (lngDate < gPara基本(1).lngFrom OrElse lngDate > gPara基本(1).lngTo) Then Continue For
                End Select
                If Not Fnc条件(h) Then Continue For

                Dim strKey As String = String.Join(ChrW(1), strGrp.Select(Function(a) CStr(h(a(1)))))
                Dim objG As Object() = Nothing
                If Not dic集計.TryGetValue(strKey, objG) Then
                    objG = {h, New Decimal(lst合計.Count - 1) {}, New HashSet(Of String)}
                    dic集計.Add(strKey, objG)
                End If
                Dim dec() As Decimal = objG(1)
                For i As Integer = 0 To lst合計.Count - 1
                    dec(i) += CDec(h(lst合計(i)(1)))
                Next
                If strKind = "K" Then DirectCast(objG(2), HashSet(Of String)).Add(lngDate & "_" & h("TENPO") & "_" & h("REGI") & "_" & h("DENNO"))
            Next

            '出力表
            Dim dtb As New DataTable("OUT")
            For Each a In strGrp
                dtb.Columns.Add(a(2), If(mstr文字属性.Contains(a(1)), GetType(String), GetType(Long)))
            Next
            For Each c In lst合計
                dtb.Columns.Add(strReq(2) & "_" & c(0), GetType(Decimal))
            Next
            If strKind = "K" Then dtb.Columns.Add("KYABUN_KSUU", GetType(Decimal))
            For Each c In lst先頭
                dtb.Columns.Add(strReq(2) & "_" & c(0), If(mstr文字属性.Contains(c(1)), GetType(String), GetType(Long)))
            Next
            For Each objG As Object() In dic集計.Values
                Dim h As Dictionary(Of String, Object) = objG(0), dec() As Decimal = objG(1)
                Dim row As DataRow = dtb.NewRow()
                For Each a In strGrp
                    row(a(2)) = h(a(1))
                Next
                For i As Integer = 0 To lst合計.Count - 1
                    row(strReq(2) & "_" & lst合計(i)(0)) = dec(i)
                Next
                If strKind = "K" Then row("KYABUN_KSUU") = DirectCast(objG(2), HashSet(Of String)).Count
                For Each c In lst先頭
                    row(strReq(2) & "_" & c(0)) = h(c(1))
                Next
                dtb.Rows.Add(row)
            Next
            Return dtb
        End Function

        '明細1行を属性名 → 値にする (商品属性・名称・予算コードの意味付けを加える)
        Private Function Fnc明細(r As DataRow) As Dictionary(Of String, Object)
            Dim h As New Dictionary(Of String, Object)
            For Each c As DataColumn In r.Table.Columns
                h(c.ColumnName) = If(IsDBNull(r(c)), If(c.DataType Is GetType(String), "", CObj(0)), r(c))
            Next
            If h.ContainsKey("SYOHN") Then
                Dim p As DataRow = FncRef("S" & CLng(h("SYOHN")))
                For Each a In mstr商品列
                    Dim bln文字 As Boolean = mstr文字属性.Contains(a)
                    Dim v As Object = If(p Is Nothing OrElse Not p.Table.Columns.Contains(a), DBNull.Value, p(a))
                    h(a) = If(IsDBNull(v), If(bln文字, "", CObj(0L)), If(bln文字, CObj(CStr(v)), CObj(CLng(v))))
                Next
                h("COLORNM") = If(FncRef("N8_" & h("COLONO")), "")
                h("SIZENM") = If(FncRef("N6_" & h("SIZENO")), "")
                h("HNAME") = If(FncRef("H" & h("MAKER") & "_" & h("HINBAN")), "")
            ElseIf h.ContainsKey("KIND") Then
                '予算のコードは種別ごとの属性 (2 部門, 3 仕入先, 14 バイヤー)
                Select Case CInt(h("KIND"))
                    Case 2
                        h("BUMON") = CLng(h("CD"))
                        Dim b As DataRow = FncRef("B" & h("BUMON"))
                        h("DBNRI") = If(b Is Nothing, 0L, CLng(b("DBNRI")))
                        h("BUNRI") = If(b Is Nothing, 0L, CLng(b("BUNRI")))
                    Case 3 : h("SIIRE") = CLng(h("CD"))
                    Case 14 : h("TANTO") = CLng(h("CD"))
                End Select
            End If
            If h.ContainsKey("NEBIKI") Then
                '売上の原価 = 売上 - 粗利、売価 = 売上 + 値引
                h("GENKA") = CDec(h("URKEI")) - CDec(h("SORI"))
                h("BAIKA") = CDec(h("URKEI")) + CDec(h("NEBIKI"))
            End If
            Return h
        End Function

        '条件 (基本項目の範囲、フリー集計、文字範囲)。明細に無い属性の条件は掛けない
        Private Function Fnc条件(h As Dictionary(Of String, Object)) As Boolean
            For Each a() As String In mstr基本項目
                Dim k As Integer = CInt(a(0))
                If Not gPara基本(k).blnWhereFlag OrElse Not h.ContainsKey(a(1)) Then Continue For
                Select Case k
                    Case 26 : If Not Fnc文字範囲(h(a(1)), gstrHINBANFrom, gstrHINBANTo) Then Return False
                    Case 32 : If Not Fnc文字範囲(h(a(1)), gstrCOLORNMFrom, gstrCOLORNMTo) Then Return False
                    Case 33 : If Not Fnc文字範囲(h(a(1)), gstrSIZENMFrom, gstrSIZENMTo) Then Return False
                    Case Else
                        Dim v As Long = CLng(h(a(1)))
                        Dim lngSet() As Long = FncFree(k)
                        If lngSet IsNot Nothing Then
                            If Not lngSet.Contains(v) Then Return False
                        ElseIf v < gPara基本(k).lngFrom OrElse v > gPara基本(k).lngTo Then
                            Return False
                        End If
                End Select
            Next
            Return True
        End Function

        Private Function Fnc文字範囲(v As Object, strFrom As String, strTo As String) As Boolean
            Dim s As String = CStr(v).Trim()
            Return String.CompareOrdinal(s, (strFrom & "").Trim()) >= 0 AndAlso String.CompareOrdinal(s, (strTo & "").Trim()) <= 0
        End Function

        'フリー集計のコード一覧 (使わない項目は Nothing)
        Private Function FncFree(k As Integer) As Long()
            Dim lng() As Long = Nothing, intMax As Integer
            Select Case k
                Case 3 : If mblnTenpoFree Then lng = mudtTENPO_SET : intMax = mintTENPO_Free_MAX
                Case 6 : If mblnBumonFree Then lng = mudtBUMON_SET : intMax = mintBUMON_Free_MAX
                Case 7 : If mblnSiireFree Then lng = mudtSIIRE_SET : intMax = mintSIIRE_Free_MAX
                Case 8 : If mblnMakerFree Then lng = mudtMAKER_SET : intMax = mintMAKER_Free_MAX
                Case 29 : If mblnKisetuFree Then lng = mudtKISETU_SET : intMax = mintKISETU_Free_MAX
            End Select
            If lng Is Nothing Then Return Nothing
            Return lng.Take(intMax).ToArray()
        End Function

        Private Function FncTable(strName As String) As DataTable
            Dim dtb As DataTable = gcnnMate.DataSet.Tables(strName)
            If dtb Is Nothing Then Throw New ApplicationException("テーブル " & strName & " がありません。")
            Return dtb
        End Function

        Private Function FncRef(strKey As String) As Object
            Dim obj As Object = Nothing
            mdic参照.TryGetValue(strKey, obj)
            Return obj
        End Function

        'マスタ参照表: S商品コード → 商品行, B部門コード → 部門行, N区分_コード → 名称 (8 カラー, 6 サイズ), Hメーカー_品番 → 品番名
        Private Sub sub参照作成()
            mdic参照 = New Dictionary(Of String, Object)
            For Each r As DataRow In FncTable("SYOHN").Rows
                mdic参照("S" & CLng(r("CD"))) = r
            Next
            For Each r As DataRow In FncTable("BUMON").Rows
                mdic参照("B" & CLng(r("CD"))) = r
            Next
            For Each r As DataRow In FncTable("SNAME").Rows
                mdic参照("N" & r("MAIN") & "_" & r("SUB")) = r("NM") & ""
            Next
            For Each r As DataRow In FncTable("HINBAN").Rows
                mdic参照("H" & r("MAKER") & "_" & r("HINBAN")) = r("NM") & ""
            Next
        End Sub
    End Class
End Namespace
