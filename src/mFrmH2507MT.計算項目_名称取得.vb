' Recomputes the derived ratio, per-customer, turnover and sell-through columns of every row in
' gdtbDisp from that row's base columns and the grand totals held in gItemData. The global
' switches gintZaikoKousei, gintZaikoKaiten and gintZaikoSyouka pick which stock measure those
' figures use. The class also resolves a key's display name according to gintINMode, and reads
' color and size sort orders from the VALUE1 column of gdtbColor and gdtbSize by id or by name. It
' builds total-row labels and tests whether a row matches every key selected on the BUNSEKI
' analysis lines. The gItemData totals must be filled before the recompute runs, because each
' percentage of the total divides by them.
Partial Public Class mFrmH2507MT
    Inherits System.Windows.Forms.Form

    '-----------------------------------------------------------------------------------------
    '　サブルーチン関連　　　　　　　　　　　　　　　　　　　　　　　　　　　　　　　　　　
    '-----------------------------------------------------------------------------------------
    ' ''' <summary>
    ' ''' メインテーブルより計算項目の再作成
    ' ''' </summary>
    Private Sub subgdtbDisp_ReUpDate()
        ' Each derived value is written only when both of its operands are greater than zero;
        ' otherwise the column keeps whatever value it already held. CDec fails on DBNull, so
        ' every base column read here must hold a number.
        Dim intI As Integer
        Dim drwWk As DataRow
        ' Holds the average stock used as the turnover denominator; it is recomputed in each
        ' turnover branch for each row.
        Dim decZDKEI As Decimal

        With gdtbDisp
            For intI = 0 To gdtbDisp.Rows.Count - 1
                drwWk = gdtbDisp.Rows(intI)

                'KYAKU_KYA(お客様一人あたり個数)=KOSU/KYAKU
                If CDec(drwWk.Item("KYAKU")) <= 0 Or CDec(drwWk.Item("KOSU")) <= 0 Then
                Else
                    drwWk.Item("KOSU_KYA") = CDec(drwWk.Item("KOSU")) / CDec(drwWk.Item("KYAKU"))
                    drwWk.Item("KOSU_KYAS") = Format(CDec(drwWk.Item("KOSU_KYA")), "0.0")
                End If

                'KOSU_HI
                If gItemData.decTKOSU <= 0 Or CDec(drwWk.Item("KOSU")) <= 0 Then
                Else
                    drwWk.Item("KOSU_HI") = (CDec(drwWk.Item("KOSU")) / gItemData.decTKOSU) * 100 '比率
                    drwWk.Item("KOSU_HIS") = Format(CDec(drwWk.Item("KOSU_HI")), "0.00") & "%"
                End If
                'KOSU_ZHI
                If CDec(drwWk.Item("KOSU_ZEN")) <= 0 Or CDec(drwWk.Item("KOSU")) <= 0 Then
                Else
                    drwWk.Item("KOSU_ZHI") = (CDec(drwWk.Item("KOSU")) / CDec(drwWk.Item("KOSU_ZEN"))) * 100 '比率
                    drwWk.Item("KOSU_ZHIS") = Format(CDec(drwWk.Item("KOSU_ZHI")), "0.00") & "%"
                End If
                'KYAKU_HI
                If gItemData.decTKYAKU <= 0 Or CDec(drwWk.Item("KYAKU")) <= 0 Then
                Else
                    drwWk.Item("KYAKU_HI") = (CDec(drwWk.Item("KYAKU")) / gItemData.decTKYAKU) * 100 '比率
                    drwWk.Item("KYAKU_HIS") = Format(CDec(drwWk.Item("KYAKU_HI")), "0.00") & "%"
                End If
                'KYAKU_ZHI
                If CDec(drwWk.Item("KYAKU_ZEN")) <= 0 Or CDec(drwWk.Item("KYAKU")) <= 0 Then
                Else
                    drwWk.Item("KYAKU_ZHI") = (CDec(drwWk.Item("KYAKU")) / CDec(drwWk.Item("KYAKU_ZEN"))) * 100 '比率
                    drwWk.Item("KYAKU_ZHIS") = Format(CDec(drwWk.Item("KYAKU_ZHI")), "0.00") & "%"
                End If


                'URKEI_KYA(お客様一人あたり売上)=URKEI/KYAKU
                If CDec(drwWk.Item("KYAKU")) <= 0 Or CDec(drwWk.Item("URKEI")) <= 0 Then
                Else
                    ' Unlike the percentage columns, URKEI_KYA and URKEI_KOU get no formatted text
                    ' companion; only the raw quotient is stored.
                    drwWk.Item("URKEI_KYA") = CDec(drwWk.Item("URKEI")) / CDec(drwWk.Item("KYAKU"))
                End If
                'URKEI_KOU(個当たり単価)=URKEI/KOSU
                If CDec(drwWk.Item("KOSU")) <= 0 Or CDec(drwWk.Item("URKEI")) <= 0 Then
                Else
                    ' Example: URKEI 5000 over KOSU 20 gives 250 per piece.
                    drwWk.Item("URKEI_KOU") = CDec(drwWk.Item("URKEI")) / CDec(drwWk.Item("KOSU"))
                End If
                'URKEI_HI
                If gItemData.decTURKEI <= 0 Or CDec(drwWk.Item("URKEI")) <= 0 Then
                Else
                    drwWk.Item("URKEI_HI") = (CDec(drwWk.Item("URKEI")) / gItemData.decTURKEI) * 100 '比率
                    drwWk.Item("URKEI_HIS") = Format(CDec(drwWk.Item("URKEI_HI")), "0.00") & "%"
                End If
                'URKEI_ZHI
                If CDec(drwWk.Item("URKEI_ZEN")) <= 0 Or CDec(drwWk.Item("URKEI")) <= 0 Then
                Else
                    drwWk.Item("URKEI_ZHI") = (CDec(drwWk.Item("URKEI")) / CDec(drwWk.Item("URKEI_ZEN"))) * 100 '比率
                    drwWk.Item("URKEI_ZHIS") = Format(CDec(drwWk.Item("URKEI_ZHI")), "0.00") & "%"
                End If

                '粗利率 SORI/URKEI
                If CDec(drwWk.Item("URKEI")) <= 0 Or CDec(drwWk.Item("SORI")) <= 0 Then
                Else
                    ' Stored as a plain fraction, not multiplied by 100, and with no text column.
                    ' Example: SORI 300 over URKEI 1000 gives 0.3.
                    drwWk.Item("SORI_RITU") = CDec(drwWk.Item("SORI")) / CDec(drwWk.Item("URKEI"))
                End If

                '粗利比
                'SORI_HI
                If gItemData.decTSORI <= 0 Or CDec(drwWk.Item("SORI")) <= 0 Then
                Else
                    drwWk.Item("SORI_HI") = (CDec(drwWk.Item("SORI")) / gItemData.decTSORI) * 100 '比率
                    drwWk.Item("SORI_HIS") = Format(CDec(drwWk.Item("SORI_HI")), "0.00") & "%"
                End If
                'SORI_ZHI
                If CDec(drwWk.Item("SORI_ZEN")) <= 0 Or CDec(drwWk.Item("SORI")) <= 0 Then
                Else
                    drwWk.Item("SORI_ZHI") = (CDec(drwWk.Item("SORI")) / CDec(drwWk.Item("SORI_ZEN"))) * 100 '比率
                    drwWk.Item("SORI_ZHIS") = Format(CDec(drwWk.Item("SORI_ZHI")), "0.00") & "%"
                End If


                '要素比(売上)
                If CDec(drwWk.Item("URKEI")) <= 0 Or CDec(drwWk.Item("YOS_URI")) <= 0 Then
                Else
                    ' Divides by the row's own YOS_URI column rather than by a grand total.
                    ' Example: URKEI 800 with YOS_URI 1000 gives "80.00%".
                    drwWk.Item("YOS_UHI") = (CDec(drwWk.Item("URKEI")) / CDec(drwWk.Item("YOS_URI"))) * 100 '比率
                    drwWk.Item("YOS_UHIS") = Format(CDec(drwWk.Item("YOS_UHI")), "0.00") & "%"
                End If
                '要素比(粗利)
                If CDec(drwWk.Item("SORI")) <= 0 Or CDec(drwWk.Item("YOS_SOR")) <= 0 Then
                Else
                    drwWk.Item("YOS_SHI") = (CDec(drwWk.Item("SORI")) / CDec(drwWk.Item("YOS_SOR"))) * 100 '比率
                    drwWk.Item("YOS_SHIS") = Format(CDec(drwWk.Item("YOS_SHI")), "0.00") & "%"
                End If
                '要素比(在庫)
                Select Case gintZaikoKousei
                    Case 0  '現状高
                        If gItemData.decTZDkei <= 0 Or CDec(drwWk.Item("ZDKEI")) <= 0 Then
                        Else
                            drwWk.Item("ZAIKO_HI") = (CDec(drwWk.Item("ZDKEI")) / gItemData.decTZDkei) * 100 '比率
                            drwWk.Item("ZAIKO_HIS") = Format(CDec(drwWk.Item("ZAIKO_HI")), "0.00") & "%"
                        End If
                    Case 1  '上代  
                        If gItemData.decTZUkei <= 0 Or CDec(drwWk.Item("ZUKEI")) <= 0 Then
                        Else
                            drwWk.Item("ZAIKO_HI") = (CDec(drwWk.Item("ZUKEI")) / gItemData.decTZUkei) * 100 '比率
                            drwWk.Item("ZAIKO_HIS") = Format(CDec(drwWk.Item("ZAIKO_HI")), "0.00") & "%"
                        End If
                    Case 2  '個数
                        If gItemData.decTZKOSU <= 0 Or CDec(drwWk.Item("ZKOSU")) <= 0 Then
                        Else
                            drwWk.Item("ZAIKO_HI") = (CDec(drwWk.Item("ZKOSU")) / gItemData.decTZKOSU) * 100 '比率
                            drwWk.Item("ZAIKO_HIS") = Format(CDec(drwWk.Item("ZAIKO_HI")), "0.00") & "%"
                        End If
                End Select

                '回転率
                Select Case gintZaikoKaiten
                    Case 0 '現売上価格
                        ' The test is on the average, so one negative stock side still passes if
                        ' the sum stays positive.
                        decZDKEI = (CDec(drwWk.Item("ZDKEI")) + CDec(drwWk.Item("ZDKEI_S"))) / 2
                        If decZDKEI <= 0 Or CDec(drwWk.Item("DKEI")) <= 0 Then
                        Else
                            drwWk.Item("KAITEN") = Format(CDec(drwWk.Item("DKEI")) / decZDKEI, "0.00")
                            drwWk.Item("KAITENS") = Format(drwWk.Item("KAITEN"), "0.00")
                        End If
                    Case 1 '上代
                        ' Case 1 pairs URKEI sales with ZUKEI stock, and case 2 pairs KOSU with
                        ' ZKOSU, so the numerator and the stock measure always match in kind.
                        decZDKEI = (CDec(drwWk.Item("ZUKEI")) + CDec(drwWk.Item("ZUKEI_S"))) / 2
                        If decZDKEI <= 0 Or CDec(drwWk.Item("URKEI")) <= 0 Then
                        Else
                            drwWk.Item("KAITEN") = Format(CDec(drwWk.Item("URKEI")) / decZDKEI, "0.00")
                            drwWk.Item("KAITENS") = Format(drwWk.Item("KAITEN"), "0.00")
                        End If
                    Case 2 '個数
                        decZDKEI = (CDec(drwWk.Item("ZKOSU")) + CDec(drwWk.Item("ZKOSU_S"))) / 2
                        If decZDKEI <= 0 Or CDec(drwWk.Item("KOSU")) <= 0 Then
                        Else
                            drwWk.Item("KAITEN") = Format(CDec(drwWk.Item("KOSU")) / decZDKEI, "0.00")
                            drwWk.Item("KAITENS") = Format(drwWk.Item("KAITEN"), "0.00")
                        End If
                End Select

                '消化率
                Select Case gintZaikoSyouka
                    Case 0  '現売上価格
                        If CDec(drwWk.Item("DKEI")) <= 0 Or CDec(drwWk.Item("NDKEI")) <= 0 Then
                        Else
                            drwWk.Item("SYOUKA") = (CDec(drwWk.Item("DKEI")) / CDec(drwWk.Item("NDKEI"))) * 100 '比率
                            drwWk.Item("SYOUKAS") = Format(CDec(drwWk.Item("SYOUKA")), "0.00") & "%"
                        End If
                    Case 1  '上代  
                        If CDec(drwWk.Item("URKEI")) <= 0 Or CDec(drwWk.Item("NUKEI")) <= 0 Then
                        Else
                            drwWk.Item("SYOUKA") = (CDec(drwWk.Item("URKEI")) / CDec(drwWk.Item("NUKEI"))) * 100 '比率
                            drwWk.Item("SYOUKAS") = Format(CDec(drwWk.Item("SYOUKA")), "0.00") & "%"
                        End If
                    Case 2  '個数
                        If CDec(drwWk.Item("KOSU")) <= 0 Or CDec(drwWk.Item("NKOSU")) <= 0 Then
                        Else
                            drwWk.Item("SYOUKA") = (CDec(drwWk.Item("KOSU")) / CDec(drwWk.Item("NKOSU"))) * 100 '比率
                            drwWk.Item("SYOUKAS") = Format(CDec(drwWk.Item("SYOUKA")), "0.00") & "%"
                        End If
                End Select

                'SONEKI URKEI/NDKEI
                If CDec(drwWk.Item("URKEI")) <= 0 Or CDec(drwWk.Item("NDKEI")) <= 0 Then
                Else
                    ' Always uses URKEI over NDKEI, whatever gintZaikoSyouka is set to.
                    drwWk.Item("SONEKI") = (CDec(drwWk.Item("URKEI")) / CDec(drwWk.Item("NDKEI"))) * 100 '比率
                    drwWk.Item("SONEKIS") = Format(CDec(drwWk.Item("SONEKI")), "0.00") & "%"
                End If

                '要素比(在庫)
                If CDec(drwWk.Item("ZDKEI")) <= 0 Or CDec(drwWk.Item("YOS_ZAI")) <= 0 Then
                Else
                    ' Always uses ZDKEI over the row's YOS_ZAI, independent of the gintZaikoKousei
                    ' choice above.
                    drwWk.Item("YOS_ZHI") = (CDec(drwWk.Item("ZDKEI")) / CDec(drwWk.Item("YOS_ZAI"))) * 100 '比率
                    drwWk.Item("YOS_ZHIS") = Format(CDec(drwWk.Item("YOS_ZHI")), "0.00") & "%"
                End If

            Next
        End With
    End Sub

    '-----------------------------------------------------------------------------------------
    ' INMode名称取得
    '-----------------------------------------------------------------------------------------
    Private Function FncName_Get(ByVal objKey As Object) As String
        ' Returns the display name for a key under the current gintINMode, or an empty string for
        ' any mode not listed here.
        Dim strName As String

        strName = ""
        ' COLOR and SIZE return a name only when their select flag is 0, meaning the key is a
        ' numeric id. REPORT always returns an empty string. BUYER converts its key with CLng,
        ' while every other mode uses CInt.
        Select Case gintINMode
            Case EnmINMode.TENPO
                strName = gFncTenpo_NM_Get(CInt(objKey))
            Case EnmINMode.BUMON
                strName = gFncBumon_NM_get(CInt(objKey))
            Case EnmINMode.SIIRE
                strName = gFncSIIRE_NM_Get(CInt(objKey))
            Case EnmINMode.MAKER
                strName = gFncMaker_NM_Get(CInt(objKey))
            Case EnmINMode.COLOR
                If gintColor_Select = 0 Then
                    strName = gFncSname_NM_Get(8, CInt(objKey))
                End If
            Case EnmINMode.KISETSU ' 季節
                strName = gFncSname_NM_Get(3, CInt(objKey))
            Case EnmINMode.SIZE
                If gintSize_Select = 0 Then
                    strName = gFncSname_NM_Get(6, CInt(objKey))
                End If
            Case EnmINMode.DBNRI
                strName = gFncDbnri_NM_Get(CInt(objKey))
            Case EnmINMode.BUNRI
                strName = gFncBunri_NM_get(CInt(objKey))
            Case EnmINMode.SBNRI
                strName = gFncClass_NM_Get(CInt(objKey))
            Case EnmINMode.REPORT
                strName = ""
            Case EnmINMode.BUYER
                strName = gFncTanto_NM_Get(CLng(objKey))
        End Select

        Return strName
    End Function

    '2007/05/18
    Public Function GetColorOrder(ByVal intSub As Integer) As Integer
        ' Returns the VALUE1 column of the gdtbColor row whose primary key equals intSub. An id of
        ' zero or less, or one that is not found, returns 0. Rows.Find needs a primary key on
        ' gdtbColor.
        Dim CRow As DataRow
        GetColorOrder = 0
        If intSub > 0 Then
            CRow = gdtbColor.Rows.Find(intSub)
            If CRow IsNot Nothing Then
                GetColorOrder = CInt(CRow.Item("VALUE1"))
            End If
        End If
    End Function
    ''' <summary>
    ''' The name overload takes the first row whose second column equals strNm and returns its
    ''' VALUE1. A Nothing or empty name, or no match, returns 0.
    ''' </summary>
    Public Function GetColorOrder(ByVal strNm As String) As Integer
        GetColorOrder = 0
        If String.IsNullOrEmpty(strNm) = False Then
            Dim CRow As DataRow
            Dim objWk = From a In gdtbColor Where a(1) = strNm Select a
            CRow = objWk.FirstOrDefault
            If CRow IsNot Nothing Then
                GetColorOrder = CInt(CRow.Item("VALUE1"))
            End If
        End If
    End Function

    '2007/05/25
    Public Function GetSizeOrder(ByVal intSub As Integer) As Integer
        ' Same lookup as GetColorOrder by id, made against gdtbSize.
        Dim CRow As DataRow
        GetSizeOrder = 0
        If intSub > 0 Then
            CRow = gdtbSize.Rows.Find(intSub)
            If CRow IsNot Nothing Then
                GetSizeOrder = CInt(CRow.Item("VALUE1"))
            End If
        End If
    End Function
    ''' <summary>
    ''' Same lookup as GetColorOrder by name, made against gdtbSize.
    ''' </summary>
    Public Function GetSizeOrder(ByVal strNm As String) As Integer
        GetSizeOrder = 0
        If String.IsNullOrEmpty(strNm) = False Then
            Dim CRow As DataRow
            Dim objWk = From a In gdtbSize Where a(1) = strNm Select a
            CRow = objWk.FirstOrDefault
            If CRow IsNot Nothing Then
                GetSizeOrder = CInt(CRow.Item("VALUE1"))
            End If
        End If
    End Function

    ''' <summary>
    ''' The total row's label: the name of the given mode followed by "合計".
    ''' </summary>
    Private Function FncTName_Get(ByVal intMode As Integer) As String
        FncTName_Get = gstrModeName(intMode) & "合計"
    End Function

    ''' <summary>
    ''' A row passes only if it matches the key of every analysis line from index 1 to
    ''' gintBunseki_Line-1 whose intALL is 1. Index 0 is never checked, and lines set to 0 (all) add
    ''' no condition. When gintBunseki_Line is below 2, every row passes.
    ''' </summary>
    Private Function FncYuukou_Date(ByVal Row As DataRow) As Boolean
        Dim intI As Integer
        Dim intJ As Integer
        Dim blnOK As Boolean
        Dim intWk As Integer
        Dim strWk As String
        Dim strKeyNM As String

        blnOK = True
        If gintBunseki_Line >= 2 Then
            For intI = 1 To gintBunseki_Line - 1
                intJ = BUNSEKI(intI).intMode
                intWk = BUNSEKI(intI).intALL  '0:ALL ,1:SEL
                strWk = BUNSEKI(intI).strKey  'KEY
                strKeyNM = BUNSEKI(intI).strKeyNM
                Select Case intWk
                    Case 1
                        If FncYuukou_Date_Sel(Row, intJ, strWk) = True Then
                        Else
                            blnOK = False
                            ' Stops at the first line that fails, since one mismatch already
                            ' rejects the row.
                            Exit For
                        End If
                End Select
            Next
        End If
        FncYuukou_Date = blnOK
    End Function

    ''' <summary>
    ''' Tests one row against one selected key for the given mode; any mode not listed returns True.
    ''' Most modes compare numerically through CLng, so key "007" matches a TENPO of 7. A key that
    ''' is not numeric makes CLng throw.
    ''' </summary>
    Private Function FncYuukou_Date_Sel(ByVal Row As DataRow, ByVal intMode As Integer, ByVal strKey As String) As Boolean
        Dim blnOK As Boolean
        blnOK = True
        Select Case intMode
            Case EnmINMode.TENPO  '店舗
                If CLng(strKey) <> CLng(Row.Item("TENPO")) Then
                    blnOK = False
                End If
            Case EnmINMode.BUMON  '部門
                If CLng(strKey) <> CLng(Row.Item("BUMON")) Then
                    blnOK = False
                End If
            Case EnmINMode.SIIRE  '仕入先
                If CLng(strKey) <> CLng(Row.Item("SIIRE")) Then
                    blnOK = False
                End If
            Case EnmINMode.MAKER  'メーカー
                If CLng(strKey) <> CLng(Row.Item("MAKER")) Then
                    blnOK = False
                End If
            Case EnmINMode.HINBAN  '品番
                ' HINBAN is compared as trimmed text, so trailing spaces in the key or the column
                ' do not matter.
                If Trim(strKey) <> Trim(Row.Item("HINBAN")) Then
                    blnOK = False
                End If
            Case EnmINMode.COLOR  '色
                ' With the color flag at 0 the key is a numeric COLONO; otherwise it is compared
                ' as trimmed text against COLOR. SIZE follows the same rule with SIZENO and SSIZE.
                If gintColor_Select = 0 Then
                    If CLng(strKey) <> CLng(Row.Item("COLONO")) Then
                        blnOK = False
                    End If
                Else
                    If Trim(strKey) <> Trim(Row.Item("COLOR")) Then
                        blnOK = False
                    End If
                End If

            Case EnmINMode.SYOHIN  '商品
                If CLng(strKey) <> CLng(Row.Item("SYOHN")) Then
                    blnOK = False
                End If
            Case EnmINMode.KISETSU  '季節
                If CLng(strKey) <> CLng(Row.Item("KISETU")) Then
                    blnOK = False
                End If
            Case EnmINMode.SIZE  'サイズ
                If gintSize_Select = 0 Then
                    If CLng(strKey) <> CLng(Row.Item("SIZENO")) Then
                        blnOK = False
                    End If
                Else
                    If Trim(strKey) <> Trim(Row.Item("SSIZE")) Then
                        blnOK = False
                    End If
                End If
            Case EnmINMode.DBNRI    '大分類
                If CLng(strKey) <> CLng(Row.Item("DBNRI")) Then
                    blnOK = False
                End If
            Case EnmINMode.BUNRI    '分類
                If CLng(strKey) <> CLng(Row.Item("BUNRI")) Then
                    blnOK = False
                End If
            Case EnmINMode.SBNRI   ' Class
                If CLng(strKey) <> CLng(Row.Item("CLASS")) Then
                    blnOK = False
                End If
            Case EnmINMode.REPORT    'レポートNO          -- ﾚﾎﾟｰﾄﾅﾝﾊﾞｰ
                If CLng(strKey) <> CLng(Row.Item("REPORT")) Then
                    blnOK = False
                End If
            Case EnmINMode.BUYER    '担当者No
                If CLng(strKey) <> CLng(Row.Item("TANTO")) Then
                    blnOK = False
                End If
        End Select
        FncYuukou_Date_Sel = blnOK
    End Function

End Class
