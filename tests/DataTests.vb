' データ層: 共通設定・代替データベース・名称引きがプログラムの Load へ届くこと、画面定義ファイル
Imports System.IO
Imports clsCommDB

Public Class DataTests

    Private Shared Function 設定File() As String
        Return Path.Combine(INIフォルダー, "共通設定.xml")
    End Function

    Private Shared Function 定義File() As String
        Return Path.Combine(INIフォルダー, "H2507MT_商品売上在庫詳細分析.xml")
    End Function

    'テスト用データベース (会社 1 の設定行・システム行・カラー・サイズ・メッセージ、比べるための会社 2 の行)
    Private Shared Function テストDB() As String
        Dim ds As New DataSet
        Dim sn = ds.Tables.Add("SNAME")
        For Each c In {"KAISYA", "MAIN"}
            sn.Columns.Add(c, GetType(Integer))
        Next
        sn.Columns.Add("SUB", GetType(Long))
        sn.Columns.Add("NM", GetType(String))
        sn.Columns.Add("VALUE1", GetType(Decimal))
        sn.Columns.Add("VALUE2", GetType(Decimal))
        ' Each array holds KAISYA, MAIN, SUB, VALUE1 and VALUE2, with NM fixed to 設定. Company 2's
        ' row for 49 has VALUE1 0 where company 1 has 1, so reading the wrong company shows up as
        ' a wrong value. 215 is the only row with a nonzero VALUE2.
        For Each r In {({2, 999, 49, 0, 0}), ({1, 999, 49, 1, 0}), ({1, 999, 50, 1, 0}), ({1, 999, 40, 2, 0}),
                       ({1, 999, 215, 1, 2}), ({1, 999, 216, 2, 0})}
            sn.Rows.Add(r(0), r(1), r(2), "設定", r(3), r(4))
        Next
        ' Colour 7 is added before 3, so the code order 3, 7 that the first test expects has to
        ' come from sorting. VALUE1 holds the order (ブルー 1, レッド 2), and グリーン exists only for
        ' company 2.
        sn.Rows.Add(1, 8, 7, "ブルー", 1, 0)
        sn.Rows.Add(1, 8, 3, "レッド", 2, 0)
        sn.Rows.Add(2, 8, 5, "グリーン", 3, 0)
        sn.Rows.Add(1, 6, 1, "S", 1, 0)
        Dim sy = ds.Tables.Add("SYSTM")
        For Each c In {"KAISYA", "HAJIME", "SIME"}
            sy.Columns.Add(c, GetType(Integer))
        Next
        ' Company 2's row comes first, so the expected 4 and 20 show that the lookup matches
        ' company 1 instead of taking the first row.
        sy.Rows.Add(2, 10, 25)
        sy.Rows.Add(1, 4, 20)
        Dim ms = ds.Tables.Add("MSG")
        ms.Columns.Add("NO", GetType(Integer))
        ms.Columns.Add("MSG", GetType(String))
        ms.Rows.Add(90, "定義エラー")
        ds.WriteXml(Path.Combine(INIフォルダー, "TEST_DB.xml"), XmlWriteMode.WriteSchema)
        Return "Data Source=INI\TEST_DB.xml"
    End Function

    '共通設定ファイルの接続先を差し替えて実行し、ファイルを元に戻す
    Private Shared Sub 設定差替(ByVal strOracle As String, ByVal act As Action)
        ' The text is read before any change, so Finally restores it even if the change or act
        ' throws. With strOracle Nothing nothing is changed up front, but whatever act writes to
        ' the file is still undone.
        Dim strOrg = File.ReadAllText(設定File)
        Try
            If strOracle IsNot Nothing Then
                Dim obj As New mclsCommDB With {.mstrPATH = Application.StartupPath}
                obj.pfc共通開始(Nothing)
                obj.Xml初期設定.Xmlオラクル = strOracle
                obj.psb共通終了()
            End If
            act()
        Finally
            File.WriteAllText(設定File, strOrg)
        End Try
    End Sub

    <Fact>
    Public Sub Loadが共通設定_設定行_システム行_カラーを読む()
        UI(Sub() 設定差替(テストDB(),
            Sub()
                Dim frm = 起動()
                '共通設定 (見本の設定ファイル)
                Assert.Equal({1L, 42L, 99999L, 1L}, {CLng(gintIni会社), glngIni担当者, CLng(gintIni処理店舗), CLng(gintIni週開始曜日)})
                'SNAME 999 の 49/50/40/215/216 (会社 1 の行) とシステム行
                Assert.Equal({1, 1, 2, 1, 2, 2}, {gintColor_Select, gintSize_Select, gintSyohnTenpoLock, gintZaikoKousei, gintZaikoKaiten, gintZaikoSyouka})
                Assert.Equal(2, gobjSyohn.mintSyohnTenpoLock)
                Assert.Equal({4, 20}, {gint期首, gint締日})
                'カラーは会社 1 のコード順に、並び順 (VALUE1) とともに
                Assert.Equal({3L, 7L}, gdtbColor.AsEnumerable.Select(Function(r) CLng(r("CD"))).ToArray)
                ' GetColorOrder takes a code or a name and gives VALUE1: code 3 gives 2, code 7
                ' and the name ブルー give 1, and 5, a company 2 code, gives 0.
                Assert.Equal({2, 1, 1, 0}, {frm.GetColorOrder(3), frm.GetColorOrder(7), frm.GetColorOrder("ブルー"), frm.GetColorOrder(5)})
                Assert.Equal({1, 1}, {frm.GetSizeOrder(1), frm.GetSizeOrder("S")})
                '名称引き
                Assert.Equal({"レッド", ""}, {gFncSname_NM_Get(8, 3), gFncSname_NM_Get(8, 5)})
            End Sub))
    End Sub

    <Fact>
    Public Sub 画面定義ファイル_初回に作り_編集を読み_壊れていれば90を出して閉じる()
        Dim sjis = Text.Encoding.GetEncoding("Shift_JIS")
        UI(Sub() 設定差替(テストDB(),
            Sub()
                Dim bytOrg = If(File.Exists(定義File), File.ReadAllBytes(定義File), Nothing)
                Try
                    File.Delete(定義File)
                    起動()
                    Assert.True(File.Exists(定義File))
                    Assert.Equal("店舗コード*:", gudt項目Data(C_店舗).mstrName)
                    ' The file is read and written as Shift_JIS so the Japanese label survives the
                    ' edit. The next start must show the edited label, which proves the file is
                    ' read rather than rebuilt.
                    File.WriteAllText(定義File, File.ReadAllText(定義File, sjis).Replace("店舗コード*:", "取扱店舗*:"), sjis)
                    起動()
                    Assert.Equal("取扱店舗*:", gudt項目Data(C_店舗).mstrName)

                    File.WriteAllText(定義File, "<?xml version=""1.0""?><XmlData><Xml店舗>", sjis)
                    Dim strMsg As String = Nothing
                    応答(Function(f)
                           strMsg = 値(f, "msgbox_text")
                           f.Close()
                           Return True
                       End Function)
                    Dim frm = 起動()
                    Assert.Equal("定義エラー", strMsg)
                    ' After the parse failure the store item has no name at all, so labels from
                    ' the earlier start are not kept.
                    Assert.Null(gudt項目Data(C_店舗).mstrName)
                    Assert.True(frm.IsDisposed)
                Finally
                    If bytOrg Is Nothing Then File.Delete(定義File) Else File.WriteAllBytes(定義File, bytOrg)
                End Try
            End Sub))
    End Sub

    <Fact>
    Public Sub 終了で担当者を共通設定へ書き戻す()
        UI(Sub() 設定差替(Nothing,
            Sub()
                Dim frm = 起動()
                ' The value is set after start-up, so a 43 read back from the file can only come
                ' from the close handler.
                glngIni担当者 = 43
                呼出(frm, "mFrmH2507MT_FormClosed", frm, New FormClosedEventArgs(CloseReason.UserClosing))
                Dim obj As New mclsCommDB With {.mstrPATH = Application.StartupPath}
                Assert.True(obj.pfc共通開始(Nothing))
                ' The code is stored as five digits with leading zeros, so 43 becomes 00043.
                Assert.Equal("00043", obj.Xml初期設定.Xml担当者)
            End Sub))
    End Sub

End Class
