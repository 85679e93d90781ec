' Declares, inside the form's partial class, a value-type record whose fields are all Strings, so
' one set of these text values can be held and passed around together.
Imports System.Windows.Forms
Imports GrapeCity.Win.MultiRow
Imports AR = GrapeCity.ActiveReports
Imports ARControls = GrapeCity.ActiveReports.SectionReportModel
Imports GrapeCity.ActiveReports

Partial Public Class mFrmH2507MT
    Inherits System.Windows.Forms.Form

#Region "構造体"

    ''' <summary>
    ''' Because this is a Structure, assigning or passing it copies every field. A newly declared
    ''' instance holds Nothing in each String field until it is assigned, so code that reads a field
    ''' must handle Nothing.
    ''' </summary>
    Structure XmlData
        Dim Xml名称 As String
        Dim Xmlタイトル As String
        Dim Xml店舗 As String
        Dim Xml年月 As String
        Dim Xml日付 As String
        Dim Xml大分類 As String                                 'cmb分類セット用
        Dim Xml分類 As String
        Dim Xml部門 As String
        Dim Xml仕入先 As String
        Dim Xmlメーカー As String
        Dim Xml商品 As String
        Dim Xml得意先 As String
        Dim Xml担当者 As String
        Dim Xmlクラス As String
        Dim Xml委託 As String
        Dim Xmlレポート As String
        Dim Xmlレジ As String
        Dim Xml品番 As String
        Dim Xmlカラー As String
        Dim Xmlサイズ As String
        Dim Xml季節 As String
        Dim Xml年月日 As String
        Dim Xml年月日２ As String
        Dim Xml年月日３ As String
        Dim Xml年月日４ As String
        Dim Xml年月日５ As String
        Dim Xml店舗１ As String
        Dim Xmlテンダー As String
        Dim Xmlカラー名称 As String
        Dim Xmlサイズ名称 As String
        ''' <summary>
        ''' The check and radio fields are typed as String rather than Boolean, so callers must
        ''' convert their text themselves.
        ''' </summary>
        Dim Xmlチェック1 As String
        Dim Xmlチェック2 As String
        Dim Xmlチェック3 As String
        Dim Xmlラジオ1 As String
        Dim Xmlラジオ2 As String
        Dim Xmlラジオ3 As String
        Dim Xml帳票ヘッダーA As String
        Dim Xml帳票ヘッダーB As String
        Dim Xml帳票ヘッダーC As String
        Dim Xml帳票ヘッダーD As String
        Dim Xmlプリンター As String
    End Structure

#End Region

End Class
