' Holds the program's shared state, all Public at module level: one Oracle connection, one
' long-lived instance each of the master helper classes and forms, settings named after the ini
' file, date ranges, report layout arrays and code-to-name lookup functions. Most name lookups
' read DataTables that live on the shared print-range form instance gFrmプリント範囲, not this module's
' own gdtb tables. Those form tables must therefore be filled and keyed on their code column
' before any lookup runs. The SNAME, HINBAN and KMF lookups work differently: they write inputs
' onto a shared helper object and then call its check method. Each such call therefore replaces
' whatever inputs an earlier caller left on that object.
Option Explicit On

Imports Oracle.DataAccess.Client

Module Modme_Main

    '-------------------------------------------------------------------------------
    '　定数定義
    '-------------------------------------------------------------------------------

    Public gstrName As String = "WELVOLOR_MATE"             'アプリケーション名称
    Public gstrVER As String = ""                              'バージョン情報
    Public gstrPGMID As String = "H2507MT"

    'DBオープン用

    Public mcnnMate As New OracleConnection()

    '各クラス定数定義
    '共通処理クラス
    Public gobjCommDB As New clsCommDB.mclsCommDB
    Public gobjTenpo As New clsTENPO.mclsTENPO
    Public gobjDbnri As New clsDBNRI.mclsDBNRI
    Public gobjBunri As New clsBUNRI.mclsBUNRI
    Public gobjBumon As New clsBUMON.mclsBUMON
    Public gobjRegmf As New clsREGMF.mclsREGMF
    Public gobjSystm As New clsSYSTM.mclsSYSTM
    Public gobjTanto As New clsTANTO.mclsTANTO
    Public gobjSiire As New clsSIIRE.mclsSIIRE
    Public gobjMaker As New clsMAKER.mclsMAKER
    Public gobjSyohn As New clsSYOHN.mclsSYOHN
    Public gobjKmf As New clsKMF.mclsKMF
    Public gobjClass As New clsCLASS.mclsCLASS
    Public gobjSNAME As New clsSNAME.mclsSNAME
    Public gobjHINBAN As New clsHINBAN.mclsHINBAN

    Public gobjPassWord As New cls共通.mFrmPassWord    'パスワードチェック用
    Public gobj日付管理 As New cls共通.mCls日付管理

    ''' <summary>
    ''' These form instances are created eagerly and reused rather than recreated per use. The
    ''' DataTables on gFrmプリント範囲 are the ones the name lookups at the end of this module search.
    ''' </summary>
    Public gFrmMs_Get As New frmMASTER_GET.mfrmMASTER_GET
    Public gFrm集計明細 As New Frm集計明細.mFrm集計明細
    Public gFrmプリント範囲 As New Frmプリント範囲.mFrmプリント範囲
    Public gobj画面 As New cls画面.mcls画面

    Public gFrmDisp As New FrmH2507MT_Disp
    Public gfrmNext As New FrmH2507MT_Next

    Public gintZaikoKousei As Integer
    Public gintZaikoKaiten As Integer
    Public gintZaikoSyouka As Integer

    Public gintINMode As Integer
    Public gintBunseki_Line As Integer                'グラフの行
    ''' <summary>
    ''' Date bounds come in start/end pairs: slip range, its comparison range, budget range and
    ''' budget comparison range. The budget pairs use the suffixes SY/EY and SZ/EZ rather than the
    ''' S/E pattern of the slip pairs.
    ''' </summary>
    Public glngDate_S As Long                       '伝票
    Public glngDate_E As Long
    Public glngDate_ZS As Long                       '伝票(比較)
    Public glngDate_ZE As Long
    Public glngDate_SY As Long                       '予算
    Public glngDate_EY As Long
    Public glngDate_SZ As Long                       '予算(比較)
    Public glngDate_EZ As Long

    Public gintIni会社 As Integer                         ' 会社コード
    Public gintIni店舗 As Integer                        '使用する店舗番号
    Public gstrIni名称 As String                        'iniファイルで使用する名称
    Public gintIni端末 As Integer                        '端末ナンバー
    Public gstrIni端末名称 As String                        '端末サーバー名称
    Public glngIni担当者 As Long                        '入力担当者ナンバー  

    Public gintInt複数起動 As Integer                     '複数起動フラグ
    Public gstrIniオラクル As String                        'デフォルトオラクルパス
    Public gstrIniCSV_READ_PATH As String                        'デフォルトCSV出力パス
    Public gstrIniCSV_READ_PATHLast As String                        'デフォルトCSV出力パス最後
    Public gintIniCSV_READ_Last As Integer                        'デフォルトCSV出力パス最後
    Public gstrIniCSV_WRITE_PATH As String                        'デフォルトCSV出力パス
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer


    Public gstrIniEXCEL_PATH As String                        'デフォルトEXCEL出力パス
    Public gstrIniPDF_PATH As String                        'デフォルトPDF出力パス
    Public gstrIniLOG_PATH As String                        'デフォルトLOG出力パス
    Public gstrIniLOG As String                        'ログ出力
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer

    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer                        'プリント種別
    Public gintIni検索 As Integer                        '検索方法
    Public gintIni処理店舗 As Integer
    Public gstrIniプリンター As String

    Public gintIni週開始曜日 As Integer                        '週開始曜日
    Public gintIniTotalPage As Integer                        '合計出力

    Public gstrAPL_PATH As String
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer

    Public gint期首 As Integer                        '期首
    Public gint締日 As Integer                        '締日

    Public gintPrintType As Integer
    Public gblnItemTenpo As Boolean
    Public gblnAllTenpo As Boolean
    ''' <summary>
    ''' A single UriData value shared program-wide. Because UriData is a Structure, assigning
    ''' gItemData to another variable copies every field, and changes to the copy do not reach
    ''' gItemData.
    ''' </summary>
    Public gItemData As UriData

    Public Structure UriData
        Public intTENPO As Integer
        Public intKykso As Integer
        Public lngKayku As Long
        Public lngSyohn As Long
        Public decKosu As Decimal
        Public decDkei As Decimal
        Public decSDkei As Decimal
        Public decUkei As Decimal
        Public decUrkei As Decimal
        Public decNebiki As Decimal
        Public decKyaku As Decimal
        Public decArari As Decimal
        Public decZaiko As Decimal

        Public decYosan_Urkei As Decimal
        Public decYosan_Sori As Decimal
        Public decTYosan_Urkei As Decimal
        Public decTYosan_Sori As Decimal
        Public decTKOSU As Decimal
        Public decTKYAKU As Decimal
        Public decTURKEI As Decimal
        Public decTSORI As Decimal
        Public decTZKOSU As Decimal
        Public decTZDkei As Decimal
        Public decTZUkei As Decimal
        Public decKyaku_D As Decimal
        Public decKyaku_Z As Decimal

        Public intYosan As Integer
        Public lngCD As Long
        Public intDbnri As Integer
        Public intBunri As Integer

        Public decUriage As Decimal
    End Structure

    Public gintMaxModData As Integer
    Public gintDispMode As Integer
    Public gHeaderTitle As String
    ''' <summary>
    ''' Function-key codes. The values are not contiguous: 2, 4, 14 and 15 are unused. A loop over
    ''' the range 1 to 24 would therefore meet numbers that match no constant.
    ''' </summary>
    Public Const C_F終了 As Integer = 1
    Public Const C_F中止 As Integer = 3
    Public Const C_F店舗 As Integer = 5
    Public Const C_F部門 As Integer = 6
    Public Const C_F仕入 As Integer = 7
    Public Const C_Fメーカー As Integer = 8
    Public Const C_F品番 As Integer = 9
    Public Const C_Fカラー As Integer = 10
    Public Const C_F商品 As Integer = 11
    Public Const C_F抽出 As Integer = 12
    Public Const C_F担当 As Integer = 13
    Public Const C_F顧客 As Integer = 16
    Public Const C_F季節 As Integer = 17
    Public Const C_Fサイズ As Integer = 18

    Public Const C_F大分類 As Integer = 19
    Public Const C_F分類 As Integer = 20
    Public Const C_Fクラス As Integer = 21

    Public Const C_Fレポート As Integer = 22

    Public Const C_F客層 As Integer = 23
    Public Const C_F担当者 As Integer = 24

    ''' <summary>
    ''' Item kind codes run from 1 to 28 without gaps. 担当者変更 sits apart at 91 and has no F/T partner
    ''' in the pairs below.
    ''' </summary>
    Public Const C_店舗 As Integer = 1
    Public Const C_年月 As Integer = 2
    Public Const C_日付 As Integer = 3
    Public Const C_大分 As Integer = 4
    Public Const C_分類 As Integer = 5
    Public Const C_部門 As Integer = 6
    Public Const C_仕入先 As Integer = 7
    Public Const C_メーカー As Integer = 8
    Public Const C_商品 As Integer = 9
    Public Const C_得意先 As Integer = 10
    Public Const C_担当者 As Integer = 11
    Public Const C_担当者変更 As Integer = 91
    Public Const C_クラス As Integer = 12
    Public Const C_委託 As Integer = 13
    Public Const C_レポート As Integer = 14
    Public Const C_レジ As Integer = 15
    Public Const C_品番 As Integer = 16              '⇒前　品名
    Public Const C_カラー As Integer = 17
    Public Const C_サイズ As Integer = 18
    Public Const C_季節 As Integer = 19
    Public Const C_年月日 As Integer = 20            '⇒前　品番
    Public Const C_年月日２ As Integer = 21          '⇒前　品名得意先
    Public Const C_年月日３ As Integer = 22          '⇒前　商品得意先
    Public Const C_年月日４ As Integer = 23          '⇒前　分日商
    Public Const C_年月日５ As Integer = 24          '⇒前　商品未返品分
    Public Const C_カラー名称 As Integer = 25
    Public Const C_サイズ名称 As Integer = 26
    Public Const C_店舗１ As Integer = 27
    Public Const C_テンダー As Integer = 28

    ''' <summary>
    ''' Each From/To pair is derived from its item code n as F = 2n-1 and T = 2n. For example, C_商品
    ''' = 9 gives C_商品F = 17 and C_商品T = 18, and C_テンダー = 28 gives 55 and 56. Adding a new item
    ''' means extending all three lists consistently.
    ''' </summary>
    Public Const C_店舗F As Integer = 1
    Public Const C_年月F As Integer = 3
    Public Const C_日付F As Integer = 5
    Public Const C_大分F As Integer = 7
    Public Const C_分類F As Integer = 9
    Public Const C_部門F As Integer = 11
    Public Const C_仕入先F As Integer = 13
    Public Const C_メーカーF As Integer = 15
    Public Const C_商品F As Integer = 17
    Public Const C_得意先F As Integer = 19
    Public Const C_担当者F As Integer = 21
    Public Const C_クラスF As Integer = 23
    Public Const C_委託F As Integer = 25
    Public Const C_レポートF As Integer = 27
    Public Const C_レジF As Integer = 29
    Public Const C_品番F As Integer = 31              '⇒前　品名
    Public Const C_カラーF As Integer = 33
    Public Const C_サイズF As Integer = 35
    Public Const C_季節F As Integer = 37
    Public Const C_年月日F As Integer = 39            '⇒前　品番
    Public Const C_年月日２F As Integer = 41          '⇒前　品名得意先
    Public Const C_年月日３F As Integer = 43          '⇒前　商品得意先
    Public Const C_年月日４F As Integer = 45          '⇒前　分日商
    Public Const C_年月日５F As Integer = 47          '⇒前　商品未返品分
    Public Const C_カラー名称F As Integer = 49
    Public Const C_サイズ名称F As Integer = 51
    Public Const C_店舗１F As Integer = 53
    Public Const C_テンダーF As Integer = 55

    ''' <summary>
    ''' To codes are always the matching From code plus one. Code that pairs them can rely on T = F
    ''' + 1.
    ''' </summary>
    Public Const C_店舗T As Integer = 2
    Public Const C_年月T As Integer = 4
    Public Const C_日付T As Integer = 6
    Public Const C_大分T As Integer = 8
    Public Const C_分類T As Integer = 10
    Public Const C_部門T As Integer = 12
    Public Const C_仕入先T As Integer = 14
    Public Const C_メーカーT As Integer = 16
    Public Const C_商品T As Integer = 18
    Public Const C_得意先T As Integer = 20
    Public Const C_担当者T As Integer = 22
    Public Const C_クラスT As Integer = 24
    Public Const C_委託T As Integer = 26
    Public Const C_レポートT As Integer = 28
    Public Const C_レジT As Integer = 30
    Public Const C_品番T As Integer = 32              '⇒前　品名
    Public Const C_カラーT As Integer = 34
    Public Const C_サイズT As Integer = 36
    Public Const C_季節T As Integer = 38
    Public Const C_年月日T As Integer = 40            '⇒前　品番
    Public Const C_年月日２T As Integer = 42          '⇒前　品名得意先
    Public Const C_年月日３T As Integer = 44          '⇒前　商品得意先
    Public Const C_年月日４T As Integer = 46          '⇒前　分日商
    Public Const C_年月日５T As Integer = 48          '⇒前　商品未返品分
    Public Const C_カラー名称T As Integer = 50
    Public Const C_サイズ名称T As Integer = 52
    Public Const C_店舗１T As Integer = 54
    Public Const C_テンダーT As Integer = 56

    ''' <summary>
    ''' Describes one selectable mode: its display name, its numeric mode, and two visibility flags.
    ''' </summary>
    Public Structure Mode_Data
        Public strName As String
        Public intMode As Integer

        Public blnVisible As Boolean

        Public blnNextV As Boolean
    End Structure

    ''' <summary>
    ''' VB array bounds are upper indices, so (16) gives 17 elements, 0 through 16. The same holds
    ''' for gstrModeName and gstrmodeFlag, whose elements are parallel by index to gModeData.
    ''' </summary>
    Public gModeData(16) As Mode_Data

    Public gstrModeName(16) As String
    ''' <summary>
    ''' Despite the str prefix, this array is declared As Integer. It holds numbers, not strings.
    ''' </summary>
    Public gstrmodeFlag(16) As Integer

    Public gintSortMode As Integer = 0
    Public gcntFP As New cntFkeyPanel.cntFkeyPanel
    Public gintH2507MTFlag As Integer = 0
    'テーブル利用(可変)
    Public gdtbTenpo As New DataTable
    ''' <summary>
    ''' The module-level tables from gdtbTenpo through gdtbSize are separate objects from the
    ''' same-named tables on gFrmプリント範囲. Filling these does not make the name lookups below find
    ''' anything.
    ''' </summary>
    Public gdtbDbnri As New DataTable
    Public gdtbBunri As New DataTable
    Public gdtbBumon As New DataTable
    Public gdtbSiire As New DataTable
    Public gdtbMaker As New DataTable
    Public gdtbTanto As New DataTable
    Public gdtbSyohn As New DataTable
    Public gdtbKmf As New DataTable
    Public gdtbClass As New DataTable
    Public gdtbColor As New DataTable
    Public gdtbSize As New DataTable

    Public gdtbMain As New DataTable
    Public gdtbKyaku As New DataTable
    Public gdtbYosan As New DataTable
    Public gdtbDisp As New DataTable

    Public mblnFromTo As Boolean
    ''' <summary>
    ''' Bounds are upper indices, so these arrays hold 21, 13, 51 and 6 elements respectively. Their
    ''' element types are structures declared on the Frm集計明細 form class.
    ''' </summary>
    Public gPara基本明細(20) As Frm集計明細.mFrm集計明細.基本項目
    Public gpara明細明細(12) As Frm集計明細.mFrm集計明細.明細項目
    Public gpara取得明細(50) As Frm集計明細.mFrm集計明細.取得項目
    Public gparaソート明細(5) As Frm集計明細.mFrm集計明細.ソート項目

    Public gudtCommandData(5) As Frmプリント範囲.mFrmプリント範囲.Command項目
    ''' <summary>
    ''' Five header records, indices 0 to 4. Each record carries up to thirty header names in fixed,
    ''' numbered fields rather than an array.
    ''' </summary>
    Public gudt帳票ヘッダー項目Data(4) As 帳票ヘッダー項目
    Public Structure 帳票ヘッダー項目
        Public mstrHeaderNm1 As String
        Public mstrHeaderNm2 As String
        Public mstrHeaderNm3 As String
        Public mstrHeaderNm4 As String
        Public mstrHeaderNm5 As String
        Public mstrHeaderNm6 As String
        Public mstrHeaderNm7 As String
        Public mstrHeaderNm8 As String
        Public mstrHeaderNm9 As String
        Public mstrHeaderNm10 As String
        Public mstrHeaderNm11 As String
        Public mstrHeaderNm12 As String
        Public mstrHeaderNm13 As String
        Public mstrHeaderNm14 As String
        Public mstrHeaderNm15 As String
        Public mstrHeaderNm16 As String
        Public mstrHeaderNm17 As String
        Public mstrHeaderNm18 As String
        Public mstrHeaderNm19 As String
        Public mstrHeaderNm20 As String
        Public mstrHeaderNm21 As String
        Public mstrHeaderNm22 As String
        Public mstrHeaderNm23 As String
        Public mstrHeaderNm24 As String
        Public mstrHeaderNm25 As String
        Public mstrHeaderNm26 As String
        Public mstrHeaderNm27 As String
        Public mstrHeaderNm28 As String
        Public mstrHeaderNm29 As String
        Public mstrHeaderNm30 As String
    End Structure

    ''' <summary>
    ''' Three check-group identifiers. Each of the two groups below has eight Boolean flags, one per
    ''' checkbox position.
    ''' </summary>
    Public Const C_チェック1 As Integer = 1
    Public Const C_チェック2 As Integer = 2
    Public Const C_チェック3 As Integer = 3
    Public gblnChk1_Flag1 As Boolean
    Public gblnChk1_Flag2 As Boolean
    Public gblnChk1_Flag3 As Boolean
    Public gblnChk1_Flag4 As Boolean
    Public gblnChk1_Flag5 As Boolean
    Public gblnChk1_Flag6 As Boolean
    Public gblnChk1_Flag7 As Boolean
    Public gblnChk1_Flag8 As Boolean
    Public gblnChk2_Flag1 As Boolean
    Public gblnChk2_Flag2 As Boolean
    Public gblnChk2_Flag3 As Boolean
    Public gblnChk2_Flag4 As Boolean
    Public gblnChk2_Flag5 As Boolean
    Public gblnChk2_Flag6 As Boolean
    Public gblnChk2_Flag7 As Boolean
    Public gblnChk2_Flag8 As Boolean

    Public Const C_ラジオ1 As Integer = 1
    Public Const C_ラジオ2 As Integer = 2
    Public Const C_ラジオ3 As Integer = 3
    Public gintRbnFlag As Integer
    ''' <summary>
    ''' The radio-button array reuses the checkbox item structure type. Both arrays hold four
    ''' entries, indices 0 to 3.
    ''' </summary>
    Public gudtチェックボックス項目Data(3) As Frmプリント範囲.mFrmプリント範囲.チェックボックス項目
    Public gudtラジオボックス項目Data(3) As Frmプリント範囲.mFrmプリント範囲.チェックボックス項目
    Public gudt項目Data(30) As Frmプリント範囲.mFrmプリント範囲.項目
    Public Const C_ヘッダー1 As Integer = 1
    Public Const C_ヘッダー2 As Integer = 2
    Public Const C_ヘッダー3 As Integer = 3
    Public Const C_ヘッダー4 As Integer = 4
    Public Const C_基本 As Integer = 0
    Public Const C_バラ As Integer = 1
    ''' <summary>
    ''' A second, separate instance of the same date class as gobj日付管理. State set through one is not
    ''' seen through the other.
    ''' </summary>
    Public g日付管理 As New cls共通.mCls日付管理

    Public gintColor_Select As Integer = 0
    Public gintSize_Select As Integer = 0

    Public gstrPrinterNm As String
    ''' <summary>
    ''' Starts as IntPtr.Zero until assigned.
    ''' </summary>
    Public gHandle As IntPtr

    Public gintRbnFlag1 As Integer

    Public gintRbnFlag2 As Integer

    Public gintRbnFlag3 As Integer

    Public gintRbn1_type As Integer

    Public gintRbn2_type As Integer

    Public gintRbn3_type As Integer

    ''' <summary>
    ''' Seven analysis entries, indices 0 to 6. The gdtbBack field of each is a reference that
    ''' starts as Nothing, so it must be given a table before its rows are used.
    ''' </summary>
    Public BUNSEKI(6) As Bunseki_Data

    Public Structure Bunseki_Data
        Public strTitle As String
        Public strText As String
        Public strName As String
        Public intMode As Integer
        Public intALL As Integer
        Public strKey As String
        Public strKeyNM As String
        Public gdtbBack As DataTable
    End Structure

    ''' <summary>
    ''' Members declared with Dim inside a Structure are Public, so strFrom and strTo are accessible
    ''' like the other structures' fields.
    ''' </summary>
    Public Structure FromToData
        Dim strFrom As String
        Dim strTo As String
    End Structure

    ''' <summary>
    ''' Looks up a name by code. Rows.Find searches the table's primary key, so the form's table
    ''' must have a primary key set on the code column, or Find throws instead of returning Nothing.
    ''' An unknown code returns an empty string; a found row returns its NM column converted to
    ''' String.
    ''' </summary>
    Function gFncTenpo_NM_Get(ByVal intCd As Integer) As String
        Dim dtr As DataRow

        gFncTenpo_NM_Get = ""
        dtr = gFrmプリント範囲.gdtbTenpo.Rows.Find(New Object() {intCd})
        If dtr Is Nothing Then
            Exit Function
        Else
            gFncTenpo_NM_Get = dtr("NM")
        End If
    End Function
    ''' <summary>
    ''' The same Find-by-primary-key pattern as the store lookup, but against the form's gdtbDbnri
    ''' table. An unknown code returns an empty string.
    ''' </summary>
    Function gFncDbnri_NM_Get(ByVal intCd As Integer) As String
        Dim dtr As DataRow

        gFncDbnri_NM_Get = ""
        dtr = gFrmプリント範囲.gdtbDbnri.Rows.Find(New Object() {intCd})
        If dtr Is Nothing Then
            Exit Function
        Else
            gFncDbnri_NM_Get = dtr("NM")
        End If
    End Function
    Function gFncBunri_NM_get(ByVal intCd As Integer) As String
        Dim dtr As DataRow

        gFncBunri_NM_get = ""
        dtr = gFrmプリント範囲.gdtbBunri.Rows.Find(New Object() {intCd})
        If dtr Is Nothing Then
            Exit Function
        Else
            gFncBunri_NM_get = dtr("NM")
        End If
    End Function
    Function gFncBumon_NM_get(ByVal intCd As Integer) As String
        Dim dtr As DataRow

        gFncBumon_NM_get = ""
        dtr = gFrmプリント範囲.gdtbBumon.Rows.Find(New Object() {intCd})
        If dtr Is Nothing Then
            Exit Function
        Else
            gFncBumon_NM_get = dtr("NM")
        End If
    End Function
    ''' <summary>
    ''' The staff code is passed as a Long. Find converts the key to the key column's type before
    ''' matching.
    ''' </summary>
    Function gFncTanto_NM_Get(ByVal lngCd As Long) As String
        Dim dtr As DataRow

        gFncTanto_NM_Get = ""
        dtr = gFrmプリント範囲.gdtbTanto.Rows.Find(New Object() {lngCd})
        If dtr Is Nothing Then
            Exit Function
        Else
            gFncTanto_NM_Get = dtr("NM")
        End If
    End Function

    ''' <summary>
    ''' The same lookup pattern against the form's gdtbSiire table, returning NM or an empty string.
    ''' </summary>
    Function gFncSIIRE_NM_Get(ByVal intCd As Integer) As String
        Dim dtr As DataRow

        gFncSIIRE_NM_Get = ""
        dtr = gFrmプリント範囲.gdtbSiire.Rows.Find(New Object() {intCd})
        If dtr Is Nothing Then
            Exit Function
        Else
            gFncSIIRE_NM_Get = dtr("NM")
        End If
    End Function

    ''' <summary>
    ''' The same lookup pattern against the form's gdtbMaker table, returning NM or an empty string.
    ''' </summary>
    Function gFncMaker_NM_Get(ByVal intCd As Integer) As String
        Dim dtr As DataRow

        gFncMaker_NM_Get = ""
        dtr = gFrmプリント範囲.gdtbMaker.Rows.Find(New Object() {intCd})
        If dtr Is Nothing Then
            Exit Function
        Else
            gFncMaker_NM_Get = dtr("NM")
        End If
    End Function
    ''' <summary>
    ''' The same lookup pattern against the form's gdtbClass table, returning NM or an empty string.
    ''' </summary>
    Function gFncClass_NM_Get(ByVal intCd As Integer) As String
        Dim dtr As DataRow

        gFncClass_NM_Get = ""
        dtr = gFrmプリント範囲.gdtbClass.Rows.Find(New Object() {intCd})
        If dtr Is Nothing Then
            Exit Function
        Else
            gFncClass_NM_Get = dtr("NM")
        End If
    End Function

    ''' <summary>
    ''' Unlike the table lookups, this one goes through the shared gobjSNAME object. A sub code of 0
    ''' returns an empty string without touching the object. Otherwise the company, main and sub
    ''' codes are written onto the object, and the name is taken only when fncSname_Check returns
    ''' True. If that check fails, the result stays empty.
    ''' </summary>
    Function gFncSname_NM_Get(ByVal intMain As Integer, ByVal intSub As Integer) As String

        gFncSname_NM_Get = ""
        If intSub = 0 Then Exit Function

        With gobjSNAME
            .mintKaisya = gintIni会社
            .mintMain = intMain
            ' The Integer sub code widens to the Long property without loss.
            .mlngSub = intSub

            If .fncSname_Check Then
                gFncSname_NM_Get = .mstrSname_Name
            End If
        End With
    End Function

    ''' <summary>
    ''' The three-argument FromArgb overload sets alpha to 255, so every colour here is opaque.
    ''' gcolB表示 and gcolBＣＳＶ hold the same value, &amp;HBE,&amp;HFF,&amp;HFF.
    ''' </summary>
    Public gcolF表示 As Color = Color.Blue                        'カラー設定
    Public gcolF即印字 As Color = Color.FromArgb(&HFF, &H82, &H0)
    Public gcolFＰＤＦ As Color = Color.FromArgb(&HFF, &H0, &H82)
    Public gcolFＣＳＶ As Color = Color.FromArgb(&H0, &H82, &HFF)
    Public gcolB表示 As Color = Color.FromArgb(&HBE, &HFF, &HFF)
    Public gcolB即印字 As Color = Color.FromArgb(&HFF, &HFF, &HBE)
    Public gcolBＰＤＦ As Color = Color.FromArgb(&HFF, &HBE, &HFF)
    Public gcolBＣＳＶ As Color = Color.FromArgb(&HBE, &HFF, &HFF)

    Public gintSyohnTenpoLock As Integer = 0

    ''' <summary>
    ''' Has no early exit for an empty or zero key. Every call writes the company, maker and key
    ''' onto gobjHINBAN and runs Fnc品番_Check. objKey is converted implicitly to String when stored
    ''' in mstrHINBAN.
    ''' </summary>
    Function gFncHinban_NM_Get(ByVal intMaker As Integer, ByVal objKey As Object) As String

        gFncHinban_NM_Get = ""

        With gobjHINBAN
            .mintKAISYA = gintIni会社
            .mintMAKER = intMaker
            .mstrHINBAN = objKey
            If .Fnc品番_Check Then
                gFncHinban_NM_Get = .mstrHINBAN_NM
            End If
        End With
    End Function

    ''' <summary>
    ''' Customer code 0 is answered with the fixed text 上様 and never reaches gobjKmf. For example,
    ''' gFncKyaku_NM_Get(0) returns 上様, while an unknown nonzero code returns an empty string when
    ''' fncKmf_Check is False.
    ''' </summary>
    Function gFncKyaku_NM_Get(ByVal lngCd As Long) As String

        gFncKyaku_NM_Get = ""
        If lngCd = 0 Then
            gFncKyaku_NM_Get = "上様"
            Exit Function
        End If
        With gobjKmf
            .mintKaisya = gintIni会社
            .mlngCd = lngCd
            If .fncKmf_Check Then
                gFncKyaku_NM_Get = .mstrKmf_Name
            End If
        End With
    End Function
End Module
