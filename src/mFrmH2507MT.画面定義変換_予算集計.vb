' Turns delimited text-line definitions into global settings structures for radio groups, input
' items, command strings and report headers, and builds budget totals in gdtbYosan from the output
' table of the summary-detail form. For the budget path, subdtbData_To_dtbYosan_Syori walks each
' row of gFrm集計明細.gudtOutTable_1 and hands it to subRowData_Yosan_Main. That method loads the
' row's values into the shared gItemData buffer according to the summary type code. It then calls
' SubRowData_Yosan (sales and gross profit) or SubRowData_YosanZ (stock), which read that buffer,
' so its fields must be set before each call. Each posting is added into four rows keyed by
' category, store and code, producing detail rows, per-store totals, all-store totals and a grand
' total.
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Export.Pdf
Imports GrapeCity.ActiveReports.Extensibility.Rendering
Imports GrapeCity.ActiveReports.SectionReportModel
Imports GrapeCity.ActiveReports.Toc
Imports GrapeCity.ActiveReports.Export.Pdf.Section
Imports GrapeCity.ActiveReports.PageReportModel
Imports GrapeCity.Win.MultiRow

Partial Public Class mFrmH2507MT
    Inherits System.Windows.Forms.Form

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     ラジオボックス定義変換処理</summary>
    ''' <param name="strData">(INP)文字行データ</param>
    ''' <param name="intI"> (INP)件数</param>
    ''' -----------------------------------------------------------------------------
    Private Sub subラジオボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        ' Index 0 of strData is never read; fields start at index 1 and run to index 38, so the
        ' array needs at least 39 elements or an IndexOutOfRangeException is raised. Assigning
        ' these strings straight to the fields relies on implicit conversion, so a non-numeric
        ' coordinate or flag throws on conversion.
        With gudtラジオボックス項目Data(intI) '各項目データ設定（一つのラジオグループ）

            .mintFlag = strData(1)                  '項目表示フラグ
            .mstrGbxNm = strData(2)                 'ラジオグループボックス名称

            '--- ラジオグループボックス ---
            .mintLocationX = strData(3)             '開始位置Ｘ
            .mintLocationY = strData(4)             '開始位置Ｙ
            .mintSizeWidth = strData(5)             '幅
            .mintSizeHeight = strData(6)            '高さ

            '--- ラジオボタン1 ---
            .mblnchkNm1Flag = strData(7)            'チェックボタン表示フラグ
            .mintchkNm1_X = strData(8)              'チェックボタン開始位置Ｘ
            .mintchkNm1_Y = strData(9)              'チェックボタン開始位置Ｙ
            ' Only the captions are trimmed; the numeric columns go through conversion untrimmed.
            .mstrchkNm1 = Trim(strData(10))         'チェックボタン名称

            '--- ラジオボタン2 ---
            .mblnchkNm2Flag = strData(11)           'チェックボタン表示フラグ
            .mintchkNm2_X = strData(12)             'チェックボタン開始位置Ｘ
            .mintchkNm2_Y = strData(13)             'チェックボタン開始位置Ｙ
            .mstrchkNm2 = Trim(strData(14))         'チェックボタン名称

            '--- ラジオボタン3 ---
            .mblnchkNm3Flag = strData(15)           'チェックボタン表示フラグ
            .mintchkNm3_X = strData(16)             'チェックボタン開始位置Ｘ
            .mintchkNm3_Y = strData(17)             'チェックボタン開始位置Ｙ
            .mstrchkNm3 = Trim(strData(18))         'チェックボタン名称

            '--- ラジオボタン4 ---
            .mblnchkNm4Flag = strData(19)           'チェックボタン表示フラグ
            .mintchkNm4_X = strData(20)             'チェックボタン開始位置Ｘ
            .mintchkNm4_Y = strData(21)             'チェックボタン開始位置Ｙ
            .mstrchkNm4 = Trim(strData(22))         'チェックボタン名称

            '--- ラジオボタン5 ---
            .mblnchkNm5Flag = strData(23)           'チェックボタン表示フラグ
            .mintchkNm5_X = strData(24)             'チェックボタン開始位置Ｘ
            .mintchkNm5_Y = strData(25)             'チェックボタン開始位置Ｙ
            .mstrchkNm5 = Trim(strData(26))         'チェックボタン名称

            '--- ラジオボタン6 ---
            .mblnchkNm6Flag = strData(27)           'チェックボタン表示フラグ
            .mintchkNm6_X = strData(28)             'チェックボタン開始位置Ｘ
            .mintchkNm6_Y = strData(29)             'チェックボタン開始位置Ｙ
            .mstrchkNm6 = Trim(strData(30))         'チェックボタン名称

            '--- ラジオボタン7 ---
            .mblnchkNm7Flag = strData(31)           'チェックボタン表示フラグ
            .mintchkNm7_X = strData(32)             'チェックボタン開始位置Ｘ
            .mintchkNm7_Y = strData(33)             'チェックボタン開始位置Ｙ
            .mstrchkNm7 = Trim(strData(34))         'チェックボタン名称

            '--- ラジオボタン8 ---
            .mblnchkNm8Flag = strData(35)           'チェックボタン表示フラグ
            .mintchkNm8_X = strData(36)             'チェックボタン開始位置Ｘ
            .mintchkNm8_Y = strData(37)             'チェックボタン開始位置Ｙ
            .mstrchkNm8 = Trim(strData(38))         'チェックボタン名称

            'デフォルトのチェックボックス設定
            If CInt(strData(7)) = 2 Then
                .mblnchkNm1_Chk = True
            ElseIf CInt(strData(11)) = 2 Then
                .mblnchkNm2_Chk = True
            ElseIf CInt(strData(15)) = 2 Then
                .mblnchkNm3_Chk = True
            ElseIf CInt(strData(19)) = 2 Then
                .mblnchkNm4_Chk = True
            ElseIf CInt(strData(23)) = 2 Then
                .mblnchkNm5_Chk = True
            ElseIf CInt(strData(27)) = 2 Then
                .mblnchkNm6_Chk = True
            ElseIf CInt(strData(31)) = 2 Then
                .mblnchkNm7_Chk = True
            ElseIf CInt(strData(35)) = 2 Then
                .mblnchkNm8_Chk = True
            End If


        End With

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     各項目定義変換処理</summary>
    ''' <param name="strData">(INP)文字行データ</param>
    ''' -----------------------------------------------------------------------------
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        Dim strTempF As String              '押下キーの開始伝票日
        Dim strTempT As String              '押下キーの終了伝票日
        Dim lngTempF As Long                '押下キーの開始年月
        Dim lngTempT As Long                '押下キーの終了年月

        ' intI selects the slot in gudt項目Data and also decides below how the initial from/to
        ' values are parsed.
        With gudt項目Data(intI)                 '各項目データ設定

            .mstrName = Trim(strData(1))        '項目名
            .mintFlag = strData(2)              '項目表示フラグ
            .mintKey = strData(3)               '対応キー
            .mintPosX = strData(4)              '開始位置Ｘ
            .mintPosY = strData(5)              '開始位置Ｙ
            .mintIndex = strData(6)             'タブオーダー
            .mintTabStop = strData(7)           'タブストップ
            .mintHome = strData(8)              'ホームポジション
            .mintOrder = strData(9)             '項目並び順
            .mintNoteFlag = strData(10)         '備考設定フラグ
            .mstrNoteContents = strData(11)     '備考内容
            ' The TO-field flag is read only when the item is shown (flag 1). Any other flag
            ' forces it to 0, so strData(12) is ignored for hidden items.
            If .mintFlag = 1 Then
                .mintToTxtFlag = strData(12)    '範囲指定ＴＯ表示フラグ
            Else
                .mintToTxtFlag = 0
            End If

            ' Slots 16, 25 and 26 keep columns 13 and 14 as trimmed strings in the mstr fields.
            ' Every other slot converts them to Long in the mlng fields, so a blank or non-numeric
            ' value there throws. Example: for intI = 3, "100" and "200" become mlngInitFrom = 100
            ' and mlngInitTo = 200, and mstrInitFrom is left untouched.
            Select Case intI
                Case 16     '対応キー[F5]
                    ' The bodies of this case and the 25/26 case are the same; only the labels in
                    ' the comments differ.
                    strTempF = Trim(strData(13))                        '押下キーの開始伝票日
                    strTempT = Trim(strData(14))                        '押下キーの終了伝票日
                    .mstrInitFrom = strTempF                            '初期表示[開始]
                    .mstrInitTo = strTempT                              '初期表示[終了]
                Case 25, 26 '対応キー[F9]（全店）又は、[F10]（全社）
                    strTempF = Trim(strData(13))                        '押下キーの開始年月
                    strTempT = Trim(strData(14))                        '押下キーの終了年月
                    .mstrInitFrom = strTempF                            '初期表示[開始]
                    .mstrInitTo = strTempT                              '初期表示[終了]
                Case Else
                    lngTempF = strData(13)                              '押下キーの開始マスタコード
                    lngTempT = strData(14)                              '押下キーの終了マスタコード
                    .mlngInitFrom = lngTempF                            '初期表示[開始]
                    .mlngInitTo = lngTempT                              '初期表示[終了]
            End Select
            ' Columns 15 to 18 are read for every slot whichever branch ran, so each line must
            ' have at least 19 fields.
            .mintNnsMaxByte = strData(15)                               '入力可能な半角文字数
            .mintCopyFlag = strData(16)                                 'コピーする・しない
            .mstrMemo1 = strData(17)                                    'メモ１
            .mstrMemo2 = strData(18)                                    'メモ２

        End With

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     Ｃｏｍｍａｎｄ項目定義変換処理</summary>
    ''' <param name="strData">(INP)文字行データ</param>
    ''' -----------------------------------------------------------------------------
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)
        Dim intCnt As Integer

        ' Position k of strData goes to command slot k+1 for k = 0 to 4. Elements past index 4 are
        ' ignored. A shorter array leaves the remaining slots unchanged; for example, 3 elements
        ' fill only slots 1 to 3.
        For intCnt = 0 To strData.GetUpperBound(0)
            Select Case intCnt
                Case 0  'コマンド１
                    gudtCommandData(1).mstrConnand = strData(0)
                Case 1  'コマンド２
                    gudtCommandData(2).mstrConnand = strData(1)
                Case 2  'コマンド３
                    gudtCommandData(3).mstrConnand = strData(2)
                Case 3  'コマンド４
                    gudtCommandData(4).mstrConnand = strData(3)
                Case 4  'コマンド９
                    gudtCommandData(5).mstrConnand = strData(4)
            End Select
        Next
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     帳票ヘッダー項目定義変換処理</summary>
    ''' <param name="strData">(INP)文字行データ</param>
    ''' -----------------------------------------------------------------------------
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        ' The thirty header names are copied verbatim from strData(1) to strData(30), with no
        ' trimming, unlike the radio captions. Index 0 is skipped, so the array needs at least 31
        ' elements.
        With gudt帳票ヘッダー項目Data(intI) '各項目データ設定

            .mstrHeaderNm1 = strData(1)             'ヘッダ項目名称１
            .mstrHeaderNm2 = strData(2)             'ヘッダ項目名称２
            .mstrHeaderNm3 = strData(3)             'ヘッダ項目名称３
            .mstrHeaderNm4 = strData(4)             'ヘッダ項目名称４
            .mstrHeaderNm5 = strData(5)             'ヘッダ項目名称５
            .mstrHeaderNm6 = strData(6)             'ヘッダ項目名称６
            .mstrHeaderNm7 = strData(7)             'ヘッダ項目名称７
            .mstrHeaderNm8 = strData(8)             'ヘッダ項目名称８
            .mstrHeaderNm9 = strData(9)             'ヘッダ項目名称９
            .mstrHeaderNm10 = strData(10)           'ヘッダ項目名称１０
            .mstrHeaderNm11 = strData(11)           'ヘッダ項目名称１１
            .mstrHeaderNm12 = strData(12)           'ヘッダ項目名称１２
            .mstrHeaderNm13 = strData(13)           'ヘッダ項目名称１３
            .mstrHeaderNm14 = strData(14)           'ヘッダ項目名称１４
            .mstrHeaderNm15 = strData(15)           'ヘッダ項目名称１５
            .mstrHeaderNm16 = strData(16)           'ヘッダ項目名称１６
            .mstrHeaderNm17 = strData(17)           'ヘッダ項目名称１７
            .mstrHeaderNm18 = strData(18)           'ヘッダ項目名称１８
            .mstrHeaderNm19 = strData(19)           'ヘッダ項目名称１９
            .mstrHeaderNm20 = strData(20)           'ヘッダ項目名称２０
            .mstrHeaderNm21 = strData(21)           'ヘッダ項目名称２１
            .mstrHeaderNm22 = strData(22)           'ヘッダ項目名称２２
            .mstrHeaderNm23 = strData(23)           'ヘッダ項目名称２３
            .mstrHeaderNm24 = strData(24)           'ヘッダ項目名称２４
            .mstrHeaderNm25 = strData(25)           'ヘッダ項目名称２５
            .mstrHeaderNm26 = strData(26)           'ヘッダ項目名称２６
            .mstrHeaderNm27 = strData(27)           'ヘッダ項目名称２７
            .mstrHeaderNm28 = strData(28)           'ヘッダ項目名称２８
            .mstrHeaderNm29 = strData(29)           'ヘッダ項目名称２９
            .mstrHeaderNm30 = strData(30)           'ヘッダ項目名称３０

        End With

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     集計明細予算データ作成処理</summary>
    ''' <param name="intType">(INP)予算集計区分</param>
    ''' ----------------------------------------------------------------------------- 
    Private Sub subdtbData_To_dtbYosan_Syori(ByVal intType As Integer)
        ' frmWk is only a local alias for the global summary-detail form; its output table is the
        ' input for every budget row.
        Dim frmWk As Frm集計明細.mFrm集計明細
        Dim intLOOP As Integer      '処理ループ用
        Dim intCount As Integer       'ループ件数
        frmWk = gFrm集計明細

        ' The row count is read once before the loop, so the loop does nothing on an empty table.
        ' Every row is posted with the same intType. gdtbYosan is not cleared here, so calling
        ' this again adds onto the totals already present.
        intCount = frmWk.gudtOutTable_1.Rows.Count
        '出力明細ＤＢ１レコード取得
        For intLOOP = 0 To intCount - 1
            '予算行データ作成
            subRowData_Yosan_Main(intType, frmWk.gudtOutTable_1.Rows(intLOOP))
        Next
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     予算行データ作成処理</summary>
    ''' ----------------------------------------------------------------------------- 
    Private Sub subRowData_Yosan_Main(ByVal intType As Integer, ByVal Row As DataRow)
        ' The values written here into gItemData are what SubRowData_Yosan and SubRowData_YosanZ
        ' read. A type code with no matching Case posts nothing. The three-digit codes (271, 281,
        ' 301, 381) repeat the two-digit cases but fill decZaiko and call the stock routine
        ' instead of the sales routine.
        With gItemData
            '直近予算
            Select Case intType
                Case 27     '未消化部門別
                    ' The department case posts the same sales and profit amounts three times:
                    ' under category 2 keyed by department, under 10 keyed by YOS_B_UKEI_S, and
                    ' under 11 keyed by YOS_B_URKEI_S. intDbnri and intBunri hold the two
                    ' alternate keys between these calls.
                    .intYosan = 2
                    .intTENPO = Row("GTENPO")
                    .lngCD = Row("GBUMON")
                    .intDbnri = Row("YOS_B_UKEI_S")
                    .intBunri = Row("YOS_B_URKEI_S")
                    .decUriage = Row("YOS_B_URKEI")
                    .decArari = Row("YOS_B_SORI")
                    SubRowData_Yosan()
                    '売計管理店
                    .intYosan = 10
                    '売計、売計分類の値を退避
                    .lngCD = .intDbnri
                    ' intTENPO, decUriage and decArari still hold this row's values from above, so
                    ' category 10 receives the same amounts as category 2, only under a different
                    ' code.
                    SubRowData_Yosan()
                    '売計分類
                    .intYosan = 11
                    .lngCD = .intBunri
                    SubRowData_Yosan()
                Case 28     '未消化仕入先
                    ' The supplier, store and buyer cases post once each and do not touch intDbnri
                    ' or intBunri.
                    .intYosan = 3
                    .intTENPO = Row("GTENPO")
                    .lngCD = Row("GSIIRE")
                    .decUriage = Row("YOS_S_URKEI")
                    .decArari = Row("YOS_S_SORI")
                    SubRowData_Yosan()

                Case 30     '未消化店別
                    .intYosan = 1
                    .intTENPO = Row("GTENPO")
                    ' For the per-store case, the store code serves as both the store key and the
                    ' detail code. A store's detail row and its per-store total row therefore
                    ' receive the same sums.
                    .lngCD = Row("GTENPO")
                    .decUriage = Row("YOS_TEN_URKEI")
                    .decArari = Row("YOS_TEN_SORI")
                    SubRowData_Yosan()

                Case 38     '未消化バイヤー
                    .intYosan = 14
                    .intTENPO = Row("GTENPO")
                    .lngCD = Row("GBUYER")
                    .decUriage = Row("YOS_BU_URKEI")
                    .decArari = Row("YOS_BU_SORI")
                    SubRowData_Yosan()

                Case 271     '未消化部門別（在庫）
                    .intYosan = 2
                    .intTENPO = Row("GTENPO")
                    .lngCD = Row("GBUMON")
                    .intDbnri = Row("YOS_B_UKEI_S")
                    .intBunri = Row("YOS_B_URKEI_S")
                    ' Only decZaiko is loaded in the stock cases; SubRowData_YosanZ writes only
                    ' the ZAIKO column, so the sales fields left in gItemData are not used.
                    .decZaiko = Row("YOS_B_ZAIKO")
                    SubRowData_YosanZ()
                    '売計管理店
                    .intYosan = 10
                    '売計、売計分類の値を退避
                    .lngCD = .intDbnri
                    SubRowData_YosanZ()
                    '売計分類
                    .intYosan = 11
                    .lngCD = .intBunri
                    SubRowData_YosanZ()
                Case 281     '未消化仕入先（在庫）
                    .intYosan = 3
                    .intTENPO = Row("GTENPO")
                    .lngCD = Row("GSIIRE")
                    .decZaiko = Row("YOS_S_ZAIKO")
                    SubRowData_YosanZ()

                Case 301     '未消化店別（在庫）
                    .intYosan = 1
                    .intTENPO = Row("GTENPO")
                    .lngCD = Row("GTENPO")
                    .decZaiko = Row("YOS_TEN_ZAIKO")
                    SubRowData_YosanZ()

                Case 381     '未消化バイヤー（在庫）
                    .intYosan = 14
                    .intTENPO = Row("GTENPO")
                    .lngCD = Row("GBUYER")
                    .decZaiko = Row("YOS_BU_ZAIKO")
                    SubRowData_YosanZ()
            End Select
        End With
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     予算行データ作成処理</summary>
    ''' <remarks>累積部分以外の予算行データを作成</remarks>
    ''' ----------------------------------------------------------------------------- 
    Private Sub SubRowData_Yosan()

        ' Each call adds the current amounts into four rows: (category, store, code), (category,
        ' store, 9999999999999999), (category, C_TenpoTotal_Cd, code) and (category,
        ' C_TenpoTotal_Cd, 9999999999999999). Example: department 100 with sales 10 at store 1 and
        ' 20 at store 2 gives (2,1,100)=10, (2,2,100)=20 and (2,C_TenpoTotal_Cd,100)=30. The
        ' 9999999999999999 rows additionally sum every code of that store or of all stores.
        Dim drYosan As DataRow
        Dim aryVal(2) As Object         'KEY値格納用配列

        With gItemData
            'Indexのセット
            aryVal(0) = .intYosan           '予算
            aryVal(1) = .intTENPO           '店舗
            aryVal(2) = .lngCD              '帳票ID
            ' Rows.Find with a three-value array needs gdtbYosan's primary key to be exactly
            ' YOSAN, TENPO and CD in that order. Without a primary key ADO.NET throws
            ' MissingPrimaryKeyException, and with a different key length it throws
            ' ArgumentException.
            drYosan = gdtbYosan.Rows.Find(aryVal)     '予算データ有無チェック
            ' The first posting for a key creates the row with the amounts as they are; later
            ' postings with the same key go to the Else branch and add to it.
            If drYosan Is Nothing Then
                '予算データが行データ未作成の場合
                drYosan = gdtbYosan.NewRow()
                drYosan("YOSAN") = .intYosan 'プレビュー用データフラグセット
                drYosan("TENPO") = .intTENPO
                drYosan("CD") = .lngCD
                drYosan("URIAGE") = .decUriage
                drYosan("ARARI") = .decArari
                gdtbYosan.Rows.Add(drYosan)             '行データ作成
            Else
                '予算データが行データ作成済みの場合
                drYosan("URIAGE") = CDec(drYosan("URIAGE")) + .decUriage
                drYosan("ARARI") = CDec(drYosan("ARARI")) + .decArari
            End If

            'Indexのセット
            aryVal(0) = .intYosan           '予算
            aryVal(1) = .intTENPO           '店舗
            ' 9999999999999999 is a Long literal used as the CD key for the row that sums every
            ' code of this category and store. The CD column must accept a value of this size for
            ' Find and the new row to match.
            aryVal(2) = 9999999999999999
            drYosan = gdtbYosan.Rows.Find(aryVal)     '予算データ有無チェック
            If drYosan Is Nothing Then
                '予算データが行データ未作成の場合
                drYosan = gdtbYosan.NewRow()
                drYosan("YOSAN") = .intYosan 'プレビュー用データフラグセット
                drYosan("TENPO") = .intTENPO
                drYosan("CD") = 9999999999999999
                drYosan("URIAGE") = .decUriage
                drYosan("ARARI") = .decArari
                gdtbYosan.Rows.Add(drYosan)             '行データ作成
            Else
                '予算データが行データ作成済みの場合
                drYosan("URIAGE") = CDec(drYosan("URIAGE")) + .decUriage
                drYosan("ARARI") = CDec(drYosan("ARARI")) + .decArari
            End If
            '全店
            'Indexのセット
            aryVal(0) = .intYosan           '予算
            ' Using the constant C_TenpoTotal_Cd as the store key collects the same code across
            ' every store into one row.
            aryVal(1) = C_TenpoTotal_Cd     '店舗
            aryVal(2) = .lngCD              '帳票ID
            drYosan = gdtbYosan.Rows.Find(aryVal)     '予算データ有無チェック
            If drYosan Is Nothing Then
                '予算データが行データ未作成の場合
                drYosan = gdtbYosan.NewRow()
                drYosan("YOSAN") = .intYosan 'プレビュー用データフラグセット
                drYosan("TENPO") = C_TenpoTotal_Cd
                drYosan("CD") = .lngCD
                drYosan("URIAGE") = .decUriage
                drYosan("ARARI") = .decArari
                gdtbYosan.Rows.Add(drYosan)             '行データ作成
            Else
                '予算データが行データ作成済みの場合
                drYosan("URIAGE") = CDec(drYosan("URIAGE")) + .decUriage
                drYosan("ARARI") = CDec(drYosan("ARARI")) + .decArari
            End If

            'Indexのセット
            aryVal(0) = .intYosan           '予算
            ' With both the total store constant and the 9999999999999999 code, this row
            ' accumulates every posting of the category.
            aryVal(1) = C_TenpoTotal_Cd     '店舗
            aryVal(2) = 9999999999999999
            drYosan = gdtbYosan.Rows.Find(aryVal)     '予算データ有無チェック
            If drYosan Is Nothing Then
                '予算データが行データ未作成の場合
                drYosan = gdtbYosan.NewRow()
                drYosan("YOSAN") = .intYosan 'プレビュー用データフラグセット
                drYosan("TENPO") = C_TenpoTotal_Cd
                drYosan("CD") = 9999999999999999
                drYosan("URIAGE") = .decUriage
                drYosan("ARARI") = .decArari
                gdtbYosan.Rows.Add(drYosan)             '行データ作成
            Else
                '予算データが行データ作成済みの場合
                drYosan("URIAGE") = CDec(drYosan("URIAGE")) + .decUriage
                drYosan("ARARI") = CDec(drYosan("ARARI")) + .decArari
            End If
        End With

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     予算(在庫)行データ作成処理</summary>
    ''' <remarks>累積部分以外の予算行データを作成</remarks>
    ''' ----------------------------------------------------------------------------- 
    Private Sub SubRowData_YosanZ()

        ' Follows the same four-key pattern as SubRowData_Yosan but adds only decZaiko into ZAIKO.
        ' Rows first created here do not have URIAGE or ARARI set.
        Dim drYosan As DataRow
        Dim aryVal(2) As Object         'KEY値格納用配列

        With gItemData
            'Indexのセット
            aryVal(0) = .intYosan           '予算
            aryVal(1) = .intTENPO           '店舗
            aryVal(2) = .lngCD              '帳票ID
            ' The same primary-key requirement as in the sales routine applies to this Find and
            ' the three that follow.
            drYosan = gdtbYosan.Rows.Find(aryVal)     '予算データ有無チェック
            If drYosan Is Nothing Then
                '予算データが行データ未作成の場合
                drYosan = gdtbYosan.NewRow()
                drYosan("YOSAN") = .intYosan 'プレビュー用データフラグセット
                drYosan("TENPO") = .intTENPO
                drYosan("CD") = .lngCD
                drYosan("ZAIKO") = .decZaiko
                gdtbYosan.Rows.Add(drYosan)             '行データ作成
            Else
                '予算データが行データ作成済みの場合
                drYosan("ZAIKO") = CDec(drYosan("ZAIKO")) + .decZaiko
            End If

            'Indexのセット
            aryVal(0) = .intYosan           '予算
            aryVal(1) = .intTENPO           '店舗
            aryVal(2) = 9999999999999999
            drYosan = gdtbYosan.Rows.Find(aryVal)     '予算データ有無チェック
            If drYosan Is Nothing Then
                '予算データが行データ未作成の場合
                drYosan = gdtbYosan.NewRow()
                drYosan("YOSAN") = .intYosan 'プレビュー用データフラグセット
                drYosan("TENPO") = .intTENPO
                drYosan("CD") = 9999999999999999
                drYosan("ZAIKO") = .decZaiko
                gdtbYosan.Rows.Add(drYosan)             '行データ作成
            Else
                '予算データが行データ作成済みの場合
                drYosan("ZAIKO") = CDec(drYosan("ZAIKO")) + .decZaiko
            End If
            '全店
            'Indexのセット
            aryVal(0) = .intYosan           '予算
            ' Collects the stock amount for this code across all stores under the total store
            ' constant.
            aryVal(1) = C_TenpoTotal_Cd     '店舗
            aryVal(2) = .lngCD              '帳票ID
            drYosan = gdtbYosan.Rows.Find(aryVal)     '予算データ有無チェック
            If drYosan Is Nothing Then
                '予算データが行データ未作成の場合
                drYosan = gdtbYosan.NewRow()
                drYosan("YOSAN") = .intYosan 'プレビュー用データフラグセット
                drYosan("TENPO") = C_TenpoTotal_Cd
                drYosan("CD") = .lngCD
                drYosan("ZAIKO") = .decZaiko
                gdtbYosan.Rows.Add(drYosan)             '行データ作成
            Else
                '予算データが行データ作成済みの場合
                drYosan("ZAIKO") = CDec(drYosan("ZAIKO")) + .decZaiko
            End If

            'Indexのセット
            aryVal(0) = .intYosan           '予算
            aryVal(1) = C_TenpoTotal_Cd     '店舗
            ' This row is the stock grand total for the category, added to once per posting.
            aryVal(2) = 9999999999999999
            drYosan = gdtbYosan.Rows.Find(aryVal)     '予算データ有無チェック
            If drYosan Is Nothing Then
                '予算データが行データ未作成の場合
                drYosan = gdtbYosan.NewRow()
                drYosan("YOSAN") = .intYosan 'プレビュー用データフラグセット
                drYosan("TENPO") = C_TenpoTotal_Cd
                drYosan("CD") = 9999999999999999
                drYosan("ZAIKO") = .decZaiko
                gdtbYosan.Rows.Add(drYosan)             '行データ作成
            Else
                '予算データが行データ作成済みの場合
                drYosan("ZAIKO") = CDec(drYosan("ZAIKO")) + .decZaiko
            End If
        End With

    End Sub


End Class
