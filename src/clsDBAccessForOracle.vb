' Reads Oracle catalog views and user tables for the clsDBAccess base class: it lists a schema's
' tables and views, describes a table's columns, counts rows and fetches a result set that can be
' capped in size. Each public method builds a SQL text and passes it to getDataTable, which opens
' a new OracleConnection for that single call, fills a DataTable and closes the connection in
' Finally. The schema arrives as argDatabaseName: it is upper-cased and quote-doubled where it
' sits inside a string literal, and concatenated as given where it qualifies a table name. Every
' command uses the inherited glbTimeoutSec as its timeout.
Option Explicit On

Imports System.Data
Imports Oracle.DataAccess.Client

''' <summary>
''' Oracle variant of clsDBAccess; it keeps no fields of its own, so every call carries its own
''' server address, user and password.
''' </summary>
Public Class clsDBAccessForOracle
    Inherits clsDBAccess

    'コンストラクタ
    Public Sub New(ByVal argTimeoutSec As Integer)
        ' Hands the timeout in seconds to the base class; this class itself reads only the
        ' inherited glbTimeoutSec, in getDataTable.
        MyBase.New(argTimeoutSec)
    End Sub

    ''' <summary>
    ''' データベースのテーブル名一覧を取得する
    ''' </summary>
    ''' <param name="argServerAddress"></param>
    ''' <param name="argUser"></param>
    ''' <param name="argPassword"></param>
    ''' <param name="argDatabaseName"></param>
    ''' <param name="argTableNameList">オブジェクト取得を行うテーブル名一覧、空の場合データベース内のすべてのオブジェクトを取得</param>
    ''' <returns>テーブル名一覧</returns>
    ''' <remarks></remarks>
    Public Overrides Function getTableNameList(ByVal argServerAddress As String, ByVal argUser As String, ByVal argPassword As String, ByVal argDatabaseName As String, ByVal argTableNameList As List(Of String)) As List(Of String)
        Dim sqlstr As String = ""
        Dim l_DataTable As Data.DataTable = Nothing
        Dim l_RowCount As Integer
        Dim l_TableName As String
        Dim retList As List(Of String) = Nothing

        Try
            'テーブル一覧
            retList = New List(Of String)
            '-- テーブル／ビュー一覧取得
            sqlstr = "SELECT OBJECT_NAME FROM ALL_OBJECTS WHERE (owner ='" & Replace(argDatabaseName.ToUpper(), "'", "''") & "') AND (OBJECT_NAME Not Like 'BIN$%') AND ((OBJECT_TYPE='TABLE') OR (OBJECT_TYPE='VIEW'))"

            ' The owner is upper-cased because ALL_OBJECTS stores unquoted names in upper case,
            ' and doubled quotes keep a name such as O'HARA inside the literal. Names starting
            ' with BIN$ are recycle-bin objects, so dropped tables are left out.
            l_DataTable = getDataTable(argServerAddress, argUser, argPassword, sqlstr)
            If Not l_DataTable Is Nothing AndAlso Not IsDBNull(l_DataTable) Then
                For l_RowCount = 0 To l_DataTable.Rows.Count - 1
                    ' The item is assigned to a String by implicit conversion.
                    l_TableName = l_DataTable.Rows(l_RowCount).Item("OBJECT_NAME")
                    If Not l_TableName Is Nothing AndAlso l_TableName <> "" Then
                        ' A Nothing or empty filter keeps every name. Otherwise Contains is an
                        ' exact, case-sensitive match: a filter holding "emp" drops the catalog
                        ' name "EMP".
                        If argTableNameList Is Nothing OrElse argTableNameList.Count = 0 OrElse argTableNameList.Contains(l_TableName) Then
                            retList.Add(l_TableName)
                        End If
                    End If
                Next l_RowCount
            End If

            'テーブル名一覧をソート
            retList.Sort()

        Catch ex As Exception
            Throw ex
        End Try

        Return retList
    End Function

    ''' <summary>
    ''' テーブル定義情報を取得する
    ''' </summary>
    ''' <param name="argServerAddress"></param>
    ''' <param name="argUser"></param>
    ''' <param name="argPassword"></param>
    ''' <param name="argDatabaseName"></param>
    ''' <param name="argTableName"></param>
    ''' <returns>テーブル定義リスト</returns>
    ''' <remarks></remarks>
    Public Overrides Function getTableInfoList(ByVal argServerAddress As String, ByVal argUser As String, ByVal argPassword As String, ByVal argDatabaseName As String, ByVal argTableName As String) As List(Of TableInfoStruct)
        Dim sqlstr As String = ""
        Dim l_DataTable As Data.DataTable = Nothing
        Dim l_DR As Data.DataRow
        Dim l_RowCount As Integer
        Dim tableInfoList As List(Of TableInfoStruct) = Nothing
        Dim tableInfo As TableInfoStruct

        Try
            ' The left join keeps columns outside the owner's primary key, and those columns get
            ' 'N' for primary; other constraints are not joined, so each column comes once.
            sqlstr = "SELECT a.column_id, a.column_name, a.data_type, " &
                        "(case when c.constraint_type = 'P' then 'Y' else 'N' end) ""primary"", " &
                        "a.nullable, " &
                        "d.comments " &
                        "FROM all_tab_columns a " &
                            "LEFT OUTER JOIN (all_cons_columns b " &
                            "INNER JOIN all_constraints c " &
                            "ON (b.owner = c.owner) AND (b.table_name = c.table_name) AND  (b.constraint_name = c.constraint_name) AND (c.constraint_type = 'P')) " &
                            "ON (a.owner = b.owner) AND (a.table_name = b.table_name) AND (a.column_name = b.column_name) " &
                            "LEFT OUTER JOIN all_col_comments d " &
                            "ON (a.owner = d.owner) AND (a.table_name = d.table_name) AND (a.column_name = d.column_name) " &
                        "WHERE (a.owner ='" & Replace(argDatabaseName.ToUpper(), "'", "''") & "') AND (a.table_name = '" & Replace(argTableName, "'", "''") & "') " &
                        "ORDER BY a.column_id"
            ' Returns one row per column of the table in column_id order; the owner is upper-cased
            ' as in getTableNameList, but the table name is compared exactly as given.
            l_DataTable = getDataTable(argServerAddress, argUser, argPassword, sqlstr)
            ' Exit Function here returns Nothing rather than an empty list, so callers see Nothing
            ' when no table comes back.
            If l_DataTable Is Nothing OrElse IsDBNull(l_DataTable) Then Exit Function

            tableInfoList = New List(Of TableInfoStruct)
            For l_RowCount = 0 To l_DataTable.Rows.Count - 1
                l_DR = l_DataTable.Rows(l_RowCount)
                ' The same tableInfo variable is reused for every row; all six fields are
                ' reassigned on each pass, so nothing carries over from the previous column.
                tableInfo.Position = l_DR.Item("column_id")
                tableInfo.ColumnName = l_DR.Item("column_name")
                tableInfo.TypeName = l_DR.Item("data_type")
                ' The CASE in the query yields 'Y' only for primary-key columns; anything else,
                ' including DBNull, becomes False.
                If Not IsDBNull(l_DR.Item("primary")) AndAlso CStr(l_DR.Item("primary")) = "Y" Then
                    tableInfo.PrimaryKey = True
                Else
                    tableInfo.PrimaryKey = False
                End If
                ' ALL_TAB_COLUMNS reports nullable as 'Y' or 'N'; any other value is treated as
                ' not nullable.
                If Not IsDBNull(l_DR.Item("nullable")) AndAlso CStr(l_DR.Item("nullable")) = "Y" Then
                    tableInfo.Nullable = True
                Else
                    tableInfo.Nullable = False
                End If
                ' Columns without a comment come back as DBNull from the outer join and are stored
                ' as an empty string.
                If IsDBNull(l_DR.Item("comments")) Then
                    tableInfo.Comments = ""
                Else
                    tableInfo.Comments = l_DR.Item("comments")
                End If
                tableInfoList.Add(tableInfo)
            Next
        Catch ex As Exception
            Throw ex
        End Try

        Return tableInfoList
    End Function

    ''' <summary>
    ''' データ件数を取得する
    ''' </summary>
    ''' <param name="argServerAddress"></param>
    ''' <param name="argUser"></param>
    ''' <param name="argPassword"></param>
    ''' <param name="argDatabaseName"></param>
    ''' <param name="argTableName"></param>
    ''' <param name="argViewCancelFlag">廃止予定フラグ</param>
    ''' <remarks></remarks>
    Public Overrides Function getDataCount(ByVal argServerAddress As String, ByVal argUser As String, ByVal argPassword As String, ByVal argDatabaseName As String, ByVal argTableName As String, ByVal argViewCancelFlag As Boolean) As Integer
        Dim sqlstr As String = ""
        Dim l_DataTable As Data.DataTable = Nothing
        Dim l_DataCount As Integer = 0

        Try
            '-- １．テーブルデータ件数の取得（テーブル条件なし）
            sqlstr = "SELECT Count(*) FROM " & argDatabaseName & "." & argTableName
            l_DataTable = getDataTable(argServerAddress, argUser, argPassword, sqlstr)
            ' Only a single-row result is read; anything else leaves the count at 0.
            If Not l_DataTable Is Nothing AndAlso Not IsDBNull(l_DataTable) AndAlso l_DataTable.Rows.Count = 1 Then
                If Not IsDBNull(l_DataTable.Rows(0).Item(0)) Then
                    ' The count is converted implicitly to Integer, so a value above 2,147,483,647
                    ' raises an OverflowException that reaches the caller.
                    l_DataCount = l_DataTable.Rows(0).Item(0)
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return l_DataCount
    End Function

    ''' <summary>
    ''' データベースよりテーブルのデータを取得する
    ''' </summary>
    ''' <param name="argServerAddress"></param>
    ''' <param name="argUser"></param>
    ''' <param name="argPassword"></param>
    ''' <param name="argDatabaseName"></param>
    ''' <param name="argTableName"></param>
    ''' <param name="argLimitCount">データ取得上限</param>
    ''' <param name="argSelectString">取得列リスト</param>
    ''' <param name="argSearchCondition">検索条件</param>
    ''' <param name="argGroupString">グループ条件</param>
    ''' <param name="argSortString">並び順リスト</param>
    ''' <returns>データテーブル</returns>
    ''' <remarks></remarks>
    Public Overrides Function getTableDataList(ByVal argServerAddress As String, ByVal argUser As String, ByVal argPassword As String _
                                     , ByVal argDatabaseName As String, ByVal argTableName As String, ByVal argLimitCount As Integer, ByVal argColumnNameList As List(Of String) _
                                     , ByVal argSelectString As String, ByVal argSearchCondition As String, ByVal argGroupString As String, ByVal argSortString As String) As Data.DataTable
        Dim sqlstr As String = ""
        Dim selectColumnList As String
        Dim dt_tbl_data As Data.DataTable

        Try
            ' Search, group and sort strings are appended verbatim, so they must already be valid
            ' Oracle SQL fragments.
            sqlstr = "SELECT " & argSelectString & " FROM " & argDatabaseName & "." & argTableName
            If argSearchCondition <> "" Then
                sqlstr &= " WHERE " & argSearchCondition
            End If
            If argGroupString <> "" Then
                sqlstr &= " GROUP BY " & argGroupString
            End If
            If argSortString <> "" Then
                sqlstr &= " ORDER BY " & argSortString
            End If
            ' With a limit, the full query becomes a subquery cut by ROWNUM. For a limit of 100
            ' and columns A and B: SELECT A, B FROM (SELECT ... ORDER BY X) WHERE ROWNUM <= 100,
            ' so the inner ORDER BY is applied before the cut and the first 100 rows in sort order
            ' are kept.
            If argLimitCount > 0 Then

                '-- 取得条件指定
                selectColumnList = ""
                ' argColumnNameList must hold at least one name that the inner select exposes
                ' whenever argLimitCount is above zero.
                For Each columnName As String In argColumnNameList
                    If selectColumnList <> "" Then
                        selectColumnList &= ", "
                    End If
                    selectColumnList &= columnName
                Next

                sqlstr = "SELECT " & selectColumnList & " FROM (" & sqlstr & ") WHERE ROWNUM <= " & argLimitCount
            End If
            dt_tbl_data = getDataTable(argServerAddress, argUser, argPassword, sqlstr)

        Catch ex As Exception
            Throw ex
        End Try

        Return dt_tbl_data
    End Function

    ' コマンドを発行してデータテーブルを取得する
    Public Function getDataTable(ByVal argServerAddress As String, ByVal argUser As String, ByVal argPassword As String, ByVal argSQL As String) As Data.DataTable
        Dim connectionString As String = ""
        Dim result As Data.DataTable = Nothing
        Dim cn As Oracle.DataAccess.Client.OracleConnection = Nothing

        Try
            ' Data Source takes whatever connect identifier the Oracle client accepts; user and
            ' password go in unescaped.
            connectionString = "Data Source=" & argServerAddress & ";User ID=" & argUser & ";Password=" & argPassword
            cn = New OracleConnection(connectionString)
            cn.Open()

            Using cmd As OracleCommand = New OracleCommand(argSQL, cn)

                ' The timeout applies to each command; the connection open is not covered by it.
                cmd.CommandTimeout = glbTimeoutSec

                Using adapter As OracleDataAdapter = New OracleDataAdapter()
                    adapter.SelectCommand = cmd

                    Using table As DataTable = New DataTable()
                        ' Fill creates the columns from the result metadata and loads every row.
                        adapter.Fill(table)
                        result = table
                    End Using
                End Using
            End Using
        Catch ex As OracleException
            Throw ex
        Catch ex As Exception
            Throw ex
        Finally
            ' Runs whether or not Open or Fill failed, so a connection left open by a failed query
            ' is still closed.
            If Not cn Is Nothing Then
                cn.Close()
                cn.Dispose()
            End If
        End Try

        Return result
    End Function

End Class
