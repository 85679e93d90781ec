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
            Return False
        End Function

        '--------------------------------------------------------------------------------
        '   機能：mintStartDate を含む４半期と営業年の範囲を求める
        ' 戻り値：True=正常
        '--------------------------------------------------------------------------------
        Public Function Fnc年月範囲取得() As Boolean
            Return False
        End Function
    End Class
End Namespace
