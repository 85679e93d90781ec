' 分析画面 (FrmH2507MT_Disp・FrmH2507MT_Next と GcMultiRow): 範囲画面からの抽出を通した各業務と、画面が頼る規則
Imports System.Runtime.ExceptionServices
Imports GrapeCity.Win.MultiRow

Public Class DispTests

    ''' <summary>
    ''' The XML database file lives in the temp folder and is rewritten each time データベース is called,
    ''' so every run of 分析 starts from the same rows.
    ''' </summary>
    Private Shared ReadOnly mstrDB As String = IO.Path.Combine(IO.Path.GetTempPath, "h2507mt_disp_db.xml")

    '店舗 1 本店 (部門 101 に 1000、102 に 3000)、店舗 2 支店 (101 に 5000)。店舗 1 の店舗予算 8000
    Private Shared Function データベース() As String
        ' Each call to 表 adds one table: the suffix on each column name picks its type, and each
        ' row array gives values in column order.
        Dim ds As New DataSet("DB")
        表(ds, "TENPO", "CD NM$", {1, "本店"}, {2, "支店"})
        表(ds, "DBNRI", "CD NM$", {1, "衣料"}, {2, "服飾"})
        表(ds, "BUNRI", "CD NM$", {11, "上衣"}, {21, "下衣"})
        表(ds, "BUMON", "CD NM$ DBNRI BUNRI", {101, "紳士", 1, 11}, {102, "婦人", 2, 21})
        ' Supplier, maker, class and staff masters each get one record with code 1, the code both
        ' products below use.
        For Each t In {"SIIRE", "MAKER", "CLASS", "TANTO"}
            表(ds, t, "CD NM$", {1, t})
        Next
        表(ds, "SNAME", "KAISYA MAIN SUB NM$ VALUE1# VALUE2#", {1, 8, 1, "レッド", 0, 0}, {1, 6, 1, "M", 0, 0}, {1, 3, 1, "春", 0, 0})
        表(ds, "HINBAN", "KAISYA MAKER HINBAN$ NM$", {1, 1, "H1", "品番一"})
        表(ds, "MSG", "NO MSG$", {15, "該当なし"}, {17, "入力誤り"}, {37, "集計中"}, {90, "定義誤り"})
        表(ds, "SYOHN", "CD NAME$ HINBAN$ DBNRI BUNRI BUMON REPORT CLASS SIIRE MAKER COLONO SIZENO TANTO KISETU ITAKU",
           {1001, "シャツ", "H1", 1, 11, 101, 1, 1, 1, 1, 1, 1, 1, 1, 0}, {1002, "パンツ", "H1", 2, 21, 102, 1, 1, 1, 1, 1, 1, 1, 1, 0})
        表(ds, "URIAGE", "DATE TENPO REGI DENNO SYOHN KOSU# URKEI# SORI# NEBIKI#",
           {20261201, 1, 1, 1, 1001, 1, 1000, 300, 0}, {20261202, 1, 1, 2, 1002, 2, 3000, 900, 0}, {20261203, 2, 1, 1, 1001, 5, 5000, 1500, 0})
        ' Purchase, transfer and stock-take tables get columns but no rows, so these tests carry
        ' no purchase, transfer or stock-take figures.
        For Each t In {"SIRDATA", "IDODATA", "TANADATA"}
            表(ds, t, "DATE TENPO SYOHN KOSU# DKEI# UKEI#")
        Next
        表(ds, "YOSAN", "DATE TENPO KIND CD URKEI# SORI# ZAIKO#", {20261201, 1, 1, 1, 8000, 2000, 0})
        ' WriteSchema stores the column types in the file, so Long, Decimal and String columns
        ' keep their types when the data is read back.
        ds.WriteXml(mstrDB, XmlWriteMode.WriteSchema)
        Return "Data Source=" & mstrDB
    End Function

    ''' <summary>
    ''' 起動して範囲画面で 2026/12 を抽出 (F12) し、分析画面を開く。分析画面は表示のたびに 操作 の次の一つを受け
    ''' (尽きたら F1)、範囲画面は分析が終わると 後処理 を行ってから閉じる。準備 は Load の後に行う。
    ''' </summary>
    Private Shared Sub 分析(操作() As Action(Of FrmH2507MT_Disp), Optional 後処理 As Action(Of Frmプリント範囲.mFrmプリント範囲) = Nothing, Optional 準備 As Action(Of mFrmH2507MT) = Nothing)
        画面例外 = Nothing
        ' 起動 resets shared state and runs Load, so 準備 sees freshly loaded settings and can change
        ' them before the range screen is driven.
        Dim frm = 起動()
        If 準備 IsNot Nothing Then 準備(frm)
        ' The database is written and opened only after 準備 has run, on the connection object that
        ' 起動 left in place.
        gobjCommDB.mcnnMate.ConnectionString = データベース()
        gobjCommDB.mcnnMate.Open()
        ' Each time the analysis screen becomes visible, the next queued step runs on it. Once the
        ' queue is empty, F1 is sent instead, so a test ends even if it queues fewer steps than
        ' screens are shown.
        Dim q As New Queue(Of Action(Of FrmH2507MT_Disp))(操作)
        Dim disp = gFrmDisp, dlg = gFrmプリント範囲, blnGo As Boolean = False
        AddHandler disp.VisibleChanged, Sub()
                                            ' Only the change to visible counts. 後で defers the
                                            ' step until the form's message loop is running, so
                                            ' keys are sent after the form is fully shown.
                                            If disp.Visible Then 後で(disp, Sub() If q.Count > 0 Then q.Dequeue().Invoke(disp) Else キー(disp, Keys.F1))
                                        End Sub
        AddHandler dlg.VisibleChanged, Sub()
                                           ' blnGo makes the range screen drive the extraction
                                           ' only on its first showing. Hiding is ignored.
                                           If Not dlg.Visible OrElse blnGo Then Exit Sub
                                           blnGo = True
                                           後で(dlg, Sub()
                                                        dlg.rbn2_6.Checked = True
                                                        dlg.txt日付From.Text = "2026/12/01"
                                                        dlg.txt日付To.Text = "2026/12/31"
                                                        ' The extraction runs first. 後処理 comes only after
                                                        ' this call returns, which is why J7 can read the
                                                        ' line counter that F1 left and then press further
                                                        ' keys.
                                                        dlg.subFkey_Press(C_F抽出)
                                                        If 後処理 IsNot Nothing Then 後処理(dlg)
                                                        dlg.Close()
                                                    End Sub)
                                       End Sub
        呼出(frm, "FrmH2507MT_Shown", frm, EventArgs.Empty)
        ' An exception from a deferred step was stored by 後で, which also closed its form. It is
        ' rethrown here with its original stack, so the test fails on the real cause.
        If 画面例外 IsNot Nothing Then ExceptionDispatchInfo.Capture(画面例外).Throw()
    End Sub

    'キーボードのキーを画面に送る
    Private Shared Sub キー(f As Form, k As Keys)
        ' Builds a key-down message for the form's window with the key code as wParam. It goes
        ' through PreProcessMessage, the path Windows Forms uses for command and dialog keys, so
        ' the window does not need focus.
        Dim m = Message.Create(f.Handle, &H100, New IntPtr(CInt(k)), IntPtr.Zero)
        f.PreProcessMessage(m)
    End Sub

    Private Shared Function 部品(f As Form, strName As String) As Control
        ' Searches child controls at any depth. If no control has the name, indexing the empty
        ' result throws instead of returning Nothing.
        Return f.Controls.Find(strName, True)(0)
    End Function

    Private Shared Function グリッド(f As Form) As GcMultiRow
        Return DirectCast(部品(f, "GcMultiRow1"), GcMultiRow)
    End Function

    '表示中のレコードのキー (合計行は 計) を表示順に
    Private Shared Function キー列(f As Form) As String
        ' Rows come from the grid's bound DataView, so they follow its current sort. A row whose
        ' TOTAL is 1 prints as 計: two stores and a total give "1 2 計".
        Return String.Join(" ", DirectCast(グリッド(f).DataSource, DataView).Cast(Of DataRowView).Select(Function(r) If(CInt(r("TOTAL")) = 1, "計", r("KEY").ToString)))
    End Function

    '次の分析項目画面が開いたら strName を選ぶ (Nothing なら取消)。一覧は lst に入る
    Private Shared Sub 次(strName As String, Optional lst As List(Of String) = Nothing)
        ' The handler is declared before it is assigned so that the lambda can remove itself. It
        ' answers only the next showing of gfrmNext, so it must be armed before the key that opens
        ' that screen.
        Dim h As EventHandler = Nothing
        h = Sub()
                If Not gfrmNext.Visible Then Exit Sub
                RemoveHandler gfrmNext.VisibleChanged, h
                後で(gfrmNext, Sub()
                                 Dim lstMode = DirectCast(部品(gfrmNext, "lstMode"), ListBox)
                                 If lst IsNot Nothing Then lst.AddRange(lstMode.Items.Cast(Of String))
                                 ' With strName Nothing the selection is cleared, and Cancel is
                                 ' pressed instead of OK.
                                 lstMode.SelectedItem = strName
                                 DirectCast(部品(gfrmNext, If(strName Is Nothing, "btnCancel", "btnOK")), Button).PerformClick()
                             End Sub)
            End Sub
        AddHandler gfrmNext.VisibleChanged, h
    End Sub

    '現在レコードを決めて F12 で次の分析へ
    Private Shared Sub 分析へ(f As Form, intRow As Integer, strName As String)
        グリッド(f).CurrentRowIndex = intRow
        次(strName)
        キー(f, Keys.F12)
    End Sub

    ''' <summary>
    ''' At the store stage, store 1 sells 1000 + 3000 = 4000 and store 2 sells 5000. The total row
    ''' of 9000 comes last.
    ''' </summary>
    <Fact>
    Public Sub J4_店舗ごとに一行_合計行は最後()
        Dim strKeys As String = "", strTitle As String = "", decUri() As Decimal = Nothing, strHi As String = ""
        UI(Sub() 分析({Sub(f)
                          strKeys = キー列(f)
                          strTitle = 部品(f, "lblTitle").Text
                          Dim dtv = DirectCast(グリッド(f).DataSource, DataView)
                          decUri = dtv.Cast(Of DataRowView).Select(Function(r) CDec(r("URKEI"))).ToArray
                          ' URKEI_HIS of store 1 is its share of the total: 4000 / 9000 = 0.4444,
                          ' shown as 44.44%.
                          strHi = dtv(0)("URKEI_HIS").ToString
                          キー(f, Keys.F1)
                      End Sub}))
        Assert.Equal("1 2 計", strKeys)
        Assert.Equal({4000D, 5000D, 9000D}, decUri)
        Assert.Equal("44.44%", strHi)
        Assert.Contains("【店舗】", strTitle)
        Assert.Contains("2026/12/01 ～ 2026/12/31", strTitle)
    End Sub

    ''' <summary>
    ''' Drilling from store 1's row fixes the store, so department 101 shows only its 1000 from
    ''' store 1. Drilling from the total row (index 2) leaves the department open, so the supplier
    ''' stage lists supplier 1 over both departments with the label 部門 ALL.
    ''' </summary>
    <Fact>
    Public Sub J5_レコードと合計行から掘り下げる()
        Dim strKeys2 As String = "", strCond2 As String = "", strKeys3 As String = "", strCond3 As String = "", decUri As Decimal
        UI(Sub() 分析({Sub(f) 分析へ(f, 0, "部門"),
                      Sub(f)
                          strKeys2 = キー列(f)
                          strCond2 = 部品(f, "lblTenpo").Text & " " & 部品(f, "lblTenpoCD").Text & " " & 部品(f, "lblTenpoNm").Text
                          decUri = CDec(DirectCast(グリッド(f).DataSource, DataView)(0)("URKEI"))
                          分析へ(f, 2, "仕入")
                      End Sub,
                      Sub(f)
                          strKeys3 = キー列(f)
                          strCond3 = 部品(f, "lblDbnri").Text & " " & 部品(f, "lblDbnriCD").Text
                          キー(f, Keys.F1)
                      End Sub}))
        Assert.Equal("101 102 計", strKeys2)
        Assert.Equal(1000D, decUri)
        Assert.Equal("店舗 1 本店", strCond2)
        Assert.Equal("1 計", strKeys3)
        Assert.Equal("部門 ALL", strCond3)
    End Sub

    <Fact>
    Public Sub J6_戻ると前の段階のレコード()
        Dim intOut1 As Integer, blnVisible1 As Boolean, strKeys3 As String = "", intLine3 As Integer
        UI(Sub() 分析({Sub(f)
                          'F3 は１段階目では効かない
                          キー(f, Keys.F3)
                          intOut1 = f.mintOutMode : blnVisible1 = f.Visible
                          分析へ(f, 1, "部門")
                      End Sub,
                      Sub(f) キー(f, Keys.F3),
                      Sub(f)
                          strKeys3 = キー列(f)
                          intLine3 = gintBunseki_Line
                          キー(f, Keys.F1)
                      End Sub}))
        Assert.Equal(99, intOut1)
        Assert.True(blnVisible1)
        Assert.Equal("1 2 計", strKeys3)
        Assert.Equal(1, intLine3)
    End Sub

    ''' <summary>
    ''' The first analysis is closed at once with F1. 後処理 then sees the line counter back at 0,
    ''' presses the mode key so the analysis starts at 部門, and then presses the shift-F12 position,
    ''' which 準備 pointed at the 予備 type.
    ''' </summary>
    <Fact>
    Public Sub J7_終了で範囲画面へ_モードキーで部門から_予備の種別は全件で一レコード()
        Dim intLine As Integer = -1, intMode As Integer, strKeys As String = "", strKeys15 As String = "", decUri() As Decimal = Nothing, lst As New List(Of String)
        UI(Sub() 分析({Sub(f) キー(f, Keys.F1),
                      Sub(f)
                          intMode = gintINMode
                          strKeys = キー列(f)
                          '分析を終えた後も位置 16 の種別を次の分析項目に出す
                          次(Nothing, lst)
                          キー(f, Keys.F12)
                          キー(f, Keys.F1)
                      End Sub,
                      Sub(f)
                          strKeys15 = キー列(f)
                          ' Under the 予備 type, all sales fall into one record keyed 0, so that
                          ' record and the total both show sales of 9000 and KYAKU of 3.
                          decUri = DirectCast(グリッド(f).DataSource, DataView).Cast(Of DataRowView).SelectMany(Function(r) {CDec(r("URKEI")), CDec(r("KYAKU"))}).ToArray
                          キー(f, Keys.F1)
                      End Sub},
                     Sub(dlg)
                         intLine = gintBunseki_Line
                         dlg.subFkey_Press(6)
                         'shift F12 (位置 16)
                         dlg.subFkey_Press(24)
                     End Sub,
                     Sub(frm)
                         '画面定義で種別 15 を位置 16 に出す
                         gudt帳票ヘッダー項目Data(3).mstrHeaderNm15 = "16"
                         gudt帳票ヘッダー項目Data(4).mstrHeaderNm15 = "予備"
                         呼出(frm, "SubModeKey_Get")
                     End Sub))
        Assert.Equal(0, intLine)
        Assert.Equal(CInt(EnmINMode.BUMON), intMode)
        Assert.Equal("101 102 計", strKeys)
        Assert.Contains("予備", lst)
        Assert.Equal("0 計", strKeys15)
        Assert.Equal({9000D, 3D, 9000D, 3D}, decUri)
    End Sub

    ''' <summary>
    ''' F9 switches between key order and sales order. Keys read before each press give 1 2, then 2
    ''' 1 (store 2's 5000 beats store 1's 4000), then 1 2. The third press leaves sales order on, so
    ''' row 0, the row drilled into, is store 2.
    ''' </summary>
    <Fact>
    Public Sub J13_並替は売上順と切り替わり_戻っても保つ()
        Dim strKeys As New List(Of String), intSort2 As Integer = -1, intSort3 As Integer = -1
        UI(Sub() 分析({Sub(f)
                          For i = 1 To 3
                              strKeys.Add(キー列(f))
                              キー(f, Keys.F9)
                          Next
                          分析へ(f, 0, "部門")
                      End Sub,
                      Sub(f)
                          ' A new stage starts in sort mode 0. F3 brings back mode 1 along with
                          ' the sales-ordered rows.
                          intSort2 = gintSortMode
                          キー(f, Keys.F3)
                      End Sub,
                      Sub(f)
                          intSort3 = gintSortMode
                          strKeys.Add(キー列(f))
                          キー(f, Keys.F1)
                      End Sub}))
        Assert.Equal({"1 2 計", "2 1 計", "1 2 計", "2 1 計"}, strKeys)
        Assert.Equal(0, intSort2)
        Assert.Equal(1, intSort3)
    End Sub

    <Fact>
    Public Sub 次の分析項目は使った軸と現在の軸を除く_取消で画面はそのまま()
        Dim lst As New List(Of String), blnVisible As Boolean, intLine As Integer
        UI(Sub() 分析({Sub(f) 分析へ(f, 0, "部門"),
                      Sub(f)
                          次(Nothing, lst)
                          キー(f, Keys.F12)
                          blnVisible = f.Visible : intLine = gintBunseki_Line
                          キー(f, Keys.F1)
                      End Sub}))
        Assert.True(blnVisible)
        Assert.Equal(2, intLine)
        Assert.DoesNotContain("店舗", lst)
        Assert.DoesNotContain("部門", lst)
        Assert.Equal("仕入", lst(0))
        ' The list has two fewer items than the visible modes, one for each axis already used.
        Assert.Equal(gModeData.Count(Function(m) m.blnVisible) - 2, lst.Count)
    End Sub

    <Fact>
    Public Sub 有効データ_固定した段階とALL()
        UI(Sub()
               状態初期化()
               Dim frm As New mFrmH2507MT
               Dim dtb As New DataTable
               dtb.Columns.Add("TENPO", GetType(Integer)) : dtb.Columns.Add("BUMON", GetType(Integer))
               ' Each check adds a row with the given store and department to dtb and passes that
               ' row to FncYuukou_Date.
               Dim 有効 = Function(t As Integer, b As Integer) CBool(呼出(frm, "FncYuukou_Date", dtb.Rows.Add(t, b)))
               BUNSEKI(1).intMode = EnmINMode.TENPO : BUNSEKI(1).intALL = 1 : BUNSEKI(1).strKey = "1"
               BUNSEKI(2).intMode = EnmINMode.BUMON : BUNSEKI(2).intALL = 0
               '１段階目は何も絞らない
               gintBunseki_Line = 1
               Assert.True(有効(2, 101))
               '店舗 1 に固定、部門は ALL
               gintBunseki_Line = 3
               Assert.True(有効(1, 102))
               Assert.False(有効(2, 101))
               '部門 101 も固定
               BUNSEKI(2).intALL = 1 : BUNSEKI(2).strKey = "101"
               Assert.True(有効(1, 101))
               Assert.False(有効(1, 102))
           End Sub)
    End Sub

    <Fact>
    Public Sub 予算は固定した店舗_なければ全店の予算()
        UI(Sub()
               状態初期化()
               Dim frm As New mFrmH2507MT
               呼出(frm, "subDispDataTable_Set")
               呼出(frm, "subYosanDataTable_Set")
               ' Budget rows are given as mode, store, code, sales, margin and stock. Department
               ' 101 has 2000 under store 1 and 7000 under store 99999; the ALL case below reads
               ' the 7000.
               gdtbYosan.Rows.Add(CInt(EnmINMode.BUMON), 1, 101L, 2000D, 500D, 0D)
               gdtbYosan.Rows.Add(CInt(EnmINMode.BUMON), 99999, 101L, 7000D, 1500D, 0D)
               Dim 予算 = Function() As Decimal
                              ' Clearing gdtbDisp leaves a single display row keyed 101, whose
                              ' YOS_URI is read after SubDisp_予算処理 fills it.
                              gdtbDisp.Clear()
                              Dim r = gdtbDisp.NewRow
                              r("KEY") = 101L
                              gdtbDisp.Rows.Add(r)
                              呼出(frm, "SubDisp_予算処理")
                              Return CDec(r("YOS_URI"))
                          End Function
               gintINMode = EnmINMode.BUMON
               gintBunseki_Line = 2
               BUNSEKI(1).intMode = EnmINMode.TENPO
               '店舗を固定
               BUNSEKI(1).intALL = 1 : BUNSEKI(1).strKey = "1"
               Assert.Equal(1, CInt(呼出(frm, "FncYosan_Get_Ok")))
               Assert.Equal(2000D, 予算())
               '店舗は ALL: 全店の予算
               BUNSEKI(1).intALL = 0
               Assert.Equal(CInt(EnmYosan.TENPO_TOTAL), CInt(呼出(frm, "FncYosan_Get_Ok")))
               Assert.Equal(7000D, 予算())
               '店舗以外 (仕入先) を固定: 予算なし
               BUNSEKI(1).intMode = EnmINMode.SIIRE : BUNSEKI(1).intALL = 1
               Assert.Equal(CInt(EnmYosan.NG), CInt(呼出(frm, "FncYosan_Get_Ok")))
               Assert.Equal(0D, 予算())
           End Sub)
    End Sub

End Class
