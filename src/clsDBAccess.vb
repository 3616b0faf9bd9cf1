''' <summary>
''' Defines the common contract for reading table metadata and data from a database: a command
''' timeout fixed at construction, a structure describing one column of a table definition, and
''' overridable operations to log a user action, list table names, read column definitions, count
''' rows and fetch rows into a DataTable. The base bodies do nothing and return Nothing or 0, so
''' each operation yields real results only in a subclass that overrides it. Each query method takes
''' the server address, user, password and database name on every call; the class itself keeps no
''' connection state.
''' </summary>
Public Class clsDBAccess

    '-----------------------------------------------------------------------
    '   内部変数宣言
    '-----------------------------------------------------------------------
    Protected glbTimeoutSec As Integer = 180     'タイムアウト秒数

    '-----------------------------------------------------------------------
    '   コンストラクタ
    '-----------------------------------------------------------------------
    Public Sub New(ByVal argTimeoutSec As Integer)

        ' A zero or negative argument keeps the 180-second default, e.g. New(0) or New(-5) leaves
        ' 180 and New(30) sets 30; the field is Protected, so subclasses can read the value.
        If (argTimeoutSec > 0) Then
            glbTimeoutSec = argTimeoutSec
        End If

    End Sub

    'テーブル定義情報取得(SQL接続毎の型情報項目数が異なるため、クラス情報とする)
    Public Structure TableInfoStruct
        ''' <summary>
        ''' One entry per column; until a subclass fills them, Position is 0, the two flags are
        ''' False and the strings are Nothing.
        ''' </summary>
        Dim Position As Integer                               '変数：フィールド位置
        Dim ColumnName As String                              '変数：列名
        Dim TypeName As String                                '変数：型名
        Dim PrimaryKey As Boolean                             '変数：主キーフラグ
        Dim Nullable As Boolean                               '変数：NULL許容フラグ
        Dim Comments As String                                '変数：コメント
    End Structure

    ''' <summary>
    ''' The base body is empty, so calling it without an override records nothing.
    ''' </summary>
    Public Overridable Sub insertOperationLog(ByVal argFormName As String, ByVal argControlName As String)
    End Sub

    'テーブル名称一覧取得
    Public Overridable Function getTableNameList(ByVal argServerAddress As String, _
                                                 ByVal argUser As String, _
                                                 ByVal argPassword As String, _
                                                 ByVal argDatabaseName As String, _
                                                 ByVal argTableNameList As List(Of String)) As List(Of String)
        ' Base default: callers receive Nothing rather than an empty list, so they need to test
        ' for Nothing before iterating.
        Return Nothing
    End Function

    'テーブル定義情報取得
    Public Overridable Function getTableInfoList(ByVal argServerAddress As String, _
                                                 ByVal argUser As String, _
                                                 ByVal argPassword As String, _
                                                 ByVal argDatabaseName As String, _
                                                 ByVal argTableName As String) As List(Of TableInfoStruct)
        Return Nothing
    End Function

    'データ件数取得
    Public Overridable Function getDataCount(ByVal argServerAddress As String, _
                                             ByVal argUser As String, _
                                             ByVal argPassword As String, _
                                             ByVal argDatabaseName As String, _
                                             ByVal argTableName As String, _
                                             ByVal argViewCancelFlag As Boolean) As Integer
        ' Base default of 0, which cannot be told apart from a table with no rows.
        Return 0
    End Function

    'テーブルデータ取得
    Public Overridable Function getTableDataList(ByVal argServerAddress As String, _
                                                 ByVal argUser As String, _
                                                 ByVal argPassword As String, _
                                                 ByVal argDatabaseName As String, _
                                                 ByVal argTableName As String, _
                                                 ByVal argLimitCount As Integer, _
                                                 ByVal argSelectString As String, _
                                                 ByVal argSearchCondition As String, _
                                                 ByVal argGroupString As String, _
                                                 ByVal argSortString As String) As DataTable
        ' Base default; this overload and the next differ only by the column-name list, and both
        ' return Nothing here.
        Return Nothing
    End Function

    'テーブルデータ取得(列名指定)
    Public Overridable Function getTableDataList(ByVal argServerAddress As String, _
                                                 ByVal argUser As String, _
                                                 ByVal argPassword As String, _
                                                 ByVal argDatabaseName As String, _
                                                 ByVal argTableName As String, _
                                                 ByVal argLimitCount As Integer, _
                                                 ByVal argColumnNameList As List(Of String), _
                                                 ByVal argSelectString As String, _
                                                 ByVal argSearchCondition As String, _
                                                 ByVal argGroupString As String, _
                                                 ByVal argSortString As String) As DataTable
        Return Nothing
    End Function
End Class
