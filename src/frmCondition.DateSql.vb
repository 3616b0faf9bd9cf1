' Builds one WHERE-clause fragment and a matching human-readable label for a date filter on a
' single column, reading everything except the column name from controls on this form. The checked
' radio button picks the operator, DatabaseKind picks Oracle syntax or bracketed T-SQL syntax, and
' txtUserType together with the clsDataTypeJudge tests on txtType picks how the stored value is
' cut down to a comparable string. Every comparison is made between strings of the same layout, so
' the picker text is reshaped (slashes removed, century dropped) to match the prefix taken from
' the column. Both results come back through ByRef arguments, and the label is always assigned
' before the SQL in each branch.
Option Strict On
Option Explicit On
Option Infer On

Partial Public Class frmCondition
    Inherits System.Windows.Forms.Form

#Region "Public & Private Methods"

#Region "SQL生成メソッド"

    ''' <summary>
    ''' 「日付」用のSQLを生成する
    ''' </summary>
    ''' <param name="argColumnName">カラム名称</param>
    ''' <param name="argLabel">生成したSQLに対応した日本語表記(Out)</param>
    ''' <param name="argCondition">生成したSQL(Out)</param>
    ''' <returns>処理結果</returns>
    ''' <remarks></remarks>
    Private Function getDateCondition(ByVal argColumnName As String _
                                      , ByRef argLabel As String _
                                      , ByRef argCondition As String _
                                      ) As Boolean

        ' Both outputs are cleared first, so if none of the radio buttons below is checked the
        ' method still completes and hands back an empty label and an empty condition.
        argLabel = ""
        argCondition = ""
        ' Set to True only after the whole If chain has run; because the Catch rethrows, the
        ' method returns True whenever it returns at all.
        Dim rc As Boolean = False

        ' Everything that can fail, such as Substring on a picker text shorter than two
        ' characters, happens inside this block.
        Try
            ' Range: both ends inclusive through BETWEEN. The label reads lower, MARK_LE, the
            ' bracketed column name, MARK_LE, upper, mirroring the SQL. Nothing here checks that
            ' the lower picker is not after the upper one; if it is, BETWEEN matches no rows.
            If (rdoDateRange.Checked) Then
                '範囲指定
                argLabel = (dtpRangeLower.Text _
                            & My.Resources.FormParts.MARK_LE _
                            & "[" & argColumnName & "]" _
                            & My.Resources.FormParts.MARK_LE _
                            & dtpRangeUpper.Text _
                            )
                ' Only the exact string "Oracle" selects the Oracle syntax with the column name
                ' inserted bare; every other value of DatabaseKind gets the T-SQL syntax with the
                ' column name in square brackets.
                If DatabaseKind = "Oracle" Then
                    ' ITEM_YYYYMMDD is tested twice in this chain: first with isNumericToDate for
                    ' a number column holding eight digits, later with isTextToDate for a
                    ' character column. ElseIf stops at the first match and the two cases need
                    ' different SQL, so the numeric test has to stay ahead of the text one.
                    If (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD _
                        AndAlso clsDataTypeJudge.isNumericToDate(txtType.Text) _
                        ) Then
                        ' TO_CHAR with the FM mask writes the number as plain digits without the
                        ' leading blank Oracle adds for the sign, and SUBSTRB keeps the first
                        ' eight bytes. The picker text loses its slashes, so YYYY/MM/DD becomes
                        ' YYYYMMDD and both sides compare as eight-digit strings, whose text order
                        ' matches their day order.
                        argCondition = ("SUBSTRB(TO_CHAR(" + argColumnName _
                                        + ", 'FM99999999'), 1, 8) BETWEEN '" + dtpRangeLower.Text.Replace("/", "") + "' AND '" _
                                        + dtpRangeUpper.Text.Replace("/", "") + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYY_MM_DD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        ' Character column already laid out as YYYY/MM/DD: the first ten bytes
                        ' hold the date, anything stored after them is ignored, and the picker
                        ' text is used as it is because it already has the same ten-character
                        ' layout.
                        argCondition = ("SUBSTRB(" + argColumnName + ", 1, 10) BETWEEN '" + dtpRangeLower.Text _
                                        + "' AND '" + dtpRangeUpper.Text + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YY_MM_DD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        ' Two-digit-year layout: Substring(2) drops the first two characters of
                        ' the picker text, so YYYY/MM/DD becomes YY/MM/DD, eight characters,
                        ' matching the eight-byte prefix of the column.
                        argCondition = ("SUBSTRB(" + argColumnName + ", 1, 8) BETWEEN '" _
                                        + dtpRangeLower.Text.Substring(2) + "' AND '" _
                                        + dtpRangeUpper.Text.Substring(2) + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        ' Character column holding YYYYMMDD: the picker text is reshaped exactly
                        ' as in the numeric case, but the column is cut directly with SUBSTRB
                        ' because no number-to-text conversion is needed.
                        argCondition = ("SUBSTRB(" + argColumnName + ", 1, 8) BETWEEN '" + dtpRangeLower.Text.Replace("/", "") + "' AND '" _
                                        + dtpRangeUpper.Text.Replace("/", "") + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYMMDD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        ' Century dropped first, then slashes: YYYY/MM/DD becomes YY/MM/DD and
                        ' then YYMMDD, six characters to line up with SUBSTRB(..., 1, 6).
                        argCondition = ("SUBSTRB(" + argColumnName + ", 1, 6) BETWEEN '" _
                                        + dtpRangeLower.Text.Substring(2).Replace("/", "") + "' AND '" _
                                        + dtpRangeUpper.Text.Substring(2).Replace("/", "") + "'" _
                                        )
                    Else
                        ' Fallback for every combination not matched above, with the column
                        ' treated as an Oracle date value. TO_CHAR renders it as YYYY/MM/DD, which
                        ' discards the time of day, so the inclusive BETWEEN covers the whole
                        ' first and last day.
                        argCondition = ("TO_CHAR(" + argColumnName + ", 'YYYY/MM/DD') BETWEEN '" + dtpRangeLower.Text _
                                        + "' AND '" + dtpRangeUpper.Text + "'" _
                                        )
                    End If
                Else
                    ' Same order of format tests as the Oracle side, with T-SQL functions in place
                    ' of SUBSTRB and TO_CHAR.
                    If (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD _
                        AndAlso clsDataTypeJudge.isNumericToDate(txtType.Text) _
                        ) Then
                        ' Convert(varchar, ...) without a style turns the number into its digit
                        ' string and Left keeps the first eight characters, the T-SQL counterpart
                        ' of SUBSTRB(TO_CHAR(...)).
                        argCondition = ("Left(Convert(varchar, [" + argColumnName + "]), 8) BETWEEN '" + dtpRangeLower.Text.Replace("/", "") + "' AND '" _
                                        + dtpRangeUpper.Text.Replace("/", "") + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYY_MM_DD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        ' Left counts characters where SUBSTRB counts bytes; both give the same
                        ' prefix as long as the stored date text is single-byte digits and
                        ' slashes.
                        argCondition = ("Left([" + argColumnName + "], 10) BETWEEN '" + dtpRangeLower.Text _
                                        + "' AND '" + dtpRangeUpper.Text + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YY_MM_DD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        ' Eight-character YY/MM/DD prefix compared with the picker text minus its
                        ' first two characters, as in the Oracle branch.
                        argCondition = ("Left([" + argColumnName + "], 8) BETWEEN '" _
                                        + dtpRangeLower.Text.Substring(2) + "' AND '" _
                                        + dtpRangeUpper.Text.Substring(2) + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("Left([" + argColumnName + "], 8) BETWEEN '" + dtpRangeLower.Text.Replace("/", "") + "' AND '" _
                                        + dtpRangeUpper.Text.Replace("/", "") + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYMMDD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        ' Six-character YYMMDD prefix; the picker text is reduced the same way as
                        ' on the Oracle side.
                        argCondition = ("Left([" + argColumnName + "], 6) BETWEEN '" _
                                        + dtpRangeLower.Text.Substring(2).Replace("/", "") + "' AND '" _
                                        + dtpRangeUpper.Text.Substring(2).Replace("/", "") + "'" _
                                        )
                    Else
                        ' Convert style 111 formats a date value as yyyy/mm/dd, so the column and
                        ' the unchanged picker text share one layout, and the time of day is
                        ' dropped as in the Oracle fallback.
                        argCondition = ("Convert(varchar, [" + argColumnName + "], 111) BETWEEN '" + dtpRangeLower.Text _
                                        + "' AND '" + dtpRangeUpper.Text + "'" _
                                        )
                    End If
                End If
            ElseIf (rdoDateLower.Checked) Then
                '下限のみ指定
                argLabel = ("[" + argColumnName + "]" + My.Resources.FormParts.MARK_GE + dtpLower.Text)
                ' Lower bound only, inclusive: the chosen day itself matches. The label puts the
                ' bracketed column on the left, then MARK_GE and the picker text, unlike the range
                ' label where the column sits in the middle.
                If DatabaseKind = "Oracle" Then
                    ' The same six-way dispatch as the range branch; only the operator and the
                    ' picker control differ, so a new stored format has to be added to every
                    ' operator branch to behave the same everywhere.
                    If (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD _
                        AndAlso clsDataTypeJudge.isNumericToDate(txtType.Text) _
                        ) Then
                        ' The picker text becomes YYYYMMDD, so a stored number whose first eight
                        ' digits spell the same day or a later one passes the >= test.
                        argCondition = ("SUBSTRB(TO_CHAR(" + argColumnName + ", 'FM99999999'), 1, 8) >= '" + dtpLower.Text.Replace("/", "") _
                                        + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYY_MM_DD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("SUBSTRB(" + argColumnName + ", 1, 10) >= '" + dtpLower.Text + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YY_MM_DD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("SUBSTRB(" + argColumnName + ", 1, 8) >= '" + dtpLower.Text.Substring(2) + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("SUBSTRB(" + argColumnName + ", 1, 8) >= '" + dtpLower.Text.Replace("/", "") + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYMMDD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("SUBSTRB(" + argColumnName + ", 1, 6) >= '" + dtpLower.Text.Substring(2).Replace("/", "") + "'" _
                                        )
                    Else
                        ' With the time removed by TO_CHAR, a value at any time on the chosen day
                        ' satisfies >=.
                        argCondition = ("TO_CHAR(" + argColumnName + ", 'YYYY/MM/DD') >= '" + dtpLower.Text + "'" _
                                        )
                    End If
                Else
                    ' T-SQL form of the lower bound, again with the numeric YYYYMMDD test ahead of
                    ' the text tests.
                    If (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD _
                        AndAlso clsDataTypeJudge.isNumericToDate(txtType.Text) _
                        ) Then
                        argCondition = ("Left(Convert(varchar, [" + argColumnName + "]), 8) >= '" + dtpLower.Text.Replace("/", "") + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYY_MM_DD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("Left([" + argColumnName + "], 10) >= '" + dtpLower.Text + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YY_MM_DD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("Left([" + argColumnName + "], 8) >= '" + dtpLower.Text.Substring(2) + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("Left([" + argColumnName + "], 8) >= '" + dtpLower.Text.Replace("/", "") + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYMMDD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("Left([" + argColumnName + "], 6) >= '" + dtpLower.Text.Substring(2).Replace("/", "") + "'" _
                                        )
                    Else
                        ' Style 111 again makes the column and the picker text comparable as
                        ' yyyy/mm/dd strings.
                        argCondition = ("Convert(varchar, [" + argColumnName + "], 111) >= '" + dtpLower.Text + "'" _
                                        )
                    End If
                End If
            ElseIf (rdoDateOver.Checked) Then
                '＞指定
                argLabel = ("[" + argColumnName + "]" + My.Resources.FormParts.MARK_GT + dtpOver.Text)
                ' Strictly greater: the chosen day is excluded. Because every path compares only
                ' the date part, a row stored later on that same day is excluded as well.
                If DatabaseKind = "Oracle" Then
                    If (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD _
                        AndAlso clsDataTypeJudge.isNumericToDate(txtType.Text) _
                        ) Then
                        argCondition = ("SUBSTRB(TO_CHAR(" + argColumnName + ", 'FM99999999'), 1, 8) > '" + dtpOver.Text.Replace("/", "") _
                                        + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYY_MM_DD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("SUBSTRB(" + argColumnName + ", 1, 10) > '" + dtpOver.Text + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YY_MM_DD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("SUBSTRB(" + argColumnName + ", 1, 8) > '" + dtpOver.Text.Substring(2) + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("SUBSTRB(" + argColumnName + ", 1, 8) > '" + dtpOver.Text.Replace("/", "") + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYMMDD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("SUBSTRB(" + argColumnName + ", 1, 6) > '" + dtpOver.Text.Substring(2).Replace("/", "") + "'" _
                                        )
                    Else
                        ' The truncation to YYYY/MM/DD is what makes > mean "after the chosen day"
                        ' rather than "after midnight of it".
                        argCondition = ("TO_CHAR(" + argColumnName + ", 'YYYY/MM/DD') > '" + dtpOver.Text + "'" _
                                        )
                    End If
                Else
                    ' T-SQL form of the strict lower bound; the picker text is reshaped the same
                    ' way as for >=.
                    If (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD _
                        AndAlso clsDataTypeJudge.isNumericToDate(txtType.Text) _
                        ) Then
                        argCondition = ("Left(Convert(varchar, [" + argColumnName + "]), 8) > '" + dtpOver.Text.Replace("/", "") + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYY_MM_DD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("Left([" + argColumnName + "], 10) > '" + dtpOver.Text + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YY_MM_DD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("Left([" + argColumnName + "], 8) > '" + dtpOver.Text.Substring(2) + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("Left([" + argColumnName + "], 8) > '" + dtpOver.Text.Replace("/", "") + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYMMDD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("Left([" + argColumnName + "], 6) > '" + dtpOver.Text.Substring(2).Replace("/", "") + "'" _
                                        )
                    Else
                        argCondition = ("Convert(varchar, [" + argColumnName + "], 111) > '" + dtpOver.Text + "'" _
                                        )
                    End If
                End If
            ElseIf (rdoDateUpper.Checked) Then
                '上限のみ指定
                argLabel = ("[" + argColumnName + "]" + My.Resources.FormParts.MARK_LE + dtpUpper.Text)
                ' Upper bound only, inclusive <=; the label uses MARK_LE with the column on the
                ' left and the picker text on the right.
                If DatabaseKind = "Oracle" Then
                    If (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD _
                        AndAlso clsDataTypeJudge.isNumericToDate(txtType.Text) _
                        ) Then
                        argCondition = ("SUBSTRB(TO_CHAR(" + argColumnName + ", 'FM99999999'), 1, 8) <= '" + dtpUpper.Text.Replace("/", "") _
                                        + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYY_MM_DD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("SUBSTRB(" + argColumnName + ", 1, 10) <= '" + dtpUpper.Text + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YY_MM_DD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("SUBSTRB(" + argColumnName + ", 1, 8) <= '" + dtpUpper.Text.Substring(2) + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("SUBSTRB(" + argColumnName + ", 1, 8) <= '" + dtpUpper.Text.Replace("/", "") + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYMMDD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("SUBSTRB(" + argColumnName + ", 1, 6) <= '" + dtpUpper.Text.Substring(2).Replace("/", "") + "'" _
                                        )
                    Else
                        ' With the time cut off, a value late in the chosen day still satisfies
                        ' <=; it would not if a full date and time were compared against that
                        ' day's midnight.
                        argCondition = ("TO_CHAR(" + argColumnName + ", 'YYYY/MM/DD') <= '" + dtpUpper.Text + "'" _
                                        )
                    End If
                Else
                    ' T-SQL form of the inclusive upper bound.
                    If (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD _
                        AndAlso clsDataTypeJudge.isNumericToDate(txtType.Text) _
                        ) Then
                        argCondition = ("Left(Convert(varchar, [" + argColumnName + "]), 8) <= '" + dtpUpper.Text.Replace("/", "") + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYY_MM_DD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("Left([" + argColumnName + "], 10) <= '" + dtpUpper.Text + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YY_MM_DD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("Left([" + argColumnName + "], 8) <= '" + dtpUpper.Text.Substring(2) + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("Left([" + argColumnName + "], 8) <= '" + dtpUpper.Text.Replace("/", "") + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYMMDD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("Left([" + argColumnName + "], 6) <= '" + dtpUpper.Text.Substring(2).Replace("/", "") + "'" _
                                        )
                    Else
                        argCondition = ("Convert(varchar, [" + argColumnName + "], 111) <= '" + dtpUpper.Text + "'" _
                                        )
                    End If
                End If
            ElseIf (rdoDateUnder.Checked) Then
                '＜指定
                argLabel = ("[" + argColumnName + "]" + My.Resources.FormParts.MARK_LT + dtpUnder.Text)
                ' Strictly less: rows on the chosen day are excluded, however early in the day
                ' they were stored, since only the date part takes part in the comparison.
                If DatabaseKind = "Oracle" Then
                    If (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD _
                        AndAlso clsDataTypeJudge.isNumericToDate(txtType.Text) _
                        ) Then
                        argCondition = ("SUBSTRB(TO_CHAR(" + argColumnName + ", 'FM99999999'), 1, 8) < '" + dtpUnder.Text.Replace("/", "") _
                                        + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYY_MM_DD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("SUBSTRB(" + argColumnName + ", 1, 10) < '" + dtpUnder.Text + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YY_MM_DD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("SUBSTRB(" + argColumnName + ", 1, 8) < '" + dtpUnder.Text.Substring(2) + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("SUBSTRB(" + argColumnName + ", 1, 8) < '" + dtpUnder.Text.Replace("/", "") + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYMMDD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("SUBSTRB(" + argColumnName + ", 1, 6) < '" + dtpUnder.Text.Substring(2).Replace("/", "") + "'" _
                                        )
                    Else
                        ' Date-type fallback: YYYY/MM/DD rendering compared with the picker text
                        ' for a strict upper bound.
                        argCondition = ("TO_CHAR(" + argColumnName + ", 'YYYY/MM/DD') < '" + dtpUnder.Text + "'" _
                                        )
                    End If
                Else
                    ' T-SQL form of the strict upper bound.
                    If (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD _
                        AndAlso clsDataTypeJudge.isNumericToDate(txtType.Text) _
                        ) Then
                        argCondition = ("Left(Convert(varchar, [" + argColumnName + "]), 8) < '" + dtpUnder.Text.Replace("/", "") + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYY_MM_DD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("Left([" + argColumnName + "], 10) < '" + dtpUnder.Text + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YY_MM_DD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("Left([" + argColumnName + "], 8) < '" + dtpUnder.Text.Substring(2) + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("Left([" + argColumnName + "], 8) < '" + dtpUnder.Text.Replace("/", "") + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYMMDD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("Left([" + argColumnName + "], 6) < '" + dtpUnder.Text.Substring(2).Replace("/", "") + "'" _
                                        )
                    Else
                        argCondition = ("Convert(varchar, [" + argColumnName + "], 111) < '" + dtpUnder.Text + "'" _
                                        )
                    End If
                End If
            ElseIf (rdoDateAgreement.Checked) Then
                '一致
                argLabel = ("[" + argColumnName + "]" + My.Resources.FormParts.MARK_EQ + dtpAgreement.Text)
                ' Equality on the truncated prefix means "same day", not "same moment", for every
                ' format, including the date-type fallback.
                If DatabaseKind = "Oracle" Then
                    If (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD _
                        AndAlso clsDataTypeJudge.isNumericToDate(txtType.Text) _
                        ) Then
                        argCondition = ("SUBSTRB(TO_CHAR(" + argColumnName + ", 'FM99999999'), 1, 8) = '" + dtpAgreement.Text.Replace("/", "") _
                                        + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYY_MM_DD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("SUBSTRB(" + argColumnName + ", 1, 10) = '" + dtpAgreement.Text + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YY_MM_DD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("SUBSTRB(" + argColumnName + ", 1, 8) = '" + dtpAgreement.Text.Substring(2) + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("SUBSTRB(" + argColumnName + ", 1, 8) = '" + dtpAgreement.Text.Replace("/", "") + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYMMDD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("SUBSTRB(" + argColumnName + ", 1, 6) = '" + dtpAgreement.Text.Substring(2).Replace("/", "") + "'" _
                                        )
                    Else
                        ' Any time on the chosen day matches, because TO_CHAR keeps only year,
                        ' month and day.
                        argCondition = ("TO_CHAR(" + argColumnName + ", 'YYYY/MM/DD') = '" + dtpAgreement.Text + "'" _
                                        )
                    End If
                Else
                    ' T-SQL form of the same-day test.
                    If (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD _
                        AndAlso clsDataTypeJudge.isNumericToDate(txtType.Text) _
                        ) Then
                        argCondition = ("Left(Convert(varchar, [" + argColumnName + "]), 8) = '" + dtpAgreement.Text.Replace("/", "") + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYY_MM_DD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("Left([" + argColumnName + "], 10) = '" + dtpAgreement.Text + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YY_MM_DD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("Left([" + argColumnName + "], 8) = '" + dtpAgreement.Text.Substring(2) + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("Left([" + argColumnName + "], 8) = '" + dtpAgreement.Text.Replace("/", "") + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYMMDD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("Left([" + argColumnName + "], 6) = '" + dtpAgreement.Text.Substring(2).Replace("/", "") + "'" _
                                        )
                    Else
                        argCondition = ("Convert(varchar, [" + argColumnName + "], 111) = '" + dtpAgreement.Text + "'" _
                                        )
                    End If
                End If
            ElseIf (rdoDateDisagreement.Checked) Then
                '不一致
                argLabel = ("[" + argColumnName + "]" + My.Resources.FormParts.MARK_NE + dtpDisagreement.Text)
                ' Not equal on the truncated prefix. Rows whose column is NULL give an unknown
                ' result under SQL comparison rules and are not returned here; the NULL option
                ' further down is the way to reach them.
                If DatabaseKind = "Oracle" Then
                    If (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD _
                        AndAlso clsDataTypeJudge.isNumericToDate(txtType.Text) _
                        ) Then
                        argCondition = ("SUBSTRB(TO_CHAR(" + argColumnName + ", 'FM99999999'), 1, 8) <> '" + dtpDisagreement.Text.Replace("/", "") _
                                        + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYY_MM_DD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("SUBSTRB(" + argColumnName + ", 1, 10) <> '" + dtpDisagreement.Text + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YY_MM_DD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("SUBSTRB(" + argColumnName + ", 1, 8) <> '" + dtpDisagreement.Text.Substring(2) + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("SUBSTRB(" + argColumnName + ", 1, 8) <> '" + dtpDisagreement.Text.Replace("/", "") + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYMMDD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("SUBSTRB(" + argColumnName + ", 1, 6) <> '" + dtpDisagreement.Text.Substring(2).Replace("/", "") + "'" _
                                        )
                    Else
                        ' Rows from any other day pass; rows from the chosen day fail whatever
                        ' their time.
                        argCondition = ("TO_CHAR(" + argColumnName + ", 'YYYY/MM/DD') <> '" + dtpDisagreement.Text + "'" _
                                        )
                    End If
                Else
                    ' T-SQL form of the not-equal test.
                    If (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD _
                        AndAlso clsDataTypeJudge.isNumericToDate(txtType.Text) _
                        ) Then
                        argCondition = ("Left(Convert(varchar, [" + argColumnName + "]), 8) <> '" + dtpDisagreement.Text.Replace("/", "") + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYY_MM_DD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("Left([" + argColumnName + "], 10) <> '" + dtpDisagreement.Text + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YY_MM_DD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("Left([" + argColumnName + "], 8) <> '" + dtpDisagreement.Text.Substring(2) + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("Left([" + argColumnName + "], 8) <> '" + dtpDisagreement.Text.Replace("/", "") + "'" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYMMDD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        argCondition = ("Left([" + argColumnName + "], 6) <> '" + dtpDisagreement.Text.Substring(2).Replace("/", "") + "'" _
                                        )
                    Else
                        argCondition = ("Convert(varchar, [" + argColumnName + "], 111) <> '" + dtpDisagreement.Text + "'" _
                                        )
                    End If
                End If
            ElseIf (rdoDateSystem.Checked) Then
                '両端指定(システム日付)
                argLabel = (My.Resources.FormParts.MARK_SYSTEM_DATE)
                ' Relative range against the database clock. A negative offset is shown as
                ' MARK_MINUS plus its absolute value, zero or positive as MARK_PLUS, so
                ' numDateLower = -7 yields MARK_SYSTEM_DATE, MARK_MINUS, 7, MARK_DAY.
                If (numDateLower.Value < 0) Then
                    argLabel = argLabel + My.Resources.FormParts.MARK_MINUS
                Else
                    argLabel = argLabel + My.Resources.FormParts.MARK_PLUS
                End If
                ' The label continues with MARK_LE, the bracketed column, MARK_LE and a second
                ' MARK_SYSTEM_DATE, to which the upper offset is appended next.
                argLabel = (argLabel _
                            & System.Math.Abs(numDateLower.Value) _
                            & My.Resources.FormParts.MARK_DAY _
                            & My.Resources.FormParts.MARK_LE _
                            & "[" & argColumnName & "]" _
                            & My.Resources.FormParts.MARK_LE _
                            & My.Resources.FormParts.MARK_SYSTEM_DATE _
                            )
                ' Same sign handling for the upper offset; an offset of 0 shows as MARK_PLUS
                ' followed by 0.
                If (numDateUpper.Value < 0) Then
                    argLabel = argLabel + My.Resources.FormParts.MARK_MINUS
                Else
                    argLabel = argLabel + My.Resources.FormParts.MARK_PLUS
                End If
                argLabel = (argLabel _
                            & System.Math.Abs(numDateUpper.Value) _
                            & My.Resources.FormParts.MARK_DAY _
                            )
                ' The offsets are written into the SQL as signed numbers in parentheses and
                ' evaluated by the database when the query runs, so the range follows the database
                ' clock, not the client's. BETWEEN needs lower not above upper: offsets of 3 and
                ' -3 match nothing, and nothing here swaps them.
                If DatabaseKind = "Oracle" Then
                    If (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD _
                        AndAlso clsDataTypeJudge.isNumericToDate(txtType.Text) _
                        ) Then
                        ' Adding a number to SYSDATE moves it that many days; TO_CHAR writes each
                        ' end as YYYYMMDD. With offsets -7 and 0 the condition keeps rows whose
                        ' eight-digit prefix lies from seven days ago through today.
                        argCondition = ("SUBSTRB(TO_CHAR(" & argColumnName & ", 'FM99999999'), 1, 8) BETWEEN TO_CHAR(SYSDATE + (" _
                                        & numDateLower.Value & "), 'YYYYMMDD') AND TO_CHAR(SYSDATE + (" & numDateUpper.Value & "), 'YYYYMMDD')" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYY_MM_DD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        ' The mask YYYY/MM/DD makes both ends match the ten-character text prefix.
                        argCondition = ("SUBSTRB(" & argColumnName & ", 1, 10) BETWEEN TO_CHAR(SYSDATE + (" _
                                        & numDateLower.Value & "), 'YYYY/MM/DD') AND TO_CHAR(SYSDATE + (" & numDateUpper.Value & "), 'YYYY/MM/DD')" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YY_MM_DD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        ' The mask YY/MM/DD gives the eight-character two-digit-year layout,
                        ' matching SUBSTRB(..., 1, 8).
                        argCondition = ("SUBSTRB(" & argColumnName & ", 1, 8) BETWEEN TO_CHAR(SYSDATE + (" _
                                        & numDateLower.Value & "), 'YY/MM/DD') AND TO_CHAR(SYSDATE + (" & numDateUpper.Value & "), 'YY/MM/DD')" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        ' Text column in YYYYMMDD: same mask as the numeric case, with SUBSTRB
                        ' applied to the column directly.
                        argCondition = ("SUBSTRB(" & argColumnName & ", 1, 8) BETWEEN TO_CHAR(SYSDATE + (" _
                                        & numDateLower.Value & "), 'YYYYMMDD') AND TO_CHAR(SYSDATE + (" & numDateUpper.Value & "), 'YYYYMMDD')" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYMMDD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        ' The mask YYMMDD gives six characters to match the six-byte prefix.
                        argCondition = ("SUBSTRB(" & argColumnName & ", 1, 6) BETWEEN TO_CHAR(SYSDATE + (" _
                                        & numDateLower.Value & "), 'YYMMDD') AND TO_CHAR(SYSDATE + (" & numDateUpper.Value & "), 'YYMMDD')" _
                                        )
                    Else
                        ' Date-type fallback: column and both computed ends rendered as
                        ' YYYY/MM/DD, so the range runs from the start of the lower day through
                        ' the end of the upper day.
                        argCondition = ("TO_CHAR(" & argColumnName & ", 'YYYY/MM/DD') BETWEEN TO_CHAR(SYSDATE + (" _
                                        & numDateLower.Value & "), 'YYYY/MM/DD') AND TO_CHAR(SYSDATE + (" & numDateUpper.Value & "), 'YYYY/MM/DD')" _
                                        )
                    End If
                Else
                    ' T-SQL relative range: DateAdd(day, n, GETDATE()) shifts the server clock by
                    ' n days, then Convert with a style number writes it in the layout of the
                    ' column prefix.
                    If (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD _
                        AndAlso clsDataTypeJudge.isNumericToDate(txtType.Text) _
                        ) Then
                        ' Style 112 writes yyyymmdd, matching the eight digits taken from the
                        ' number column.
                        argCondition = ("Left(Convert(varchar, [" & argColumnName & "]), 8) BETWEEN Convert(varchar, DateAdd(day, " _
                                        & numDateLower.Value & ", GETDATE()), 112) AND Convert(varchar, DateAdd(day, " & numDateUpper.Value _
                                        & ", GETDATE()), 112)" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYY_MM_DD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        ' Style 111 writes yyyy/mm/dd for the ten-character text prefix.
                        argCondition = ("Left([" & argColumnName & "], 10) BETWEEN Convert(varchar, DateAdd(day, " _
                                        & numDateLower.Value & ", GETDATE()), 111) AND Convert(varchar, DateAdd(day, " & numDateUpper.Value _
                                        & ", GETDATE()), 111)" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YY_MM_DD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        ' Style 11 writes yy/mm/dd, the eight-character two-digit-year layout.
                        argCondition = ("Left([" & argColumnName & "], 8) BETWEEN Convert(varchar, DateAdd(day, " _
                                        & numDateLower.Value & ", GETDATE()), 11) AND Convert(varchar, DateAdd(day, " & numDateUpper.Value _
                                        & ", GETDATE()), 11)" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYYYMMDD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        ' Style 112 again, this time against a character column cut with Left.
                        argCondition = ("Left([" & argColumnName & "], 8) BETWEEN Convert(varchar, DateAdd(day, " _
                                        & numDateLower.Value & ", GETDATE()), 112) AND Convert(varchar, DateAdd(day, " & numDateUpper.Value _
                                        & ", GETDATE()), 112)" _
                                        )
                    ElseIf (txtUserType.Text = clsDataGridViewUserDateComboBoxCell.ITEM_YYMMDD _
                            AndAlso clsDataTypeJudge.isTextToDate(txtType.Text) _
                            ) Then
                        ' Style 12 writes yymmdd, six characters to match Left(..., 6).
                        argCondition = ("Left([" & argColumnName & "], 6) BETWEEN Convert(varchar, DateAdd(day, " _
                                        & numDateLower.Value & ", GETDATE()), 12) AND Convert(varchar, DateAdd(day, " & numDateUpper.Value _
                                        & ", GETDATE()), 12)" _
                                        )
                    Else
                        ' Date-type fallback: both the column and the computed ends use style 111,
                        ' so time of day plays no part.
                        argCondition = ("Convert(varchar, [" & argColumnName & "], 111) BETWEEN Convert(varchar, DateAdd(day, " _
                                        & numDateLower.Value & ", GETDATE()), 111) AND Convert(varchar, DateAdd(day, " & numDateUpper.Value _
                                        & ", GETDATE()), 111)" _
                                        )
                    End If
                End If
            ElseIf (rdoDateNULL.Checked) Then
                '空白
                argLabel = ("[" + argColumnName + "]" + My.Resources.FormParts.MARK_EQ + My.Resources.FormParts.MARK_NULL)
                ' NULL test: no value is compared, so no format dispatch is needed; the label
                ' shows MARK_EQ followed by MARK_NULL.
                If DatabaseKind = "Oracle" Then
                    argCondition = (argColumnName + " Is NULL")
                Else
                    ' Brackets around the column name, as in every other T-SQL branch.
                    argCondition = ("[" + argColumnName + "] Is NULL")
                End If
            End If
            ' Reached on every path through the chain, including when no radio button is checked
            ' and both outputs are still empty.
            rc = True
        Catch ex As Exception
            ' The exception goes on to the caller. Because each branch assigns the label before
            ' the condition, a failure while building the SQL can leave argLabel filled and
            ' argCondition empty.
            Throw ex
        End Try
        ' Only True can be returned here; failures leave the method through the rethrow instead.
        Return rc
    End Function

#End Region

#End Region

End Class
