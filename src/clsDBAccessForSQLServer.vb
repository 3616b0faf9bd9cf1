' Gives SQL Server access for the clsDBAccess base class: it lists tables and views, describes
' columns, counts rows and fetches result sets, and it also writes an operation-log row to a
' separately configured database. Each data method builds T-SQL and passes it to the private
' getDataTable, which sets argDatabaseName as Initial Catalog, opens a new SqlConnection with SQL
' authentication for that one call and fills a DataTable. Listing and column details come from the
' system procedures sp_tables, sp_pkeys and sp_columns. Counting reads partition statistics first
' and falls back to COUNT(*). Table names are bracket-quoted with ] doubled, and string values
' have single quotes doubled.
Option Explicit On

''' <summary>
''' SQL Server variant of clsDBAccess; besides the inherited glbTimeoutSec it reads the inherited
''' Log* settings, used only by insertOperationLog.
''' </summary>
Public Class clsDBAccessForSQLServer
    Inherits clsDBAccess

    'コンストラクタ
    Public Sub New(ByVal argTimeoutSec As Integer)
        ' Hands the timeout in seconds to the base class; getDataTable reads it back as
        ' glbTimeoutSec.
        MyBase.New(argTimeoutSec)
    End Sub

    ''' <summary>
    ''' 操作ログを記録する
    ''' </summary>
    ''' <param name="argFormName">画面名</param>
    ''' <param name="argControlName">コントロール名</param>
    ''' <remarks></remarks>
    Public Overrides Sub insertOperationLog(ByVal argFormName As String, ByVal argControlName As String)
        Dim connectionString As String = ""
        Dim sqlstr As String = ""

        ' An empty LogServerAddress turns logging off; a missing database or table name also skips
        ' the write without notice.
        If LogServerAddress <> "" Then
            If LogDatabaseName = "" Then Exit Sub
            If LogTableName = "" Then Exit Sub

            Try
                ' Uses its own log credentials, independent of the connection the user is
                ' browsing.
                connectionString = "Data Source=" & LogServerAddress & ";Initial Catalog=" & LogDatabaseName & ";Persist security info=True;Integrated Security=False;User id=" & LogUserName & ";Password=" & LogPassword
                ' Example: form "Main" and control "btnSearch" store 'TablesSearch - Main' and
                ' 'btnSearch'. MACROS_ID is always '(UNKNOWN)', and a table name such as a]b
                ' becomes [a]]b].
                sqlstr = "INSERT INTO [" & Replace(LogTableName, "]", "]]") & "] (操作日時, 画面, コントロール, MACROS_ID, マシン名, Windows_ID)VALUES(" &
                                               " GETDATE(), " &
                                               "'TablesSearch - " & Replace(argFormName, "'", "''") & "', " &
                                               "'" & Replace(argControlName, "'", "''") & "', " &
                                               "'(UNKNOWN)', " &
                                               "'" & Replace(System.Environment.MachineName, "'", "''") & "', " &
                                               "'" & Replace(System.Environment.UserName, "'", "''") & "')"
                Using cn As System.Data.SqlClient.SqlConnection = New System.Data.SqlClient.SqlConnection()
                    cn.ConnectionString = connectionString
                    cn.Open()

                    Using cmd As System.Data.SqlClient.SqlCommand = New System.Data.SqlClient.SqlCommand(sqlstr, cn)
                        ' ExecuteScalar only runs the INSERT; its result is discarded.
                        cmd.ExecuteScalar()
                    End Using
                End Using
            Catch ex As Exception
                'ログ出力失敗は業務影響がないため処理継続
            End Try
        End If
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
        ' Tables and views are gathered by two separate sp_tables calls and merged into one sorted
        ' list.
        Dim sqlstr As String = ""
        Dim l_DataTable As Data.DataTable = Nothing
        Dim l_RowCount As Integer
        Dim l_TableName As String
        Dim retList As List(Of String) = Nothing

        Try
            'テーブル一覧
            retList = New List(Of String)

            '-- テーブル一覧取得
            sqlstr = "EXEC sp_tables @table_type = ""'TABLE'"", @table_owner=""dbo"""

            ' The doubled double quotes in the VB literal produce @table_type = "'TABLE'", the
            ' quoted-list form sp_tables expects. Only the dbo owner is asked for, so tables in
            ' other schemas are not listed.
            l_DataTable = getDataTable(argServerAddress, argUser, argPassword, argDatabaseName, sqlstr)
            If l_DataTable Is Nothing OrElse IsDBNull(l_DataTable) Then Return retList
            For l_RowCount = 0 To l_DataTable.Rows.Count - 1
                ' TABLE_NAME is one of the columns sp_tables returns; the value is assigned to a
                ' String implicitly.
                l_TableName = l_DataTable.Rows(l_RowCount).Item("TABLE_NAME")
                If Not l_TableName Is Nothing AndAlso l_TableName <> "" Then
                    ' A Nothing or empty filter keeps every name; otherwise matching is exact and
                    ' case-sensitive.
                    If argTableNameList Is Nothing OrElse argTableNameList.Count = 0 OrElse argTableNameList.Contains(l_TableName) Then
                        retList.Add(l_TableName)
                    End If
                End If
            Next l_RowCount

            '-- ビュー一覧取得
            sqlstr = "EXEC sp_tables @table_type = ""'VIEW'"", @table_owner=""dbo"""

            ' Same call for views, so a filter can pick tables and views alike.
            l_DataTable = getDataTable(argServerAddress, argUser, argPassword, argDatabaseName, sqlstr)
            ' Returning here skips the sort below, so tables already gathered come back in the
            ' order sp_tables returned them.
            If l_DataTable Is Nothing OrElse IsDBNull(l_DataTable) Then Return retList
            For l_RowCount = 0 To l_DataTable.Rows.Count - 1
                l_TableName = l_DataTable.Rows(l_RowCount).Item("TABLE_NAME")
                If Not l_TableName Is Nothing AndAlso l_TableName <> "" Then
                    If argTableNameList Is Nothing OrElse argTableNameList.Count = 0 OrElse argTableNameList.Contains(l_TableName) Then
                        retList.Add(l_TableName)
                    End If
                End If
            Next l_RowCount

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
        ' Merges two procedure results: sp_pkeys supplies the key column names, and sp_columns
        ' supplies one row per column.
        Dim sqlstr As String = ""
        Dim l_DataTable As Data.DataTable = Nothing
        Dim l_DR As Data.DataRow
        Dim l_RowCount As Integer
        Dim primaryKeyList As List(Of String) = Nothing
        Dim tableInfoList As List(Of TableInfoStruct) = Nothing
        Dim tableInfo As TableInfoStruct

        Try
            '-- 主キー情報取得
            sqlstr = "EXEC sp_pkeys @table_name = N'" & Replace(argTableName, "'", "''") & "'"

            ' sp_pkeys returns one row per primary-key column; a table without a key gives zero
            ' rows and leaves primaryKeyList empty.
            l_DataTable = getDataTable(argServerAddress, argUser, argPassword, argDatabaseName, sqlstr)
            ' Exit Function returns Nothing here and at the next check, not an empty list.
            If l_DataTable Is Nothing OrElse IsDBNull(l_DataTable) Then Exit Function

            sqlstr = "EXEC sp_columns @table_name = N'" & Replace(argTableName, "'", "''") & "'"

            primaryKeyList = New List(Of String)
            For l_RowCount = 0 To l_DataTable.Rows.Count - 1
                primaryKeyList.Add(l_DataTable.Rows(l_RowCount).Item("COLUMN_NAME"))
            Next

            '-- 項目情報取得
            l_DataTable = getDataTable(argServerAddress, argUser, argPassword, argDatabaseName, sqlstr)
            ' sp_columns rows carry ORDINAL_POSITION, COLUMN_NAME, TYPE_NAME, PRECISION, SCALE and
            ' NULLABLE.
            If l_DataTable Is Nothing OrElse IsDBNull(l_DataTable) Then Exit Function

            tableInfoList = New List(Of TableInfoStruct)
            For l_RowCount = 0 To l_DataTable.Rows.Count - 1
                l_DR = l_DataTable.Rows(l_RowCount)
                tableInfo.Position = l_DR.Item("ORDINAL_POSITION")
                tableInfo.ColumnName = l_DR.Item("COLUMN_NAME")
                tableInfo.TypeName = l_DR.Item("TYPE_NAME")
                ' The match is exact and case-sensitive. decimal with PRECISION 10 and SCALE 2
                ' becomes "decimal(10,2)"; types not listed, such as int, nchar or numeric, keep
                ' their bare name.
                Select Case tableInfo.TypeName
                    Case "char", "varchar", "nvarchar"
                        ' PRECISION holds the declared size in characters; LENGTH counts bytes,
                        ' two per character of nvarchar.
                        tableInfo.TypeName = tableInfo.TypeName & "(" & l_DR.Item("PRECISION") & ")"
                    Case "decimal"
                        tableInfo.TypeName = tableInfo.TypeName & "(" & l_DR.Item("PRECISION") & "," & l_DR.Item("SCALE") & ")"
                End Select
                ' Key membership is an exact string match on the column name.
                tableInfo.PrimaryKey = primaryKeyList.Contains(tableInfo.ColumnName)
                ' sp_columns reports NULLABLE as 1 for nullable columns; any other value means not
                ' nullable.
                If CInt(l_DR.Item("NULLABLE")) = 1 Then
                    tableInfo.Nullable = True
                Else
                    tableInfo.Nullable = False
                End If
                ' SQL Server columns always get an empty comment here.
                tableInfo.Comments = ""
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
        ' -1 marks a count that could not be read; it is returned when statistics fail and the
        ' flag is on.
        Dim l_DataCount As Integer = -1

        Try
            '-- １．テーブルデータ件数の取得（テーブル条件なし）
            sqlstr = "SELECT Sum(CASE WHEN (index_id < 2) THEN row_count ELSE 0 END) FROM sys.dm_db_partition_stats " &
                            "WHERE OBJECT_NAME(object_id) = '" & Replace(argTableName, "'", "''") & "' GROUP BY object_id"

            ' Summing row_count only for index_id 0 (heap) or 1 (clustered index) counts each row
            ' once, since nonclustered indexes repeat the rows. Example: two partitions of 500 and
            ' 300 rows plus a nonclustered index give 800. The table is matched by name alone, so
            ' same-named tables in two schemas give two rows and fall to the COUNT(*) branch, as
            ' do views, which have no partition rows.
            l_DataTable = getDataTable(argServerAddress, argUser, argPassword, argDatabaseName, sqlstr)

            '-- データ件数が取得できた場合、処理を終了
            If Not l_DataTable Is Nothing AndAlso Not IsDBNull(l_DataTable) AndAlso l_DataTable.Rows.Count = 1 AndAlso Not IsDBNull(l_DataTable.Rows(0).Item(0)) Then
                ' CInt raises an OverflowException for totals above 2,147,483,647.
                l_DataCount = CInt(l_DataTable.Rows(0).Item(0))
            Else
                '-- 廃止予定フラグがオンの場合、処理を終了
                If argViewCancelFlag Then Return l_DataCount

                '-- ２．テーブルデータ件数の取得（テーブル条件あり）
                sqlstr = "SELECT Count(*) FROM [" & Replace(argTableName, "]", "]]") & "]"

                ' COUNT(*) reads the table itself, so it is exact but can run up to the command
                ' timeout on large tables.
                l_DataTable = getDataTable(argServerAddress, argUser, argPassword, argDatabaseName, sqlstr)
                If Not l_DataTable Is Nothing AndAlso Not IsDBNull(l_DataTable) AndAlso l_DataTable.Rows.Count = 1 Then
                    If Not IsDBNull(l_DataTable.Rows(0).Item(0)) Then
                        ' Left at -1 if the result has no single non-null row.
                        l_DataCount = l_DataTable.Rows(0).Item(0)
                    End If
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
                                     , ByVal argDatabaseName As String, ByVal argTableName As String, ByVal argLimitCount As Integer _
                                     , ByVal argSelectString As String, ByVal argSearchCondition As String, ByVal argGroupString As String, ByVal argSortString As String) As Data.DataTable
        Dim sqlstr As String = ""
        Dim dt_tbl_data As Data.DataTable

        Try
            ' TOP is applied after ORDER BY: a limit of 50 gives SELECT TOP 50 ... ORDER BY ...,
            ' the first 50 rows in sort order. argSelectString must not be empty.
            If argLimitCount > 0 Then
                sqlstr = "SELECT TOP " & argLimitCount & " " & argSelectString
            Else
                sqlstr = "SELECT " & argSelectString
            End If
            ' The name is bracket-quoted with ] doubled, so a table named a]b becomes [a]]b]; the
            ' schema is left to the login's default.
            sqlstr &= " FROM [" & Replace(argTableName, "]", "]]") & "]"
            ' Search, group and sort strings are inserted verbatim and must be valid T-SQL
            ' fragments.
            If argSearchCondition <> "" Then
                sqlstr &= " WHERE " & argSearchCondition
            End If
            If argGroupString <> "" Then
                sqlstr &= " GROUP BY " & argGroupString
            End If
            If argSortString <> "" Then
                sqlstr &= " ORDER BY " & argSortString
            End If
            dt_tbl_data = getDataTable(argServerAddress, argUser, argPassword, argDatabaseName, sqlstr)
        Catch ex As Exception
            Throw ex
        End Try

        Return dt_tbl_data
    End Function

    ' コマンドを発行してデータテーブルを取得する
    Private Function getDataTable(ByVal argServerAddress As String, ByVal argUser As String, ByVal argPassword As String, ByVal argDatabase As String, ByVal argSQL As String) As Data.DataTable
        Dim connectionString As String = ""
        Dim result As System.Data.DataTable = Nothing

        Try
            ' SQL authentication with the given user and password; Initial Catalog selects the
            ' database that the procedures and queries run in.
            connectionString = "Data Source=" & argServerAddress & ";Initial Catalog=" & argDatabase & ";Persist security info=True;Integrated Security=False;User id=" & argUser & ";Password=" & argPassword

            Using cn As System.Data.SqlClient.SqlConnection = New System.Data.SqlClient.SqlConnection()
                cn.ConnectionString = connectionString
                ' The Using block closes the connection when it exits, whether the fill succeeds
                ' or throws.
                cn.Open()

                Using cmd As System.Data.SqlClient.SqlCommand = New System.Data.SqlClient.SqlCommand(argSQL, cn)
                    cmd.CommandType = CommandType.Text
                    ' The timeout applies to each command; connection opening has its own default.
                    cmd.CommandTimeout = glbTimeoutSec

                    Using adapter As System.Data.SqlClient.SqlDataAdapter = New System.Data.SqlClient.SqlDataAdapter()
                        adapter.SelectCommand = cmd

                        Using table As System.Data.DataTable = New System.Data.DataTable()
                            adapter.Fill(table)
                            result = table
                        End Using
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Throw ex
        End Try

        Return result
    End Function

End Class
