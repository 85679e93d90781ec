' Loads this form's screen-definition settings from an XML file and unpacks its comma-separated
' definition strings into the global item, check-box, radio and report-header arrays.
' subXml_画面定義_Read first picks the file path. It then either deserializes the file into mXml画面定義,
' or, when no file exists, has subXML_NoFile fill in built-in default strings and write them to
' that same path. Either way, subXml_to_項目Data then splits each string on commas and passes the
' fields to a converter for its kind, with a fixed target slot. If the read or the conversion
' fails, a message is shown and the form is closed instead of continuing.
Imports GrapeCity.ActiveReports.Viewer.Win
Imports GrapeCity.ActiveReports.Document
Imports GrapeCity.ActiveReports
Imports System.IO

Partial Public Class mFrmH2507MT
    Inherits System.Windows.Forms.Form

    '画面定義（xml）ファイル

    '画面定義情報格納

    'シリアライズ

    '******************************************************************************
    '機能      : 画面定義を読み込む
    '
    '
    'return     : なし
    '
    '備考      :
    '******************************************************************************
    Private Sub subXml_画面定義_Read()

        ' Opened only when the definition file exists, and closed on both the success path and the
        ' failure path.
        Dim Reader As StreamReader

        With gobjCommDB
            ' With system type 1, a definition file in the system directory takes precedence.
            ' Otherwise, or when that copy is absent, the application path is used. For example,
            ' with type 1 and no file under mstrSYSTEM_DIR, the path becomes gstrAPL_PATH followed
            ' by the file name.
            If .gintSYS_TYPE = 1 Then
                mstrXml画面定義_File = .mstrSYSTEM_DIR & mstr画面定義_File

                If File.Exists(mstrXml画面定義_File) Then
                    '何もしない
                Else
                    mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
                End If
            Else
                mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
            End If
        End With

        '画面情報定義が存在している場合は、内容を読み込む。
        If File.Exists(mstrXml画面定義_File) Then
            ' Shift_JIS is used both here and in subXML_NoFile's writer, so a default file written
            ' on one run reads back with the same encoding on the next.
            Reader = New StreamReader(mstrXml画面定義_File, Shift_JIS)
            Try
                ' Deserialize replaces the whole mXml画面定義 object, so every definition string comes
                ' from the file, including any that the defaults in subXML_NoFile would set
                ' differently.
                mXml画面定義 = CType(serializer.Deserialize(Reader), XmlData)
                ' The reader is closed before conversion because subXml_to_項目Data works only on
                ' the deserialized strings.
                Reader.Close()

                'Xmlデータから使用する項目へ移送
                Call subXml_to_項目Data()

            Catch ex As Exception
                ' This handler catches exceptions from both deserialization and subXml_to_項目Data,
                ' so a malformed field that makes CInt or CBool throw during conversion also ends
                ' here. Message 90/90 is shown only when FncGET_MSG reports that it was found.
                With gobjCommDB
                    If .FncGET_MSG(90, 90) = True Then
                        'ワークに取得したメッセージをセット
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                Reader.Close()
                Enabled = True      'Mono は無効なフォームの Close を無視する
                Close()
            End Try
        Else
            ' With no file at either location, the defaults are written to mstrXml画面定義_File, so
            ' the next start takes the file branch above. This call sits outside any Try, so a
            ' write failure propagates to the caller.
            Call subXML_NoFile()

            'Xmlデータから使用する項目へ移送
            Call subXml_to_項目Data()
        End If
    End Sub
    '******************************************************************************
    '機能      : 画面定義ファイルが無の場合の初期セット
    '
    '
    'return     : なし
    '
    '備考      :
    '******************************************************************************
    Private Sub subXML_NoFile()
        'フォーム定義(Xml)
        mXml画面定義.Xml名称 = "Dummy,Name           ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                      ,Meno2             ,"

        ' Xml名称 above is only a column legend (Dummy, Name, Flag, Key, PosX, …) and is never split
        ' by subXml_to_項目Data. Every item string follows that column order, with a leading Dummy
        ' so that Name lands at index 1 after Split, and a trailing comma that adds one empty
        ' element.
        mXml画面定義.Xmlタイトル = "Dummy,           ,0000,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000,商品売上在庫詳細分析                                           ,                  ,"

        ' Each item definition here goes to a fixed slot of gudt項目Data in subXml_to_項目Data: the
        ' title goes to 0 and 店舗 to 1, through テンダー at 28. Fields are padded with spaces and zeros
        ' so the columns line up with the legend.
        mXml画面定義.Xml店舗 = "Dummy,店舗コード*:   ,0001,003,0220,0100,0001,0001,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                   ,                  ,"

        mXml画面定義.Xml年月 = "Dummy,基準年月*:     ,0001,000,0220,0150,0002,0001,0900,00000,0002,年月                  ,000000001,0000000000000,0000000999999,0000000008,00000000,年月を設定してください。                                   ,                  ,"

        mXml画面定義.Xml日付 = "Dummy,基準日付*:     ,0001,001,0220,0180,0003,0001,0900,00000,0002,日付                  ,000000000,0000000000000,0000099999999,0000000010,00000000,日付を設定してください。                                   ,                  ,"

        mXml画面定義.Xml大分類 = "Dummy,大分類*:     ,0000,004,0220,0232,0000,0000,0007,00000,0000,大分類                ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                   ,                  ,"

        mXml画面定義.Xml分類 = "Dummy,分類*:         ,0001,005,0220,0230,0004,0001,0006,00000,0000,分類                  ,000000001,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                     ,                  ,"

        mXml画面定義.Xml部門 = "Dummy,部門*:         ,0001,006,0220,0280,0005,0001,0005,00001,0000,部門                  ,000000001,0000000000000,0000000009999,0000000004,00000001,部門を設定してください。　０－９９９９                     ,                  ,"

        mXml画面定義.Xml仕入先 = "Dummy,仕入先*:     ,0001,007,0220,0330,0006,0001,0008,00001,0000,仕入先                ,000000001,0000000000000,0000000999999,0000000006,00000001,仕入先を設定してください。　０－９９９９９９               ,                  ,"

        mXml画面定義.Xmlメーカー = "Dummy,メーカー*: ,0001,008,0220,0380,0007,0001,0009,00001,0000,メーカー              ,000000001,0000000000000,0000999999999,0000000009,00000001,メーカーを設定してください。　０－９９９９９９９９９       ,                  ,"

        mXml画面定義.Xml商品 = "Dummy,商品*:         ,0000,010,0220,0482,0000,0000,0101,00001,0000,商品　　              ,000000001,0000000000000,9999999999999,0000000013,00000001,商品を設定してください。　０－９９９９９９９９９           ,                  ,"

        mXml画面定義.Xml得意先 = "Dummy,得意先*:     ,0000,012,0220,0554,0000,0000,0022,00001,0000,得意先　              ,000000001,0000000000000,9999999999999,0000000013,00000001,得意先を設定してください。　０－９９９９９９９９９         ,                  ,"

        mXml画面定義.Xml担当者 = "Dummy,担当者*:   　,0000,011,0220,0234,0000,0000,0014,00001,0000,担当者　　            ,000000001,0000000000000,0000000099999,0000000005,00000001,担当者を設定してください。　０－９９９９９９９９９         ,                  ,"

        mXml画面定義.Xmlクラス = "Dummy,クラス*:   　,0000,009,0220,0402,0000,0000,0023,00001,0000,クラス　　            ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                   ,                  ,"

        mXml画面定義.Xml委託 = "Dummy,委託   :     　,0000,019,0220,0554,0000,0000,0999,00001,0000,委託　　　            ,000000001,0000000000000,0000000000009,0000000001,00000001,委託を設定してください。　０－９  　　               　　　,                  ,"

        mXml画面定義.Xmlレポート = "Dummy,レポート : ,0000,015,0220,0452,0000,0000,0999,00001,0000,レポート　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レポート番号を設定してください。　０－９９９９  　　       ,                  ,"
        mXml画面定義.Xmlレジ = "Dummy,レジ番号 :     ,0000,020,0220,0480,0000,0000,0999,00001,0000,レジ番号　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レジ番号を設定してください。　０－９９９９  　　      　　 ,                  ,"

        ' For 品番, InitFrom is blank and InitTo is a run of "z" instead of a digit string. カラー名称
        ' and サイズ名称 below use the same pattern.
        mXml画面定義.Xml品番 = "Dummy,品番*: 　　　　,0001,021,0220,0430,0008,0001,0030,00001,0000,品番番号　            ,000000001,           ,zzzzzzzzzzzzzzz,0000000015,00000001,品番を設定してください。　　　　　　　　　　　　     　　  ,                  ,"
        mXml画面定義.Xmlカラー = "Dummy,カラー*: 　　,0000,021,0220,0436,0000,0000,1308,00001,0000,カラー　　            ,000000001,0000000000000,0000000000999,0000000003,00000001,カラー番号を設定してください。　　　　　　　　　　　　     ,                  ,"
        mXml画面定義.Xmlサイズ = "Dummy,サイズ*: 　　,0000,021,0220,0486,0000,0000,1306,00001,0000,サイズ                ,000000001,0000000000000,0000000009999,0000000003,00000001,サイズ番号を設定してください。　　　　　　　　　　　　     ,                  ,"
        mXml画面定義.Xml季節 = "Dummy,季節*:     　　,0001,021,0220,0480,0009,0001,1303,00001,0000,シーズン              ,000000001,0000000000000,0000000009999,0000000004,00000001,季節番号を設定してください。　　　　　　　　　　　　   ,                  ,"

        mXml画面定義.Xml年月日 = "Dummy,  仕入期間*: ,0000,001,0220,0300,0000,0005,0900,00001,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,仕入対象期間を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日２ = "Dummy,売上期間*: ,0000,001,0220,0265,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,売上対象期間を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日３ = "Dummy,年月日３*: ,0000,001,0220,0486,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日４ = "Dummy,年月日４*: ,0000,001,0220,0536,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日５ = "Dummy,年月日５*: ,0000,001,0220,0536,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"

        mXml画面定義.Xml店舗１ = "Dummy,店舗ｸﾞﾙｰﾌﾟ : ,0000,000,0220,0150,0000,0000,0000,00001,0001,0=個店 1=ﾐﾄﾞﾘ 2=ｿﾗﾉ 3=ﾊﾅｲ 4=全店         ,000000000,0000000000000,0000000099999,0000000005,00000001,店舗グループを設定してください。　０－４                   ,                  ,"
        mXml画面定義.Xmlテンダー = "Dummy,テンダー*: ,0000,003,0220,0450,0000,0000,1307,00001,0000,テンダー              ,000000001,0000000000000,0000000000999,0000000003,00000000,テンダーを設定してください。　０－９９９                   ,                  ,"

        mXml画面定義.Xmlカラー名称 = "Dummy,カラー名称 :,0000,012,0270,0353,0000,0000,0000,00000,0000,                   ,000000000, ,zzzzzzzzzz,0000000010,00000001,カラー名称を設定してください。　                               ,                  ,"
        mXml画面定義.Xmlサイズ名称 = "Dummy,サイズ名称 :,0000,013,0270,0378,0000,0000,0000,00000,0000,                   ,000000000, ,zzzzzzzzzz,0000000010,00000001,サイズ名称を設定してください。　                               ,                  ,"

        ' The check-box strings use the layout read by subチェックボックス定義変換処理. Index 1 is the flag, 2
        ' is the group caption, and 3–6 are X, Y, width and height. Indexes 7–38 are eight groups
        ' of flag, X, Y and caption. With the trailing comma, each splits into 40 elements.
        mXml画面定義.Xmlチェック1 = "Dummy,0,プリント店舗,220,430,590,062,1,152,024,個別店舗,1,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6            ,0,588,014,box7,0,588,014,box8,"
        mXml画面定義.Xmlチェック2 = "Dummy,0,０を印字する,220,500,590,062,1,152,024,数量０を印字する,0,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,0,588,014,box7,0,588,014,box8,"
        mXml画面定義.Xmlチェック3 = "Dummy,0,０を印字する,220,440,900,062,0,010,024,box1    ,1,110,024,box2    ,0,210,024,box3    ,1,310,024,box4    ,1,410,024,box5    ,1,510,024,box6    ,1,610,024,box7,1,710,024,box8,"

        ' Radio definitions are passed to subラジオボックス定義変換処理 instead of the check-box converter,
        ' with slots 1–3 matching the numeric suffix.
        mXml画面定義.Xmlラジオ1 = "　Dummy,0,縦軸項目　　,820,100,180,250,1,040,030,売上数  ,1,040,055,売上額  ,1,040,080,仕入数  ,1,040,105,仕入額  ,1,040,130,在庫数　,1,040,155,在庫額　        ,1,040,180,粗利益率,1,040,205,粗利益額,"
        mXml画面定義.Xmlラジオ2 = "　Dummy,1,期間指定    ,010,100,200,300,1,040,040,日 次   ,1,040,080,週      ,1,040,120,月　次  ,1,040,160,４半期  ,1,040,200,年　次  ,1,040,240,期間指定        ,0,588,014,box7,0,588,014,box8,"
        mXml画面定義.Xmlラジオ3 = "　Dummy,1,昨年対比    ,820,100,180,150,2,040,040,同日付  ,1,040,080,同曜日  ,0,040,080,仕入数  ,0,040,105,仕入額  ,0,040,130,在庫数　,0,040,155,在庫額　        ,0,040,180,粗利益率,0,040,205,粗利益額,"

        mXml画面定義.Xml帳票ヘッダーA = "Dummy,売上数量,売上客数,売上金額,粗利益,,顧客,売上数量,客点数,客数,売上金額,客単価,点単価,粗利額,粗利率,売上予算比,顧客名称,構成比,前年比,構成比,前年比,構成比,値引額,前年比,構成比,前年比,粗利予算比,在庫分析,在庫数量,在庫原価,回転数,,,,"
        mXml画面定義.Xml帳票ヘッダーB = "Dummy,店舗,店舗名称,,,売上数量,客店数,数量構成比,数量前年比,売上客数,客数構成比,客数前年比,売上金額,客単価,点単価,金額構成比,値引,金額前年比,粗利益額,粗利益率,粗利構成比,粗利前年比,売上予算比,粗利予算比,,損益率,構成比,在庫売価,消化率,在予比,,,,,,,"
        ' Header strings C and D line up field by field. For example, position 4 holds 04 in C and
        ' メーカー in D, so an edit to one needs the matching edit at the same position in the other.
        mXml画面定義.Xml帳票ヘッダーC = "種別設定,  01,  02,  03,      04,  05,    06,  07,  08,    09,    10,  11,    12,   13,  14,    0,   0,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーD = "分析種別,店舗,部門,仕入,メーカー,品番,カラー,商品,季節,サイズ,大分類,分類,クラス,ﾚﾎﾟｰﾄ,ﾊﾞｲﾔｰ,    ,    ,,,,,,,,,,,,,,,,,,"
        ' Stored as-is; subXml_to_項目Data copies this value unchanged into gstrPrinterNm.
        mXml画面定義.Xmlプリンター = ""

        ' Append is False, so any existing file at this path is overwritten with the defaults just
        ' set.
        Dim Writer As New StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
        serializer.Serialize(Writer, mXml画面定義)
        Writer.Close()

    End Sub
    '******************************************************************************
    '機能      : Xmlデータから使用する項目へ移送
    '
    '
    'return     : なし
    '
    '備考      :
    '******************************************************************************
    Private Sub subXml_to_項目Data()

        Dim strData() As String

        ' Set on slot 0 before the title string is converted into that same slot.
        gudt項目Data(0).mintHome = 14

        ' Each Split/call pair converts one definition into the slot given by the second argument.
        ' Reordering the pairs or changing a number moves that definition to a different slot of
        ' gudt項目Data.
        strData = Split(mXml画面定義.Xmlタイトル, ",")
        Call sub各項目定義変換処理(strData, 0)

        strData = Split(mXml画面定義.Xml店舗, ",")
        Call sub各項目定義変換処理(strData, 1)

        strData = Split(mXml画面定義.Xml年月, ",")
        Call sub各項目定義変換処理(strData, 2)

        strData = Split(mXml画面定義.Xml日付, ",")
        Call sub各項目定義変換処理(strData, 3)

        strData = Split(mXml画面定義.Xml大分類, ",")
        Call sub各項目定義変換処理(strData, 4)

        strData = Split(mXml画面定義.Xml分類, ",")
        Call sub各項目定義変換処理(strData, 5)

        strData = Split(mXml画面定義.Xml部門, ",")
        Call sub各項目定義変換処理(strData, 6)

        strData = Split(mXml画面定義.Xml仕入先, ",")
        Call sub各項目定義変換処理(strData, 7)

        strData = Split(mXml画面定義.Xmlメーカー, ",")
        Call sub各項目定義変換処理(strData, 8)

        strData = Split(mXml画面定義.Xml商品, ",")
        Call sub各項目定義変換処理(strData, 9)

        strData = Split(mXml画面定義.Xml得意先, ",")
        Call sub各項目定義変換処理(strData, 10)

        strData = Split(mXml画面定義.Xml担当者, ",")
        Call sub各項目定義変換処理(strData, 11)

        strData = Split(mXml画面定義.Xmlクラス, ",")
        Call sub各項目定義変換処理(strData, 12)

        strData = Split(mXml画面定義.Xml委託, ",")
        Call sub各項目定義変換処理(strData, 13)
        strData = Split(mXml画面定義.Xmlレポート, ",")
        Call sub各項目定義変換処理(strData, 14)
        strData = Split(mXml画面定義.Xmlレジ, ",")
        Call sub各項目定義変換処理(strData, 15)

        strData = Split(mXml画面定義.Xml品番, ",")
        Call sub各項目定義変換処理(strData, 16)
        strData = Split(mXml画面定義.Xmlカラー, ",")
        Call sub各項目定義変換処理(strData, 17)
        strData = Split(mXml画面定義.Xmlサイズ, ",")
        Call sub各項目定義変換処理(strData, 18)

        strData = Split(mXml画面定義.Xml季節, ",")
        Call sub各項目定義変換処理(strData, 19)

        strData = Split(mXml画面定義.Xml年月日, ",")
        Call sub各項目定義変換処理(strData, 20)

        strData = Split(mXml画面定義.Xml年月日２, ",")
        Call sub各項目定義変換処理(strData, 21)

        strData = Split(mXml画面定義.Xml年月日３, ",")
        Call sub各項目定義変換処理(strData, 22)

        strData = Split(mXml画面定義.Xml年月日４, ",")
        Call sub各項目定義変換処理(strData, 23)

        strData = Split(mXml画面定義.Xml年月日５, ",")
        Call sub各項目定義変換処理(strData, 24)

        strData = Split(mXml画面定義.Xmlカラー名称, ",")
        Call sub各項目定義変換処理(strData, 25)

        strData = Split(mXml画面定義.Xmlサイズ名称, ",")
        Call sub各項目定義変換処理(strData, 26)

        strData = Split(mXml画面定義.Xml店舗１, ",")
        Call sub各項目定義変換処理(strData, 27)

        strData = Split(mXml画面定義.Xmlテンダー, ",")
        Call sub各項目定義変換処理(strData, 28)

        ' Check-box slots 1–3 are filled from Xmlチェック1–3; slot 0 is not filled by this routine.
        strData = Split(mXml画面定義.Xmlチェック1, ",")
        Call subチェックボックス定義変換処理(strData, 1)

        strData = Split(mXml画面定義.Xmlチェック2, ",")
        Call subチェックボックス定義変換処理(strData, 2)

        strData = Split(mXml画面定義.Xmlチェック3, ",")
        Call subチェックボックス定義変換処理(strData, 3)

        strData = Split(mXml画面定義.Xmlラジオ1, ",")
        Call subラジオボックス定義変換処理(strData, 1)

        strData = Split(mXml画面定義.Xmlラジオ2, ",")
        Call subラジオボックス定義変換処理(strData, 2)

        strData = Split(mXml画面定義.Xmlラジオ3, ",")
        Call subラジオボックス定義変換処理(strData, 3)

        '帳票ヘッダータイトル定義
        strData = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        ' The four report-header strings go to slots 1–4 in order A, B, C, D.
        Call sub帳票ヘッダー項目定義変換処理(strData, 1)

        strData = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, 2)

        strData = Split(mXml画面定義.Xml帳票ヘッダーC, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, 3)

        strData = Split(mXml画面定義.Xml帳票ヘッダーD, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, 4)

        'プリンター名称設定
        gstrPrinterNm = mXml画面定義.Xmlプリンター

        'コマンド設定
        strData = Split(mstrCommand, ",")
        ' Unlike the other definitions, mstrCommand comes from a form field rather than from the
        ' XML data, but it is split on commas the same way.
        Call subＣｏｍｍａｎｄ項目定義変換処理(strData)

    End Sub

    '******************************************************************************
    '機能      : チェックボックス項目定義を表示用項目定義に変換する
    '
    'Arguments : strData() As String     :カンマ区切りの項目定義
    '            intI As Integer         :項目名称配列
    'Return    : なし
    '
    '備考      : 
    '******************************************************************************
    Private Sub subチェックボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        ' intI selects the slot of gudtチェックボックス項目Data. strData needs at least 39 elements (indexes
        ' 0–38), or the indexing below throws. CInt and CBool throw on non-numeric text; during
        ' loading, that is caught in subXml_画面定義_Read and the form closes.
        With gudtチェックボックス項目Data(intI)
            ' Element 0 (Dummy) is skipped; reading starts at the flag.
            .mintFlag = CInt(strData(1))
            .mstrGbxNm = strData(2)
            .mintLocationX = CInt(strData(3))
            .mintLocationY = CInt(strData(4))
            .mintSizeWidth = CInt(strData(5))
            .mintSizeHeight = CInt(strData(6))
            ' CBool of a numeric string gives False for "0" and True for any other number. So a
            ' flag of 1 or 2 both make mblnchkNm1Flag True, and 2 additionally sets the checked
            ' state further down.
            .mblnchkNm1Flag = CBool(strData(7))
            .mintchkNm1_X = CInt(strData(8))
            .mintchkNm1_Y = CInt(strData(9))
            ' Trim removes half-width padding spaces used to align captions, for example "box3
            ' " becomes "box3". Full-width spaces are left in place.
            .mstrchkNm1 = Trim(strData(10))
            ' Boxes 2–8 repeat the four-field pattern at a stride of four: flag, X, Y, caption
            ' starting at indexes 11, 15, 19, 23, 27, 31 and 35.
            .mblnchkNm2Flag = CBool(strData(11))
            .mintchkNm2_X = CInt(strData(12))
            .mintchkNm2_Y = CInt(strData(13))
            .mstrchkNm2 = Trim(strData(14))
            .mblnchkNm3Flag = CBool(strData(15))
            .mintchkNm3_X = CInt(strData(16))
            .mintchkNm3_Y = CInt(strData(17))
            .mstrchkNm3 = Trim(strData(18))
            .mblnchkNm4Flag = CBool(strData(19))
            .mintchkNm4_X = CInt(strData(20))
            .mintchkNm4_Y = CInt(strData(21))
            .mstrchkNm4 = Trim(strData(22))
            .mblnchkNm5Flag = CBool(strData(23))
            .mintchkNm5_X = CInt(strData(24))
            .mintchkNm5_Y = CInt(strData(25))
            .mstrchkNm5 = Trim(strData(26))
            .mblnchkNm6Flag = CBool(strData(27))
            .mintchkNm6_X = CInt(strData(28))
            .mintchkNm6_Y = CInt(strData(29))
            .mstrchkNm6 = Trim(strData(30))
            .mblnchkNm7Flag = CBool(strData(31))
            .mintchkNm7_X = CInt(strData(32))
            .mintchkNm7_Y = CInt(strData(33))
            .mstrchkNm7 = Trim(strData(34))
            .mblnchkNm8Flag = CBool(strData(35))
            .mintchkNm8_X = CInt(strData(36))
            .mintchkNm8_Y = CInt(strData(37))
            .mstrchkNm8 = Trim(strData(38))

            'チェックボックスＯＮ済み？
            If CInt(strData(7)) = 2 Then
                ' A flag value of 2 marks the box as already checked. For example, Xmlチェック1 has 1
                ' at index 7, so box 1 gets mblnchkNm1Flag True but is not pre-checked. Nothing
                ' here sets the _Chk fields back to False, so a value from an earlier conversion
                ' of the same slot remains when the flag is not 2.
                .mblnchkNm1_Chk = True
            End If
            If CInt(strData(11)) = 2 Then
                ' This and the checks below repeat the same test for boxes 2–8, reading the same
                ' flag indexes as the CBool conversions above.
                .mblnchkNm2_Chk = True
            End If
            If CInt(strData(15)) = 2 Then
                .mblnchkNm3_Chk = True
            End If
            If CInt(strData(19)) = 2 Then
                .mblnchkNm4_Chk = True
            End If
            If CInt(strData(23)) = 2 Then
                .mblnchkNm5_Chk = True
            End If
            If CInt(strData(27)) = 2 Then
                .mblnchkNm6_Chk = True
            End If
            If CInt(strData(31)) = 2 Then
                .mblnchkNm7_Chk = True
            End If
            If CInt(strData(35)) = 2 Then
                .mblnchkNm8_Chk = True
            End If
        End With

    End Sub
End Class
