' Groups the rows of gdtbMain into gdtbDisp by a key chosen from the current axis mode. For each
' valid row it adds the quantity, sales, profit, budget and stock figures both into that key's
' subtotal row and into one grand-total row that has a sentinel key. subDisp_UpDate is the shared
' accumulator used for both. After the loop it runs customer-count, budget and recalculation
' steps, rebuilds the table sorted by ORDER then KEY, and drops rows whose six checked figures are
' all zero. Progress and a message are shown on the print-range form throughout and cleared at the
' end.
Imports System.Runtime.InteropServices

Imports GrapeCity.Win.MultiRow
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.SectionReportModel

Partial Public Class mFrmH2507MT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rows.Find is called with a one-element key array, so gdtbDisp must have a one-column primary
    ''' key on KEY that can hold either a Long or a String, depending on the mode.
    ''' </summary>
    Private Sub SubgdtbMain_To_dtbDisp()

        Dim intMax As Integer
        ' Despite its name, this holds a Long or a String depending on gintINMode, and it is
        ' passed whole to Rows.Find.
        Dim lngKey(0) As Object
        Dim cntR As Integer
        Dim tmpRow As DataRow
        Dim Row As DataRow
        Dim dtbSort As DataTable
        Dim dtvSort As DataView
        Dim typSort As DataRowView
        Dim strName As String = ""

        cntR = 0

        intMax = gdtbMain.Rows.Count()

        'プログレスバーセット
        gFrmプリント範囲.CntFP.mcntFPintPbar(0) = intMax
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 0
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
        gFrmプリント範囲.CntFP.mcntFPstrMsg = "データー分析中です。"
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        ' Refresh repaints the progress form before the long loop starts, so the message is
        ' visible while the rows are being processed.
        gFrmプリント範囲.CntFP.Refresh()

        ' Clearing drops the rows from any earlier run, so the sums below start from empty rows.
        gdtbDisp.Clear()
        gdtbKyaku.Clear()

        ' These totals are reset here and are overwritten inside the loop with the grand-total
        ' row's running values.
        gItemData.decTKOSU = 0
        gItemData.decTKYAKU = 0
        gItemData.decTURKEI = 0
        gItemData.decTSORI = 0
        gItemData.decTZKOSU = 0
        gItemData.decTZDKEI = 0
        gItemData.decTZUKEI = 0

        For cntR = 0 To intMax - 1

            ' The progress display is updated only on rows 0, 100, 200 and so on, which limits
            ' repaint cost, and it shows cntR + 1 as a one-based count.
            If cntR Mod 100 = 0 Then
                gFrmプリント範囲.CntFP.mcntFPintPbar(1) = cntR + 1
                gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
                gFrmプリント範囲.CntFP.Refresh()
            End If

            Row = gdtbMain.Rows(cntR)

            ' Rows rejected by FncYuukou_Date count toward neither a subtotal nor the grand total.
            If FncYuukou_Date(Row) = False Then
                Continue For
            End If

            ' The grouping key depends on the mode: for example, in TENPO mode a row with TENPO 12
            ' goes under key 12. COLOR and SIZE use a numeric code or a name depending on their
            ' select flags, and modes 15 and 16 use key 0, so every row falls into one subtotal
            ' row.
            Select Case gintINMode
                Case EnmINMode.TENPO : lngKey(0) = CLng(Row.Item("TENPO"))           '店
                Case EnmINMode.BUMON : lngKey(0) = CLng(Row.Item("BUMON"))           '部門
                Case EnmINMode.SIIRE : lngKey(0) = CLng(Row.Item("SIIRE"))           '仕入先
                Case EnmINMode.MAKER : lngKey(0) = CLng(Row.Item("MAKER"))           'メーカー
                Case EnmINMode.HINBAN
                    lngKey(0) = CStr(Row.Item("HINBAN"))           '品番
                    ' The name is applied only when a key's row is first created, so the name on
                    ' the first source row seen for a key is the one kept.
                    strName = Row.Item("HNAME")
                Case EnmINMode.COLOR
                    If gintColor_Select = 0 Then
                        lngKey(0) = CLng(Row.Item("COLONO"))        '色
                    Else
                        lngKey(0) = CStr(Row.Item("COLOR")) '名称
                    End If
                Case EnmINMode.SYOHIN
                    lngKey(0) = CLng(Row.Item("SYOHN"))        '商品
                    strName = Row.Item("NAME")
                Case EnmINMode.KISETSU : lngKey(0) = CLng(Row.Item("KISETU"))          '季節 
                Case EnmINMode.SIZE
                    If gintSize_Select = 0 Then
                        lngKey(0) = CLng(Row.Item("SIZENO"))
                    Else
                        lngKey(0) = CStr(Row.Item("SSIZE"))
                    End If
                Case EnmINMode.DBNRI : lngKey(0) = CLng(Row.Item("DBNRI"))
                Case EnmINMode.BUNRI : lngKey(0) = CLng(Row.Item("BUNRI"))
                Case EnmINMode.SBNRI : lngKey(0) = CLng(Row.Item("CLASS"))
                Case EnmINMode.REPORT : lngKey(0) = CLng(Row.Item("REPORT"))
                Case EnmINMode.BUYER : lngKey(0) = CLng(Row.Item("TANTO"))
                Case 15, 16 : lngKey(0) = 0&                    '軸なし(全件で１レコード)
            End Select

            tmpRow = gdtbDisp.Rows.Find(lngKey)                         'マスタを１行検索
            If tmpRow Is Nothing Then                                   'マスタがまだ登録されてない場合
                ' TOTAL 0 marks a subtotal row; the grand-total row below gets 1.
                tmpRow = gdtbDisp.NewRow()                              'マスタレコードを取得
                tmpRow("KEY") = lngKey(0)            'キー項目を設定
                tmpRow("TOTAL") = 0         'データタイプを設定
                If gintINMode = EnmINMode.HINBAN Then
                    tmpRow("NAME") = strName   '品番小計の場合
                ElseIf gintINMode = 16 Then
                    tmpRow("NAME") = strName   '品番小計の場合
                ElseIf gintINMode = EnmINMode.SYOHIN Then
                    tmpRow("NAME") = strName   '商品小計の場合
                Else
                    tmpRow("NAME") = FncName_Get(lngKey(0))    'マスタ名称を取得
                End If

                ' ORDER is set only for COLOR and SIZE, from their lookup order; in other modes it
                ' keeps the column default, so the later sort falls through to KEY.
                Select Case gintINMode
                    Case EnmINMode.COLOR
                        If gintColor_Select = 0 Then '色
                            tmpRow("ORDER") = GetColorOrder(CInt(Row.Item("COLONO")))
                        Else
                            tmpRow("ORDER") = GetColorOrder(CStr(Row.Item("COLOR"))) '名称
                        End If
                    Case EnmINMode.SIZE
                        If gintSize_Select = 0 Then
                            tmpRow("ORDER") = GetSizeOrder(CInt(Row.Item("SIZENO")))
                        Else
                            tmpRow("ORDER") = GetSizeOrder(CStr(Row.Item("SSIZE")))
                        End If
                End Select

                ' The first source row is accumulated before the new row is added, so the row
                ' enters the table already carrying that row's figures.
                Call subDisp_UpDate(tmpRow, Row)
                gdtbDisp.Rows.Add(tmpRow)                               'マスタ要素を追加
            Else
                Call subDisp_UpDate(tmpRow, Row)
            End If

            ' The same source row is now added to the grand-total row. Its sentinel key is
            ' 9999999999999999 for numeric keys or "zzzzzzzzzzzzzzzz" for string keys, which keeps
            ' it separate from subtotal rows and sorts it after any smaller real key that has the
            ' same ORDER.
            Select Case gintINMode
                Case EnmINMode.TENPO, EnmINMode.BUMON, EnmINMode.SIIRE _
                    , EnmINMode.MAKER, EnmINMode.SYOHIN, EnmINMode.KISETSU _
                    , EnmINMode.DBNRI, EnmINMode.BUNRI, EnmINMode.SBNRI, EnmINMode.REPORT _
                    , EnmINMode.BUYER, 15, 16
                    lngKey(0) = 9999999999999999&
                Case EnmINMode.HINBAN : lngKey(0) = "zzzzzzzzzzzzzzzz"          '品番
                Case EnmINMode.COLOR                           '色
                    If gintColor_Select = 0 Then
                        lngKey(0) = 9999999999999999&
                    Else
                        lngKey(0) = "zzzzzzzzzzzzzzzz" '名称
                    End If
                Case EnmINMode.SIZE
                    If gintSize_Select = 0 Then
                        lngKey(0) = 9999999999999999&
                    Else
                        lngKey(0) = "zzzzzzzzzzzzzzzz"
                    End If
            End Select

            tmpRow = gdtbDisp.Rows.Find(lngKey)                         'マスタを１行検索
            If tmpRow Is Nothing Then                                   'マスタがまだ登録されてない場合
                tmpRow = gdtbDisp.NewRow()                              'マスタレコードを取得
                tmpRow("KEY") = lngKey(0)        'キー項目を設定
                ' FncTName_Get supplies the total row's label for the current mode.
                tmpRow("TOTAL") = 1         'データタイプを設定
                tmpRow("NAME") = FncTName_Get(gintINMode)         '総合計の場合 

                Select Case gintINMode
                    Case EnmINMode.COLOR, EnmINMode.SIZE
                        ' The value 999999999 places the total after the color and size rows,
                        ' which carry their lookup order values.
                        tmpRow("ORDER") = 999999999
                End Select
                Call subDisp_UpDate(tmpRow, Row)

                gdtbDisp.Rows.Add(tmpRow)                               'マスタ要素を追加
            Else
                Call subDisp_UpDate(tmpRow, Row)
            End If

            '総計金額累積
            gItemData.decTKOSU = tmpRow("KOSU")
            gItemData.decTURKEI = tmpRow("URKEI")
            gItemData.decTSORI = tmpRow("SORI")
            gItemData.decTZKOSU = tmpRow("ZKOSU")
            gItemData.decTZDKEI = tmpRow("ZDKEI")
            gItemData.decTZUKEI = tmpRow("ZUKEI")


        Next

        ' These steps run only after the loop has filled every subtotal and total row.
        Call SubDisp_客数処理()
        Call SubDisp_予算処理()

        Call subgdtbDisp_ReUpDate()

        'データビュー作成
        dtvSort = gdtbDisp.DefaultView
        ' Clone copies the schema, including the primary key, without any rows; importing in view
        ' order makes the table's physical row order match the sort.
        dtbSort = gdtbDisp.Clone()
        dtvSort.Sort = "ORDER, KEY"

        For Each typSort In dtvSort
            dtbSort.ImportRow(typSort.Row)
        Next

        ' After this, gdtbDisp refers to the sorted copy, and the old table object is left empty.
        gdtbDisp.Clear()
        gdtbDisp = dtbSort

        '残高合計=０の場合、削除処理
        For cntR = gdtbDisp.Rows.Count() - 1 To 0 Step -1
            Row = gdtbDisp.Rows(cntR)
            If CDec(Row.Item("KOSU")) = 0 And
                CDec(Row.Item("KYAKU")) = 0 And
                CDec(Row.Item("URKEI")) = 0 And
                CDec(Row.Item("ZKOSU")) = 0 And
                CDec(Row.Item("ZDKEI")) = 0 And
                CDec(Row.Item("ZUKEI")) = 0 Then

                gdtbDisp.Rows.Remove(Row)

            End If

        Next

        'プログレスバーセット
        gFrmプリント範囲.CntFP.mcntFPintPbar(0) = 0
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 0
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
        gFrmプリント範囲.CntFP.mcntFPstrMsg = ""
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        gFrmプリント範囲.CntFP.Refresh()

    End Sub
    ''' <summary>
    ''' Adds each figure of a source row into the matching column of a display row; for example,
    ''' KOSU 5 plus D_KOSU 3 gives 8. Every display column read here must already hold a number,
    ''' such as a default of 0, because CDec fails on DBNull.
    ''' </summary>
    Private Sub subDisp_UpDate(ByVal RowDisp As DataRow, ByVal Row As DataRow)

        '                    売上金額
        'A01	IN	販売数	            D_KOSU   OK
        'A02	OUT	売上金額	        D_URKEI  OK
        'A03	OUT	値引額	            D_NEBIKI
        'A04	IN	粗利益額	        D_URKEI_NEBI
        'A05	OUT	粗利益率	        D_SORI

        '                    予算
        'B01	IN	予算売上　	        T_YOSAN_URKEI
        'B02	IN	予算達成率	        D_Y_URKEI　　× 表示用
        'B03	IN	予算粗利額	        T_YOSAN_SORI
        'B04	IN	予算粗利率	        D_Y_SORI　× 表示用

        '                    在庫
        '
        'C01	IN	在庫数	            ZAIKOSU_E   ★売上～差引ある　OK 
        'C02	IN	在庫金額	        ZAIUKEI_E
        'C03	IN	掛け率	            ZAIDKEI_E
        'C04	IN	在庫数	            ZAIKOSU_S  ★それ以降売上なし　OK
        'C05	IN	在庫金額	        ZAIUKEI_S
        'C06	IN	掛け率	            ZAIDKEI_S

        RowDisp.Item("KOSU") = CDec(RowDisp.Item("KOSU")) + CDec(Row.Item("D_KOSU"))                'A01	IN	販売数	            D_KOSU   OK
        ' The _ZEN columns sum the source's ZD_ prefixed figures alongside the current ones.
        RowDisp.Item("KOSU_ZEN") = CDec(RowDisp.Item("KOSU_ZEN")) + CDec(Row.Item("ZD_KOSU"))       'A101
        RowDisp.Item("URKEI") = CDec(RowDisp.Item("URKEI")) + CDec(Row.Item("D_URKEI"))             'A02	OUT	売上金額	        D_URKEI  OK
        RowDisp.Item("DKEI") = CDec(RowDisp.Item("DKEI")) + CDec(Row.Item("D_DKEI"))                'A203	累積掛け率
        RowDisp.Item("URKEI_NEBI") = CDec(RowDisp.Item("URKEI_NEBI")) + CDec(Row.Item("D_NEBIKI"))  'A03	OUT	値引額	            D_NEBIKI
        RowDisp.Item("URKEI_ZEN") = CDec(RowDisp.Item("URKEI_ZEN")) + CDec(Row.Item("ZD_URKEI"))    'A102
        RowDisp.Item("SORI") = CDec(RowDisp.Item("SORI")) + CDec(Row.Item("D_SORI"))                'A1 リスト用の粗利益額(課税売上 - (原単価 * 数量))
        RowDisp.Item("SORI_ZEN") = CDec(RowDisp.Item("SORI_ZEN")) + CDec(Row.Item("ZD_SORI"))       'A101

        ' The budget sales and budget profit figures are summed in the same way as the actual
        ' figures.
        RowDisp.Item("YOS_URI") = CDec(RowDisp.Item("YOS_URI")) + CDec(Row.Item("T_YOSAN_URKEI"))   'B01	IN	予算売上　	       T_YOSAN_URKEI
        RowDisp.Item("YOS_SOR") = CDec(RowDisp.Item("YOS_SOR")) + CDec(Row.Item("T_YOSAN_SORI"))    'B03	IN	予算粗利額	         T_YOSAN_SORI

        ' Two stock sets are kept: the _E source columns feed ZKOSU, ZDKEI and ZUKEI, and the _S
        ' columns feed the _S display columns.
        RowDisp.Item("ZKOSU") = CDec(RowDisp.Item("ZKOSU")) + CDec(Row.Item("ZAIKOSU_E"))           'C01	IN	在庫数	            ZAIKOSU_E
        RowDisp.Item("ZDKEI") = CDec(RowDisp.Item("ZDKEI")) + CDec(Row.Item("ZAIDKEI_E"))           'C03	IN	掛け率	            ZAIDKEI_E
        RowDisp.Item("ZUKEI") = CDec(RowDisp.Item("ZUKEI")) + CDec(Row.Item("ZAIUKEI_E"))           'C02	IN	在庫金額	          ZAIUKEI_E

        RowDisp.Item("ZKOSU_S") = CDec(RowDisp.Item("ZKOSU_S")) + CDec(Row.Item("ZAIKOSU_S"))      'C04	IN	在庫数	            ZAIKOSU_S
        RowDisp.Item("ZDKEI_S") = CDec(RowDisp.Item("ZDKEI_S")) + CDec(Row.Item("ZAIDKEI_S"))      'C06	IN	掛け率	            ZAIDKEI_S
        RowDisp.Item("ZUKEI_S") = CDec(RowDisp.Item("ZUKEI_S")) + CDec(Row.Item("ZAIUKEI_S"))       'C05	IN	在庫金額	        ZAIUKEI_S

        ' The N columns have the same names in source and display rows and are summed directly.
        RowDisp.Item("NKOSU") = CDec(RowDisp.Item("NKOSU")) + CDec(Row.Item("NKOSU"))
        RowDisp.Item("NDKEI") = CDec(RowDisp.Item("NDKEI")) + CDec(Row.Item("NDKEI"))
        RowDisp.Item("NUKEI") = CDec(RowDisp.Item("NUKEI")) + CDec(Row.Item("NUKEI"))

    End Sub


End Class
