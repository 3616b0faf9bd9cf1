Partial Public Class frmList
    Inherits System.Windows.Forms.Form

#Region "プロパティ"

    ''' <summary>
    ''' データベース種別の取得/設定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DatabaseKind As String

    ''' <summary>
    ''' サーバ接続情報（ドメイン/アドレス）の取得/設定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ServerAddress As String

    ''' <summary>
    ''' サーバ接続情報（ユーザー名）の取得/設定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ServerUser As String

    ''' <summary>
    ''' サーバ接続情報（パスワード）の取得/設定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ServerPassword As String

    ''' <summary>
    ''' データベース名の取得/設定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DatabaseName As String

    ''' <summary>
    ''' 固有データベース名の取得/設定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property UniqueDatabaseName As String

    ''' <summary>
    ''' テーブル名の取得/設定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TableName As String

    ''' <summary>
    ''' 書き込み予定数の取得/設定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DisplayCount As Integer

    ''' <summary>
    ''' Excel出力件数の取得/設定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ExcelCount As Integer

    ''' <summary>
    ''' CSV出力件数の取得/設定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CSVCount As Integer

    ''' <summary>
    ''' 帳票の月の取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property AccountsMonth As Integer

    ''' <summary>
    ''' 出力項目リストの取得/設定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property OutputColumnDictionary As Dictionary(Of String, clsTagConfig.ColumnOutputInfoStruct)

    ''' <summary>
    ''' 検索条件がすべてに一致するレコードかの取得/設定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ConditionAndFlag As Boolean

    ''' <summary>
    ''' 検索条件リストの取得/設定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ConditionInfoList As List(Of clsTagConfig.ConditionInfoStruct)

    ''' <summary>
    ''' 検索項目リストの取得/設定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ColumnDictionary As Dictionary(Of String, String)

    ''' <summary>
    ''' 任意項目リストの取得/設定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NarrowColumnDictionary As Dictionary(Of String, clsTagConfig.ColumnNarrowInfoStruct)

    ''' <summary>
    ''' セル情報リストの取得/設定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CellDataDictionary As Dictionary(Of String, List(Of String))

    ''' <summary>
    ''' 値の前方/後方の半角空白を除去するかの取得/設定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TrimFlag As Boolean

    ''' <summary>
    ''' ソート条件の取得/設定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SortInfo As clsTagConfig.SortInfoStruct

    ''' <summary>
    ''' 項目rdoの項目名選択時の挙動の取得/設定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ItemNameDisplayFlag As Boolean

    ''' <summary>
    ''' 項目rdoの副題選択時の挙動の取得/設定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ItemSubnameDisplayFlag As Boolean

    ''' <summary>
    ''' 項目rdoのカスタム選択時の挙動の取得/設定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ItemCustomFlag As Boolean

    ''' <summary>
    ''' 項目名/副題リストの取得/設定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ItemInfoDictionary As Dictionary(Of String, clsTagConfig.ItemInfoStruct)

    ''' <summary>
    ''' 設定ファイル名の取得/設定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ConfigFileName As String

    ''' <summary>
    ''' 読み込み基タグの取得/設定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ConfigTag As String

    ''' <summary>
    ''' 更新フラグの取得/設定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property UpdateFlag As Boolean

    ''' <summary>
    ''' オープンフラグの取得/設定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property OpenFlag As Boolean

#End Region

End Class
