' 集計エンジン (gFrm集計明細, Frm集計明細.mFrm集計明細): プログラムの抽出を通した一件と、エンジンの規則
Imports Oracle.DataAccess.Client
Imports Frm集計明細

Public Class EngineTests

    Private Shared ReadOnly mstrDB As String = IO.Path.Combine(IO.Path.GetTempPath, "h2507mt_engine_db.xml")

    '小さなデータベース: 店舗 1・2、商品 1001 (部門 101 = 大分類 1・分類 11) と 1002 (部門 102 = 2・21)
    Private Shared Function データベース(Optional blnYosan As Boolean = True) As String
        Dim ds As New DataSet("DB")
        表(ds, "SYOHN", "CD NAME$ HINBAN$ DBNRI BUNRI BUMON REPORT CLASS SIIRE MAKER COLONO SIZENO TANTO KISETU ITAKU",
           {1001, "シャツ", "H1", 1, 11, 101, 5, 7, 200, 300, 1, 2, 42, 3, 0}, {1002, "パンツ", "H2", 2, 21, 102, 5, 7, 201, 300, 2, 2, 43, 3, 0})
        表(ds, "BUMON", "CD NM$ DBNRI BUNRI", {101, "紳士", 1, 11}, {102, "婦人", 2, 21})
        表(ds, "SNAME", "KAISYA MAIN SUB NM$ VALUE1# VALUE2#", {1, 8, 1, "レッド", 0, 0}, {1, 6, 2, "M", 0, 0})
        表(ds, "HINBAN", "KAISYA MAKER HINBAN$ NM$", {1, 300, "H1", "品番一"})
        表(ds, "MSG", "NO MSG$", {15, "該当データがありません"}, {37, "集計中です"})
        表(ds, "URIAGE", "DATE TENPO REGI DENNO SYOHN KOSU# URKEI# SORI# NEBIKI#",
           {20261201, 1, 1, 10, 1001, 1, 1000, 300, 50}, {20261201, 1, 1, 10, 1002, 2, 2000, 500, 0},
           {20261201, 1, 2, 10, 1001, 1, 1000, 300, 0}, {20261215, 1, 1, 11, 1001, 1, 1000, 300, 0},
           {20261202, 2, 1, 20, 1001, 1, 1000, 300, 0}, {20251210, 1, 1, 5, 1001, 3, 3000, 900, 0})
        表(ds, "SIRDATA", "DATE TENPO SYOHN KOSU# DKEI# UKEI#", {20261205, 1, 1001, 10, 7000, 10000}, {20261220, 1, 1001, 4, 2800, 4000})
        表(ds, "IDODATA", "DATE TENPO SYOHN KOSU# DKEI# UKEI#", {20261210, 1, 1001, -2, -1400, -2000})
        表(ds, "TANADATA", "DATE TENPO SYOHN KOSU# DKEI# UKEI#", {20261101, 1, 1001, 99, 69300, 99000}, {20261203, 1, 1001, 5, 3500, 5000})
        If blnYosan Then
            表(ds, "YOSAN", "DATE TENPO KIND CD URKEI# SORI# ZAIKO#", {20261201, 1, 2, 101, 5000, 1000, 9000},
               {20261202, 1, 2, 101, 5000, 1000, 9000}, {20261201, 1, 2, 102, 4000, 800, 0}, {20261201, 1, 1, 1, 7000, 1500, 0})
        End If
        ds.WriteXml(mstrDB, XmlWriteMode.WriteSchema)
        Return "Data Source=" & mstrDB
    End Function

    Private Shared Function エンジン(Optional blnYosan As Boolean = True) As mFrm集計明細
        Dim cnn As New OracleConnection With {.ConnectionString = データベース(blnYosan)}
        cnn.Open()
        Return New mFrm集計明細 With {.gcnnMate = cnn}
    End Function

    '要求を一つ実行する。intGroups は集計単位の基本項目番号 (順に)、subSet は条件
    Private Shared Function 実行(f As mFrm集計明細, intReq As Integer, intGroups() As Integer, lngTo As Long, Optional subSet As Action = Nothing) As DataTable
        f.subPara_new()
        f.gPara基本(1).blnWhereFlag = True
        f.gPara基本(1).lngFrom = 20261201
        f.gPara基本(1).lngTo = lngTo
        For i As Integer = 0 To intGroups.Length - 1
            f.gPara基本(intGroups(i)).intGroup = i
        Next
        If subSet IsNot Nothing Then subSet()
        f.gPara取得(intReq).blnGetFlag = True
        f.ShowDialog()
        Return f.gudtOutTable_1
    End Function

    Private Shared Function 値(dtb As DataTable, strCol As String, strWhere As String) As Decimal
        Return CDec(dtb.Select(strWhere)(0)(strCol))
    End Function

    <Fact>
    Public Sub 抽出で売上_前年売上_在庫_予算が入る()
        UI(Sub()
               Dim frm = 起動()
               gobjCommDB.mcnnMate.ConnectionString = データベース()
               gobjCommDB.mcnnMate.Open()
               For i As Integer = 0 To UBound(gudt項目Data)
                   gudt項目Data(i).mintFlag = If(i = 1, 1, 0)
               Next
               gFrmプリント範囲.txt店舗From.Text = "0"
               gFrmプリント範囲.txt店舗To.Text = "99999"
               gFrmプリント範囲.txt日付From.Text = "2026/12/01"
               gFrmプリント範囲.txt日付To.Text = "2026/12/31"
               gintRbnFlag2 = 6
               Assert.True(CBool(TestBase.呼出(frm, "Fncデータ取得実行")))
               Dim r = gdtbMain.Rows.Find(New Object() {1, 1001L})
               Assert.Equal({3D, 3000D, 900D, 2100D, 3000D}, {"D_KOSU", "D_URKEI", "D_SORI", "D_DKEI", "ZD_URKEI"}.Select(Function(c) CDec(r(c))).ToArray)
               Assert.Equal({"レッド", "M", "品番一"}, {"COLOR", "SSIZE", "HNAME"}.Select(Function(c) CStr(r(c))).ToArray)
               '期末在庫 = 12/3 の棚卸 5 + 仕入 10 + 仕入 4 (12/20) − 移動 2 − 売上 1 (12/15)
               Assert.Equal(16D, CDec(r("ZAIKOSU_E")))
               Assert.Equal(1000D, CDec(gdtbMain.Rows.Find(New Object() {2, 1001L})("D_URKEI")))
               '部門予算 (2) と、その大分類 (10)・分類 (11)、店舗予算 (1)
               Dim 予算 = Function(k As Integer, cd As Long) CDec(gdtbYosan.Rows.Find(New Object() {k, 1, cd})("URIAGE"))
               Assert.Equal({10000D, 10000D, 10000D, 4000D, 7000D}, {予算(2, 101), 予算(10, 1), 予算(11, 11), 予算(11, 21), 予算(1, 1)})
           End Sub)
    End Sub

    <Fact>
    Public Sub 範囲とフリー集計で絞る()
        UI(Sub()
               Dim f = エンジン()
               Dim キー = Function(dtb As DataTable) String.Join(" ", dtb.Rows.Cast(Of DataRow).Select(Function(r) r("GTENPO") & "-" & r("GSYOHN")))
               Assert.Equal("1-1001 1-1002 2-1001", キー(実行(f, 73, {3, 10}, 20261231)))
               '部門 102 の範囲
               Assert.Equal("1-1002", キー(実行(f, 73, {3, 10}, 20261231, Sub()
                                                                                 f.gPara基本(6).blnWhereFlag = True
                                                                                 f.gPara基本(6).lngFrom = 102 : f.gPara基本(6).lngTo = 102
                                                                             End Sub)))
               '品番の文字範囲
               Assert.Equal("1-1001 2-1001", キー(実行(f, 73, {3, 10}, 20261231, Sub()
                                                                                        f.gPara基本(26).blnWhereFlag = True
                                                                                        f.gstrHINBANFrom = " " : f.gstrHINBANTo = "H1"
                                                                                    End Sub)))
               '店舗のフリー集計 {2} は範囲 1–1 に代わる
               Assert.Equal("2-1001", キー(実行(f, 73, {3, 10}, 20261231, Sub()
                                                                                 f.gPara基本(3).blnWhereFlag = True
                                                                                 f.gPara基本(3).lngFrom = 1 : f.gPara基本(3).lngTo = 1
                                                                                 f.mblnTenpoFree = True
                                                                                 f.mudtTENPO_SET = {2, 1} : f.mintTENPO_Free_MAX = 1
                                                                             End Sub)))
           End Sub)
    End Sub

    <Fact>
    Public Sub 客数は伝票の数()
        UI(Sub()
               Dim f = エンジン()
               '店舗 1: 伝票 (12/1 レジ1 No10) の二行は一件、レジ 2 の No10 と 12/15 No11 は別の伝票
               Dim dtb = 実行(f, 74, {3}, 20261231)
               Assert.Equal({3D, 1D}, {値(dtb, "KYABUN_KSUU", "GTENPO = 1"), 値(dtb, "KYABUN_KSUU", "GTENPO = 2")})
               '期間とレジ (売上だけの条件)
               dtb = 実行(f, 74, {3}, 20261201, Sub()
                                                    f.gPara基本(20).blnWhereFlag = True
                                                    f.gPara基本(20).lngFrom = 1 : f.gPara基本(20).lngTo = 1
                                                End Sub)
               Assert.Equal(1, dtb.Rows.Count)
               Assert.Equal(1D, 値(dtb, "KYABUN_KSUU", "GTENPO = 1"))
           End Sub)
    End Sub

    <Fact>
    Public Sub 在庫は直近の棚卸と以降の仕入_移動_売上()
        UI(Sub()
               Dim f = エンジン()
               '基準日 12/15: 11/1 の棚卸は使わず 12/3 の棚卸から、12/20 の仕入は入れない
               Dim d = {75, 76, 77, 78}.Select(Function(q) 実行(f, q, {3, 10}, 20261215)).ToArray
               Dim 在 = Function(i As Integer, col As String, w As String) If(d(i).Select(w).Length = 0, 0D, 値(d(i), col, w))
               Const W1 As String = "GTENPO = 1 AND GSYOHN = 1001"
               Assert.Equal({5D, 10D, -2D, 1D}, {在(0, "SZAIBUN_KOSU", W1), 在(1, "SSIRBUN_KOSU", W1), 在(2, "SIDOBUN_KOSU", W1), 在(3, "SURIBUN_KOSU", W1)})
               '売上の原価 = 売上 − 粗利、売価 = 売上 + 値引
               Assert.Equal({700D, 1000D}, {在(3, "SURIBUN_DKEI", W1), 在(3, "SURIBUN_UKEI", W1)})
               '棚卸の無い商品は最初からの売上
               Assert.Equal(2D, 在(3, "SURIBUN_KOSU", "GTENPO = 1 AND GSYOHN = 1002"))
               Assert.Equal("シャツ", CStr(d(0).Rows(0)("SZAIBUN_NAME")))
           End Sub)
    End Sub

    <Fact>
    Public Sub 部門予算の大分類_分類と種別()
        UI(Sub()
               Dim f = エンジン()
               Dim dtb = 実行(f, 27, {3, 6}, 20261231)
               Assert.Equal(2, dtb.Rows.Count)
               Assert.Equal({10000D, 2000D, 18000D, 1D, 11D}, {"YOS_B_URKEI", "YOS_B_SORI", "YOS_B_ZAIKO", "YOS_B_UKEI_S", "YOS_B_URKEI_S"}.Select(Function(c) 値(dtb, c, "GBUMON = 101")).ToArray)
               '大分類の範囲は部門予算に掛かる
               dtb = 実行(f, 27, {3, 6}, 20261231, Sub()
                                                      f.gPara基本(4).blnWhereFlag = True
                                                      f.gPara基本(4).lngFrom = 2 : f.gPara基本(4).lngTo = 2
                                                  End Sub)
               Assert.Equal({102L, 2L, 21L}, {"GBUMON", "YOS_B_UKEI_S", "YOS_B_URKEI_S"}.Select(Function(c) CLng(dtb.Rows(0)(c))).ToArray)
               Assert.Equal(7000D, 値(実行(f, 30, {3}, 20261231), "YOS_TEN_URKEI", "GTENPO = 1"))
           End Sub)
    End Sub

    <Fact>
    Public Sub 失敗はメッセージと中止()
        UI(Sub()
               Dim f = エンジン(blnYosan:=False)
               Dim strMsg As String = Nothing
               応答(Function(frm)
                      If TypeOf frm Is mFrm集計明細 Then Return False
                      strMsg = frm.Text
                      frm.Close()
                      Return True
                  End Function)
               実行(f, 30, {3}, 20261231)
               Assert.True(f.gblnCancel)
               Assert.NotNull(strMsg)
               実行(f, 73, {3}, 20261231)
               Assert.False(f.gblnCancel)
           End Sub)
    End Sub

End Class
