' 範囲画面 (mFrmプリント範囲・cntFkeyPanel・自由選択): プログラムの Shown から開いた画面をテストが操作する各業務
Imports System.IO
Imports System.Runtime.ExceptionServices
Imports Frmプリント範囲

Public Class DialogTests

    ''' <summary>
    ''' This is a fixed file in the temp folder, overwritten by each call to データベース, so every test
    ''' starts from the same data.
    ''' </summary>
    Private Shared ReadOnly mstrDB As String = Path.Combine(Path.GetTempPath, "h2507mt_dialog_db.xml")

    '店舗 1・2 に 2026/12 の売上、担当者 42・43、季節 1・2 (商品はすべて季節 1)
    Private Shared Function データベース() As String
        ' There are two December 2026 sales: 1 piece in store 1 on the 1st and 5 in store 2 on the
        ' 3rd. The default 抽出 range therefore finds both stores and a 2020 range finds none. SNAME
        ' MAIN 3 has two company 1 seasons and one company 2 season.
        Dim ds As New DataSet("DB")
        表(ds, "TENPO", "CD NM$", {1, "本店"}, {2, "支店"})
        表(ds, "TANTO", "CD NM$", {42, "山田"}, {43, "佐藤"})
        表(ds, "BUMON", "CD NM$ DBNRI BUNRI", {101, "紳士", 1, 11})
        For Each t In {"DBNRI", "BUNRI", "SIIRE", "MAKER", "CLASS"}
            表(ds, t, "CD NM$", {1, t})
        Next
        表(ds, "SNAME", "KAISYA MAIN SUB NM$ VALUE1# VALUE2#", {1, 3, 1, "春", 0, 0}, {1, 3, 2, "秋", 0, 0}, {2, 3, 9, "他社", 0, 0})
        表(ds, "HINBAN", "KAISYA MAKER HINBAN$ NM$")
        表(ds, "MSG", "NO MSG$", {15, "該当なし"}, {17, "入力誤り"}, {37, "集計中"})
        表(ds, "SYOHN", "CD NAME$ HINBAN$ DBNRI BUNRI BUMON REPORT CLASS SIIRE MAKER COLONO SIZENO TANTO KISETU ITAKU",
           {1001, "シャツ", "H1", 1, 1, 101, 1, 1, 1, 1, 1, 1, 1, 1, 0})
        表(ds, "URIAGE", "DATE TENPO REGI DENNO SYOHN KOSU# URKEI# SORI# NEBIKI#",
           {20261201, 1, 1, 1, 1001, 1, 1000, 300, 0}, {20261203, 2, 1, 1, 1001, 5, 5000, 1500, 0})
        For Each t In {"SIRDATA", "IDODATA", "TANADATA"}
            表(ds, t, "DATE TENPO SYOHN KOSU# DKEI# UKEI#")
        Next
        表(ds, "YOSAN", "DATE TENPO KIND CD URKEI# SORI# ZAIKO#")
        ds.WriteXml(mstrDB, XmlWriteMode.WriteSchema)
        Return "Data Source=" & mstrDB
    End Function

    '次に f が表示されたら a で応える
    Private Shared Sub 答える(f As Form, a As Action)
        Dim h As EventHandler = Nothing
        h = Sub()
                ' Becoming hidden is ignored, and on the first showing the handler removes itself.
                ' So a answers one showing only, and a form opened twice must be armed twice, as
                ' J10 does inside its loop.
                If Not f.Visible Then Exit Sub
                RemoveHandler f.VisibleChanged, h
                後で(f, a)
            End Sub
        AddHandler f.VisibleChanged, h
    End Sub

    ''' <summary>起動し (準備の後) プログラムの Shown で範囲画面を開き、操作の後に閉じる。分析画面は開くたび F1 で戻る。</summary>
    Private Shared Sub 範囲画面(操作 As Action(Of mFrmプリント範囲), Optional 準備 As Action = Nothing)
        画面例外 = Nothing
        Dim frm = 起動()
        ' The temp database is connected after 起動 returns and before Shown runs, so the data the
        ' range screen extracts comes from データベース.
        gobjCommDB.mcnnMate.ConnectionString = データベース()
        gobjCommDB.mcnnMate.Open()
        ' 準備 runs after the connection is open and before Shown. This is where J2 sets the start
        ' argument and J11 changes item flags.
        If 準備 IsNot Nothing Then 準備()
        Dim dlg = gFrmプリント範囲, disp = gFrmDisp, blnGo As Boolean = False
        AddHandler disp.VisibleChanged, Sub()
                                            ' &H100 is the Windows key-down message (WM_KEYDOWN),
                                            ' so F1 is fed to PreProcessMessage as if typed.
                                            If disp.Visible Then 後で(disp, Sub() disp.PreProcessMessage(Message.Create(disp.Handle, &H100, New IntPtr(Keys.F1), IntPtr.Zero)))
                                        End Sub
        AddHandler dlg.VisibleChanged, Sub()
                                           ' blnGo lets 操作 run on the first showing of the dialog
                                           ' only; any later showing of it is left alone.
                                           If Not dlg.Visible OrElse blnGo Then Exit Sub
                                           blnGo = True
                                           後で(dlg, Sub()
                                                        操作(dlg)
                                                        ' A test that has already closed the dialog, as J9
                                                        ' does with the 終了 key, skips this step.
                                                        If dlg.Visible Then dlg.Close()
                                                    End Sub)
                                       End Sub
        呼出(frm, "FrmH2507MT_Shown", frm, EventArgs.Empty)
        ' ExceptionDispatchInfo rethrows the stored exception with its original stack trace, so an
        ' exception kept in 画面例外 during the run fails the test here.
        If 画面例外 IsNot Nothing Then ExceptionDispatchInfo.Capture(画面例外).Throw()
    End Sub

    '2026/12 を期間指定で抽出 (F12)
    Private Shared Sub 抽出(dlg As mFrmプリント範囲, Optional strFrom As String = "2026/12/01", Optional strTo As String = "2026/12/31")
        dlg.rbn2_6.Checked = True
        dlg.txt日付From.Text = strFrom
        dlg.txt日付To.Text = strTo
        dlg.subFkey_Press(C_F抽出)
    End Sub

    Private Shared Function 店舗() As String
        ' This gives the distinct store codes in gdtbMain, ascending and space-separated; the two
        ' December sales give 1 2.
        Return String.Join(" ", gdtbMain.AsEnumerable.Select(Function(r) CInt(r("TENPO"))).Distinct.OrderBy(Function(i) i))
    End Function

    <Fact>
    Public Sub J1_題名_ヘッダー_キー_定義の項目を表示する()
        Dim str As New List(Of String), bln As New List(Of Boolean)
        UI(Sub() 範囲画面(Sub(dlg)
                          ' str holds, in order: title, program line, info line, key 12 text, both
                          ' store boxes, From date and the second store combo item.
                          str.AddRange({dlg.Text, dlg.CntHP.lblPgm.Text, dlg.CntHP.lblInfo.Text, dlg.CntFP.lblKey(12).Text,
                                        dlg.txt店舗From.Text, dlg.txt店舗To.Text, dlg.txt日付From.Text, dlg.cbo店舗From.Items(1).ToString})
                          bln.AddRange({dlg.CntFP.lblKey(12).Enabled, dlg.CntFP.lblKey(13).Enabled, dlg.CntFP.lblKey(5).Enabled,
                                        dlg.txt店舗From.Visible, dlg.txt大分類From.Visible, dlg.rbn2_6.Checked, dlg.txt日付To.Visible, dlg.gbox_rbn_3.Visible, dlg.Fkey(16)})
                      End Sub))
        Assert.Equal("商品売上在庫詳細分析", str(0))
        Assert.StartsWith("H2507MT  Ver ", str(1))
        Assert.Contains("担当者:00042", str(2))
        Assert.Equal("F12" & vbCrLf & "抽出", str(3))
        ' The store range defaults to 0 through 99999 and the date to today. Combo items read as
        ' code, space, name.
        Assert.Equal({"0", "99999", Format(Today, "yyyy/MM/dd"), "2 支店"}, str.Skip(4))
        '抽出・担当者は使用可、分析キーは抽出まで使用不可。大分類は定義で非表示。引数なしは期間指定で日付の To も出る
        Assert.Equal({True, True, False, True, False, True, True, True, False}, bln)
    End Sub

    <Fact>
    Public Sub J2_起動引数3は月次()
        Dim bln() As Boolean = Nothing
        ' 準備 sets the first command argument to 3 before Shown. Unlike J1, monthly mode is then
        ' selected and the To date is hidden.
        UI(Sub() 範囲画面(Sub(dlg) bln = {dlg.rbn2_3.Checked, dlg.rbn2_6.Checked, dlg.txt日付To.Visible},
                      Sub() gudtCommandData(1).mstrConnand = "3"))
        Assert.Equal({True, False, False}, bln)
    End Sub

    <Fact>
    Public Sub J3_入力誤りは17を出し何もしない()
        ' intRows starts at -1 so that a 0 proves the row count was actually read.
        Dim strMsg As String = "", blnErr As Boolean, intRows As Integer = -1, blnFocus As Boolean
        UI(Sub() 範囲画面(Sub(dlg)
                          ' From 500 above To 100 is an inverted range. It must give message 17,
                          ' set mblnERR_On, return focus to the From box and extract nothing.
                          dlg.txt店舗From.Text = "500"
                          dlg.txt店舗To.Text = "100"
                          dlg.subFkey_Press(C_F抽出)
                          strMsg = dlg.CntFP.lblMsg.Text
                          blnErr = dlg.mblnERR_On
                          blnFocus = dlg.txt店舗From.Focused
                          intRows = gdtbMain.Rows.Count
                      End Sub))
        Assert.Equal("入力誤り", strMsg)
        Assert.True(blnErr)
        Assert.True(blnFocus)
        Assert.Equal(0, intRows)
    End Sub

    <Fact>
    Public Sub J3_該当データが無ければ15()
        Dim strMsg As String = Nothing, blnLock As Boolean
        UI(Sub()
               応答(Function(f)
                      ' Only the message box is answered; any other form makes the handler return
                      ' False.
                      If f.GetType.Name <> "MessageBoxForm" Then Return False
                      strMsg = 値(f, "msgbox_text")
                      f.Close()
                      Return True
                  End Function)
               範囲画面(Sub(dlg)
                        抽出(dlg, "2020/01/01", "2020/01/31")
                        ' January 2020 has no sales, so message 15 appears and the inputs stay
                        ' enabled for another try.
                        blnLock = dlg.txt店舗From.Enabled
                    End Sub)
           End Sub)
        Assert.Equal("該当なし", strMsg)
        Assert.True(blnLock)
    End Sub

    <Fact>
    Public Sub J3_正しい範囲で抽出し入力を固定する_J8_中止で戻す()
        Dim strTenpo As String = "", blnA() As Boolean = Nothing, blnB() As Boolean = Nothing
        UI(Sub() 範囲画面(Sub(dlg)
                          抽出(dlg)
                          strTenpo = 店舗()
                          ' After a successful 抽出 the inputs lock, key 5 becomes usable and 抽出
                          ' itself is disabled. 中止 reverses each of these and also turns key 16
                          ' off.
                          blnA = {dlg.txt店舗From.Enabled, dlg.Fkey(5), dlg.Fkey(C_F抽出), dlg.CntFP.lblKey(5).Enabled}
                          dlg.subFkey_Press(C_F中止)
                          blnB = {dlg.txt店舗From.Enabled, dlg.Fkey(5), dlg.Fkey(C_F抽出), dlg.CntFP.lblKey(5).Enabled, dlg.Fkey(16)}
                      End Sub))
        Assert.Equal("1 2", strTenpo)
        Assert.Equal({False, True, False, True}, blnA)
        Assert.Equal({True, False, True, False, False}, blnB)
    End Sub

    <Fact>
    Public Sub J10_担当者変更_登録済みは採用し未登録は断る_J9_終了で渡す()
        Dim str As New List(Of String), lng As New List(Of Long), blnClosed As Boolean
        Dim strFile = Path.Combine(INIフォルダー, "共通設定.xml"), bytOrg = File.ReadAllBytes(strFile)
        Try
            UI(Sub() 範囲画面(Sub(dlg)
                          ' 43 is 佐藤 in TANTO; 999 is not in the table.
                          For Each strCd In {"43", "999"}
                              答える(dlg.gFrm担当者入力, Sub()
                                                       dlg.gFrm担当者入力.txt担当者.Text = strCd
                                                       dlg.gFrm担当者入力.btnOK.PerformClick()
                                                   End Sub)
                              dlg.subFkey_Press(C_F担当)
                              str.AddRange({dlg.CntHP.mcntHP_NAME(8), dlg.CntFP.lblMsg.Text})
                              lng.Add(dlg.glngIni担当者)
                          Next
                          ' The dialog's own glngIni担当者 is 43 after both presses, since the
                          ' refused 999 leaves it unchanged. The program's global stays 42 until
                          ' 終了 and is 43 after it.
                          lng.Add(glngIni担当者)
                          dlg.subFkey_Press(C_F終了)
                          blnClosed = Not dlg.Visible
                          lng.Add(glngIni担当者)
                      End Sub))
        Finally
            File.WriteAllBytes(strFile, bytOrg)
        End Try
        Assert.Equal({"00043", "担当者を 佐藤 に変更しました。", "00043", "担当者コード 999 は登録されていません。"}, str)
        '画面の担当者は終了 (キー 1) でプログラムへ渡る
        Assert.Equal({43L, 43L, 42L, 43L}, lng)
        Assert.True(blnClosed)
    End Sub

    <Fact>
    Public Sub J11_自由選択で選んだ店舗と季節だけを抽出する()
        Dim strTenpo As String = "", strBtn As String = "", intMax() As Integer = Nothing
        UI(Sub() 範囲画面(Sub(dlg)
                          '季節の一覧はフォーカスが来た時 (Got 105) に SNAME 3 (会社 1) から作られる
                          intMax = {dlg.gFrm季節選択.mintKisetu_Max, 0}
                          dlg.btn季節選択.Focus()
                          intMax(1) = dlg.gFrm季節選択.mintKisetu_Max
                          For Each f As mFrm自由選択 In {dlg.gFrm店舗選択, dlg.gFrm季節選択}
                              Dim frm = f
                              答える(frm, Sub()
                                            ' Item 1 is ticked in the store list and item 0 in the
                                            ' season list before OK. The single product has season
                                            ' 1, and the expected result is store 2 alone.
                                            frm.lst選択.SetItemChecked(If(frm Is dlg.gFrm店舗選択, 1, 0), True)
                                            frm.btnOK.PerformClick()
                                        End Sub)
                          Next
                          dlg.btn店舗選択.PerformClick()
                          dlg.btn季節選択.PerformClick()
                          ' The button caption reports how many items were chosen, here 選択(1).
                          strBtn = dlg.btn店舗選択.Text
                          抽出(dlg)
                          strTenpo = 店舗()
                      End Sub,
                      Sub()
                          gudt項目Data(C_店舗).mintFlag = 10
                          gudt項目Data(C_季節).mintFlag = 10
                      End Sub))
        Assert.Equal({0, 2}, intMax)
        Assert.Equal("選択(1)", strBtn)
        Assert.Equal("2", strTenpo)
    End Sub

End Class
