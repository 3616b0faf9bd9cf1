' SQL Server stand-in: turns the T-SQL that TablesSearch sends into PostgreSQL. The catalog
' procedures and the row count go to the functions of setup.sql, with their values as parameters;
' other statements get only the syntax that differs rewritten, outside string literals: [name]
' quoting, TOP n, the type word of Convert and the part word of DatePart and DateAdd.
Imports System.Text
Imports System.Text.RegularExpressions
Imports Npgsql

Public Module TSqlTranslator

    Private Const LITERAL As String = "N?'((?:[^']|'')*)'"
    Private ReadOnly SpTables As New Regex("^\s*EXEC\s+sp_tables\s+@table_type\s*=\s*""'(\w+)'""\s*,\s*@table_owner\s*=\s*""(\w+)""\s*$", RegexOptions.IgnoreCase)
    Private ReadOnly SpPkeys As New Regex("^\s*EXEC\s+sp_pkeys\s+@table_name\s*=\s*" & LITERAL & "\s*$", RegexOptions.IgnoreCase)
    Private ReadOnly SpColumns As New Regex("^\s*EXEC\s+sp_columns\s+@table_name\s*=\s*" & LITERAL & "\s*$", RegexOptions.IgnoreCase)
    Private ReadOnly PartitionStats As New Regex("\bFROM\s+sys\.dm_db_partition_stats\s+WHERE\s+OBJECT_NAME\(object_id\)\s*=\s*" & LITERAL, RegexOptions.IgnoreCase)
    Private ReadOnly OrderByAt As New Regex("\GORDER\s+BY\s", RegexOptions.IgnoreCase)
    Private ReadOnly TopClause As New Regex("^\s*SELECT\s+TOP\s+(\d+)\s+", RegexOptions.IgnoreCase)

    ''' <summary>
    ''' Only Convert to varchar, nvarchar or int is rewritten. A Convert to any other type reaches
    ''' PostgreSQL as written.
    ''' </summary>
    Private ReadOnly Rewrites As KeyValuePair(Of Regex, String)() = {
        Rewrite("\bConvert\s*\(\s*n?varchar\s*(\(\s*\d+\s*\))?\s*,", "ts_varchar("),
        Rewrite("\bConvert\s*\(\s*int\s*,", "ts_int("),
        Rewrite("\b(DatePart|DateAdd)\s*\(\s*(\w+)\s*,", "$1('$2',")}

    Private Function Rewrite(ByVal pattern As String, ByVal replacement As String) As KeyValuePair(Of Regex, String)
        Return New KeyValuePair(Of Regex, String)(New Regex(pattern, RegexOptions.IgnoreCase), replacement)
    End Function

    Public Function Translate(ByVal sql As String, ByVal connection As NpgsqlConnection) As NpgsqlCommand
        Dim command As New NpgsqlCommand()
        command.Connection = connection
        ' sp_tables is recognised only in exactly this form, with the double-quoted values. SQL
        ' Server accepts other spellings, but here those fall through to ToPostgres untranslated.
        Dim found As Match = SpTables.Match(sql)
        If found.Success Then
            command.CommandText = "SELECT * FROM sp_tables(@type, @owner)"
            command.Parameters.AddWithValue("type", found.Groups(1).Value)
            command.Parameters.AddWithValue("owner", found.Groups(2).Value)
            Return command
        End If
        For Each procedure As KeyValuePair(Of Regex, String) In {
                New KeyValuePair(Of Regex, String)(SpPkeys, "sp_pkeys"),
                New KeyValuePair(Of Regex, String)(SpColumns, "sp_columns"),
                New KeyValuePair(Of Regex, String)(PartitionStats, "ts_row_count")}
            found = procedure.Key.Match(sql)
            If found.Success Then
                command.CommandText = "SELECT * FROM " & procedure.Value & "(@name)"
                command.Parameters.AddWithValue("name", found.Groups(1).Value.Replace("''", "'"))
                Return command
            End If
        Next
        command.CommandText = ToPostgres(sql)
        Return command
    End Function

    ''' <summary>Rewrites the syntax outside string literals and bracketed names.</summary>
    Public Function ToPostgres(ByVal sql As String) As String
        Dim limit As String = ""
        Dim top As Match = TopClause.Match(sql)
        ' TOP is handled only as a bare number right after the statement's first SELECT. TOP (n),
        ' TOP n PERCENT and TOP inside a subquery, all of which SQL Server accepts, are left as
        ' written.
        If top.Success Then
            limit = " LIMIT " & top.Groups(1).Value
            sql = "SELECT " & sql.Substring(top.Length)
        End If

        Dim result As New StringBuilder
        Dim code As New StringBuilder
        Dim ii As Integer = 0
        While ii < sql.Length
            Dim c As Char = sql(ii)
            If c = "'"c OrElse c = "["c Then
                Dim closing As Char = If(c = "'"c, "'"c, "]"c)
                Dim jj As Integer = ii + 1
                While jj < sql.Length
                    If sql(jj) = closing Then
                        If jj + 1 < sql.Length AndAlso sql(jj + 1) = closing Then
                            jj += 2
                            Continue While
                        End If
                        Exit While
                    End If
                    jj += 1
                End While
                result.Append(RewriteCode(code.ToString()))
                code.Clear()
                Dim token As String = sql.Substring(ii, Math.Min(jj + 1, sql.Length) - ii)
                If c = "["c Then
                    Dim name As String = token.Substring(1, token.Length - 2).Replace("]]", "]")
                    token = """" & name.Replace("""", """""") & """"
                End If
                result.Append(token)
                ii = jj + 1
            Else
                code.Append(c)
                ii += 1
            End If
        End While
        result.Append(RewriteCode(code.ToString()))
        Return NullsAsSqlServer(result.ToString()) & limit
    End Function

    ''' <summary>
    ''' SQL Server sorts NULL below every value, PostgreSQL above: each item of the outermost
    ''' ORDER BY gets NULLS FIRST, or NULLS LAST when it is DESC.
    ''' </summary>
    Private Function NullsAsSqlServer(ByVal sql As String) As String
        Dim depth As Integer = 0
        Dim quote As Char = Nothing
        Dim orderBy As Integer = -1
        Dim commas As New List(Of Integer)
        For ii As Integer = 0 To sql.Length - 1
            Dim c As Char = sql(ii)
            If quote <> Nothing Then
                If c = quote Then quote = Nothing
            ElseIf c = "'"c OrElse c = """"c Then
                quote = c
            ElseIf c = "("c Then
                depth += 1
            ElseIf c = ")"c Then
                depth -= 1
            ElseIf depth = 0 AndAlso c = ","c Then
                commas.Add(ii)
            ElseIf depth = 0 AndAlso (ii = 0 OrElse Not Char.IsLetterOrDigit(sql(ii - 1))) AndAlso OrderByAt.IsMatch(sql, ii) Then
                orderBy = ii
                commas.Clear()
            End If
        Next
        If orderBy < 0 Then Return sql
        commas.Add(sql.Length)
        For ii As Integer = commas.Count - 1 To 0 Step -1
            Dim item As String = sql.Substring(0, commas(ii)).TrimEnd()
            sql = sql.Insert(commas(ii), If(item.EndsWith(" DESC", StringComparison.OrdinalIgnoreCase), " NULLS LAST", " NULLS FIRST"))
        Next
        Return sql
    End Function

    Private Function RewriteCode(ByVal code As String) As String
        For Each item As KeyValuePair(Of Regex, String) In Rewrites
            code = item.Key.Replace(code, item.Value)
        Next
        Return code
    End Function

End Module
