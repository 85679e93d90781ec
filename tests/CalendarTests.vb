' 会社の暦 (gobj日付管理, cls共通.mCls日付管理): 期間指定が抽出範囲になる一件と、週・営業月・４半期・年の規則
Public Class CalendarTests

    '週開始・期首・締日と基準日を与え、二つの範囲取得を呼んだ暦
    Private Shared Function 暦(int週開始 As Integer, int期首 As Integer, int締日 As Integer, intDate As Integer) As cls共通.mCls日付管理
        Dim c As New cls共通.mCls日付管理 With {.mint週開始 = int週開始, .mint期首 = int期首, .mint締日 = int締日, .mintStartDate = intDate, .mintEndDate = intDate}
        c.Fnc日付範囲取得()
        c.Fnc年月範囲取得()
        Return c
    End Function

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

    <Fact>
    Public Sub 週は開始曜日から七日間()
        '2026/12/15 は火曜日
        Dim c = 暦(1, 4, 0, 20261215)
        Assert.Equal({20261213, 20261219}, {c.mintStart週日付, c.mintEnd週日付})
        c = 暦(2, 4, 0, 20261215)
        Assert.Equal({20261214, 20261220}, {c.mintStart週日付, c.mintEnd週日付})
        '開始曜日の当日はその週の初日
        c = 暦(2, 4, 0, 20261214)
        Assert.Equal(20261214, c.mintStart週日付)
    End Sub

    <Fact>
    Public Sub 営業月は前月締日の翌日から当月締日まで()
        Assert.Equal({20261121, 20261220}, {暦(1, 4, 20, 20261215).mintStart月日付, 暦(1, 4, 20, 20261215).mintEnd月日付})
        '締日を過ぎた日は翌月: 年をまたぐ
        Dim c = 暦(1, 4, 20, 20261225)
        Assert.Equal({20261221, 20270120}, {c.mintStart月日付, c.mintEnd月日付})
        '締日が月末以上の月は暦の月末まで (30 日締めの２月、閏年)
        c = 暦(1, 4, 30, 20240229)
        Assert.Equal({20240131, 20240229}, {c.mintStart月日付, c.mintEnd月日付})
    End Sub

    <Fact>
    Public Sub 締日0は暦の月()
        Dim c = 暦(1, 4, 0, 20260215)
        Assert.Equal({20260201, 20260228, 20260101, 20260331, 20250401, 20260331},
                     {c.mintStart月日付, c.mintEnd月日付, c.mintStart４半日付, c.mintEnd４半日付, c.mintStart年日付, c.mintEnd年日付})
    End Sub

    <Fact>
    Public Sub 四月期首の四半期と年()
        '12/15 (20 日締め) は 12 月度: 第３四半期 10〜12 月度、年度は４月度〜翌３月度
        Dim c = 暦(1, 4, 20, 20261215)
        Assert.Equal({20260921, 20261220, 20260321, 20270320}, {c.mintStart４半日付, c.mintEnd４半日付, c.mintStart年日付, c.mintEnd年日付})
        '3/25 は締日を過ぎて４月度: 新しい年度の第１四半期
        c = 暦(1, 4, 20, 20270325)
        Assert.Equal({20270321, 20270620, 20270321, 20280320}, {c.mintStart４半日付, c.mintEnd４半日付, c.mintStart年日付, c.mintEnd年日付})
    End Sub

End Class
