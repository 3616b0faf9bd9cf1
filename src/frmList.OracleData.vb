' Builds the parts of an Oracle SELECT from the form's settings and passes them to
' glbDB.getTableDataList, returning the DataTable it gives back. The method works through
' argOutputColumnNameList against the grdColumn rows, where each row's group setting and
' date-format setting decide the select-list expression. A grouped column's expression is also
' recorded in groupByColumnDic, which later supplies both the GROUP BY list and the sort keys.
' After that it builds a WHERE text from the checked grdCondition rows and the grdNarrowData rows,
' then an ORDER BY text from the three sort combo boxes. Every validation failure shows a message,
' moves focus to the offending control and returns Nothing without querying.
Imports Oracle.DataAccess.Client
Imports Microsoft.Office.Interop
Imports System.Windows.Forms

Imports System.Xml '記入日：2011/02/15(火)
Imports System.IO    '記入日：2011/02/15(火)
Imports System.Text.RegularExpressions '記入日：2011/02/19(土)

Partial Public Class frmList
    Inherits System.Windows.Forms.Form

    '*****************************************************
    '機能      : OracleからDataTableを取得する
    '
    '返り値    : 検索結果
    '機能説明  : 列Listボックスで選択した条件でデータを取得する
    '
    '備考      : 
    '*****************************************************
    Private Function getDataTableForOracle(ByVal argGetCount As Integer, ByVal argOutputColumnNameList As List(Of String)) As DataTable
        ' Maps each grouped output column name to the exact SQL expression it is grouped by. For
        ' example, a plain grouped column maps to itself, and a YYYY-grouped date maps to its
        ' TO_CHAR expression. The values become the GROUP BY list and stand in for the column when
        ' it is chosen as a sort key. Dictionary.Add throws on a duplicate key, so listing the
        ' same grouped column twice raises an ArgumentException, which the Catch below rethrows.
        Dim groupByColumnDic As New Dictionary(Of String, String)
        ' Comma-separated select list. Aggregated and computed entries carry a double-quoted alias
        ' equal to the column name, so the returned columns keep their plain names.
        Dim outputColumnList As String = "" 'Rev.0 添加 2011/10/06
        ' WHERE text without the WHERE keyword. It combines the checked grdCondition entries and
        ' the grdNarrowData rows, and stays empty when neither contributes.
        Dim conditionColumnList As String = ""
        ' ORDER BY text without the keyword, built from up to three sort combo boxes, each entry
        ' optionally followed by DESC.
        Dim sortColumnList As String = "" 'Rev.1 add 2011/10/06
        ' GROUP BY text without the keyword, joined from groupByColumnDic values once the select
        ' list is complete.
        Dim groupByColumnList As String = "" 'Rev.1 add 2011/10/06
        ' Stays Nothing on every early Exit Function, so callers receive Nothing whenever a
        ' validation check stops the query.
        Dim result As DataTable = Nothing

        ' Any exception from grid access, dictionary lookups or the database call is rethrown to
        ' the caller unchanged in type.
        Try
            'Rev.1 add start 2011/10/06 
            '決算月が範囲外の場合には、処理を中断する
            For Each outputColumn As String In argOutputColumnNameList

                ' The two nested loops compare each requested column with each grid row by name.
                ' Only rows whose group setting is fiscal year, half or quarter are checked here.
                For Each row As DataGridViewRow In grdColumn.Rows

                    ' The grid row is matched to the output column by the text in its COLUMN_NAME
                    ' cell.
                    If CStr(row.Cells(COLUMN_NAME).Value) = outputColumn Then
                        ' Only the fiscal-period groupings use numAccountsMonth, so an
                        ' out-of-range month matters only when one of these three is selected.
                        If CStr(row.Cells(COLUMN_GROUP).Value) = clsDataGridViewGroupByComboBoxCell.ITEM_GROUP_YEAR OrElse _
                           CStr(row.Cells(COLUMN_GROUP).Value) = clsDataGridViewGroupByComboBoxCell.ITEM_GROUP_HALF OrElse _
                           CStr(row.Cells(COLUMN_GROUP).Value) = clsDataGridViewGroupByComboBoxCell.ITEM_GROUP_QUARTER Then
                            ' The month must lie in 1 to 12. The CASE ranges built below assume
                            ' this, and a value such as 0 or 13 would shift every month boundary.
                            If CInt(Me.numAccountsMonth.Value) < 1 OrElse _
                               CInt(Me.numAccountsMonth.Value) > 12 Then
                                ' This exit shows no message and returns Nothing.
                                Exit Function
                            End If
                        End If
                    End If

                Next 'row As DataGridViewRow In grdColumn.Rows
            Next 'outputColumn As String In argOutputColumnNameList

            ' Counts output columns that are grouped or aggregated. Plain columns from the final
            ' Else branch are not counted. A non-zero count triggers the check below that every
            ' checked grid row has a group setting.
            Dim selectOutputColumn As Integer = 0

            For Each outputColumn As String In argOutputColumnNameList

                ' The separator is appended before the matching grid row is looked at, and only
                ' when something is already in the list.
                If outputColumnList <> "" Then
                    outputColumnList = outputColumnList & ", "
                End If

                ' Only the first grid row whose name matches is used, because the Exit For at the
                ' end of the match leaves this loop.
                For Each row As DataGridViewRow In grdColumn.Rows

                    If CStr(row.Cells(COLUMN_NAME).Value) = outputColumn Then
                        ' A column grouped as-is appears unchanged in the select list and is also
                        ' its own GROUP BY expression, so the key and the value in
                        ' groupByColumnDic are both the column name.
                        If CStr(row.Cells(COLUMN_GROUP).Value) = clsDataGridViewGroupByComboBoxCell.ITEM_GROUP_ALL Then
                            outputColumnList = outputColumnList & outputColumn
                            groupByColumnDic.Add(outputColumn, outputColumn)
                            selectOutputColumn += 1
                        ElseIf CStr(row.Cells(COLUMN_GROUP).Value) = clsDataGridViewGroupByComboBoxCell.ITEM_SUM Then
                            ' Aggregates are not added to groupByColumnDic. For example, a column
                            ' named AMOUNT becomes SUM(AMOUNT) "AMOUNT". The quoted alias keeps
                            ' the result column named AMOUNT.
                            outputColumnList = outputColumnList & "SUM(" & outputColumn & ") " & """" & outputColumn & """"
                            selectOutputColumn += 1
                        ElseIf CStr(row.Cells(COLUMN_GROUP).Value) = clsDataGridViewGroupByComboBoxCell.ITEM_MAX Then
                            ' Same pattern as SUM, with the alias keeping the original column name
                            ' in the result.
                            outputColumnList = outputColumnList & "MAX(" & outputColumn & ") " & """" & outputColumn & """"
                            selectOutputColumn += 1
                        ElseIf CStr(row.Cells(COLUMN_GROUP).Value) = clsDataGridViewGroupByComboBoxCell.ITEM_MIN Then
                            ' Same pattern as SUM, with the alias keeping the original column name
                            ' in the result.
                            outputColumnList = outputColumnList & "MIN(" & outputColumn & ") " & """" & outputColumn & """"
                            selectOutputColumn += 1
                        ElseIf CStr(row.Cells(COLUMN_GROUP).Value) = clsDataGridViewGroupByComboBoxCell.ITEM_AVERAGE Then
                            ' Oracle AVG is used, aliased back to the column name.
                            outputColumnList = outputColumnList & "AVG(" & outputColumn & ") " & """" & outputColumn & """"
                            selectOutputColumn += 1
                        ElseIf CStr(row.Cells(COLUMN_GROUP).Value) = clsDataGridViewGroupByComboBoxCell.ITEM_DATA_COUNT Then
                            ' COUNT counts only non-null values of the column, and its result is
                            ' aliased to the column name.
                            outputColumnList = outputColumnList & "COUNT(" & outputColumn & ") " & """" & outputColumn & """"
                            selectOutputColumn += 1
                        ElseIf CStr(row.Cells(COLUMN_GROUP).Value) = clsDataGridViewGroupByComboBoxCell.ITEM_GROUP_YYYYMMDD Then
                            ' Year-month-day grouping. The expression depends on how the column
                            ' stores dates, as given by the COLUMN_USER_TYPE cell and by the
                            ' column's type in ColumnDictionary.
                            Dim strGroupByValue As String = ""

                            ' An empty or unset user type means the column is grouped as a date
                            ' value through TO_CHAR. For example, a date of 15 Feb 2020 becomes
                            ' '2020/02/15'.
                            If row.Cells(COLUMN_USER_TYPE).Value Is Nothing OrElse
                               CStr(row.Cells(COLUMN_USER_TYPE).Value) = "" Then
                                strGroupByValue = "TO_CHAR(" & outputColumn & ", 'YYYY/MM/DD')"
                            ElseIf CStr(row.Cells(COLUMN_USER_TYPE).Value) = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD AndAlso _
                                   clsDataTypeJudge.isNumericToDate(Me.ColumnDictionary.Item(outputColumn)) = True Then
                                ' For a numeric column holding yyyymmdd, the FM99999999 format
                                ' drops padding blanks. For example, 20200215 becomes '20200215',
                                ' and the first 8 bytes are kept.
                                strGroupByValue = "SUBSTRB(TO_CHAR(" & outputColumn & ", 'FM99999999'), 1, 8)"
                            ElseIf CStr(row.Cells(COLUMN_USER_TYPE).Value) = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD Then
                                ' A YYYYMMDD text column is cut to its first 8 bytes. SUBSTRB
                                ' counts bytes, so the positions assume single-byte digits.
                                strGroupByValue = "SUBSTRB(" & outputColumn & ", 1, 8)"
                            ElseIf CStr(row.Cells(COLUMN_USER_TYPE).Value) = clsDataGridViewUserDateComboBoxCell.ITEM_YYYY_MM_DD Then
                                ' For yyyy/mm/dd text, the first 10 bytes cover the whole date.
                                ' For example, '2020/02/15' is kept whole.
                                strGroupByValue = "SUBSTRB(" & outputColumn & ", 1, 10)"
                            ElseIf CStr(row.Cells(COLUMN_USER_TYPE).Value) = clsDataGridViewUserDateComboBoxCell.ITEM_YYMMDD Then
                                ' yymmdd text keeps 6 bytes. For example, '200215' is kept whole.
                                strGroupByValue = "SUBSTRB(" & outputColumn & ", 1, 6)"
                            ElseIf CStr(row.Cells(COLUMN_USER_TYPE).Value) = clsDataGridViewUserDateComboBoxCell.ITEM_YY_MM_DD Then
                                ' yy/mm/dd text keeps 8 bytes. For example, '20/02/15' is kept
                                ' whole.
                                strGroupByValue = "SUBSTRB(" & outputColumn & ", 1, 8)"
                            End If

                            ' When no branch matched (for example, an unrecognised user type),
                            ' nothing is added to the select list, to groupByColumnDic or to the
                            ' count for this column.
                            If strGroupByValue <> "" Then
                                outputColumnList = outputColumnList & strGroupByValue & " " & """" & outputColumn & """"
                                ' The same expression is stored so that GROUP BY repeats it
                                ' exactly, since Oracle requires each non-aggregated select
                                ' expression to appear in GROUP BY.
                                groupByColumnDic.Add(outputColumn, strGroupByValue)
                                selectOutputColumn += 1
                            End If
                        ElseIf CStr(row.Cells(COLUMN_GROUP).Value) = clsDataGridViewGroupByComboBoxCell.ITEM_GROUP_YYYYMM Then
                            ' Year-month grouping. The branches mirror the year-month-day ones,
                            ' with shorter cut lengths.
                            Dim strGroupByValue As String = ""

                            If row.Cells(COLUMN_USER_TYPE).Value Is Nothing OrElse
                               CStr(row.Cells(COLUMN_USER_TYPE).Value) = "" Then
                                ' For a date of 15 Feb 2020, this gives '2020/02'.
                                strGroupByValue = "TO_CHAR(" & outputColumn & ", 'YYYY/MM')"
                            ElseIf CStr(row.Cells(COLUMN_USER_TYPE).Value) = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD AndAlso _
                                   clsDataTypeJudge.isNumericToDate(Me.ColumnDictionary.Item(outputColumn)) = True Then
                                ' For the numeric value 20200215, the first 6 bytes give '202002'.
                                strGroupByValue = "SUBSTRB(TO_CHAR(" & outputColumn & ", 'FM99999999'), 1, 6)"
                            ElseIf CStr(row.Cells(COLUMN_USER_TYPE).Value) = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD Then
                                strGroupByValue = "SUBSTRB(" & outputColumn & ", 1, 6)"
                            ElseIf CStr(row.Cells(COLUMN_USER_TYPE).Value) = clsDataGridViewUserDateComboBoxCell.ITEM_YYYY_MM_DD Then
                                ' For '2020/02/15', the first 7 bytes give '2020/02'.
                                strGroupByValue = "SUBSTRB(" & outputColumn & ", 1, 7)"
                            ElseIf CStr(row.Cells(COLUMN_USER_TYPE).Value) = clsDataGridViewUserDateComboBoxCell.ITEM_YYMMDD Then
                                ' For '200215', the first 4 bytes give '2002'.
                                strGroupByValue = "SUBSTRB(" & outputColumn & ", 1, 4)"
                            ElseIf CStr(row.Cells(COLUMN_USER_TYPE).Value) = clsDataGridViewUserDateComboBoxCell.ITEM_YY_MM_DD Then
                                ' For '20/02/15', the first 5 bytes give '20/02'.
                                strGroupByValue = "SUBSTRB(" & outputColumn & ", 1, 5)"
                            End If

                            If strGroupByValue <> "" Then
                                outputColumnList = outputColumnList & strGroupByValue & " " & """" & outputColumn & """"
                                groupByColumnDic.Add(outputColumn, strGroupByValue)
                                selectOutputColumn += 1
                            End If
                        ElseIf CStr(row.Cells(COLUMN_GROUP).Value) = clsDataGridViewGroupByComboBoxCell.ITEM_GROUP_YYYY Then
                            ' Calendar-year grouping. Unlike the two groupings above, the text
                            ' YYYYMMDD branch here also requires clsDataTypeJudge.isTextToDate to
                            ' be true.
                            Dim strGroupByValue As String = ""

                            If row.Cells(COLUMN_USER_TYPE).Value Is Nothing OrElse
                               CStr(row.Cells(COLUMN_USER_TYPE).Value) = "" Then
                                ' For a date of 15 Feb 2020, this gives '2020'.
                                strGroupByValue = "TO_CHAR(" & outputColumn & ", 'YYYY')"
                            ElseIf CStr(row.Cells(COLUMN_USER_TYPE).Value) = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD AndAlso _
                                   clsDataTypeJudge.isNumericToDate(Me.ColumnDictionary.Item(outputColumn)) = True Then
                                ' For the numeric value 20200215, this gives '2020'.
                                strGroupByValue = "SUBSTRB(TO_CHAR(" & outputColumn & ", 'FM99999999'), 1, 4)"
                            ElseIf CStr(row.Cells(COLUMN_USER_TYPE).Value) = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD AndAlso _
                                   clsDataTypeJudge.isTextToDate(Me.ColumnDictionary.Item(outputColumn)) = True Then
                                ' For the text '20200215', this gives '2020'.
                                strGroupByValue = "SUBSTRB(" & outputColumn & ", 1, 4)"
                            ElseIf CStr(row.Cells(COLUMN_USER_TYPE).Value) = clsDataGridViewUserDateComboBoxCell.ITEM_YYYY_MM_DD Then
                                ' The four-digit year leads yyyy/mm/dd text. For example,
                                ' '2020/02/15' gives '2020'.
                                strGroupByValue = "SUBSTRB(" & outputColumn & ", 1, 4)"
                            ElseIf CStr(row.Cells(COLUMN_USER_TYPE).Value) = clsDataGridViewUserDateComboBoxCell.ITEM_YYMMDD OrElse _
                                   CStr(row.Cells(COLUMN_USER_TYPE).Value) = clsDataGridViewUserDateComboBoxCell.ITEM_YY_MM_DD Then
                                ' Both two-digit-year formats keep their first 2 bytes. For
                                ' example, '200215' and '20/02/15' both give '20'.
                                strGroupByValue = "SUBSTRB(" & outputColumn & ", 1, 2)"
                            End If

                            ' As with the other groupings, an unmatched user type adds nothing for
                            ' this column.
                            If strGroupByValue <> "" Then
                                outputColumnList = outputColumnList & strGroupByValue & " " & """" & outputColumn & """"
                                groupByColumnDic.Add(outputColumn, strGroupByValue)
                                selectOutputColumn += 1
                            End If
                        ElseIf CStr(row.Cells(COLUMN_GROUP).Value) = clsDataGridViewGroupByComboBoxCell.ITEM_GROUP_YEAR Then
                            ' Fiscal-year grouping. Months 1 to yBaseMonth belong to the previous
                            ' year's fiscal period, and later months belong to the calendar year.
                            Dim yBaseMonth As Integer = CInt(Me.numAccountsMonth.Value)

                            ' A base month of 12 becomes 0, which makes the range 1 to 0 empty.
                            ' Every month then falls in 1 to 12 and keeps its own calendar year.
                            If yBaseMonth = 12 Then
                                yBaseMonth = 0
                            End If

                            Dim groupByValue As String = ""
                            If row.Cells(COLUMN_USER_TYPE).Value Is Nothing OrElse
                               CStr(row.Cells(COLUMN_USER_TYPE).Value) = "" Then
                                ' Example with base month 3: a date of 15 Feb 2020 has month 2,
                                ' which is in 1 to 3, so it groups as 2019. A date of 15 May 2020
                                ' has month 5, which is in 4 to 12, so it groups as 2020. A null
                                ' date stays null.
                                groupByValue = "(CASE " & _
                                               "WHEN " & outputColumn & " Is NULL THEN NULL " & _
                                               "WHEN EXTRACT(MONTH FROM " & outputColumn & ") BETWEEN 1 AND " & CStr(yBaseMonth) & " THEN EXTRACT(YEAR FROM " & outputColumn & ") - 1 " & _
                                               "WHEN EXTRACT(MONTH FROM " & outputColumn & ") BETWEEN " & CStr(yBaseMonth + 1) & " AND 12 THEN EXTRACT(YEAR FROM " & outputColumn & ") " & _
                                               "ELSE NULL " & _
                                               "END)"
                            ElseIf CStr(row.Cells(COLUMN_USER_TYPE).Value) = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD AndAlso _
                                   clsDataTypeJudge.isNumericToDate(Me.ColumnDictionary.Item(outputColumn)) = True Then
                                ' Example with base month 3: 20200215 becomes '20200215', whose
                                ' month bytes '02' fall between '01' and '03', so the year is 2020
                                ' - 1, giving '2019'. Values shorter than 6 digits, or months
                                ' outside 01 to 12, fall to ELSE and are grouped by their full
                                ' digit text. With base month 0, the range '01' to '00' is empty.
                                groupByValue = "(CASE " & _
                                               "WHEN (LENGTHB(TO_CHAR(" & outputColumn & ", 'FM99999999')) >= 6) AND (SUBSTRB(TO_CHAR(" & outputColumn & ", 'FM99999999'), 5, 2) BETWEEN '01' AND '" & String.Format("{0:00}", yBaseMonth) & "') THEN TO_CHAR(TO_NUMBER(SUBSTRB(TO_CHAR(" & outputColumn & ", 'FM99999999'), 1, 4), '9999') - 1, 'FM9999') " & _
                                               "WHEN (LENGTHB(TO_CHAR(" & outputColumn & ", 'FM99999999')) >= 6) AND (SUBSTRB(TO_CHAR(" & outputColumn & ", 'FM99999999'), 5, 2) BETWEEN '" & String.Format("{0:00}", yBaseMonth + 1) & "' AND '12') THEN SUBSTRB(TO_CHAR(" & outputColumn & ", 'FM99999999'), 1, 4) " & _
                                               "ELSE TO_CHAR(" & outputColumn & ", 'FM99999999') " & _
                                               "END)"
                            ElseIf CStr(row.Cells(COLUMN_USER_TYPE).Value) = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD OrElse _
                                   CStr(row.Cells(COLUMN_USER_TYPE).Value) = clsDataGridViewUserDateComboBoxCell.ITEM_YYYY_MM_DD OrElse _
                                   CStr(row.Cells(COLUMN_USER_TYPE).Value) = clsDataGridViewUserDateComboBoxCell.ITEM_YYMMDD OrElse _
                                   CStr(row.Cells(COLUMN_USER_TYPE).Value) = clsDataGridViewUserDateComboBoxCell.ITEM_YY_MM_DD Then
                                ' Only text columns get a fiscal-year expression. For other column
                                ' types, groupByValue stays empty and the column is left out.
                                If clsDataTypeJudge.isTextToDate(Me.ColumnDictionary.Item(outputColumn)) = True Then
                                    ' The defaults fit yyyymmdd text. The value must be at least 6
                                    ' bytes long, the month starts at byte 5, and the year is the
                                    ' first 4 bytes.
                                    Dim lengthBase As String = "6"
                                    Dim sectionBase As String = "5"
                                    Dim yearBase As String = "4"

                                    ' yyyy/mm/dd text needs 7 bytes, because the month starts at
                                    ' byte 6 after the slash, for example '2020/02/15'.
                                    If CStr(row.Cells(COLUMN_USER_TYPE).Value) = clsDataGridViewUserDateComboBoxCell.ITEM_YYYY_MM_DD Then
                                        lengthBase = "7"
                                        sectionBase = "6"
                                        yearBase = "4"
                                    ElseIf CStr(row.Cells(COLUMN_USER_TYPE).Value) = clsDataGridViewUserDateComboBoxCell.ITEM_YYMMDD Then
                                        lengthBase = "4"
                                        sectionBase = "3"
                                        yearBase = "2"
                                    ElseIf CStr(row.Cells(COLUMN_USER_TYPE).Value) = clsDataGridViewUserDateComboBoxCell.ITEM_YY_MM_DD Then
                                        lengthBase = "5"
                                        sectionBase = "4"
                                        yearBase = "2"
                                    End If

                                    ' The WHEN clauses are tried in order. First, a two-digit year
                                    ' '00' in the early months wraps to '99'. Otherwise an early
                                    ' month subtracts 1 from the year and pads it back to yearBase
                                    ' digits; for example, with base month 3, '050215' gives 5 - 1
                                    ' = 4, then LPAD gives '04'. A later month keeps the year
                                    ' bytes unchanged. Anything too short or with a month outside
                                    ' 01 to 12 groups by its whole value.
                                    groupByValue = "(CASE " & _
                                                   "WHEN (LENGTHB(" & outputColumn & ") >= " & lengthBase & ") AND (SUBSTRB(" & outputColumn & ", 1, " & yearBase & ") = '00') AND (SUBSTRB(" & outputColumn & ", " & sectionBase & ", 2) BETWEEN '01' AND '" & String.Format("{0:00}", yBaseMonth) & "') THEN '99' " & _
                                                   "WHEN (LENGTHB(" & outputColumn & ") >= " & lengthBase & ") AND (SUBSTRB(" & outputColumn & ", " & sectionBase & ", 2) BETWEEN '01' AND '" & String.Format("{0:00}", yBaseMonth) & "') THEN LPAD(TO_CHAR(TO_NUMBER(SUBSTRB(" & outputColumn & ", 1, " & yearBase & "), '9999') - 1, 'FM9999'), " & yearBase & ", '0') " & _
                                                   "WHEN (LENGTHB(" & outputColumn & ") >= " & lengthBase & ") AND (SUBSTRB(" & outputColumn & ", " & sectionBase & ", 2) BETWEEN '" & String.Format("{0:00}", yBaseMonth + 1) & "' AND '12') THEN SUBSTRB(" & outputColumn & ", 1, " & yearBase & ") " & _
                                                   "ELSE " & outputColumn & " " & _
                                                   "END)"
                                End If
                            End If

                            ' Only a built expression is added. This leaves out non-text columns
                            ' with a date-text user type.
                            If groupByValue <> "" Then
                                outputColumnList = outputColumnList & groupByValue & " " & """" & outputColumn & """"
                                groupByColumnDic.Add(outputColumn, groupByValue)
                                selectOutputColumn += 1
                            End If
                        ElseIf CStr(row.Cells(COLUMN_GROUP).Value) = clsDataGridViewGroupByComboBoxCell.ITEM_GROUP_HALF Then
                            ' The half and quarter groupings use the month after numAccountsMonth
                            ' as the first month of the fiscal year, wrapping 12 to 1. For
                            ' example, 3 gives 4, and 12 gives 1.
                            Dim yBaseMonth As Integer = CInt(Me.numAccountsMonth.Value) + 1

                            ' A base month of 13 can only come from numAccountsMonth 12, because
                            ' the range check above limits the month to 1 to 12.
                            If yBaseMonth > 12 Then
                                yBaseMonth -= 12
                            End If

                            Dim groupByValue As String = ""
                            If row.Cells(COLUMN_USER_TYPE).Value Is Nothing OrElse
                               CStr(row.Cells(COLUMN_USER_TYPE).Value) = "" Then
                                ' Example with base month 4: months 4 to 9 give year/1H, and
                                ' months 10 to 12 give year/2H. The range 1 to -3 is empty. Months
                                ' -2 to 3 cover January to March, which give the previous year
                                ' with /2H, so 15 Feb 2021 groups as 2020/2H. With base month 10,
                                ' months 1 to 3 give the previous year /1H, and months 4 to 9 give
                                ' the previous year /2H.
                                groupByValue = "(CASE " & _
                                               "WHEN " & outputColumn & " Is NULL THEN NULL " & _
                                               "WHEN EXTRACT(MONTH FROM " & outputColumn & ") BETWEEN " & CStr(yBaseMonth) & " AND " & CStr(yBaseMonth + 5) & " THEN CONCAT(TO_CHAR(EXTRACT(YEAR FROM " & outputColumn & "), '9999'), '/1H') " & _
                                               "WHEN EXTRACT(MONTH FROM " & outputColumn & ") BETWEEN " & CStr(yBaseMonth + 6) & " AND 12 THEN CONCAT(TO_CHAR(EXTRACT(YEAR FROM " & outputColumn & "), '9999'), '/2H') " & _
                                               "WHEN EXTRACT(MONTH FROM " & outputColumn & ") BETWEEN 1 AND " & CStr(yBaseMonth - 7) & " THEN CONCAT(TO_CHAR(EXTRACT(YEAR FROM " & outputColumn & ") - 1, '9999'), '/1H') " & _
                                               "WHEN EXTRACT(MONTH FROM " & outputColumn & ") BETWEEN " & CStr(yBaseMonth - 6) & " AND " & CStr(yBaseMonth - 1) & " THEN CONCAT(TO_CHAR(EXTRACT(YEAR FROM " & outputColumn & ") - 1, '9999'), '/2H') " & _
                                               "ELSE NULL " & _
                                               "END)"
                            ElseIf CStr(row.Cells(COLUMN_USER_TYPE).Value) = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD AndAlso _
                                   clsDataTypeJudge.isNumericToDate(Me.ColumnDictionary.Item(outputColumn)) = True Then
                                ' This is the same month arithmetic applied to the digit text of a
                                ' numeric yyyymmdd value. A negative bound formats as text such as
                                ' '-03'. Because '-03' sorts before '01', that BETWEEN range
                                ' matches no month. Short values and out-of-range months fall to
                                ' ELSE and are grouped by their full digit text.
                                groupByValue = "(CASE " & _
                                               "WHEN (LENGTHB(TO_CHAR(" & outputColumn & ", 'FM99999999')) >= 6) AND (SUBSTRB(TO_CHAR(" & outputColumn & ", 'FM99999999'), 5, 2) BETWEEN '" & String.Format("{0:00}", yBaseMonth) & "' AND '" & String.Format("{0:00}", yBaseMonth + 5) & "') THEN CONCAT(SUBSTRB(TO_CHAR(" & outputColumn & ", 'FM99999999'), 1, 4), '/1H') " & _
                                               "WHEN (LENGTHB(TO_CHAR(" & outputColumn & ", 'FM99999999')) >= 6) AND (SUBSTRB(TO_CHAR(" & outputColumn & ", 'FM99999999'), 5, 2) BETWEEN '" & String.Format("{0:00}", yBaseMonth + 6) & "' AND '12') THEN CONCAT(SUBSTRB(TO_CHAR(" & outputColumn & ", 'FM99999999'), 1, 4), '/2H') " & _
                                               "WHEN (LENGTHB(TO_CHAR(" & outputColumn & ", 'FM99999999')) >= 6) AND (SUBSTRB(TO_CHAR(" & outputColumn & ", 'FM99999999'), 5, 2) BETWEEN '01' AND '" & String.Format("{0:00}", yBaseMonth - 7) & "') THEN CONCAT(TO_CHAR(TO_NUMBER(SUBSTRB(TO_CHAR(" & outputColumn & ", 'FM99999999'), 1, 4), '9999') - 1, 'FM9999'), '/1H') " & _
                                               "WHEN (LENGTHB(TO_CHAR(" & outputColumn & ", 'FM99999999')) >= 6) AND (SUBSTRB(TO_CHAR(" & outputColumn & ", 'FM99999999'), 5, 2) BETWEEN '" & String.Format("{0:00}", yBaseMonth - 6) & "' AND '" & String.Format("{0:00}", yBaseMonth - 1) & "') THEN CONCAT(TO_CHAR(TO_NUMBER(SUBSTRB(TO_CHAR(" & outputColumn & ", 'FM99999999'), 1, 4), '9999') - 1, 'FM9999'), '/2H') " & _
                                               "ELSE TO_CHAR(" & outputColumn & ", 'FM99999999') " & _
                                               "END)"
                            ElseIf CStr(row.Cells(COLUMN_USER_TYPE).Value) = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD OrElse _
                                   CStr(row.Cells(COLUMN_USER_TYPE).Value) = clsDataGridViewUserDateComboBoxCell.ITEM_YYYY_MM_DD OrElse _
                                   CStr(row.Cells(COLUMN_USER_TYPE).Value) = clsDataGridViewUserDateComboBoxCell.ITEM_YYMMDD OrElse _
                                   CStr(row.Cells(COLUMN_USER_TYPE).Value) = clsDataGridViewUserDateComboBoxCell.ITEM_YY_MM_DD Then
                                ' As with fiscal year, only text columns receive a half-year
                                ' expression, and the three position variables are set per format.
                                If clsDataTypeJudge.isTextToDate(Me.ColumnDictionary.Item(outputColumn)) = True Then
                                    Dim lengthBase As String = "6"
                                    Dim sectionBase As String = "5"
                                    Dim yearBase As String = "4"

                                    If CStr(row.Cells(COLUMN_USER_TYPE).Value) = clsDataGridViewUserDateComboBoxCell.ITEM_YYYY_MM_DD Then
                                        lengthBase = "7"
                                        sectionBase = "6"
                                        yearBase = "4"
                                    ElseIf CStr(row.Cells(COLUMN_USER_TYPE).Value) = clsDataGridViewUserDateComboBoxCell.ITEM_YYMMDD Then
                                        lengthBase = "4"
                                        sectionBase = "3"
                                        yearBase = "2"
                                    ElseIf CStr(row.Cells(COLUMN_USER_TYPE).Value) = clsDataGridViewUserDateComboBoxCell.ITEM_YY_MM_DD Then
                                        lengthBase = "5"
                                        sectionBase = "4"
                                        yearBase = "2"
                                    End If

                                    ' The current-year clauses come first and keep the year bytes
                                    ' unchanged. In the previous-year clauses, a '00' year is
                                    ' tested before the general subtraction, so it wraps to
                                    ' '99/1H' or '99/2H' rather than becoming '-1'. Otherwise the
                                    ' year is reduced by 1 and left-padded to yearBase digits; for
                                    ' example, with base month 4, '050215' gives '04/2H'.
                                    groupByValue = "(CASE " & _
                                                   "WHEN (LENGTHB(" & outputColumn & ") >= " & lengthBase & ") AND " & _
                                                        "(SUBSTRB(" & outputColumn & ", " & sectionBase & ", 2) BETWEEN '" & String.Format("{0:00}", yBaseMonth) & "' AND '" & String.Format("{0:00}", yBaseMonth + 5) & "') " & _
                                                        "THEN CONCAT(SUBSTRB(" & outputColumn & ", 1, " & yearBase & "), '/1H') " & _
                                                   "WHEN (LENGTHB(" & outputColumn & ") >= " & lengthBase & ") AND " & _
                                                        "(SUBSTRB(" & outputColumn & ", " & sectionBase & ", 2) BETWEEN '" & String.Format("{0:00}", yBaseMonth + 6) & "' AND '12') " & _
                                                        "THEN CONCAT(SUBSTRB(" & outputColumn & ", 1, " & yearBase & "), '/2H') " & _
                                                   "WHEN (LENGTHB(" & outputColumn & ") >= " & lengthBase & ") AND " & _
                                                        "(SUBSTRB(" & outputColumn & ", 1, " & yearBase & ") = '00') AND " & _
                                                        "(SUBSTRB(" & outputColumn & ", " & sectionBase & ", 2) BETWEEN '01' AND '" & String.Format("{0:00}", yBaseMonth - 7) & "') " & _
                                                        "THEN '99/1H' " & _
                                                   "WHEN (LENGTHB(" & outputColumn & ") >= " & lengthBase & ") AND " & _
                                                        "(SUBSTRB(" & outputColumn & ", 1, " & yearBase & ") = '00') AND " & _
                                                        "(SUBSTRB(" & outputColumn & ", " & sectionBase & ", 2) BETWEEN '" & String.Format("{0:00}", yBaseMonth - 6) & "' AND '" & String.Format("{0:00}", yBaseMonth - 1) & "') " & _
                                                        "THEN '99/2H' " & _
                                                   "WHEN (LENGTHB(" & outputColumn & ") >= " & lengthBase & ") AND " & _
                                                        "(SUBSTRB(" & outputColumn & ", " & sectionBase & ", 2) BETWEEN '01' AND '" & String.Format("{0:00}", yBaseMonth - 7) & "') " & _
                                                        "THEN CONCAT(LPAD(TO_CHAR(TO_NUMBER(SUBSTRB(" & outputColumn & ", 1, " & yearBase & "), '9999') - 1, 'FM9999'), " & yearBase & ", '0'), '/1H') " & _
                                                   "WHEN (LENGTHB(" & outputColumn & ") >= " & lengthBase & ") AND " & _
                                                        "(SUBSTRB(" & outputColumn & ", " & sectionBase & ", 2) BETWEEN '" & String.Format("{0:00}", yBaseMonth - 6) & "' AND '" & String.Format("{0:00}", yBaseMonth - 1) & "') " & _
                                                        "THEN CONCAT(LPAD(TO_CHAR(TO_NUMBER(SUBSTRB(" & outputColumn & ", 1, " & yearBase & "), '9999') - 1, 'FM9999'), " & yearBase & ", '0'), '/2H') " & _
                                                   "ELSE " & outputColumn & " " & _
                                                   "END)"
                                End If
                            End If

                            ' A column with no built expression is left out of the select list,
                            ' the grouping and the count.
                            If groupByValue <> "" Then
                                outputColumnList = outputColumnList & groupByValue & " " & """" & outputColumn & """"
                                groupByColumnDic.Add(outputColumn, groupByValue)
                                selectOutputColumn += 1
                            End If
                        ElseIf CStr(row.Cells(COLUMN_GROUP).Value) = clsDataGridViewGroupByComboBoxCell.ITEM_GROUP_QUARTER Then
                            ' The quarter base month is the month after numAccountsMonth, wrapping
                            ' 13 to 1. It is the first month of quarter 1.
                            Dim yBaseMonth As Integer = CInt(Me.numAccountsMonth.Value) + 1

                            If yBaseMonth > 12 Then
                                yBaseMonth -= 12
                            End If

                            Dim groupByValue As String = ""
                            If row.Cells(COLUMN_USER_TYPE).Value Is Nothing OrElse
                               CStr(row.Cells(COLUMN_USER_TYPE).Value) = "" Then
                                ' Example with base month 4: quarter 1 covers months 4 to 6,
                                ' quarter 2 covers 7 to 9 and quarter 3 covers 10 to 12 of the
                                ' same year. Months 1 to 3 match the last previous-year range and
                                ' give year-1/4Q. With base month 1, the four same-year ranges
                                ' cover the whole calendar, and every previous-year bound is
                                ' negative, so those ranges match nothing.
                                groupByValue = "(CASE " & _
                                               "WHEN " & outputColumn & " Is NULL THEN NULL " & _
                                               "WHEN EXTRACT(MONTH FROM " & outputColumn & ") BETWEEN " & CStr(yBaseMonth) & " AND " & CStr(yBaseMonth + 2) & " THEN CONCAT(TO_CHAR(EXTRACT(YEAR FROM " & outputColumn & "), '9999'), '/1Q') " & _
                                               "WHEN EXTRACT(MONTH FROM " & outputColumn & ") BETWEEN " & CStr(yBaseMonth + 3) & " AND " & CStr(yBaseMonth + 5) & " THEN CONCAT(TO_CHAR(EXTRACT(YEAR FROM " & outputColumn & "), '9999'), '/2Q') " & _
                                               "WHEN EXTRACT(MONTH FROM " & outputColumn & ") BETWEEN " & CStr(yBaseMonth + 6) & " AND " & CStr(yBaseMonth + 8) & " THEN CONCAT(TO_CHAR(EXTRACT(YEAR FROM " & outputColumn & "), '9999'), '/3Q') " & _
                                               "WHEN EXTRACT(MONTH FROM " & outputColumn & ") BETWEEN " & CStr(yBaseMonth + 9) & " AND 12 THEN CONCAT(TO_CHAR(EXTRACT(YEAR FROM " & outputColumn & "), '9999'), '/4Q') " & _
                                               "WHEN EXTRACT(MONTH FROM " & outputColumn & ") BETWEEN " & CStr(yBaseMonth - 12) & " AND " & CStr(yBaseMonth - 10) & " THEN CONCAT(TO_CHAR(EXTRACT(YEAR FROM " & outputColumn & ") - 1, '9999'), '/1Q') " & _
                                               "WHEN EXTRACT(MONTH FROM " & outputColumn & ") BETWEEN " & CStr(yBaseMonth - 9) & " AND " & CStr(yBaseMonth - 7) & " THEN CONCAT(TO_CHAR(EXTRACT(YEAR FROM " & outputColumn & ") - 1, '9999'), '/2Q') " & _
                                               "WHEN EXTRACT(MONTH FROM " & outputColumn & ") BETWEEN " & CStr(yBaseMonth - 6) & " AND " & CStr(yBaseMonth - 4) & " THEN CONCAT(TO_CHAR(EXTRACT(YEAR FROM " & outputColumn & ") - 1, '9999'), '/3Q') " & _
                                               "WHEN EXTRACT(MONTH FROM " & outputColumn & ") BETWEEN " & CStr(yBaseMonth - 3) & " AND " & CStr(yBaseMonth - 1) & " THEN CONCAT(TO_CHAR(EXTRACT(YEAR FROM " & outputColumn & ") - 1, '9999'), '/4Q') " & _
                                               "ELSE NULL " & _
                                               "END)"
                            ElseIf CStr(row.Cells(COLUMN_USER_TYPE).Value) = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD AndAlso _
                                   clsDataTypeJudge.isNumericToDate(Me.ColumnDictionary.Item(outputColumn)) = True Then
                                ' The quarter ranges are those of the date-column case, compared
                                ' as two-digit text taken from the numeric value. Negative bounds
                                ' become text such as '-08' and match nothing. Values shorter than
                                ' 6 digits, or with months outside 01 to 12, group by their full
                                ' digit text.
                                groupByValue = "(CASE " & _
                                               "WHEN (LENGTHB(TO_CHAR(" & outputColumn & ", 'FM99999999')) >= 6) AND (SUBSTRB(TO_CHAR(" & outputColumn & ", 'FM99999999'), 5, 2) BETWEEN '" & String.Format("{0:00}", yBaseMonth) & "' AND '" & String.Format("{0:00}", yBaseMonth + 2) & "') THEN CONCAT(SUBSTRB(TO_CHAR(" & outputColumn & ", 'FM99999999'), 1, 4), '/1Q') " & _
                                               "WHEN (LENGTHB(TO_CHAR(" & outputColumn & ", 'FM99999999')) >= 6) AND (SUBSTRB(TO_CHAR(" & outputColumn & ", 'FM99999999'), 5, 2) BETWEEN '" & String.Format("{0:00}", yBaseMonth + 3) & "' AND '" & String.Format("{0:00}", yBaseMonth + 5) & "') THEN CONCAT(SUBSTRB(TO_CHAR(" & outputColumn & ", 'FM99999999'), 1, 4), '/2Q') " & _
                                               "WHEN (LENGTHB(TO_CHAR(" & outputColumn & ", 'FM99999999')) >= 6) AND (SUBSTRB(TO_CHAR(" & outputColumn & ", 'FM99999999'), 5, 2) BETWEEN '" & String.Format("{0:00}", yBaseMonth + 6) & "' AND '" & String.Format("{0:00}", yBaseMonth + 8) & "') THEN CONCAT(SUBSTRB(TO_CHAR(" & outputColumn & ", 'FM99999999'), 1, 4), '/3Q') " & _
                                               "WHEN (LENGTHB(TO_CHAR(" & outputColumn & ", 'FM99999999')) >= 6) AND (SUBSTRB(TO_CHAR(" & outputColumn & ", 'FM99999999'), 5, 2) BETWEEN '" & String.Format("{0:00}", yBaseMonth + 9) & "' AND '12') THEN CONCAT(SUBSTRB(TO_CHAR(" & outputColumn & ", 'FM99999999'), 1, 4), '/4Q') " & _
                                               "WHEN (LENGTHB(TO_CHAR(" & outputColumn & ", 'FM99999999')) >= 6) AND (SUBSTRB(TO_CHAR(" & outputColumn & ", 'FM99999999'), 5, 2) BETWEEN '" & String.Format("{0:00}", yBaseMonth - 12) & "' AND '" & String.Format("{0:00}", yBaseMonth - 10) & "') THEN CONCAT(TO_CHAR(TO_NUMBER(SUBSTRB(TO_CHAR(" & outputColumn & ", 'FM99999999'), 1, 4), '9999') - 1, 'FM9999'), '/1Q') " & _
                                               "WHEN (LENGTHB(TO_CHAR(" & outputColumn & ", 'FM99999999')) >= 6) AND (SUBSTRB(TO_CHAR(" & outputColumn & ", 'FM99999999'), 5, 2) BETWEEN '" & String.Format("{0:00}", yBaseMonth - 9) & "' AND '" & String.Format("{0:00}", yBaseMonth - 7) & "') THEN CONCAT(TO_CHAR(TO_NUMBER(SUBSTRB(TO_CHAR(" & outputColumn & ", 'FM99999999'), 1, 4), '9999') - 1, 'FM9999'), '/2Q') " & _
                                               "WHEN (LENGTHB(TO_CHAR(" & outputColumn & ", 'FM99999999')) >= 6) AND (SUBSTRB(TO_CHAR(" & outputColumn & ", 'FM99999999'), 5, 2) BETWEEN '" & String.Format("{0:00}", yBaseMonth - 6) & "' AND '" & String.Format("{0:00}", yBaseMonth - 4) & "') THEN CONCAT(TO_CHAR(TO_NUMBER(SUBSTRB(TO_CHAR(" & outputColumn & ", 'FM99999999'), 1, 4), '9999') - 1, 'FM9999'), '/3Q') " & _
                                               "WHEN (LENGTHB(TO_CHAR(" & outputColumn & ", 'FM99999999')) >= 6) AND (SUBSTRB(TO_CHAR(" & outputColumn & ", 'FM99999999'), 5, 2) BETWEEN '" & String.Format("{0:00}", yBaseMonth - 3) & "' AND '" & String.Format("{0:00}", yBaseMonth - 1) & "') THEN CONCAT(TO_CHAR(TO_NUMBER(SUBSTRB(TO_CHAR(" & outputColumn & ", 'FM99999999'), 1, 4), '9999') - 1, 'FM9999'), '/4Q') " & _
                                               "ELSE TO_CHAR(" & outputColumn & ", 'FM99999999') " & _
                                               "END)"
                            ElseIf CStr(row.Cells(COLUMN_USER_TYPE).Value) = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD OrElse _
                                   CStr(row.Cells(COLUMN_USER_TYPE).Value) = clsDataGridViewUserDateComboBoxCell.ITEM_YYYY_MM_DD OrElse _
                                   CStr(row.Cells(COLUMN_USER_TYPE).Value) = clsDataGridViewUserDateComboBoxCell.ITEM_YYMMDD OrElse _
                                   CStr(row.Cells(COLUMN_USER_TYPE).Value) = clsDataGridViewUserDateComboBoxCell.ITEM_YY_MM_DD Then
                                ' Quarter grouping applies to text date columns only. Other column
                                ' types get no expression and are omitted.
                                If clsDataTypeJudge.isTextToDate(Me.ColumnDictionary.Item(outputColumn)) = True Then
                                    Dim lengthBase As String = "6"
                                    Dim sectionBase As String = "5"
                                    Dim yearBase As String = "4"

                                    If CStr(row.Cells(COLUMN_USER_TYPE).Value) = clsDataGridViewUserDateComboBoxCell.ITEM_YYYY_MM_DD Then
                                        lengthBase = "7"
                                        sectionBase = "6"
                                        yearBase = "4"
                                    ElseIf CStr(row.Cells(COLUMN_USER_TYPE).Value) = clsDataGridViewUserDateComboBoxCell.ITEM_YYMMDD Then
                                        lengthBase = "4"
                                        sectionBase = "3"
                                        yearBase = "2"
                                    ElseIf CStr(row.Cells(COLUMN_USER_TYPE).Value) = clsDataGridViewUserDateComboBoxCell.ITEM_YY_MM_DD Then
                                        lengthBase = "5"
                                        sectionBase = "4"
                                        yearBase = "2"
                                    End If

                                    ' The clause order matters. The same-year quarters come first
                                    ' and keep the year bytes. Next, the '00'-year clauses for
                                    ' earlier months return '99/1Q' to '99/4Q', and they must
                                    ' precede the general clauses that subtract 1 from the year.
                                    ' For example, with base month 4 and yy/mm/dd text, '05/02/15'
                                    ' gives '04/4Q', and '00/02/15' gives '99/4Q'.
                                    groupByValue = "(CASE " & _
                                                   "WHEN (LENGTHB(" & outputColumn & ") >= " & lengthBase & ") AND " & _
                                                        "(SUBSTRB(" & outputColumn & ", " & sectionBase & ", 2) BETWEEN '" & String.Format("{0:00}", yBaseMonth) & "' AND '" & String.Format("{0:00}", yBaseMonth + 2) & "') " & _
                                                        "THEN CONCAT(SUBSTRB(" & outputColumn & ", 1, " & yearBase & "), '/1Q') " & _
                                                   "WHEN (LENGTHB(" & outputColumn & ") >= " & lengthBase & ") AND " & _
                                                        "(SUBSTRB(" & outputColumn & ", " & sectionBase & ", 2) BETWEEN '" & String.Format("{0:00}", yBaseMonth + 3) & "' AND '" & String.Format("{0:00}", yBaseMonth + 5) & "') " & _
                                                        "THEN CONCAT(SUBSTRB(" & outputColumn & ", 1, " & yearBase & "), '/2Q') " & _
                                                   "WHEN (LENGTHB(" & outputColumn & ") >= " & lengthBase & ") AND " & _
                                                        "(SUBSTRB(" & outputColumn & ", " & sectionBase & ", 2) BETWEEN '" & String.Format("{0:00}", yBaseMonth + 6) & "' AND '" & String.Format("{0:00}", yBaseMonth + 8) & "') " & _
                                                        "THEN CONCAT(SUBSTRB(" & outputColumn & ", 1, " & yearBase & "), '/3Q') " & _
                                                   "WHEN (LENGTHB(" & outputColumn & ") >= " & lengthBase & ") AND " & _
                                                        "(SUBSTRB(" & outputColumn & ", " & sectionBase & ", 2) BETWEEN '" & String.Format("{0:00}", yBaseMonth + 9) & "' AND '12') " & _
                                                        "THEN CONCAT(SUBSTRB(" & outputColumn & ", 1, " & yearBase & "), '/4Q') " & _
                                                   "WHEN (LENGTHB(" & outputColumn & ") >= " & lengthBase & ") AND " & _
                                                        "(SUBSTRB(" & outputColumn & ", 1, " & yearBase & ") = '00') AND " & _
                                                        "(SUBSTRB(" & outputColumn & ", " & sectionBase & ", 2) BETWEEN '" & String.Format("{0:00}", yBaseMonth - 12) & "' AND '" & String.Format("{0:00}", yBaseMonth - 10) & "') " & _
                                                        "THEN '99/1Q' " & _
                                                   "WHEN (LENGTHB(" & outputColumn & ") >= " & lengthBase & ") AND " & _
                                                        "(SUBSTRB(" & outputColumn & ", 1, " & yearBase & ") = '00') AND " & _
                                                        "(SUBSTRB(" & outputColumn & ", " & sectionBase & ", 2) BETWEEN '" & String.Format("{0:00}", yBaseMonth - 9) & "' AND '" & String.Format("{0:00}", yBaseMonth - 7) & "') " & _
                                                        "THEN '99/2Q' " & _
                                                   "WHEN (LENGTHB(" & outputColumn & ") >= " & lengthBase & ") AND " & _
                                                        "(SUBSTRB(" & outputColumn & ", 1, " & yearBase & ") = '00') AND " & _
                                                        "(SUBSTRB(" & outputColumn & ", " & sectionBase & ", 2) BETWEEN '" & String.Format("{0:00}", yBaseMonth - 6) & "' AND '" & String.Format("{0:00}", yBaseMonth - 4) & "') " & _
                                                        "THEN '99/3Q' " & _
                                                   "WHEN (LENGTHB(" & outputColumn & ") >= " & lengthBase & ") AND " & _
                                                        "(SUBSTRB(" & outputColumn & ", 1, " & yearBase & ") = '00') AND " & _
                                                        "(SUBSTRB(" & outputColumn & ", " & sectionBase & ", 2) BETWEEN '" & String.Format("{0:00}", yBaseMonth - 3) & "' AND '" & String.Format("{0:00}", yBaseMonth - 1) & "') " & _
                                                        "THEN '99/4Q' " & _
                                                   "WHEN (LENGTHB(" & outputColumn & ") >= " & lengthBase & ") AND " & _
                                                        "(SUBSTRB(" & outputColumn & ", " & sectionBase & ", 2) BETWEEN '" & String.Format("{0:00}", yBaseMonth - 12) & "' AND '" & String.Format("{0:00}", yBaseMonth - 10) & "') " & _
                                                        "THEN CONCAT(LPAD(TO_CHAR(TO_NUMBER(SUBSTRB(" & outputColumn & ", 1, " & yearBase & "), '9999') - 1, 'FM9999'), " & yearBase & ", '0'), '/1Q') " & _
                                                   "WHEN (LENGTHB(" & outputColumn & ") >= " & lengthBase & ") AND " & _
                                                        "(SUBSTRB(" & outputColumn & ", " & sectionBase & ", 2) BETWEEN '" & String.Format("{0:00}", yBaseMonth - 9) & "' AND '" & String.Format("{0:00}", yBaseMonth - 7) & "') " & _
                                                        "THEN CONCAT(LPAD(TO_CHAR(TO_NUMBER(SUBSTRB(" & outputColumn & ", 1, " & yearBase & "), '9999') - 1, 'FM9999'), " & yearBase & ", '0'), '/2Q') " & _
                                                   "WHEN (LENGTHB(" & outputColumn & ") >= " & lengthBase & ") AND " & _
                                                        "(SUBSTRB(" & outputColumn & ", " & sectionBase & ", 2) BETWEEN '" & String.Format("{0:00}", yBaseMonth - 6) & "' AND '" & String.Format("{0:00}", yBaseMonth - 4) & "') " & _
                                                        "THEN CONCAT(LPAD(TO_CHAR(TO_NUMBER(SUBSTRB(" & outputColumn & ", 1, " & yearBase & "), '9999') - 1, 'FM9999'), " & yearBase & ", '0'), '/3Q') " & _
                                                   "WHEN (LENGTHB(" & outputColumn & ") >= " & lengthBase & ") AND " & _
                                                        "(SUBSTRB(" & outputColumn & ", " & sectionBase & ", 2) BETWEEN '" & String.Format("{0:00}", yBaseMonth - 3) & "' AND '" & String.Format("{0:00}", yBaseMonth - 1) & "') " & _
                                                        "THEN CONCAT(LPAD(TO_CHAR(TO_NUMBER(SUBSTRB(" & outputColumn & ", 1, " & yearBase & "), '9999') - 1, 'FM9999'), " & yearBase & ", '0'), '/4Q') " & _
                                                   "ELSE " & outputColumn & " " & _
                                                   "END)"
                                End If
                            End If

                            ' A quarter expression is added only when it was built, matching the
                            ' other groupings.
                            If groupByValue <> "" Then
                                outputColumnList = outputColumnList & groupByValue & " " & """" & outputColumn & """"
                                groupByColumnDic.Add(outputColumn, groupByValue)
                                selectOutputColumn += 1
                            End If
                        ElseIf CStr(row.Cells(COLUMN_GROUP).Value) = clsDataGridViewGroupByComboBoxCell.ITEM_GROUP_TOP Then
                            ' For the leading-characters grouping, the number of bytes to keep
                            ' comes from the row's COLUMN_LEN cell.
                            Dim topNumber As Integer = 0

                            Try
                                ' Cells(COLUMN_LEN) holds the number of leading characters. A value that
                                ' cannot be converted counts as 0.
                                topNumber = CInt(row.Cells(COLUMN_LEN).Value)
                            Catch ex As Exception
                                topNumber = 0
                            End Try

                            ' Zero, negative, empty or unconvertible lengths stop the whole query.
                            ' The grid is scrolled to this row, and the length cell is selected so
                            ' the user can enter a value.
                            If topNumber < 1 Then
                                MsgBox(My.Resources.Message.GROUPBY_LENGTH_NOT_SET, MsgBoxStyle.Information, My.Resources.FormParts.FORM_LIST_CAPTION)
                                With Me.grdColumn
                                    .Focus()
                                    ' FirstDisplayedCell scrolls the grid so the offending row is
                                    ' visible before its length cell becomes current.
                                    .FirstDisplayedCell = row.Cells(COLUMN_CHECK)
                                    .ClearSelection()
                                    row.Cells(COLUMN_LEN).Selected = True
                                    .CurrentCell = row.Cells(COLUMN_LEN)
                                End With
                                ' Returns Nothing, so no query runs with an invalid length.
                                Exit Function
                            Else
                                Dim groupByValue As String = ""
                                ' Whether to convert with TO_CHAR depends on
                                ' clsDataTypeJudge.isGroupByNumeric for the column's type and user
                                ' type.
                                If clsDataTypeJudge.isGroupByNumeric(Me.ColumnDictionary.Item(outputColumn), CStr(row.Cells(COLUMN_USER_TYPE).Value)) Then
                                    ' A numeric column is turned into text before cutting. For
                                    ' example, with length 3, the value 123456 gives '123'.
                                    groupByValue = "SUBSTRB(TO_CHAR(" & outputColumn & "), 1, " & topNumber & ")"
                                Else
                                    ' Text columns are cut directly. For example, with length 2,
                                    ' 'ABCDEF' gives 'AB'.
                                    groupByValue = "SUBSTRB(" & outputColumn & ", 1, " & topNumber & ")"
                                End If

                                ' The cut expression is aliased back to the column name and also
                                ' stored as the GROUP BY expression, so rows sharing the same
                                ' leading bytes are grouped together.
                                outputColumnList = outputColumnList & groupByValue & " " & """" & outputColumn & """"
                                groupByColumnDic.Add(outputColumn, groupByValue)
                                selectOutputColumn += 1
                            End If
                        Else
                            ' A row with any other group value, including none, is output
                            ' ungrouped and not counted. A column whose type in ColumnDictionary
                            ' contains INTERVAL is passed through TO_CHAR with its name as alias,
                            ' and every other column is selected by name alone.
                            If Me.ColumnDictionary.Item(outputColumn).Contains("INTERVAL") Then
                                outputColumnList = outputColumnList & "TO_CHAR(" & outputColumn & ") " & """" & outputColumn & """"
                            Else
                                outputColumnList = outputColumnList & outputColumn
                            End If
                        End If
                        ' Leaving the row loop after the first name match means later grid rows
                        ' with the same name are ignored.
                        Exit For
                    End If 'CStr(row.Cells(COLUMN_NAME).Value) = outputColumn
                Next 'row As DataGridViewRow In grdColumn.Rows
            Next 'outputColumn As String In argOutputColumnNameList

            ' The list is empty only when nothing was appended for any requested column. That
            ' happens, for example, when the list is empty, no grid row matched, or every match
            ' produced no expression.
            If outputColumnList = "" Then
                MsgBox(My.Resources.Message.OUTPUT_COLUMN_NOT_SET, MsgBoxStyle.Information, My.Resources.FormParts.FORM_LIST_CAPTION)
                Exit Function
            End If

            ' When any column is grouped or aggregated, a checked row with an empty group setting
            ' would be a plain, ungrouped column beside aggregates. That is refused before any
            ' query is built.
            If selectOutputColumn > 0 Then
                'checkboxがチェックされているカラムのグルーピング設定がなしの場合にメッセージを表示する
                For Each row As DataGridViewRow In grdColumn.Rows

                    ' CStr of an unset cell value gives an empty string, so a never-chosen group
                    ' cell also triggers the message.
                    If row.Cells(COLUMN_CHECK).Value = True AndAlso
                       CStr(row.Cells(COLUMN_GROUP).Value) = "" Then
                        MsgBox(My.Resources.Message.GROUPBY_NOT_SET, MsgBoxStyle.Information, My.Resources.FormParts.FORM_LIST_CAPTION)
                        With Me.grdColumn
                            .Focus()
                            .FirstDisplayedCell = row.Cells(COLUMN_CHECK)
                            .ClearSelection()
                            ' The group cell of the first offending checked row is selected, so
                            ' the user lands on the setting to fill in.
                            row.Cells(COLUMN_GROUP).Selected = True
                            .CurrentCell = row.Cells(COLUMN_GROUP)
                        End With
                        Exit Function
                    End If
                Next 'row As DataGridViewRow In grdColumn.Rows
            End If

            '条件をチェックする
            For Each row As DataGridViewRow In grdCondition.Rows

                ' Each checked grdCondition row adds one parenthesised condition. The AND/OR radio
                ' button joins them, and one choice applies to all of them.
                If row.Cells(CONDITION_COLUMN_CHECK).Value = True Then
                    If conditionColumnList <> "" Then
                        ' With three checked conditions and OR selected, this gives (c1) OR (c2)
                        ' OR (c3).
                        If Me.rdoConditionAND.Checked = True Then
                            conditionColumnList = conditionColumnList & " AND "
                        Else
                            conditionColumnList = conditionColumnList & " OR "
                        End If
                    End If
                    ' The displayed condition text is the key into glbConditionDictionary, whose
                    ' value is the SQL condition. A missing key throws KeyNotFoundException, which
                    ' is rethrown below.
                    conditionColumnList = conditionColumnList & "(" & Me.glbConditionDictionary(CStr(row.Cells(CONDITION_COLUMN_STR).Value)) & ")"
                End If
            Next 'row As DataGridViewRow In grdCondition.Rows

            ' Narrowing is applied only when the grid has columns and more than one row.
            If Me.grdNarrowData.Columns.Count > 0 AndAlso
               Me.grdNarrowData.Rows.Count > 1 Then
                Dim narrowConditionColumnList As New Text.StringBuilder
                ' The loop stops one row short of Rows.Count, so the grid's last row never
                ' contributes a condition.
                For rowCount As Integer = 0 To Me.grdNarrowData.Rows.Count - 2
                    Dim rowData As New List(Of String)
                    ' The flag stays True while every cell in the row is empty, so an entirely
                    ' blank row adds no condition.
                    Dim conditionFlag As Boolean = True

                    For colCount As Integer = 0 To Me.grdNarrowData.Columns.Count - 1
                        ' A cell with no value counts as an empty string. It still occupies its
                        ' position in rowData, so indexes match the column numbers used below.
                        If Me.grdNarrowData.Rows(rowCount).Cells(colCount).Value Is Nothing Then
                            rowData.Add("")
                        Else
                            Dim narrowVal As String = CStr(Me.grdNarrowData.Rows(rowCount).Cells(colCount).Value)

                            'シングルコーテーションおよびダブルコーテーションが含まれている場合
                            '記入日：2011/02/08(火)
                            If narrowVal.Contains("'") OrElse
                               narrowVal.Contains("""") Then
                                ' A quote character in any narrowing value stops the query. The
                                ' grid is scrolled to the cell that has it and that cell is
                                ' selected.
                                MsgBox(My.Resources.Message.ILLEGAL_SEARCH_CONDITION_CHAR, MsgBoxStyle.Information, My.Resources.FormParts.FORM_LIST_CAPTION)
                                With Me.grdNarrowData
                                    .ClearSelection()
                                    .Rows(rowCount).Cells(colCount).Selected = True
                                    .CurrentCell = .Rows(rowCount).Cells(colCount)
                                    .FirstDisplayedCell = .Rows(rowCount).Cells(colCount)
                                    .Focus()
                                End With
                                Exit Function
                            End If

                            rowData.Add(narrowVal)
                            ' Any non-empty cell makes the row count as a condition row.
                            If narrowVal <> "" Then
                                conditionFlag = False
                            End If
                        End If
                    Next 'colCount As Integer = 0 To Me.grdNarrowData.Columns.Count - 1

                    ' In a condition row, every column takes part. Empty cells become IS NULL or
                    ' empty-string tests, not wildcards.
                    If conditionFlag = False Then
                        Dim narrowCondition As String = ""

                        ' Within a row, the per-column tests are joined with AND.
                        For colCount As Integer = 0 To Me.grdNarrowData.Columns.Count - 1
                            If narrowCondition <> "" Then
                                narrowCondition = narrowCondition & " AND "
                            End If

                            ' The column header text is used both as the SQL column name and as
                            ' the key into ColumnDictionary.
                            Dim columnName As String = Me.grdNarrowData.Columns(colCount).HeaderText

                            ' For text columns with chkTrim checked, trailing blanks in the stored
                            ' data and surrounding blanks in the entered value are both ignored.
                            If clsDataTypeJudge.isSearchItemText(Me.ColumnDictionary.Item(columnName), "") = True AndAlso
                               Me.chkTrim.Checked = True Then
                                If rowData(colCount).Trim = "" Then
                                    ' A blank entry matches a column that is empty after RTrim or
                                    ' null. For example, NAME gives ((RTrim(NAME) = '') OR (NAME
                                    ' Is NULL)).
                                    narrowCondition = narrowCondition & "((RTrim(" & columnName & ") = '') OR (" & columnName & " Is NULL))"
                                Else
                                    ' For example, the entry ' ABC ' becomes (RTrim(NAME) =
                                    ' 'ABC').
                                    narrowCondition = narrowCondition & "(RTrim(" & columnName & ") = '" & rowData(colCount).Trim & "')"
                                End If
                            ElseIf clsDataTypeJudge.isSearchItemText(Me.ColumnDictionary.Item(columnName), "") = True Then
                                If rowData(colCount) = "" Then
                                    ' Without trimming, an empty text entry matches empty strings
                                    ' or nulls.
                                    narrowCondition = narrowCondition & "((" & columnName & " = '') OR (" & columnName & " Is NULL))"
                                Else
                                    ' The value is compared exactly as typed, including spaces,
                                    ' inside single quotes.
                                    narrowCondition = narrowCondition & "(" & columnName & " = '" & rowData(colCount) & "')"
                                End If
                            ElseIf rowData(colCount) = "" Then
                                ' An empty entry for a non-text column matches only nulls.
                                narrowCondition = narrowCondition & "(" & columnName & " Is NULL)"
                            Else
                                '数値として解釈できない値は条件に使用しない
                                If Not Regex.IsMatch(rowData(colCount), "^ *[+-]?([0-9]+(\.[0-9]*)?|\.[0-9]+)([eE][+-]?[0-9]+)? *$") Then
                                    ' The pattern accepts signed decimals and exponents with
                                    ' optional surrounding spaces, for example '12', ' -3.5 ',
                                    ' '.5' and '1e3'. Values such as '1,000' or 'abc' stop the
                                    ' query and select the cell.
                                    MsgBox(My.Resources.Message.ILLEGAL_SEARCH_CONDITION_CHAR, MsgBoxStyle.Information, My.Resources.FormParts.FORM_LIST_CAPTION)
                                    With Me.grdNarrowData
                                        .ClearSelection()
                                        .Rows(rowCount).Cells(colCount).Selected = True
                                        .CurrentCell = .Rows(rowCount).Cells(colCount)
                                        .FirstDisplayedCell = .Rows(rowCount).Cells(colCount)
                                        .Focus()
                                    End With
                                    Exit Function
                                End If
                                ' Numeric values go into the SQL unquoted and exactly as entered.
                                ' For example, a PRICE column with '12' gives (PRICE = 12).
                                narrowCondition = narrowCondition & "(" & columnName & " = " & rowData(colCount) & ")"
                            End If
                        Next 'colCount As Integer = 0 To Me.grdNarrowData.Columns.Count - 1

                        If narrowCondition <> "" Then
                            ' The row's AND chain is parenthesised so that the OR placed between
                            ' rows cannot bind into it.
                            narrowCondition = "(" & narrowCondition & ")"
                        End If

                        ' Condition rows are joined with OR. For example, two rows give ((A = 'x')
                        ' AND (B Is NULL)) OR ((A = 'y') AND (B = 2)).
                        If narrowConditionColumnList.Length > 0 Then
                            narrowConditionColumnList.Append(" OR ")
                        End If
                        narrowConditionColumnList.Append(narrowCondition)
                    End If 'conditionFlag = False
                Next 'rowCount As Integer = 0 To Me.grdNarrowData.Rows.Count - 2

                If narrowConditionColumnList.Length > 0 Then
                    If conditionColumnList <> "" Then
                        ' When both sources exist, the checked conditions are parenthesised and
                        ' combined with AND. For example, (c1 OR c2) becomes ((c1 OR c2)) AND
                        ' (narrow rows).
                        conditionColumnList = "(" & conditionColumnList & ") AND "
                    End If
                    ' With no checked conditions, the WHERE text is just the parenthesised
                    ' narrowing rows.
                    conditionColumnList = conditionColumnList & "(" & narrowConditionColumnList.ToString & ")"
                End If
            End If 'grdNarrowData.Columns.Count > 0 AndAlso grdNarrowData.Rows.Count > 1

            'グルーピング列の設定
            For Each column As String In groupByColumnDic.Values

                ' The GROUP BY list repeats the stored expressions, not the aliases, in the
                ' dictionary's enumeration order.
                If groupByColumnList <> "" Then
                    groupByColumnList = groupByColumnList & ", "
                End If
                ' Aggregated columns contributed no entry, so an aggregate-only query gets an
                ' empty GROUP BY text.
                groupByColumnList = groupByColumnList & column
            Next 'column As String In groupByColumnDic.Values

            '第1ソートキー
            If Me.cmbSortColumn1.SelectedIndex > 0 Then
                '2011/10/11 保留(rev.4) add start
                If groupByColumnDic.Count > 0 AndAlso _
                   groupByColumnDic.ContainsKey(Me.cmbSortColumn1.Text) = False Then
                    ' In a grouped query, a sort key must be one of the grouped columns. Without
                    ' any grouping, any column may be chosen.
                    MsgBox(My.Resources.Message.SORT1_NOT_GROUPBY, MsgBoxStyle.Information, My.Resources.FormParts.FORM_LIST_CAPTION)
                    Me.cmbSortColumn1.Focus()
                    Exit Function
                End If
                '2011/10/11 保留(rev.4) add end

                'Rev.7 Mod start 2011/10/12
                If groupByColumnDic.ContainsKey(Me.cmbSortColumn1.Text) = True Then
                    ' A grouped column is sorted by its grouping expression, so the order follows
                    ' the grouped value. For example, a YYYY-grouped date sorts by its TO_CHAR
                    ' year text.
                    sortColumnList = sortColumnList & groupByColumnDic.Item(Me.cmbSortColumn1.Text)
                Else
                    ' Without grouping, the sort key is the column name shown in the combo box.
                    sortColumnList = sortColumnList & Me.cmbSortColumn1.Text
                End If
                'Rev.7 Mod end 2011/10/12

                '2011/10/11 保留(rev.4) add start
                If Me.cmbSortDirection1.Text _
                   = My.Resources.FormParts.COMBO_SORT_DIRECTION_DESC Then
                    ' DESC is appended only when the matching direction box shows the descending
                    ' text, so the sort is otherwise ascending.
                    sortColumnList = sortColumnList & " DESC"
                End If
                '2011/10/11 保留(rev.4) add end
            End If

            '第2ソートキー
            If Me.cmbSortColumn2.SelectedIndex > 0 Then
                ' The second key may not repeat the first. The comparison uses the displayed text,
                ' even when no first key is selected.
                If Me.cmbSortColumn1.Text = Me.cmbSortColumn2.Text Then
                    MsgBox(My.Resources.Message.SORT12_IS_SAME, MsgBoxStyle.Information, My.Resources.FormParts.FORM_LIST_CAPTION)
                    Me.cmbSortColumn2.Focus()
                    Exit Function
                End If

                '2011/10/11 保留(rev.4) add start
                If groupByColumnDic.Count > 0 AndAlso _
                   groupByColumnDic.ContainsKey(Me.cmbSortColumn2.Text) = False Then
                    ' The same grouped-column rule as for the first key applies to the second key.
                    MsgBox(My.Resources.Message.SORT2_NOT_GROUPBY, MsgBoxStyle.Information, My.Resources.FormParts.FORM_LIST_CAPTION)
                    Me.cmbSortColumn2.Focus()
                    Exit Function
                End If
                '2011/10/11 保留(rev.4) add end

                'Rev.7 Mod start 2011/10/12
                If sortColumnList <> "" Then
                    ' A comma is added only when a first key exists, so a second key alone starts
                    ' the list.
                    sortColumnList = sortColumnList & ", "
                End If

                If groupByColumnDic.ContainsKey(Me.cmbSortColumn2.Text) = True Then
                    ' The grouping expression replaces the name, as for the first key.
                    sortColumnList = sortColumnList & groupByColumnDic.Item(Me.cmbSortColumn2.Text)
                Else
                    sortColumnList = sortColumnList & Me.cmbSortColumn2.Text
                End If
                'Rev.7 Mod end 2011/10/12

                '2011/10/11 保留(rev.4) add start
                If Me.cmbSortDirection2.Text _
                   = My.Resources.FormParts.COMBO_SORT_DIRECTION_DESC Then
                    ' The second key gets its own direction, independent of the first.
                    sortColumnList = sortColumnList & " DESC"
                End If
                '2011/10/11 保留(rev.4) add end
            End If

            '第3ソートキー
            If Me.cmbSortColumn3.SelectedIndex > 0 Then
                ' The third key is compared with both earlier keys so that no column appears twice
                ' in ORDER BY.
                If Me.cmbSortColumn1.Text = Me.cmbSortColumn3.Text Then
                    MsgBox(My.Resources.Message.SORT13_IS_SAME, MsgBoxStyle.Information, My.Resources.FormParts.FORM_LIST_CAPTION)
                    Me.cmbSortColumn3.Focus()
                    Exit Function
                End If

                ' This second duplicate test covers a third key that matches the second key.
                If Me.cmbSortColumn2.Text = Me.cmbSortColumn3.Text Then
                    MsgBox(My.Resources.Message.SORT23_IS_SAME, MsgBoxStyle.Information, My.Resources.FormParts.FORM_LIST_CAPTION)
                    Me.cmbSortColumn3.Focus()
                    Exit Function
                End If

                '2011/10/11 保留(rev.4) add start
                If groupByColumnDic.Count > 0 AndAlso _
                   groupByColumnDic.ContainsKey(Me.cmbSortColumn3.Text) = False Then
                    ' The grouped-column rule applies to the third key as well.
                    MsgBox(My.Resources.Message.SORT3_NOT_GROUPBY, MsgBoxStyle.Information, My.Resources.FormParts.FORM_LIST_CAPTION)
                    Me.cmbSortColumn3.Focus()
                    Exit Function
                End If
                '2011/10/11 保留(rev.4) add end

                'Rev.7 Mod start 2011/10/12
                If sortColumnList <> "" Then
                    ' The comma depends only on whether an earlier key was added, so a third key
                    ' alone needs no separator.
                    sortColumnList = sortColumnList & ", "
                End If

                If groupByColumnDic.ContainsKey(Me.cmbSortColumn3.Text) = True Then
                    ' A grouped column is sorted by its grouping expression, so the third key
                    ' follows the same rule as the first two.
                    sortColumnList = sortColumnList & groupByColumnDic.Item(Me.cmbSortColumn3.Text)
                Else
                    sortColumnList = sortColumnList & Me.cmbSortColumn3.Text
                End If
                'Rev.7 Mod end 2011/10/12

                '2011/10/11 保留(rev.4) add start
                If Me.cmbSortDirection3.Text _
                   = My.Resources.FormParts.COMBO_SORT_DIRECTION_DESC Then
                    ' The third key's direction is set from its own direction box.
                    sortColumnList = sortColumnList & " DESC"
                End If
                '2011/10/11 保留(rev.4) add end
            End If

            'rev.9 2011/10/14
            result = glbDB.getTableDataList(Me.ServerAddress, Me.ServerUser, Me.ServerPassword, Me.DatabaseName, Me.TableName, argGetCount, argOutputColumnNameList, outputColumnList, conditionColumnList, groupByColumnList, sortColumnList)
        Catch ex As Exception
            ' The exception is rethrown to the caller, so result is not returned when an error
            ' occurs.
            Throw ex
        End Try

        ' Reached only after the database call. It returns whatever glbDB.getTableDataList
        ' produced for the assembled select, where, group and order texts.
        Return result
    End Function

End Class
