' Backs the list form's condition grid, its Excel, CSV and TSV export buttons, and its save
' button. Each condition shows only its label in grdCondition, while glbConditionDictionary maps
' that label to the condition text, so adding and deleting keep the grid and the dictionary in
' step. Excel export builds the column list in on-screen order, fetches a DataTable through the
' Oracle or SQL Server method, and writes it into a new workbook through COM. CSV and TSV export
' both hand off to createFile, differing only in the separator. Saving gathers the grids, counts,
' sort and item settings into clsTagConfig structures and passes them to createTagNode and then
' save. Most handlers disable the form and show a wait cursor, and undo both in Finally even on an
' early Exit Sub or Return.
Imports System.Xml
Imports TablesSearch.clsDataGridViewGroupByComboBoxCell
Imports System.Runtime.InteropServices
Imports Oracle.DataAccess.Types


Partial Public Class frmList

#Region "条件エリアのイベント"

    ''' <summary>条件選択変更時のデータグリッドイベント</summary>
    Private Sub grdCondition_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdCondition.SelectionChanged

        ' Update and Delete are enabled only when exactly one cell is selected and that cell is in
        ' the label column. Their click handlers recheck the same two conditions, so any change
        ' here must be made there too.
        If grdCondition.SelectedCells.Count = 1 Then
            If grdCondition.SelectedCells(0).ColumnIndex = CONDITION_COLUMN_STR Then
                btnConditionUpdate.Enabled = True
                btnConditionDelete.Enabled = True
            Else
                btnConditionUpdate.Enabled = False
                btnConditionDelete.Enabled = False
            End If
        Else
            btnConditionUpdate.Enabled = False
            btnConditionDelete.Enabled = False
        End If

    End Sub

    ''' <summary>条件追加ボタンクリック時のイベント</summary>
    Private Sub btnConditionAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConditionAdd.Click

        Try
            Me.Cursor = Cursors.WaitCursor
            Me.Enabled = False

            ' Maps column name to user type for frmCondition, taking only grdColumn rows whose
            ' user type is non-empty; a Nothing cell compares equal to "" in VB and is skipped. A
            ' repeated column name makes Add throw, which ends up in the error message below.
            Dim tempUserTypeDictionary As New Dictionary(Of String, String)
            For Each objRow As DataGridViewRow In grdColumn.Rows
                If CType(objRow.Cells(COLUMN_USER_TYPE).Value, String) <> "" Then
                    tempUserTypeDictionary.Add(CType(objRow.Cells(COLUMN_NAME).Value, String), CType(objRow.Cells(COLUMN_USER_TYPE).Value, String))
                End If
            Next

            ' The dialog starts with an empty label and condition text. Both are read back after
            ' ShowDialog, and if either is still empty the dialog is treated as cancelled and
            ' nothing is added.
            Dim frmObj As New frmCondition
            frmObj.DatabaseKind = Me.DatabaseKind
            frmObj.ConditionLabel = ""
            frmObj.ConditionString = ""
            frmObj.ColumnDictionary = Me.ColumnDictionary
            frmObj.UserTypeDictionary = tempUserTypeDictionary
            frmObj.ShowDialog()

            If frmObj.ConditionLabel <> "" AndAlso frmObj.ConditionString <> "" Then
                ' The label is the dictionary key and the grid's only link to its condition text,
                ' so a duplicate label is refused. Exit Sub here still runs Finally, but it skips
                ' the enabledButton call.
                If glbConditionDictionary.ContainsKey(frmObj.ConditionLabel) Then
                    MsgBox(My.Resources.Message.SEARCH_CONDITION_DUPLICATE, MsgBoxStyle.Information, My.Resources.FormParts.FORM_LIST_CAPTION)
                    Exit Sub
                End If
                glbConditionDictionary.Add(frmObj.ConditionLabel, frmObj.ConditionString)
                ' The new row is added at the end, checked by default, and its label cell is
                ' selected.
                grdCondition.Rows.Add()
                With grdCondition.Rows(grdCondition.Rows.Count - 1)
                    .Cells(CONDITION_COLUMN_CHECK).Value = True
                    .Cells(CONDITION_COLUMN_STR).Value = frmObj.ConditionLabel
                    .Cells(CONDITION_COLUMN_STR).Selected = True
                End With

            End If

            ' The same call follows a deletion and a change to numDisplayCount.
            enabledButton(False)

        Catch ex As Exception
            MsgBox(My.Resources.Message.EXCEPTION_OCCURRED & ControlChars.CrLf & ControlChars.CrLf & My.Resources.Message.DETAIL_INFO_HEADER & ControlChars.CrLf & ex.Message, MsgBoxStyle.Critical, My.Resources.FormParts.FORM_LIST_CAPTION)
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>条件変更ボタンクリック時のイベント</summary>
    Private Sub btnConditionUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConditionUpdate.Click

        ' These guards repeat the test in grdCondition_SelectionChanged, so a click can only act
        ' on a single selected label cell.
        If grdCondition.SelectedCells.Count <> 1 Then
            Return
        End If
        If grdCondition.SelectedCells(0).ColumnIndex <> CONDITION_COLUMN_STR Then
            Return
        End If

        Try
            Me.Cursor = Cursors.WaitCursor
            Me.Enabled = False

            updateCondition()

        Catch ex As Exception
            MsgBox(My.Resources.Message.EXCEPTION_OCCURRED & ControlChars.CrLf & ControlChars.CrLf & My.Resources.Message.DETAIL_INFO_HEADER & ControlChars.CrLf & ex.Message, MsgBoxStyle.Critical, My.Resources.FormParts.FORM_LIST_CAPTION)
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>条件削除ボタンクリック時のイベント</summary>
    Private Sub btnConditionDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConditionDelete.Click

        If grdCondition.SelectedCells.Count <> 1 Then
            Return
        End If
        If grdCondition.SelectedCells(0).ColumnIndex <> CONDITION_COLUMN_STR Then
            Return
        End If

        Try
            Me.Cursor = Cursors.WaitCursor
            Me.Enabled = False

            ' The row index and label are read before anything is removed. A label that is missing
            ' from the dictionary still has its grid row removed, without error.
            Dim intRowIndex As Integer = grdCondition.SelectedCells(0).RowIndex
            Dim strConditionLabel As String = CType(grdCondition.Rows(intRowIndex).Cells(CONDITION_COLUMN_STR).Value, String)
            If glbConditionDictionary.ContainsKey(strConditionLabel) Then
                glbConditionDictionary.Remove(strConditionLabel)
            End If
            grdCondition.Rows.RemoveAt(intRowIndex)

            enabledButton(False)

        Catch ex As Exception
            MsgBox(My.Resources.Message.EXCEPTION_OCCURRED & ControlChars.CrLf & ControlChars.CrLf & My.Resources.Message.DETAIL_INFO_HEADER & ControlChars.CrLf & ex.Message, MsgBoxStyle.Critical, My.Resources.FormParts.FORM_LIST_CAPTION)
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        End Try

    End Sub

#End Region

#Region "ファイル出力エリアのイベント"

    ''' <summary>Excel出力ボタンクリック時のイベント</summary>
    Private Sub btnOutputExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOutputExcel.Click

        ' The COM references are declared outside Try so that Finally can pass them to
        ' releaseComObject whether the export succeeds or fails partway through.
        Dim objApp As Excel.Application = Nothing
        Dim objBooks As Excel.Workbooks = Nothing
        Dim objBook As Excel.Workbook = Nothing
        Dim objRange As Excel.Range = Nothing

        Try
            Me.Cursor = Cursors.WaitCursor
            Me.Enabled = False

            ' A count of 0 asks the fetch methods for all rows. A positive count comes from
            ' numExcelCount only when the "top N" option is checked.
            Dim intOutputCount As Integer = 0
            If rdoExcelCountTop.Checked = True Then
                intOutputCount = Convert.ToInt32(numExcelCount.Value)
            End If

            '出力対象項目
            Dim listColumnHeader As New List(Of String)
            Dim listColumnName As New List(Of String)

            ' For each display position, the inner loop finds the column shown at that position.
            ' Headers and names therefore follow the on-screen order, not the column index order.
            ' For example, if column 2 was dragged to the front, its header comes first.
            For intDisplayIndex As Integer = 0 To grdOutputData.Columns.Count - 1
                For intColumnIndex As Integer = 0 To grdOutputData.Columns.Count - 1

                    If grdOutputData.Columns(intColumnIndex).DisplayIndex = intDisplayIndex Then
                        Dim strTitle As String = grdOutputData.Columns(intColumnIndex).HeaderText
                        listColumnHeader.Add(strTitle)
                        ' The name passed to the query defaults to the header text. It is replaced
                        ' by the mapped name only when glbOutputColumnHeaderDictionary has a
                        ' non-empty entry for that header, so listColumnName(i) always pairs with
                        ' listColumnHeader(i).
                        Dim strColName As String = strTitle
                        If glbOutputColumnHeaderDictionary IsNot Nothing AndAlso _
                           glbOutputColumnHeaderDictionary.ContainsKey(strTitle) AndAlso _
                           glbOutputColumnHeaderDictionary(strTitle) <> "" Then
                            strColName = glbOutputColumnHeaderDictionary(strTitle)
                        End If
                        listColumnName.Add(strColName)
                        Exit For
                    End If

                Next
            Next

            Dim tempDataTable As DataTable = Nothing

            ' Only the exact, case-sensitive string "Oracle" takes the Oracle path; every other
            ' DatabaseKind value goes to the SQL Server method.
            If Me.DatabaseKind = "Oracle" Then
                tempDataTable = Me.getDataTableForOracle(intOutputCount, listColumnName)
            Else
                tempDataTable = Me.getDataTableForSQLServer(intOutputCount, listColumnName)
            End If

            ' A Nothing result ends the export without a message, and Finally still re-enables the
            ' form.
            If tempDataTable Is Nothing OrElse IsDBNull(tempDataTable) = True Then
                Exit Sub
            End If

            ' Truncation applies only when all rows were requested (intOutputCount = 0). An
            ' ExcelMaxRowCount of 0 or less means no limit. For example, with a limit of 1000 and
            ' 1200 rows, the message names row 1001 and the last 200 rows are removed.
            If intOutputCount = 0 AndAlso mdlAppConfig.ExcelMaxRowCount > 0 AndAlso _
               mdlAppConfig.ExcelMaxRowCount < tempDataTable.Rows.Count Then

                ' The number shown is the first row that will be dropped, which is
                ' ExcelMaxRowCount + 1.
                MsgBox("Excelの出力制限を超えているため、" & mdlAppConfig.ExcelMaxRowCount + 1 & "件目以降のデータを切り捨てます。", MsgBoxStyle.Exclamation, Me.Text)
                Do While tempDataTable.Rows.Count > mdlAppConfig.ExcelMaxRowCount
                    tempDataTable.Rows.RemoveAt(tempDataTable.Rows.Count - 1)
                Loop

            End If

            ' VB array bounds are inclusive, so this array has Rows.Count + 1 rows and one column
            ' per output column, and row 0 holds the headers. For example, 3 data rows and 2
            ' columns give a 4×2 array; with no data rows it holds only the header row.
            Dim arrObj(tempDataTable.Rows.Count, listColumnName.Count - 1) As Object

            ' A header gets its group appended in full-width parentheses when its output column
            ' has a group that is non-empty and not ITEM_GROUP_ALL. For example, header "A" with
            ' group "G" becomes "A（G）".
            For i As Integer = 0 To listColumnName.Count - 1
                arrObj(0, i) = listColumnHeader(i)
                If Me.OutputColumnDictionary.ContainsKey(listColumnName(i)) = True Then
                    Dim ocs As clsTagConfig.ColumnOutputInfoStruct = Me.OutputColumnDictionary(listColumnName(i))
                    If ocs.Group <> "" AndAlso ocs.Group <> clsDataGridViewGroupByComboBoxCell.ITEM_GROUP_ALL Then
                        arrObj(0, i) &= "（" & ocs.Group & "）"
                    End If
                End If
            Next

            ' Data row r goes to array row r + 1. Values are read by position, so column i of the
            ' DataTable is taken to match listColumnName(i).
            If tempDataTable.Rows.Count > 0 Then
                For intRowCount As Integer = 0 To tempDataTable.Rows.Count - 1
                    For intColumnCount As Integer = 0 To listColumnName.Count - 1
                        arrObj(intRowCount + 1, intColumnCount) = tempDataTable.Rows(intRowCount).Item(intColumnCount)
                    Next
                Next
            End If

            ' Alerts are switched off while the workbook is built and switched back on just before
            ' Excel is shown to the user.
            objApp = New Excel.ApplicationClass
            objBooks = objApp.Workbooks
            objApp.DisplayAlerts = False
            objBook = objBooks.Add()

            ' A column whose user type passes isOutputFormatText gets the text format "@" before
            ' any values are written, so Excel keeps those values as text. A name missing from
            ' ColumnDictionary throws, and the export fails with the Excel failure message.
            For intColumnCount As Integer = 0 To listColumnName.Count - 1
                Dim uType As String = Me.ColumnDictionary(listColumnName(intColumnCount))
                If clsDataTypeJudge.isOutputFormatText(uType) = True Then
                    objBook.Worksheets(1).Columns(getColumnName(intColumnCount + 1)).NumberFormatLocal = "@"
                End If
            Next

            ' The range starts at A1 and matches the array's dimensions, so a single Value
            ' assignment writes the headers and all data at once.
            objRange = CType(objBook.Worksheets(1).Range(objBook.Worksheets(1).Cells(1, 1), objBook.Worksheets(1).Cells(arrObj.GetLength(0), arrObj.GetLength(1))), Excel.Range)
            objRange.Value = arrObj
            releaseComObject(objRange)
            ' The second range spans column A through the last output column. AutoFit is applied
            ' to the whole columns of its current region.
            objRange = CType(objBook.Worksheets(1).Range("A:" & getColumnName(listColumnName.Count)), Excel.Range)
            objRange.CurrentRegion.EntireColumn.AutoFit()

            ' Excel is made visible and left running for the user; only the .NET references are
            ' released. Finally calls releaseComObject again on these same variables, including on
            ' the failure path.
            releaseComObject(objBook)
            objApp.DisplayAlerts = True
            objApp.Visible = True

            releaseComObject(objBooks)
            releaseComObject(objApp)

            '操作ログ登録
            glbDB.insertOperationLog(My.Resources.FormParts.FORM_LIST_CAPTION, btnOutputExcel.Text)

        Catch ex As Exception
            MsgBox(My.Resources.Message.EXCEL_OUTPUT_FAILURE & ControlChars.CrLf & ControlChars.CrLf & My.Resources.Message.DETAIL_INFO_HEADER & ControlChars.CrLf & ex.Message, MsgBoxStyle.Critical, My.Resources.FormParts.FORM_LIST_CAPTION)
        Finally
            releaseComObject(objRange)
            releaseComObject(objBook)
            releaseComObject(objBooks)
            releaseComObject(objApp)
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>CSV出力ボタンクリック時のイベント</summary>
    Private Sub btnOutputCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOutputCSV.Click

        Try
            ' Cancelling the dialog returns before the form is disabled. Finally still resets
            ' Enabled and the cursor, which is harmless at that point.
            If dlgSaveFileCSV.ShowDialog() <> Windows.Forms.DialogResult.OK Then
                Return
            End If

            Me.Cursor = Cursors.WaitCursor
            Me.Enabled = False

            ' When createFile returns False, the handler returns with no log entry and no success
            ' message. The comma separator is the only difference from the TSV handler.
            If createFile(dlgSaveFileCSV.FileName, ",") = False Then
                Return
            End If

            '操作ログ登録
            glbDB.insertOperationLog(My.Resources.FormParts.FORM_LIST_CAPTION, btnOutputCSV.Text)

            MsgBox(My.Resources.Message.FILE_OUTPUT_SUCCESS, MsgBoxStyle.Information, My.Resources.FormParts.FORM_LIST_CAPTION)

        Catch ex As Exception
            MsgBox(My.Resources.Message.EXCEPTION_OCCURRED & ControlChars.CrLf & ControlChars.CrLf & My.Resources.Message.DETAIL_INFO_HEADER & ControlChars.CrLf & ex.Message, MsgBoxStyle.Critical, My.Resources.FormParts.FORM_LIST_CAPTION)
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>TSV出力ボタンクリック時のイベント</summary>
    Private Sub btnOutputTSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOutputTSV.Click

        Try
            If dlgSaveFileTSV.ShowDialog() <> Windows.Forms.DialogResult.OK Then
                Return
            End If

            Me.Cursor = Cursors.WaitCursor
            Me.Enabled = False

            If createFile(dlgSaveFileTSV.FileName, ControlChars.Tab) = False Then
                Return
            End If

            '操作ログ登録
            glbDB.insertOperationLog(My.Resources.FormParts.FORM_LIST_CAPTION, btnOutputTSV.Text)

            MsgBox(My.Resources.Message.FILE_OUTPUT_SUCCESS, MsgBoxStyle.Information, My.Resources.FormParts.FORM_LIST_CAPTION)

        Catch ex As Exception
            MsgBox(My.Resources.Message.EXCEPTION_OCCURRED & ControlChars.CrLf & ControlChars.CrLf & My.Resources.Message.DETAIL_INFO_HEADER & ControlChars.CrLf & ex.Message, MsgBoxStyle.Critical, My.Resources.FormParts.FORM_LIST_CAPTION)
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        End Try

    End Sub

#End Region

#Region "データ保存エリアのイベント"

    ''' <summary>データ保存ボタンクリック時のイベント</summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        ' Declared outside Try so that Finally can dispose it on an early Exit Sub or an
        ' exception.
        Dim objTagConfig As clsTagConfig = Nothing

        Try
            '保存画面起動
            Dim frmObj As New frmSave
            frmObj.ConfigFileName = Me.ConfigFileName
            frmObj.ConfigTag = Me.ConfigTag
            frmObj.ShowDialog()
            ' An empty file name or tag coming back from frmSave is treated as a cancelled save.
            If frmObj.ConfigFileName = "" OrElse frmObj.ConfigTag = "" Then
                Exit Sub
            End If

            '保存中は画面を操作できないようにする
            Me.Cursor = Cursors.WaitCursor
            Me.Enabled = False
            ' The main form is disabled as well; Finally re-enables it together with this form.
            frmMain.Enabled = False

            objTagConfig = New clsTagConfig(frmObj.ConfigFileName)

            '保存ノードの存在チェック
            Dim nodeTag As XmlNode = objTagConfig.getTagNode(frmObj.ConfigTag)
            ' If the tag already exists, the user must confirm overwriting it; declining exits,
            ' and Finally disposes the config. The node, whether Nothing or existing, is passed on
            ' to createTagNode.
            If nodeTag IsNot Nothing Then
                If MsgBox(My.Resources.Message.TAG_OVERWRITE_CONFIRM, MsgBoxStyle.YesNo, My.Resources.FormParts.FORM_LIST_CAPTION) <> MsgBoxResult.Yes Then
                    Exit Sub
                End If
            End If

            '表示行数の取得
            Dim intDisplayCount As Integer = 0
            ' Each count stays 0 unless its "top N" option is checked, the same convention the
            ' Excel export uses.
            If rdoDisplayCountTop.Checked Then
                intDisplayCount = Convert.ToInt32(numDisplayCount.Value)
            End If

            'Excel出力時最大行数の取得
            Dim intExcelCount As Integer = 0
            If rdoExcelCountTop.Checked Then
                intExcelCount = Convert.ToInt32(numExcelCount.Value)
            End If

            'CSV出力時最大行数の取得
            Dim intCSVCount As Integer = 0
            If rdoCSVCountTop.Checked Then
                intCSVCount = Convert.ToInt32(numCSVCount.Value)
            End If

            '表示項目情報取得
            Dim listColumnOutput As New List(Of clsTagConfig.ColumnOutputInfoStruct)
            For i As Integer = 0 To grdColumn.Rows.Count - 1
                ' For each checked column, the code looks for the output grid column whose header,
                ' mapped through glbOutputColumnHeaderDictionary, equals the column name, and
                ' records that column's display index and width. If no output column matches,
                ' Index stays -1 and Width stays 0.
                If grdColumn.Rows(i).Cells(COLUMN_CHECK).Value = True Then
                    Dim columnInfo As clsTagConfig.ColumnOutputInfoStruct
                    columnInfo.Name = CType(grdColumn.Rows(i).Cells(COLUMN_NAME).Value, String)
                    columnInfo.Index = -1
                    columnInfo.Width = 0
                    For j As Integer = 0 To grdOutputData.Columns.Count - 1
                        Dim dgvc As DataGridViewColumn = grdOutputData.Columns(j)
                        Dim strDisplayColumnName As String = dgvc.HeaderText
                        If glbOutputColumnHeaderDictionary.ContainsKey(strDisplayColumnName) = True Then
                            strDisplayColumnName = glbOutputColumnHeaderDictionary(strDisplayColumnName)
                        End If
                        If strDisplayColumnName = columnInfo.Name Then
                            columnInfo.Index = dgvc.DisplayIndex
                            columnInfo.Width = dgvc.Width
                            Exit For
                        End If
                        dgvc = Nothing
                    Next
                    columnInfo.Group = CType(grdColumn.Rows(i).Cells(COLUMN_GROUP).Value, String)
                    columnInfo.Len = 0
                    ' A length value that cannot be converted to Integer falls back to 0 instead
                    ' of aborting the save.
                    Try
                        columnInfo.Len = CType(grdColumn.Rows(i).Cells(COLUMN_LEN).Value, Integer)
                    Catch ex As Exception
                        columnInfo.Len = 0
                    End Try
                    columnInfo.UserType = CType(grdColumn.Rows(i).Cells(COLUMN_USER_TYPE).Value, String)
                    listColumnOutput.Add(columnInfo)
                End If
            Next

            '条件情報取得
            Dim listCondition As New List(Of clsTagConfig.ConditionInfoStruct)
            ' Conditions are saved in grid row order with their checked state. A row whose label
            ' is not in glbConditionDictionary is skipped.
            For Each objRow As DataGridViewRow In grdCondition.Rows
                Dim strConditionLabel As String = CType(objRow.Cells(CONDITION_COLUMN_STR).Value, String)
                If glbConditionDictionary.ContainsKey(strConditionLabel) = False Then
                    Continue For
                End If
                Dim conditionInfo As clsTagConfig.ConditionInfoStruct
                conditionInfo.Label = strConditionLabel
                conditionInfo.SQL = glbConditionDictionary(strConditionLabel)
                conditionInfo.CheckedFlag = CType(objRow.Cells(CONDITION_COLUMN_CHECK).Value, Boolean)
                listCondition.Add(conditionInfo)
            Next

            '絞込情報
            Dim listColumnNarrow As New List(Of clsTagConfig.ColumnNarrowInfoStruct)
            Dim dictListItem As New Dictionary(Of String, List(Of String))
            ' For each column of the narrowing grid, the code stores its header, display index and
            ' width, plus each row's value keyed by the header. Values are trimmed, and Nothing is
            ' stored as "". For example, cells " a" and Nothing give ["a", ""]. A repeated header
            ' makes Add throw.
            For i As Integer = 0 To grdNarrowData.Columns.Count - 1
                Dim dgvc As DataGridViewColumn = grdNarrowData.Columns(i)
                Dim colInfo As clsTagConfig.ColumnNarrowInfoStruct
                colInfo.Name = dgvc.HeaderText
                colInfo.Index = dgvc.DisplayIndex
                colInfo.Width = dgvc.Width
                dgvc = Nothing
                listColumnNarrow.Add(colInfo)

                Dim listCheckedValue As New List(Of String)
                For j As Integer = 0 To grdNarrowData.Rows.Count - 1
                    If grdNarrowData.Rows(j).Cells(i).Value Is Nothing Then
                        listCheckedValue.Add("")
                    Else
                        listCheckedValue.Add(CType(grdNarrowData.Rows(j).Cells(i).Value, String).Trim)
                    End If
                Next
                dictListItem.Add(colInfo.Name, listCheckedValue)
            Next

            'ソート情報
            Dim sortInfo As clsTagConfig.SortInfoStruct
            sortInfo.Column1 = cmbSortColumn1.Text
            sortInfo.Direction1 = cmbSortDirection1.Text
            sortInfo.Column2 = cmbSortColumn2.Text
            sortInfo.Direction2 = cmbSortDirection2.Text
            sortInfo.Column3 = cmbSortColumn3.Text
            sortInfo.Direction3 = cmbSortDirection3.Text

            '項目名選択
            Dim itemSubname As Boolean = True
            ' Both item flags are inverted: each is True unless its radio button is checked. For
            ' example, checking rdoItemName makes itemName False.
            If rdoItemSubname.Checked = True Then
                itemSubname = False
            End If

            '項目名（日本語）選択
            Dim itemName As Boolean = True
            If rdoItemName.Checked = True Then
                itemName = False
            End If

            Dim itemInfoDictionary As Dictionary(Of String, clsTagConfig.ItemInfoStruct) = Nothing
            ' Item information is saved only when ItemCustomFlag is set; otherwise Nothing is
            ' passed.
            If Me.ItemCustomFlag = True Then
                itemInfoDictionary = Me.ItemInfoDictionary
            End If

            objTagConfig.createTagNode(nodeTag, frmObj.ConfigTag, Me.DatabaseKind, _
                                       Me.txtDatabase.Text, Me.txtTable.Text, _
                                       intDisplayCount, intExcelCount, intCSVCount, Convert.ToInt32(numAccountsMonth.Value), _
                                       listColumnOutput, rdoConditionAND.Checked, listCondition, _
                                       listColumnNarrow, dictListItem, chkTrim.Checked, _
                                       sortInfo, itemSubname, itemName, itemInfoDictionary)

            ' After saving, the config is disposed and set to Nothing so that Finally does not
            ' dispose it a second time.
            objTagConfig.save(frmObj.ConfigFileName)
            objTagConfig.Dispose()
            objTagConfig = Nothing

            '操作ログ登録
            glbDB.insertOperationLog(My.Resources.FormParts.FORM_LIST_CAPTION, btnSave.Text)

            '表示状態の更新
            Me.ConfigFileName = frmObj.ConfigFileName
            ' The form's state changes only after a successful save: it adopts the chosen file and
            ' tag, sets UpdateFlag, and shows the tag in the title as "caption - tag".
            Me.ConfigTag = frmObj.ConfigTag
            Me.UpdateFlag = True
            Me.Text = My.Resources.FormParts.FORM_LIST_CAPTION
            If Me.ConfigTag <> "" Then
                Me.Text &= " - " & Me.ConfigTag
            End If

        Catch ex As Exception
            MsgBox(My.Resources.Message.EXCEPTION_OCCURRED & ControlChars.CrLf & ControlChars.CrLf & My.Resources.Message.DETAIL_INFO_HEADER & ControlChars.CrLf & ex.Message, MsgBoxStyle.Critical, My.Resources.FormParts.FORM_LIST_CAPTION)
        Finally
            If objTagConfig IsNot Nothing Then
                objTagConfig.Dispose()
            End If
            frmMain.Enabled = True
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Changing the display count makes the same enabledButton(False) call used after adding or
    ''' deleting a condition.
    ''' </summary>
    Private Sub numDisplayCount_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles numDisplayCount.ValueChanged

        enabledButton(False)

    End Sub


End Class
