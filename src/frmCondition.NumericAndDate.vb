' Converts between the form's numeric and date condition controls and text. getNumericCondition
' reads the checked numeric radio button and builds a display label plus a SQL WHERE fragment for
' the same comparison. setDateCondition goes the other way: it parses the ConditionLabel field
' around its bracketed column name and restores the date radio buttons, pickers and day-offset
' boxes. Both depend on the My.Resources.FormParts mark strings, so label marks must match those
' resources for parsing to work, and any exception is passed on to the caller.
Partial Public Class frmCondition
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Results come back through the two ByRef strings. If no numeric radio button is checked, both
    ''' stay empty yet True is still returned, so callers must test the strings rather than the
    ''' return value.
    ''' </summary>
    Private Function getNumericCondition(ByVal argColumnName As String, ByRef argLabel As String, ByRef argCondition As String) As Boolean
        argLabel = ""
        argCondition = ""
        Dim result As Boolean = False

        Try
            ' Labels always show the raw argColumnName in brackets on every database, while only
            ' the SQL text uses this quoted form.
            Dim targetColumnName As String = argColumnName

            '-- Oracle以外の場合は角括弧で挟む
            If DatabaseKind <> "Oracle" Then
                ' Example: column Price becomes [Price] for any DatabaseKind other than Oracle,
                ' and stays Price unquoted on Oracle.
                targetColumnName = "[" & targetColumnName & "]"
            End If

            ' Branches are tested in order, and the first checked button wins. Values are joined
            ' straight into the text, so lower 10 and upper 20 give [Price] BETWEEN 10 AND 20,
            ' which includes both ends in SQL and matches the two MARK_LE signs in its label.
            If rdoNumericRange.Checked = True Then
                '-- 範囲指定

                '-- 表示文字列
                argLabel = numRangeLower.Value & My.Resources.FormParts.MARK_LE & "[" & argColumnName & "]" & My.Resources.FormParts.MARK_LE & numRangeUpper.Value

                '-- 条件文字列
                argCondition = targetColumnName & " BETWEEN " & numRangeLower.Value & " AND " & numRangeUpper.Value
            ElseIf rdoNumericLower.Checked = True Then
                '-- 以上

                '-- 表示文字列
                argLabel = "[" & argColumnName & "]" & My.Resources.FormParts.MARK_GE & numLower.Value

                '-- 条件文字列
                argCondition = targetColumnName & " >= " & numLower.Value
            ElseIf rdoNumericOver.Checked = True Then
                '-- より上

                '-- 表示文字列
                argLabel = "[" & argColumnName & "]" & My.Resources.FormParts.MARK_GT & numOver.Value

                '-- 条件文字列
                argCondition = targetColumnName & " > " & numOver.Value
            ElseIf rdoNumericUpper.Checked = True Then
                '-- 以下

                '-- 表示文字列
                argLabel = "[" & argColumnName & "]" & My.Resources.FormParts.MARK_LE & numUpper.Value

                '-- 条件文字列
                argCondition = targetColumnName & " <= " & numUpper.Value
            ElseIf rdoNumericUnder.Checked = True Then
                '-- より下

                '-- 表示文字列
                argLabel = "[" & argColumnName & "]" & My.Resources.FormParts.MARK_LT & numUnder.Value

                '-- 条件文字列
                argCondition = targetColumnName & " < " & numUnder.Value
            ElseIf rdoNumericAgreement.Checked = True Then
                '-- 一致

                '-- 表示文字列
                argLabel = "[" & argColumnName & "]" & My.Resources.FormParts.MARK_EQ & numAgreement.Value

                '-- 条件文字列
                argCondition = targetColumnName & " = " & numAgreement.Value
            ElseIf rdoNumericDisagreement.Checked Then
                '-- 不一致

                '-- 表示文字列
                argLabel = "[" & argColumnName & "]" & My.Resources.FormParts.MARK_NE & numDisagreement.Value

                '-- 条件文字列
                argCondition = targetColumnName & " <> " & numDisagreement.Value
            ElseIf rdoNumericNULL.Checked = True Then
                '-- NULL

                '-- 表示文字列
                argLabel = "[" & argColumnName & "]" & My.Resources.FormParts.MARK_EQ & My.Resources.FormParts.MARK_NULL

                '-- 条件文字列
                argCondition = targetColumnName & " Is NULL"
            End If

            ' Reached whether or not a branch matched, so True only means no exception occurred.
            result = True

        Catch ex As Exception
            Throw ex

        End Try
        Return result

    End Function

    ''' <summary>
    ''' 日付条件の設定
    ''' </summary>
    ''' <param name="argColumnName">項目名</param>
    Private Sub setDateCondition(ByVal argColumnName As String)
        ' ConditionLabel must contain both [ and ]. Without [, Substring(0, -1) throws and the
        ' error goes to the caller. manuallyPart is the text before the first [, and
        ' systemTimePart is the text after the first ], so D1 & MARK_LE & [col] & MARK_LE & D2
        ' splits into D1 & MARK_LE and MARK_LE & D2.
        Try

            '-- [年月日時分秒]部分
            Dim manuallyPart As String = ConditionLabel.Substring(0, ConditionLabel.IndexOf("[")).Replace("[", "")
            '-- [DBサーバー時刻]部分
            Dim systemTimePart As String = ConditionLabel.Substring(ConditionLabel.IndexOf("]")).Replace("]", "")
            If ConditionLabel.Contains(My.Resources.FormParts.MARK_SYSTEM_DATE) Then
                '-- [DBサーバー時刻]の場合
                rdoDateSystem.Checked = True
                Try
                    '-- 指定のある書式の場合
                    Dim subFrom As String = manuallyPart.Substring(My.Resources.FormParts.MARK_SYSTEM_DATE.Length)
                    Dim lDays As String = subFrom.Substring(0, subFrom.IndexOf(My.Resources.FormParts.MARK_DAY))
                    ' systemTimePart must start with MARK_LE and then MARK_SYSTEM_DATE, and the
                    ' text from there up to MARK_DAY is the upper offset.
                    Dim subTo As String = systemTimePart.Substring(My.Resources.FormParts.MARK_LE.Length + My.Resources.FormParts.MARK_SYSTEM_DATE.Length)
                    Dim uDays As String = subTo.Substring(0, subTo.IndexOf(My.Resources.FormParts.MARK_DAY))

                    ' A missing MARK_DAY, non-numeric text, or a value outside the control's range
                    ' throws and falls to the defaults.
                    numDateLower.Value = CInt(lDays)
                    numDateUpper.Value = CInt(uDays)
                Catch ex As Exception
                    '-- 指定のない書式の場合
                    numDateLower.Value = -30
                    ' Both offsets are reset to the defaults even if the lower one had already
                    ' parsed.
                    numDateUpper.Value = 30
                End Try

            Else

                '-- [手動設定]の場合

                '-- [年月日時分秒]部分の左端にある比較マークを比較キーとして抽出
                Dim operationKind As String = systemTimePart.Substring(0, 1)

                ' operationKind, taken just above, throws when systemTimePart is empty. Both dates
                ' start at now so that an absent or unparsable part still leaves a valid picker
                ' value.
                Dim begin As DateTime = DateTime.Now
                Dim ended As DateTime = DateTime.Now

                '-- [年月日時分秒]部分からyyyy/MM/dd部分を抽出して開始時刻を生成
                If manuallyPart.Length = 11 Then
                    Try
                        ' Length 11 fits a ten-character yyyy/MM/dd date plus a one-character
                        ' mark, and begin takes the leading ten characters. Any other length keeps
                        ' now.
                        begin = DateTime.Parse(manuallyPart.Substring(0, ("2009/01/01").Length))
                    Catch ex As Exception
                        begin = DateTime.Now
                    End Try
                End If

                '-- [年月日時分秒]部分からyyyy/MM/dd部分を抽出して終了時刻を生成
                If systemTimePart.Length = 11 Then
                    Try
                        ' Here the mark comes first, so the date is read as the ten characters
                        ' from index 1.
                        ended = DateTime.Parse(systemTimePart.Substring(1, ("2009/01/01").Length))
                    Catch ex As Exception
                        ended = DateTime.Now
                    End Try
                End If

                ' NULL is checked first and range next. A range label also starts systemTimePart
                ' with MARK_LE, so testing operators first would wrongly select the upper-bound
                ' case. Single comparisons have nothing before [, so their manuallyPart is empty.
                If systemTimePart = My.Resources.FormParts.MARK_EQ & My.Resources.FormParts.MARK_NULL Then
                    rdoDateNULL.Checked = True
                ElseIf manuallyPart <> "" AndAlso systemTimePart <> "" Then
                    rdoDateRange.Checked = True
                    dtpRangeLower.Value = begin
                    dtpRangeUpper.Value = ended
                ElseIf operationKind = My.Resources.FormParts.MARK_GE Then
                    ' Single comparisons take their date from ended, because it follows the mark
                    ' after the column.
                    rdoDateLower.Checked = True
                    dtpLower.Value = ended
                ElseIf operationKind = My.Resources.FormParts.MARK_GT Then
                    rdoDateOver.Checked = True
                    dtpOver.Value = ended
                ElseIf operationKind = My.Resources.FormParts.MARK_LE Then
                    rdoDateUpper.Checked = True
                    dtpUpper.Value = ended
                ElseIf operationKind = My.Resources.FormParts.MARK_LT Then
                    rdoDateUnder.Checked = True
                    dtpUnder.Value = ended
                ElseIf operationKind = My.Resources.FormParts.MARK_EQ Then
                    rdoDateAgreement.Checked = True
                    dtpAgreement.Value = ended
                ElseIf operationKind = My.Resources.FormParts.MARK_NE Then
                    rdoDateDisagreement.Checked = True
                    dtpDisagreement.Value = ended
                End If

            End If

            ' Each picker is enabled only when its own radio button is checked, so every picker
            ' stays disabled for NULL and system-date labels.
            dtpRangeLower.Enabled = rdoDateRange.Checked
            dtpRangeUpper.Enabled = rdoDateRange.Checked
            dtpLower.Enabled = rdoDateLower.Checked
            dtpOver.Enabled = rdoDateOver.Checked
            dtpUpper.Enabled = rdoDateUpper.Checked
            dtpUnder.Enabled = rdoDateUnder.Checked
            dtpAgreement.Enabled = rdoDateAgreement.Checked
            dtpDisagreement.Enabled = rdoDateDisagreement.Checked

            ' The day-offset boxes are usable only in system-date mode.
            numDateLower.Enabled = rdoDateSystem.Checked
            numDateUpper.Enabled = rdoDateSystem.Checked

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
