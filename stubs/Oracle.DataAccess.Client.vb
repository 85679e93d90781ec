' 代替部品: Oracle クライアントとデータベース (Oracle.DataAccess.Client.OracleConnection) の代わり。
' 接続文字列 Data Source=<ファイル> の DataSet ファイル (インラインスキーマ付き XML) を Open で読み込む。
Imports System.IO

Namespace Oracle.DataAccess.Client
    Public Class OracleConnection
        Public Property ConnectionString As String = ""
        Public Property State As ConnectionState = ConnectionState.Closed
        ''' <summary>Open で読み込んだ代替データベース (テーブル名・列名は大文字)。</summary>
        Public Property DataSet As DataSet

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Loads the Data Source file as an XML DataSet with its inline schema instead of
        ''' connecting to an Oracle database, unlike the real OracleConnection.
        ''' </summary>
        Public Sub Open()
            Dim objCsb As New System.Data.Common.DbConnectionStringBuilder()
            Dim strPath As String
            Dim ds As New DataSet

            objCsb.ConnectionString = ConnectionString
            If Not objCsb.ContainsKey("Data Source") Then
                Throw New ArgumentException("接続文字列に Data Source がありません。")
            End If
            strPath = CStr(objCsb("Data Source")).Replace("\"c, Path.DirectorySeparatorChar)
            If Not Path.IsPathRooted(strPath) Then
                strPath = Path.Combine(Application.StartupPath, strPath)
            End If
            ' ファイルが無い場合は FileNotFoundException
            ds.ReadXml(strPath, XmlReadMode.ReadSchema)
            DataSet = ds
            State = ConnectionState.Open
        End Sub

        Public Sub Close()
            DataSet = Nothing
            State = ConnectionState.Closed
        End Sub
    End Class
End Namespace
