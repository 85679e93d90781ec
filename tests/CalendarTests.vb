' 会社の暦 (gobj日付管理, cls共通.mCls日付管理): 期間指定が抽出範囲になる
Public Class CalendarTests

    <Fact>
    Public Sub 四半期指定で当年と前年の抽出範囲が決まる()
        UI(Sub()
               Dim frm = 起動()
               For i As Integer = 0 To UBound(gudt項目Data)
                   gudt項目Data(i).mintFlag = If(i = 1, 1, 0)
               Next
               gFrmプリント範囲.txt店舗From.Text = "0"
               gFrmプリント範囲.txt店舗To.Text = "99999"
               gFrmプリント範囲.txt日付From.Text = "2026/12/15"
               gint締日 = 20
               gintRbnFlag2 = 4
               Assert.True(CBool(TestBase.呼出(frm, "Fncデータ取得実行")))
               '見本の期首は３月: 12〜2 月の営業月 (20 日締め)
               Assert.Equal({20261121L, 20270220L, 20251121L, 20260220L}, {glngDate_S, glngDate_E, glngDate_ZS, glngDate_ZE})
           End Sub)
    End Sub

End Class
