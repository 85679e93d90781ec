' プログラムの抽出 (Fncデータ取得実行): 期間指定から会社の暦 (gobj日付管理) で決まる範囲と、集計エンジン (gFrm集計明細) が入れる売上・前年売上・在庫・予算

Public Class EngineTests

    ''' <summary>
    ''' Uses its own temp file, separate from DispTests, rewritten whenever データベース is called.
    ''' </summary>
    Private Shared ReadOnly mstrDB As String = IO.Path.Combine(IO.Path.GetTempPath, "h2507mt_engine_db.xml")

    '小さなデータベース: 店舗 1・2、商品 1001 (部門 101 = 大分類 1・分類 11) と 1002 (部門 102 = 2・21)
    Private Shared Function データベース() As String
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
        表(ds, "YOSAN", "DATE TENPO KIND CD URKEI# SORI# ZAIKO#", {20261201, 1, 2, 101, 5000, 1000, 9000},
           {20261202, 1, 2, 101, 5000, 1000, 9000}, {20261201, 1, 2, 102, 4000, 800, 0}, {20261201, 1, 1, 1, 7000, 1500, 0})
        ds.WriteXml(mstrDB, XmlWriteMode.WriteSchema)
        Return "Data Source=" & mstrDB
    End Function

    '起動し、範囲画面の表示項目を店舗 (全店) だけにする
    Private Shared Function 店舗だけで起動() As mFrmH2507MT
        Dim frm = 起動()
        ' Only item index 1 keeps its flag; every other item is cleared.
        For i As Integer = 0 To UBound(gudt項目Data)
            gudt項目Data(i).mintFlag = If(i = 1, 1, 0)
        Next
        ' The range 0 to 99999 takes in every store code in the data.
        gFrmプリント範囲.txt店舗From.Text = "0"
        gFrmプリント範囲.txt店舗To.Text = "99999"
        Return frm
    End Function

    <Fact>
    Public Sub 四半期指定で当年と前年の抽出範囲が決まる()
        UI(Sub()
               Dim frm = 店舗だけで起動()
               gFrmプリント範囲.txt日付From.Text = "2026/12/15"
               ' With a closing day of 20 and the quarter option, 2026/12/15 falls in the December
               ' business month. The range is therefore 2026/11/21 to 2027/02/20, and the
               ' prior-year range is the same dates one year earlier.
               gint締日 = 20
               gintRbnFlag2 = 4
               Assert.True(CBool(TestBase.呼出(frm, "Fncデータ取得実行")))
               '見本の期首は３月: 12〜2 月の営業月 (20 日締め)
               Assert.Equal({20261121L, 20270220L, 20251121L, 20260220L}, {glngDate_S, glngDate_E, glngDate_ZS, glngDate_ZE})
           End Sub)
    End Sub

    <Fact>
    Public Sub 抽出で売上_前年売上_在庫_予算が入る()
        UI(Sub()
               Dim frm = 店舗だけで起動()
               gobjCommDB.mcnnMate.ConnectionString = データベース()
               gobjCommDB.mcnnMate.Open()
               gFrmプリント範囲.txt日付From.Text = "2026/12/01"
               gFrmプリント範囲.txt日付To.Text = "2026/12/31"
               gintRbnFlag2 = 6
               Assert.True(CBool(TestBase.呼出(frm, "Fncデータ取得実行")))
               ' gdtbMain rows are found by their key of store and product.
               Dim r = gdtbMain.Rows.Find(New Object() {1, 1001L})
               ' Store 1, product 1001, December 2026: three one-piece sales give KOSU 3, URKEI
               ' 3000 and SORI 900. Cost is 3000 − 900 = 2100, and the 2025/12/10 sale gives
               ' prior-year sales of 3000.
               Assert.Equal({3D, 3000D, 900D, 2100D, 3000D}, {"D_KOSU", "D_URKEI", "D_SORI", "D_DKEI", "ZD_URKEI"}.Select(Function(c) CDec(r(c))).ToArray)
               Assert.Equal({"レッド", "M", "品番一"}, {"COLOR", "SSIZE", "HNAME"}.Select(Function(c) CStr(r(c))).ToArray)
               '期末在庫 = 12/3 の棚卸 5 + 仕入 10 + 仕入 4 (12/20) − 移動 2 − 売上 1 (12/15)
               Assert.Equal(16D, CDec(r("ZAIKOSU_E")))
               ' Store 2 has a single sale of 1000 for product 1001.
               Assert.Equal(1000D, CDec(gdtbMain.Rows.Find(New Object() {2, 1001L})("D_URKEI")))
               '部門予算 (2) と、その大分類 (10)・分類 (11)、店舗予算 (1)
               Dim 予算 = Function(k As Integer, cd As Long) CDec(gdtbYosan.Rows.Find(New Object() {k, 1, cd})("URIAGE"))
               ' Department 101's budgets on 12/01 and 12/02 sum to 10000, which also appears
               ' under its large class 1 and class 11. Department 102's 4000 goes to class 21, and
               ' the store budget row gives 7000.
               Assert.Equal({10000D, 10000D, 10000D, 4000D, 7000D}, {予算(2, 101), 予算(10, 1), 予算(11, 11), 予算(11, 21), 予算(1, 1)})
           End Sub)
    End Sub

End Class
