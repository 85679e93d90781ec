' 集計結果 (gFrm集計明細.gudtOutTable_1) の行が種別ごとに gdtbMain のどの列へ入るか
Public Class MainTableTests

    '種別ごとの接頭辞
    Private Shared Function 接頭辞(ByVal intType As Integer) As String
        ' Types 1 and 2 share the sales prefix. Types 14 and 24, and any other code, fall to the
        ' Case Else prefix.
        Select Case intType
            Case 1, 2 : Return "URIBUN"
            Case 3 : Return "SIRBUN"
            Case 4 : Return "IDOBUN"
            Case 11, 21 : Return "SZAIBUN"
            Case 12, 22 : Return "SSIRBUN"
            Case 13, 23 : Return "SIDOBUN"
            Case Else : Return "SURIBUN"
        End Select
    End Function

    '一行だけの集計結果を作る (数量 2、金額 1000/300/50 または 原価 600・売価 1000)
    Private Shared Function 集計結果(ByVal intType As Integer, ByVal lngSyohn As Long) As DataTable
        Dim p = 接頭辞(intType)
        Dim dtb As New DataTable
        dtb.Columns.Add("GTENPO", GetType(Integer))
        dtb.Columns.Add("GSYOHN", GetType(Long))
        ' Sales-prefixed results carry URKEI and ZAIKO; the other prefixes carry UKEI instead.
        Dim strCols() As String = If(p = "URIBUN", {"KOSU", "DKEI", "URKEI", "ZAIKO"}, {"KOSU", "DKEI", "UKEI"})
        For Each c In strCols
            dtb.Columns.Add(p & "_" & c, GetType(Decimal))
        Next
        For Each c In {"UKEIN", "UNEBIK", "URKEIS", "RITU", "DKEIN", "KOSU_S", "DKEI_S", "UKEI_S", "URKEI_S", "SORI", "KSUU"}
            dtb.Columns.Add(p & "_" & c, GetType(Integer))
        Next
        For Each c In {"HINBAN", "NAME", "COLOR", "SSIZE", "NAME1"}
            dtb.Columns.Add(p & "_" & c, GetType(String))
        Next
        Dim r = dtb.NewRow
        ' Every column is first filled, strings with " X " and the rest with 1, so no cell is
        ' null. The keys and amounts are overwritten afterwards.
        For Each col As DataColumn In dtb.Columns
            r(col) = If(col.DataType Is GetType(String), " X ", CObj(1))
        Next
        r("GTENPO") = 1
        r("GSYOHN") = lngSyohn
        r(p & "_KOSU") = 2D
        If p = "URIBUN" Then
            ' For sales, DKEI 1000, URKEI 300 and ZAIKO 50 arrive in D_URKEI, D_SORI and D_NEBIKI.
            ' D_DKEI is derived as 1000 − 300 = 700.
            r(p & "_DKEI") = 1000D : r(p & "_URKEI") = 300D : r(p & "_ZAIKO") = 50D
        Else
            r(p & "_DKEI") = 600D : r(p & "_UKEI") = 1000D
        End If
        dtb.Rows.Add(r)
        Return dtb
    End Function

    <Fact>
    Public Sub 種別ごとに集計列へ入る()
        UI(Sub()
               状態初期化()
               Dim frm As New mFrmH2507MT
               呼出(frm, "subMainDataTable_Set")
               Dim intTypes() As Integer = {1, 2, 3, 4, 11, 12, 13, 14, 21, 22, 23, 24}
               For Each t In intTypes
                   ' The product code equals the type, so each type fills its own gdtbMain row and
                   ' all 12 rows can be checked separately.
                   gFrm集計明細.gudtOutTable_1 = 集計結果(t, t)
                   呼出(frm, "subdtbData_To_dtbMain_Syori", t)
               Next
               Dim 行 = Function(t As Integer) gdtbMain.Rows.Find(New Object() {1, CLng(t)})
               Assert.Equal(intTypes.Length, gdtbMain.Rows.Count)
               '売上: D_ 列、原価は売上 − 粗利
               Assert.Equal({2D, 1000D, 300D, 50D, 700D}, {"D_KOSU", "D_URKEI", "D_SORI", "D_NEBIKI", "D_DKEI"}.Select(Function(c) CDec(行(1)(c))).ToArray)
               ' The padded " X " arrives trimmed as X.
               Assert.Equal("X", 行(1)("COLOR"))
               '売上(値引): ZD_ 列
               Assert.Equal({2D, 1000D, 300D}, {"ZD_KOSU", "ZD_URKEI", "ZD_SORI"}.Select(Function(c) CDec(行(2)(c))).ToArray)
               ' Type 2 writes only the ZD_ columns, so D_URKEI stays 0.
               Assert.Equal(0D, CDec(行(2)("D_URKEI")))
               '仕入・移動: N 列
               For Each t In {3, 4}
                   Assert.Equal({2D, 600D, 1000D}, {"NKOSU", "NDKEI", "NUKEI"}.Select(Function(c) CDec(行(t)(c))).ToArray)
               Next
               '期首在庫 11–14: _S 列と N 列、14 は符号反転
               For Each t In {11, 12, 13, 14}
                   ' Type 14 is stored negated, so 2, 600 and 1000 become −2, −600 and −1000.
                   Dim s = If(t = 14, -1D, 1D)
                   Assert.Equal({2D * s, 600D * s, 1000D * s}, {"ZAIKOSU_S", "ZAIDKEI_S", "ZAIUKEI_S"}.Select(Function(c) CDec(行(t)(c))).ToArray)
                   Assert.Equal(1000D * s, CDec(行(t)("NUKEI")))
               Next
               '期末在庫 21–24: _E 列だけ、24 は符号反転
               For Each t In {21, 22, 23, 24}
                   Dim s = If(t = 24, -1D, 1D)
                   Assert.Equal({2D * s, 600D * s, 1000D * s}, {"ZAIKOSU_E", "ZAIDKEI_E", "ZAIUKEI_E"}.Select(Function(c) CDec(行(t)(c))).ToArray)
                   ' Closing-stock types fill only the _E columns and leave NUKEI at 0.
                   Assert.Equal(0D, CDec(行(t)("NUKEI")))
               Next
               '同じ店舗・商品の二行目は加算
               gFrm集計明細.gudtOutTable_1 = 集計結果(1, 1)
               呼出(frm, "subdtbData_To_dtbMain_Syori", 1)
               ' A second type-1 result for store 1 and product 1 adds to the existing row: 1000 +
               ' 1000 = 2000.
               Assert.Equal(2000D, CDec(行(1)("D_URKEI")))
           End Sub)
    End Sub

End Class
