' Folds source rows, one at a time, into the in-memory table gdtbMain, which keeps one summary row
' per pair of store code and product code. subRowData_Syori copies the key and the type-specific
' amounts into the shared gItemData and then looks up the key: a miss goes to subMain_Insert and a
' hit goes to subMain_Update. subMain_Insert builds a new row whose descriptive columns come from
' type-specific source columns, then reuses subMain_Update to add the amounts before attaching the
' row. subMain_Update reads amounts only from gItemData, so it must run after subRowData_Syori has
' filled that structure for the same source row. The type code chooses both the source columns
' that are read and the group of total columns that is added to.
Imports H2507MT.Modme_Main

Partial Public Class mFrmH2507MT
    Inherits Form

    '********************************************************************************
    '処理概要：集計データを保存する
    '　　引数：
    '　戻り値：
    '********************************************************************************
    Private Sub subRowData_Syori(intType As Integer, dROW As DataRow)
        ' Key values go in the order store, product. Rows.Find throws unless gdtbMain has a
        ' primary key of exactly two columns, and these values are matched in that order.
        Dim dbKey(1) As Object
        Dim rowFind As DataRow

        '店舗ｺｰﾄﾞ/商品ｺｰﾄﾞをキーに集計対象レコードを検索する
        gItemData.intTENPO = dROW("GTENPO")
        gItemData.lngSyohn = dROW("GSYOHN")
        ' Each branch fills only the gItemData fields that the matching branch of subMain_Update
        ' reads. Types 1 and 2 set decKosu, decUrkei, decArari and decNebiki, and the other listed
        ' types set decKosu, decDkei and decUkei. A field that a branch does not assign keeps the
        ' value left by the previous source row.
        Select Case intType
            Case 1, 2 '売上集計処理
                gItemData.decKosu = dROW("URIBUN_KOSU")
                gItemData.decUrkei = dROW("URIBUN_DKEI")
                gItemData.decArari = dROW("URIBUN_URKEI")           '粗利額
                gItemData.decNebiki = dROW("URIBUN_ZAIKO")          '値引額
            Case 3 '仕入集計処理
                gItemData.decKosu = dROW("SIRBUN_KOSU")
                gItemData.decDkei = dROW("SIRBUN_DKEI")
                gItemData.decUkei = dROW("SIRBUN_UKEI")
            Case 4 '移動集計処理
                gItemData.decKosu = dROW("IDOBUN_KOSU")
                gItemData.decDkei = dROW("IDOBUN_DKEI")
                gItemData.decUkei = dROW("IDOBUN_UKEI")
            Case 11, 21 '棚卸集計処理
                gItemData.decKosu = dROW("SZAIBUN_KOSU")
                gItemData.decDkei = dROW("SZAIBUN_DKEI")
                gItemData.decUkei = dROW("SZAIBUN_UKEI")
            Case 12, 22 '相手店舗別仕入集計処理
                gItemData.decKosu = dROW("SSIRBUN_KOSU")
                gItemData.decDkei = dROW("SSIRBUN_DKEI")
                gItemData.decUkei = dROW("SSIRBUN_UKEI")
            Case 13, 23 '相手店舗別移動集計処理
                gItemData.decKosu = dROW("SIDOBUN_KOSU")
                gItemData.decDkei = dROW("SIDOBUN_DKEI")
                gItemData.decUkei = dROW("SIDOBUN_UKEI")
            Case 14, 24 '売上（修正）集計処理
                '2017/06/29 サイズ横軸で処理された場合のカテゴリがマイナスの場合に 数量、原価、売価にマイナス
                '       を掛ける処理を追加
                gItemData.decKosu = CDec(dROW("SURIBUN_KOSU")) * -1
                ' Example: SURIBUN_DKEI 1200 is stored as -1200, so the later addition lowers the
                ' target totals instead of raising them.
                gItemData.decDkei = CDec(dROW("SURIBUN_DKEI")) * -1
                gItemData.decUkei = CDec(dROW("SURIBUN_UKEI")) * -1
            ' Any other code assigns no amounts, so the key changes but the amounts stay from the
            ' previous call. subMain_Update adds nothing for such codes, and on a miss the
            ' inserted row carries only the key and the trimmed text columns.
            Case Else

        End Select

        dbKey(0) = gItemData.intTENPO
        dbKey(1) = gItemData.lngSyohn
        ' A found row is reused as it is. Its descriptive columns therefore come from whichever
        ' type first produced this key, and later rows of any type for that key only add amounts.
        rowFind = gdtbMain.Rows.Find(dbKey)
        If rowFind Is Nothing Then
            '検索結果が０件の場合は登録処理
            Call subMain_Insert(intType, rowFind, dROW)
        Else
            '既存レコードを更新
            Call subMain_Update(intType, rowFind)
        End If
    End Sub

    '********************************************************************************
    '処理概要：商品データを新規登録
    '　　引数：
    '　戻り値：
    '********************************************************************************
    Private Sub subMain_Insert(intType As Integer, RowFind As DataRow, dRow As DataRow)
        ' RowFind arrives as Nothing and is passed by value, so this new row never reaches the
        ' caller's variable. The table is the only place it ends up.
        RowFind = gdtbMain.NewRow
        RowFind("TENPO") = gItemData.intTENPO
        RowFind("SYOHN") = gItemData.lngSyohn
        Select Case intType
            Case 1 'TYPE-1:売上データ
                ' Only type 1 writes the TYPE column. Every other branch leaves it at the column's
                ' default.
                RowFind("TYPE") = 1
                ' CInt, CLng and CStr throw InvalidCastException on DBNull, so every source column
                ' read in these branches must hold a value.
                RowFind("DBNRI") = CInt(dRow("URIBUN_UKEIN"))
                RowFind("BUNRI") = CInt(dRow("URIBUN_UNEBIK"))
                RowFind("BUMON") = CInt(dRow("URIBUN_URKEIS"))
                RowFind("REPORT") = CInt(dRow("URIBUN_RITU"))
                RowFind("CLASS") = CInt(dRow("URIBUN_DKEIN"))
                RowFind("SIIRE") = CInt(dRow("URIBUN_KOSU_S"))
                RowFind("MAKER") = CInt(dRow("URIBUN_DKEI_S"))
                RowFind("COLONO") = CInt(dRow("URIBUN_UKEI_S"))
                RowFind("SIZENO") = CInt(dRow("URIBUN_URKEI_S"))
                RowFind("HINBAN") = CStr(dRow("URIBUN_HINBAN"))
                RowFind("NAME") = CStr(dRow("URIBUN_NAME"))
                RowFind("COLOR") = CStr(dRow("URIBUN_COLOR"))
                RowFind("SSIZE") = CStr(dRow("URIBUN_SSIZE"))
                RowFind("TANTO") = CLng(dRow("URIBUN_SORI"))
                RowFind("KISETU") = CInt(dRow("URIBUN_KSUU"))
                RowFind("HNAME") = CStr(dRow("URIBUN_NAME1"))
            Case 2 'TYPE-2:売上（値引）データ

                ' Type 2 reads the same URIBUN_ source columns as type 1. The two differ only in
                ' the TYPE column and in which totals subMain_Update adds to.
                RowFind("DBNRI") = CInt(dRow("URIBUN_UKEIN"))
                RowFind("BUNRI") = CInt(dRow("URIBUN_UNEBIK"))
                RowFind("BUMON") = CInt(dRow("URIBUN_URKEIS"))
                RowFind("REPORT") = CInt(dRow("URIBUN_RITU"))
                RowFind("CLASS") = CInt(dRow("URIBUN_DKEIN"))
                RowFind("SIIRE") = CInt(dRow("URIBUN_KOSU_S"))
                RowFind("MAKER") = CInt(dRow("URIBUN_DKEI_S"))
                RowFind("COLONO") = CInt(dRow("URIBUN_UKEI_S"))
                RowFind("SIZENO") = CInt(dRow("URIBUN_URKEI_S"))
                RowFind("HINBAN") = CStr(dRow("URIBUN_HINBAN"))
                RowFind("NAME") = CStr(dRow("URIBUN_NAME"))
                RowFind("COLOR") = CStr(dRow("URIBUN_COLOR"))
                RowFind("SSIZE") = CStr(dRow("URIBUN_SSIZE"))
                RowFind("TANTO") = CLng(dRow("URIBUN_SORI"))
                RowFind("KISETU") = CInt(dRow("URIBUN_KSUU"))
                RowFind("HNAME") = CStr(dRow("URIBUN_NAME1"))
            Case 3 'TYPE-3:仕入データ
                RowFind("DBNRI") = CInt(dRow("SIRBUN_UKEIN"))
                RowFind("BUNRI") = CInt(dRow("SIRBUN_UNEBIK"))
                RowFind("BUMON") = CInt(dRow("SIRBUN_URKEIS"))
                RowFind("REPORT") = CInt(dRow("SIRBUN_RITU"))
                RowFind("CLASS") = CInt(dRow("SIRBUN_DKEIN"))
                RowFind("SIIRE") = CInt(dRow("SIRBUN_KOSU_S"))
                RowFind("MAKER") = CInt(dRow("SIRBUN_DKEI_S"))
                RowFind("COLONO") = CInt(dRow("SIRBUN_UKEI_S"))
                RowFind("SIZENO") = CInt(dRow("SIRBUN_URKEI_S"))
                RowFind("HINBAN") = CStr(dRow("SIRBUN_HINBAN"))
                RowFind("NAME") = CStr(dRow("SIRBUN_NAME"))
                RowFind("COLOR") = CStr(dRow("SIRBUN_COLOR"))
                RowFind("SSIZE") = CStr(dRow("SIRBUN_SSIZE"))
                RowFind("TANTO") = CLng(dRow("SIRBUN_SORI"))
                RowFind("KISETU") = CInt(dRow("SIRBUN_KSUU"))
                RowFind("HNAME") = CStr(dRow("SIRBUN_NAME1"))
            Case 4 'TYPE-4:移動データ
                RowFind("DBNRI") = CInt(dRow("IDOBUN_UKEIN"))
                RowFind("BUNRI") = CInt(dRow("IDOBUN_UNEBIK"))
                RowFind("BUMON") = CInt(dRow("IDOBUN_URKEIS"))
                RowFind("REPORT") = CInt(dRow("IDOBUN_RITU"))
                RowFind("CLASS") = CInt(dRow("IDOBUN_DKEIN"))
                RowFind("SIIRE") = CInt(dRow("IDOBUN_KOSU_S"))
                RowFind("MAKER") = CInt(dRow("IDOBUN_DKEI_S"))
                RowFind("COLONO") = CInt(dRow("IDOBUN_UKEI_S"))
                RowFind("SIZENO") = CInt(dRow("IDOBUN_URKEI_S"))
                RowFind("HINBAN") = CStr(dRow("IDOBUN_HINBAN"))
                RowFind("NAME") = CStr(dRow("IDOBUN_NAME"))
                RowFind("COLOR") = CStr(dRow("IDOBUN_COLOR"))
                RowFind("SSIZE") = CStr(dRow("IDOBUN_SSIZE"))
                RowFind("TANTO") = CLng(dRow("IDOBUN_SORI"))
                RowFind("KISETU") = CInt(dRow("IDOBUN_KSUU"))
                RowFind("HNAME") = CStr(dRow("IDOBUN_NAME1"))
            Case 11, 21 'TYPE-11,21:棚卸データ
                ' Codes 11 and 21 share their source columns here, as do 12/22, 13/23 and 14/24.
                ' The difference between each pair only matters in subMain_Update.
                RowFind("DBNRI") = CInt(dRow("SZAIBUN_UKEIN"))
                RowFind("BUNRI") = CInt(dRow("SZAIBUN_UNEBIK"))
                RowFind("BUMON") = CInt(dRow("SZAIBUN_URKEIS"))
                RowFind("REPORT") = CInt(dRow("SZAIBUN_RITU"))
                RowFind("CLASS") = CInt(dRow("SZAIBUN_DKEIN"))
                RowFind("SIIRE") = CInt(dRow("SZAIBUN_KOSU_S"))
                RowFind("MAKER") = CInt(dRow("SZAIBUN_DKEI_S"))
                RowFind("COLONO") = CInt(dRow("SZAIBUN_UKEI_S"))
                RowFind("SIZENO") = CInt(dRow("SZAIBUN_URKEI_S"))
                RowFind("HINBAN") = CStr(dRow("SZAIBUN_HINBAN"))
                RowFind("NAME") = CStr(dRow("SZAIBUN_NAME"))
                RowFind("COLOR") = CStr(dRow("SZAIBUN_COLOR"))
                RowFind("SSIZE") = CStr(dRow("SZAIBUN_SSIZE"))
                RowFind("TANTO") = CLng(dRow("SZAIBUN_SORI"))
                RowFind("KISETU") = CInt(dRow("SZAIBUN_KSUU"))
                RowFind("HNAME") = CStr(dRow("SZAIBUN_NAME1"))
            Case 12, 22 'TYPE-12,22:相手店別仕入データ
                RowFind("DBNRI") = CInt(dRow("SSIRBUN_UKEIN"))
                RowFind("BUNRI") = CInt(dRow("SSIRBUN_UNEBIK"))
                RowFind("BUMON") = CInt(dRow("SSIRBUN_URKEIS"))
                RowFind("REPORT") = CInt(dRow("SSIRBUN_RITU"))
                RowFind("CLASS") = CInt(dRow("SSIRBUN_DKEIN"))
                RowFind("SIIRE") = CInt(dRow("SSIRBUN_KOSU_S"))
                RowFind("MAKER") = CInt(dRow("SSIRBUN_DKEI_S"))
                RowFind("COLONO") = CInt(dRow("SSIRBUN_UKEI_S"))
                RowFind("SIZENO") = CInt(dRow("SSIRBUN_URKEI_S"))
                RowFind("HINBAN") = CStr(dRow("SSIRBUN_HINBAN"))
                RowFind("NAME") = CStr(dRow("SSIRBUN_NAME"))
                RowFind("COLOR") = CStr(dRow("SSIRBUN_COLOR"))
                RowFind("SSIZE") = CStr(dRow("SSIRBUN_SSIZE"))
                RowFind("TANTO") = CLng(dRow("SSIRBUN_SORI"))
                RowFind("KISETU") = CInt(dRow("SSIRBUN_KSUU"))
                RowFind("HNAME") = CStr(dRow("SSIRBUN_NAME1"))
            Case 13, 23 'TYPE-13,23:相手店別移動データ
                RowFind("DBNRI") = CInt(dRow("SIDOBUN_UKEIN"))
                RowFind("BUNRI") = CInt(dRow("SIDOBUN_UNEBIK"))
                RowFind("BUMON") = CInt(dRow("SIDOBUN_URKEIS"))
                RowFind("REPORT") = CInt(dRow("SIDOBUN_RITU"))
                RowFind("CLASS") = CInt(dRow("SIDOBUN_DKEIN"))
                RowFind("SIIRE") = CInt(dRow("SIDOBUN_KOSU_S"))
                RowFind("MAKER") = CInt(dRow("SIDOBUN_DKEI_S"))
                RowFind("COLONO") = CInt(dRow("SIDOBUN_UKEI_S"))
                RowFind("SIZENO") = CInt(dRow("SIDOBUN_URKEI_S"))
                RowFind("HINBAN") = CStr(dRow("SIDOBUN_HINBAN"))
                RowFind("NAME") = CStr(dRow("SIDOBUN_NAME"))
                RowFind("COLOR") = CStr(dRow("SIDOBUN_COLOR"))
                RowFind("SSIZE") = CStr(dRow("SIDOBUN_SSIZE"))
                RowFind("TANTO") = CLng(dRow("SIDOBUN_SORI"))
                RowFind("KISETU") = CInt(dRow("SIDOBUN_KSUU"))
                RowFind("HNAME") = CStr(dRow("SIDOBUN_NAME1"))
            Case 14, 24 'TYPE-14,24:売上(修正)データ
                RowFind("DBNRI") = CInt(dRow("SURIBUN_UKEIN"))
                RowFind("BUNRI") = CInt(dRow("SURIBUN_UNEBIK"))
                RowFind("BUMON") = CInt(dRow("SURIBUN_URKEIS"))
                RowFind("REPORT") = CInt(dRow("SURIBUN_RITU"))
                RowFind("CLASS") = CInt(dRow("SURIBUN_DKEIN"))
                RowFind("SIIRE") = CInt(dRow("SURIBUN_KOSU_S"))
                RowFind("MAKER") = CInt(dRow("SURIBUN_DKEI_S"))
                RowFind("COLONO") = CInt(dRow("SURIBUN_UKEI_S"))
                RowFind("SIZENO") = CInt(dRow("SURIBUN_URKEI_S"))
                RowFind("HINBAN") = CStr(dRow("SURIBUN_HINBAN"))
                RowFind("NAME") = CStr(dRow("SURIBUN_NAME"))
                RowFind("COLOR") = CStr(dRow("SURIBUN_COLOR"))
                RowFind("SSIZE") = CStr(dRow("SURIBUN_SSIZE"))
                RowFind("TANTO") = CLng(dRow("SURIBUN_SORI"))
                RowFind("KISETU") = CInt(dRow("SURIBUN_KSUU"))
                RowFind("HNAME") = CStr(dRow("SURIBUN_NAME1"))
            Case Else

        End Select

        '文字列中の空白を削除    add 22/03/09   結合の場合サイズコード化による空白発生
        RowFind("COLOR") = RowFind("COLOR").ToString.Trim
        ' String.Trim removes only leading and trailing whitespace, so "  M " becomes "M" while
        ' inner spaces remain. Trimming runs after the Select, so it applies to every branch.
        RowFind("SSIZE") = RowFind("SSIZE").ToString.Trim

        ' Amounts are added through the same routine used for existing rows, so a new row's totals
        ' start from the amount columns' default values. CDec on DBNull throws, so those columns
        ' need non-null defaults in gdtbMain.
        Call subMain_Update(intType, RowFind)

        ' The row is attached only after every column is filled. A later Find for the same key
        ' then returns this complete row instead of leading to a second insert.
        gdtbMain.Rows.Add(RowFind)
    End Sub

    '********************************************************************************
    '処理概要：既存レコードの金額を加算
    '　　引数：
    '　戻り値：
    '********************************************************************************
    Private Sub subMain_Update(intType As Integer, rowFind As DataRow)
        ' Each branch adds the current gItemData amounts to running totals. Calling it twice for
        ' one source row would therefore count that row twice.
        Select Case intType
            Case 1 'TYPE-1:売上データ
                rowFind("D_KOSU") = CDec(rowFind("D_KOSU")) + gItemData.decKosu
                rowFind("D_URKEI") = CDec(rowFind("D_URKEI")) + gItemData.decUrkei
                rowFind("D_NEBIKI") = CDec(rowFind("D_NEBIKI")) + gItemData.decNebiki
                rowFind("D_SORI") = CDec(rowFind("D_SORI")) + gItemData.decArari
                ' Cost is derived here rather than read: sales minus gross profit. Example:
                ' decUrkei 10000 and decArari 3000 add 7000 to D_DKEI. decDkei is not read for
                ' type 1.
                rowFind("D_DKEI") = CDec(rowFind("D_DKEI")) + (gItemData.decUrkei - gItemData.decArari)
            Case 2 'TYPE-2:売上（値引）データ
                ' Type 2 totals go to the separate ZD_ columns. decNebiki is not used here,
                ' although subRowData_Syori assigns it.
                rowFind("ZD_KOSU") = CDec(rowFind("ZD_KOSU")) + gItemData.decKosu
                rowFind("ZD_URKEI") = CDec(rowFind("ZD_URKEI")) + gItemData.decUrkei
                rowFind("ZD_SORI") = CDec(rowFind("ZD_SORI")) + gItemData.decArari
            Case 3, 4 'TYPE-3,4:仕入・移動データ
                ' Types 3 and 4 add into the same N columns, so purchases and transfers for one
                ' key end up in one combined total.
                rowFind("NKOSU") = CDec(rowFind("NKOSU")) + gItemData.decKosu
                rowFind("NDKEI") = CDec(rowFind("NDKEI")) + gItemData.decDkei
                rowFind("NUKEI") = CDec(rowFind("NUKEI")) + gItemData.decUkei
            Case 11, 12, 13, 14 'TYPE-11,12,13,14:棚卸・相手店別仕入・相手店別移動データ
                ' Codes 11 to 14 add each amount twice, once into the _S group and once into the N
                ' group. Example: type 14 with SURIBUN_KOSU 5 arrives as -5, which lowers both
                ' ZAIKOSU_S and NKOSU by 5.
                rowFind("ZAIKOSU_S") = CDec(rowFind("ZAIKOSU_S")) + gItemData.decKosu
                rowFind("ZAIDKEI_S") = CDec(rowFind("ZAIDKEI_S")) + gItemData.decDkei
                rowFind("ZAIUKEI_S") = CDec(rowFind("ZAIUKEI_S")) + gItemData.decUkei
                rowFind("NKOSU") = CDec(rowFind("NKOSU")) + gItemData.decKosu
                rowFind("NDKEI") = CDec(rowFind("NDKEI")) + gItemData.decDkei
                rowFind("NUKEI") = CDec(rowFind("NUKEI")) + gItemData.decUkei
            Case 21, 22, 23, 24 'TYPE-21,22,23,24:棚卸・相手店別仕入・相手店別移動データ
                ' Codes 21 to 24 change only the _E group and leave the N columns as they are.
                ' Code 24 amounts arrive negated, the same as code 14.
                rowFind("ZAIKOSU_E") = CDec(rowFind("ZAIKOSU_E")) + gItemData.decKosu
                rowFind("ZAIDKEI_E") = CDec(rowFind("ZAIDKEI_E")) + gItemData.decDkei
                rowFind("ZAIUKEI_E") = CDec(rowFind("ZAIUKEI_E")) + gItemData.decUkei
            ' Codes not listed here add nothing, and the row keeps its current totals.
            Case Else
        End Select
    End Sub
End Class
