' Checks and records the print-range choices made on the shared gFrmプリント範囲 form, and turns that
' form's range inputs on or off as a block. The check reads the form's error flag first. When the
' flag is set, it shows message 17 in the CntFP control and returns False. Otherwise it turns the
' checked option buttons of two groups into numbers 1 to 6, stored in gintRbnFlag2/gintRbn2_type
' and gintRbnFlag3/gintRbn3_type. The lock and unlock routines set Enabled on the same list of
' controls, to False and True respectively.
Option Strict Off
Option Explicit On

Partial Public Class mFrmH2507MT
    Inherits System.Windows.Forms.Form

#Region " 実行条件チェック "
    '**********************************************************************************
    '   処 理 名 実行条件チェック
    '   関 数 名 Private Function fnc実行条件チェック
    '   構    文  Private Function fnc実行条件チェック( _
    '                              ) As Boolean
    '       引数      なし
    '       機能      実行条件で問題がある場合、エラーメッセージの表示
    '   戻り値
    '       True    :   Nomal End
    '       False   :   error End
    '   備 考
    '**********************************************************************************
    Private Function fnc実行条件チェック() As Boolean

        ' Success is the default. Only the error branch below clears it, so the branch that copies
        ' the radio values always returns True.
        fnc実行条件チェック = True

        ' All reads and writes go to the shared gFrmプリント範囲 instance, not to this form, so the
        ' state checked here is whatever that form last held.
        With gFrmプリント範囲
            'エラーありの場合
            If .mblnERR_On = True Then
                'プリント範囲画面
                With gobjCommDB
                    ' Message 17 is passed as both arguments. When the lookup returns False
                    ' nothing is copied, and the CntFP control keeps its earlier message text,
                    ' which is still shown below.
                    If Not .FncGET_MSG(17, 17) Then
                    Else
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                ' The display is requested with mode 5 whether or not the message lookup
                ' succeeded.
                .CntFP.cntsubFP_Disp(5)
                ' False tells the caller that the run conditions failed and that no radio
                ' selections were recorded.
                fnc実行条件チェック = False
            Else
                ' The ElseIf chain takes the first checked button: rbn2_1 checked gives 1, and
                ' rbn2_4 checked gives 4. If none of rbn2_1 to rbn2_6 is checked, for example when
                ' rbn2_7 or rbn2_8 is, gintRbnFlag2 is not assigned and its earlier value is
                ' copied into gintRbn2_type.
                If .rbn2_1.Checked Then
                    '店舗範囲
                    gintRbnFlag2 = 1
                ElseIf .rbn2_2.Checked Then
                    '年月範囲
                    gintRbnFlag2 = 2
                ElseIf .rbn2_3.Checked Then
                    '日付範囲
                    gintRbnFlag2 = 3
                ElseIf .rbn2_4.Checked Then
                    '分類範囲
                    gintRbnFlag2 = 4
                ElseIf .rbn2_5.Checked Then
                    '商品範囲
                    gintRbnFlag2 = 5
                ElseIf .rbn2_6.Checked Then
                    '品番範囲
                    gintRbnFlag2 = 6
                End If
                '選択パラメータセット
                gintRbn2_type = gintRbnFlag2
                ' The second group works the same way on its own: rbn3_3 checked puts 3 in both
                ' gintRbnFlag3 and gintRbn3_type. When none of rbn3_1 to rbn3_6 is checked, the
                ' earlier value carries over.
                If .rbn3_1.Checked Then
                    '部門範囲
                    gintRbnFlag3 = 1
                ElseIf .rbn3_2.Checked Then
                    '仕入先範囲
                    gintRbnFlag3 = 2
                ElseIf .rbn3_3.Checked Then
                    'メーカー範囲
                    gintRbnFlag3 = 3
                ElseIf .rbn3_4.Checked Then
                    'クラス範囲
                    gintRbnFlag3 = 4
                ElseIf .rbn3_5.Checked Then
                    'レポート範囲
                    gintRbnFlag3 = 5
                ElseIf .rbn3_6.Checked Then
                    '季節範囲
                    gintRbnFlag3 = 6
                End If
                '選択パラメータセット
                gintRbn3_type = gintRbnFlag3
            End If
        End With
    End Function
#End Region

#Region "コントロールロック"
    '********************************************************************************
    '*処 理 名:コントロールロック
    '*関 数 名:SubFrom_Lock
    '*機能説明:コントロールを使用不可
    '*引    数:
    '*戻 り 値:
    '*機能詳細:
    '*備    考:
    '********************************************************************************
    Private Sub SubFrom_Lock()
        ' Disables every range input on the shared print-range form: the selection group box, the
        ' eight rbn2 buttons, each From/To text box and combo box pair, and the gbox_rbn_3 group
        ' box.
        With gFrmプリント範囲
            '範囲選択
            .gbox_rbn_1.Enabled = False
            .rbn2_1.Enabled = False
            .rbn2_2.Enabled = False
            .rbn2_3.Enabled = False
            .rbn2_4.Enabled = False
            .rbn2_5.Enabled = False
            .rbn2_6.Enabled = False
            ' rbn2_7 and rbn2_8 are disabled here too, although the check routine above never maps
            ' them to a flag value.
            .rbn2_7.Enabled = False
            .rbn2_8.Enabled = False
            '店舗
            .txt店舗From.Enabled = False
            .txt店舗To.Enabled = False
            .cbo店舗From.Enabled = False
            .cbo店舗To.Enabled = False
            '年月度
            .txt年月From.Enabled = False
            .txt年月To.Enabled = False
            .cbo年月From.Enabled = False
            .cbo年月To.Enabled = False
            '日付
            .txt日付From.Enabled = False
            .txt日付To.Enabled = False
            .cbo日付From.Enabled = False
            .cbo日付To.Enabled = False
            '分類
            .txt分類From.Enabled = False
            .txt分類To.Enabled = False
            .cbo分類From.Enabled = False
            .cbo分類To.Enabled = False
            '部門
            .txt部門From.Enabled = False
            .txt部門To.Enabled = False
            .cbo部門From.Enabled = False
            .cbo部門To.Enabled = False
            '仕入先
            .txt仕入先From.Enabled = False
            .txt仕入先To.Enabled = False
            .cbo仕入先from.Enabled = False
            .cbo仕入先To.Enabled = False
            'メーカー
            .txtメーカーFrom.Enabled = False
            .txtメーカーTo.Enabled = False
            .cboメーカーFrom.Enabled = False
            .cboメーカーTo.Enabled = False
            'クラス
            .txtクラスFrom.Enabled = False
            .txtクラスTo.Enabled = False
            .cboクラスFrom.Enabled = False
            .cboクラスTo.Enabled = False
            'レポート
            .txtレポートFrom.Enabled = False
            ' The レポート range has only the two text boxes, so there are no combo boxes to change
            ' for it.
            .txtレポートTo.Enabled = False
            '商品
            .txt商品From.Enabled = False
            .txt商品To.Enabled = False
            .Cbo商品From.Enabled = False
            .cbo商品To.Enabled = False
            '品番
            .txt品番From.Enabled = False
            .txt品番to.Enabled = False
            .cbo品番From.Enabled = False
            .cbo品番To.Enabled = False
            '季節
            .txt季節From.Enabled = False
            .txt季節To.Enabled = False
            .cbo季節From.Enabled = False
            .cbo季節To.Enabled = False
            '集計
            .gbox_rbn_3.Enabled = False
        End With

    End Sub
    ''' <summary>
    ''' Undoes SubFrom_Lock by setting Enabled to True on the same controls in the same order. The
    ''' two lists must stay identical, or a control could be left disabled after unlocking.
    ''' </summary>
    Private Sub SubFrom_UnLock()
        With gFrmプリント範囲
            '範囲選択
            .gbox_rbn_1.Enabled = True
            .rbn2_1.Enabled = True
            .rbn2_2.Enabled = True
            .rbn2_3.Enabled = True
            .rbn2_4.Enabled = True
            .rbn2_5.Enabled = True
            .rbn2_6.Enabled = True
            .rbn2_7.Enabled = True
            .rbn2_8.Enabled = True
            '店舗
            .txt店舗From.Enabled = True
            .txt店舗To.Enabled = True
            .cbo店舗From.Enabled = True
            .cbo店舗To.Enabled = True
            '年月度
            .txt年月From.Enabled = True
            .txt年月To.Enabled = True
            .cbo年月From.Enabled = True
            .cbo年月To.Enabled = True
            '日付
            .txt日付From.Enabled = True
            .txt日付To.Enabled = True
            .cbo日付From.Enabled = True
            .cbo日付To.Enabled = True
            '分類
            .txt分類From.Enabled = True
            .txt分類To.Enabled = True
            .cbo分類From.Enabled = True
            .cbo分類To.Enabled = True
            '部門
            .txt部門From.Enabled = True
            .txt部門To.Enabled = True
            .cbo部門From.Enabled = True
            .cbo部門To.Enabled = True
            '仕入先
            .txt仕入先From.Enabled = True
            .txt仕入先To.Enabled = True
            ' The lower-case "from" in cbo仕入先from matches the name used in SubFrom_Lock, so both
            ' routines reach the same control.
            .cbo仕入先from.Enabled = True
            .cbo仕入先To.Enabled = True
            'メーカー
            .txtメーカーFrom.Enabled = True
            .txtメーカーTo.Enabled = True
            .cboメーカーFrom.Enabled = True
            .cboメーカーTo.Enabled = True
            'クラス
            .txtクラスFrom.Enabled = True
            .txtクラスTo.Enabled = True
            .cboクラスFrom.Enabled = True
            .cboクラスTo.Enabled = True
            'レポート
            .txtレポートFrom.Enabled = True
            .txtレポートTo.Enabled = True
            '商品
            .txt商品From.Enabled = True
            .txt商品To.Enabled = True
            .Cbo商品From.Enabled = True
            .cbo商品To.Enabled = True
            '品番
            .txt品番From.Enabled = True
            .txt品番to.Enabled = True
            .cbo品番From.Enabled = True
            .cbo品番To.Enabled = True
            '季節
            .txt季節From.Enabled = True
            .txt季節To.Enabled = True
            .cbo季節From.Enabled = True
            .cbo季節To.Enabled = True
            '集計
            .gbox_rbn_3.Enabled = True
        End With

    End Sub
#End Region

End Class
