' Drives a list form that loads saved query settings into its controls, lets the user edit column
' selection, grouping, narrowing values, conditions, sort order and row limits, and redraws the
' output grid on request. Load fills the controls from the form's properties in a fixed order. It
' also builds the header lookup and condition lookup that other methods read, then draws the
' output and reads stored configuration; closing writes configuration back. The shared flag
' glbInitialize is raised while Load or a grid handler is changing cells, so the CellValueChanged
' handlers return at once instead of reacting to programmatic edits. Setting changes call
' enabledButton(False); only Load and Refresh call it with True, each right after
' displayOutputData.
Option Explicit On

Imports Microsoft.Office.Interop

Partial Public Class frmList
    Inherits System.Windows.Forms.Form

    '''=========================================================================
    ''' <summary>
    '''   初期処理
    ''' </summary>
    '''=========================================================================
    Private Sub frmList_Load(ByVal sender As _
                  System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Everything runs inside one Try: an exception such as a duplicate dictionary key or an
        ' out-of-range numeric value shows the error box and closes the form, and Finally still
        ' sets OpenFlag, lowers the guard flag and restores the cursor.
        Try
            Cursor = Cursors.WaitCursor
            ' Raised for the whole load so the CellValueChanged handlers ignore the many cell
            ' writes below; Finally lowers it again.
            glbInitialize = True

            Dim objComboBoxColumn As clsDataGridViewGroupByComboBoxColumn

            Me.Text = My.Resources.FormParts.FORM_LIST_CAPTION
            ' ConfigTag takes priority over TableName for the caption suffix; with both empty the
            ' caption stays bare.
            If ConfigTag <> "" Then
                Me.Text &= " - " & ConfigTag
            ElseIf TableName <> "" Then
                Me.Text &= " - " & TableName
            End If

            '-------------------------------------------------------------------------
            '   DBインスタンス
            '-------------------------------------------------------------------------
            If DatabaseKind = "Oracle" Then
                ' Only the exact, case-sensitive string "Oracle" selects the Oracle access class;
                ' any other value, including an empty one, gets the SQL Server class. The Refresh
                ' handler later uses glbDB to write its log entry.
                glbDB = New clsDBAccessForOracle(DBTimeoutSec)
            Else
                glbDB = New clsDBAccessForSQLServer(DBTimeoutSec)
            End If

            '-------------------------------------------------------------------------
            '   ワークテーブル名
            '-------------------------------------------------------------------------
            txtDatabase.Text = UniqueDatabaseName
            txtTable.Text = TableName

            '-------------------------------------------------------------------------
            '   画面ハンドル
            '-------------------------------------------------------------------------
            '   表示件数
            If DisplayCount > 0 Then
                ' A positive stored count means top N and enables the number box; zero or less
                ' selects all and disables it. Checking a radio also fires its CheckedChanged
                ' handler, which sets the same Enabled state.
                rdoDisplayCountTop.Checked = True
                numDisplayCount.Value = CType(DisplayCount, Decimal)
                numDisplayCount.Enabled = True
            Else
                rdoDisplayCountAll.Checked = True
                numDisplayCount.Enabled = False
            End If

            'ExcelกC
            If ExcelMaxRowCount > 0 Then
                ' The maximum must be raised before the value is set, because NumericUpDown throws
                ' when Value lies outside Minimum to Maximum; with ExcelMaxRowCount of 0 or less
                ' the designer maximum stays in force.
                numExcelCount.Maximum = ExcelMaxRowCount
            End If

            If ExcelCount > 0 Then
                rdoExcelCountTop.Checked = True
                numExcelCount.Value = CType(ExcelCount, Decimal)
                numExcelCount.Enabled = True
            Else
                rdoExcelCountAll.Checked = True
                numExcelCount.Enabled = False
            End If

            'CSVˆ—
            If CSVCount > 0 Then
                rdoCSVCountTop.Checked = True
                numCSVCount.Value = CType(CSVCount, Decimal)
                numCSVCount.Enabled = True
            Else
                rdoCSVCountAll.Checked = True
                numCSVCount.Enabled = False
            End If

            '-------------------------------------------------------------------------
            '  ’PˆÊ‚Ì”FƒA[ƒJƒCƒu”
            '-------------------------------------------------------------------------
            numAccountsMonth.Value = CType(AccountsMonth, Decimal)

            '   W–â‡
            objComboBoxColumn = CType(grdColumn.Columns(COLUMN_GROUP), clsDataGridViewGroupByComboBoxColumn)
            ' Both grids and the three sort lists are emptied first so a repeated load does not
            ' stack rows or items on top of earlier ones.
            grdColumn.Rows.Clear()
            grdCondition.Rows.Clear()

            cmbSortColumn1.Items.Clear()
            cmbSortColumn2.Items.Clear()
            cmbSortColumn3.Items.Clear()
            ' Index 0 of each sort list is the MARK_UNKNOWN placeholder; the sort restore further
            ' down falls back to it.
            cmbSortColumn1.Items.Add(My.Resources.FormParts.MARK_UNKNOWN)
            cmbSortColumn2.Items.Add(My.Resources.FormParts.MARK_UNKNOWN)
            cmbSortColumn3.Items.Add(My.Resources.FormParts.MARK_UNKNOWN)

            '   W–âwAdoƒf[ƒ^(GRID)
            lstNarrowColumn.Items.Clear()
            grdNarrowData.Rows.Clear()
            grdNarrowData.Columns.Clear()

            Dim objRow As DataGridViewRow

            ' ColumnDictionary maps column name to database type. Each entry gets one row in
            ' grdColumn, and qualifying types also feed the narrowing list and the sort lists.
            If ColumnDictionary IsNot Nothing AndAlso _
                                            ColumnDictionary.Count > 0 Then

                Dim strColumn As String
                Dim strType As String
                Dim blnFlag As Boolean
                Dim outputItem As clsTagConfig.ColumnOutputInfoStruct

                For Each strColumn In ColumnDictionary.Keys
                    strType = ColumnDictionary.Item(strColumn)
                    '   W–âwAƒŠƒXƒgiƒ[ƒiƒŠ‚Ì‚İj
                    If clsDataTypeJudge.isNarrowItem(strType) Then
                        ' A narrowing-type column is always listed in lstNarrowColumn, but gets a
                        ' data column in grdNarrowData and a ticked box only when it is saved in
                        ' NarrowColumnDictionary. Data columns are named ColumnNarrow0,
                        ' ColumnNarrow1 and so on by position, with the column name as header
                        ' text, which the width and data steps below match on.
                        blnFlag = False
                        If NarrowColumnDictionary IsNot Nothing AndAlso _
                                     NarrowColumnDictionary.ContainsKey(strColumn) Then

                            grdNarrowData.Columns.Add("ColumnNarrow" & _
                                    CType(grdNarrowData.Columns.Count, String), strColumn)
                            blnFlag = True
                        End If
                        lstNarrowColumn.Items.Add(strColumn, blnFlag)
                    End If

                    '   W–âxA‰Â•ÏƒOƒŠƒbƒh
                    grdColumn.Rows.Add()
                    objRow = grdColumn.Rows(grdColumn.Rows.Count - 1)
                    objRow.Cells(COLUMN_NAME).Value = strColumn
                    If clsDataTypeJudge.isOutputItem(ColumnDictionary.Item(strColumn)) = False Then
                        ' Types that cannot be output get an unchecked, read-only box; the ON
                        ' button and the saved-output step below both leave read-only boxes alone.
                        objRow.Cells(COLUMN_CHECK).Value = False
                        objRow.Cells(COLUMN_CHECK).ReadOnly = True
                    End If

                    '   W–âyA‰Â•ÏƒOƒŠƒbƒh
                    If OutputColumnDictionary IsNot Nothing AndAlso _
                                OutputColumnDictionary.ContainsKey(strColumn) Then

                        ' A saved output column is re-checked only if its box is editable, so a
                        ' saved entry for a non-output type stays unchecked.
                        If objRow.Cells(COLUMN_CHECK).ReadOnly = False Then
                            objRow.Cells(COLUMN_CHECK).Value = True
                        End If

                        '   ƒOƒ‹[ƒvŒ¤ƒZƒbƒg
                        outputItem = OutputColumnDictionary.Item(strColumn)

                        '=============================================
                        '   ƒOƒ‹[ƒvŒ¤ƒZƒbƒg
                        '=============================================
                        With CType(objRow.Cells(COLUMN_GROUP), clsDataGridViewGroupByComboBoxCell)
                            ' setType builds the group choices from the database type and the
                            ' saved user type. The saved group is restored only if it is among
                            ' those choices; otherwise the cell is blanked rather than holding a
                            ' value the combo cannot show.
                            .setType(ColumnDictionary.Item(strColumn), outputItem.UserType)

                            If .Items.Contains(outputItem.Group) Then
                                .Value = outputItem.Group
                            Else
                                .Value = ""
                            End If
                        End With

                        '   ƒOƒ‹[ƒvƒe[ƒuƒ‹‚Ì‚İ’·‚³
                        If outputItem.Group = _
                            clsDataGridViewGroupByComboBoxCell.ITEM_GROUP_TOP Then

                            ' The length is shown only for the ITEM_GROUP_TOP group; any other
                            ' group, including a blank one, leaves the length cell empty.
                            objRow.Cells(COLUMN_LEN).Value = CType(outputItem.Len, String)
                        Else
                            objRow.Cells(COLUMN_LEN).Value = ""
                        End If

                        '=============================================
                        '   ƒ†[ƒU’è‹`Œ^
                        '=============================================
                        With CType(objRow.Cells(COLUMN_USER_TYPE), clsDataGridViewUserDateComboBoxCell)
                            ' User type choices depend only on the database type; a saved user
                            ' type not among them is blanked, just like the group.
                            .setType(ColumnDictionary.Item(strColumn))

                            If .Items.Contains(outputItem.UserType) Then
                                .Value = outputItem.UserType
                            Else
                                .Value = ""
                            End If
                        End With
                    Else
                        ' Columns absent from the saved output are reset: unchecked, group choices
                        ' built with an empty user type, and group, length and user type blank.
                        objRow.Cells(COLUMN_CHECK).Value = False
                        With CType(objRow.Cells(COLUMN_GROUP), clsDataGridViewGroupByComboBoxCell)
                            .setType(ColumnDictionary.Item(strColumn), "")
                        End With
                        objRow.Cells(COLUMN_GROUP).Value = ""
                        objRow.Cells(COLUMN_LEN).Value = ""
                        With CType(objRow.Cells(COLUMN_USER_TYPE), clsDataGridViewUserDateComboBoxCell)
                            .setType(ColumnDictionary.Item(strColumn))
                        End With
                        objRow.Cells(COLUMN_USER_TYPE).Value = ""
                    End If

                    '------------------------------------------------------
                    '  ²İÊŞİŒ^ŒŸõ“ÁêˆÀ‘Sˆ“‚È‚Ì‚ÅA‰Šú‰»‚·‚é
                    '------------------------------------------------------
                    objRow = Nothing

                    '-------------------------------------------
                    '   ƒ\[ƒgî•ñİ’è
                    '-------------------------------------------
                    If clsDataTypeJudge.isSortItem(ColumnDictionary.Item(strColumn), "") Then
                        ' Only sort-eligible types reach the sort lists, added to all three so
                        ' each sort level offers the same choices.
                        cmbSortColumn1.Items.Add(strColumn)
                        cmbSortColumn2.Items.Add(strColumn)
                        cmbSortColumn3.Items.Add(strColumn)
                    End If
                Next
            End If

            '   ƒŠƒXƒgiƒ[ƒiƒŠ‚Ì‚İixoWj
            Dim col As DataGridViewColumn
            Dim xmlWidth As clsTagConfig.ColumnNarrowInfoStruct
            Dim i As Integer

            ' Restores the saved layout of each narrowing column by header text. The display index
            ' is applied only when it is below the column count, e.g. with 3 columns a saved index
            ' of 5 is skipped. The width is applied only when it is at least MinimumWidth, since
            ' DataGridViewColumn.Width rejects smaller values.
            For Each col In grdNarrowData.Columns
                If NarrowColumnDictionary.ContainsKey(col.HeaderText) Then
                    xmlWidth = NarrowColumnDictionary.Item(col.HeaderText)

                    If grdNarrowData.Columns.Count > xmlWidth.Index Then
                        col.DisplayIndex = xmlWidth.Index
                    End If

                    If xmlWidth.Width >= col.MinimumWidth Then
                        col.Width = xmlWidth.Width
                    End If
                End If
            Next

            '   W–âwAdoƒf[ƒ^(GRID)
            Dim j As Integer
            Dim strName As String
            Dim dataList As List(Of String)

            If grdNarrowData.Columns.Count > 0 Then
                ' One empty row is added first so a column with no saved values still has a row to
                ' type into.
                grdNarrowData.Rows.Add()

                For i = 0 To grdNarrowData.Columns.Count - 1
                    strName = grdNarrowData.Columns.Item(i).HeaderText
                    If CellDataDictionary IsNot Nothing AndAlso _
                                    CellDataDictionary.ContainsKey(strName) Then

                        ' CellDataDictionary holds the saved values per header text; column i is
                        ' looked up by its header, not by its position.
                        dataList = CellDataDictionary.Item(strName)
                        If dataList IsNot Nothing AndAlso dataList.Count > 0 AndAlso _
                                                    grdNarrowData.Rows.Count <= dataList.Count Then

                            ' Grows the grid to one more row than there are values. With 1 row and
                            ' 3 values, rows are added until there are 4; the values fill rows 0
                            ' to 2 and row 3 stays blank. No rows are added when the grid already
                            ' has more rows than this column has values.
                            While grdNarrowData.Rows.Count <= dataList.Count
                                grdNarrowData.Rows.Add()
                            End While
                        End If

                        ' Values are written top-down, so row j of column i holds value j; a
                        ' column with fewer values than the grid has rows leaves its lower cells
                        ' empty.
                        For j = 0 To dataList.Count - 1
                            grdNarrowData.Rows(j).Cells(i).Value = dataList(j)
                        Next
                    End If
                Next
            End If

            '-------------------------------------------------------------------------
            '   ‹ó”’‚ğíœ
            '-------------------------------------------------------------------------
            chkTrim.Checked = TrimFlag

            '-------------------------------------------------------------------------
            '   ƒ\[ƒg‡
            '-------------------------------------------------------------------------
            cmbSortDirection1.Items.Clear()
            cmbSortDirection1.Items.Add(My.Resources.FormParts.COMBO_SORT_DIRECTION_ASC)
            cmbSortDirection1.Items.Add(My.Resources.FormParts.COMBO_SORT_DIRECTION_DESC)
            cmbSortDirection2.Items.Clear()
            cmbSortDirection2.Items.Add(My.Resources.FormParts.COMBO_SORT_DIRECTION_ASC)
            cmbSortDirection2.Items.Add(My.Resources.FormParts.COMBO_SORT_DIRECTION_DESC)
            cmbSortDirection3.Items.Clear()
            cmbSortDirection3.Items.Add(My.Resources.FormParts.COMBO_SORT_DIRECTION_ASC)
            cmbSortDirection3.Items.Add(My.Resources.FormParts.COMBO_SORT_DIRECTION_DESC)

            '-------------------------------------------------------------------------
            '   Œ‹‡
            '-------------------------------------------------------------------------
            If ConditionAndFlag Then
                ' ConditionAndFlag picks AND when True and OR otherwise.
                rdoConditionAND.Checked = True
            Else
                rdoConditionOR.Checked = True
            End If

            '   ğŒİ’è
            grdCondition.Rows.Clear()
            ' glbConditionDictionary maps each condition label to its SQL and is rebuilt from
            ' scratch on each load; a repeated label makes Add throw and lands in the Catch, which
            ' closes the form.
            glbConditionDictionary = New Dictionary(Of String, String)

            Dim objCondition As clsTagConfig.ConditionInfoStruct
            Dim objConditionRow As DataGridViewRow

            If ConditionInfoList IsNot Nothing AndAlso _
                                        ConditionInfoList.Count > 0 Then

                For Each objCondition In ConditionInfoList

                    '   ‰“‚©‚ÂAind‹L‚¾‚ÆASQLs¬•ª•ÒW‚É–³‚¢
                    glbConditionDictionary.Add(objCondition.Label, objCondition.SQL)

                    ' Each condition gets one grid row carrying its saved check flag and label;
                    ' the SQL stays only in the dictionary, keyed by that label.
                    grdCondition.Rows.Add()
                    objConditionRow = grdCondition.Rows(grdCondition.Rows.Count - 1)
                    objConditionRow.Cells(CONDITION_COLUMN_CHECK).Value = objCondition.CheckedFlag
                    objConditionRow.Cells(CONDITION_COLUMN_STR).Value = objCondition.Label
                    objConditionRow = Nothing
                Next
            End If

            '-------------------------------------------------------------------------
            '   ƒ\[ƒg‡
            '-------------------------------------------------------------------------
            If cmbSortColumn1.Items.Contains(SortInfo.Column1) AndAlso _
                    cmbSortDirection1.Items.Contains(SortInfo.Direction1) Then

                ' A saved sort level is restored only when both its column and its direction are
                ' present in the lists; otherwise both fall back to index 0, which is the
                ' placeholder column and ascending, added first. Example: a saved Column1 whose
                ' type is not sort-eligible is absent from the list, so level 1 resets entirely.
                cmbSortColumn1.SelectedIndex = _
                    cmbSortColumn1.Items.IndexOf(SortInfo.Column1)
                cmbSortDirection1.SelectedIndex = _
                    cmbSortDirection1.Items.IndexOf(SortInfo.Direction1)
            Else
                cmbSortColumn1.SelectedIndex = 0
                cmbSortDirection1.SelectedIndex = 0
            End If

            ' Level 2 follows the same all-or-nothing rule as level 1, independently of it.
            If cmbSortColumn2.Items.Contains(SortInfo.Column2) AndAlso _
                    cmbSortDirection2.Items.Contains(SortInfo.Direction2) Then

                cmbSortColumn2.SelectedIndex = _
                    cmbSortColumn2.Items.IndexOf(SortInfo.Column2)
                cmbSortDirection2.SelectedIndex = _
                    cmbSortDirection2.Items.IndexOf(SortInfo.Direction2)
            Else
                cmbSortColumn2.SelectedIndex = 0
                cmbSortDirection2.SelectedIndex = 0
            End If

            ' Level 3 likewise; a reset here does not affect levels 1 and 2.
            If cmbSortColumn3.Items.Contains(SortInfo.Column3) AndAlso _
                    cmbSortDirection3.Items.Contains(SortInfo.Direction3) Then

                cmbSortColumn3.SelectedIndex = _
                    cmbSortColumn3.Items.IndexOf(SortInfo.Column3)
                cmbSortDirection3.SelectedIndex = _
                    cmbSortDirection3.Items.IndexOf(SortInfo.Direction3)
            Else
                cmbSortColumn3.SelectedIndex = 0
                cmbSortDirection3.SelectedIndex = 0
            End If

            '-------------------------------------------------------------------------
            '   iØŞ–¼AØŞİŞÀİ\¦•û–@
            '-------------------------------------------------------------------------
            If ItemNameDisplayFlag = True And ItemSubnameDisplayFlag = True Then
                ' Both flags True selects subname plus name; only the subname flag True selects
                ' subname alone; every other mix, including both False, selects the plain name.
                rdoItemSubnamePlus.Checked = True
            ElseIf ItemNameDisplayFlag = False And ItemSubnameDisplayFlag = True Then
                rdoItemSubname.Checked = True
            Else
                rdoItemName.Checked = True
            End If

            '-------------------------------------------------------------------------
            '   oÍƒf[ƒ^ƒNƒŠƒA
            '-------------------------------------------------------------------------
            grdOutputData.Rows.Clear()
            ' The output grid is emptied before the header lookup is rebuilt and displayOutputData
            ' fills it again.
            grdOutputData.Columns.Clear()

            '-------------------------------------------------------------------------
            '   oÍƒf[ƒ^ò“¾
            '-------------------------------------------------------------------------
            '--------------------------------
            '   ‰ïS‚Ì‚Ìiià°Ä“à•”–¼‚ÌƒLƒ[Bî•ñiiØŞİŞÀؕ\¦j
            '--------------------------------
            glbOutputColumnHeaderDictionary = New Dictionary(Of String, String)

            ' glbOutputColumnHeaderDictionary maps header text to the real column name. Example
            ' with column AMT and subname Amount: subname only gives Amount to AMT, subname plus
            ' name gives SUBNAME_PLUS_FORMAT filled with Amount and AMT, and an empty subname or
            ' subname display off gives AMT to AMT. Two columns producing the same header text
            ' make Add throw, which the Catch reports before closing.
            For Each strKey As String In ColumnDictionary.Keys
                If ItemSubnameDisplayFlag AndAlso _
                            ItemInfoDictionary IsNot Nothing AndAlso _
                            ItemInfoDictionary.ContainsKey(strKey) Then

                    If ItemInfoDictionary.Item(strKey).Subname <> "" Then
                        If ItemNameDisplayFlag = False Then
                            '   ˜_—‚ÅAØŞİŞÀİ‚Ì‚İ
                            glbOutputColumnHeaderDictionary.Add( _
                                    ItemInfoDictionary.Item(strKey).Subname, strKey)
                        Else
                            '   ˜_—‚ÅAØŞİŞÀİAiØŞİΉpj
                            glbOutputColumnHeaderDictionary.Add( _
                                    String.Format(SUBNAME_PLUS_FORMAT, _
                                                 ItemInfoDictionary.Item(strKey).Subname, _
                                                 strKey), _
                                            strKey)
                        End If
                    Else
                        '   ˜_—‚ÅAiØŞİΉpj
                        glbOutputColumnHeaderDictionary.Add(strKey, strKey)
                    End If
                Else
                    '   ˜_—‚ÅAiØŞİΉpj
                    glbOutputColumnHeaderDictionary.Add(strKey, strKey)
                End If
            Next

            '-------------------------------------------------------------------------
            '   ‰ï•\¦
            '-------------------------------------------------------------------------
            displayOutputData()
            ' Drawing comes only after every setting is in place. enabledButton(True) follows it,
            ' after the setting writes above, such as the account-month value whose change handler
            ' calls enabledButton(False), have already run.
            enabledButton(True)

            '   ÀsŒãî•ñWİ‚İž‚İ
            readConfig()

        Catch ex As Exception
            ' Errors are shown with the form caption as title, and the form is then closed instead
            ' of staying half loaded.
            MsgBox(My.Resources.Message.EXCEPTION_OCCURRED _
                    & ControlChars.CrLf & ControlChars.CrLf _
                    & My.Resources.Message.DETAIL_INFO_HEADER & ControlChars.CrLf _
                    & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, _
                    My.Resources.FormParts.FORM_LIST_CAPTION)
            Close()
        Finally
            ' OpenFlag is set even when loading failed, and the guard flag is lowered so later
            ' user edits reach the grid handlers.
            OpenFlag = True
            glbInitialize = False
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' –‘©‚ê‚ÅÀsŒãî•ñWİ‚«‚İ
    ''' </summary>
    Private Sub frmList_FormClosed(ByVal sender As System.Object, _
                        ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' OpenFlag is cleared before the configuration is written on each close, whatever caused
        ' it.
        OpenFlag = False

        '   ÀsŒãî•ñWİ‚«‚İ
        writeConfig()

    End Sub

    ''' <summary>
    '''  •Â‚¶‚é
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    '''  iØŞİİ’èˆ—
    ''' </summary>
    Private Sub btnItemSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnItemSet.Click
        ' The form is disabled while the item dialog runs modally with the connection details and
        ' the current item dictionary passed into its properties; Finally re-enables it even after
        ' an error.
        Try
            Cursor = Cursors.WaitCursor
            Enabled = False

            '   ----------------------------
            '   ‰ï•\¦
            '   ----------------------------
            Dim dlg As New frmItem
            dlg.DatabaseKind = DatabaseKind
            dlg.ServerAddress = ServerAddress
            dlg.ServerUser = ServerUser
            dlg.ServerPassword = ServerPassword
            dlg.DatabaseName = DatabaseName
            dlg.UniqueDatabaseName = UniqueDatabaseName
            dlg.TableName = TableName
            dlg.ItemInfoDictionary = ItemInfoDictionary

            dlg.ShowDialog()
            ' Only a saved dialog changes state. ItemCustomFlag is True when the returned
            ' dictionary has entries and False when it is Nothing or empty; the dictionary is then
            ' taken over and enabledButton(False) is called, as for any other setting change.
            If dlg.SaveFlag Then
                If dlg.ItemInfoDictionary Is Nothing OrElse _
                                    dlg.ItemInfoDictionary.Count = 0 Then

                    ItemCustomFlag = False
                Else
                    ItemCustomFlag = True
                End If

                ItemInfoDictionary = dlg.ItemInfoDictionary
                enabledButton(False)
            End If
            dlg.Dispose()

        Catch ex As Exception
            MsgBox(My.Resources.Message.EXCEPTION_OCCURRED _
                    & ControlChars.CrLf & ControlChars.CrLf _
                    & My.Resources.Message.DETAIL_INFO_HEADER & ControlChars.CrLf _
                    & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, _
                    My.Resources.FormParts.FORM_LIST_CAPTION)
        Finally
            Enabled = True
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    '''   ‹ps
    ''' </summary>
    Private Sub btnRefresh_Click(ByVal sender As System.Object, _
                    ByVal e As System.EventArgs) Handles btnRefresh.Click
        ' Redraws first and logs afterwards, so an exception while drawing skips the log entry;
        ' the entry records the form caption and the button's text.
        Try
            Cursor = Cursors.WaitCursor
            Enabled = False

            '-------------------------------------------------------------------------
            '   ‰ï•\¦
            '-------------------------------------------------------------------------
            displayOutputData()
            enabledButton(True)

            '-------------------------------------------------------------------------
            '   ©”O‹L˜^
            '-------------------------------------------------------------------------
            glbDB.insertOperationLog(My.Resources.FormParts.FORM_LIST_CAPTION, _
                btnRefresh.Text)

        Catch ex As Exception
            MsgBox(My.Resources.Message.EXCEPTION_OCCURRED _
                    & ControlChars.CrLf & ControlChars.CrLf _
                    & My.Resources.Message.DETAIL_INFO_HEADER & ControlChars.CrLf _
                    & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, _
                    My.Resources.FormParts.FORM_LIST_CAPTION)
        Finally
            Enabled = True
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    '''   \¦ƒ^ƒCƒv•ÏX
    ''' </summary>
    Private Sub rdoDisplayCount_CheckedChanged(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles _
                                    rdoDisplayCountAll.CheckedChanged, _
                                    rdoDisplayCountTop.CheckedChanged

        ' Both radios of the pair are wired here, so a change to either one makes the count box
        ' follow the Top radio.
        numDisplayCount.Enabled = rdoDisplayCountTop.Checked
    End Sub

    ''' <summary>
    ''' Excel oÍŒ»İî•ñ•ÏX
    ''' </summary>
    Private Sub rdoExcelCount_CheckedChanged(ByVal sender As System.Object, _
                                             ByVal e As System.EventArgs) Handles _
                                                    rdoExcelCountAll.CheckedChanged, _
                                                    rdoExcelCountTop.CheckedChanged

        ' Same pairing for the Excel count: the box is editable only while Top is selected.
        numExcelCount.Enabled = rdoExcelCountTop.Checked
    End Sub

    ''' <summary>
    '''   CSV oÍŒ»İî•ñ•ÏX
    ''' </summary>
    Private Sub rdoCSVCount_CheckedChanged(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles _
                                    rdoCSVCountAll.CheckedChanged, _
                                    rdoCSVCountTop.CheckedChanged


        ' Same pairing for the CSV count.
        numCSVCount.Enabled = rdoCSVCountTop.Checked
    End Sub

    ''' <summary>
    '''   ’PˆÊ‚Ì”FƒA[ƒJƒCƒu”
    ''' </summary>
    Private Sub numAccountsMonth_ValueChanged(ByVal sender As System.Object, _
                                              ByVal e As System.EventArgs) Handles numAccountsMonth.ValueChanged
        Try
            ' Any change of the month count, including a value set during Load, calls
            ' enabledButton(False).
            enabledButton(False)

        Catch ex As Exception
            MsgBox(My.Resources.Message.EXCEPTION_OCCURRED _
                     & ControlChars.CrLf & ControlChars.CrLf _
                     & My.Resources.Message.DETAIL_INFO_HEADER & ControlChars.CrLf _
                     & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, _
                     My.Resources.FormParts.FORM_LIST_CAPTION)
        End Try
    End Sub

    ''' <summary>
    '''   ƒOƒ‹[ƒvŒ¤Œ»İî•ñ•ÏX
    ''' </summary>
    Private Sub btnGroup_Click(ByVal sender As System.Object, _
                           ByVal e As System.EventArgs) Handles btnGroup.Click
        ' The button's caption serves as the toggle state: with the SET caption, each checked row
        ' gets COMBO_GROUPBY_ALL and unchecked rows are blanked; with any other caption, all group
        ' cells are blanked.
        Try
            Dim row As DataGridViewRow

            '   ƒOƒ‹[ƒvŒ¤Œ»
            If btnGroup.Text = My.Resources.FormParts.BUTTON_GROUPBY_SET Then

                For Each row In grdColumn.Rows
                    If row.Cells(COLUMN_CHECK).Value = True Then
                        row.Cells(COLUMN_GROUP).Value = _
                                My.Resources.FormParts.COMBO_GROUPBY_ALL
                    Else
                        row.Cells(COLUMN_GROUP).Value = ""
                    End If
                Next
                ' Each cell write in the loop raises grdColumn_CellValueChanged, which can reset
                ' the caption to SET while no checked row has a group yet; setting the caption
                ' after the loop keeps UNSET.
                btnGroup.Text = My.Resources.FormParts.BUTTON_GROUPBY_UNSET
            Else
                'ƒOƒ‹[ƒvŒ¤‰ğœ
                For Each row In grdColumn.Rows
                    row.Cells(COLUMN_GROUP).Value = ""
                Next
                btnGroup.Text = My.Resources.FormParts.BUTTON_GROUPBY_SET
            End If
            enabledButton(False)

        Catch ex As Exception
            MsgBox(My.Resources.Message.EXCEPTION_OCCURRED _
                                & ControlChars.CrLf & ControlChars.CrLf _
                                & My.Resources.Message.DETAIL_INFO_HEADER & ControlChars.CrLf _
                                & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, _
                                My.Resources.FormParts.FORM_LIST_CAPTION)
        Finally
            '   ƒ[ƒƒCƒh’ÇÕ‘Îô
            grdColumn.VirtualMode = True
            ' Turning VirtualMode on and straight back off leaves the grid non-virtual; it sits in
            ' Finally so it runs whether or not the loop failed.
            grdColumn.VirtualMode = False
        End Try
    End Sub

    ''' <summary>
    '''   ‘I‘ğ‡(ON)
    ''' </summary>
    Private Sub btnColumnON_Click(sender As System.Object, e As System.EventArgs) Handles btnColumnON.Click
        Dim i As Integer

        ' Columns that cannot be output keep their locked, unchecked box.
        For i = 0 To grdColumn.Rows.Count - 1
            If grdColumn.Rows(i).Cells(COLUMN_CHECK).ReadOnly = False Then grdColumn.Rows(i).Cells(COLUMN_CHECK).Value = True
        Next
        enabledButton(False)
    End Sub

    ''' <summary>
    '''   ‘I‘ğ‡(OFF)
    ''' </summary>
    Private Sub btnColumnOFF_Click(sender As System.Object, e As System.EventArgs) Handles btnColumnOFF.Click
        Dim i As Integer

        For i = 0 To grdColumn.Rows.Count - 1
            ' OFF clears each box, read-only ones included; those already hold False.
            grdColumn.Rows(i).Cells(COLUMN_CHECK).Value = False
        Next
        enabledButton(False)
    End Sub


    ''' <summary>
    '''   grdColumn‚ÌÎÛ‡
    ''' </summary>
    Private Sub grdColumn_CellValueChanged(ByVal sender As System.Object, _
                                           ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
                                           Handles grdColumn.CellValueChanged
        ' Returns during Load and during this handler's own cell changes, so the group cell update
        ' below cannot re-enter it.
        If glbInitialize Then
            Exit Sub
        End If

        Try
            glbInitialize = True

            '-------------------------------------------------------------
            '   ‘I‘ğ‚³‚ê‚é‚ÆóƒOƒ‹[ƒvŒ¤ƒZƒbƒg
            '-------------------------------------------------------------
            Dim blnGroup As Boolean = False
            ' The button goes back to SET when no checked row has a group; this handler never
            ' switches it to UNSET, only btnGroup_Click does.
            Dim row As DataGridViewRow
            For Each row In grdColumn.Rows
                If row.Cells(COLUMN_CHECK).Value = True _
                  AndAlso CType(row.Cells(COLUMN_GROUP).Value, String) <> "" Then

                    blnGroup = True
                    Exit For
                End If
            Next

            If Not blnGroup Then
                btnGroup.Text = My.Resources.FormParts.BUTTON_GROUPBY_SET
            End If

            '   -----------------------------------------
            '   ƒ†[ƒU’è‹`Œ^ƒŠƒXƒg•ÏX
            '   -----------------------------------------
            If e.ColumnIndex = COLUMN_USER_TYPE AndAlso e.RowIndex >= 0 Then
                ' A new user type rebuilds the row's group choices through changeType; an empty
                ' cell passes an empty string.
                row = grdColumn.Rows(e.RowIndex)
                Dim strType As String = ""
                If row.Cells(COLUMN_USER_TYPE).Value IsNot Nothing Then
                    strType = CType(row.Cells(COLUMN_USER_TYPE).Value, String)
                End If

                CType(row.Cells(COLUMN_GROUP), clsDataGridViewGroupByComboBoxCell).changeType(strType)

                row = Nothing

            End If

            enabledButton(False)

        Catch ex As Exception
            MsgBox(My.Resources.Message.EXCEPTION_OCCURRED _
                                & ControlChars.CrLf & ControlChars.CrLf _
                                & My.Resources.Message.DETAIL_INFO_HEADER & ControlChars.CrLf _
                                & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, _
                                My.Resources.FormParts.FORM_LIST_CAPTION)
        Finally
            glbInitialize = False
        End Try
    End Sub

    ''' <summary>
    ''' ğŒÚ×ò^Û½Ï½Ä
    ''' </summary>
    Private Sub grdCondition_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdCondition.CellValueChanged
        ' Same guard as the column grid; ticking or editing a condition only calls
        ' enabledButton(False).
        If glbInitialize Then
            Exit Sub
        End If

        Try
            glbInitialize = True

            enabledButton(False)

        Catch ex As Exception
            MsgBox(My.Resources.Message.EXCEPTION_OCCURRED _
                     & ControlChars.CrLf & ControlChars.CrLf _
                     & My.Resources.Message.DETAIL_INFO_HEADER & ControlChars.CrLf _
                     & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, _
                     My.Resources.FormParts.FORM_LIST_CAPTION)
        Finally
            glbInitialize = False
        End Try
    End Sub

    ''' <summary>
    '''   ¡Œ®‚È‚µ
    ''' </summary>
    Private Sub grdColumn_CellEnter(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdColumn.CellEnter
        ' Header cells, with row or column index -1, are ignored.
        If e.RowIndex < 0 Or e.ColumnIndex < 0 Then
            Exit Sub
        End If

        Try
            If e.ColumnIndex = COLUMN_GROUP Then
                ' F4 opens a combo box's drop-down, so entering a group cell shows its list
                ' without a further click; any SendKeys failure is swallowed.
                My.Computer.Keyboard.SendKeys("{F4}", False)
            End If
        Catch ignored As Exception

        End Try
    End Sub

    ''' <summary>
    '''   ğŒˆê——Ø½Ìss
    ''' </summary>
    Private Sub grdCondition_CellDoubleClick(ByVal sender As Object, _
                     ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdCondition.CellDoubleClick

        ' Only a double-click on a data row's condition text cell calls updateCondition, with the
        ' form disabled and a wait cursor until it returns.
        If e.RowIndex < 0 Then
            Exit Sub
        End If

        If e.ColumnIndex <> CONDITION_COLUMN_STR Then
            Exit Sub
        End If

        Try
            Cursor = Cursors.WaitCursor
            Enabled = False

            updateCondition()

        Catch ex As Exception
            MsgBox(My.Resources.Message.EXCEPTION_OCCURRED _
                     & ControlChars.CrLf & ControlChars.CrLf _
                     & My.Resources.Message.DETAIL_INFO_HEADER & ControlChars.CrLf _
                     & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, _
                     My.Resources.FormParts.FORM_LIST_CAPTION)
        Finally
            Enabled = True
            Cursor = Cursors.Default
        End Try

    End Sub

End Class
