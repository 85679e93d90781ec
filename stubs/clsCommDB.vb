' 代替部品: 共通処理クラス (clsCommDB.mclsCommDB) の代わり。共通設定ファイル INI\共通設定.xml の読み書き、
' 代替データベースの接続、システム日付、メッセージ (MSG テーブル) の取得。
Imports System.IO
Imports System.Xml.Serialization
Imports Oracle.DataAccess.Client

Namespace clsCommDB

    ''' <summary>共通設定 (すべて文字列で保持する)。INI\共通設定.xml にシリアライズされる。</summary>
    <XmlRoot("共通設定")>
    Public Class Xml初期設定Data
        Public Xml会社 As String
        Public Xml店舗 As String
        Public Xml名称 As String
        Public Xml端末 As String
        Public Xml端末名称 As String
        Public Xml担当者 As String
        Public Xml担当Level As String
        Public Xml端末Level As String
        Public Xml複数起動 As String
        Public Xmlオラクル As String
        Public XmlCSV_READ_PATH As String
        Public XmlCSV_READ_PATHLast As String
        Public XmlCSV_READ_Last As String
        Public XmlCSV_WRITE_PATH As String
        Public XmlCSV_WRITE_PATHLast As String
        Public XmlCSV_WRITE_Last As String
        Public XmlEXCEL_PATH As String
        Public XmlPDF_PATH As String
        Public XmlLOG_PATH As String
        Public XmlLOG As String
        Public XmlメンテMode As String
        Public Xml実行チェック As String
        Public XmlSuperPassWord As String
        Public XmlPrintNo As String
        Public Xml検索 As String
        Public Xml処理店舗 As String
        Public Xmlプリンター As String
        Public Xml週開始曜日 As String
        Public XmlTotalPage As String
        Public XmlSYS_TYPE As String          '1: システムフォルダの画面定義を優先
        Public XmlSYSTEM_DIR As String
    End Class

    Public Class mclsCommDB
        Public Const C_設定File As String = "共通設定.xml"

        Public mstrPATH As String = ""                 'プログラムのフォルダ
        Public mcnnMate As New OracleConnection()
        Public Xml初期設定 As New Xml初期設定Data
        Public gintSYS_TYPE As Integer
        Public mstrSYSTEM_DIR As String = ""
        Public mintSYSDATE As Integer                  'yyyymmdd
        Public mintSYSDATE_Time As Integer             'hhmmss
        Public mstrMsg_1 As String = ""

        Private mserializer As New XmlSerializer(GetType(Xml初期設定Data))

        Private Function fnc設定File() As String
            Return Path.Combine(Path.Combine(mstrPATH, "INI"), C_設定File)
        End Function

        '******************************************************************************
        '機能      : 共通設定ファイルを読み込む
        'return     : True 正常  False ファイル無し・読込エラー
        '******************************************************************************
        Public Function pfc共通開始(ByVal objForm As Object) As Boolean
            Try
                Using Reader As New StreamReader(fnc設定File())
                    Xml初期設定 = CType(mserializer.Deserialize(Reader), Xml初期設定Data)
                End Using
                gintSYS_TYPE = Val(Xml初期設定.XmlSYS_TYPE)
                mstrSYSTEM_DIR = If(Xml初期設定.XmlSYSTEM_DIR, "")
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        '******************************************************************************
        '機能      : 共通設定を書き戻す
        '******************************************************************************
        Public Sub psb共通終了()
            Using Writer As New StreamWriter(fnc設定File(), False)
                mserializer.Serialize(Writer, Xml初期設定)
            End Using
        End Sub

        '******************************************************************************
        '機能      : Xmlオラクルの接続文字列でデータベースを開く
        'return     : True 接続  False 接続できない
        '******************************************************************************
        Public Function pfcDBOpen() As Boolean
            Try
                If mcnnMate Is Nothing Then mcnnMate = New OracleConnection()
                mcnnMate.ConnectionString = Xml初期設定.Xmlオラクル
                mcnnMate.Open()
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Sub pfcGetSysdate()
            Dim dtmNow As Date = Now
            mintSYSDATE = dtmNow.Year * 10000 + dtmNow.Month * 100 + dtmNow.Day
            mintSYSDATE_Time = dtmNow.Hour * 10000 + dtmNow.Minute * 100 + dtmNow.Second
        End Sub

        '******************************************************************************
        '機能      : メッセージ番号 intFrom～intTo の最初のメッセージを mstrMsg_1 に取得
        'return     : True 取得  False 該当なし
        '******************************************************************************
        Public Function FncGET_MSG(ByVal intFrom As Integer, ByVal intTo As Integer) As Boolean
            Dim dtrMsg As DataRow

            mstrMsg_1 = ""
            dtrMsg = mcnnMate.DataSet.Tables("MSG").AsEnumerable().Where(Function(r) CInt(r("NO")) >= intFrom AndAlso CInt(r("NO")) <= intTo) _
                .OrderBy(Function(r) CInt(r("NO"))).FirstOrDefault()
            If dtrMsg Is Nothing Then Return False
            mstrMsg_1 = dtrMsg("MSG")
            Return True
        End Function
    End Class
End Namespace
