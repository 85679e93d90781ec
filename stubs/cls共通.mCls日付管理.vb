' 代替部品: 共通部品 cls共通.mCls日付管理 (会社の暦: 週・月・４半期・年の範囲) の代わり。
Namespace cls共通
    Public Class mCls日付管理
        Public mint週開始 As Integer        '週開始曜日 1=日曜 … 7=土曜
        Public mint期首 As Integer          '期首月 1〜12
        Public mint締日 As Integer          '締日 0=月末
        Public mintStartDate As Integer     '基準日 yyyymmdd
        Public mintEndDate As Integer       '終了日 yyyymmdd
        Public mintStart週日付 As Integer
        Public mintEnd週日付 As Integer
        Public mintStart月日付 As Integer
        Public mintEnd月日付 As Integer
        Public mintStart４半日付 As Integer
        Public mintEnd４半日付 As Integer
        Public mintStart年日付 As Integer
        Public mintEnd年日付 As Integer

        '--------------------------------------------------------------------------------
        '   機能：mintStartDate を含む週と営業月の範囲を求める
        ' 戻り値：True=正常
        '--------------------------------------------------------------------------------
        Public Function Fnc日付範囲取得() As Boolean
            Dim d As Date = FncDate(mintStartDate)
            '週：開始曜日(1=日曜)まで戻った日から７日間
            Dim st As Date = d.AddDays(-((d.DayOfWeek - (mint週開始 - 1) + 7) Mod 7))
            mintStart週日付 = FncInt(st)
            mintEnd週日付 = FncInt(st.AddDays(6))
            '月：基準日を含む営業月
            Dim n As Integer = Fnc営業月(d)
            mintStart月日付 = FncInt(Fnc月初(n))
            mintEnd月日付 = FncInt(Fnc月末(n))
            Return True
        End Function

        '--------------------------------------------------------------------------------
        '   機能：mintStartDate を含む４半期と営業年の範囲を求める
        ' 戻り値：True=正常
        '--------------------------------------------------------------------------------
        Public Function Fnc年月範囲取得() As Boolean
            Dim n As Integer = Fnc営業月(FncDate(mintStartDate))
            '期首月からの経過月数(0〜11)
            Dim k As Integer = If(mint期首 < 1 OrElse mint期首 > 12, 1, mint期首)
            Dim intOff As Integer = ((n Mod 12) - (k - 1) + 12) Mod 12
            Dim q As Integer = n - intOff Mod 3
            mintStart４半日付 = FncInt(Fnc月初(q))
            mintEnd４半日付 = FncInt(Fnc月末(q + 2))
            mintStart年日付 = FncInt(Fnc月初(n - intOff))
            mintEnd年日付 = FncInt(Fnc月末(n - intOff + 11))
            Return True
        End Function

        '営業月の通し番号(年*12+月-1)。締日を過ぎた日は翌月に属する
        Private Function Fnc営業月(ByVal d As Date) As Integer
            Dim n As Integer = d.Year * 12 + d.Month - 1
            If d > Fnc月末(n) Then n += 1
            Return n
        End Function

        '営業月の末日：締日が 0 か月の末日以上なら暦の月末、それ以外は締日
        Private Function Fnc月末(ByVal n As Integer) As Date
            Dim intLast As Integer = Date.DaysInMonth(n \ 12, n Mod 12 + 1)
            Dim intDay As Integer = If(mint締日 <= 0 OrElse mint締日 >= intLast, intLast, mint締日)
            Return New Date(n \ 12, n Mod 12 + 1, intDay)
        End Function

        '営業月の初日：前の営業月の末日の翌日
        Private Function Fnc月初(ByVal n As Integer) As Date
            Return Fnc月末(n - 1).AddDays(1)
        End Function

        Private Shared Function FncDate(ByVal v As Integer) As Date
            Return New Date(v \ 10000, (v \ 100) Mod 100, v Mod 100)
        End Function

        Private Shared Function FncInt(ByVal d As Date) As Integer
            Return d.Year * 10000 + d.Month * 100 + d.Day
        End Function
    End Class
End Namespace
