' Converts search conditions for time, text and bit columns between the form's option controls and
' two strings: a display label and an SQL WHERE fragment. The set methods parse the shared
' ConditionLabel (and, for text match lists, ConditionString) to restore radio buttons, text boxes
' and checkboxes, and then enable only the inputs of the chosen option. The get methods read those
' controls back and validate them. They return the label and the condition through ByRef
' arguments, and return False when input is rejected. Time input is normalised through
' checkTimeValue before either string is built. Column names in the SQL are bracketed unless
' DatabaseKind is "Oracle".
Partial Public Class frmCondition
    Inherits System.Windows.Forms.Form

#Region "private関数を定義します"

    ''' <summary>
    ''' 選択した項目の検索条件詳細をコントロールに設定する
    ''' </summary>
    ''' <param name="argColumnName">項目物理名</param>
    ''' <remarks></remarks>
    Private Sub setTimeCondition(ByVal argColumnName As String)

        Try

            Dim strOperator As String
            Dim strValue As String
            Dim strAtt As String

            ' strAtt is the text ahead of the first "[". Only a range label, which puts its lower
            ' bound before the column name, gives a non-empty strAtt here.
            strAtt = ConditionLabel.Substring(0, ConditionLabel.IndexOf("[")).Replace("[", "")
            ' Keeps everything from the first "]" onward, minus the bracket, so the result starts
            ' with the operator mark. For example, "[col]" & MARK_GE & "08:00:00" leaves MARK_GE &
            ' "08:00:00".
            strValue = ConditionLabel.Substring(ConditionLabel.IndexOf("]")).Replace("]", "")
            ' Assumes each operator mark is a single character: the first character is taken as
            ' the mark and the rest as the value.
            strOperator = strValue.Substring(0, 1)
            strValue = strValue.Substring(1, strValue.Length - 1)

            ' NULL is tested first because a NULL label also carries MARK_EQ and would otherwise
            ' be restored as an equality on the literal null mark.
            If strValue = My.Resources.FormParts.MARK_NULL Then
                rdoTimeNull.Checked = True
            ElseIf strAtt <> "" AndAlso strValue <> "" Then '範囲指定
                ' A range is recognised only because both sides of the column name hold text; the
                ' single-sided labels have nothing ahead of "[".
                rdoTimeRange.Checked = True
                txtTimeRangeLower.Text = strAtt
                txtTimeRangeUpper.Text = strValue
            ElseIf strOperator = My.Resources.FormParts.MARK_GE Then '以上
                rdoTimeLower.Checked = True
                txtTimeLower.Text = strValue
            ElseIf strOperator = My.Resources.FormParts.MARK_LE Then '以下
                rdoTimeUpper.Checked = True
                txtTimeUpper.Text = strValue
            ElseIf strOperator = My.Resources.FormParts.MARK_EQ Then '完全一致
                rdoTimeAgreement.Checked = True
                txtTimeAgreement.Text = strValue
            End If

            ' Only the boxes of the checked option stay editable. If no branch matched, the radio
            ' state is left as it was and enablement simply follows it.
            txtTimeRangeLower.Enabled = rdoTimeRange.Checked
            txtTimeRangeUpper.Enabled = rdoTimeRange.Checked
            txtTimeLower.Enabled = rdoTimeLower.Checked
            txtTimeUpper.Enabled = rdoTimeUpper.Checked
            txtTimeAgreement.Enabled = rdoTimeAgreement.Checked

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' 検索条件を取得する
    ''' </summary>
    ''' <param name="argColumnName">項目名</param>
    ''' <param name="argLabel">条件ラベル</param>
    ''' <param name="argCondition">条件値</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getTimeCondition(ByVal argColumnName As String, ByRef argLabel As String, ByRef argCondition As String) As Boolean

        ' Both outputs are cleared first, so every early Exit Function returns False with an empty
        ' label and condition.
        argLabel = ""
        argCondition = ""

        getTimeCondition = False

        Try

            Dim Value1 As String
            Dim Value2 As String
            Dim ValueAgreement As String
            Dim ValueUpper As String
            Dim ValueLower As String

            If rdoTimeRange.Checked Then '範囲指定
                Value1 = ""
                Value2 = ""

                ' Lower bounds are parsed with argUpperFlag False, so blank parts become 0, and
                ' upper bounds with True, so blank parts become 23/59/59. For example, lower
                ' ":30:" gives "00:30:00" and upper "12::" gives "12:59:59".
                If checkTimeValue(txtTimeRangeLower.Text, False, Value1) = False Then
                    MsgBox(My.Resources.Message.ILLEGAL_TIME_VALUE, MsgBoxStyle.Information, Me.Text)
                    txtTimeRangeLower.Focus()
                    Exit Function
                End If

                If checkTimeValue(txtTimeRangeUpper.Text, True, Value2) = False Then
                    MsgBox(My.Resources.Message.ILLEGAL_TIME_VALUE, MsgBoxStyle.Information, Me.Text)
                    txtTimeRangeUpper.Focus()
                    Exit Function
                End If

                argLabel = Value1 & My.Resources.FormParts.MARK_LE & "[" & argColumnName & "]" & My.Resources.FormParts.MARK_LE & Value2
                ' For Oracle no SQL is produced for any time option except NULL; argCondition
                ' stays empty and only the label is set.
                If DatabaseKind <> "Oracle" Then
                    ' Plain string comparison works because checkTimeValue returns fixed-width
                    ' zero-padded "HH:mm:ss". An upper bound earlier than the lower one is read as
                    ' a range across midnight. For example, 22:00:00 to 06:00:00 becomes ">=
                    ' '22:00:00' OR <= '06:00:00'".
                    If Value2 < Value1 Then
                        ' SQL Server style 114 renders the time as hh:mi:ss:mmm; Left(..., 8)
                        ' drops the milliseconds so it compares directly with the normalised
                        ' value.
                        argCondition = "(Left(Convert(varchar, [" & argColumnName & "], 114), 8) >= '" & Value1 & "') OR (Left(Convert(varchar, [" & argColumnName & "], 114), 8) <= '" & Value2 & "')"
                    Else
                        ' BETWEEN includes both ends, so a row at exactly the upper second still
                        ' matches.
                        argCondition = "Left(Convert(varchar, [" & argColumnName & "], 114), 8) BETWEEN '" & Value1 & "' AND '" & Value2 & "'"
                    End If
                End If

            ElseIf rdoTimeLower.Checked Then '以上指定
                ValueLower = ""

                ' Lower-only input uses the zero defaults, so "18::" means from 18:00:00 onward.
                If checkTimeValue(txtTimeLower.Text, False, ValueLower) = False Then
                    MsgBox(My.Resources.Message.ILLEGAL_TIME_VALUE, MsgBoxStyle.Information, Me.Text)
                    txtTimeLower.Focus()
                    Exit Function
                End If

                argLabel = "[" & argColumnName & "]" & My.Resources.FormParts.MARK_GE & ValueLower
                If DatabaseKind <> "Oracle" Then
                    argCondition = "Left(Convert(varchar, [" & argColumnName & "], 114), 8) >= '" & ValueLower & "'"
                End If

            ElseIf rdoTimeUpper.Checked Then '以下指定
                ValueUpper = ""

                ' Upper-only input uses the maximum defaults, so "18::" becomes 18:59:59 and takes
                ' in the whole 18 o'clock hour.
                If checkTimeValue(txtTimeUpper.Text, True, ValueUpper) = False Then
                    MsgBox(My.Resources.Message.ILLEGAL_TIME_VALUE, MsgBoxStyle.Information, Me.Text)
                    txtTimeUpper.Focus()
                    Exit Function
                End If

                argLabel = "[" & argColumnName & "]" & My.Resources.FormParts.MARK_LE & ValueUpper
                If DatabaseKind <> "Oracle" Then
                    argCondition = "Left(Convert(varchar, [" & argColumnName & "], 114), 8) <= '" & ValueUpper & "'"
                End If

            ElseIf rdoTimeAgreement.Checked Then '完全一致
                ValueAgreement = ""

                ' Exact match uses the zero defaults, so "9::" is compared as "09:00:00".
                If checkTimeValue(txtTimeAgreement.Text, False, ValueAgreement) = False Then
                    MsgBox(My.Resources.Message.ILLEGAL_TIME_VALUE, MsgBoxStyle.Information, Me.Text)
                    txtTimeAgreement.Focus()
                    Exit Function
                End If

                argLabel = "[" & argColumnName & "]" & My.Resources.FormParts.MARK_EQ & ValueAgreement
                If DatabaseKind <> "Oracle" Then
                    argCondition = "Left(Convert(varchar, [" & argColumnName & "], 114), 8) = '" & ValueAgreement & "'"
                End If

            ElseIf rdoTimeNull.Checked Then
                ' The NULL option takes no typed value, so no validation is needed before building
                ' the strings.
                argLabel = "[" & argColumnName & "]" & My.Resources.FormParts.MARK_EQ & My.Resources.FormParts.MARK_NULL
                If DatabaseKind = "Oracle" Then
                    argCondition = argColumnName & " Is NULL"
                Else
                    argCondition = "[" & argColumnName & "] Is NULL"
                End If

            End If

            ' This is also reached when no option is checked, which returns True with both strings
            ' empty.
            getTimeCondition = True

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' 時刻文字列をチェックする
    ''' </summary>
    ''' <param name="argValue">チェック対象文字列</param>
    ''' <param name="argUpperFlag">上限チェックフラグ(true=上限/false=下限)</param>
    ''' <param name="argRegulateValue">チェック後の時刻文字列</param>
    ''' <returns>チェック結果(true=正常/false=異常)</returns>
    ''' <remarks></remarks>
    Private Function checkTimeValue(ByVal argValue As String, ByVal argUpperFlag As Boolean, ByRef argRegulateValue As String) As Boolean

        ' Cleared up front so that every False result leaves the output empty.
        argRegulateValue = ""

        Try

            Dim splitValue As String()
            Dim hour As Integer
            Dim [minute] As Integer
            Dim [second] As Integer

            ' An empty box is rejected, but "::" is accepted and becomes all defaults: "00:00:00"
            ' for a lower bound or "23:59:59" for an upper one.
            If argValue = "" Then Return False

            ' Exactly three colon-separated parts are required, so "12:30" and "12:30:00:00" both
            ' fail.
            splitValue = argValue.Split(":")

            If splitValue.Length <> 3 Then Return False

            hour = 0

            If argUpperFlag = True Then hour = 23

            If splitValue(0).Trim <> "" Then
                ' A non-numeric part makes CInt throw, and the Catch below turns that into False.
                hour = CInt(splitValue(0))
            End If

            ' Each part is range-checked after its default or typed value is applied, so
            ' out-of-range typed numbers such as "24" are rejected.
            If hour < 0 OrElse hour > 23 Then Return False

            [minute] = 0

            If argUpperFlag = True Then [minute] = 59

            If splitValue(1).Trim <> "" Then
                [minute] = CInt(splitValue(1))
            End If

            If [minute] < 0 OrElse [minute] > 59 Then Return False

            [second] = 0

            If argUpperFlag = True Then [second] = 59

            If splitValue(2).Trim <> "" Then
                [second] = CInt(splitValue(2))
            End If

            If [second] < 0 OrElse [second] > 59 Then Return False

            ' Two-digit padding keeps every result eight characters long, which the string
            ' comparisons in getTimeCondition and in the generated SQL depend on.
            argRegulateValue = String.Format("{0:00}:{1:00}:{2:00}", hour, [minute], [second])

            Return True

        Catch

            ' Any conversion failure is reported the same way as a range failure, with an empty
            ' argRegulateValue.
            Return False

        End Try

    End Function

    ''' <summary>
    ''' 選択した項目の検索条件詳細をコントロールに設定する
    ''' </summary>
    ''' <param name="argColumnName">項目物理名</param>
    ''' <remarks></remarks>
    Private Sub setTextCondition(ByVal argColumnName As String)

        Try

            Dim sOperator As String
            Dim sValue As String
            Dim sAtt As String

            ' For a range label built as "'a'" & MARK_LE & "[col]" & MARK_LE & "'b'", sAtt becomes
            ' "'a'" plus the trailing mark.
            sAtt = ConditionLabel.Substring(0, ConditionLabel.IndexOf("[")).Replace("[", "")
            ' From the same label, sValue becomes MARK_LE & "'b'", starting with the operator
            ' mark.
            sValue = ConditionLabel.Substring(ConditionLabel.IndexOf("]")).Replace("]", "")
            sOperator = sValue.Substring(0, 1)
            ' Three characters or fewer means only the mark and an empty pair of quotes, such as
            ' MARK & "''". That counts as no value, and no option is restored.
            If sValue.Length <= 3 Then
                sValue = ""
            Else
                sValue = sValue.Substring(1) '大なり小なり対応
            End If

            If sAtt <> "" AndAlso sValue <> "" Then '範囲指定
                rdoTextRange.Checked = True
                ' Substring(1, Length - 3) drops the opening quote and the closing quote plus
                ' mark. For example, "'abc'" followed by the mark (6 characters) gives "abc".
                If sAtt.Length <= 3 Then
                    txtRangeLower.Text = ""
                Else
                    txtRangeLower.Text = sAtt.Substring(1, sAtt.Length - 3)
                End If
                ' Strips the surrounding quotes, turning "'b'" into "b". The single-sided branches
                ' below do the same.
                txtRangeUpper.Text = sValue.Substring(1, sValue.Length - 2)
            ElseIf sOperator = My.Resources.FormParts.MARK_GE AndAlso sValue <> "" Then '以上
                rdoTextLower.Checked = True
                txtLower.Text = sValue.Substring(1, sValue.Length - 2)
            ElseIf sOperator = My.Resources.FormParts.MARK_LE AndAlso sValue <> "" Then '以下
                rdoTextUpper.Checked = True
                txtUpper.Text = sValue.Substring(1, sValue.Length - 2)
            ElseIf sOperator = My.Resources.FormParts.MARK_EQ AndAlso sValue <> "" Then '完全一致
                rdoTextAgreement.Checked = True
                txtAgreement.Text = ""

                Dim strTarget As String '残り文字列
                Dim strHead As String '先頭部分文字列
                Dim intLength As Integer '先頭条件文字列長

                ' The label holds only a summary, so the full list of values and the wildcard flag
                ' are read back from ConditionString, the SQL written by getTextCondition.
                strTarget = ConditionString
                strHead = ""

                ' Each OR'ed term begins with this head. It must match the bracketed or
                ' unbracketed form chosen by getTextCondition for the same database.
                If DatabaseKind = "Oracle" Then
                    strHead = "(" & argColumnName & " "
                Else
                    strHead = "([" & argColumnName & "] "
                End If

                ' Each pass strips an optional " OR " and the head, then takes the text up to "')"
                ' as one term. For example, "([c] = 'a') OR ([c] Like 'b%')" yields "a" first and
                ' then "b*".
                Do While strTarget.Length > 0

                    If strTarget.Length > 4 AndAlso strTarget.Substring(0, 4) = " OR " Then
                        strTarget = strTarget.Substring(4, strTarget.Length - 4)
                    End If

                    If strTarget.Length > strHead.Length AndAlso strTarget.Substring(0, strHead.Length) = strHead Then
                        strTarget = strTarget.Substring(strHead.Length, strTarget.Length - strHead.Length)
                    End If

                    ' Values cannot contain quotes, because getTextCondition rejects them, so the
                    ' first "')" always closes the current literal.
                    intLength = strTarget.IndexOf("')")

                    If intLength >= 0 Then
                        Dim strTarget_ As String
                        strTarget_ = strTarget.Substring(0, intLength)
                        ' An empty literal "= '" is not longer than 3 characters, so it falls to
                        ' Exit Do and ends parsing there.
                        If strTarget_.Length > 3 AndAlso strTarget_.Substring(0, 3) = "= '" Then '通常検索の場合
                            strTarget_ = strTarget_.Substring(3)
                            chkAgreementWildcard.Checked = False
                        ElseIf strTarget_.Length > 6 AndAlso strTarget_.Substring(0, 6) = "Like '" Then 'ワイルドカード検索の場合
                            ' Turns the SQL wildcards back into the * and ? the user typed. The
                            ' checkbox ends up reflecting the last term parsed.
                            strTarget_ = strTarget_.Substring(6).Replace("%", "*").Replace("_", "?")
                            chkAgreementWildcard.Checked = True
                        Else
                            Exit Do
                        End If

                        ' One value per line, the same layout that getTextCondition splits on.
                        If txtAgreement.Text <> "" Then
                            txtAgreement.Text = txtAgreement.Text & vbNewLine
                        End If
                        txtAgreement.Text = txtAgreement.Text & strTarget_

                        If strTarget.Length = intLength + 1 Then
                            Exit Do
                        Else
                            ' Skips the two characters of "')". After the last literal term the
                            ' remainder is empty, which ends the While.
                            strTarget = strTarget.Substring(intLength + 2, strTarget.Length - intLength - 2)
                        End If

                    Else
                        ' Once " OR " and the head are stripped, a trailing NULL term is left as
                        ' "Is NULL)", the form getTextCondition appends last.
                        If strTarget = "Is NULL)" Then
                            chkAgreementNULL.Checked = True
                        End If
                        Exit Do
                    End If

                Loop

            ElseIf sOperator = My.Resources.FormParts.MARK_NE AndAlso sValue <> "" Then '不一致
                rdoTextDisagreement.Checked = True
                txtDisagreement.Text = ""

                Dim strTarget As String '残り文字列
                Dim strHead As String '先頭部分文字列
                Dim intLength As Integer '先頭条件文字列長

                ' The mismatch list is parsed the same way, with " AND " as the separator and "<>
                ' '" or "Not Like '" as the term prefixes.
                strTarget = ConditionString
                strHead = ""

                If DatabaseKind = "Oracle" Then
                    strHead = "(" & argColumnName & " "
                Else
                    strHead = "([" & argColumnName & "] "
                End If

                Do While strTarget.Length > 0

                    If strTarget.Length > 5 AndAlso strTarget.Substring(0, 5) = " AND " Then
                        strTarget = strTarget.Substring(5, strTarget.Length - 5)
                    End If

                    If strTarget.Length > strHead.Length AndAlso strTarget.Substring(0, strHead.Length) = strHead Then
                        strTarget = strTarget.Substring(strHead.Length, strTarget.Length - strHead.Length)
                    End If

                    intLength = strTarget.IndexOf("')")

                    If intLength >= 0 Then
                        Dim strTarget_ As String
                        strTarget_ = strTarget.Substring(0, intLength)
                        ' Requires more than the 4-character prefix, so an empty "<> '" term stops
                        ' the loop.
                        If strTarget_.Length > 4 AndAlso strTarget_.Substring(0, 4) = "<> '" Then '通常検索の場合
                            strTarget_ = strTarget_.Substring(4)
                            chkDisagreementWildcard.Checked = False
                        ElseIf strTarget_.Length > 10 AndAlso strTarget_.Substring(0, 10) = "Not Like '" Then 'ワイルドカード検索の場合
                            ' The 10-character "Not Like '" prefix is removed and SQL wildcards
                            ' are mapped back to * and ?.
                            strTarget_ = strTarget_.Substring(10).Replace("%", "*").Replace("_", "?")
                            chkDisagreementWildcard.Checked = True
                        Else
                            Exit Do
                        End If

                        If txtDisagreement.Text <> "" Then
                            txtDisagreement.Text = txtDisagreement.Text & vbNewLine
                        End If
                        txtDisagreement.Text = txtDisagreement.Text & strTarget_

                        If strTarget.Length = intLength + 1 Then
                            Exit Do
                        Else
                            strTarget = strTarget.Substring(intLength + 2, strTarget.Length - intLength - 2)
                        End If

                    Else
                        ' The NULL exclusion appended by getTextCondition remains as "Is Not
                        ' NULL)" after the head is stripped.
                        If strTarget = "Is Not NULL)" Then
                            chkDisagreementNULL.Checked = True
                        End If
                        Exit Do
                    End If

                Loop

            End If

            ' The NULL and wildcard checkboxes are enabled together with the text box of their own
            ' option.
            txtRangeLower.Enabled = rdoTextRange.Checked
            txtRangeUpper.Enabled = rdoTextRange.Checked
            txtLower.Enabled = rdoTextLower.Checked
            txtUpper.Enabled = rdoTextUpper.Checked
            txtAgreement.Enabled = rdoTextAgreement.Checked
            chkAgreementNULL.Enabled = rdoTextAgreement.Checked
            chkAgreementWildcard.Enabled = rdoTextAgreement.Checked
            txtDisagreement.Enabled = rdoTextDisagreement.Checked
            chkDisagreementNULL.Enabled = rdoTextDisagreement.Checked
            chkDisagreementWildcard.Enabled = rdoTextDisagreement.Checked

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' 検索条件を取得する
    ''' </summary>
    ''' <param name="argColumnName">項目名</param>
    ''' <param name="argLabel">条件ラベル</param>
    ''' <param name="argCondition">条件値</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getTextCondition(ByVal argColumnName As String, ByRef argLabel As String, ByRef argCondition As String) As Boolean

        argLabel = ""
        argCondition = ""

        getTextCondition = False

        Try

            Dim bAndTarget As String

            Dim splitAgreement As String()
            Dim iAndAgree As Integer
            Dim sAndAgree As String

            Dim splitDisagreement As String()
            Dim iAndDisagree As Integer
            Dim sAndDisagree As String

            ' bAndTarget is the column reference used in every SQL term: bare for Oracle,
            ' bracketed otherwise.
            bAndTarget = argColumnName
            If DatabaseKind <> "Oracle" Then
                bAndTarget = "[" & bAndTarget & "]"
            End If

            If rdoTextRange.Checked Then '範囲指定
                ' Single and double quotes are refused. This also keeps the "')" scan in
                ' setTextCondition from stopping inside a value.
                If txtRangeLower.Text.Contains("'") OrElse txtRangeLower.Text.Contains("""") Then
                    MsgBox(My.Resources.Message.ILLEGAL_SEARCH_CONDITION_CHAR, MsgBoxStyle.Information, Me.Text)
                    txtRangeLower.Focus()
                    Exit Function
                End If

                If txtRangeUpper.Text.Contains("'") OrElse txtRangeUpper.Text.Contains("""") Then
                    MsgBox(My.Resources.Message.ILLEGAL_SEARCH_CONDITION_CHAR, MsgBoxStyle.Information, Me.Text)
                    txtRangeUpper.Focus()
                    Exit Function
                End If

                ' The label wraps values in quotes, which setTextCondition strips with its
                ' Substring arithmetic.
                argLabel = "'" & txtRangeLower.Text & "'" & My.Resources.FormParts.MARK_LE & "[" & argColumnName & "]" & My.Resources.FormParts.MARK_LE & "'" & txtRangeUpper.Text & "'"
                ' Text bounds compare as strings in the database's collation, and both ends are
                ' included.
                argCondition = bAndTarget & " BETWEEN '" & txtRangeLower.Text.Replace("'", "''") & "' AND '" & txtRangeUpper.Text.Replace("'", "''") & "'"

            ElseIf rdoTextLower.Checked Then '以上指定
                If txtLower.Text.Contains("'") OrElse txtLower.Text.Contains("""") Then
                    MsgBox(My.Resources.Message.ILLEGAL_SEARCH_CONDITION_CHAR, MsgBoxStyle.Information, Me.Text)
                    txtLower.Focus()
                    Exit Function
                End If

                argLabel = "[" & argColumnName & "]" & My.Resources.FormParts.MARK_GE & "'" & txtLower.Text & "'"
                argCondition = bAndTarget & " >= '" & txtLower.Text.Replace("'", "''") & "'"

            ElseIf rdoTextUpper.Checked Then '以下指定
                If txtUpper.Text.Contains("'") OrElse txtUpper.Text.Contains("""") Then
                    MsgBox(My.Resources.Message.ILLEGAL_SEARCH_CONDITION_CHAR, MsgBoxStyle.Information, Me.Text)
                    txtUpper.Focus()
                    Exit Function
                End If

                argLabel = "[" & argColumnName & "]" & My.Resources.FormParts.MARK_LE & "'" & txtUpper.Text & "'"
                argCondition = bAndTarget & " <= '" & txtUpper.Text.Replace("'", "''") & "'"

            ElseIf rdoTextAgreement.Checked Then '完全一致
                If txtAgreement.Text.Contains("'") OrElse txtAgreement.Text.Contains("""") Then
                    MsgBox(My.Resources.Message.ILLEGAL_SEARCH_CONDITION_CHAR, MsgBoxStyle.Information, Me.Text)
                    txtAgreement.Focus()
                    Exit Function
                End If

                ' Lines end with CR LF, or with LF alone in Mono's text box, so both characters
                ' split; the empty piece between CR and LF is skipped below.
                splitAgreement = txtAgreement.Text.Split(ControlChars.Cr, ControlChars.Lf)
                ' The label starts with the first line only; further lines are appended with "or"
                ' in the loop below.
                argLabel = "[" & argColumnName & "]" & My.Resources.FormParts.MARK_EQ & "'" & splitAgreement(0).Replace(vbNewLine, "") & "'"
                If chkAgreementWildcard.Checked Then 'ワイルドカード検索の場合
                    ' For wildcard search, * and ? are mapped to LIKE's % and _. An empty box
                    ' still produces a single term matching ''.
                    argCondition = "(" & bAndTarget & " Like '" & splitAgreement(0).Replace(vbNewLine, "").Replace("*", "%").Replace("?", "_").Replace("'", "''") & "')"
                Else '通常検索の場合
                    argCondition = "(" & bAndTarget & " = '" & splitAgreement(0).Replace(vbNewLine, "").Replace("'", "''") & "')"
                End If

                ' Empty pieces, whether from the CR/LF pair or from blank lines, are skipped, so
                ' only real values add terms.
                For iAndAgree = 1 To splitAgreement.Length - 1
                    sAndAgree = splitAgreement(iAndAgree).Replace(vbNewLine, "")
                    sAndAgree = sAndAgree.Replace(vbCr, "")
                    sAndAgree = sAndAgree.Replace(vbLf, "")
                    If sAndAgree <> "" Then
                        argLabel = argLabel & "or" & "'" & sAndAgree & "'"
                        ' Each further value becomes its own parenthesised term joined by " OR ",
                        ' the shape that setTextCondition parses back.
                        argCondition = argCondition & " OR (" & bAndTarget & " "
                        If chkAgreementWildcard.Checked Then 'ワイルドカード検索の場合
                            argCondition = argCondition & "Like '" & sAndAgree.Replace("*", "%").Replace("?", "_").Replace("'", "''") & "')"
                        Else
                            argCondition = argCondition & "= '" & sAndAgree.Replace("'", "''") & "')"
                        End If
                    End If
                Next iAndAgree

                ' The NULL term is added last, which is why setTextCondition expects it only after
                ' the final literal.
                If chkAgreementNULL.Checked Then '空白検索の場合
                    argLabel = argLabel & "or" & My.Resources.FormParts.MARK_NULL
                    argCondition = argCondition & " OR (" & bAndTarget & " Is NULL)"
                End If

            ElseIf rdoTextDisagreement.Checked Then '不一致
                If txtDisagreement.Text.Contains("'") OrElse txtDisagreement.Text.Contains("""") Then
                    MsgBox(My.Resources.Message.ILLEGAL_SEARCH_CONDITION_CHAR, MsgBoxStyle.Information, Me.Text)
                    txtDisagreement.Focus()
                    Exit Function
                End If

                ' Lines are split on CR and LF exactly as in the match list above.
                splitDisagreement = txtDisagreement.Text.Split(ControlChars.Cr, ControlChars.Lf)
                argLabel = "[" & cmbColumn.Text & "]" & My.Resources.FormParts.MARK_NE & "'" & splitDisagreement(0).Replace(vbNewLine, "") & "'"
                If chkDisagreementWildcard.Checked Then 'ワイルドカード検索の場合
                    argCondition = "(" & bAndTarget & " Not Like '" & splitDisagreement(0).Replace(vbNewLine, "").Replace("*", "%").Replace("?", "_").Replace("'", "''") & "')"
                Else
                    argCondition = "(" & bAndTarget & " <> '" & splitDisagreement(0).Replace(vbNewLine, "").Replace("'", "''") & "')"
                End If

                ' Terms are joined by AND, so a row must differ from every listed value.
                For iAndDisagree = 1 To splitDisagreement.Length - 1
                    sAndDisagree = splitDisagreement(iAndDisagree).Replace(vbNewLine, "")
                    sAndDisagree = sAndDisagree.Replace(vbCr, "")
                    sAndDisagree = sAndDisagree.Replace(vbLf, "")
                    If sAndDisagree <> "" Then
                        argLabel = argLabel & "and" & "'" & sAndDisagree & "'"
                        argCondition = argCondition & " AND (" & bAndTarget & " "
                        If chkDisagreementWildcard.Checked Then 'ワイルドカード検索の場合
                            argCondition = argCondition & "Not Like '" & sAndDisagree.Replace("*", "%").Replace("?", "_").Replace("'", "''") & "')"
                        Else
                            argCondition = argCondition & "<> '" & sAndDisagree.Replace("'", "''") & "')"
                        End If
                    End If
                Next iAndDisagree

                ' "Is Not NULL" is AND-ed on, so NULL rows are excluded as well.
                If chkDisagreementNULL.Checked Then '空白検索の場合
                    argLabel = argLabel & "and" & My.Resources.FormParts.MARK_NULL
                    argCondition = argCondition & " AND (" & bAndTarget & " Is Not NULL)"
                End If

            End If

            ' The function returns True only after one option's label and condition were fully
            ' built, or when no option is checked.
            getTextCondition = True

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' 選択した項目の検索条件詳細をコントロールに設定する
    ''' </summary>
    ''' <param name="argColumnName">項目物理名</param>
    ''' <remarks></remarks>
    Private Sub setBitCondition(ByVal argColumnName As String)

        Try

            ' strValue is the part of the label after the column name and equality mark.
            Dim strValue As String

            ' Only labels built with "[col]" followed by MARK_EQ are recognised. Any other label
            ' leaves the radio buttons and the checkbox unchanged.
            strValue = ConditionLabel.Replace("[" & argColumnName & "]" & My.Resources.FormParts.MARK_EQ, "")

            ' The remainder must equal one of four exact forms. The two forms joined with "or" and
            ' MARK_NULL also tick the NULL checkbox.
            If strValue = My.Resources.FormParts.MARK_TRUE & "or" & My.Resources.FormParts.MARK_NULL Then
                rdoBitTrue.Checked = True
                chkBitNULL.Checked = True
            ElseIf strValue = My.Resources.FormParts.MARK_FALSE & "or" & My.Resources.FormParts.MARK_NULL Then
                rdoBitFalse.Checked = True
                chkBitNULL.Checked = True
            ElseIf strValue = My.Resources.FormParts.MARK_TRUE Then
                rdoBitTrue.Checked = True
                chkBitNULL.Checked = False
            ElseIf strValue = My.Resources.FormParts.MARK_FALSE Then
                rdoBitFalse.Checked = True
                chkBitNULL.Checked = False
            End If

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

#End Region

End Class
