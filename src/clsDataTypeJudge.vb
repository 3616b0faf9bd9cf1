''' <summary>
''' 型判定共通クラス
''' </summary>
''' <remarks></remarks>
Public Class clsDataTypeJudge

    ''' <summary>
    ''' 検索パラメータ項目判定
    ''' </summary>
    ''' <param name="argDataType">型名</param>
    ''' <param name="argUserType">利用者型区分</param>
    ''' <returns>出力項目可否フラグ</returns>
    ''' <remarks></remarks>
    Public Shared Function isSearchItem(ByVal argDataType As String, _
                                         ByVal argUserType As String) As Boolean
        ' An empty user type means the column is judged by its database type. In Visual Basic,
        ' Nothing compares equal to "", so a Nothing user type counts as empty. Any non-empty user
        ' type skips every test below and the column is searchable. A Nothing argDataType fails
        ' every = test and then raises a NullReferenceException at the first Contains call.
        If argUserType = "" Then
            If argDataType = "LONG" Then                          ' Oracle LONGタイプ(案件）
                Return False
            ElseIf argDataType = "CLOB" Then                      ' Oracle CLOBタイプ
                Return False
            ElseIf argDataType.Contains("RAW") Then
                ' Contains matches anywhere and is case-sensitive, so "RAW" excludes both RAW(16)
                ' and LONG RAW. The lower-case "binary" test further down excludes SQL Server
                ' binary and varbinary but not Oracle BINARY_FLOAT or BINARY_DOUBLE.
                Return False
            ElseIf argDataType.Contains("INTERVAL") Then
                Return False
            ElseIf argDataType = "BLOB" Then                      ' Oracle BLOBタイプ
                Return False
            ElseIf argDataType = "BFILE" Then
                Return False
            ElseIf argDataType = "ROWID" Then
                Return False
            ElseIf argDataType.Contains("binary") Then
                Return False
            ElseIf argDataType = "image" Then
                Return False
            ElseIf argDataType = "timestamp" Then
                ' Lower-case "timestamp" is the SQL Server name; an Oracle "TIMESTAMP(6)" is not
                ' equal to it and stays searchable.
                Return False
            ElseIf argDataType = "xml" Then
                Return False
            ElseIf argDataType = "Hierarchyid" Then
                Return False
            ElseIf argDataType = "FILESTREAM" Then
                Return False
            ElseIf argDataType = "Geometry" Then
                Return False
            ElseIf argDataType = "Geography" Then
                Return False
            End If
        End If

        ' Reached for any type not listed above and for any non-empty user type, e.g.
        ' ("NUMBER(10)", "") and ("BLOB", a date format) both return True.
        Return True

    End Function

    ''' <summary>
    ''' ソートパラメータ項目判定
    ''' </summary>
    ''' <param name="argDataType">型名</param>
    ''' <param name="argUserType">利用者型区分</param>
    ''' <returns>出力項目可否フラグ</returns>
    ''' <remarks></remarks>
    Public Shared Function isSortItem(ByVal argDataType As String, _
                                      ByVal argUserType As String) As Boolean
        ' Same type list and same empty-user-type rule as isSearchItem, so a type refused as a
        ' search item is also refused as a sort item; the two lists stay in step only if both are
        ' edited together.
        If argUserType = "" Then
            If argDataType = "LONG" Then                          ' Oracle LONGタイプ(案件）
                Return False
            ElseIf argDataType = "CLOB" Then                      ' Oracle CLOBタイプ
                Return False
            ElseIf argDataType.Contains("RAW") Then
                Return False
            ElseIf argDataType.Contains("INTERVAL") Then
                Return False
            ElseIf argDataType = "BLOB" Then                      ' Oracle BLOBタイプ
                Return False
            ElseIf argDataType = "BFILE" Then
                Return False
            ElseIf argDataType = "ROWID" Then
                Return False
            ElseIf argDataType.Contains("binary") Then
                Return False
            ElseIf argDataType = "image" Then
                Return False
            ElseIf argDataType = "timestamp" Then
                Return False
            ElseIf argDataType = "xml" Then
                Return False
            ElseIf argDataType = "Hierarchyid" Then
                Return False
            ElseIf argDataType = "FILESTREAM" Then
                Return False
            ElseIf argDataType = "Geometry" Then
                Return False
            ElseIf argDataType = "Geography" Then
                Return False
            End If
        End If

        ' Any unlisted type, or any non-empty user type, can be sorted.
        Return True

    End Function

    ''' <summary>
    ''' 画面出力項目判定
    ''' </summary>
    ''' <param name="argDataType">型名</param>
    ''' <returns>出力項目可否フラグ</returns>
    ''' <remarks></remarks>
    Public Shared Function isOutputItem(ByVal argDataType As String) As Boolean
        ' Unlike the search and sort tests, the user type plays no part here. ROWID, xml and
        ' INTERVAL types are absent from this list, so they return True here while isSearchItem
        ' returns False for them when the user type is empty.
        If argDataType = "LONG" Then                          ' Oracle LONGタイプ(案件）
            Return False
        ElseIf argDataType = "CLOB" Then                      ' Oracle CLOBタイプ
            Return False
        ElseIf argDataType.Contains("RAW") Then
            Return False
        ElseIf argDataType = "BLOB" Then                      ' Oracle BLOBタイプ
            Return False
        ElseIf argDataType = "BFILE" Then
            Return False
        ElseIf argDataType.Contains("binary") Then
            Return False
        ElseIf argDataType = "image" Then
            Return False
        ElseIf argDataType = "timestamp" Then
            Return False
        ElseIf argDataType = "Hierarchyid" Then
            Return False
        ElseIf argDataType = "FILESTREAM" Then
            Return False
        ElseIf argDataType = "Geometry" Then
            Return False
        ElseIf argDataType = "Geography" Then
            Return False
        End If
        ' Any type not listed, e.g. "NUMBER" or "nvarchar", is shown.
        Return True

    End Function

    ''' <summary>
    ''' 検索パラメータ項目（日付）判定
    ''' </summary>
    ''' <param name="argDataType">型名</param>
    ''' <param name="argUserType">型名</param>
    ''' <returns>出力項目可否フラグ</returns>
    ''' <remarks></remarks>
    Public Shared Function isSearchItemDate(ByVal argDataType As String, _
                                            ByVal argUserType As String) As Boolean
        ' The user type is checked first, so a column carrying one of these four date formats
        ' counts as a date whatever its database type is.
        If argUserType = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD _
            OrElse argUserType = clsDataGridViewUserDateComboBoxCell.ITEM_YYYY_MM_DD _
            OrElse argUserType = clsDataGridViewUserDateComboBoxCell.ITEM_YYMMDD _
            OrElse argUserType = clsDataGridViewUserDateComboBoxCell.ITEM_YY_MM_DD Then
            Return True
        ElseIf argDataType.IndexOf("DATE") = 0 Then    '' 日付型Oracle日付
            Return True
        ElseIf argDataType.IndexOf("TIMESTAMP") = 0 Then    '' 日付型Oracletimestamp
            Return True
        ElseIf argDataType.IndexOf("INTERVAL") = 0 Then    '' 日付型Oracle類推
            Return True
        Else
            ' Exact SQL Server names. A user type outside the four formats does not block them, so
            ' ("datetime", some other user type) still returns True.
            Select Case argDataType
                Case "datetime"     '' SQL Server
                    Return True
                Case "smalldatetime"
                    Return True
                Case "date"
                    Return True
                Case "datetime2"
                    Return True
                Case "datetimeoffset"
                    Return True
            End Select
        End If
        ' Reached for every other type, including "time", which isSearchItemTime covers.
        Return False
    End Function

    ''' <summary>
    ''' 検索パラメータ項目（時間）判定
    ''' </summary>
    ''' <param name="argDataType">型名</param>
    ''' <param name="argUserType">型名</param>
    ''' <returns>出力項目可否フラグ</returns>
    ''' <remarks></remarks>
    Public Shared Function isSearchItemTime(ByVal argDataType As String, _
                                            ByVal argUserType As String) As Boolean
        ' Only the exact SQL Server name "time" matches; "time(7)" or any Oracle type returns
        ' False.
        If argDataType = "time" Then          'SQL Server
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' 検索パラメータ項目（数値）判定
    ''' </summary>
    ''' <param name="argDataType">型名</param>
    ''' <param name="argUserType">利用者型区分</param>
    ''' <returns>出力項目可否フラグ</returns>
    ''' <remarks></remarks>
    Public Shared Function isSearchItemNumeric(ByVal argDataType As String, _
                                               ByVal argUserType As String) As Boolean
        ' A non-empty user type returns False at once, so a column with a user type is never
        ' treated as numeric here, even if its database type is int.
        If argUserType = "" Then
            ' Prefix tests accept sized names such as "NUMBER(10,2)", "decimal(18,2)" and
            ' "numeric(9)", and "BINARY_" takes Oracle BINARY_FLOAT and BINARY_DOUBLE. "int",
            ' "money", "float" and the rest must match exactly, so "float(53)" returns False.
            If argDataType.IndexOf("NUMBER") = 0 Then
                Return True
            ElseIf argDataType.IndexOf("BINARY_") = 0 Then
                Return True
            ElseIf argDataType = "int" Then       'SQL server
                Return True
            ElseIf argDataType = "smallint" Then
                Return True
            ElseIf argDataType = "bigint" Then
                Return True
            ElseIf argDataType = "tinyint" Then
                Return True
            ElseIf argDataType.IndexOf("decimal") = 0 Then
                Return True
            ElseIf argDataType = "money" Then
                Return True
            ElseIf argDataType = "smallmoney" Then
                Return True
            ElseIf argDataType.IndexOf("numeric") = 0 Then
                Return True
            ElseIf argDataType = "float" Then
                Return True
            ElseIf argDataType = "real" Then
                Return True
            End If
        Else
            Return False
        End If
        ' Reached when the user type is empty but no numeric name matched, e.g. "bit" or
        ' "varchar(10)".
        Return False
    End Function

    ''' <summary>
    ''' 検索パラメータ項目（文字列）判定
    ''' </summary>
    ''' <param name="argDataType">型名</param>
    ''' <param name="argUserType">利用者型区分</param>
    ''' <returns>出力項目可否フラグ</returns>
    ''' <remarks></remarks>
    Public Shared Function isSearchItemText(ByVal argDataType As String, _
                                            ByVal argUserType As String) As Boolean
        If argUserType = "" Then
            ' Each test is independent: "NVARCHAR2(20)" fails the VARCHAR2 prefix test because
            ' that text starts at index 1, and it is caught by the next one. Oracle names are
            ' upper case and SQL Server names lower case. "char(10)" matches the lower-case "char"
            ' prefix, while "varchar(50)" and "nvarchar(max)" are caught by their own prefix
            ' tests.
            If argDataType.IndexOf("VARCHAR2") = 0 Then    '' 文字列型Oracle
                Return True
            ElseIf argDataType.IndexOf("NVARCHAR2") = 0 Then    '' 文字列型Oracle
                Return True
            ElseIf argDataType.IndexOf("CHAR") = 0 Then    '' 文字列型Oracle
                Return True
            ElseIf argDataType.IndexOf("NCHAR") = 0 Then    '' 文字列型Oracle
                Return True
            ElseIf argDataType = "text" Then       'SQL server
                Return True
            ElseIf argDataType = "ntext" Then      'SQL server
                Return True
            ElseIf argDataType.IndexOf("char") = 0 Then      'SQL server
                Return True
            ElseIf argDataType.IndexOf("nchar") = 0 Then      'SQL server
                Return True
            ElseIf argDataType.IndexOf("varchar") = 0 Then      'SQL server
                Return True
            ElseIf argDataType.IndexOf("nvarchar") = 0 Then      'SQL server
                Return True
            End If
        Else
            Return False
        End If
        ' Empty user type but no text name matched, e.g. "int" or "xml".
        Return False
    End Function

    ''' <summary>
    ''' 検索パラメータ項目（bit型）判定
    ''' </summary>
    ''' <param name="argDataType">型名</param>
    ''' <param name="argUserType">利用者型区分</param>
    ''' <returns>出力項目可否フラグ</returns>
    ''' <remarks></remarks>
    Public Shared Function isSearchItemBit(ByVal argDataType As String, _
                                           ByVal argUserType As String) As Boolean
        '利用者型区分が設定されていない、型名が「bit」の場合はtrue
        '上記以外はfalse
        If argUserType = "" AndAlso argDataType = "bit" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Group By項目判定
    ''' </summary>
    ''' <param name="argDataType">型名</param>
    ''' <param name="argUserType">利用者型区分</param>
    ''' <returns>出力項目可否フラグ</returns>
    ''' <remarks></remarks>
    Public Shared Function isGroupBy(ByVal argDataType As String, _
                                     ByVal argUserType As String) As Boolean

        ' Contains makes "binary" cover binary and varbinary and "text" cover text and ntext. Text
        ' columns are therefore excluded from grouping even though isSearchItem accepts them.
        If argDataType.Contains("binary") Then  'SQL Server
            Return False
        ElseIf argDataType = "image" Then       'SQL Server
            Return False
        ElseIf argDataType = "timestamp" Then   'SQL Server
            Return False
        ElseIf argDataType = "xml" Then         'SQL Server
            Return False
        ElseIf argDataType.Contains("text") Then   'SQL Server
            Return False
        ElseIf argDataType = "LONG" Then        'Oracleの場合
            Return False
        ElseIf argDataType = "CLOB" Then   'Oracleの場合
            Return False
        ElseIf argDataType.Contains("RAW") Then   'Oracleの場合
            Return False
        ElseIf argDataType.Contains("INTERVAL") Then    'Oracleの場合
            Return False
        ElseIf argDataType = "BLOB" Then        'Oracleの場合
            Return False
        ElseIf argDataType = "BFILE" Then        'Oracleの場合
            Return False
        ElseIf argDataType = "ROWID" Then        'Oracleの場合
            Return False
        ElseIf argDataType = "Hierarchyid" Then           'SQL Server
            Return False
        ElseIf argDataType = "FILESTREAM" Then  'SQL Serverの場合
            Return False
        ElseIf argDataType = "Geometry" Then    'SQL Serverの場合
            Return False
        ElseIf argDataType = "Geography" Then    'SQL Serverの場合
            Return False
        Else
            ' Any type not listed, e.g. "int", "DATE" or "NVARCHAR2(10)", can be grouped.
            Return True
        End If
    End Function

    ''' <summary>
    ''' Group By項目判定（日付、文字列型）
    ''' </summary>
    ''' <param name="argDataType">型名</param>
    ''' <param name="argUserType">利用者型区分</param>
    ''' <returns>出力項目可否フラグ</returns>
    ''' <remarks></remarks>
    Public Shared Function isGroupByDate(ByVal argDataType As String, _
                                         ByVal argUserType As String) As Boolean
        ' Each branch pairs a type with whether a user type is set. Real date types count only
        ' without one; character and number types count only with one. Contains("datetime") also
        ' covers datetime2, datetimeoffset and smalldatetime. Example: ("varchar(8)", non-empty)
        ' passes the "char" test and returns True, but ("varchar(8)", "") falls through every
        ' branch and returns False.
        If argDataType.Contains("datetime") AndAlso argUserType = "" Then     'SQL Server
            Return True
        ElseIf argDataType.Contains("char") AndAlso argUserType <> "" Then   'SQL Server char
            Return True
        ElseIf argDataType = "int" AndAlso argUserType <> "" Then   'SQL Server int(利用者型) yyyymmdd/yymmdd
            Return True
        ElseIf argDataType = "date" AndAlso argUserType = "" Then 'SQL Server (SQL2008、2008R2で新たに追加)
            Return True
        ElseIf argDataType = "DATE" AndAlso argUserType = "" Then   'Oracle
            Return True
        ElseIf argDataType.IndexOf("TIMESTAMP") = 0 AndAlso argUserType = "" Then 'Oracle
            Return True
        ElseIf argDataType.IndexOf("VARCHAR2") = 0 AndAlso argUserType <> "" Then   'Oracle yyyymmdd/yymmdd
            Return True
        ElseIf argDataType.IndexOf("NVARCHAR2") = 0 AndAlso argUserType <> "" Then   'Oracle yyyymmdd/yymmdd
            Return True
        ElseIf argDataType.IndexOf("CHAR") = 0 AndAlso argUserType <> "" Then   'Oracle yyyymmdd/yymmdd
            Return True
        ElseIf argDataType.IndexOf("NCHAR") = 0 AndAlso argUserType <> "" Then   'Oracle yyyymmdd/yymmdd
            Return True
        ElseIf argDataType.IndexOf("NUMBER") = 0 AndAlso argUserType <> "" Then     'Oracle yyyymmdd/yymmdd
            Return True
        ElseIf argDataType.IndexOf("BINARY_") = 0 AndAlso argUserType <> "" Then      'Oracle yyyymmdd/yymmdd
            Return True
        End If
        ' Also reached for a real date type with a user type set, e.g. ("datetime", non-empty).
        Return False
    End Function

    ''' <summary>
    ''' Group By項目判定（時間形式）
    ''' </summary>
    ''' <param name="argDataType">型名</param>
    ''' <param name="argUserType">利用者型区分</param>
    ''' <returns>出力項目可否フラグ</returns>
    ''' <remarks></remarks>
    Public Shared Function isGroupByTime(ByVal argDataType As String, _
                                         ByVal argUserType As String) As Boolean
        ' Only the exact SQL Server "time" with no user type.
        If argDataType = "time" AndAlso argUserType = "" Then 'SQL Server
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Group By項目判定（文字列型）
    ''' </summary>
    ''' <param name="argDataType">型名</param>
    ''' <param name="argUserType">利用者型区分</param>
    ''' <returns>出力項目可否フラグ</returns>
    ''' <remarks></remarks>
    Public Shared Function isGroupByText(ByVal argDataType As String, _
                                         ByVal argUserType As String) As Boolean
        ' Lower-case Contains("char") covers SQL Server char, varchar, nchar and nvarchar; the
        ' upper-case Oracle names need the prefix tests below. With a user type set, these same
        ' types return False here and True from isGroupByDate.
        If argDataType.Contains("char") AndAlso argUserType = "" Then   'SQL Server
            Return True
        ElseIf argDataType.IndexOf("VARCHAR2") = 0 AndAlso argUserType = "" Then   'Oracle
            Return True
        ElseIf argDataType.IndexOf("NVARCHAR2") = 0 AndAlso argUserType = "" Then   'Oracle
            Return True
        ElseIf argDataType.IndexOf("CHAR") = 0 AndAlso argUserType = "" Then   'Oracle
            Return True
        ElseIf argDataType.IndexOf("NCHAR") = 0 AndAlso argUserType = "" Then   'Oracle
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Group By項目判定（数値型）
    ''' </summary>
    ''' <param name="argDataType">型名</param>
    ''' <param name="argUserType">利用者型区分</param>
    ''' <returns>出力項目可否フラグ</returns>
    ''' <remarks></remarks>
    Public Shared Function isGroupByNumeric(ByVal argDataType As String, _
                                            ByVal argUserType As String) As Boolean
        ' Contains("int") takes int, bigint, smallint and tinyint in one test, unlike the exact
        ' matches in isSearchItemNumeric. decimal, numeric, money, float and real match no branch
        ' and return False.
        If argDataType.Contains("int") AndAlso argUserType = "" Then  'SQL Server
            Return True
        ElseIf argDataType.IndexOf("NUMBER") = 0 AndAlso argUserType = "" Then  'Oracle
            Return True
        ElseIf argDataType.IndexOf("BINARY_") = 0 AndAlso argUserType = "" Then    'Oracle
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Group By項目判定（bit型）
    ''' </summary>
    ''' <param name="argDataType">型名</param>
    ''' <param name="argUserType">利用者型区分</param>
    ''' <returns>出力項目可否フラグ</returns>
    ''' <remarks></remarks>
    Public Shared Function isGroupByBit(ByVal argDataType As String, _
                                        ByVal argUserType As String) As Boolean
        '利用者型区分が設定されていない、型名が「bit」の場合はtrue
        '上記以外はfalse
        If argDataType = "bit" AndAlso argUserType = "" Then
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' 日付型項目判定（テキストから）
    ''' </summary>
    ''' <param name="argDataType">型名</param>
    ''' <returns>出力項目可否フラグ</returns>
    ''' <remarks></remarks>
    Public Shared Function isTextToDate(ByVal argDataType As String) As Boolean
        ' The same character types as the group-by text test, but with no user-type condition.
        ' Lower-case "char" anywhere covers the SQL Server family, e.g. "nvarchar(8)", and
        ' upper-case prefixes cover Oracle, e.g. "VARCHAR2(8)".
        If argDataType.Contains("char") Then   'SQL char
            Return True
        ElseIf argDataType.IndexOf("VARCHAR2") = 0 Then  'Oracle char
            Return True
        ElseIf argDataType.IndexOf("NVARCHAR2") = 0 Then  'Oracle char
            Return True
        ElseIf argDataType.IndexOf("CHAR") = 0 Then 'Oracle char
            Return True
        ElseIf argDataType.IndexOf("NCHAR") = 0 Then 'Oracle char
            Return True
        End If
        ' Any non-character type, e.g. "int" or "DATE", returns False.
        Return False
    End Function

    ''' <summary>
    ''' 日付型項目判定（数値データ）
    ''' </summary>
    ''' <param name="argDataType">型名</param>
    ''' <returns>出力項目可否フラグ</returns>
    ''' <remarks></remarks>
    Public Shared Function isNumericToDate(ByVal argDataType As String) As Boolean
        ' Exact "int" for SQL Server, so "bigint" returns False; Oracle number types match by
        ' prefix, e.g. "NUMBER(8)" and "BINARY_DOUBLE".
        If argDataType = "int" Then 'SQL int
            Return True
        ElseIf argDataType.IndexOf("NUMBER") = 0 Then 'Oracle number
            Return True
        ElseIf argDataType.IndexOf("BINARY_") = 0 Then 'Oracle binary
            Return True
        End If
        Return False
    End Function


    ''' <summary>
    ''' Returns False for large-object, binary, date and time, bit, xml and SQL Server text and
    ''' ntext types, and True for every type not listed, e.g. "NVARCHAR2(20)", "decimal(10,2)" or
    ''' "money".
    ''' </summary>
    Public Shared Function isNarrowItem(ByVal argDataType As String) As Boolean
        If argDataType = "LONG" Then                          ' Oracle LONGタイプ(案件）
            Return False
        ElseIf argDataType = "CLOB" Then                      ' Oracle CLOBタイプ
            Return False
        ElseIf argDataType.Contains("RAW") Then
            Return False
        ElseIf argDataType = "BLOB" Then                      ' Oracle BLOBタイプ
            Return False
        ElseIf argDataType = "BFILE" Then
            Return False
        ElseIf argDataType = "ROWID" Then
            Return False
        ElseIf argDataType = "DATE" Then
            Return False
        ElseIf argDataType.IndexOf("TIMESTAMP") = 0 Then
            Return False
        ElseIf argDataType.IndexOf("INTERVAL") = 0 Then
            Return False
        ElseIf argDataType.Contains("binary") Then
            Return False
        ElseIf argDataType = "image" Then
            Return False
        ElseIf argDataType = "timestamp" Then
            Return False
        ElseIf argDataType = "xml" Then
            Return False
        ElseIf argDataType = "text" Then                      ' SQL server text
            Return False
        ElseIf argDataType = "ntext" Then                     ' SQL server ntext
            Return False
        ElseIf argDataType = "datetime" Then                  ' SQL Server
            Return False
        ElseIf argDataType = "smalldatetime" Then
            Return False
        ElseIf argDataType = "date" Then
            Return False
        ElseIf argDataType = "time" Then
            Return False
        ElseIf argDataType = "datetime2" Then
            Return False
        ElseIf argDataType = "datetimeoffset" Then
            Return False
        ElseIf argDataType = "bit" Then
            Return False
        End If

        ' Reached only when none of the listed types matched.
        Return True

    End Function

    ''' <summary>
    ''' 出力形式テキスト判定
    ''' </summary>
    ''' <param name="argDataType">型名</param>
    ''' <returns>出力項目可否フラグ</returns>
    ''' <remarks></remarks>
    Public Shared Function isOutputFormatText(ByVal argDataType As String) As Boolean
        ' Checked first so xml returns False. Text, SQL Server date and time, and character types
        ' return True; every other type, e.g. "int", "NUMBER" or Oracle "DATE" and "TIMESTAMP(6)",
        ' falls through to False.
        If argDataType = "xml" Then
            Return False
        ElseIf argDataType = "text" Then
            Return True
        ElseIf argDataType = "ntext" Then
            Return True
        ElseIf argDataType = "datetime" Then
            Return True
        ElseIf argDataType = "smalldatetime" Then
            Return True
        ElseIf argDataType = "date" Then
            Return True
        ElseIf argDataType = "time" Then
            Return True
        ElseIf argDataType = "datetime2" Then
            Return True
        ElseIf argDataType = "datetimeoffset" Then
            Return True
        ElseIf argDataType.IndexOf("char") = 0 Then
            Return True
        ElseIf argDataType.IndexOf("nchar") = 0 Then
            Return True
        ElseIf argDataType.IndexOf("varchar") = 0 Then
            Return True
        ElseIf argDataType.IndexOf("nvarchar") = 0 Then
            Return True
        ElseIf argDataType.IndexOf("VARCHAR2") = 0 Then
            Return True
        ElseIf argDataType.IndexOf("NVARCHAR2") = 0 Then
            Return True
        ElseIf argDataType.IndexOf("CHAR") = 0 Then
            Return True
        ElseIf argDataType.IndexOf("NCHAR") = 0 Then
            Return True
        Else
            ' Covers every type not named above, including all numeric and large-object types.
            Return False
        End If
    End Function

End Class
