' Drives a dialog that builds one search condition for a single table column. The caller supplies
' the column-name to data-type dictionary, optionally the user-defined-type dictionary, and, when
' editing, the existing ConditionLabel. Load fills the column list with the columns the type judge
' accepts, selects the edited or first column, and for an edit passes the label to the matching
' set routine to restore the inputs. Changing the column enables the group boxes whose type tests
' pass, and each group's radio handler enables only the inputs of the checked radio. OK asks the
' first enabled group's getter for a label and a condition string, stores both and closes; Load
' clears both at its end, so after Cancel the caller reads empty strings.
Option Strict On
Option Explicit On


Partial Public Class frmCondition
    Inherits System.Windows.Forms.Form

#Region "パブリック変数"

    ''' <summary>データベース種類</summary>
    Public Property DatabaseKind As String

#End Region

#Region "フォーム内部変数"

    ''' <summary>条件項目の名称</summary>
    Public Property ConditionLabel As String

    ''' <summary>条件項目の13条件の文字列</summary>
    Public Property ConditionString As String

    ''' <summary>テーブル内全項目の項目名称/データ型DictionLary</summary>
    Public Property ColumnDictionary As Dictionary(Of String, String)
        Get
            ' Reads the form-wide dictionary that Load, the column change handler and the set
            ' routines all read directly, so it must be assigned before the form is shown.
            Return glbColumnDictionary
        End Get
        Set(value As Dictionary(Of String, String))
            glbColumnDictionary = value
        End Set
    End Property

    ''' <summary>テーブル内全項目のユーザー定義データ型Dictionary</summary>
    Public Property UserTypeDictionary As Dictionary(Of String, String)
        Get
            ' May be Nothing; every read of the backing dictionary in this form first checks for
            ' Nothing and treats a missing entry as an empty user type.
            Return glbUserTypeDictionary
        End Get
        Set(value As Dictionary(Of String, String))
            glbUserTypeDictionary = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' 画面ロード処理
    ''' </summary>
    Private Sub frmCondition_Load(sender As System.Object, e As System.EventArgs) _
        Handles MyBase.Load

        ' Any exception here, including a missing column dictionary or a label without a closing
        ' bracket, is reported by the Catch, which then closes the form.
        Try

            ' カーソルを変更
            Cursor = Cursors.WaitCursor
            ' The form stays disabled until the Finally, so the user cannot act while the combo
            ' and inputs are half filled.
            Enabled = False

            ' 項目をComboBoxに登録
            cmbColumn.Items.Clear()
            For Each kvp As KeyValuePair(Of String, String) In glbColumnDictionary
                ' An empty string is passed as the user type, so this filter judges only the data
                ' type. The per-group tests later also take the user type into account.
                If clsDataTypeJudge.isSearchItem(kvp.Value, "") Then
                    cmbColumn.Items.Add(kvp.Key)
                End If
            Next kvp

            ' 該当項目が0件の場合、終了
            If cmbColumn.Items.Count = 0 Then
                ' With no searchable column there is nothing to build, so the dialog reports this
                ' and closes without reaching readConfig.
                MsgBox(My.Resources.Message.CONDITION_ITEM_NOT_FOUND, vbInformation, Text)
                Me.Close()
                Exit Sub
            End If

            ' These two values are shared by the edit branch below, the SelectedIndex assignment
            ' and the restore dispatch.
            Dim clmName As String = ""
            Dim selIdx As Integer = 0

            ' 修正の場合
            If ConditionLabel <> "" Then

                ' 項目名を取得
                clmName = ConditionLabel.Substring(ConditionLabel.IndexOf("[") + 1)
                ' For a label such as "…[Price]…", the first Substring yields "Price]…" and this
                ' one yields "Price". Without a "[", IndexOf gives -1, so the whole label is used.
                ' Without a "]", Substring(0, -1) throws.
                clmName = clmName.Substring(0, clmName.IndexOf("]"))

                ' 変更対象の項目名があるIndexを取得
                selIdx = cmbColumn.Items.IndexOf(clmName)

                ' 該当項目がない場合
                If selIdx < 0 Then
                    ' The edited column may have been filtered out of the combo or be absent from
                    ' it; in that case the first column is shown instead.
                    selIdx = 0
                End If

            End If

            ' 先頭の項目を表示
            cmbColumn.SelectedIndex = selIdx

            ' 呼び出し時データが設定されている場合、画面に設定
            If ConditionLabel <> "" Then

                ' Setting SelectedIndex above has already fired cmbColumn_SelectedIndexChanged, so
                ' the group boxes are enabled before their inputs are restored here.
                If glbColumnDictionary.ContainsKey(clmName) Then

                    ' 対象のデータ型とユーザー定義型を取得
                    Dim targetType As String = glbColumnDictionary(clmName)
                    Dim UserType As String = ""
                    If glbUserTypeDictionary IsNot Nothing Then
                        ' A column missing from the user-type dictionary is judged with an empty
                        ' user type, the same as when the dictionary is Nothing.
                        If glbUserTypeDictionary.ContainsKey(clmName) Then UserType = glbUserTypeDictionary(clmName)
                    End If

                    ' 日付型対象の項目の場合
                    If clsDataTypeJudge.isSearchItemDate(targetType, UserType) Then

                        ' The tests run in the order date, time, numeric, text, bit, and only the
                        ' first one that matches restores the inputs. btnOK checks the groups in a
                        ' different order, starting with numeric.
                        setDateCondition(clmName)

                        ' 時間型の場合
                    ElseIf clsDataTypeJudge.isSearchItemTime(targetType, UserType) Then

                        setTimeCondition(clmName)

                        ' 数値型対象の項目の場合
                    ElseIf clsDataTypeJudge.isSearchItemNumeric(targetType, UserType) Then

                        setNumericCondition(clmName)

                        ' 文字型対象の項目の場合
                    ElseIf clsDataTypeJudge.isSearchItemText(targetType, UserType) Then

                        setTextCondition(clmName)

                        ' 論理型対象の項目の場合
                    ElseIf clsDataTypeJudge.isSearchItemBit(targetType, UserType) Then

                        setBitCondition(clmName)

                    End If

                End If

            End If

            ' Runs only after the column and any edited condition are in place. It is skipped on
            ' the no-columns exit and when an exception occurs.
            readConfig()

        Catch ex As Exception
            MsgBox(My.Resources.Message.EXCEPTION_OCCURRED & vbCrLf & vbCrLf &
                   My.Resources.Message.DETAIL_INFO_HEADER & vbCrLf &
                   ex.Message, MsgBoxStyle.Critical, Me.Text)
            ' Closing on any load failure means the caller never sees a half-initialised dialog.
            Me.Close()
        Finally

            ' Clearing here means the properties carry a result only if btnOK sets them again.
            ' Cancel, or any other close, leaves both empty.
            ConditionLabel = ""
            ConditionString = ""

            Enabled = True

            ' カーソルを元に戻す
            Cursor = Cursors.Default

        End Try

    End Sub

    ''' <summary>
    ''' フォームのクローズ処理
    ''' </summary>
    Private Sub frmCondition_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) _
        Handles Me.FormClosed

        ' INIファイルへの書き込み
        writeConfig()

    End Sub

    ''' <summary>
    ''' OKボタン押下時の処理
    ''' </summary>
    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) _
        Handles btnOK.Click

        ' If no group is enabled, these empty values are stored, so the caller sees the same
        ' result as a cancel.
        Dim condiLabel As String = ""
        Dim condiString As String = ""

        Try

            ' The group boxes are enabled by the type tests in cmbColumn_SelectedIndexChanged. The
            ' first enabled one in this order decides which getter builds the condition.
            If grpNumeric.Enabled Then

                ' 条件式を生成
                If Not getNumericCondition(cmbColumn.Text, condiLabel, condiString) Then Exit Sub

            ElseIf grpDate.Enabled Then

                ' 条件式を生成
                If Not getDateCondition(cmbColumn.Text, condiLabel, condiString) Then Exit Sub

            ElseIf grpTime.Enabled Then

                ' 条件式を生成
                If Not getTimeCondition(cmbColumn.Text, condiLabel, condiString) Then Exit Sub

            ElseIf grpText.Enabled Then

                ' 条件式を生成
                If Not getTextCondition(cmbColumn.Text, condiLabel, condiString) Then Exit Sub

            ElseIf grpBit.Enabled Then

                ' 条件式を生成
                If Not getBitCondition(cmbColumn.Text, condiLabel, condiString) Then Exit Sub

            End If

            ' 終了処理
            ConditionLabel = condiLabel
            ' The results are stored before Close so they are in place when the FormClosed handler
            ' runs and when the caller reads them.
            ConditionString = condiString
            ' Closing triggers frmCondition_FormClosed, which calls writeConfig. This happens on
            ' every close path, including Cancel.
            Me.Close()

        Catch ex As Exception
            ' After an error the form stays open with no result stored, so the user can correct
            ' the inputs and press OK again.
            MsgBox(My.Resources.Message.EXCEPTION_OCCURRED & vbCrLf & vbCrLf &
                   My.Resources.Message.DETAIL_INFO_HEADER & vbCrLf &
                   ex.Message, MsgBoxStyle.Critical, Me.Text)
        End Try

    End Sub

    ''' <summary>
    ''' キャンセルボタン押下時の処理
    ''' </summary>
    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) _
        Handles btnCancel.Click
        ' Nothing is stored, so ConditionLabel and ConditionString keep the empty values set at
        ' the end of Load.
        Me.Close()
    End Sub

    ''' <summary>
    ''' 項目の変更時の処理
    ''' </summary>
    Private Sub cmbColumn_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) _
        Handles cmbColumn.SelectedIndexChanged

        ' 項目の指定がない場合
        If cmbColumn.SelectedIndex < 0 Then Exit Sub

        ' A negative index also occurs after cmbColumn.Items.Clear in Load, and it is ignored
        ' here.
        Try

            ' データ型の表示
            If glbColumnDictionary.ContainsKey(cmbColumn.Text) Then

                txtType.Text = glbColumnDictionary(cmbColumn.Text)
                ' The user-type box is cleared when the dictionary is Nothing or has no entry, so
                ' the type tests get an empty user type.
                If glbUserTypeDictionary IsNot Nothing AndAlso glbUserTypeDictionary.ContainsKey(cmbColumn.Text) Then
                    txtUserType.Text = glbUserTypeDictionary(cmbColumn.Text)
                Else
                    txtUserType.Text = ""
                End If

                Dim targetType As String = txtType.Text
                ' Each group's Enabled value below is set independently from its own test, so a
                ' type that passes several tests enables several groups.
                Dim userType As String = txtUserType.Text

                ' 数値型対象の項目
                grpNumeric.Enabled = clsDataTypeJudge.isSearchItemNumeric(targetType, userType)

                ' 日付型対象の項目
                grpDate.Enabled = clsDataTypeJudge.isSearchItemDate(targetType, userType)

                ' 時刻型対象の項目
                grpTime.Enabled = clsDataTypeJudge.isSearchItemTime(targetType, userType)

                ' 文字列型対象の項目
                grpText.Enabled = clsDataTypeJudge.isSearchItemText(targetType, userType)

                ' 真偽値型対象の項目
                grpBit.Enabled = clsDataTypeJudge.isSearchItemBit(targetType, userType)

            Else
                ' A column missing from the dictionary disables every group, so OK then stores
                ' empty results.
                txtType.Text = ""
                grpNumeric.Enabled = False
                grpDate.Enabled = False
                grpTime.Enabled = False
                grpText.Enabled = False
                grpBit.Enabled = False
            End If

        Catch ex As Exception
            MsgBox(My.Resources.Message.EXCEPTION_OCCURRED & vbCrLf & vbCrLf &
                   My.Resources.Message.DETAIL_INFO_HEADER & vbCrLf &
                   ex.Message, MsgBoxStyle.Critical, Me.Text)
        End Try

    End Sub

    ''' <summary>
    ''' 数値条件選択のラジオボタンを選択時の処理
    ''' </summary>
    Private Sub rdoNumeric_CheckedChanged(sender As System.Object, e As System.EventArgs) _
        Handles rdoNumericRange.CheckedChanged, rdoNumericLower.CheckedChanged, rdoNumericOver.CheckedChanged, rdoNumericUpper.CheckedChanged,
            rdoNumericUnder.CheckedChanged, rdoNumericAgreement.CheckedChanged, rdoNumericDisagreement.CheckedChanged, rdoNumericNULL.CheckedChanged

        ' Control.Enabled also reads False when the parent group box is disabled. So when the
        ' numeric group is off, every input stays disabled even if its radio is checked. The NULL
        ' radio has no input, so checking it disables every box.
        Try

            ' 「範囲指定」でチェックありの場合
            If rdoNumericRange.Enabled AndAlso rdoNumericRange.Checked Then
                ' Range mode needs both the lower and the upper bound, so both boxes are enabled
                ' together.
                numRangeLower.Enabled = True
                numRangeUpper.Enabled = True
            Else
                numRangeLower.Enabled = False
                numRangeUpper.Enabled = False
            End If

            ' 「以上」でチェックありの場合
            If rdoNumericLower.Enabled AndAlso rdoNumericLower.Checked Then
                numLower.Enabled = True
            Else
                numLower.Enabled = False
            End If

            ' 「より大きい」でチェックありの場合
            If rdoNumericOver.Enabled AndAlso rdoNumericOver.Checked Then
                numOver.Enabled = True
            Else
                numOver.Enabled = False
            End If

            ' 「より大きい」でチェックありの場合
            If rdoNumericOver.Enabled AndAlso rdoNumericOver.Checked Then
                numOver.Enabled = True
            Else
                numOver.Enabled = False
            End If

            ' 「以下」でチェックありの場合
            If rdoNumericUpper.Enabled AndAlso rdoNumericUpper.Checked Then
                numUpper.Enabled = True
            Else
                numUpper.Enabled = False
            End If

            ' 「より小さい」でチェックありの場合
            If rdoNumericUnder.Enabled AndAlso rdoNumericUnder.Checked Then
                numUnder.Enabled = True
            Else
                numUnder.Enabled = False
            End If

            ' 「～に等しい」でチェックありの場合
            If rdoNumericAgreement.Enabled AndAlso rdoNumericAgreement.Checked Then
                numAgreement.Enabled = True
            Else
                numAgreement.Enabled = False
            End If

            ' 「～に等しくない」でチェックありの場合
            If rdoNumericDisagreement.Enabled AndAlso rdoNumericDisagreement.Checked Then
                numDisagreement.Enabled = True
            Else
                numDisagreement.Enabled = False
            End If

        Catch ex As Exception
            MsgBox(My.Resources.Message.EXCEPTION_OCCURRED & vbCrLf & vbCrLf &
                   My.Resources.Message.DETAIL_INFO_HEADER & vbCrLf &
                   ex.Message, MsgBoxStyle.Critical, Me.Text)
        End Try

    End Sub

    ''' <summary>
    ''' 日付条件選択のラジオボタンを選択時の処理
    ''' </summary>
    Private Sub rdoDate_CheckedChanged(sender As System.Object, e As System.EventArgs) _
        Handles rdoDateRange.CheckedChanged, rdoDateLower.CheckedChanged, rdoDateOver.CheckedChanged, rdoDateUpper.CheckedChanged,
            rdoDateUnder.CheckedChanged, rdoDateAgreement.CheckedChanged, rdoDateDisagreement.CheckedChanged, rdoDateNULL.CheckedChanged, rdoDateSystem.CheckedChanged

        ' The date group uses the same pattern as the numeric handler, plus a ninth radio for
        ' system date. That radio drives its own pair of numeric boxes rather than date pickers.
        Try

            ' 「範囲指定」でチェックありの場合
            If rdoDateRange.Enabled AndAlso rdoDateRange.Checked Then
                dtpRangeLower.Enabled = True
                dtpRangeUpper.Enabled = True
            Else
                dtpRangeLower.Enabled = False
                dtpRangeUpper.Enabled = False
            End If

            ' 「以上」でチェックありの場合
            If rdoDateLower.Enabled AndAlso rdoDateLower.Checked Then
                dtpLower.Enabled = True
            Else
                dtpLower.Enabled = False
            End If

            ' 「より後」でチェックありの場合
            If rdoDateOver.Enabled AndAlso rdoDateOver.Checked Then
                dtpOver.Enabled = True
            Else
                dtpOver.Enabled = False
            End If

            ' 「以下」でチェックありの場合
            If rdoDateUpper.Enabled AndAlso rdoDateUpper.Checked Then
                dtpUpper.Enabled = True
            Else
                dtpUpper.Enabled = False
            End If

            ' 「より前」でチェックありの場合
            If rdoDateUnder.Enabled AndAlso rdoDateUnder.Checked Then
                dtpUnder.Enabled = True
            Else
                dtpUnder.Enabled = False
            End If

            ' 「～に等しい」でチェックありの場合
            If rdoDateAgreement.Enabled AndAlso rdoDateAgreement.Checked Then
                dtpAgreement.Enabled = True
            Else
                dtpAgreement.Enabled = False
            End If

            ' 「～に等しくない」でチェックありの場合
            If rdoDateDisagreement.Enabled AndAlso rdoDateDisagreement.Checked Then
                dtpDisagreement.Enabled = True
            Else
                dtpDisagreement.Enabled = False
            End If

            ' 「システム日付」でチェックありの場合
            If rdoDateSystem.Enabled AndAlso rdoDateSystem.Checked Then
                ' The two numeric boxes are usable only while the system-date radio is checked and
                ' the date group is enabled.
                numDateLower.Enabled = True
                numDateUpper.Enabled = True
            Else
                numDateLower.Enabled = False
                numDateUpper.Enabled = False
            End If

        Catch ex As Exception
            MsgBox(My.Resources.Message.EXCEPTION_OCCURRED & vbCrLf & vbCrLf &
                  My.Resources.Message.DETAIL_INFO_HEADER & vbCrLf &
                  ex.Message, MsgBoxStyle.Critical, Me.Text)
        End Try

    End Sub

    ''' <summary>
    ''' 時刻条件選択のラジオボタンを選択時の処理
    ''' </summary>
    Private Sub rdoTime_CheckedChanged(sender As System.Object, e As System.EventArgs) _
        Handles rdoTimeRange.CheckedChanged, rdoTimeLower.CheckedChanged, rdoTimeUpper.CheckedChanged,
            rdoTimeAgreement.CheckedChanged

        ' Only four time radios are wired to this handler. Each one enables only its own text box
        ' or, for range, the pair of text boxes.
        Try

            ' 「範囲指定」でチェックありの場合
            If rdoTimeRange.Enabled AndAlso rdoTimeRange.Checked Then
                txtTimeRangeLower.Enabled = True
                txtTimeRangeUpper.Enabled = True
            Else
                txtTimeRangeLower.Enabled = False
                txtTimeRangeUpper.Enabled = False
            End If

            ' 「～以後」でチェックありの場合
            If rdoTimeLower.Enabled AndAlso rdoTimeLower.Checked Then
                txtTimeLower.Enabled = True
            Else
                txtTimeLower.Enabled = False
            End If

            ' 「～以内」でチェックありの場合
            If rdoTimeUpper.Enabled AndAlso rdoTimeUpper.Checked Then
                txtTimeUpper.Enabled = True
            Else
                txtTimeUpper.Enabled = False
            End If

            ' 「～に等しい」でチェックありの場合
            If rdoTimeAgreement.Enabled AndAlso rdoTimeAgreement.Checked Then
                txtTimeAgreement.Enabled = True
            Else
                txtTimeAgreement.Enabled = False
            End If


        Catch ex As Exception
            MsgBox(My.Resources.Message.EXCEPTION_OCCURRED & vbCrLf & vbCrLf &
                  My.Resources.Message.DETAIL_INFO_HEADER & vbCrLf &
                  ex.Message, MsgBoxStyle.Critical, Me.Text)
        End Try

    End Sub

    ''' <summary>
    ''' 文字条件選択のラジオボタンを選択時の処理
    ''' </summary>
    Private Sub rdoText_CheckedChanged(sender As System.Object, e As System.EventArgs) _
        Handles rdoTextRange.CheckedChanged, rdoTextLower.CheckedChanged, rdoTextUpper.CheckedChanged,
            rdoTextAgreement.CheckedChanged, rdoTextDisagreement.CheckedChanged

        ' In the text group, the NULL and wildcard check boxes belong to the equal and not-equal
        ' radios. They are enabled and disabled together with the text box of their radio.
        Try

            ' 「範囲指定」でチェックありの場合
            If rdoTextRange.Enabled AndAlso rdoTextRange.Checked Then
                txtRangeLower.Enabled = True
                txtRangeUpper.Enabled = True
            Else
                txtRangeLower.Enabled = False
                txtRangeUpper.Enabled = False
            End If

            ' 「以上」でチェックありの場合
            If rdoTextLower.Enabled AndAlso rdoTextLower.Checked Then
                txtLower.Enabled = True
            Else
                txtLower.Enabled = False
            End If

            ' 「以下」でチェックありの場合
            If rdoTextUpper.Enabled AndAlso rdoTextUpper.Checked Then
                txtUpper.Enabled = True
            Else
                txtUpper.Enabled = False
            End If

            ' 「～に等しい」でチェックありの場合
            If rdoTextAgreement.Enabled AndAlso rdoTextAgreement.Checked Then
                txtAgreement.Enabled = True
                ' The check boxes follow the equal radio, so their state has no effect unless that
                ' radio is checked.
                chkAgreementNULL.Enabled = True
                chkAgreementWildcard.Enabled = True
            Else
                txtAgreement.Enabled = False
                chkAgreementNULL.Enabled = False
                chkAgreementWildcard.Enabled = False
            End If

            ' 「～に等しくない」でチェックありの場合
            If rdoTextDisagreement.Enabled AndAlso rdoTextDisagreement.Checked Then
                txtDisagreement.Enabled = True
                chkDisagreementNULL.Enabled = True
                chkDisagreementWildcard.Enabled = True
            Else
                txtDisagreement.Enabled = False
                chkDisagreementNULL.Enabled = False
                chkDisagreementWildcard.Enabled = False
            End If

        Catch ex As Exception
            MsgBox(My.Resources.Message.EXCEPTION_OCCURRED & vbCrLf & vbCrLf &
                   My.Resources.Message.DETAIL_INFO_HEADER & vbCrLf &
                   ex.Message, MsgBoxStyle.Critical, Me.Text)
        End Try

    End Sub

    ''' <summary>
    ''' 数値型の受け取った項目の条件を判別し画面に設定する
    ''' </summary>
    ''' <param name="argColumnName">項目名称</param>
    Private Sub setNumericCondition(ByVal argColumnName As String)

        ' Any parse failure that is not caught locally, or an out-of-range Value, is rethrown to
        ' the Load Catch, which shows the error and closes the dialog.
        Try

            ' 引数より左項目名称と右項目名称を取得する
            Dim labelLeft As String = ConditionLabel.Substring(0, ConditionLabel.IndexOf("[")).Replace("[", "")
            ' labelRight is the text after the closing bracket, starting with the condition mark.
            ' Its first character, condiKind, selects the single-sided case below.
            Dim labelRight As String = ConditionLabel.Substring(ConditionLabel.IndexOf("]")).Replace("]", "")

            ' 右項目から通常項目名と条件記号を取得する
            Dim condiKind As String = labelRight.Substring(0, 1)

            Dim leftNum As Integer = 0
            Dim rightNum As Integer = 0

            ' The left part is the number followed by one mark character. For example, "10" plus a
            ' mark gives leftNum 10; text that does not parse gives 0.
            If labelLeft.Length > 1 Then
                Try
                    leftNum = Integer.Parse(labelLeft.Substring(0, labelLeft.Length - 1))
                Catch ex As Exception
                    leftNum = 0
                End Try
            End If

            ' The right part is one mark character followed by the number, so a mark followed by
            ' "20" gives rightNum 20. The equal and NULL marks are compared with the whole right
            ' part instead.
            If Not labelRight = My.Resources.FormParts.MARK_EQ & My.Resources.FormParts.MARK_NULL And labelRight.Length > 1 Then
                Try
                    rightNum = Integer.Parse(labelRight.Substring(1))
                Catch ex As Exception
                    rightNum = 0
                End Try
            End If

            ' The NULL label is checked before the range and mark tests, because its first
            ' character alone would match the equal case.
            If labelRight = My.Resources.FormParts.MARK_EQ & My.Resources.FormParts.MARK_NULL Then
                rdoNumericNULL.Checked = True
            Else
                ' 範囲指定の場合
                If Not labelLeft = "" AndAlso Not labelRight = "" Then
                    ' The range case is recognised only by having text on both sides of the
                    ' bracket, before the mark is looked at. A one-sided label has an empty left
                    ' part.
                    rdoNumericRange.Checked = True
                    ' NumericUpDown.Value throws ArgumentOutOfRangeException for a number outside
                    ' the control's Minimum and Maximum. That exception ends the restore through
                    ' the outer Catch.
                    numRangeLower.Value = leftNum
                    numRangeUpper.Value = rightNum
                ElseIf condiKind = My.Resources.FormParts.MARK_GE Then
                    rdoNumericLower.Checked = True
                    numLower.Value = rightNum
                ElseIf condiKind = My.Resources.FormParts.MARK_GT Then
                    rdoNumericOver.Checked = True
                    numOver.Value = rightNum
                ElseIf condiKind = My.Resources.FormParts.MARK_LE Then
                    rdoNumericUpper.Checked = True
                    numUpper.Value = rightNum
                ElseIf condiKind = My.Resources.FormParts.MARK_LT Then
                    rdoNumericUnder.Checked = True
                    numUnder.Value = rightNum
                ElseIf condiKind = My.Resources.FormParts.MARK_EQ Then
                    rdoNumericAgreement.Checked = True
                    numAgreement.Value = rightNum
                ElseIf condiKind = My.Resources.FormParts.MARK_NE Then
                    rdoNumericDisagreement.Checked = True
                    numDisagreement.Value = rightNum
                End If
            End If

            ' 活性・非活性の設定
            numRangeLower.Enabled = rdoNumericRange.Checked
            ' This repeats the enabling done by rdoNumeric_CheckedChanged, but directly from the
            ' Checked states. With NULL checked, every numeric box ends up disabled.
            numRangeUpper.Enabled = rdoNumericRange.Checked
            numLower.Enabled = rdoNumericLower.Checked
            numOver.Enabled = rdoNumericOver.Checked
            numUpper.Enabled = rdoNumericUpper.Checked
            numUnder.Enabled = rdoNumericUnder.Checked
            numAgreement.Enabled = rdoNumericAgreement.Checked
            numDisagreement.Enabled = rdoNumericDisagreement.Checked

        Catch ex As Exception
            ' Rethrowing hands the error to frmCondition_Load, which reports it and closes the
            ' form.
            Throw ex
        End Try

    End Sub

End Class
