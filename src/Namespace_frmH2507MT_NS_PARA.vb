Namespace Global.Namespace_frmH2507MT_NS_PARA

    '分析モード(Fnc客数_Get_Main・FncYuukou_Date_Sel のモード番号)
    Public Enum EnmINMode
        TENPO = 1       '店舗
        BUMON = 2       '部門
        SIIRE = 3       '仕入先
        MAKER = 4       'メーカー
        HINBAN = 5      '品番
        COLOR = 6       'カラー
        SYOHIN = 7      '商品
        KISETSU = 8     '季節
        SIZE = 9        'サイズ
        DBNRI = 10      '大分類
        BUNRI = 11      '分類
        SBNRI = 12      '小分類
        REPORT = 13     'レポート
        BUYER = 14      'バイヤー
    End Enum

    '予算店舗(FncYosan_Get_Ok の戻り値)
    Public Enum EnmYosan
        NG = -1             '該当なし
        TENPO_TOTAL = 0     '店舗指定なし(全店)
    End Enum

    '客数区分
    Public Enum enmKYAKU_TYPE
        TOUKI = 1   '当期
        ZEN = 2     '前期
    End Enum

    '集計区分(subdtbData_To_dtbMain_Syori の種別)
    Public Enum enmSORI_TYPE
        JITSU_D = 1
        JITSU_M = 2
        JITSU_Y = 3
        JITSU_A = 4
        NEXT_D = 11
        NEXT_M = 12
        NEXT_Y = 13
        NEXT_A = 14
        ZEN_D = 21
        ZEN_M = 22
        ZEN_Y = 23
        ZEN_A = 24
    End Enum

End Namespace
