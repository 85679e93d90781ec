' 分析画面の比率: 回転率・消化率は設定 (SNAME 999 の 215・216) の基準 0 原価、1 売価、2 数量 で計算する
Public Class RatioTests

    <Fact>
    Public Sub 回転率と消化率は設定の基準で計算する()
        Dim strKaiten As New List(Of String), strSyouka As New List(Of String)
        UI(Sub()
               状態初期化()
               Dim frm As New mFrmH2507MT
               呼出(frm, "subDispDataTable_Set")
               Dim r = gdtbDisp.NewRow
               r("KEY") = 1
               '売上 原価 600・売価 1000・数量 12、在庫 期首/期末 原価 200/400・売価 300/500・数量 3/5、入荷 原価 1200・売価 2500・数量 16
               For Each kv In {("DKEI", 600D), ("URKEI", 1000D), ("KOSU", 12D), ("ZDKEI_S", 200D), ("ZDKEI", 400D), ("ZUKEI_S", 300D), ("ZUKEI", 500D),
                               ("ZKOSU_S", 3D), ("ZKOSU", 5D), ("NDKEI", 1200D), ("NUKEI", 2500D), ("NKOSU", 16D)}
                   r(kv.Item1) = kv.Item2
               Next
               gdtbDisp.Rows.Add(r)
               For intBase = 0 To 2
                   gintZaikoKaiten = intBase
                   gintZaikoSyouka = intBase
                   呼出(frm, "subgdtbDisp_ReUpDate")
                   strKaiten.Add(CStr(r("KAITENS")))
                   strSyouka.Add(CStr(r("SYOUKAS")))
               Next
           End Sub)
        '回転率 = 売上 / ((期末 + 期首) / 2)、消化率 = 売上 / 入荷
        Assert.Equal({"2.00", "2.50", "3.00"}, strKaiten)
        Assert.Equal({"50.00%", "40.00%", "75.00%"}, strSyouka)
    End Sub

End Class
