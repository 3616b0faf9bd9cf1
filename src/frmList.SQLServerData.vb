Option Explicit On

Partial Public Class frmList
    Inherits System.Windows.Forms.Form

#Region "データグリッド操作関連処理"
    ''' <summary>
    ''' データテーブル取得(SQL Server版)
    ''' </summary>
    ''' <param name="argGetCount">取得行数</param>
    ''' <param name="argOutputColumnNameList">出力項目リスト</param>
    ''' <returns>取得データテーブル</returns>
    Private Function getDataTableForSQLServer(ByVal argGetCount As Integer, _
                                              ByVal argOutputColumnNameList As List(Of String)) As DataTable
        ' Maps each output column name to the exact SQL expression it is grouped by. Only grouping
        ' choices are stored here. Aggregates such as Sum, Max, Min, Avg and Count are left out
        ' because they must not appear in GROUP BY. The values later become GroupByStr. The keys
        ' decide which sort columns are accepted while grouping is active. Add throws
        ' ArgumentException if the same name is grouped twice, and the outer Catch passes that on.
        Dim GroupByColumnDic As New Dictionary(Of String, String)
        ' Stays Nothing unless the final getTableDataList call is reached. Every Exit Function in
        ' this method therefore hands the caller Nothing, and together with the message box shown
        ' before most exits, that is how a rejected setting is reported.
        Dim ReturnData As DataTable = Nothing
        ' These four strings are bare SQL fragments: the code here never writes the keywords
        ' SELECT, WHERE, GROUP BY or ORDER BY itself. They are passed to glbDB.getTableDataList as
        ' separate arguments, and an empty string means that part of the query is absent.
        Dim SelectStr As String = ""
        Dim ConditionStr As String = ""
        Dim OrderStr As String = ""
        Dim GroupByStr As String = ""

        ' Nothing is handled locally. The matching Catch only rethrows, so exceptions from grid
        ' casts, dictionary lookups or the database call all reach the caller.
        Try
            '時間単位集約チェック
            For Each GetOutputColumnName As String In argOutputColumnNameList
                ' This first pass only validates and builds no SQL. If any requested column is set
                ' to fiscal year, half-year or quarter grouping, the month in numAccountsMonth
                ' must lie in 1 to 12, because those CASE expressions derive their month ranges
                ' from it. Rows are matched by their COLUMN_NAME text, and every matching row is
                ' checked, not just the first.
                For Each OutputDataRow As DataGridViewRow In grdColumn.Rows
                    If CType(OutputDataRow.Cells(COLUMN_NAME).Value, String) = GetOutputColumnName Then
                        If CType(OutputDataRow.Cells(COLUMN_GROUP).Value, String) = _
                            clsDataGridViewGroupByComboBoxCell.ITEM_GROUP_YEAR OrElse _
                            CType(OutputDataRow.Cells(COLUMN_GROUP).Value, String) = _
                            clsDataGridViewGroupByComboBoxCell.ITEM_GROUP_HALF OrElse _
                            CType(OutputDataRow.Cells(COLUMN_GROUP).Value, String) = _
                            clsDataGridViewGroupByComboBoxCell.ITEM_GROUP_QUARTER Then
                            ' Convert.ToInt32 on the control's Decimal value rounds to the nearest
                            ' integer, ties to even, so this check sees the same integer the
                            ' fiscal branches compute later. An out-of-range month ends the method
                            ' with Nothing, and unlike the other checks it shows no message and
                            ' moves no focus.
                            If Convert.ToInt32(numAccountsMonth.Value) < 1 OrElse _
                                Convert.ToInt32(numAccountsMonth.Value) > 12 Then
                                Exit Function
                            End If
                        End If
                    End If
                Next
            Next

            '出力項目文字列項目作成処理
            Dim GroupByItemCount As Integer = 0
            ' The second pass builds one select item per requested name, in the order of
            ' argOutputColumnNameList. Along the way it records grouping keys in GroupByColumnDic
            ' and counts every grouped or aggregated item in GroupByItemCount.
            For Each GetOutputColumnName As String In argOutputColumnNameList
                ' The separator is written before the grid row is looked up. The first name gets
                ' none because SelectStr is still empty at that point.
                If SelectStr <> "" Then
                    SelectStr += ", "
                End If
                ' Scans grdColumn for the row whose COLUMN_NAME equals the requested name. The
                ' Exit For at the end of the match stops at the first such row, so only that row's
                ' COLUMN_GROUP, COLUMN_USER_TYPE and COLUMN_LEN settings are used.
                For Each OutputDataRow As DataGridViewRow In grdColumn.Rows
                    If CType(OutputDataRow.Cells(COLUMN_NAME).Value, String) = GetOutputColumnName Then
                        ' Takes this branch when clsDataTypeJudge.isSearchItemTime accepts the
                        ' column's type string from ColumnDictionary. The branch recognises only
                        ' whole-value grouping, Max, Min and Count. A name absent from
                        ' ColumnDictionary goes to the other branch, because AndAlso skips the
                        ' type call when ContainsKey is false.
                        If Me.ColumnDictionary.ContainsKey(GetOutputColumnName) AndAlso _
                           clsDataTypeJudge.isSearchItemTime(Me.ColumnDictionary(GetOutputColumnName), "") Then
                            '日付時刻型あるいは日付型の場合
                            If CType(OutputDataRow.Cells(COLUMN_GROUP).Value, String) = _
                                clsDataGridViewGroupByComboBoxCell.ITEM_GROUP_ALL Then
                                '全行
                                SelectStr += "Convert(varchar, [" + GetOutputColumnName + "]) AS [" + GetOutputColumnName + "]"
                                ' The same Convert expression goes into both the select item and
                                ' GroupByColumnDic. As a result each output row shows exactly the
                                ' text it was grouped on, and a sort on this column can reuse the
                                ' expression.
                                GroupByColumnDic.Add(GetOutputColumnName, "Convert(varchar, [" + GetOutputColumnName + "])")
                                ' GroupByItemCount counts both grouping keys and aggregates. Its
                                ' only use is to switch on the later check that every checked grid
                                ' row has a group method.
                                GroupByItemCount += 1
                            ElseIf CType(OutputDataRow.Cells(COLUMN_GROUP).Value, String) = _
                                clsDataGridViewGroupByComboBoxCell.ITEM_MAX Then
                                '最大値
                                SelectStr += "Convert(varchar, Max([" + GetOutputColumnName + "])) AS [" + GetOutputColumnName + "]"
                                ' Max runs on the native column before the result is converted to
                                ' varchar, so the maximum follows the column's own ordering rather
                                ' than text ordering. No grouping key is stored, because an
                                ' aggregate cannot appear in GROUP BY.
                                GroupByItemCount += 1
                            ElseIf CType(OutputDataRow.Cells(COLUMN_GROUP).Value, String) = _
                                clsDataGridViewGroupByComboBoxCell.ITEM_MIN Then
                                '最小値
                                SelectStr += "Convert(varchar, Min([" + GetOutputColumnName + "])) AS [" + GetOutputColumnName + "]"
                                ' Same pattern as Max: the native values are aggregated and then
                                ' converted. The item is counted but not grouped.
                                GroupByItemCount += 1
                            ElseIf CType(OutputDataRow.Cells(COLUMN_GROUP).Value, String) = _
                                clsDataGridViewGroupByComboBoxCell.ITEM_DATA_COUNT Then
                                 'カウント
                                SelectStr += "Count([" + GetOutputColumnName + "]) AS [" + GetOutputColumnName + "]"
                                ' Count has no Convert wrapper, so this output column comes back
                                ' as a number. It counts only the non-NULL values of the column
                                ' within each group.
                                GroupByItemCount += 1
                            Else
                                ' Any other group choice, including none, outputs the value
                                ' converted to varchar as it stands. It neither adds a grouping
                                ' key nor raises GroupByItemCount.
                                SelectStr += "Convert(varchar, [" + GetOutputColumnName + "]) AS [" + GetOutputColumnName + "]"
                            End If
                        Else
                            '数値型あるいは文字列型の場合
                            If CType(OutputDataRow.Cells(COLUMN_GROUP).Value, String) = _
                                clsDataGridViewGroupByComboBoxCell.ITEM_GROUP_ALL Then
                                '全行
                                If Me.ColumnDictionary.ContainsKey(GetOutputColumnName) AndAlso _
                                   Me.ColumnDictionary(GetOutputColumnName) = "datetime" Then
                                    '日付時刻型の場合
                                    SelectStr += "Replace(Convert(varchar, [" + GetOutputColumnName + "], 121), '-', '/') AS [" + GetOutputColumnName + "]"
                                    ' Applies only when the type string equals "datetime". Style
                                    ' 121 renders yyyy-mm-dd hh:mi:ss.mmm, and Replace turns it
                                    ' into yyyy/mm/dd hh:mi:ss.mmm. The identical text is the
                                    ' grouping key, so rows are grouped by the full timestamp down
                                    ' to milliseconds.
                                    GroupByColumnDic.Add(GetOutputColumnName, "Replace(Convert(varchar, [" + GetOutputColumnName + "], 121), '-', '/')")
                                ElseIf Me.ColumnDictionary.ContainsKey(GetOutputColumnName) AndAlso _
                                    clsDataTypeJudge.isSearchItemDate(Me.ColumnDictionary(GetOutputColumnName), "") Then
                                    '日付型の場合
                                    SelectStr += "Replace(Convert(varchar, [" + GetOutputColumnName + "]), '-', '/') AS [" + GetOutputColumnName + "]"
                                    ' For types accepted by isSearchItemDate, the value is
                                    ' converted with the default style and every '-' is replaced
                                    ' by '/'. As with datetime, one expression serves both the
                                    ' select item and the grouping key.
                                    GroupByColumnDic.Add(GetOutputColumnName, "Replace(Convert(varchar, [" + GetOutputColumnName + "]), '-', '/')")
                                Else
                                    ' Any other type is selected and grouped by its bracketed raw
                                    ' name, so numbers and text keep their native type in the
                                    ' result.
                                    SelectStr += "[" + GetOutputColumnName + "]"
                                    GroupByColumnDic.Add(GetOutputColumnName, "[" + GetOutputColumnName + "]")
                                End If
                                ' Reached after all three sub-cases above, so whole-value grouping
                                ' is counted exactly once per column.
                                GroupByItemCount += 1
                            ElseIf CType(OutputDataRow.Cells(COLUMN_GROUP).Value, String) = _
                                clsDataGridViewGroupByComboBoxCell.ITEM_SUM Then
                                '合計
                                SelectStr += "Sum([" + GetOutputColumnName + "]) AS [" + GetOutputColumnName + "]"
                                ' Sum, like Avg, is recognised only in this branch. Its result
                                ' keeps the numeric type of SQL Server's Sum over the column.
                                GroupByItemCount += 1
                            ElseIf CType(OutputDataRow.Cells(COLUMN_GROUP).Value, String) = _
                                clsDataGridViewGroupByComboBoxCell.ITEM_MAX Then
                                '最大値
                                If Me.ColumnDictionary.ContainsKey(GetOutputColumnName) AndAlso _
                                   Me.ColumnDictionary(GetOutputColumnName) = "datetime" Then
                                    '日付時刻型の場合
                                    SelectStr += "Replace(Convert(varchar, Max([" + GetOutputColumnName + "]), 121), '-', '/') AS [" + GetOutputColumnName + "]"
                                ElseIf Me.ColumnDictionary.ContainsKey(GetOutputColumnName) AndAlso _
                                    clsDataTypeJudge.isSearchItemDate(Me.ColumnDictionary(GetOutputColumnName), "") Then
                                    '日付型の場合
                                    SelectStr += "Replace(Convert(varchar, Max([" + GetOutputColumnName + "])), '-', '/') AS [" + GetOutputColumnName + "]"
                                Else
                                    ' For other types Max stays a plain native aggregate. Numeric
                                    ' columns return numbers, and text columns return the greatest
                                    ' string in the column's collation.
                                    SelectStr += "Max([" + GetOutputColumnName + "]) AS [" + GetOutputColumnName + "]"
                                End If
                                ' Counted once, whichever of the three Max forms was produced.
                                GroupByItemCount += 1
                            ElseIf CType(OutputDataRow.Cells(COLUMN_GROUP).Value, String) = _
                                clsDataGridViewGroupByComboBoxCell.ITEM_MIN Then
                                '最小値
                                If Me.ColumnDictionary.ContainsKey(GetOutputColumnName) AndAlso _
                                   Me.ColumnDictionary(GetOutputColumnName) = "datetime" Then
                                    '日付時刻型の場合
                                    SelectStr += "Replace(Convert(varchar, Min([" + GetOutputColumnName + "]), 121), '-', '/') AS [" + GetOutputColumnName + "]"
                                ElseIf Me.ColumnDictionary.ContainsKey(GetOutputColumnName) AndAlso _
                                    clsDataTypeJudge.isSearchItemDate(Me.ColumnDictionary(GetOutputColumnName), "") Then
                                    '日付型の場合
                                    SelectStr += "Replace(Convert(varchar, Min([" + GetOutputColumnName + "])), '-', '/') AS [" + GetOutputColumnName + "]"
                                Else
                                    ' Mirror of the Max case using Min. The datetime and date
                                    ' forms aggregate first and format afterwards, so the earliest
                                    ' value is found on the native type.
                                    SelectStr += "Min([" + GetOutputColumnName + "]) AS [" + GetOutputColumnName + "]"
                                End If
                                GroupByItemCount += 1
                            ElseIf CType(OutputDataRow.Cells(COLUMN_GROUP).Value, String) = _
                                clsDataGridViewGroupByComboBoxCell.ITEM_AVERAGE Then
                                '平均
                                SelectStr += "Avg([" + GetOutputColumnName + "]) AS [" + GetOutputColumnName + "]"
                                ' Avg follows SQL Server's rules for the column's type; on an
                                ' integer column, for example, the average is returned as an
                                ' integer.
                                GroupByItemCount += 1
                            ElseIf CType(OutputDataRow.Cells(COLUMN_GROUP).Value, String) = _
                                clsDataGridViewGroupByComboBoxCell.ITEM_DATA_COUNT Then
                                 'カウント
                                SelectStr += "Count([" + GetOutputColumnName + "]) AS [" + GetOutputColumnName + "]"
                                ' Counts the non-NULL values per group and returns them as a
                                ' number, as in the time branch.
                                GroupByItemCount += 1
                            ElseIf CType(OutputDataRow.Cells(COLUMN_GROUP).Value, String) = _
                                clsDataGridViewGroupByComboBoxCell.ITEM_GROUP_YYYYMMDD Then
                                '年月日
                                Dim GroupByValue As String = ""

                                ' Day-level grouping. An empty or Nothing COLUMN_USER_TYPE makes
                                ' the value be read as a real date through Convert with a style.
                                ' The named layouts instead cut leading characters from the
                                ' value's text.
                                If OutputDataRow.Cells(COLUMN_USER_TYPE).Value Is Nothing OrElse _
                                    CType(OutputDataRow.Cells(COLUMN_USER_TYPE).Value, String) = "" Then
                                    ' Style 111 renders yyyy/mm/dd and drops the time part, so all
                                    ' rows of one calendar day share one key.
                                    GroupByValue = "Convert(varchar, [" + GetOutputColumnName + "], 111)"
                                ElseIf CType(OutputDataRow.Cells(COLUMN_USER_TYPE).Value, String) = _
                                    clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD Then
                                    ' Converting to varchar first lets this layout work on numeric
                                    ' columns too. The first eight characters are kept, e.g. the
                                    ' yyyymmdd part of a longer yyyymmddhhmmss value.
                                    GroupByValue = "Left(Convert(varchar, [" + GetOutputColumnName + "]), 8)"
                                ElseIf CType(OutputDataRow.Cells(COLUMN_USER_TYPE).Value, String) = _
                                    clsDataGridViewUserDateComboBoxCell.ITEM_YYYY_MM_DD Then
                                    ' Keeps the first ten characters, which hold the four-digit
                                    ' year, month and day of a value written with separators.
                                    GroupByValue = "Left([" + GetOutputColumnName + "], 10)"
                                ElseIf CType(OutputDataRow.Cells(COLUMN_USER_TYPE).Value, String) = _
                                    clsDataGridViewUserDateComboBoxCell.ITEM_YYMMDD Then
                                    ' Six characters cover a two-digit year, month and day written
                                    ' without separators.
                                    GroupByValue = "Left([" + GetOutputColumnName + "], 6)"
                                ElseIf CType(OutputDataRow.Cells(COLUMN_USER_TYPE).Value, String) = _
                                    clsDataGridViewUserDateComboBoxCell.ITEM_YY_MM_DD Then
                                    ' Eight characters cover a two-digit year, month and day with
                                    ' two separators between them.
                                    GroupByValue = "Left([" + GetOutputColumnName + "], 8)"
                                End If

                                ' If COLUMN_USER_TYPE is not recognised, GroupByValue stays empty.
                                ' Then no select item, no grouping key and no count are added for
                                ' this column.
                                If GroupByValue <> "" Then
                                    SelectStr += GroupByValue + " AS [" + GetOutputColumnName + "]"
                                    ' Storing the same expression keeps the grouping key, and any
                                    ' sort on this column, identical to what is displayed.
                                    GroupByColumnDic.Add(GetOutputColumnName, GroupByValue)
                                    GroupByItemCount += 1
                                End If
                            ElseIf CType(OutputDataRow.Cells(COLUMN_GROUP).Value, String) = _
                                clsDataGridViewGroupByComboBoxCell.ITEM_GROUP_YYYYMM Then
                                'YYYY年MM月
                                Dim GroupByValue As String = ""

                                ' Month-level grouping with the same layout choices as the day
                                ' case. Each branch keeps the characters up to and including the
                                ' month.
                                If OutputDataRow.Cells(COLUMN_USER_TYPE).Value Is Nothing OrElse _
                                    CType(OutputDataRow.Cells(COLUMN_USER_TYPE).Value, String) = "" Then
                                    'フォーマット未指定
                                    GroupByValue = "Left(Convert(varchar, [" + GetOutputColumnName + "], 111), 7)"
                                ElseIf CType(OutputDataRow.Cells(COLUMN_USER_TYPE).Value, String) = _
                                    clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD Then
                                    ' Six characters of the varchar form give yyyymm.
                                    GroupByValue = "Left(Convert(varchar, [" + GetOutputColumnName + "]), 6)"
                                ElseIf CType(OutputDataRow.Cells(COLUMN_USER_TYPE).Value, String) = _
                                    clsDataGridViewUserDateComboBoxCell.ITEM_YYYY_MM_DD Then
                                    ' Seven characters give the four-digit year, one separator and
                                    ' the month.
                                    GroupByValue = "Left([" + GetOutputColumnName + "], 7)"
                                ElseIf CType(OutputDataRow.Cells(COLUMN_USER_TYPE).Value, String) = _
                                    clsDataGridViewUserDateComboBoxCell.ITEM_YYMMDD Then
                                    ' Four characters give a two-digit year followed by the month.
                                    GroupByValue = "Left([" + GetOutputColumnName + "], 4)"
                                ElseIf CType(OutputDataRow.Cells(COLUMN_USER_TYPE).Value, String) = _
                                    clsDataGridViewUserDateComboBoxCell.ITEM_YY_MM_DD Then
                                    ' Five characters give a two-digit year, one separator and the
                                    ' month.
                                    GroupByValue = "Left([" + GetOutputColumnName + "], 5)"
                                End If

                                If GroupByValue <> "" Then
                                    SelectStr += GroupByValue + " AS [" + GetOutputColumnName + "]"
                                    GroupByColumnDic.Add(GetOutputColumnName, GroupByValue)
                                    GroupByItemCount += 1
                                End If
                            ElseIf CType(OutputDataRow.Cells(COLUMN_GROUP).Value, String) = _
                                clsDataGridViewGroupByComboBoxCell.ITEM_GROUP_YYYY Then
                                'YYYY年
                                Dim GroupByValue As String = ""

                                ' Year-level grouping. Without a layout the key is DatePart(year,
                                ' ...), an integer, so this column groups and sorts numerically.
                                ' The layout branches return the leading year characters as text
                                ' instead.
                                If OutputDataRow.Cells(COLUMN_USER_TYPE).Value Is Nothing OrElse _
                                    CType(OutputDataRow.Cells(COLUMN_USER_TYPE).Value, String) = "" Then
                                    'フォーマット未指定
                                    GroupByValue = "DatePart(year, [" + GetOutputColumnName + "])"
                                ElseIf CType(OutputDataRow.Cells(COLUMN_USER_TYPE).Value, String) = _
                                    clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD Then
                                    GroupByValue = "Left(Convert(varchar, [" + GetOutputColumnName + "]), 4)"
                                ElseIf CType(OutputDataRow.Cells(COLUMN_USER_TYPE).Value, String) = _
                                    clsDataGridViewUserDateComboBoxCell.ITEM_YYYY_MM_DD Then
                                    ' The four-digit year leads this layout, so four characters
                                    ' are enough.
                                    GroupByValue = "Left([" + GetOutputColumnName + "], 4)"
                                ElseIf CType(OutputDataRow.Cells(COLUMN_USER_TYPE).Value, String) = _
                                    clsDataGridViewUserDateComboBoxCell.ITEM_YYMMDD OrElse _
                                    CType(OutputDataRow.Cells(COLUMN_USER_TYPE).Value, String) = _
                                    clsDataGridViewUserDateComboBoxCell.ITEM_YY_MM_DD Then
                                    ' Both two-digit-year layouts start with the year, so the
                                    ' first two characters serve either one.
                                    GroupByValue = "Left([" + GetOutputColumnName + "], 2)"
                                End If

                                If GroupByValue <> "" Then
                                    SelectStr += GroupByValue + " AS [" + GetOutputColumnName + "]"
                                    GroupByColumnDic.Add(GetOutputColumnName, GroupByValue)
                                    GroupByItemCount += 1
                                End If
                            ElseIf CType(OutputDataRow.Cells(COLUMN_GROUP).Value, String) = _
                                clsDataGridViewGroupByComboBoxCell.ITEM_GROUP_YEAR Then
                                '年度
                                Dim AccountsMonth As Integer = Convert.ToInt32(numAccountsMonth.Value)
                                ' Fiscal year grouping. Months 1 through AccountsMonth are
                                ' reported as the previous year, and the later months as the year
                                ' itself. For example, 3 makes months 1–3 report year − 1 and
                                ' months 4–12 report the year.
                                If AccountsMonth = 12 Then
                                    ' A closing month of 12 becomes 0, so the first range (1 to 0,
                                    ' or '01' to '00' in the text layouts) matches nothing, and
                                    ' the second range starts at month 1 and covers the whole
                                    ' year.
                                    AccountsMonth = 0
                                End If
                                Dim GroupByValue As String = ""

                                ' For a real date value, DatePart(month, ...) picks the branch.
                                ' The two ranges 1..AccountsMonth and AccountsMonth + 1..12
                                ' together cover every month, so the ELSE NULL is reached only
                                ' when the value itself is NULL.
                                If OutputDataRow.Cells(COLUMN_USER_TYPE).Value Is Nothing OrElse _
                                    CType(OutputDataRow.Cells(COLUMN_USER_TYPE).Value, String) = "" Then
                                    GroupByValue = "(CASE WHEN DatePart(month, [" + GetOutputColumnName + "]) BETWEEN 1 AND " + AccountsMonth.ToString + _
                                        " THEN DatePart(year, [" + GetOutputColumnName + "]) - 1 WHEN DatePart(month, [" + _
                                    GetOutputColumnName + "]) BETWEEN " + (AccountsMonth + 1).ToString + " AND 12 THEN DatePart(year, [" + _
                                    GetOutputColumnName + "]) ELSE NULL END)"
                                ElseIf CType(OutputDataRow.Cells(COLUMN_USER_TYPE).Value, String) = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD Then
                                    ' Reads a yyyymmdd value as text. Values of at least six
                                    ' characters have their month at positions 5–6, compared
                                    ' against two-digit text made by String.Format("{0:00}").
                                    ' Months '01' to the closing month give the first four
                                    ' characters as int minus one, converted back to varchar.
                                    ' Later months give the first four characters unchanged.
                                    ' Shorter values pass through as their whole text. With a
                                    ' closing month of 3, month '02' maps to year − 1 and '11' to
                                    ' the year.
                                    GroupByValue = "(CASE WHEN " + _
                                        "(Len(Convert(varchar, [" & GetOutputColumnName & "])) >= 6) AND " + _
                                        "(Substring(Convert(varchar, [" & GetOutputColumnName & "]), 5, 2) BETWEEN '01' AND '" + String.Format("{0:00}", AccountsMonth) + "') " + _
                                        "THEN Convert(varchar, Convert(int, Left(Convert(varchar, [" + _
                                        GetOutputColumnName + "]), 4)) - 1) WHEN (Len(Convert(varchar, [" + _
                                        GetOutputColumnName + "])) >= 6) AND (Substring(Convert(varchar, [" + _
                                        GetOutputColumnName + "]), 5, 2) BETWEEN '" + String.Format("{0:00}", (AccountsMonth + 1)) + "' AND '12') " + _
                                        "THEN Left(Convert(varchar, [" + _
                                        GetOutputColumnName + "]), 4) ELSE Convert(varchar, [" + GetOutputColumnName + "]) END)"
                                ElseIf CType(OutputDataRow.Cells(COLUMN_USER_TYPE).Value, String) = _
                                    clsDataGridViewUserDateComboBoxCell.ITEM_YYYY_MM_DD OrElse _
                                    CType(OutputDataRow.Cells(COLUMN_USER_TYPE).Value, String) = _
                                    clsDataGridViewUserDateComboBoxCell.ITEM_YYMMDD OrElse _
                                    CType(OutputDataRow.Cells(COLUMN_USER_TYPE).Value, String) = _
                                    clsDataGridViewUserDateComboBoxCell.ITEM_YY_MM_DD Then

                                    ' The three remaining layouts differ only in where the year
                                    ' ends and the month begins. The defaults fit the four-digit
                                    ' year with separators: at least 7 characters, month at
                                    ' positions 6–7, year in the first 4. These are kept as
                                    ' strings because they are pasted straight into the SQL.
                                    Dim YY_LEN As String = "7"
                                    Dim MM_START As String = "6"
                                    Dim YY_LEN_MINUS_2 As String = "4"
                                    If CType(OutputDataRow.Cells(COLUMN_USER_TYPE).Value, String) = _
                                        clsDataGridViewUserDateComboBoxCell.ITEM_YYMMDD Then
                                        ' Two-digit year without separators: at least 4
                                        ' characters, month at positions 3–4, year in the first 2.
                                        YY_LEN = "4"
                                        MM_START = "3"
                                        YY_LEN_MINUS_2 = "2"
                                    ElseIf CType(OutputDataRow.Cells(COLUMN_USER_TYPE).Value, String) = _
                                        clsDataGridViewUserDateComboBoxCell.ITEM_YY_MM_DD Then
                                        ' Two-digit year with separators: at least 5 characters,
                                        ' month at positions 4–5, year in the first 2.
                                        YY_LEN = "5"
                                        MM_START = "4"
                                        YY_LEN_MINUS_2 = "2"
                                    End If

                                    ' CASE branches are tried in order. The first catches a year
                                    ' of '00' in the early months and yields '99'. This must come
                                    ' before the general branch, which would compute Convert(int,
                                    ' '00') − 1 = −1 and Right('0000' + '-1', 2) = '-1'. The
                                    ' general branch left-pads the decremented year back to its
                                    ' width, e.g. '05' → 4 → '00004' → '04'. Later months keep
                                    ' their year characters. Short values, or values with other
                                    ' month text, come back unchanged.
                                    GroupByValue = "(CASE " + _
                                        "WHEN (Len([" + GetOutputColumnName + "]) >= " & YY_LEN & ") AND " + _
                                        "(Left([" + GetOutputColumnName + "], " & YY_LEN_MINUS_2 & ") = '00') AND " + _
                                        "(Substring([" + GetOutputColumnName + "], " & MM_START & ", 2) BETWEEN '01' AND '" + String.Format("{0:00}", AccountsMonth) + "') " + _
                                        "THEN '99' " + _
                                        "WHEN (Len([" + GetOutputColumnName + "]) >= " & YY_LEN & ") AND " + _
                                        "(Substring([" + GetOutputColumnName + "], " & MM_START & ", 2) BETWEEN '01' AND '" + String.Format("{0:00}", AccountsMonth) + "') " + _
                                        "THEN Right('0000' + Convert(varchar, Convert(int, Left([" + _
                                        GetOutputColumnName + "], " & YY_LEN_MINUS_2 & ")) - 1), " & YY_LEN_MINUS_2 & ") WHEN (Len([" + _
                                        GetOutputColumnName + "]) >= " & YY_LEN & ") AND (Substring([" + _
                                        GetOutputColumnName + "], " & MM_START & ", 2) BETWEEN '" + String.Format("{0:00}", (AccountsMonth + 1)) + "' AND '12') " + _
                                        "THEN Left([" + _
                                        GetOutputColumnName + "], " & YY_LEN_MINUS_2 & ") ELSE [" + GetOutputColumnName + "] END)"
                                End If

                                ' Same bookkeeping as the other grouping choices: when the layout
                                ' was not recognised, nothing is added.
                                If GroupByValue <> "" Then
                                    SelectStr += GroupByValue + " AS [" + GetOutputColumnName + "]"
                                    GroupByColumnDic.Add(GetOutputColumnName, GroupByValue)
                                    GroupByItemCount += 1
                                End If
                            ElseIf CType(OutputDataRow.Cells(COLUMN_GROUP).Value, String) = _
                                clsDataGridViewGroupByComboBoxCell.ITEM_GROUP_HALF Then
                                '年度半期
                                Dim AccountsMonth As Integer = Convert.ToInt32(numAccountsMonth.Value) + 1
                                ' Half-year grouping. AccountsMonth becomes the first month of the
                                ' fiscal year, and a closing month of 12 wraps to 1.
                                If AccountsMonth > 12 Then
                                    AccountsMonth -= 12
                                End If
                                Dim GroupByValue As String = ""

                                If OutputDataRow.Cells(COLUMN_USER_TYPE).Value Is Nothing OrElse _
                                    CType(OutputDataRow.Cells(COLUMN_USER_TYPE).Value, String) = "" Then
                                    ' The four ranges are built from that first month, and only
                                    ' months inside a range match. With numAccountsMonth 9,
                                    ' AccountsMonth is 10: months 10–15 (in effect 10–12) give
                                    ' year/1H, the range 16–12 matches nothing, 1–3 give (year −
                                    ' 1)/1H and 4–9 give (year − 1)/2H. With numAccountsMonth 12,
                                    ' AccountsMonth is 1: 1–6 give year/1H, 7–12 give year/2H, and
                                    ' both previous-year ranges are empty.
                                    GroupByValue = "(CASE WHEN DatePart(month, [" + GetOutputColumnName + "]) BETWEEN " + AccountsMonth.ToString + " AND " + _
                                        (AccountsMonth + 5).ToString + " THEN Convert(varchar, DatePart(year, [" + GetOutputColumnName + "])) + '/1H' WHEN DatePart(month, [" + _
                                        GetOutputColumnName + "]) BETWEEN " + (AccountsMonth + 6).ToString + " AND 12 THEN Convert(varchar, DatePart(year, [" + _
                                        GetOutputColumnName + "])) + '/2H' WHEN DatePart(month, [" + _
                                        GetOutputColumnName + "]) BETWEEN 1 AND " + (AccountsMonth - 7).ToString + " THEN Convert(varchar, DatePart(year, [" + _
                                        GetOutputColumnName + "]) - 1) + '/1H' WHEN DatePart(month, [" + _
                                        GetOutputColumnName + "]) BETWEEN " + (AccountsMonth - 6).ToString + " AND " + (AccountsMonth - 1).ToString + " THEN Convert(varchar, DatePart(year, [" + _
                                        GetOutputColumnName + "]) - 1) + '/2H' ELSE NULL END)"
                                ElseIf CType(OutputDataRow.Cells(COLUMN_USER_TYPE).Value, String) = _
                                    clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD Then
                                    ' Applies the same four ranges to a yyyymmdd value's two-digit
                                    ' month text, formatted by "{0:00}". The year comes from the
                                    ' first four characters and is decremented through int for the
                                    ' previous-year ranges. Values shorter than six characters, or
                                    ' with no matching month text, pass through as their whole
                                    ' text.
                                    GroupByValue = "(CASE WHEN " + _
                                        "(Len(Convert(varchar, [" & GetOutputColumnName & "])) >= 6) AND " + _
                                        "(Substring(Convert(varchar, [" & GetOutputColumnName & "]), 5, 2) BETWEEN '" + String.Format("{0:00}", AccountsMonth) + "' AND '" + String.Format("{0:00}", (AccountsMonth + 5)) + "') " + _
                                        "THEN Left(Convert(varchar, [" + _
                                        GetOutputColumnName + "]), 4) + '/1H' WHEN (Len(Convert(varchar, [" + _
                                        GetOutputColumnName + "])) >= 6) AND (Substring(Convert(varchar, [" + _
                                        GetOutputColumnName + "]), 5, 2) BETWEEN '" + String.Format("{0:00}", (AccountsMonth + 6)) + "' AND '12') " + _
                                        "THEN Left(Convert(varchar, [" + _
                                        GetOutputColumnName + "]), 4) + '/2H' WHEN (Len(Convert(varchar, [" + _
                                        GetOutputColumnName + "])) >= 6) AND (Substring(Convert(varchar, [" + _
                                        GetOutputColumnName + "]), 5, 2) BETWEEN '01' AND '" + String.Format("{0:00}", (AccountsMonth - 7)) + "') " + _
                                        "THEN Convert(varchar, Convert(int, Left(Convert(varchar, [" + _
                                        GetOutputColumnName + "]), 4)) - 1) + '/1H' WHEN (Len(Convert(varchar, [" + _
                                        GetOutputColumnName + "])) >= 6) AND (Substring(Convert(varchar, [" + _
                                        GetOutputColumnName + "]), 5, 2) BETWEEN '" + String.Format("{0:00}", (AccountsMonth - 6)) + "' AND '" + String.Format("{0:00}", (AccountsMonth - 1)) + "') " + _
                                        "THEN Convert(varchar, Convert(int, Left(Convert(varchar, [" + _
                                        GetOutputColumnName + "]), 4)) - 1) + '/2H' ELSE Convert(varchar, [" + GetOutputColumnName + "]) END)"
                                ElseIf CType(OutputDataRow.Cells(COLUMN_USER_TYPE).Value, String) = _
                                    clsDataGridViewUserDateComboBoxCell.ITEM_YYYY_MM_DD OrElse _
                                    CType(OutputDataRow.Cells(COLUMN_USER_TYPE).Value, String) = _
                                    clsDataGridViewUserDateComboBoxCell.ITEM_YYMMDD OrElse _
                                    CType(OutputDataRow.Cells(COLUMN_USER_TYPE).Value, String) = _
                                    clsDataGridViewUserDateComboBoxCell.ITEM_YY_MM_DD Then

                                    ' Same layout parameters as in the fiscal year case. The
                                    ' defaults fit the four-digit layout with separators, and they
                                    ' are overridden below for the two two-digit-year layouts.
                                    Dim YY_LEN As String = "7"
                                    Dim MM_START As String = "6"
                                    Dim YY_LEN_MINUS_2 As String = "4"
                                    If CType(OutputDataRow.Cells(COLUMN_USER_TYPE).Value, String) = _
                                        clsDataGridViewUserDateComboBoxCell.ITEM_YYMMDD Then
                                        YY_LEN = "4"
                                        MM_START = "3"
                                        YY_LEN_MINUS_2 = "2"
                                    ElseIf CType(OutputDataRow.Cells(COLUMN_USER_TYPE).Value, String) = _
                                        clsDataGridViewUserDateComboBoxCell.ITEM_YY_MM_DD Then
                                        YY_LEN = "5"
                                        MM_START = "4"
                                        YY_LEN_MINUS_2 = "2"
                                    End If

                                    ' Order matters here as in the fiscal year case. Current-year
                                    ' halves come first. Next, a '00' year in previous-year months
                                    ' maps to '99/1H' or '99/2H'. Only then come the general
                                    ' previous-year branches, which decrement the year and
                                    ' left-pad it with Right('0000' + ..., width). Moving the
                                    ' general branches ahead of the '00' ones would turn a '00'
                                    ' year into '-1'.
                                    GroupByValue = "(CASE " + _
                                        "WHEN (Len([" + GetOutputColumnName + "]) >= " & YY_LEN & ") AND " + _
                                        "(Substring([" + GetOutputColumnName + "], " & MM_START & ", 2) BETWEEN '" + String.Format("{0:00}", AccountsMonth) + "' AND '" + String.Format("{0:00}", (AccountsMonth + 5)) + "') " + _
                                        "THEN Left([" + GetOutputColumnName + "], " & YY_LEN_MINUS_2 & ") + '/1H' " + _
                                        "WHEN (Len([" + GetOutputColumnName + "]) >= " & YY_LEN & ") AND " + _
                                        "(Substring([" + GetOutputColumnName + "], " & MM_START & ", 2) BETWEEN '" + String.Format("{0:00}", (AccountsMonth + 6)) + "' AND '12') " + _
                                        "THEN Left([" + GetOutputColumnName + "], " & YY_LEN_MINUS_2 & ") + '/2H' " + _
                                        "WHEN (Len([" + GetOutputColumnName + "]) >= " & YY_LEN & ") AND " + _
                                        "(Left([" + GetOutputColumnName + "], " & YY_LEN_MINUS_2 & ") = '00') AND " + _
                                        "(Substring([" + GetOutputColumnName + "], " & MM_START & ", 2) BETWEEN '01' AND '" + String.Format("{0:00}", (AccountsMonth - 7)) + "') " + _
                                        "THEN '99/1H' " + _
                                        "WHEN (Len([" + GetOutputColumnName + "]) >= " & YY_LEN & ") AND " + _
                                        "(Left([" + GetOutputColumnName + "], " & YY_LEN_MINUS_2 & ") = '00') AND " + _
                                        "(Substring([" + GetOutputColumnName + "], " & MM_START & ", 2) BETWEEN '" + String.Format("{0:00}", (AccountsMonth - 6)) + "' AND '" + String.Format("{0:00}", (AccountsMonth - 1)) + "') " + _
                                        "THEN '99/2H' " + _
                                        "WHEN (Len([" + GetOutputColumnName + "]) >= " & YY_LEN & ") AND " + _
                                        "(Substring([" + GetOutputColumnName + "], " & MM_START & ", 2) BETWEEN '01' AND '" + String.Format("{0:00}", (AccountsMonth - 7)) + "') " + _
                                        "THEN Right('0000' + Convert(varchar, Convert(int, Left([" + _
                                        GetOutputColumnName + "], " & YY_LEN_MINUS_2 & ")) - 1), " & YY_LEN_MINUS_2 & ") + '/1H' " + _
                                        "WHEN (Len([" + GetOutputColumnName + "]) >= " & YY_LEN & ") AND " + _
                                        "(Substring([" + GetOutputColumnName + "], " & MM_START & ", 2) BETWEEN '" + String.Format("{0:00}", (AccountsMonth - 6)) + "' AND '" + String.Format("{0:00}", (AccountsMonth - 1)) + "') " + _
                                        "THEN Right('0000' + Convert(varchar, Convert(int, Left([" + _
                                        GetOutputColumnName + "], " & YY_LEN_MINUS_2 & ")) - 1), " & YY_LEN_MINUS_2 & ") + '/2H' " + _
                                        "ELSE [" + GetOutputColumnName + "] END)"
                                End If

                                ' Recorded like every other grouping key, so the select item,
                                ' GROUP BY and any sort share this CASE text.
                                If GroupByValue <> "" Then
                                    SelectStr += GroupByValue + " AS [" + GetOutputColumnName + "]"
                                    GroupByColumnDic.Add(GetOutputColumnName, GroupByValue)
                                    GroupByItemCount += 1
                                End If
                            ElseIf CType(OutputDataRow.Cells(COLUMN_GROUP).Value, String) = _
                                clsDataGridViewGroupByComboBoxCell.ITEM_GROUP_QUARTER Then
                                '年度四半期
                                Dim AccountsMonth As Integer = Convert.ToInt32(numAccountsMonth.Value) + 1
                                ' Quarter grouping uses the same wrap of the first fiscal month as
                                ' the half-year case.
                                If AccountsMonth > 12 Then
                                    AccountsMonth -= 12
                                End If
                                Dim GroupByValue As String = ""

                                If OutputDataRow.Cells(COLUMN_USER_TYPE).Value Is Nothing OrElse _
                                    CType(OutputDataRow.Cells(COLUMN_USER_TYPE).Value, String) = "" Then
                                    ' Builds eight three-month ranges: four for the current year
                                    ' and four for the previous one. Only ranges lying within 1–12
                                    ' can match. With numAccountsMonth 3, AccountsMonth is 4: 4–6
                                    ' give year/1Q, 7–9 year/2Q, 10–12 year/3Q, 13–12 nothing, the
                                    ' three negative ranges nothing, and 1–3 give (year − 1)/4Q.
                                    ' With numAccountsMonth 12, the current-year ranges 1–3, 4–6,
                                    ' 7–9 and 10–12 cover every month.
                                    GroupByValue = "(CASE WHEN DatePart(month, [" + GetOutputColumnName + "]) BETWEEN " + AccountsMonth.ToString + " AND " + _
                                        (AccountsMonth + 2).ToString + " THEN Convert(varchar, DatePart(year, [" + GetOutputColumnName + "])) + '/1Q' WHEN DatePart(month, [" + _
                                        GetOutputColumnName + "]) BETWEEN " + (AccountsMonth + 3).ToString + " AND " + (AccountsMonth + 5).ToString + " THEN Convert(varchar, DatePart(year, [" + _
                                        GetOutputColumnName + "])) + '/2Q' WHEN DatePart(month, [" + _
                                        GetOutputColumnName + "]) BETWEEN " + (AccountsMonth + 6).ToString + " AND " + (AccountsMonth + 8).ToString + " THEN Convert(varchar, DatePart(year, [" + _
                                        GetOutputColumnName + "])) + '/3Q' WHEN DatePart(month, [" + GetOutputColumnName + "]) BETWEEN " + (AccountsMonth + 9).ToString + " AND 12 THEN Convert(varchar, DatePart(year, [" + _
                                        GetOutputColumnName + "])) + '/4Q' WHEN DatePart(month, [" + _
                                        GetOutputColumnName + "]) BETWEEN " + (AccountsMonth - 12).ToString + " AND " + (AccountsMonth - 10).ToString + " THEN Convert(varchar, DatePart(year, [" + _
                                        GetOutputColumnName + "]) - 1) + '/1Q' WHEN DatePart(month, [" + _
                                        GetOutputColumnName + "]) BETWEEN " + (AccountsMonth - 9).ToString + " AND " + (AccountsMonth - 7).ToString + " THEN Convert(varchar, DatePart(year, [" + _
                                        GetOutputColumnName + "]) - 1) + '/2Q' WHEN DatePart(month, [" + _
                                        GetOutputColumnName + "]) BETWEEN " + (AccountsMonth - 6).ToString + " AND " + (AccountsMonth - 4).ToString + " THEN Convert(varchar, DatePart(year, [" + _
                                        GetOutputColumnName + "]) - 1) + '/3Q' WHEN DatePart(month, [" + _
                                        GetOutputColumnName + "]) BETWEEN " + (AccountsMonth - 3).ToString + " AND " + (AccountsMonth - 1).ToString + " THEN Convert(varchar, DatePart(year, [" + _
                                        GetOutputColumnName + "]) - 1) + '/4Q' ELSE NULL END)"
                                ElseIf CType(OutputDataRow.Cells(COLUMN_USER_TYPE).Value, String) = _
                                    clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD Then
                                    ' Applies the same eight ranges to the two-digit month text of
                                    ' a yyyymmdd value. The year is taken from the first four
                                    ' characters and decremented through int for the previous-year
                                    ' quarters. Unmatched or short values return their whole text.
                                    GroupByValue = "(CASE WHEN " + _
                                        "(Len(Convert(varchar, [" & GetOutputColumnName & "])) >= 6) AND " + _
                                        "(Substring(Convert(varchar, [" & GetOutputColumnName & "]), 5, 2) BETWEEN '" + String.Format("{0:00}", AccountsMonth) + "' AND '" + String.Format("{0:00}", (AccountsMonth + 2)) + "') " + _
                                        "THEN Left(Convert(varchar, [" + _
                                        GetOutputColumnName + "]), 4) + '/1Q' WHEN (Len(Convert(varchar, [" + _
                                        GetOutputColumnName + "])) >= 6) AND (Substring(Convert(varchar, [" + _
                                        GetOutputColumnName + "]), 5, 2) BETWEEN '" + String.Format("{0:00}", (AccountsMonth + 3)) + "' AND '" + String.Format("{0:00}", (AccountsMonth + 5)) + "') " + _
                                        "THEN Left(Convert(varchar, [" + _
                                        GetOutputColumnName + "]), 4) + '/2Q' WHEN (Len(Convert(varchar, [" + _
                                        GetOutputColumnName + "])) >= 6) AND (Substring(Convert(varchar, [" + _
                                        GetOutputColumnName + "]), 5, 2) BETWEEN '" + String.Format("{0:00}", (AccountsMonth + 6)) + "' AND '" + String.Format("{0:00}", (AccountsMonth + 8)) + "') " + _
                                        "THEN Left(Convert(varchar, [" + _
                                        GetOutputColumnName + "]), 4) + '/3Q' WHEN (Len(Convert(varchar, [" + _
                                        GetOutputColumnName + "])) >= 6) AND (Substring(Convert(varchar, [" + _
                                        GetOutputColumnName + "]), 5, 2) BETWEEN '" + String.Format("{0:00}", (AccountsMonth + 9)) + "' AND '12') " + _
                                        "THEN Left(Convert(varchar, [" + _
                                        GetOutputColumnName + "]), 4) + '/4Q' WHEN (Len(Convert(varchar, [" + _
                                        GetOutputColumnName + "])) >= 6) AND (Substring(Convert(varchar, [" + _
                                        GetOutputColumnName + "]), 5, 2) BETWEEN '" + String.Format("{0:00}", (AccountsMonth - 12)) + "' AND '" + String.Format("{0:00}", (AccountsMonth - 10)) + "') " + _
                                        "THEN Convert(varchar, Convert(int, Left(Convert(varchar, [" + _
                                        GetOutputColumnName + "]), 4)) - 1) + '/1Q' WHEN (Len(Convert(varchar, [" + _
                                        GetOutputColumnName + "])) >= 6) AND (Substring(Convert(varchar, [" + _
                                        GetOutputColumnName + "]), 5, 2) BETWEEN '" + String.Format("{0:00}", (AccountsMonth - 9)) + "' AND '" + String.Format("{0:00}", (AccountsMonth - 7)) + "') " + _
                                        "THEN Convert(varchar, Convert(int, Left(Convert(varchar, [" + _
                                        GetOutputColumnName + "]), 4)) - 1) + '/2Q' WHEN (Len(Convert(varchar, [" + _
                                        GetOutputColumnName + "])) >= 6) AND (Substring(Convert(varchar, [" + _
                                        GetOutputColumnName + "]), 5, 2) BETWEEN '" + String.Format("{0:00}", (AccountsMonth - 6)) + "' AND '" + String.Format("{0:00}", (AccountsMonth - 4)) + "') " + _
                                        "THEN Convert(varchar, Convert(int, Left(Convert(varchar, [" + _
                                        GetOutputColumnName + "]), 4)) - 1) + '/3Q' WHEN (Len(Convert(varchar, [" + _
                                        GetOutputColumnName + "])) >= 6) AND (Substring(Convert(varchar, [" + _
                                        GetOutputColumnName + "]), 5, 2) BETWEEN '" + String.Format("{0:00}", (AccountsMonth - 3)) + "' AND '" + String.Format("{0:00}", (AccountsMonth - 1)) + "') " + _
                                        "THEN Convert(varchar, Convert(int, Left(Convert(varchar, [" + _
                                        GetOutputColumnName + "]), 4)) - 1) + '/4Q' ELSE Convert(varchar, [" + _
                                        GetOutputColumnName + "]) END)"
                                ElseIf CType(OutputDataRow.Cells(COLUMN_USER_TYPE).Value, String) = _
                                    clsDataGridViewUserDateComboBoxCell.ITEM_YYYY_MM_DD OrElse _
                                    CType(OutputDataRow.Cells(COLUMN_USER_TYPE).Value, String) = _
                                    clsDataGridViewUserDateComboBoxCell.ITEM_YYMMDD OrElse _
                                    CType(OutputDataRow.Cells(COLUMN_USER_TYPE).Value, String) = _
                                    clsDataGridViewUserDateComboBoxCell.ITEM_YY_MM_DD Then

                                    ' Layout parameters as in the other fiscal groupings: the
                                    ' four-digit default, or two-digit years with the month
                                    ' starting at position 3 or 4.
                                    Dim YY_LEN As String = "7"
                                    Dim MM_START As String = "6"
                                    Dim YY_LEN_MINUS_2 As String = "4"
                                    If CType(OutputDataRow.Cells(COLUMN_USER_TYPE).Value, String) = _
                                        clsDataGridViewUserDateComboBoxCell.ITEM_YYMMDD Then
                                        YY_LEN = "4"
                                        MM_START = "3"
                                        YY_LEN_MINUS_2 = "2"
                                    ElseIf CType(OutputDataRow.Cells(COLUMN_USER_TYPE).Value, String) = _
                                        clsDataGridViewUserDateComboBoxCell.ITEM_YY_MM_DD Then
                                        YY_LEN = "5"
                                        MM_START = "4"
                                        YY_LEN_MINUS_2 = "2"
                                    End If

                                    ' The four current-year quarters come first. Next, the four
                                    ' previous-year quarters with a '00' year map to '99/1Q'
                                    ' through '99/4Q'. Last come the general previous-year
                                    ' quarters with the decremented, left-padded year. The '00'
                                    ' branches must stay ahead of the general ones for the same
                                    ' reason as in the fiscal year case.
                                    GroupByValue = "(CASE " + _
                                        "WHEN (Len([" + GetOutputColumnName + "]) >= " & YY_LEN & ") AND " + _
                                        "(Substring([" + GetOutputColumnName + "], " & MM_START & ", 2) BETWEEN '" + String.Format("{0:00}", AccountsMonth) + "' AND '" + String.Format("{0:00}", (AccountsMonth + 2)) + "') " + _
                                        "THEN Left([" + GetOutputColumnName + "], " & YY_LEN_MINUS_2 & ") + '/1Q' " + _
                                        "WHEN (Len([" + GetOutputColumnName + "]) >= " & YY_LEN & ") AND " + _
                                        "(Substring([" + GetOutputColumnName + "], " & MM_START & ", 2) BETWEEN '" + String.Format("{0:00}", (AccountsMonth + 3)) + "' AND '" + String.Format("{0:00}", (AccountsMonth + 5)) + "') " + _
                                        "THEN Left([" + GetOutputColumnName + "], " & YY_LEN_MINUS_2 & ") + '/2Q' " + _
                                        "WHEN (Len([" + GetOutputColumnName + "]) >= " & YY_LEN & ") AND " + _
                                        "(Substring([" + GetOutputColumnName + "], " & MM_START & ", 2) BETWEEN '" + String.Format("{0:00}", (AccountsMonth + 6)) + "' AND '" + String.Format("{0:00}", (AccountsMonth + 8)) + "') " + _
                                        "THEN Left([" + GetOutputColumnName + "], " & YY_LEN_MINUS_2 & ") + '/3Q' " + _
                                        "WHEN (Len([" + GetOutputColumnName + "]) >= " & YY_LEN & ") AND " + _
                                        "(Substring([" + GetOutputColumnName + "], " & MM_START & ", 2) BETWEEN '" + String.Format("{0:00}", (AccountsMonth + 9)) + "' AND '12') " + _
                                        "THEN Left([" + GetOutputColumnName + "], " & YY_LEN_MINUS_2 & ") + '/4Q' " + _
                                        "WHEN (Len([" + GetOutputColumnName + "]) >= " & YY_LEN & ") AND " + _
                                        "(Left([" + GetOutputColumnName + "], " & YY_LEN_MINUS_2 & ") = '00') AND " + _
                                        "(Substring([" + GetOutputColumnName + "], " & MM_START & ", 2) BETWEEN '" + String.Format("{0:00}", (AccountsMonth - 12)) + "' AND '" + String.Format("{0:00}", (AccountsMonth - 10)) + "') " + _
                                        "THEN '99/1Q' " + _
                                        "WHEN (Len([" + GetOutputColumnName + "]) >= " & YY_LEN & ") AND " + _
                                        "(Left([" + GetOutputColumnName + "], " & YY_LEN_MINUS_2 & ") = '00') AND " + _
                                        "(Substring([" + GetOutputColumnName + "], " & MM_START & ", 2) BETWEEN '" + String.Format("{0:00}", (AccountsMonth - 9)) + "' AND '" + String.Format("{0:00}", (AccountsMonth - 7)) + "') " + _
                                        "THEN '99/2Q' " + _
                                        "WHEN (Len([" + GetOutputColumnName + "]) >= " & YY_LEN & ") AND " + _
                                        "(Left([" + GetOutputColumnName + "], " & YY_LEN_MINUS_2 & ") = '00') AND " + _
                                        "(Substring([" + GetOutputColumnName + "], " & MM_START & ", 2) BETWEEN '" + String.Format("{0:00}", (AccountsMonth - 6)) + "' AND '" + String.Format("{0:00}", (AccountsMonth - 4)) + "') " + _
                                        "THEN '99/3Q' " + _
                                        "WHEN (Len([" + GetOutputColumnName + "]) >= " & YY_LEN & ") AND " + _
                                        "(Left([" + GetOutputColumnName + "], " & YY_LEN_MINUS_2 & ") = '00') AND " + _
                                        "(Substring([" + GetOutputColumnName + "], " & MM_START & ", 2) BETWEEN '" + String.Format("{0:00}", (AccountsMonth - 3)) + "' AND '" + String.Format("{0:00}", (AccountsMonth - 1)) + "') " + _
                                        "THEN '99/4Q' " + _
                                        "WHEN (Len([" + GetOutputColumnName + "]) >= " & YY_LEN & ") AND " + _
                                        "(Substring([" + GetOutputColumnName + "], " & MM_START & ", 2) BETWEEN '" + String.Format("{0:00}", (AccountsMonth - 12)) + "' AND '" + String.Format("{0:00}", (AccountsMonth - 10)) + "') " + _
                                        "THEN Right('0000' + Convert(varchar, Convert(int, Left([" + _
                                        GetOutputColumnName + "], " & YY_LEN_MINUS_2 & ")) - 1), " & YY_LEN_MINUS_2 & ") + '/1Q' " + _
                                        "WHEN (Len([" + GetOutputColumnName + "]) >= " & YY_LEN & ") AND " + _
                                        "(Substring([" + GetOutputColumnName + "], " & MM_START & ", 2) BETWEEN '" + String.Format("{0:00}", (AccountsMonth - 9)) + "' AND '" + String.Format("{0:00}", (AccountsMonth - 7)) + "') " + _
                                        "THEN Right('0000' + Convert(varchar, Convert(int, Left([" + _
                                        GetOutputColumnName + "], " & YY_LEN_MINUS_2 & ")) - 1), " & YY_LEN_MINUS_2 & ") + '/2Q' " + _
                                        "WHEN (Len([" + GetOutputColumnName + "]) >= " & YY_LEN & ") AND " + _
                                        "(Substring([" + GetOutputColumnName + "], " & MM_START & ", 2) BETWEEN '" + String.Format("{0:00}", (AccountsMonth - 6)) + "' AND '" + String.Format("{0:00}", (AccountsMonth - 4)) + "') " + _
                                        "THEN Right('0000' + Convert(varchar, Convert(int, Left([" + _
                                        GetOutputColumnName + "], " & YY_LEN_MINUS_2 & ")) - 1), " & YY_LEN_MINUS_2 & ") + '/3Q' " + _
                                        "WHEN (Len([" + GetOutputColumnName + "]) >= " & YY_LEN & ") AND " + _
                                        "(Substring([" + GetOutputColumnName + "], " & MM_START & ", 2) BETWEEN '" + String.Format("{0:00}", (AccountsMonth - 3)) + "' AND '" + String.Format("{0:00}", (AccountsMonth - 1)) + "') " + _
                                        "THEN Right('0000' + Convert(varchar, Convert(int, Left([" + _
                                        GetOutputColumnName + "], " & YY_LEN_MINUS_2 & ")) - 1), " & YY_LEN_MINUS_2 & ") + '/4Q' " + _
                                        "ELSE [" + GetOutputColumnName + "] END)"
                                End If

                                ' Same bookkeeping as the other fiscal groupings.
                                If GroupByValue <> "" Then
                                    SelectStr += GroupByValue + " AS [" + GetOutputColumnName + "]"
                                    GroupByColumnDic.Add(GetOutputColumnName, GroupByValue)
                                    GroupByItemCount += 1
                                End If
                            ElseIf CType(OutputDataRow.Cells(COLUMN_GROUP).Value, String) = _
                                clsDataGridViewGroupByComboBoxCell.ITEM_GROUP_TOP Then
                                '指定文字数
                                Dim TopLength As Integer = 0

                                ' COLUMN_LEN holds how many leading characters to group by. A cell
                                ' value CType cannot convert raises an exception, which is turned
                                ' into 0 below. A Nothing cell converts to 0 directly.
                                Try
                                    TopLength = CType(OutputDataRow.Cells(COLUMN_LEN).Value, Integer)
                                Catch ex As Exception
                                    TopLength = 0
                                End Try
                                ' Empty, unconvertible, zero and negative lengths all end up here.
                                If TopLength < 1 Then
                                    ' Shows the message, scrolls the grid to the row, makes
                                    ' COLUMN_LEN the only selected cell and the current cell, then
                                    ' returns Nothing so the user can fill in the length.
                                    MsgBox(My.Resources.Message.GROUPBY_LENGTH_NOT_SET, _
                                       MsgBoxStyle.Information, My.Resources.FormParts.FORM_LIST_CAPTION)
                                    With grdColumn
                                        .Focus()
                                        .FirstDisplayedCell = OutputDataRow.Cells(COLUMN_CHECK)
                                        .ClearSelection()
                                        OutputDataRow.Cells(COLUMN_LEN).Selected = True
                                        .CurrentCell = OutputDataRow.Cells(COLUMN_LEN)
                                    End With
                                    Exit Function
                                End If
                                ' Converting to varchar first lets numbers and dates be cut as
                                ' text. For example, a length of 3 groups every value by its first
                                ' three characters.
                                Dim GroupByValue As String = "Left(Convert(varchar, [" + _
                                     GetOutputColumnName + "]), " + _
                                     TopLength.ToString + ")"
                                ' The cut text is both displayed and grouped on, so each output
                                ' row stands for all values sharing those leading characters.
                                SelectStr += GroupByValue + " AS [" + GetOutputColumnName + "]"
                                GroupByColumnDic.Add(GetOutputColumnName, GroupByValue)
                                GroupByItemCount += 1
                            Else
                                ' Reached when no group choice matched, including an empty one.
                                ' The value is output as is, formatted the same way as whole-value
                                ' grouping for datetime and date types, but it is neither grouped
                                ' nor counted.
                                If Me.ColumnDictionary.ContainsKey(GetOutputColumnName) AndAlso _
                                   Me.ColumnDictionary(GetOutputColumnName) = "datetime" Then
                                    '日付時刻型の場合
                                    SelectStr += "Replace(Convert(varchar, [" + GetOutputColumnName + "], 121), '-', '/') AS [" + GetOutputColumnName + "]"
                                ElseIf Me.ColumnDictionary.ContainsKey(GetOutputColumnName) AndAlso _
                                    clsDataTypeJudge.isSearchItemDate(Me.ColumnDictionary(GetOutputColumnName), "") Then
                                    '日付型の場合
                                    SelectStr += "Replace(Convert(varchar, [" + GetOutputColumnName + "]), '-', '/') AS [" + GetOutputColumnName + "]"
                                Else
                                    SelectStr += "[" + GetOutputColumnName + "]"
                                End If
                            End If
                            ' Ends the grid scan after the first row whose name matched, whichever
                            ' branch was taken.
                            Exit For
                        End If
                    End If
                Next
            Next
            ' Empty only when none of the requested names produced a select item, for example when
            ' argOutputColumnNameList is empty. The user is told, and Nothing is returned.
            If SelectStr = "" Then
                '出力項目が選択されていないとき
                MsgBox(My.Resources.Message.OUTPUT_COLUMN_NOT_SET, _
                       MsgBoxStyle.Information, My.Resources.FormParts.FORM_LIST_CAPTION)
                Exit Function
            End If

            ' Once anything is grouped or aggregated, every other output column must also be
            ' grouped or aggregated for SQL Server to accept the query. So each checked row needs
            ' a group method, and the first one without it receives focus and ends the method.
            If GroupByItemCount > 0 Then
                '項目をグループ化して取得する場合は、TRUEのときに各項目の設定がされているかチェック
                For Each OutputDataRow As DataGridViewRow In grdColumn.Rows
                    ' Every checked row of grdColumn is tested, not only the names passed in
                    ' argOutputColumnNameList. Unchecked rows are ignored.
                    If OutputDataRow.Cells(COLUMN_CHECK).Value = True AndAlso _
                        CType(OutputDataRow.Cells(COLUMN_GROUP).Value, String) = "" Then
                        '出力方式の指定がないとき
                        MsgBox(My.Resources.Message.GROUPBY_NOT_SET, _
                               MsgBoxStyle.Information, My.Resources.FormParts.FORM_LIST_CAPTION)
                        ' Scrolls the offending row into view and makes its COLUMN_GROUP cell the
                        ' only selected cell and the current cell.
                        With grdColumn
                            .Focus()
                            .FirstDisplayedCell = OutputDataRow.Cells(COLUMN_CHECK)
                            .ClearSelection()
                            OutputDataRow.Cells(COLUMN_GROUP).Selected = True
                            .CurrentCell = OutputDataRow.Cells(COLUMN_GROUP)
                        End With
                        Exit Function
                    End If
                Next
            End If

            ' Each checked row of grdCondition adds one condition, looked up in
            ' glbConditionDictionary by the row's CONDITION_COLUMN_STR text.
            For Each ConditionDataRow As DataGridViewRow In grdCondition.Rows
                If ConditionDataRow.Cells(CONDITION_COLUMN_CHECK).Value = True Then
                    If ConditionStr <> "" Then
                        ' A single AND/OR choice, taken from rdoConditionAND, joins all checked
                        ' conditions alike.
                        If rdoConditionAND.Checked Then
                            ConditionStr += " AND "
                        Else
                            ConditionStr += " OR "
                        End If
                    End If
                    ' Wrapping each condition in parentheses makes its own AND/OR operators bind
                    ' before the joining operator.
                    ConditionStr += "(" + glbConditionDictionary(CType(ConditionDataRow.Cells(CONDITION_COLUMN_STR).Value, String)) + ")"
                End If
            Next

            ' grdNarrowData holds filter rows whose column headers are column names. Cells within
            ' a row are joined with AND and rows with OR. The block is added only when the grid
            ' has columns and at least one real row.
            If grdNarrowData.Columns.Count > 0 AndAlso grdNarrowData.Rows.Count > 1 Then

                '*** 検索条件をSQL Server用に変換する ***
                '※なお、データグリッドビューの場合最終行は新行の編集スペースであり、この行は
                '　除外する必要がある
                Dim SearchCondition As New System.Text.StringBuilder
                ' The upper bound Count − 2 leaves out the trailing new-row placeholder.
                For CheckDataRowNum As Integer = 0 To grdNarrowData.Rows.Count - 2
                    ' SearchItems keeps one string per column in column order, so the second loop
                    ' can index it by column number.
                    Dim SearchItems As New List(Of String)
                    Dim AllItemsEmpty As Boolean = True
                    For CheckDataColNum As Integer = 0 To grdNarrowData.Columns.Count - 1
                        If grdNarrowData.Rows(CheckDataRowNum). _
                                Cells(CheckDataColNum).Value Is Nothing Then
                            ' A Nothing cell is recorded as "", which counts as empty for the
                            ' all-empty test.
                            SearchItems.Add("")
                        Else
                            '問答無用メージック文字除外
                            '※特殊意味を持つ問答無用メージック文字については、変換処理を行わない
                            Dim SearchValue As String = CType(grdNarrowData.Rows(CheckDataRowNum).Cells(CheckDataColNum).Value, String)
                            ' The values are pasted between single quotes in the SQL built below,
                            ' so a value containing a single or double quote is refused. The cell
                            ' is selected, made current and scrolled into view, and the method
                            ' returns Nothing before any condition is used.
                            If SearchValue.Contains("'") OrElse _
                               SearchValue.Contains(Chr(34)) Then
                                MsgBox(My.Resources.Message.ILLEGAL_SEARCH_CONDITION_CHAR, _
                                       MsgBoxStyle.Information, _
                                       My.Resources.FormParts.FORM_LIST_CAPTION)
                                With grdNarrowData
                                    .ClearSelection()
                                    .Rows(CheckDataRowNum).Cells(CheckDataColNum).Selected = True
                                    .CurrentCell = .Rows(CheckDataRowNum).Cells(CheckDataColNum)
                                    .FirstDisplayedCell = .Rows(CheckDataRowNum).Cells(CheckDataColNum)
                                    .Focus()
                                End With
                                Exit Function
                            End If

                            SearchItems.Add(SearchValue)
                            If SearchValue <> "" Then
                                ' One non-empty cell is enough for the row to take part.
                                AllItemsEmpty = False
                            End If
                        End If
                    Next

                    ' A row whose cells are all empty is skipped and adds no condition. Otherwise
                    ' every column adds a term, and an empty cell then means "empty or NULL", not
                    ' "any value".
                    If AllItemsEmpty = False Then
                        Dim ItemCondition As String = ""
                        For CheckDataColNum As Integer = 0 To grdNarrowData.Columns.Count - 1
                            If ItemCondition <> "" Then
                                ItemCondition += " AND "
                            End If
                            ' The header text serves both as the bracketed column name in the SQL
                            ' and as the key into ColumnDictionary.
                            Dim ColumnHeader As String = grdNarrowData.Columns(CheckDataColNum).HeaderText

                            ' For text columns with chkTrim checked, trailing blanks are removed
                            ' from the column with RTrim, and the entered value is trimmed on both
                            ' sides before comparing.
                            If clsDataTypeJudge.isSearchItemText(Me.ColumnDictionary(ColumnHeader), "") AndAlso _
                                Me.chkTrim.Checked Then
                                ' A value that trims to nothing matches a blank column or a NULL
                                ' one.
                                If SearchItems(CheckDataColNum).Trim = "" Then
                                    ItemCondition += "((RTrim([" + ColumnHeader + "]) = '') OR ([" + ColumnHeader + "] Is NULL))"
                                Else
                                    ' For example, entering " abc " compares RTrim of the column
                                    ' with 'abc'.
                                    ItemCondition += "(RTrim([" + ColumnHeader + "]) = '" + SearchItems(CheckDataColNum).Trim + "')"
                                End If
                            ElseIf clsDataTypeJudge.isSearchItemText(Me.ColumnDictionary(ColumnHeader), "") Then
                                ' Without trimming, the entered text is compared as typed, and an
                                ' empty cell matches '' or NULL.
                                If SearchItems(CheckDataColNum) = "" Then
                                    ItemCondition += "(([" + ColumnHeader + "] = '') OR ([" + ColumnHeader + "] Is NULL))"
                                Else
                                    ItemCondition += "([" + ColumnHeader + "] = '" + SearchItems(CheckDataColNum) + "')"
                                End If
                            Else
                                ' For other types, an empty cell matches only NULL, since '' does
                                ' not apply to them.
                                If SearchItems(CheckDataColNum) = "" Then
                                    ItemCondition += "([" + ColumnHeader + "] Is NULL)"
                                Else
                                    Dim NumericValue As Decimal
                                    ' A value that Decimal.TryParse accepts with
                                    ' NumberStyles.Float in the invariant culture is written as an
                                    ' unquoted number in invariant form. For example, "1e3"
                                    ' becomes 1000 and " 12.5 " becomes 12.5.
                                    If Decimal.TryParse(SearchItems(CheckDataColNum), _
                                                        System.Globalization.NumberStyles.Float, _
                                                        System.Globalization.CultureInfo.InvariantCulture, _
                                                        NumericValue) Then
                                        ItemCondition += "([" + ColumnHeader + "] = " + _
                                            NumericValue.ToString(System.Globalization.CultureInfo.InvariantCulture) + ")"
                                    Else
                                        ' A value that does not parse as a number is written as a
                                        ' quoted string, and SQL Server's implicit conversion to
                                        ' the column's type decides the comparison.
                                        ItemCondition += "([" + ColumnHeader + "] = '" + SearchItems(CheckDataColNum) + "')"
                                    End If
                                End If
                            End If
                        Next

                        ' The parentheses keep each row's AND terms together once rows are joined
                        ' with OR. For example, a row with text column A = x and numeric column B
                        ' = 5 becomes (([A] = 'x') AND ([B] = 5)).
                        If ItemCondition <> "" Then
                            ItemCondition = "(" + ItemCondition + ")"
                        End If

                        ' Rows are alternatives: a table row matching any filter row is kept.
                        If SearchCondition.Length > 0 Then
                            SearchCondition.Append(" OR ")
                        End If
                        SearchCondition.Append(ItemCondition)
                    End If
                Next

                ' The grid filter is joined to the checked conditions with AND. ConditionStr is
                ' parenthesised first so its internal ORs stay inside, giving (c1 OR c2) AND (row1
                ' OR row2).
                If SearchCondition.Length > 0 Then
                    If ConditionStr <> "" Then
                        ConditionStr = "(" + ConditionStr + ") AND "
                    End If
                    ConditionStr += "(" + SearchCondition.ToString + ")"
                End If
            End If

            ' GROUP BY lists the stored expressions rather than the aliases, because SQL Server
            ' does not accept select aliases in GROUP BY.
            For Each GroupByColumnValue As String In GroupByColumnDic.Values
                If GroupByStr <> "" Then
                    GroupByStr += ", "
                End If

                GroupByStr += GroupByColumnValue
            Next

            ' SelectedIndex 0 means no sort column.
            If Me.cmbSortColumn1.SelectedIndex > 0 Then
                ' The test uses GroupByColumnDic.Count, not GroupByItemCount, so a query with only
                ' aggregates and no grouping keys accepts any sort column. When grouping keys
                ' exist, an aggregated or plain column is refused with a message, focus on the
                ' combo box and a Nothing result.
                If GroupByColumnDic.Count > 0 AndAlso Not (GroupByColumnDic.ContainsKey(Me.cmbSortColumn1.Text)) Then
                    'GROUP BY指定時
                    MsgBox(My.Resources.Message.SORT1_NOT_GROUPBY, _
                           MsgBoxStyle.Information, My.Resources.FormParts.FORM_LIST_CAPTION)
                    Me.cmbSortColumn1.Focus()
                    Exit Function
                Else
                    ' A grouped column is sorted by its grouping expression, so the order follows
                    ' the displayed text. Fiscal labels such as yyyy/1H therefore sort as strings.
                    ' Otherwise the bracketed column name is used.
                    If GroupByColumnDic.ContainsKey(Me.cmbSortColumn1.Text) Then
                        OrderStr += GroupByColumnDic(Me.cmbSortColumn1.Text)
                    Else
                        OrderStr += "[" + Me.cmbSortColumn1.Text + "]"
                    End If
                    ' DESC is added only when the direction text equals the resource text for
                    ' descending. Any other text leaves the default ascending order.
                    If Me.cmbSortDirection1.Text = My.Resources.FormParts.COMBO_SORT_DIRECTION_DESC Then
                        OrderStr += " DESC"
                    End If
                End If
            End If
            ' Second sort key. It is refused if its combo text equals the first one's; otherwise
            ' it follows the same grouping rule and is appended after a comma.
            If Me.cmbSortColumn2.SelectedIndex > 0 Then
                If Me.cmbSortColumn1.Text = Me.cmbSortColumn2.Text Then
                    MsgBox(My.Resources.Message.SORT12_IS_SAME, _
                           MsgBoxStyle.Information, My.Resources.FormParts.FORM_LIST_CAPTION)
                    Me.cmbSortColumn2.Focus()
                    Exit Function
                ElseIf GroupByColumnDic.Count > 0 AndAlso Not (GroupByColumnDic.ContainsKey(Me.cmbSortColumn2.Text)) Then
                    'GROUP BY指定時
                    MsgBox(My.Resources.Message.SORT2_NOT_GROUPBY, _
                           MsgBoxStyle.Information, My.Resources.FormParts.FORM_LIST_CAPTION)
                    Me.cmbSortColumn2.Focus()
                    Exit Function
                Else
                    ' The comma is added only when the first key produced something, so the second
                    ' key can stand alone.
                    If OrderStr <> "" Then
                        OrderStr += ", "
                    End If
                    If GroupByColumnDic.ContainsKey(Me.cmbSortColumn2.Text) Then
                        OrderStr += GroupByColumnDic(Me.cmbSortColumn2.Text)
                    Else
                        OrderStr += "[" + Me.cmbSortColumn2.Text + "]"
                    End If
                    If Me.cmbSortDirection2.Text = My.Resources.FormParts.COMBO_SORT_DIRECTION_DESC Then
                        OrderStr += " DESC"
                    End If
                End If
            End If
            ' Third sort key. It must differ by text from both earlier keys, then the same
            ' grouping rule applies and it is appended after any earlier keys.
            If Me.cmbSortColumn3.SelectedIndex > 0 Then
                If Me.cmbSortColumn1.Text = Me.cmbSortColumn3.Text Then
                    MsgBox(My.Resources.Message.SORT13_IS_SAME, _
                           MsgBoxStyle.Information, My.Resources.FormParts.FORM_LIST_CAPTION)
                    Me.cmbSortColumn3.Focus()
                    Exit Function
                ElseIf Me.cmbSortColumn2.Text = Me.cmbSortColumn3.Text Then
                    MsgBox(My.Resources.Message.SORT23_IS_SAME, _
                           MsgBoxStyle.Information, My.Resources.FormParts.FORM_LIST_CAPTION)
                    Me.cmbSortColumn3.Focus()
                    Exit Function
                ElseIf GroupByColumnDic.Count > 0 AndAlso Not (GroupByColumnDic.ContainsKey(Me.cmbSortColumn3.Text)) Then
                    'GROUP BY指定時
                    MsgBox(My.Resources.Message.SORT3_NOT_GROUPBY, _
                           MsgBoxStyle.Information, My.Resources.FormParts.FORM_LIST_CAPTION)
                    Me.cmbSortColumn3.Focus()
                    Exit Function
                Else
                    If OrderStr <> "" Then
                        OrderStr += ", "
                    End If
                    If GroupByColumnDic.ContainsKey(Me.cmbSortColumn3.Text) Then
                        OrderStr += GroupByColumnDic(Me.cmbSortColumn3.Text)
                    Else
                        OrderStr += "[" + Me.cmbSortColumn3.Text + "]"
                    End If
                    If Me.cmbSortDirection3.Text = My.Resources.FormParts.COMBO_SORT_DIRECTION_DESC Then
                        OrderStr += " DESC"
                    End If
                End If
            End If

            ' This single call receives all fragments, argGetCount and the connection settings. It
            ' is the only place ReturnData is assigned.
            ReturnData = glbDB.getTableDataList(ServerAddress, ServerUser, ServerPassword, _
                             DatabaseName, TableName, argGetCount, SelectStr, ConditionStr, _
                             GroupByStr, OrderStr)
        Catch ex As Exception
            ' Rethrows without wrapping, so the caller sees the original exception type.
            Throw ex
        End Try

        ' Returns Nothing after any early exit; otherwise it returns the table from
        ' getTableDataList.
        Return ReturnData
    End Function

#End Region

End Class
