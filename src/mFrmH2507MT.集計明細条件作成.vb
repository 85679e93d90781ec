' Builds the selection conditions for the summary detail list by copying range text boxes from
' gFrmプリント範囲 into the parameter slots of gFrm集計明細. sub集計明細_共通項目作成 is the entry point. It fixes a
' few constant settings, then visits each item whose gudt項目Data flag is nonzero. Such an item
' either switches its WHERE on with a From/To range, or adds no condition when the range spans
' everything, or, for flag values 10 and 11, hands off to one of the five *_範囲_To_集計 helpers.
' Those helpers copy the codes ticked in a picker form into a compact array on gFrm集計明細 and record
' the count. gFrmプリント範囲 and its pickers must already hold the user's input before the entry point
' runs.
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Export.Pdf
Imports System.Math
Imports GrapeCity.Win.MultiRow
Imports Oracle.DataAccess

Partial Public Class mFrmH2507MT
    Inherits System.Windows.Forms.Form

#Region "リスト発行用の処理"

#Region "Frm集計明細共通項目作成"
    ''' <summary>
    ''' Checks the items in a fixed order, and an item whose flag is zero adds no condition. Numeric
    ''' boxes go through CLng, so text that is not a number raises an exception and stops the setup
    ''' part way. The whole-range test needs both From = 0 and To at or above the item's ceiling.
    ''' For example, 大分類 0–9999 is skipped, while 0–50 or 1–9999 puts that range into slot 4.
    ''' </summary>
    Private Sub sub集計明細_共通項目作成()

        With gFrm集計明細
            ' Runs before any slot is filled, so every value assigned below comes after it.
            .subPara_new()

            .gintDataTableNo = 1
            .gintBaraType = 0   ''商品マスタは参照しない
            .gblnFrmDisp = True
            .gintTanaDate = 0
            .gblnUseHinbanMaster = False
            ' Oracle optimizer hint text for hint slot 4, asking the query to use index
            ' urtzm_idx_1 on the table alias urtzm.
            .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_1) */ "

            If (gudt項目Data(C_店舗).mintFlag <> 0) Then
                ' Only when the processing store equals C_TenpoTotal_Cd can the range boxes or the
                ' store picker choose stores. Any other value pins slot 3 to that single store,
                ' e.g. store 105 gives From = To = 105.
                If (gintIni処理店舗 = C_TenpoTotal_Cd) Then
                    '2016/03/02　ここに2つ内容の違う同じ処理（If-Then & Else-If-Then）が記述されているのは意味がある
                    'ROLE + ARE の店舗指定と、ROLE + OFFICEの指定とは、処理内容が異なるためである
                    If (gudt項目Data(C_店舗).mintFlag = 10 Or gudt項目Data(C_店舗).mintFlag = 11) Then
                        '店舗フリー集計
                        sub店舗_範囲_To_集計()
                    ElseIf (CLng(gFrmプリント範囲.txt店舗From.Text) = 0 And CLng(gFrmプリント範囲.txt店舗To.Text) >= 99999) Then
                        ' Store is the only item that explicitly switches its WHERE off for the
                        ' full range (From 0, To 99999 or more). The other items simply leave
                        ' their slot as it is.
                        .gPara基本(3).blnWhereFlag = False
                    Else
                        .gPara基本(3).blnWhereFlag = True
                        .gPara基本(3).lngFrom = CLng(gFrmプリント範囲.txt店舗From.Text)
                        .gPara基本(3).lngTo = CLng(gFrmプリント範囲.txt店舗To.Text)
                    End If
                Else
                    .gPara基本(3).blnWhereFlag = True
                    .gPara基本(3).lngFrom = gintIni処理店舗
                    .gPara基本(3).lngTo = gintIni処理店舗
                End If
            End If

            ' Slot 1 always has its WHERE switched on, and no range is set for it here.
            .gPara基本(1).blnWhereFlag = True

            If (gudt項目Data(C_大分).mintFlag <> 0) Then
                ' The empty Then branch means the full range adds no 大分類 condition. And does not
                ' short-circuit, so both boxes are converted even when From is not 0.
                If (CLng(gFrmプリント範囲.txt大分類From.Text) = 0 And CLng(gFrmプリント範囲.txt大分類To.Text) >= 9999) Then
                Else
                    .gPara基本(4).blnWhereFlag = True
                    .gPara基本(4).lngFrom = CLng(gFrmプリント範囲.txt大分類From.Text)
                    .gPara基本(4).lngTo = CLng(gFrmプリント範囲.txt大分類To.Text)
                End If
            End If

            If (gudt項目Data(C_分類).mintFlag <> 0) Then
                If (CLng(gFrmプリント範囲.txt分類From.Text) = 0 And CLng(gFrmプリント範囲.txt分類To.Text) >= 9999) Then
                Else
                    .gPara基本(5).blnWhereFlag = True
                    .gPara基本(5).lngFrom = CLng(gFrmプリント範囲.txt分類From.Text)
                    .gPara基本(5).lngTo = CLng(gFrmプリント範囲.txt分類To.Text)
                End If
            End If

            If (gudt項目Data(C_部門).mintFlag <> 0) Then
                ' Flag 10 or 11 filters by the codes ticked in the 部門 picker, and the 部門 From/To
                ' boxes are then not read.
                If (gudt項目Data(C_部門).mintFlag = 10 Or gudt項目Data(C_部門).mintFlag = 11) Then
                    '部門フリー集計
                    sub部門_範囲_To_集計()
                Else
                    If (CLng(gFrmプリント範囲.txt部門From.Text) = 0 And CLng(gFrmプリント範囲.txt部門To.Text) >= 9999) Then
                    Else
                        .gPara基本(6).blnWhereFlag = True
                        .gPara基本(6).lngFrom = CLng(gFrmプリント範囲.txt部門From.Text)
                        .gPara基本(6).lngTo = CLng(gFrmプリント範囲.txt部門To.Text)
                    End If
                End If
            End If

            If (gudt項目Data(C_仕入先).mintFlag <> 0) Then
                If (gudt項目Data(C_仕入先).mintFlag = 10 Or gudt項目Data(C_仕入先).mintFlag = 11) Then
                    '仕入先フリー集計
                    sub仕入先_範囲_To_集計()
                Else
                    ' The supplier ceiling is 999999, so 0–999999 or wider adds no condition to
                    ' slot 7.
                    If (CLng(gFrmプリント範囲.txt仕入先From.Text) = 0 And CLng(gFrmプリント範囲.txt仕入先To.Text) >= 999999) Then
                    Else
                        .gPara基本(7).blnWhereFlag = True
                        .gPara基本(7).lngFrom = CLng(gFrmプリント範囲.txt仕入先From.Text)
                        .gPara基本(7).lngTo = CLng(gFrmプリント範囲.txt仕入先To.Text)
                    End If
                End If
            End If

            If (gudt項目Data(C_メーカー).mintFlag <> 0) Then
                If (gudt項目Data(C_メーカー).mintFlag = 10 Or gudt項目Data(C_メーカー).mintFlag = 11) Then
                    'メーカーフリー集計
                    subメーカー_範囲_To_集計()
                Else
                    ' The maker ceiling is 999999999, and a narrower range goes to slot 8.
                    If (CLng(gFrmプリント範囲.txtメーカーFrom.Text) = 0 And CLng(gFrmプリント範囲.txtメーカーTo.Text) >= 999999999) Then
                    Else
                        .gPara基本(8).blnWhereFlag = True
                        .gPara基本(8).lngFrom = CLng(gFrmプリント範囲.txtメーカーFrom.Text)
                        .gPara基本(8).lngTo = CLng(gFrmプリント範囲.txtメーカーTo.Text)
                    End If
                End If
            End If

            If (gudt項目Data(C_クラス).mintFlag <> 0) Then
                If (CLng(gFrmプリント範囲.txtクラスFrom.Text) = 0 And CLng(gFrmプリント範囲.txtクラスTo.Text) >= 9999) Then
                Else
                    .gPara基本(9).blnWhereFlag = True
                    .gPara基本(9).lngFrom = CLng(gFrmプリント範囲.txtクラスFrom.Text)
                    .gPara基本(9).lngTo = CLng(gFrmプリント範囲.txtクラスTo.Text)
                End If
            End If

            If (gudt項目Data(C_商品).mintFlag <> 0) Then
                ' The product ceiling is thirteen nines, which still fits in a Long, so the
                ' comparison does not overflow.
                If (CLng(gFrmプリント範囲.txt商品From.Text) = 0 And CLng(gFrmプリント範囲.txt商品To.Text) >= 9999999999999) Then
                Else
                    .gPara基本(10).blnWhereFlag = True
                    .gPara基本(10).lngFrom = CLng(gFrmプリント範囲.txt商品From.Text)
                    .gPara基本(10).lngTo = CLng(gFrmプリント範囲.txt商品To.Text)
                End If
            End If

            If (gudt項目Data(C_担当者).mintFlag <> 0) Then
                ' 担当者 uses slot 34 and the same thirteen-digit ceiling as 商品.
                If (CLng(gFrmプリント範囲.txt担当者From.Text) = 0 And CLng(gFrmプリント範囲.txt担当者To.Text) >= 9999999999999) Then
                Else
                    .gPara基本(34).blnWhereFlag = True
                    .gPara基本(34).lngFrom = CLng(gFrmプリント範囲.txt担当者From.Text)
                    .gPara基本(34).lngTo = CLng(gFrmプリント範囲.txt担当者To.Text)
                End If
            End If

            If (gudt項目Data(C_レポート).mintFlag <> 0) Then
                ' レポート fills slot 15 unless the range is 0 to 9999 or wider.
                If (CLng(gFrmプリント範囲.txtレポートFrom.Text) = 0 And CLng(gFrmプリント範囲.txtレポートTo.Text) >= 9999) Then
                Else
                    .gPara基本(15).blnWhereFlag = True
                    .gPara基本(15).lngFrom = CLng(gFrmプリント範囲.txtレポートFrom.Text)
                    .gPara基本(15).lngTo = CLng(gFrmプリント範囲.txtレポートTo.Text)
                End If
            End If

            If (gudt項目Data(C_レジ).mintFlag <> 0) Then
                ' レジ fills slot 20 unless the range is 0 to 9999 or wider.
                If (CLng(gFrmプリント範囲.txtレジFrom.Text) = 0 And CLng(gFrmプリント範囲.txtレジTo.Text) >= 9999) Then
                Else
                    .gPara基本(20).blnWhereFlag = True
                    .gPara基本(20).lngFrom = CLng(gFrmプリント範囲.txtレジFrom.Text)
                    .gPara基本(20).lngTo = CLng(gFrmプリント範囲.txtレジTo.Text)
                End If
            End If

            '商品品示のみ
            If (gudt項目Data(C_委託).mintFlag <> 0) Then
                ' From 委託 onward the items honour mintToTxtFlag when building the range.
                If (CLng(gFrmプリント範囲.txt委託From.Text) = 0 And CLng(gFrmプリント範囲.txt委託To.Text) >= 9999) Then
                Else
                    .gPara基本(13).blnWhereFlag = True
                    ' mintToTxtFlag = 1 takes the upper bound from the To box. Any other value
                    ' makes a single-value match from From alone, e.g. From 3 and To 8 become 3–3.
                    If (gudt項目Data(C_委託).mintToTxtFlag = 1) Then
                        .gPara基本(13).lngFrom = CLng(gFrmプリント範囲.txt委託From.Text)
                        .gPara基本(13).lngTo = CLng(gFrmプリント範囲.txt委託To.Text)
                    Else
                        .gPara基本(13).lngFrom = CLng(gFrmプリント範囲.txt委託From.Text)
                        .gPara基本(13).lngTo = CLng(gFrmプリント範囲.txt委託From.Text)
                    End If
                End If
            End If

            If (gudt項目Data(C_品番).mintFlag <> 0) Then
                ' A blank or whitespace-only From is written back into the text box as one space.
                ' This changes the form itself and lets the full-range test below compare against
                ' a single space.
                If (Trim(gFrmプリント範囲.txt品番From.Text) = "") Then gFrmプリント範囲.txt品番From.Text = " "
                ' This is a string comparison. A From of one space together with a To that sorts
                ' at or after the fifteen z's counts as the full range. The order follows VB
                ' string comparison rules, not numeric order.
                If (gFrmプリント範囲.txt品番From.Text = " " And gFrmプリント範囲.txt品番to.Text >= "zzzzzzzzzzzzzzz") Then
                Else
                    ' Text items keep their bounds in gstrHINBANFrom/To rather than in the slot's
                    ' lngFrom/lngTo. Only the WHERE flag of slot 26 is set.
                    .gPara基本(26).blnWhereFlag = True
                    If (gudt項目Data(C_品番).mintToTxtFlag = 1) Then
                        .gstrHINBANFrom = gFrmプリント範囲.txt品番From.Text
                        .gstrHINBANTo = gFrmプリント範囲.txt品番to.Text
                    Else
                        .gstrHINBANFrom = gFrmプリント範囲.txt品番From.Text
                        .gstrHINBANTo = gFrmプリント範囲.txt品番From.Text
                    End If
                End If
            End If

            If (gudt項目Data(C_カラー).mintFlag <> 0) Then
                ' カラー's full range is 0 to 999 or more; otherwise slot 27 is filled under the
                ' mintToTxtFlag rule.
                If (CLng(gFrmプリント範囲.txtカラーFrom.Text) = 0 And CLng(gFrmプリント範囲.txtカラーTo.Text) >= 999) Then
                Else
                    .gPara基本(27).blnWhereFlag = True
                    If (gudt項目Data(C_カラー).mintToTxtFlag = 1) Then
                        .gPara基本(27).lngFrom = CLng(gFrmプリント範囲.txtカラーFrom.Text)
                        .gPara基本(27).lngTo = CLng(gFrmプリント範囲.txtカラーTo.Text)
                    Else
                        .gPara基本(27).lngFrom = CLng(gFrmプリント範囲.txtカラーFrom.Text)
                        .gPara基本(27).lngTo = CLng(gFrmプリント範囲.txtカラーFrom.Text)
                    End If
                End If
            End If

            If (gudt項目Data(C_サイズ).mintFlag <> 0) Then
                ' サイズ follows the same rule as カラー, filling slot 28.
                If (CLng(gFrmプリント範囲.txtサイズFrom.Text) = 0 And CLng(gFrmプリント範囲.txtサイズTo.Text) >= 999) Then
                Else
                    .gPara基本(28).blnWhereFlag = True
                    If (gudt項目Data(C_サイズ).mintToTxtFlag = 1) Then
                        .gPara基本(28).lngFrom = CLng(gFrmプリント範囲.txtサイズFrom.Text)
                        .gPara基本(28).lngTo = CLng(gFrmプリント範囲.txtサイズTo.Text)
                    Else
                        .gPara基本(28).lngFrom = CLng(gFrmプリント範囲.txtサイズFrom.Text)
                        .gPara基本(28).lngTo = CLng(gFrmプリント範囲.txtサイズFrom.Text)
                    End If
                End If
            End If

            '商品名称リスト用
            If (gudt項目Data(C_カラー名称).mintFlag <> 0) Then
                ' Uses the same blank-to-space and full-range rules as 品番, with a ten-z ceiling.
                ' The bounds go to gstrCOLORNMFrom/To and the flag to slot 32.
                If (Trim(gFrmプリント範囲.txtカラー名称From.Text) = "") Then gFrmプリント範囲.txtカラー名称From.Text = " "
                If (gFrmプリント範囲.txtカラー名称From.Text = " " And gFrmプリント範囲.txtカラー名称To.Text >= "zzzzzzzzzz") Then
                Else
                    .gPara基本(32).blnWhereFlag = True
                    If (gudt項目Data(C_カラー名称).mintToTxtFlag = 1) Then
                        .gstrCOLORNMFrom = gFrmプリント範囲.txtカラー名称From.Text
                        .gstrCOLORNMTo = gFrmプリント範囲.txtカラー名称To.Text
                    Else
                        .gstrCOLORNMFrom = gFrmプリント範囲.txtカラー名称From.Text
                        .gstrCOLORNMTo = gFrmプリント範囲.txtカラー名称From.Text
                    End If
                End If
            End If

            If (gudt項目Data(C_サイズ名称).mintFlag <> 0) Then
                ' Same rules again for サイズ名称: the bounds go to gstrSIZENMFrom/To and the flag to
                ' slot 33.
                If (Trim(gFrmプリント範囲.txtサイズ名称From.Text) = "") Then gFrmプリント範囲.txtサイズ名称From.Text = " "
                If (gFrmプリント範囲.txtサイズ名称From.Text = " " And gFrmプリント範囲.txtサイズ名称To.Text >= "zzzzzzzzzz") Then
                Else
                    .gPara基本(33).blnWhereFlag = True
                    If (gudt項目Data(C_サイズ名称).mintToTxtFlag = 1) Then
                        .gstrSIZENMFrom = gFrmプリント範囲.txtサイズ名称From.Text
                        .gstrSIZENMTo = gFrmプリント範囲.txtサイズ名称To.Text
                    Else
                        .gstrSIZENMFrom = gFrmプリント範囲.txtサイズ名称From.Text
                        .gstrSIZENMTo = gFrmプリント範囲.txtサイズ名称From.Text
                    End If
                End If
            End If

            If (gudt項目Data(C_季節).mintFlag <> 0) Then
                ' 季節 combines both behaviours. Flag 10 or 11 uses the picker; otherwise the 0–999
                ' full-range test and the mintToTxtFlag rule apply to slot 29.
                If (gudt項目Data(C_季節).mintFlag = 10 Or gudt項目Data(C_季節).mintFlag = 11) Then
                    '季節フリー集計
                    sub季節_範囲_To_集計()
                Else
                    If (CLng(gFrmプリント範囲.txt季節From.Text) = 0 And CLng(gFrmプリント範囲.txt季節To.Text) >= 999) Then
                    Else
                        .gPara基本(29).blnWhereFlag = True
                        If (gudt項目Data(C_季節).mintToTxtFlag = 1) Then
                            .gPara基本(29).lngFrom = CLng(gFrmプリント範囲.txt季節From.Text)
                            .gPara基本(29).lngTo = CLng(gFrmプリント範囲.txt季節To.Text)
                        Else
                            .gPara基本(29).lngFrom = CLng(gFrmプリント範囲.txt季節From.Text)
                            .gPara基本(29).lngTo = CLng(gFrmプリント範囲.txt季節From.Text)
                        End If
                    End If
                End If
            End If
        End With
    End Sub

#End Region

#Region "Frm集計明細店舗範囲項目作成"
    ''' <summary>
    ''' Copies the codes ticked in gFrm店舗選択 into mudtTENPO_SET, in picker order, and sets
    ''' mintTENPO_Free_MAX to their count. Slot 3's lngFrom/lngTo are not touched. Example: four
    ''' entries ticked True, False, True, True give a three-element array holding entries 0, 2 and
    ''' 3, with a count of 3. With none ticked the array stays empty and the count 0, but the WHERE
    ''' flag and mblnTenpoFree are still True.
    ''' </summary>
    Private Sub sub店舗_範囲_To_集計()

        '基本項目の"店舗"にフリー集計データを設定

        Dim intTENPO_Max As Integer                 'フリー集計設定店数
        Dim intI As Integer, ii As Integer                            'ループカウンタ

        With gFrmプリント範囲.gFrm店舗選択
            intTENPO_Max = .mintTenpo_Max           'フリー集計設定店数
        End With

        With gFrm集計明細
            ' ii is the last filled index, so it starts one below the first slot.
            ii = -1
            .gPara基本(3).blnWhereFlag = True             'Where有り
            ' ReDim to -1 gives an empty array, dropping codes left from an earlier run before the
            ' new selection is added.
            ReDim .mudtTENPO_SET(-1)
            .mintTENPO_Free_MAX = 0
            .mblnTenpoFree = True
            ' Only the first mintTenpo_Max entries of the picker are scanned.
            For intI = 0 To intTENPO_Max - 1
                If (gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intI).blnTSEL = True) Then
                    ii = ii + 1
                    ' The count is refreshed as last index + 1 on every tick, so it is right
                    ' however many entries are ticked.
                    .mintTENPO_Free_MAX = ii + 1
                    ' The array grows by one element per ticked entry, and Preserve keeps the
                    ' codes already copied.
                    ReDim Preserve .mudtTENPO_SET(ii)
                    .mudtTENPO_SET(ii) = gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intI).intCd
                End If
            Next intI
        End With
    End Sub

#End Region

#Region "Frm集計明細部門範囲項目作成"
    ''' <summary>
    ''' Uses the same compaction as the store helper. It reads blnBSEL from gFrm部門選択, fills
    ''' mudtBUMON_SET and mintBUMON_Free_MAX, sets mblnBumonFree and switches on slot 6's WHERE.
    ''' </summary>
    Private Sub sub部門_範囲_To_集計()
        '基本項目の"部門"にフリー集計データを設定
        Dim intBUMON_Max As Integer                 'フリー集計設定部門数
        Dim intI As Integer, ii As Integer                            'ループカウンタ

        With gFrmプリント範囲.gFrm部門選択
            intBUMON_Max = .mintBumon_Max           'フリー集計設定部門数
        End With

        With gFrm集計明細
            ii = -1
            .gPara基本(6).blnWhereFlag = True             'Where有り
            ' Clears the previous 部門 selection so only this run's ticks remain.
            ReDim .mudtBUMON_SET(-1)
            .mintBUMON_Free_MAX = 0
            .mblnBumonFree = True
            For intI = 0 To intBUMON_Max - 1
                If (gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intI).blnBSEL = True) Then
                    ii = ii + 1
                    .mintBUMON_Free_MAX = ii + 1
                    ReDim Preserve .mudtBUMON_SET(ii)
                    .mudtBUMON_SET(ii) = gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intI).intCd
                End If
            Next intI
        End With
    End Sub

#End Region


#Region "Frm集計明細仕入範囲項目作成"
    ''' <summary>
    ''' Uses the same compaction for suppliers. It scans mintSiire_Max entries of gFrm仕入選択 by blnSEL
    ''' and writes mudtSIIRE_SET, its count and mblnSiireFree under slot 7.
    ''' </summary>
    Private Sub sub仕入先_範囲_To_集計()
        '基本項目の"仕入先"にフリー集計データを設定
        Dim intSiire_Max As Integer                 'フリー集計設定仕入先数
        Dim intI As Integer, ii As Integer                            'ループカウンタ

        With gFrmプリント範囲.gFrm仕入選択
            intSiire_Max = .mintSiire_Max           'フリー集計設定仕入先数
        End With

        With gFrm集計明細
            ii = -1
            .gPara基本(7).blnWhereFlag = True             'Where有り
            ReDim .mudtSIIRE_SET(-1)
            .mintSIIRE_Free_MAX = 0
            .mblnSiireFree = True
            For intI = 0 To intSiire_Max - 1
                ' Unticked suppliers are skipped without using an array slot, so the indexes of
                ' the result differ from the picker's.
                If (gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(intI).blnSEL = True) Then
                    ii = ii + 1
                    .mintSIIRE_Free_MAX = ii + 1
                    ReDim Preserve .mudtSIIRE_SET(ii)
                    .mudtSIIRE_SET(ii) = gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(intI).intCd
                End If
            Next intI
        End With
    End Sub

#End Region


#Region "Frm集計明細メーカー範囲項目作成"
    ''' <summary>
    ''' Uses the same compaction for makers. It scans mintmaker_Max entries of gFrmメーカー選択 and writes
    ''' mudtMAKER_SET, mintMAKER_Free_MAX and mblnMakerFree under slot 8.
    ''' </summary>
    Private Sub subメーカー_範囲_To_集計()
        '基本項目の"メーカー"にフリー集計データを設定
        Dim intmaker_Max As Integer                 'フリー集計設定メーカー数
        Dim intI As Integer, ii As Integer                            'ループカウンタ

        With gFrmプリント範囲.gFrmメーカー選択
            intmaker_Max = .mintmaker_Max           'フリー集計設定メーカー数
        End With

        With gFrm集計明細
            ii = -1
            .gPara基本(8).blnWhereFlag = True             'Where有り
            ReDim .mudtMAKER_SET(-1)
            .mintMAKER_Free_MAX = 0
            .mblnMakerFree = True
            For intI = 0 To intmaker_Max - 1
                If (gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(intI).blnSEL = True) Then
                    ii = ii + 1
                    .mintMAKER_Free_MAX = ii + 1
                    ReDim Preserve .mudtMAKER_SET(ii)
                    .mudtMAKER_SET(ii) = gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(intI).intCd
                End If
            Next intI
        End With
    End Sub

#End Region


#Region "Frm集計明細季節範囲項目作成"
    ''' <summary>
    ''' Uses the same compaction for seasons. It scans mintKisetu_Max entries of gFrm季節選択 and writes
    ''' mudtKISETU_SET, mintKISETU_Free_MAX and mblnKisetuFree under slot 29.
    ''' </summary>
    Private Sub sub季節_範囲_To_集計()
        '基本項目の"季節"にフリー集計データを設定
        Dim intKISETU_Max As Integer                 'フリー集計設定季節数
        Dim intI As Integer, ii As Integer                            'ループカウンタ

        With gFrmプリント範囲.gFrm季節選択
            intKISETU_Max = .mintKisetu_Max           'フリー集計設定季節数
        End With

        With gFrm集計明細
            ii = -1
            .gPara基本(29).blnWhereFlag = True             'Where有り
            ReDim .mudtKISETU_SET(-1)
            .mintKISETU_Free_MAX = 0
            .mblnKisetuFree = True
            ' When the picker count is 0 the loop body never runs, leaving an empty array and a
            ' count of 0.
            For intI = 0 To intKISETU_Max - 1
                If (gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(intI).blnSEL = True) Then
                    ii = ii + 1
                    .mintKISETU_Free_MAX = ii + 1
                    ReDim Preserve .mudtKISETU_SET(ii)
                    .mudtKISETU_SET(ii) = gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(intI).intCd
                End If
            Next intI
        End With
    End Sub


#End Region
#End Region


End Class
