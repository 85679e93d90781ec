' Gathers report data by reading the date range and store options from the print-range form,
' turning them into numeric yyyyMMdd start and end dates, and running the shared aggregation form
' gFrm集計明細 through a fixed series of queries. Each query starts with sub集計明細_共通項目作成, then sets a
' date range, grouping parameters, a data selector and detail flags, and is shown modally. A query
' that is not cancelled is passed to subdtbData_To_dtbMain_Syori or subdtbData_To_dtbYosan_Syori
' with a numeric kind code. State is shared through globals: the work tables cleared at the start,
' the date globals set for later calculations, and the progress display on gFrmプリント範囲.CntFP, which
' advances through 23 steps. After the current-period queries, the range is recomputed one year
' back and one more main query runs; gdtbMain is then sorted by TENPO and SYOHN, and the user is
' told when it holds no rows.
Partial Public Class mFrmH2507MT
    Inherits Form

    '**********************************************************************
    '処 理 名：データ取得実行処理
    '関 数 名：Fncデータ取得実行
    '引    数：なし
    '戻 り 値：Boolean
    '**********************************************************************
    Private Function Fncデータ取得実行() As Boolean

        ' Sort expression for gdtbMain's DefaultView in the final step: TENPO first, then SYOHN,
        ' both ascending because no direction is given.
        Dim Wstrソート条件 As String
        ' Holds the From date parsed by CDate, before it is shifted back one year for the
        ' prior-year pass.
        Dim Wdatnow As DateTime             '年抽出用work
        Dim W前年Start As DateTime          '年抽出用work
        Dim W前年End   As DateTime          '年抽出用work
        ' The start and end of the active range, as yyyyMMdd numbers. Every query takes its range
        ' from these two, and the prior-year step overwrites them.
        Dim W開始日付 As Long
        Dim W終了日付 As Long
        ' These three work variables are used only in the final sort step, which rebuilds gdtbMain
        ' in sorted order.
        Dim wdtbWork As DataTable                   '作業用DataTable
        Dim wdtvWork As DataView                    '作業用DataView
        Dim wdtrWork As DataRowView                 '作業用DataRowView

        ' The result starts True. Each cancelled dialog sets it False, and nothing sets it back,
        ' so a single cancel makes the whole call return False and skips every later block that
        ' checks this flag.
        Fncデータ取得実行 = True

        'ソート条件
        Wstrソート条件 = " TENPO , SYOHN  "

        ' Zero is what remains when gintRbnFlag2 matches none of the six cases below, since the
        ' Select has no Case Else; every query would then run with a 0 to 0 range.
        W開始日付 = 0
        W終了日付 = 0

        ' Every read of form fields, progress update and focus change below goes through
        ' gFrmプリント範囲, so that form must already hold the user's entries when this runs.
        With gFrmプリント範囲

            ' Index 0 holds the total step count and index 1 the current step. The steps below
            ' move index 1 from 1 up to 23, which matches this total.
            .CntFP.mcntFPintPbar(0) = 23
            .CntFP.mcntFPintPbar(1) = 1
            ' Display mode 6 redraws the bar, and Refresh repaints the control immediately rather
            ' than waiting for the next paint cycle.
            .CntFP.cntsubFP_Disp(6)
            .CntFP.Refresh()

            'メッセージ
            With gobjCommDB
                ' Message 37 is copied into the progress message only when FncGET_MSG succeeds.
                ' Otherwise the message keeps whatever text it already held.
                If .FncGET_MSG(37, 37) Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With
            ' Mode 5 redisplays the message text, and it runs whether or not the fetch succeeded.
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)


            ' The two store-scope checkbox states are stored in globals before any query runs.
            ' This method does not read them again.
            gblnItemTenpo = gFrmプリント範囲.chk1_1.Checked
            gblnAllTenpo = gFrmプリント範囲.chk1_2.Checked

            'DataTableから行削除
            gdtbMain.Clear()
            ' All three work tables are emptied before the first query, so rows from an earlier
            ' run never mix with this one, and every merge call below starts from empty tables.
            gdtbKyaku.Clear()
            gdtbYosan.Clear()

            ' Step 1: the progress bar is shown again after the tables are cleared and before the
            ' date setup.
            .CntFP.mcntFPintPbar(1) = 1
            .CntFP.cntsubFP_Disp(6)
            .CntFP.Refresh()

            ' The date manager gets its week-start day, fiscal start and closing day here, before
            ' the two range calls. The week, month, quarter and year boundaries read in the Select
            ' Case are taken from it only after those calls.
            gobj日付管理.mint週開始 = gintIni週開始曜日
            gobj日付管理.mint期首 = gint期首
            gobj日付管理.mint締日 = gint締日
            ' Removing the slashes turns a yyyy/MM/dd entry into yyyyMMdd digits. Both the start
            ' and the end come from the From box, so the manager's boundaries are derived from
            ' that one date.
            gobj日付管理.mintStartDate = Replace(.txt日付From.Text, "/", "")
            gobj日付管理.mintEndDate = Replace(.txt日付From.Text, "/", "")
            ' Both range calls run after the assignments above and before the Select Case reads
            ' mintStart週日付 and the other boundary fields.
            gobj日付管理.Fnc日付範囲取得()
            gobj日付管理.Fnc年月範囲取得()

            'クリア
            mdecRec_Cnt = 0

            '日付開始終了取得

            Select Case gintRbnFlag2
                ' Case 1 is a single day: start and end are both the From date. CLng raises an
                ' error if the text, once the slashes are removed, is not numeric.
                Case 1
                    W開始日付 = CLng(Replace(gFrmプリント範囲.txt日付From.Text, "/", ""))
                    W終了日付 = CLng(Replace(gFrmプリント範囲.txt日付From.Text, "/", ""))
                ' Cases 2 to 5 copy the week, month, quarter or year boundaries that the date
                ' manager just computed from the From date.
                Case 2
                    With gobj日付管理
                        W開始日付 = .mintStart週日付
                        W終了日付 = .mintEnd週日付
                    End With
                Case 3
                    With gobj日付管理
                        W開始日付 = .mintStart月日付
                        W終了日付 = .mintEnd月日付
                    End With
                Case 4
                    With gobj日付管理
                        W開始日付 = .mintStart４半日付
                        W終了日付 = .mintEnd４半日付
                    End With
                Case 5
                    With gobj日付管理
                        W開始日付 = .mintStart年日付
                        W終了日付 = .mintEnd年日付
                    End With
                ' Case 6 is the only case that reads the To box, which gives a free range from
                ' From to To.
                Case 6
                    W開始日付 = CLng(Replace(gFrmプリント範囲.txt日付From.Text, "/", ""))
                    W終了日付 = CLng(Replace(gFrmプリント範囲.txt日付To.Text, "/", ""))
            End Select

            'ラジオボタンで選択された日付範囲
            glngDate_S = W開始日付
            ' The chosen range is stored in two pairs of globals, glngDate_S/E and glngDate_SY/EY.
            ' At this point both pairs hold the same values.
            glngDate_E = W終了日付

            'キャラクタ売上計算用
            glngDate_SY = W開始日付
            glngDate_EY = W終了日付

            ' Step 2: first main-table pass.
            .CntFP.mcntFPintPbar(1) = 2
            .CntFP.cntsubFP_Disp(6)
            .CntFP.Refresh()

            ' gFrm集計明細 is one form instance reused by every query. Each query rebuilds its
            ' settings starting with this call, and a new query added here should follow the same
            ' pattern.
            sub集計明細_共通項目作成()
            With gFrm集計明細
                ' Parameter 1 receives the whole selected range, W開始日付 to W終了日付, with its where
                ' flag on.
                .gPara基本(1).blnWhereFlag = True
                .gPara基本(1).lngFrom = W開始日付
                .gPara基本(1).lngTo = W終了日付

                ' Parameter 3 at 0 and parameter 10 at 1 is the grouping used by every main-table
                ' pass. The yosan passes use parameter 6, 7 or 34 instead, or set only parameter
                ' 3.
                .gPara基本(3).intGroup = 0
                .gPara基本(10).intGroup = 1
                ' Selector 73 chooses the data for this pass. The same selector is used again in
                ' the prior-year pass near the end, with the range moved back one year.
                .gPara取得(73).blnGetFlag = True

                '明細ワーク
                .gPara明細(1).blnGetFlag = True '本部コード
                ' Detail flags 1 to 17 and 19 to 22 are requested. Flag 18 is not set in any block
                ' of this method.
                .gPara明細(2).blnGetFlag = True '本部略称
                .gPara明細(3).blnGetFlag = True '本部名
                .gPara明細(4).blnGetFlag = True '当年売上伝票数1
                .gPara明細(5).blnGetFlag = True '当年売上数量1
                .gPara明細(6).blnGetFlag = True '当年売上額1
                .gPara明細(7).blnGetFlag = True '前年売上伝票数1
                .gPara明細(8).blnGetFlag = True '前年売上数量1
                .gPara明細(9).blnGetFlag = True '前年売上額1
                .gPara明細(10).blnGetFlag = True '当年売上伝票数2
                .gPara明細(11).blnGetFlag = True '当年売上数量2
                .gPara明細(12).blnGetFlag = True '当年売上額2
                .gPara明細(13).blnGetFlag = True '前年売上伝票数2
                .gPara明細(14).blnGetFlag = True '前年売上数量2
                .gPara明細(15).blnGetFlag = True '前年売上額2
                .gPara明細(16).blnGetFlag = True '年売上客数
                .gPara明細(17).blnGetFlag = True '部売上客数
                .gPara明細(19).blnGetFlag = True '編集区分
                .gPara明細(20).blnGetFlag = True '扱CDorMAX扱CD
                .gPara明細(21).blnGetFlag = True 'MINJAN
                .gPara明細(22).blnGetFlag = True 'MAXJAN

                ' ShowDialog blocks until the aggregation form closes. Its gblnCancel then tells
                ' whether the run was cancelled.
                .ShowDialog()
                If .gblnCancel Then
                    Fncデータ取得実行 = False
                Else
                    ' Kind code 1 tells the merge routine which pass produced the data. The
                    ' main-table passes use codes 1, 3, 4, 11 to 14, 21 to 24, and 2.
                    Call subdtbData_To_dtbMain_Syori(1)
                End If
            End With

            ' Step 3. Like steps 2 and 4 and steps 13 to 20, this block does not check the result
            ' flag, so it still runs after an earlier cancel.
            .CntFP.mcntFPintPbar(1) = 3
            .CntFP.cntsubFP_Disp(6)
            .CntFP.Refresh()

            sub集計明細_共通項目作成()
            With gFrm集計明細
                .gPara基本(1).blnWhereFlag = True
                .gPara基本(1).lngFrom = W開始日付
                .gPara基本(1).lngTo = W終了日付

                .gPara基本(3).intGroup = 0
                .gPara基本(10).intGroup = 1
                ' Selector 79 uses the same range, grouping and detail flags as the first pass;
                ' only the selector and kind code 3 differ.
                .gPara取得(79).blnGetFlag = True

                '明細ワーク
                .gPara明細(1).blnGetFlag = True '本部コード
                .gPara明細(2).blnGetFlag = True '本部略称
                .gPara明細(3).blnGetFlag = True '本部名
                .gPara明細(4).blnGetFlag = True '当年売上伝票数1
                .gPara明細(5).blnGetFlag = True '当年売上数量1
                .gPara明細(6).blnGetFlag = True '当年売上額1
                .gPara明細(7).blnGetFlag = True '前年売上伝票数1
                .gPara明細(8).blnGetFlag = True '前年売上数量1
                .gPara明細(9).blnGetFlag = True '前年売上額1
                .gPara明細(10).blnGetFlag = True '当年売上伝票数2
                .gPara明細(11).blnGetFlag = True '当年売上数量2
                .gPara明細(12).blnGetFlag = True '当年売上額2
                .gPara明細(13).blnGetFlag = True '前年売上伝票数2
                .gPara明細(14).blnGetFlag = True '前年売上数量2
                .gPara明細(15).blnGetFlag = True '前年売上額2
                .gPara明細(16).blnGetFlag = True '年売上客数
                .gPara明細(17).blnGetFlag = True '部売上客数
                .gPara明細(19).blnGetFlag = True '編集区分
                .gPara明細(20).blnGetFlag = True '扱CDorMAX扱CD
                .gPara明細(21).blnGetFlag = True 'MINJAN
                .gPara明細(22).blnGetFlag = True 'MAXJAN

                ' A cancel here only sets the result False; the next unguarded pass still opens
                ' its dialog.
                .ShowDialog()
                If .gblnCancel Then
                    Fncデータ取得実行 = False
                Else
                    Call subdtbData_To_dtbMain_Syori(3)
                End If
            End With

            ' Step 4: same settings as step 3, with selector 80 and kind code 4.
            .CntFP.mcntFPintPbar(1) = 4
            .CntFP.cntsubFP_Disp(6)
            .CntFP.Refresh()

            sub集計明細_共通項目作成()
            With gFrm集計明細
                .gPara基本(1).blnWhereFlag = True
                .gPara基本(1).lngFrom = W開始日付
                .gPara基本(1).lngTo = W終了日付

                .gPara基本(3).intGroup = 0
                .gPara基本(10).intGroup = 1
                .gPara取得(80).blnGetFlag = True

                '明細ワーク
                .gPara明細(1).blnGetFlag = True '本部コード
                .gPara明細(2).blnGetFlag = True '本部略称
                .gPara明細(3).blnGetFlag = True '本部名
                .gPara明細(4).blnGetFlag = True '当年売上伝票数1
                .gPara明細(5).blnGetFlag = True '当年売上数量1
                .gPara明細(6).blnGetFlag = True '当年売上額1
                .gPara明細(7).blnGetFlag = True '前年売上伝票数1
                .gPara明細(8).blnGetFlag = True '前年売上数量1
                .gPara明細(9).blnGetFlag = True '前年売上額1
                .gPara明細(10).blnGetFlag = True '当年売上伝票数2
                .gPara明細(11).blnGetFlag = True '当年売上数量2
                .gPara明細(12).blnGetFlag = True '当年売上額2
                .gPara明細(13).blnGetFlag = True '前年売上伝票数2
                .gPara明細(14).blnGetFlag = True '前年売上数量2
                .gPara明細(15).blnGetFlag = True '前年売上額2
                .gPara明細(16).blnGetFlag = True '年売上客数
                .gPara明細(17).blnGetFlag = True '部売上客数
                .gPara明細(19).blnGetFlag = True '編集区分
                .gPara明細(20).blnGetFlag = True '扱CDorMAX扱CD
                .gPara明細(21).blnGetFlag = True 'MINJAN
                .gPara明細(22).blnGetFlag = True 'MAXJAN

                .ShowDialog()
                If .gblnCancel Then
                    Fncデータ取得実行 = False
                Else
                    ' The data from selector 80 is merged into the main table under kind code 4.
                    Call subdtbData_To_dtbMain_Syori(4)
                End If
            End With

            'キャラ売上データ取得
            If Fncデータ取得実行 = True Then

                .CntFP.mcntFPintPbar(1) = 5
                .CntFP.cntsubFP_Disp(6)
                .CntFP.Refresh()

                sub集計明細_共通項目作成()
                With gFrm集計明細
                    .gPara基本(1).blnWhereFlag = True
                    .gPara基本(1).lngFrom = W開始日付
                    .gPara基本(1).lngTo = W終了日付

                    .gPara基本(3).intGroup = 0
                    ' Grouping by parameter 6 (キャラ) alongside parameter 3. Only a few detail
                    ' columns are requested, unlike in the main passes.
                    .gPara基本(6).intGroup = 1  'キャラ
                    .gPara取得(27).blnGetFlag = True
                    .gPara明細(4).blnGetFlag = True '当年売上伝票数1
                    .gPara明細(7).blnGetFlag = True '前年売上伝票数1
                    '伝票数カウント確認用
                    .gPara明細(15).blnGetFlag = True '前年売上額2
                    .gPara明細(16).blnGetFlag = True '年売上客数

                    .ShowDialog()
                    If .gblnCancel Then
                        Fncデータ取得実行 = False
                    Else
                        ' Kind codes 27, 28, 30 and 38 equal the selector numbers of their passes.
                        ' The later single-day passes use 271, 281, 301 and 381, which is the
                        ' selector number followed by 1.
                        Call subdtbData_To_dtbYosan_Syori(27)
                    End If
                End With
            End If

            If Fncデータ取得実行 = True Then

                .CntFP.mcntFPintPbar(1) = 6
                .CntFP.cntsubFP_Disp(6)
                .CntFP.Refresh()

                sub集計明細_共通項目作成()
                With gFrm集計明細
                    .gPara基本(1).blnWhereFlag = True
                    .gPara基本(1).lngFrom = W開始日付
                    .gPara基本(1).lngTo = W終了日付

                    .gPara基本(3).intGroup = 0
                    ' Same pattern as step 5, but grouped by parameter 7 (性別) and requesting only
                    ' detail flags 4 and 7.
                    .gPara基本(7).intGroup = 1  '性別
                    .gPara取得(28).blnGetFlag = True
                    '伝票数カウント確認用
                    .gPara明細(4).blnGetFlag = True '当年売上伝票数1
                    .gPara明細(7).blnGetFlag = True '前年売上伝票数1

                    .ShowDialog()
                    If .gblnCancel Then
                        Fncデータ取得実行 = False
                    Else
                        ' Merged under kind code 28, the selector number of this pass.
                        Call subdtbData_To_dtbYosan_Syori(28)
                    End If
                End With
            End If

            If Fncデータ取得実行 = True Then

                .CntFP.mcntFPintPbar(1) = 7
                .CntFP.cntsubFP_Disp(6)
                .CntFP.Refresh()

                sub集計明細_共通項目作成()
                With gFrm集計明細
                    .gPara基本(1).blnWhereFlag = True
                    .gPara基本(1).lngFrom = W開始日付
                    .gPara基本(1).lngTo = W終了日付

                    .gPara基本(3).intGroup = 0
                    ' This pass sets no second grouping parameter, only parameter 3 at 0.
                    .gPara取得(30).blnGetFlag = True '年月(フリー)
                    '伝票数カウント確認用
                    .gPara明細(4).blnGetFlag = True '当年売上伝票数1
                    .gPara明細(7).blnGetFlag = True '前年売上伝票数1

                    .ShowDialog()
                    If .gblnCancel Then
                        Fncデータ取得実行 = False
                    Else
                        ' Merged under kind code 30, again the selector number.
                        Call subdtbData_To_dtbYosan_Syori(30)
                    End If
                End With
            End If

            If Fncデータ取得実行 = True Then

                .CntFP.mcntFPintPbar(1) = 8
                .CntFP.cntsubFP_Disp(6)
                .CntFP.Refresh()

                sub集計明細_共通項目作成()
                With gFrm集計明細
                    .gPara基本(1).blnWhereFlag = True
                    .gPara基本(1).lngFrom = W開始日付
                    .gPara基本(1).lngTo = W終了日付

                    .gPara基本(3).intGroup = 0
                    ' Grouped by parameter 34 (客単価) with selector 38.
                    .gPara基本(34).intGroup = 1  '客単価
                    .gPara取得(38).blnGetFlag = True
                    '伝票数カウント確認用
                    .gPara明細(4).blnGetFlag = True '当年売上伝票数1
                    .gPara明細(7).blnGetFlag = True '前年売上伝票数1

                    .ShowDialog()
                    If .gblnCancel Then
                        Fncデータ取得実行 = False
                    Else
                        ' Merged under kind code 38, again the selector number.
                        Call subdtbData_To_dtbYosan_Syori(38)
                    End If
                End With
            End If


            '前年同月
            If Fncデータ取得実行 = True Then

                ' Steps 9 to 12 repeat selectors 27, 28, 30 and 38.
                .CntFP.mcntFPintPbar(1) = 9
                .CntFP.cntsubFP_Disp(6)
                .CntFP.Refresh()

                sub集計明細_共通項目作成()
                With gFrm集計明細
                    .gPara基本(1).blnWhereFlag = True
                    ' These four passes use W終了日付 for both ends, so they cover only the last day
                    ' of the range. They request detail 5 instead of details 4 and 7. For example,
                    ' in Case 6 this is the To date, and in Case 1 it equals the From date.
                    .gPara基本(1).lngFrom = W終了日付
                    .gPara基本(1).lngTo = W終了日付

                    .gPara基本(3).intGroup = 0
                    .gPara基本(6).intGroup = 1  'キャラ
                    .gPara取得(27).blnGetFlag = True
                    .gPara明細(5).blnGetFlag = True '当年売上数量1
                    '伝票数カウント確認用
                    .gPara明細(15).blnGetFlag = True '前年売上額2
                    .gPara明細(16).blnGetFlag = True '年売上客数

                    .ShowDialog()
                    If .gblnCancel Then
                        Fncデータ取得実行 = False
                    Else
                        ' Kind code 271 keeps this single-day result apart from the full-range
                        ' result merged under 27.
                        Call subdtbData_To_dtbYosan_Syori(271)
                    End If
                End With
            End If

            If Fncデータ取得実行 = True Then

                .CntFP.mcntFPintPbar(1) = 10
                .CntFP.cntsubFP_Disp(6)
                .CntFP.Refresh()

                sub集計明細_共通項目作成()
                With gFrm集計明細
                    .gPara基本(1).blnWhereFlag = True
                    .gPara基本(1).lngFrom = W終了日付
                    .gPara基本(1).lngTo = W終了日付

                    .gPara基本(3).intGroup = 0
                    .gPara基本(7).intGroup = 1  '性別
                    .gPara取得(28).blnGetFlag = True
                    ' Only detail 5 is requested here; the step 9 pass also asked for details 15
                    ' and 16.
                    .gPara明細(5).blnGetFlag = True '当年売上数量1

                    .ShowDialog()
                    If .gblnCancel Then
                        Fncデータ取得実行 = False
                    Else
                        ' Merged under kind code 281, selector 28 with a 1 appended.
                        Call subdtbData_To_dtbYosan_Syori(281)
                    End If
                End With
            End If

            If Fncデータ取得実行 = True Then

                .CntFP.mcntFPintPbar(1) = 11
                .CntFP.cntsubFP_Disp(6)
                .CntFP.Refresh()

                sub集計明細_共通項目作成()
                With gFrm集計明細
                    .gPara基本(1).blnWhereFlag = True
                    .gPara基本(1).lngFrom = W終了日付
                    .gPara基本(1).lngTo = W終了日付

                    .gPara基本(3).intGroup = 0
                    ' No second grouping parameter, as in the full-range pass with selector 30.
                    .gPara取得(30).blnGetFlag = True '年月(フリー)
                    .gPara明細(5).blnGetFlag = True '当年売上数量1

                    .ShowDialog()
                    If .gblnCancel Then
                        Fncデータ取得実行 = False
                    Else
                        ' Merged under kind code 301, selector 30 with a 1 appended.
                        Call subdtbData_To_dtbYosan_Syori(301)
                    End If
                End With
            End If

            If Fncデータ取得実行 = True Then

                .CntFP.mcntFPintPbar(1) = 12
                .CntFP.cntsubFP_Disp(6)
                .CntFP.Refresh()

                sub集計明細_共通項目作成()
                With gFrm集計明細
                    .gPara基本(1).blnWhereFlag = True
                    .gPara基本(1).lngFrom = W終了日付
                    .gPara基本(1).lngTo = W終了日付

                    .gPara基本(3).intGroup = 0
                    .gPara基本(34).intGroup = 1  '客単価
                    .gPara取得(38).blnGetFlag = True
                    .gPara明細(5).blnGetFlag = True '当年売上数量1

                    .ShowDialog()
                    If .gblnCancel Then
                        Fncデータ取得実行 = False
                    Else
                        ' Merged under kind code 381, selector 38 with a 1 appended.
                        Call subdtbData_To_dtbYosan_Syori(381)
                    End If
                End With
            End If

            '日付
            .CntFP.mcntFPintPbar(1) = 13
            ' Step 13. Steps 13 to 20 do not check the result flag, so they open their dialogs
            ' even after a cancel.
            .CntFP.cntsubFP_Disp(6)
            .CntFP.Refresh()

            sub集計明細_共通項目作成()
            With gFrm集計明細
                ' Steps 13 to 16 use W開始日付 for both ends, so they cover only the first day of the
                ' range. They use selectors 75 to 78 and kind codes 11 to 14.
                .gPara基本(1).blnWhereFlag = True
                .gPara基本(1).lngFrom = W開始日付
                .gPara基本(1).lngTo = W開始日付

                .gPara基本(3).intGroup = 0
                .gPara基本(10).intGroup = 1
                .gPara取得(75).blnGetFlag = True

                '明細ワーク
                .gPara明細(1).blnGetFlag = True '本部コード
                .gPara明細(2).blnGetFlag = True '本部略称
                .gPara明細(3).blnGetFlag = True '本部名
                ' Unlike the first three main passes, steps 13 to 20 do not request details 4 and
                ' 5; the list starts at detail 6.
                .gPara明細(6).blnGetFlag = True '当年売上額1
                .gPara明細(7).blnGetFlag = True '前年売上伝票数1
                .gPara明細(8).blnGetFlag = True '前年売上数量1
                .gPara明細(9).blnGetFlag = True '前年売上額1
                .gPara明細(10).blnGetFlag = True '当年売上伝票数2
                .gPara明細(11).blnGetFlag = True '当年売上数量2
                .gPara明細(12).blnGetFlag = True '当年売上額2
                .gPara明細(13).blnGetFlag = True '前年売上伝票数2
                .gPara明細(14).blnGetFlag = True '前年売上数量2
                .gPara明細(15).blnGetFlag = True '前年売上額2
                .gPara明細(16).blnGetFlag = True '年売上客数
                .gPara明細(17).blnGetFlag = True '部売上客数
                .gPara明細(19).blnGetFlag = True '編集区分
                .gPara明細(20).blnGetFlag = True '扱CDorMAX扱CD
                .gPara明細(21).blnGetFlag = True 'MINJAN
                .gPara明細(22).blnGetFlag = True 'MAXJAN

                .ShowDialog()
                If .gblnCancel Then
                    Fncデータ取得実行 = False
                Else
                    ' Kind code 11 pairs with selector 75; 12 to 14 pair with 76 to 78 in the same
                    ' order.
                    Call subdtbData_To_dtbMain_Syori(11)
                End If
            End With

            '週
            .CntFP.mcntFPintPbar(1) = 14
            .CntFP.cntsubFP_Disp(6)
            .CntFP.Refresh()

            sub集計明細_共通項目作成()
            With gFrm集計明細
                .gPara基本(1).blnWhereFlag = True
                .gPara基本(1).lngFrom = W開始日付
                .gPara基本(1).lngTo = W開始日付

                .gPara基本(3).intGroup = 0
                .gPara基本(10).intGroup = 1
                ' Selector 76, first day only, merged as kind code 12.
                .gPara取得(76).blnGetFlag = True

                '明細ワーク
                .gPara明細(1).blnGetFlag = True '本部コード
                .gPara明細(2).blnGetFlag = True '本部略称
                .gPara明細(3).blnGetFlag = True '本部名
                .gPara明細(6).blnGetFlag = True '当年売上額1
                .gPara明細(7).blnGetFlag = True '前年売上伝票数1
                .gPara明細(8).blnGetFlag = True '前年売上数量1
                .gPara明細(9).blnGetFlag = True '前年売上額1
                .gPara明細(10).blnGetFlag = True '当年売上伝票数2
                .gPara明細(11).blnGetFlag = True '当年売上数量2
                .gPara明細(12).blnGetFlag = True '当年売上額2
                .gPara明細(13).blnGetFlag = True '前年売上伝票数2
                .gPara明細(14).blnGetFlag = True '前年売上数量2
                .gPara明細(15).blnGetFlag = True '前年売上額2
                .gPara明細(16).blnGetFlag = True '年売上客数
                .gPara明細(17).blnGetFlag = True '部売上客数
                .gPara明細(19).blnGetFlag = True '編集区分
                .gPara明細(20).blnGetFlag = True '扱CDorMAX扱CD
                .gPara明細(21).blnGetFlag = True 'MINJAN
                .gPara明細(22).blnGetFlag = True 'MAXJAN

                .ShowDialog()
                If .gblnCancel Then
                    Fncデータ取得実行 = False
                Else
                    Call subdtbData_To_dtbMain_Syori(12)
                End If
            End With

            '月
            .CntFP.mcntFPintPbar(1) = 15
            .CntFP.cntsubFP_Disp(6)
            .CntFP.Refresh()

            sub集計明細_共通項目作成()
            With gFrm集計明細
                .gPara基本(1).blnWhereFlag = True
                .gPara基本(1).lngFrom = W開始日付
                .gPara基本(1).lngTo = W開始日付

                .gPara基本(3).intGroup = 0
                .gPara基本(10).intGroup = 1
                ' Selector 77, first day only, merged as kind code 13.
                .gPara取得(77).blnGetFlag = True

                '明細ワーク
                .gPara明細(1).blnGetFlag = True '本部コード
                .gPara明細(2).blnGetFlag = True '本部略称
                .gPara明細(3).blnGetFlag = True '本部名
                .gPara明細(6).blnGetFlag = True '当年売上額1
                .gPara明細(7).blnGetFlag = True '前年売上伝票数1
                .gPara明細(8).blnGetFlag = True '前年売上数量1
                .gPara明細(9).blnGetFlag = True '前年売上額1
                .gPara明細(10).blnGetFlag = True '当年売上伝票数2
                .gPara明細(11).blnGetFlag = True '当年売上数量2
                .gPara明細(12).blnGetFlag = True '当年売上額2
                .gPara明細(13).blnGetFlag = True '前年売上伝票数2
                .gPara明細(14).blnGetFlag = True '前年売上数量2
                .gPara明細(15).blnGetFlag = True '前年売上額2
                .gPara明細(16).blnGetFlag = True '年売上客数
                .gPara明細(17).blnGetFlag = True '部売上客数
                .gPara明細(19).blnGetFlag = True '編集区分
                .gPara明細(20).blnGetFlag = True '扱CDorMAX扱CD
                .gPara明細(21).blnGetFlag = True 'MINJAN
                .gPara明細(22).blnGetFlag = True 'MAXJAN

                .ShowDialog()
                If .gblnCancel Then
                    Fncデータ取得実行 = False
                Else
                    Call subdtbData_To_dtbMain_Syori(13)
                End If
            End With

            '４半期
            .CntFP.mcntFPintPbar(1) = 16
            .CntFP.cntsubFP_Disp(6)
            .CntFP.Refresh()

            sub集計明細_共通項目作成()
            With gFrm集計明細
                .gPara基本(1).blnWhereFlag = True
                .gPara基本(1).lngFrom = W開始日付
                .gPara基本(1).lngTo = W開始日付

                .gPara基本(3).intGroup = 0
                .gPara基本(10).intGroup = 1
                ' Selector 78, first day only, merged as kind code 14.
                .gPara取得(78).blnGetFlag = True

                '明細ワーク
                .gPara明細(1).blnGetFlag = True '本部コード
                .gPara明細(2).blnGetFlag = True '本部略称
                .gPara明細(3).blnGetFlag = True '本部名
                .gPara明細(6).blnGetFlag = True '当年売上額1
                .gPara明細(7).blnGetFlag = True '前年売上伝票数1
                .gPara明細(8).blnGetFlag = True '前年売上数量1
                .gPara明細(9).blnGetFlag = True '前年売上額1
                .gPara明細(10).blnGetFlag = True '当年売上伝票数2
                .gPara明細(11).blnGetFlag = True '当年売上数量2
                .gPara明細(12).blnGetFlag = True '当年売上額2
                .gPara明細(13).blnGetFlag = True '前年売上伝票数2
                .gPara明細(14).blnGetFlag = True '前年売上数量2
                .gPara明細(15).blnGetFlag = True '前年売上額2
                .gPara明細(16).blnGetFlag = True '年売上客数
                .gPara明細(17).blnGetFlag = True '部売上客数
                .gPara明細(19).blnGetFlag = True '編集区分
                .gPara明細(20).blnGetFlag = True '扱CDorMAX扱CD
                .gPara明細(21).blnGetFlag = True 'MINJAN
                .gPara明細(22).blnGetFlag = True 'MAXJAN

                .ShowDialog()
                If .gblnCancel Then
                    Fncデータ取得実行 = False
                Else
                    Call subdtbData_To_dtbMain_Syori(14)
                End If
            End With

            '前年同月
            .CntFP.mcntFPintPbar(1) = 17
            .CntFP.cntsubFP_Disp(6)
            .CntFP.Refresh()

            sub集計明細_共通項目作成()
            With gFrm集計明細
                ' Steps 17 to 20 repeat selectors 75 to 78 on the single day W終了日付, with
                ' blnWhereFlag False, and merge under kind codes 21 to 24. These four are the only
                ' queries in the method that turn this flag off.
                .gPara基本(1).blnWhereFlag = False
                .gPara基本(1).lngFrom = W終了日付
                .gPara基本(1).lngTo = W終了日付

                .gPara基本(3).intGroup = 0
                .gPara基本(10).intGroup = 1
                .gPara取得(75).blnGetFlag = True

                '明細ワーク
                .gPara明細(1).blnGetFlag = True '本部コード
                .gPara明細(2).blnGetFlag = True '本部略称
                .gPara明細(3).blnGetFlag = True '本部名
                .gPara明細(6).blnGetFlag = True '当年売上額1
                .gPara明細(7).blnGetFlag = True '前年売上伝票数1
                .gPara明細(8).blnGetFlag = True '前年売上数量1
                .gPara明細(9).blnGetFlag = True '前年売上額1
                .gPara明細(10).blnGetFlag = True '当年売上伝票数2
                .gPara明細(11).blnGetFlag = True '当年売上数量2
                .gPara明細(12).blnGetFlag = True '当年売上額2
                .gPara明細(13).blnGetFlag = True '前年売上伝票数2
                .gPara明細(14).blnGetFlag = True '前年売上数量2
                .gPara明細(15).blnGetFlag = True '前年売上額2
                .gPara明細(16).blnGetFlag = True '年売上客数
                .gPara明細(17).blnGetFlag = True '部売上客数
                .gPara明細(19).blnGetFlag = True '編集区分
                .gPara明細(20).blnGetFlag = True '扱CDorMAX扱CD
                .gPara明細(21).blnGetFlag = True 'MINJAN
                .gPara明細(22).blnGetFlag = True 'MAXJAN

                .ShowDialog()
                If .gblnCancel Then
                    Fncデータ取得実行 = False
                Else
                    ' Kind code 21 separates this result from the step 13 result merged under 11,
                    ' although both use selector 75.
                    Call subdtbData_To_dtbMain_Syori(21)
                End If
            End With

            '前年同週
            .CntFP.mcntFPintPbar(1) = 18
            .CntFP.cntsubFP_Disp(6)
            .CntFP.Refresh()

            sub集計明細_共通項目作成()
            With gFrm集計明細
                .gPara基本(1).blnWhereFlag = False
                .gPara基本(1).lngFrom = W終了日付
                .gPara基本(1).lngTo = W終了日付

                .gPara基本(3).intGroup = 0
                .gPara基本(10).intGroup = 1
                .gPara取得(76).blnGetFlag = True

                '明細ワーク
                .gPara明細(1).blnGetFlag = True '本部コード
                .gPara明細(2).blnGetFlag = True '本部略称
                .gPara明細(3).blnGetFlag = True '本部名
                .gPara明細(6).blnGetFlag = True '当年売上額1
                .gPara明細(7).blnGetFlag = True '前年売上伝票数1
                .gPara明細(8).blnGetFlag = True '前年売上数量1
                .gPara明細(9).blnGetFlag = True '前年売上額1
                .gPara明細(10).blnGetFlag = True '当年売上伝票数2
                .gPara明細(11).blnGetFlag = True '当年売上数量2
                .gPara明細(12).blnGetFlag = True '当年売上額2
                .gPara明細(13).blnGetFlag = True '前年売上伝票数2
                .gPara明細(14).blnGetFlag = True '前年売上数量2
                .gPara明細(15).blnGetFlag = True '前年売上額2
                .gPara明細(16).blnGetFlag = True '年売上客数
                .gPara明細(17).blnGetFlag = True '部売上客数
                .gPara明細(19).blnGetFlag = True '編集区分
                .gPara明細(20).blnGetFlag = True '扱CDorMAX扱CD
                .gPara明細(21).blnGetFlag = True 'MINJAN
                .gPara明細(22).blnGetFlag = True 'MAXJAN

                .ShowDialog()
                If .gblnCancel Then
                    Fncデータ取得実行 = False
                Else
                    ' Selector 76 with the where flag off, merged as kind code 22.
                    Call subdtbData_To_dtbMain_Syori(22)
                End If
            End With

            '前年同月
            .CntFP.mcntFPintPbar(1) = 19
            .CntFP.cntsubFP_Disp(6)
            .CntFP.Refresh()

            sub集計明細_共通項目作成()
            With gFrm集計明細
                .gPara基本(1).blnWhereFlag = False
                .gPara基本(1).lngFrom = W終了日付
                .gPara基本(1).lngTo = W終了日付

                .gPara基本(3).intGroup = 0
                .gPara基本(10).intGroup = 1
                .gPara取得(77).blnGetFlag = True

                '明細ワーク
                .gPara明細(1).blnGetFlag = True '本部コード
                .gPara明細(2).blnGetFlag = True '本部略称
                .gPara明細(3).blnGetFlag = True '本部名
                .gPara明細(6).blnGetFlag = True '当年売上額1
                .gPara明細(7).blnGetFlag = True '前年売上伝票数1
                .gPara明細(8).blnGetFlag = True '前年売上数量1
                .gPara明細(9).blnGetFlag = True '前年売上額1
                .gPara明細(10).blnGetFlag = True '当年売上伝票数2
                .gPara明細(11).blnGetFlag = True '当年売上数量2
                .gPara明細(12).blnGetFlag = True '当年売上額2
                .gPara明細(13).blnGetFlag = True '前年売上伝票数2
                .gPara明細(14).blnGetFlag = True '前年売上数量2
                .gPara明細(15).blnGetFlag = True '前年売上額2
                .gPara明細(16).blnGetFlag = True '年売上客数
                .gPara明細(17).blnGetFlag = True '部売上客数
                .gPara明細(19).blnGetFlag = True '編集区分
                .gPara明細(20).blnGetFlag = True '扱CDorMAX扱CD
                .gPara明細(21).blnGetFlag = True 'MINJAN
                .gPara明細(22).blnGetFlag = True 'MAXJAN

                .ShowDialog()
                If .gblnCancel Then
                    Fncデータ取得実行 = False
                Else
                    ' Selector 77 with the where flag off, merged as kind code 23.
                    Call subdtbData_To_dtbMain_Syori(23)
                End If
            End With

            '前年同期間
            .CntFP.mcntFPintPbar(1) = 20
            .CntFP.cntsubFP_Disp(6)
            .CntFP.Refresh()

            sub集計明細_共通項目作成()
            With gFrm集計明細
                .gPara基本(1).blnWhereFlag = False
                .gPara基本(1).lngFrom = W終了日付
                .gPara基本(1).lngTo = W終了日付

                .gPara基本(3).intGroup = 0
                .gPara基本(10).intGroup = 1
                .gPara取得(78).blnGetFlag = True

                '明細ワーク
                .gPara明細(1).blnGetFlag = True '本部コード
                .gPara明細(2).blnGetFlag = True '本部略称
                .gPara明細(3).blnGetFlag = True '本部名
                .gPara明細(6).blnGetFlag = True '当年売上額1
                .gPara明細(7).blnGetFlag = True '前年売上伝票数1
                .gPara明細(8).blnGetFlag = True '前年売上数量1
                .gPara明細(9).blnGetFlag = True '前年売上額1
                .gPara明細(10).blnGetFlag = True '当年売上伝票数2
                .gPara明細(11).blnGetFlag = True '当年売上数量2
                .gPara明細(12).blnGetFlag = True '当年売上額2
                .gPara明細(13).blnGetFlag = True '前年売上伝票数2
                .gPara明細(14).blnGetFlag = True '前年売上数量2
                .gPara明細(15).blnGetFlag = True '前年売上額2
                .gPara明細(16).blnGetFlag = True '年売上客数
                .gPara明細(17).blnGetFlag = True '部売上客数
                .gPara明細(19).blnGetFlag = True '編集区分
                .gPara明細(20).blnGetFlag = True '扱CDorMAX扱CD
                .gPara明細(21).blnGetFlag = True 'MINJAN
                .gPara明細(22).blnGetFlag = True 'MAXJAN

                .ShowDialog()
                If .gblnCancel Then
                    Fncデータ取得実行 = False
                Else
                    ' Selector 78 with the where flag off, merged as kind code 24.
                    Call subdtbData_To_dtbMain_Syori(24)
                End If
            End With


            '前年同月
            If Fncデータ取得実行 = True Then

                ' Step 21 recomputes the range one year back and runs selector 73 again, merging
                ' the result under kind code 2. It runs only when nothing has been cancelled.
                .CntFP.mcntFPintPbar(1) = 21
                .CntFP.cntsubFP_Disp(6)
                .CntFP.Refresh()

                '前年の開始と終了
                Wdatnow = CDate(.txt日付From.Text)
                W前年Start = Wdatnow.AddYears(-1)
                Wdatnow = CDate(.txt日付From.Text)
                W前年End = Wdatnow.AddYears(-1)

                ' Replace receives a DateTime here, so the value is first turned into text in the
                ' current culture's short date format. A yyyy/MM/dd format gives yyyyMMdd; a
                ' culture with another order or separator would give a different number.
                gobj日付管理.mintStartDate = Replace(W前年Start, "/", "")   '開始日
                gobj日付管理.mintEndDate = Replace(W前年End, "/", "")     '終了日
                ' The date manager is rerun with the prior-year dates, and the Select Case below
                ' reads its boundary fields only after these calls.
                gobj日付管理.Fnc日付範囲取得()
                gobj日付管理.Fnc年月範囲取得()

                Select Case gintRbnFlag2
                    Case 1
                        ' Case 1 reads back the dates just stored in the manager, which gives a
                        ' single prior-year day.
                        W開始日付 = gobj日付管理.mintStartDate
                        W終了日付 = gobj日付管理.mintEndDate

                    Case 2
                        With gobj日付管理
                            W開始日付 = .mintStart週日付
                            W終了日付 = .mintEnd週日付
                        End With
                    Case 3
                        With gobj日付管理
                            W開始日付 = .mintStart月日付
                            W終了日付 = .mintEnd月日付
                        End With
                    Case 4
                        With gobj日付管理
                            W開始日付 = .mintStart４半日付
                            W終了日付 = .mintEnd４半日付
                        End With
                    Case 5
                        With gobj日付管理
                            W開始日付 = .mintStart年日付
                            W終了日付 = .mintEnd年日付
                        End With
                    Case 6
                        ' Case 6 shifts both the From and To entries back one year. This keeps the
                        ' free range the same length, except when a leap day is involved.
                        Wdatnow = CDate(.txt日付From.Text)
                        W前年Start = Wdatnow.AddYears(-1)

                        Wdatnow = CDate(.txt日付To.Text)
                        W前年End = Wdatnow.AddYears(-1)

                        ' CInt is enough for an eight-digit yyyyMMdd value, which stays below the
                        ' Int32 maximum. The result widens to Long on assignment.
                        W開始日付 = CInt(Replace(W前年Start, "/", ""))
                        W終了日付 = CInt(Replace(W前年End, "/", ""))

                End Select

                'ラジオボタンで選択された日付範囲 前年
                glngDate_ZS = W開始日付
                ' The prior-year range is stored in two pairs of globals, glngDate_ZS/ZE and
                ' glngDate_SZ/EZ, with the same values.
                glngDate_ZE = W終了日付

                'キャラクタ売上計算用
                glngDate_SZ = W開始日付
                glngDate_EZ = W終了日付


                ' When gintRbn3_type is 2, subZDate_get_Youbi is called and the range is then read
                ' back from glngDate_ZS and glngDate_ZE. Whatever that routine leaves in those
                ' globals is what the prior-year query uses, while glngDate_SZ and glngDate_EZ
                ' keep the values set just above.
                If gintRbn3_type = 2 Then
                    'Cの場合
                    Call subZDate_get_Youbi()
                    W開始日付 = glngDate_ZS
                    W終了日付 = glngDate_ZE
                End If

                sub集計明細_共通項目作成()
                With gFrm集計明細
                    .gPara基本(1).blnWhereFlag = True
                    .gPara基本(1).lngFrom = W開始日付
                    .gPara基本(1).lngTo = W終了日付

                    .gPara基本(3).intGroup = 0
                    .gPara基本(10).intGroup = 1
                    ' Same settings as the first pass, including selector 73 and the full detail
                    ' list; only the range is the prior-year one.
                    .gPara取得(73).blnGetFlag = True

                    '明細ワーク
                    .gPara明細(1).blnGetFlag = True '本部コード
                    .gPara明細(2).blnGetFlag = True '本部略称
                    .gPara明細(3).blnGetFlag = True '本部名
                    .gPara明細(4).blnGetFlag = True '当年売上伝票数1
                    .gPara明細(5).blnGetFlag = True '当年売上数量1
                    .gPara明細(6).blnGetFlag = True '当年売上額1
                    .gPara明細(7).blnGetFlag = True '前年売上伝票数1
                    .gPara明細(8).blnGetFlag = True '前年売上数量1
                    .gPara明細(9).blnGetFlag = True '前年売上額1
                    .gPara明細(10).blnGetFlag = True '当年売上伝票数2
                    .gPara明細(11).blnGetFlag = True '当年売上数量2
                    .gPara明細(12).blnGetFlag = True '当年売上額2
                    .gPara明細(13).blnGetFlag = True '前年売上伝票数2
                    .gPara明細(14).blnGetFlag = True '前年売上数量2
                    .gPara明細(15).blnGetFlag = True '前年売上額2
                    .gPara明細(16).blnGetFlag = True '年売上客数
                    .gPara明細(17).blnGetFlag = True '部売上客数
                    .gPara明細(19).blnGetFlag = True '編集区分
                    .gPara明細(20).blnGetFlag = True '扱CDorMAX扱CD
                    .gPara明細(21).blnGetFlag = True 'MINJAN
                    .gPara明細(22).blnGetFlag = True 'MAXJAN

                    .ShowDialog()
                    If .gblnCancel Then
                        Fncデータ取得実行 = False
                    Else
                        ' Kind code 2 is how the merge routine tells prior-year rows from the
                        ' current-year rows merged under 1.
                        Call subdtbData_To_dtbMain_Syori(2)
                    End If
                End With
            End If

            ' Sorting runs only when no pass was cancelled, so after a cancel gdtbMain stays in
            ' merge order.
            If Fncデータ取得実行 = True Then

                .CntFP.mcntFPintPbar(1) = 22
                .CntFP.cntsubFP_Disp(6)
                .CntFP.Refresh()

                ' DefaultView is used to read gdtbMain in sorted order. Clone copies the columns
                ' and constraints but no rows.
                wdtvWork = gdtbMain.DefaultView
                wdtbWork = gdtbMain.Clone

                '作業用DataTableにデータ転送し、店舗・商品順に並べる
                wdtvWork.Sort = Wstrソート条件
                ' ImportRow appends each row in view order, keeping its values and row state.
                For Each wdtrWork In wdtvWork
                    wdtbWork.ImportRow(wdtrWork.Row)
                Next
                ' The old table object is cleared before gdtbMain is pointed at the sorted copy.
                ' Any reference to the old object taken earlier therefore now sees an empty table.
                gdtbMain.Clear()
                gdtbMain = wdtbWork
            End If

            If Fncデータ取得実行 = True Then

                ' Step 23, the final step, matches the total set at the start. The message is
                ' cleared, and mode 5 shows the cleared text.
                .CntFP.mcntFPintPbar(1) = 23
                .CntFP.cntsubFP_Disp(6)
                .CntFP.mcntFPstrMsg = ""
                .CntFP.cntsubFP_Disp(5)
                .CntFP.Refresh()

                'データが一件もない時

                mdecRec_Cnt = gdtbMain.Rows.Count

                ' When there are zero rows, message 15 is shown and focus moves back to an input:
                ' the store From box if it is enabled, otherwise the date From box. The return
                ' value stays True in this case.
                If mdecRec_Cnt = 0 Then

                    With gobjCommDB
                        If .FncGET_MSG(15, 15) Then
                            MsgBox(.mstrMsg_1)
                        End If
                    End With

                    If .txt店舗From.Enabled = True Then
                        .txt店舗From.Focus()
                    Else
                        .txt日付From.Focus()
                    End If
                End If
            End If


            ' This runs on every path, cancelled or not. It resets the total to 0 and clears the
            ' message, which ends the progress display.
            .CntFP.mcntFPintPbar(0) = 0
            .CntFP.cntsubFP_Disp(6)
            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)
            .CntFP.Refresh()
        End With

    End Function


End Class
