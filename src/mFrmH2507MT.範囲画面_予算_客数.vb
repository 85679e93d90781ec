' Fills budget and customer-count columns of the display table gdtbDisp and handles events of the
' print-range screen. subZDate_get_Youbi moves the comparison period's start and end onto the same
' weekdays as the current period, and Fnc客数_Get_Main uses those dates for its second query pass.
' Customer counts are fetched by loading filters, grouping and a date range into gFrm集計明細 and
' showing it twice, once for the current and once for the comparison period, merging each result
' into gdtbKyaku before copying it to gdtbDisp. Budget figures are looked up in gdtbYosan with a
' store code that FncYosan_Get_Ok picks from the BUNSEKI lines.
Imports Namespace_frmH2507MT_NS_PARA
Imports Namespace_frmH2507MT_NS_FORM

Partial Public Class mFrmH2507MT
    Inherits System.Windows.Forms.Form

    '定数

    Private Sub subZDate_get_Youbi()

        Dim dtmTarget As Date
        Dim intYobi As Integer
        Dim intYobiEE As Integer
        Dim i As Integer

        ' Both period ends are held as eight-digit yyyymmdd numbers; the "0000/00/00" format
        ' inserts slashes so CDate can parse them, and Weekday counts from Sunday as 1 through
        ' Saturday as 7.
        intYobi = DateAndTime.Weekday(CDate(Format(glngDate_SY, "0000/00/00")), Microsoft.VisualBasic.FirstDayOfWeek.Sunday)
        intYobiEE = DateAndTime.Weekday(CDate(Format(glngDate_EY, "0000/00/00")), Microsoft.VisualBasic.FirstDayOfWeek.Sunday)

        dtmTarget = CDate(Format(glngDate_SZ, "0000/00/00"))
        ' Walks forward from the comparison start until its weekday matches the current start. A
        ' match always comes within i = 0 to 6, so the eighth step is never reached. Example: if
        ' the current start is a Monday and glngDate_SZ is a Saturday, i = 2 matches and
        ' glngDate_ZS becomes glngDate_SZ plus two days.
        For i = 0 To 7
            dtmTarget = CDate(Format(glngDate_SZ, "0000/00/00")).AddDays(i)
            If intYobi = DateAndTime.Weekday(dtmTarget, Microsoft.VisualBasic.FirstDayOfWeek.Sunday) Then
                ' The result goes back out in yyyyMMdd form, the same shape as the other period
                ' values, so Fnc客数_Get_Main can pass it straight into the date filter.
                glngDate_ZS = Format(dtmTarget, "yyyyMMdd")
                Exit For
            End If
        Next i

        dtmTarget = CDate(Format(glngDate_EZ, "0000/00/00"))
        ' Same forward search for the period end: glngDate_ZE is the first day on or after
        ' glngDate_EZ whose weekday equals that of glngDate_EY.
        For i = 0 To 7
            dtmTarget = CDate(Format(glngDate_EZ, "0000/00/00")).AddDays(i)
            If intYobiEE = DateAndTime.Weekday(dtmTarget, Microsoft.VisualBasic.FirstDayOfWeek.Sunday) Then
                glngDate_ZE = Format(dtmTarget, "yyyyMMdd")
                Exit For
            End If
        Next i


    End Sub

    Public Sub gFrmプリント範囲_TxtIn(ByVal index As Integer)
        Select Case index
        End Select

    End Sub

    'プリント範囲表示
    Public Sub gFrmプリント範囲_ShownGo()
        ' The header control only shows the title after mcntHP_Disp runs, so the name must be set
        ' first.
        With gFrmプリント範囲
            'ヘッダーに表示するフォーム名の設定
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_Disp()

            ' SelectAll after Focus makes the first keystroke replace the store-from value rather
            ' than append to it.
            .txt店舗From.Focus()
            .txt店舗From.SelectAll()

        End With
    End Sub


    '--------------------------------------------------------------------------------
    '   機能：プリントの範囲より表示時の処理
    '   引数：なし
    ' 戻り値：なし
    '--------------------------------------------------------------------------------
    Public Sub gFrmプリント範囲_Disp_New_Go()
        With gobj日付管理
        End With

        With gFrmプリント範囲

        End With

    End Sub


    'プリント範囲の処理
    Public Sub gFrmプリント範囲_TxtChg(ByVal index As Integer)

        With gFrmプリント範囲

            Select Case index
            End Select
        End With
    End Sub

    Public Sub gFrmプリント範囲_Lost(ByVal index As Integer)

        ' With the range form not loaded, the whole handler does nothing.
        If gFrmプリント範囲 Is Nothing Then
        Else
            With gFrmプリント範囲
                If .mblnChk_Cancel = True Then
                Else
                    Select Case index

                        Case C_店舗１F
                        Case C_委託F
                    End Select
                End If
                ' The cancel flag is cleared after every lost-focus pass, so setting it suppresses
                ' the check for a single pass only.
                .mblnChk_Cancel = False

            End With
        End If
    End Sub

    Public Sub gFrmプリント範囲_Rbn1Chg(ByVal index As Integer)

        Select Case index
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select

    End Sub

    Public Sub gFrmプリント範囲_Rbn2Chg(ByVal index As Integer)

        Select Case index
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select

    End Sub

    Public Sub gFrmプリント範囲_Rbn3Chg(ByVal index As Integer)

        Select Case index
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select

    End Sub

    Public Sub gFrmプリント範囲_Chk1Chg(ByVal index As Integer)

        Select Case index
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select

    End Sub

    Public Sub gFrmプリント範囲_Chk2Chg(ByVal index As Integer)

        Select Case index
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select

    End Sub

    '選択ボタン関連
    Public Sub gFrmプリント範囲_Got(ByVal index As Integer)

        ' mintBakGot_e remembers the last control index that gained focus, so focus returning to
        ' the same control does no work. It is updated before the index test, so it changes for
        ' every index.
        If mintBakGot_e = index Then
            Exit Sub
        End If
        mintBakGot_e = index

        With gFrmプリント範囲

            Select Case index

                Case 105
                    ' The free season selection is opened at most once: after the first call
                    ' mblnkisetFree_Get stays True, and nothing here resets it.
                    If mblnkisetFree_Get = True Then
                        Exit Sub
                    End If
                    .Sub季節自由選択()
                    mblnkisetFree_Get = True

            End Select
        End With

    End Sub


    Private Sub SubDisp_予算処理()
        Dim iCnt As Integer
        Dim drView As DataRow
        Dim prmData(2) As Object
        Dim drYosan As DataRow
        Dim lngKeyCode As Long      'ADD 2010/02/10

        ' Budget columns are filled only in the store, department, supplier, major-class, class
        ' and buyer modes; in any other mode gdtbDisp is left untouched.
        Select Case gintINMode
            Case EnmINMode.TENPO, EnmINMode.BUMON, EnmINMode.SIIRE, EnmINMode.DBNRI, EnmINMode.BUNRI, EnmINMode.BUYER
                '予算データの取得
                Select Case FncYosan_Get_Ok()
                    Case EnmYosan.NG
                    'ADD 2014/06/09 ----------------------------------------->>>>
                    Case EnmYosan.TENPO_TOTAL
                        For iCnt = 0 To gdtbDisp.Rows.Count - 1
                            drView = gdtbDisp.Rows(iCnt)
                            ' The display row's KEY is converted to Long so it matches the third
                            ' key column of gdtbYosan.
                            lngKeyCode = CType(drView.Item("KEY"), Long)
                            'ADD 2010/02/10 -------------------------------------------<<<<
                            prmData(0) = gintINMode
                            prmData(1) = C_TenpoTotal_Cd
                            prmData(2) = lngKeyCode      'CHG 2010/02/10
                            ' Rows.Find with a three-element array needs gdtbYosan's primary key
                            ' to be exactly (mode, store code, key) in that order. A display row
                            ' without a budget record keeps whatever YOS_ values it already had.
                            drYosan = gdtbYosan.Rows.Find(prmData)
                            If drYosan Is Nothing Then
                                GoTo NextYosan1
                            End If
                            drView.Item("YOS_URI") = CType(drYosan.Item("URIAGE"), Decimal)
                            drView.Item("YOS_SOR") = CType(drYosan.Item("ARARI"), Decimal)
                            drView.Item("YOS_ZAI") = CType(drYosan.Item("ZAIKO"), Decimal)
NextYosan1:
                        Next
                    Case Else
                        ' Any other result, 0 included, is used directly as the store code in the
                        ' lookup key.
                        For iCnt = 0 To gdtbDisp.Rows.Count - 1
                            drView = gdtbDisp.Rows(iCnt)
                            lngKeyCode = CType(drView.Item("KEY"), Long)
                            'ADD 2010/02/10 -------------------------------------------<<<<
                            prmData(0) = gintINMode
                            ' FncYosan_Get_Ok is called again for each row. It reads only
                            ' gintBunseki_Line, BUNSEKI and gintINMode, none of which change
                            ' inside this loop, so every call returns the same code.
                            prmData(1) = FncYosan_Get_Ok()
                            prmData(2) = lngKeyCode      'CHG 2010/02/10
                            drYosan = gdtbYosan.Rows.Find(prmData)
                            If drYosan Is Nothing Then
                                GoTo NextYosan
                            End If
                            drView.Item("YOS_URI") = CType(drYosan.Item("URIAGE"), Decimal)
                            drView.Item("YOS_SOR") = CType(drYosan.Item("ARARI"), Decimal)
                            drView.Item("YOS_ZAI") = CType(drYosan.Item("ZAIKO"), Decimal)
NextYosan:
                        Next
                    'ADD 2014/06/09 -----------------------------------------<<<<
                End Select
        End Select


    End Sub

    ''' <summary>
    ''' Returns the store code whose budget should be shown, or EnmYosan.NG when the analysis
    ''' filters rule out a budget. It starts at 0 and keeps 0 when fewer than two analysis lines
    ''' exist or no line is flagged.
    ''' </summary>
    Private Function FncYosan_Get_Ok() As Integer
        Dim iCnt As Integer
        Dim intMode As Integer
        Dim intALL As Integer
        Dim strKey As String
        Dim intHyouRet As Integer

        intHyouRet = 0
        FncYosan_Get_Ok = 0

        If gintBunseki_Line >= 2 Then
            Select Case gintINMode
                Case EnmINMode.TENPO        '店舗選択時
                    ' In store mode any flagged line gives NG. There is no Exit For, but nothing
                    ' later in this loop overwrites NG, so the result is the same.
                    For iCnt = 1 To gintBunseki_Line - 1
                        intMode = BUNSEKI(iCnt).intMode
                        intALL = BUNSEKI(iCnt).intALL
                        strKey = BUNSEKI(iCnt).strKey

                        If intALL = 1 Then
                            intHyouRet = EnmYosan.NG
                        End If
                    Next
                Case EnmINMode.BUMON        '部門選択時

                    '予算部門の有無を判定
                    For iCnt = 1 To gintBunseki_Line - 1
                        intMode = BUNSEKI(iCnt).intMode
                        intALL = BUNSEKI(iCnt).intALL
                        strKey = BUNSEKI(iCnt).strKey
                        Select Case intMode
                            Case EnmINMode.TENPO    '店集計の時

                                If intALL = 1 Then
                                    ' strKey is converted to Integer implicitly here, so a store
                                    ' key must be integer text for this assignment to succeed.
                                    intHyouRet = strKey
                                End If

                            Case EnmINMode.DBNRI, EnmINMode.BUNRI   '分類集計の時


                            Case Else

                                If intALL = 1 Then
                                    intHyouRet = EnmYosan.NG
                                    Exit For
                                End If
                        End Select
                    Next
                Case EnmINMode.SIIRE        '仕入先選択時
                    ' Supplier mode follows the department rule, except that a flagged major-class
                    ' or class line also gives NG.
                    For iCnt = 1 To gintBunseki_Line - 1
                        intMode = BUNSEKI(iCnt).intMode
                        intALL = BUNSEKI(iCnt).intALL
                        strKey = BUNSEKI(iCnt).strKey

                        Select Case intMode
                            Case EnmINMode.TENPO    '店集計の時

                                If intALL = 1 Then
                                    intHyouRet = strKey
                                End If

                            Case Else

                                If intALL = 1 Then
                                    intHyouRet = EnmYosan.NG
                                    Exit For
                                End If
                        End Select
                    Next
                Case EnmINMode.DBNRI        '大分類選択時
                    ' In major-class mode only a flagged store line is accepted; a flagged class
                    ' line counts like any other mode and gives NG.
                    For iCnt = 1 To gintBunseki_Line - 1
                        intMode = BUNSEKI(iCnt).intMode
                        intALL = BUNSEKI(iCnt).intALL
                        strKey = BUNSEKI(iCnt).strKey

                        Select Case intMode
                            Case EnmINMode.TENPO    '店集計の時

                                If intALL = 1 Then
                                    intHyouRet = strKey
                                End If

                            Case Else

                                If intALL = 1 Then
                                    intHyouRet = EnmYosan.NG
                                    Exit For
                                End If
                        End Select
                    Next


                Case EnmINMode.BUNRI           '分類選択時
                    ' Class mode ignores flagged major-class and class lines, the same as
                    ' department mode.
                    For iCnt = 1 To gintBunseki_Line - 1
                        intMode = BUNSEKI(iCnt).intMode
                        intALL = BUNSEKI(iCnt).intALL
                        strKey = BUNSEKI(iCnt).strKey

                        Select Case intMode
                            Case EnmINMode.TENPO    '店集計の時

                                If intALL = 1 Then
                                    intHyouRet = strKey
                                End If

                            Case EnmINMode.DBNRI, EnmINMode.BUNRI   '分類集計の時


                            Case Else

                                If intALL = 1 Then
                                    intHyouRet = EnmYosan.NG
                                    Exit For
                                End If
                        End Select
                    Next
                Case EnmINMode.BUYER        'バイヤー選択時
                    ' Buyer mode accepts only flagged store lines and gives NG for any other
                    ' flagged line.
                    For iCnt = 1 To gintBunseki_Line - 1
                        intMode = BUNSEKI(iCnt).intMode
                        intALL = BUNSEKI(iCnt).intALL
                        strKey = BUNSEKI(iCnt).strKey
                        Select Case intMode
                            Case EnmINMode.TENPO
                                If intALL = 1 Then
                                    intHyouRet = strKey
                                End If

                            Case Else
                                If intALL = 1 Then
                                    intHyouRet = EnmYosan.NG
                                    Exit For
                                End If
                        End Select
                    Next
                Case Else
            End Select
        End If
        FncYosan_Get_Ok = intHyouRet

    End Function


    '客数処理
    Private Sub SubDisp_客数処理()


        ' The table is emptied first because subdtbData_To_dtbKYAKU merges into any rows already
        ' present and adds each row's count onto the total row.
        gdtbKyaku.Clear()

        ' gdtbDisp is updated only when both query passes finish. After a cancel, gdtbKyaku may
        ' still hold rows from the first pass, but they are not copied.
        If Fnc客数_Get_Main() = False Then

        Else
            subKYAKU_To_Disp()
        End If


    End Sub

    Private Function Fnc客数_Get_Main() As Boolean

        Fnc客数_Get_Main = True

        ' gFrm集計明細 acts as the query engine: its parameters are set, ShowDialog runs the
        ' aggregation, and the result is read back from gudtOutTable_1.
        With gFrm集計明細
            ' The common items are set before the range filters so that the filters added next are
            ' applied on top of them.
            sub集計明細_共通項目作成()

            sub客数範囲追加()

            'WHERE()
            .gPara基本(1).blnWhereFlag = True
            ' Parameter 1 is the date filter; this first pass uses the current period glngDate_S
            ' to glngDate_E.
            .gPara基本(1).lngFrom = glngDate_S
            .gPara基本(1).lngTo = glngDate_E

            '集計単位()
            Select Case gintINMode
                Case EnmINMode.TENPO  '店
                    .gPara基本(3).intGroup = 0
                Case EnmINMode.BUMON  '部
                    .gPara基本(6).intGroup = 0
                Case EnmINMode.SIIRE  '仕入
                    .gPara基本(7).intGroup = 0
                Case EnmINMode.MAKER  'メーカー
                    .gPara基本(8).intGroup = 0
                Case EnmINMode.HINBAN  '品番
                    .gPara基本(26).intGroup = 0
                Case EnmINMode.COLOR  'カラー
                    ' Color and size can be keyed either by code (select value 0) or by name, and
                    ' each choice uses its own parameter index.
                    If gintColor_Select = 0 Then
                        .gPara基本(27).intGroup = 0
                    Else
                        .gPara基本(32).intGroup = 0
                    End If
                Case EnmINMode.SYOHIN  '商品
                    .gPara基本(10).intGroup = 0
                Case EnmINMode.KISETSU  '季節
                    .gPara基本(29).intGroup = 0
                Case EnmINMode.SIZE  'サイズ
                    If gintSize_Select = 0 Then
                        .gPara基本(28).intGroup = 0
                    Else
                        .gPara基本(33).intGroup = 0
                    End If
                Case EnmINMode.DBNRI   '大分類
                    .gPara基本(4).intGroup = 0
                Case EnmINMode.BUNRI   '分類
                    .gPara基本(5).intGroup = 0
                Case EnmINMode.SBNRI   '小分類
                    .gPara基本(9).intGroup = 0
                Case EnmINMode.REPORT  'レポート分類
                    .gPara基本(15).intGroup = 0
                Case EnmINMode.BUYER  'バイヤー
                    .gPara基本(34).intGroup = 0
            End Select

            '表示項目の選択
            .gPara取得(74).blnGetFlag = True       '客数取得

            '明細項目の選択
            .gPara明細(6).blnGetFlag = True

            .ShowDialog()
            If .gblnCancel Then
                Fnc客数_Get_Main = False
            Else
                ' A successful first pass is stored in gdtbKyaku as current-period counts.
                subdtbData_To_dtbKYAKU(enmKYAKU_TYPE.TOUKI)
            End If

            If Fnc客数_Get_Main = False Then
                Exit Function
            End If

            ' The second pass reuses every other setting from the first pass and changes only the
            ' date range, to the weekday-aligned comparison dates from subZDate_get_Youbi.
            .gPara基本(1).blnWhereFlag = True
            .gPara基本(1).lngFrom = glngDate_ZS
            .gPara基本(1).lngTo = glngDate_ZE

            .ShowDialog()
            If .gblnCancel Then
                Fnc客数_Get_Main = False
            Else
                ' Comparison-period counts fill ZD_KYAKU in the same gdtbKyaku rows that the first
                ' pass filled with D_KYAKU.
                subdtbData_To_dtbKYAKU(enmKYAKU_TYPE.ZEN)
            End If
        End With

    End Function

    Private Sub sub客数範囲追加()

        If gintBunseki_Line >= 2 Then

            ' Each analysis line flagged with intALL = 1 narrows the query to its single key;
            ' lines that are not flagged add no filter.
            For i As Integer = 1 To gintBunseki_Line - 1

                Dim intMode As Integer = BUNSEKI(i).intMode
                Dim intALL As Integer = BUNSEKI(i).intALL
                Dim strKey As String = BUNSEKI(i).strKey

                If intALL = 1 Then
                    Sub客数範囲_Add(intMode, strKey)
                End If

            Next
        End If

    End Sub

    ''' <summary>
    ''' Sets a From = To range so the query returns just the one key. Numeric keys are converted
    ''' with CType to Long, so they must be numeric text. Part-number, color-name and size-name keys
    ''' are trimmed and written to dedicated string fields, while the matching parameter only has
    ''' its where flag set. A mode with no case is ignored.
    ''' </summary>
    Private Sub Sub客数範囲_Add(ByVal intMode As Integer, ByVal strKey As String)

        With gFrm集計明細
            Select Case intMode
                Case EnmINMode.TENPO    '店

                    ' For store, department, supplier and maker, the matching free-selection flag
                    ' is cleared as well as the range being set.
                    .mblnTenpoFree = False

                    .gPara基本(3).blnWhereFlag = True
                    .gPara基本(3).lngFrom = CType(strKey, Long)
                    .gPara基本(3).lngTo = CType(strKey, Long)

                Case EnmINMode.BUMON    '部

                    .mblnBumonFree = False

                    .gPara基本(6).blnWhereFlag = True
                    .gPara基本(6).lngFrom = CType(strKey, Long)
                    .gPara基本(6).lngTo = CType(strKey, Long)

                Case EnmINMode.SIIRE    '仕入先

                    .mblnSiireFree = False

                    .gPara基本(7).blnWhereFlag = True
                    .gPara基本(7).lngFrom = CType(strKey, Long)
                    .gPara基本(7).lngTo = CType(strKey, Long)

                Case EnmINMode.MAKER    'ﾒｰｶ-
                    .mblnMakerFree = False

                    .gPara基本(8).blnWhereFlag = True
                    .gPara基本(8).lngFrom = CType(strKey, Long)
                    .gPara基本(8).lngTo = CType(strKey, Long)

                Case EnmINMode.HINBAN    '品番

                    .gPara基本(26).blnWhereFlag = True
                    .gstrHINBANFrom = Trim(strKey)
                    .gstrHINBANTo = Trim(strKey)

                Case EnmINMode.COLOR    'カラー

                    If gintColor_Select = 0 Then

                        .gPara基本(27).blnWhereFlag = True
                        .gPara基本(27).lngFrom = CType(strKey, Long)
                        .gPara基本(27).lngTo = CType(strKey, Long)

                    Else

                        .gPara基本(32).blnWhereFlag = True
                        .gstrCOLORNMFrom = Trim(strKey)
                        .gstrCOLORNMTo = Trim(strKey)
                    End If

                Case EnmINMode.SYOHIN    '商品

                    .gPara基本(10).blnWhereFlag = True
                    .gPara基本(10).lngFrom = CType(strKey, Long)
                    .gPara基本(10).lngTo = CType(strKey, Long)

                Case EnmINMode.KISETSU    '季節

                    .gPara基本(29).blnWhereFlag = True
                    .gPara基本(29).lngFrom = CType(strKey, Long)
                    .gPara基本(29).lngTo = CType(strKey, Long)

                Case EnmINMode.SIZE    'サイズ

                    If gintSize_Select = 0 Then

                        .gPara基本(28).blnWhereFlag = True
                        .gPara基本(28).lngFrom = CType(strKey, Long)
                        .gPara基本(28).lngTo = CType(strKey, Long)

                    Else

                        .gPara基本(33).blnWhereFlag = True
                        .gstrSIZENMFrom = Trim(strKey)
                        .gstrSIZENMTo = Trim(strKey)

                    End If

                Case EnmINMode.DBNRI    '大分類

                    .gPara基本(4).blnWhereFlag = True
                    .gPara基本(4).lngFrom = CType(strKey, Long)
                    .gPara基本(4).lngTo = CType(strKey, Long)

                Case EnmINMode.BUNRI    '分類

                    .gPara基本(5).blnWhereFlag = True
                    .gPara基本(5).lngFrom = CType(strKey, Long)
                    .gPara基本(5).lngTo = CType(strKey, Long)

                Case EnmINMode.SBNRI    '小分類

                    .gPara基本(9).blnWhereFlag = True
                    .gPara基本(9).lngFrom = CType(strKey, Long)
                    .gPara基本(9).lngTo = CType(strKey, Long)

                Case EnmINMode.REPORT   'レポート分類

                    .gPara基本(15).blnWhereFlag = True
                    .gPara基本(15).lngFrom = CType(strKey, Long)
                    .gPara基本(15).lngTo = CType(strKey, Long)

               '20160416予算対応----------------
                Case EnmINMode.BUYER    'バイヤー

                    .gPara基本(34).blnWhereFlag = True
                    .gPara基本(34).lngFrom = CType(strKey, Long)
                    .gPara基本(34).lngTo = CType(strKey, Long)

            End Select
        End With

    End Sub


    ''' <summary>
    ''' Merges one query result into gdtbKyaku, keyed by the grouping column of the current mode.
    ''' Each row both sets its own key's count and adds into a total row. intType chooses whether
    ''' D_KYAKU (current) or ZD_KYAKU (comparison) is written.
    ''' </summary>
    Private Sub subdtbData_To_dtbKYAKU(ByVal intType As Integer)

        Dim iCnt As Integer
        Dim drView As DataRow
        Dim prmData(0) As Object
        Dim drKyaku As DataRow

        With gFrm集計明細
            For iCnt = 0 To .gudtOutTable_1.Rows.Count - 1
                drView = .gudtOutTable_1.Rows(iCnt)
                ' The key type must match gdtbKyaku's KEY column and the KEY values in gdtbDisp:
                ' Long for code axes and trimmed text for the part-number, color-name and
                ' size-name axes.
                Select Case gintINMode
                    Case EnmINMode.TENPO
                        prmData(0) = CLng(drView.Item("GTENPO"))
                    Case EnmINMode.BUMON
                        prmData(0) = CLng(drView.Item("GBUMON"))
                    Case EnmINMode.SIIRE
                        prmData(0) = CLng(drView.Item("GSIIRE"))
                    Case EnmINMode.MAKER
                        prmData(0) = CLng(drView.Item("GMAKER"))
                    Case EnmINMode.HINBAN
                        prmData(0) = CStr(drView.Item("GHINBAN"))
                    Case EnmINMode.COLOR
                        If gintColor_Select = 0 Then
                            prmData(0) = CLng(drView.Item("GCOLOR"))
                        Else
                            prmData(0) = CStr(drView.Item("GCOLORNM")).Trim
                        End If

                    Case EnmINMode.SYOHIN
                        prmData(0) = CLng(drView.Item("GSYOHN"))
                    Case EnmINMode.KISETSU
                        prmData(0) = CLng(drView.Item("GKISETU"))
                    Case EnmINMode.SIZE
                        If gintSize_Select = 0 Then
                            prmData(0) = CLng(drView.Item("GSIZE"))
                        Else
                            prmData(0) = CStr(drView.Item("GSIZENM")).Trim
                        End If

                    Case EnmINMode.DBNRI
                        prmData(0) = CLng(drView.Item("GDBNRI"))
                    Case EnmINMode.BUNRI
                        prmData(0) = CLng(drView.Item("GBUNRI"))
                    Case EnmINMode.SBNRI
                        prmData(0) = CLng(drView.Item("GCLASS"))
                    Case EnmINMode.REPORT
                        prmData(0) = CLng(drView.Item("GREPORT"))
                       '20160416予算対応----------------
                    Case EnmINMode.BUYER
                        prmData(0) = CLng(drView.Item("GBUYER"))
                    ' Modes 15 and 16 put every result row under key 0, so all counts go into one
                    ' record.
                    Case 15, 16
                        prmData(0) = 0&     '軸なし(全件で１レコード)
                End Select

                ' Find with a one-element array needs gdtbKyaku's primary key to be KEY alone.
                drKyaku = gdtbKyaku.Rows.Find(prmData)
                If drKyaku Is Nothing Then
                    drKyaku = gdtbKyaku.NewRow
                    drKyaku.Item("KEY") = prmData(0)
                    Select Case intType
                        Case enmKYAKU_TYPE.TOUKI
                            ' The per-key count is assigned rather than added, so if a key appears
                            ' twice in one pass, the later row's count replaces the earlier one.
                            drKyaku.Item("D_KYAKU") = CType(drView.Item("KYABUN_KSUU"), Decimal)
                        Case enmKYAKU_TYPE.ZEN
                            drKyaku.Item("ZD_KYAKU") = CType(drView.Item("KYABUN_KSUU"), Decimal)
                    End Select
                    gdtbKyaku.Rows.Add(drKyaku)
                Else
                    Select Case intType
                        Case enmKYAKU_TYPE.TOUKI
                            drKyaku.Item("D_KYAKU") = CType(drView.Item("KYABUN_KSUU"), Decimal)
                        Case enmKYAKU_TYPE.ZEN
                            drKyaku.Item("ZD_KYAKU") = CType(drView.Item("KYABUN_KSUU"), Decimal)
                    End Select
                End If

                ' The total row is stored under a high sentinel key, a 16-digit number for numeric
                ' axes or sixteen "z" characters for text axes, so its key type matches the other
                ' rows.
                Select Case gintINMode
                    Case EnmINMode.TENPO, EnmINMode.BUMON, EnmINMode.SIIRE _
                        , EnmINMode.MAKER, EnmINMode.SYOHIN, EnmINMode.KISETSU _
                        , EnmINMode.DBNRI, EnmINMode.BUNRI, EnmINMode.SBNRI, EnmINMode.REPORT _
                        , EnmINMode.BUYER, 15, 16
                        prmData(0) = 9999999999999999
                    Case EnmINMode.HINBAN
                        prmData(0) = "zzzzzzzzzzzzzzzz"
                    Case EnmINMode.COLOR
                        If gintColor_Select = 0 Then
                            prmData(0) = 9999999999999999
                        Else
                            prmData(0) = "zzzzzzzzzzzzzzzz"
                        End If
                    Case EnmINMode.SIZE
                        If gintSize_Select = 0 Then
                            prmData(0) = 9999999999999999
                        Else
                            prmData(0) = "zzzzzzzzzzzzzzzz"
                        End If

                End Select

                drKyaku = gdtbKyaku.Rows.Find(prmData)
                If drKyaku Is Nothing Then
                    drKyaku = gdtbKyaku.NewRow
                    drKyaku.Item("KEY") = prmData(0)
                    Select Case intType
                        Case enmKYAKU_TYPE.TOUKI
                            ' On a freshly created total row, D_KYAKU and ZD_KYAKU are read before
                            ' any value is set, so gdtbKyaku needs a numeric default such as 0 on
                            ' those columns.
                            drKyaku.Item("D_KYAKU") = CType(drKyaku.Item("D_KYAKU"), Decimal) + CType(drView.Item("KYABUN_KSUU"), Decimal)
                        Case enmKYAKU_TYPE.ZEN
                            drKyaku.Item("ZD_KYAKU") = CType(drKyaku.Item("ZD_KYAKU"), Decimal) + CType(drView.Item("KYABUN_KSUU"), Decimal)
                    End Select
                    gdtbKyaku.Rows.Add(drKyaku)
                Else
                    Select Case intType
                        Case enmKYAKU_TYPE.TOUKI
                            ' The total keeps adding each result row's count. Example: a current
                            ' pass returning stores with 120 and 80 customers leaves D_KYAKU of
                            ' the total row at 200.
                            drKyaku.Item("D_KYAKU") = CType(drKyaku.Item("D_KYAKU"), Decimal) + CType(drView.Item("KYABUN_KSUU"), Decimal)
                        Case enmKYAKU_TYPE.ZEN
                            drKyaku.Item("ZD_KYAKU") = CType(drKyaku.Item("ZD_KYAKU"), Decimal) + CType(drView.Item("KYABUN_KSUU"), Decimal)
                    End Select
                End If

                ' decTKYAKU takes the total row's D_KYAKU after every row. After the comparison
                ' pass it still holds the current-period total, because that pass changes only
                ' ZD_KYAKU.
                gItemData.decTKYAKU = CDec(drKyaku.Item("D_KYAKU"))
            Next
        End With
    End Sub

    Private Sub subKYAKU_To_Disp()
        Dim i As Integer            'カウント
        Dim prmData(0) As Object
        Dim drView As DataRow
        Dim drKyaku As DataRow

        ' Each display row is matched to gdtbKyaku by its KEY value, so the value types must be
        ' the same for Find to match. Rows without counts keep their previous KYAKU values, and
        ' the total row is copied only if gdtbDisp has a row with the sentinel key.
        For i = 0 To gdtbDisp.Rows.Count - 1
            drView = gdtbDisp.Rows(i)
            prmData(0) = drView.Item("KEY")
            drKyaku = gdtbKyaku.Rows.Find(prmData)

            If drKyaku Is Nothing Then
                GoTo NextKyaku
            End If
            drView.Item("KYAKU") = CType(drKyaku.Item("D_KYAKU"), Decimal)
            drView.Item("KYAKU_ZEN") = CType(drKyaku.Item("ZD_KYAKU"), Decimal)
NextKyaku:
        Next
    End Sub

    Private Sub subdtbData_To_dtbMain_Syori(ByVal intType As Integer)

        Dim iCnt As Integer
        Dim intCnt As Integer

        Dim dtbData As DataTable
        With gFrm集計明細
            dtbData = .gudtOutTable_1
            ' The row count is read once before the loop, so subRowData_Syori must not add rows to
            ' gudtOutTable_1.
            intCnt = dtbData.Rows.Count

            Select Case intType
                ' Every row is passed on only for these twelve actual, next and previous result
                ' types; any other intType leaves the data unprocessed.
                Case enmSORI_TYPE.JITSU_D, enmSORI_TYPE.JITSU_M, enmSORI_TYPE.JITSU_Y, enmSORI_TYPE.JITSU_A _
                    , enmSORI_TYPE.NEXT_D, enmSORI_TYPE.NEXT_M, enmSORI_TYPE.NEXT_Y, enmSORI_TYPE.NEXT_A _
                    , enmSORI_TYPE.ZEN_D, enmSORI_TYPE.ZEN_M, enmSORI_TYPE.ZEN_Y, enmSORI_TYPE.ZEN_A
                    '全てのデータをgdtbMainへセット
                    For iCnt = 0 To intCnt - 1
                        subRowData_Syori(intType, .gudtOutTable_1.Rows(iCnt))
                    Next
            End Select
        End With

    End Sub


End Class
