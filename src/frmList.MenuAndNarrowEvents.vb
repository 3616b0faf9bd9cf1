' Event handlers of frmList react to edits of the search, sort and filter settings, run the
' context menus of the output grid and the filter grid, and paint row numbers in both grids' row
' headers. Changes to the condition and item radio buttons, the sort combo boxes, the trim check
' box, the filter key list and filter cell values each call enabledButton(False). The filter menu
' sets Cut and Paste on opening from the grid selection and the clipboard, then enables both again
' on closing. Paste writes tab- and line-separated clipboard text into grdNarrowData starting at
' the current cell. Most Try blocks report an exception in a message box titled
' FormParts.FORM_LIST_CAPTION.
Option Explicit On

Imports System.ComponentModel
Imports Microsoft.Office.Interop
Imports System.Data.SqlClient
Imports System.Text.Encoding
Imports TablesSearch.My.Resources

Partial Public Class frmList
    Inherits System.Windows.Forms.Form

#Region "rdoCondition_CheckedChanged"
    '============================================================================================================
    '　項目名：検索（[rdoConditionOR]と[rdoConditionAND]の共通処理）
    '　　機能：発生イベントに関わらず処理を共通化
    '============================================================================================================
    Private Sub rdoCondition_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                            Handles rdoConditionOR.CheckedChanged, _
                                                    rdoConditionAND.CheckedChanged
        ' Either radio button raising CheckedChanged lands here. Switching one button on turns the
        ' other off, so a single click can run this twice; the result is the same
        ' enabledButton(False) call.
        enabledButton(False)
    End Sub
#End Region

#Region "rdoItem_CheckedChanged"
    '============================================================================================================
    '　項目名：検索（[rdoItemSubname]と[rdoItemSubnamePlus]と[rdoItemName]の共通処理）
    '　　機能：発生イベントに関わらず処理を共通化
    '============================================================================================================
    Private Sub rdoItem_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                            Handles rdoItemSubname.CheckedChanged, rdoItemName.CheckedChanged, rdoItemSubnamePlus.CheckedChanged
        ' The three item radio buttons share this handler, so a change between any two of them
        ' ends in one enabledButton(False) call, whichever button raised the event.
        enabledButton(False)
    End Sub
#End Region

#Region "cmbSort_SelectedIndexChanged"
    '============================================================================================================
    '　項目名：一覧（[cmbSortColumn1]と[cmbSortDirection1]と[cmbSortColumn2]と[cmbSortDirection2]と[cmbSortColumn3]と[cmbSortDirection3]）
    '　　機能：発生イベントに関わらず処理を共通化
    '============================================================================================================
    Private Sub cmbSort_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                Handles cmbSortDirection2.SelectedIndexChanged,
                                        cmbSortColumn3.SelectedIndexChanged,
                                        cmbSortDirection3.SelectedIndexChanged,
                                        cmbSortColumn2.SelectedIndexChanged,
                                        cmbSortColumn1.SelectedIndexChanged,
                                        cmbSortDirection1.SelectedIndexChanged
        ' Changing the column or the direction of any of the three sort levels resets the buttons
        ' the same way. The sender is not read.
        enabledButton(False)
    End Sub
#End Region

#Region "mnuNarrow_Opening"
    '============================================================================================================
    '　項目名：フィルタコピー＆貼付
    '　　機能：メニューの表示チェック
    '============================================================================================================
    Private Sub mnuNarrow_Opening(sender As Object, e As CancelEventArgs) Handles mnuNarrow.Opening
        ' Runs just before the filter context menu appears, so the enabled state of Cut and Paste
        ' reflects the grid and clipboard at that moment.
        Try
            ' Cut needs at least one selected cell in grdNarrowData. Copy, Delete and Select All
            ' are left as they are.
            If grdNarrowData.SelectedCells.Count = 0 Then
                mnuitemNarrowCut.Enabled = False
            Else
                mnuitemNarrowCut.Enabled = True
            End If
            Dim clipText As String
            ' GetData returns Nothing when the clipboard holds no Unicode text, for example after
            ' an image was copied. That case turns Paste off.
            clipText = Clipboard.GetData(DataFormats.UnicodeText)
            If clipText Is Nothing Then
                mnuitemNarrowPaste.Enabled = False
            Else
                mnuitemNarrowPaste.Enabled = True
            End If
        Catch ex As Exception
            ' An exception from the grid or the clipboard, such as the clipboard being held by
            ' another process, is shown to the user instead of being raised further.
            MsgBox(Message.EXCEPTION_OCCURRED _
                   & vbCrLf & vbCrLf _
                   & Message.DETAIL_INFO_HEADER & vbCrLf _
                   & ex.Message, _
                   MsgBoxStyle.Critical, _
                   FormParts.FORM_LIST_CAPTION)
        End Try
    End Sub
#End Region
#Region "mnuitemOutputCopy_Click"
    '============================================================================================================
    '　項目名：メインテーブルコピー
    '　　機能：変更なし
    '　　変更：["MsgBox(" + Message.EXCEPTION_OCCURED → "MsgBox(Message.EXCEPTION_OCCURED]
    '============================================================================================================
    Private Sub mnuitemOutputCopy_Click(sender As Object, e As EventArgs) Handles mnuitemOutputCopy.Click
        Try
            ' GetClipboardContent builds a data object from the selected cells of grdOutputData.
            ' It returns Nothing when no cells are selected, and then the clipboard is left
            ' untouched.
            Dim obj As DataObject = Me.grdOutputData.GetClipboardContent()
            If Not obj Is Nothing Then
                ' The clipboard is emptied first, so the new object is the only content and no
                ' earlier formats remain next to it.
                System.Windows.Forms.Clipboard.Clear()
                System.Windows.Forms.Clipboard.SetDataObject(obj)
            End If
        Catch ex As Exception
            MsgBox(Message.EXCEPTION_OCCURRED _
                   & vbCrLf & vbCrLf _
                   & Message.DETAIL_INFO_HEADER & vbCrLf _
                   & ex.Message, _
                   MsgBoxStyle.Critical, _
                   FormParts.FORM_LIST_CAPTION)
        End Try
    End Sub
#End Region
#Region "mnuitemOutputAllSelect_Click"
    '============================================================================================================
    '　項目名：メインテーブル全選択
    '　　機能：変更なし
    '　　変更：["MsgBox(" + Message.EXCEPTION_OCCURED → "MsgBox(Message.EXCEPTION_OCCURED]
    '============================================================================================================
    Private Sub mnuitemOutputAllSelect_Click(sender As Object, e As EventArgs) Handles mnuitemOutputAllSelect.Click
        Try
            ' Selecting every cell here lets the copy item above pick up the whole output table.
            Me.grdOutputData.SelectAll()
        Catch ex As Exception
            MsgBox(Message.EXCEPTION_OCCURRED _
                   & vbCrLf & vbCrLf _
                   & Message.DETAIL_INFO_HEADER & vbCrLf _
                   & ex.Message, _
                   MsgBoxStyle.Critical, _
                   FormParts.FORM_LIST_CAPTION)
        End Try
    End Sub
#End Region
#Region "mnuNarrow_Closed"
    '============================================================================================================
    '　項目名：フィルタコピー＆貼付
    '　　機能：メニュー使用を可能に
    '============================================================================================================
    Private Sub mnuNarrow_Closed(sender As Object, e As ToolStripDropDownClosedEventArgs) Handles mnuNarrow.Closed
        ' Runs when the filter menu closes. Both items go back to enabled, so the state set in
        ' mnuNarrow_Opening holds only while the menu is shown.
        Try
            mnuitemNarrowCut.Enabled = True
            mnuitemNarrowPaste.Enabled = True
        Catch ex As Exception
            MsgBox(Message.EXCEPTION_OCCURRED _
                   & vbCrLf & vbCrLf _
                   & Message.DETAIL_INFO_HEADER & vbCrLf _
                   & ex.Message, _
                   MsgBoxStyle.Critical, _
                   FormParts.FORM_LIST_CAPTION)
        End Try
    End Sub
#End Region

#Region "mnuitemNarrowCut_Click"
    '============================================================================================================
    '　項目名：フィルタ切取
    '　　機能：選択セルの内容を切取
    '============================================================================================================
    Private Sub mnuitemNarrowCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuitemNarrowCut.Click
        Dim obj As DataObject
        Dim cel As DataGridViewCell
        Try
            ' The data object is built before any cell is cleared, so the clipboard receives the
            ' values as they were before the cut.
            obj = Me.grdNarrowData.GetClipboardContent()
            If obj IsNot Nothing AndAlso Me.grdNarrowData.SelectedCells.Count > 0 Then
                System.Windows.Forms.Clipboard.Clear()
                'フィルタ内容をコピー
                System.Windows.Forms.Clipboard.SetDataObject(obj)
                ' Read-only cells are copied to the clipboard but keep their value, so a cut over
                ' a mixed selection clears only the editable cells.
                For Each cel In Me.grdNarrowData.SelectedCells
                    If cel.ReadOnly = True Then
                        Continue For
                    End If
                    cel.Value = Nothing
                Next

            End If
        Catch ex As Exception
            MsgBox(Message.EXCEPTION_OCCURRED _
                   & vbCrLf & vbCrLf _
                   & Message.DETAIL_INFO_HEADER & vbCrLf _
                   & ex.Message, _
                   MsgBoxStyle.Critical, _
                   FormParts.FORM_LIST_CAPTION)
        End Try
    End Sub
#End Region
#Region "mnuitemNarrowCopy_Click"
    '============================================================================================================
    '　項目名：フィルタコピー
    '　　機能：フィルタ内容をコピー
    '　　変更：["MsgBox(" + Message.EXCEPTION_OCCURED → "MsgBox(Message.EXCEPTION_OCCURED]
    '============================================================================================================
    Private Sub mnuitemNarrowCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuitemNarrowCopy.Click
        Try
            ' Works like the output table copy, but on the filter grid. Nothing is cleared, and
            ' with no selection the clipboard keeps what it had.
            Dim obj As DataObject = Me.grdNarrowData.GetClipboardContent()
            If Not obj Is Nothing Then
                System.Windows.Forms.Clipboard.Clear()
                'フィルタ内容をコピー
                System.Windows.Forms.Clipboard.SetDataObject(obj)
            End If
        Catch ex As Exception
            MsgBox(Message.EXCEPTION_OCCURRED _
                   & vbCrLf & vbCrLf _
                   & Message.DETAIL_INFO_HEADER & vbCrLf _
                   & ex.Message, _
                   MsgBoxStyle.Critical, _
                   FormParts.FORM_LIST_CAPTION)
        End Try
    End Sub
#End Region
#Region "mnuitemNarrowPaste_Click"
    '============================================================================================================
    '　項目名：フィルタ貼付
    '　　機能：開始セルから貼付
    '============================================================================================================
    Private Sub mnuitemNarrowPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuitemNarrowPaste.Click
        ' Pastes clipboard text into grdNarrowData as a block. Lines go to rows and tab-separated
        ' fields go to columns, starting at the current cell.
        Try
            Dim clipText As String
            clipText = Clipboard.GetData(DataFormats.UnicodeText)
            If clipText Is Nothing Then
                ' No text on the clipboard ends the paste before the wait cursor is shown. The
                ' Finally block still runs.
                Exit Sub
            End If
            Me.Cursor = Cursors.WaitCursor
            ' If no cell is current, reading CurrentCell throws, and the Catch block reports it.
            Dim startPasteColumnIndex As Integer = Me.grdNarrowData.CurrentCell.ColumnIndex
            Dim startPasteRowIndex As Integer = Me.grdNarrowData.CurrentCell.RowIndex
            ' Non-empty text is split into lines. An empty string only blanks the current cell, in
            ' the Else branch below.
            If clipText <> "" Then
                '貼付データを配列へ
                ' A line ends with CR LF, or with LF alone in Mono's clipboard text.
                Dim allLine As String() = clipText.Replace(vbCrLf, vbLf).Split(ControlChars.Lf)
                ' A spreadsheet ends its text with a line break, which starts no line of its own.
                If allLine.Length > 1 AndAlso allLine(allLine.Length - 1) = "" Then ReDim Preserve allLine(allLine.Length - 2)

                ' When the grid can add rows, enough rows are added to hold every line. Otherwise
                ' a block that runs past the last row is refused before anything is written.
                If Me.grdNarrowData.AllowUserToAddRows = True Then
                    ' For example, start row 2 with 3 lines and 4 rows gives 2 + 3 - 4 = 1. The
                    ' loop then runs for 0 and 1 and adds two rows. A negative result adds none.
                    Dim addRowIndex As Integer = (startPasteRowIndex + allLine.Length) - Me.grdNarrowData.Rows.Count
                    Dim i As Integer
                    For i = 0 To addRowIndex
                        Me.grdNarrowData.Rows.Add()
                    Next
                ElseIf startPasteRowIndex + allLine.Length > Me.grdNarrowData.Rows.Count Then
                    ' For example, start row 3 with 2 lines against 4 rows gives 5 > 4, so the
                    ' message is shown and no cell changes.
                    MsgBox(Message.PASTE_RANGE_OVER, MsgBoxStyle.Exclamation, FormParts.FORM_LIST_CAPTION)
                    Exit Sub
                End If

                ' Tabs are not trimmed, so empty leading or trailing fields of a row are kept as
                ' blanks. For example, a tab followed by A pastes A into the column after the start.
                Dim trimChars As Char() = {ControlChars.Cr, ControlChars.Lf}

                Dim lineLoop As Integer
                ' Line n of the clipboard goes to grid row startPasteRowIndex + n, so rows stay
                ' aligned even when a line is empty.
                For lineLoop = 0 To allLine.Length - 1
                    Dim record As String = allLine(lineLoop)
                    ' An empty line does not end the paste. Its row is handled in the Else branch,
                    ' which blanks only the start column.
                    If Not record = "" Then

                        'データの前後の空白及びヘッダー及びフッダー文字を削除
                        record = record.Trim(trimChars)

                        'レコードデータを配列へ
                        Dim dataList As String() = record.Split(ControlChars.Tab)

                        ' The width check is made for each line. A line too wide for the remaining
                        ' columns stops the paste, and rows from earlier lines keep the values
                        ' already written.
                        If startPasteColumnIndex + dataList.Length > Me.grdNarrowData.Columns.Count Then
                            MsgBox(Message.PASTE_RANGE_OVER, MsgBoxStyle.Exclamation, FormParts.FORM_LIST_CAPTION)
                            Exit Sub
                        End If

                        Dim columnLoop As Integer
                        ' For example, "a" Tab "b" pasted at column 1 of row 0 writes a to cell
                        ' (1,0) and b to cell (2,0). Read-only cells in the block are passed over
                        ' and keep their value.
                        For columnLoop = 0 To dataList.Length - 1
                            If Me.grdNarrowData(startPasteColumnIndex + columnLoop, startPasteRowIndex + lineLoop).ReadOnly = True Then
                                Continue For
                            End If
                            Me.grdNarrowData(startPasteColumnIndex + columnLoop, startPasteRowIndex + lineLoop).Value = dataList(columnLoop)
                        Next
                    Else
                        ' A read-only start cell on an empty line is passed over, and pasting
                        ' continues with the next line.
                        If Me.grdNarrowData(startPasteColumnIndex, startPasteRowIndex + lineLoop).ReadOnly = True Then
                            Continue For
                        End If
                        Me.grdNarrowData(startPasteColumnIndex, startPasteRowIndex + lineLoop).Value = ""

                    End If
                Next
            Else
                ' The clipboard held an empty string. Only the current cell is cleared, unless it
                ' is read-only.
                If Me.grdNarrowData(startPasteColumnIndex, startPasteRowIndex).ReadOnly = True Then
                    Exit Sub
                End If
                Me.grdNarrowData(startPasteColumnIndex, startPasteRowIndex).Value = ""
            End If
        Catch ex As Exception
            ' Failures here are shown with the Information icon, not Critical.
            MsgBox(Message.EXCEPTION_OCCURRED _
                   & vbCrLf & vbCrLf _
                   & Message.DETAIL_INFO_HEADER & vbCrLf _
                   & ex.Message, _
                   MsgBoxStyle.Information, _
                   FormParts.FORM_LIST_CAPTION)
        Finally
            ' The Finally block runs after a finished paste, an early Exit Sub or an exception, so
            ' the VirtualMode toggle and the cursor reset happen on every path.
            Me.grdNarrowData.VirtualMode = True
            Me.grdNarrowData.VirtualMode = False
            Me.Cursor = Cursors.Default
        End Try
    End Sub
#End Region

#Region "mnuitemNarrowDelete_Click"
    '============================================================================================================
    '　項目名：フィルタ削除
    '　　機能：なし⇒実際はキー送信
    '============================================================================================================
    Private Sub mnuitemNarrowDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuitemNarrowDelete.Click
        ' Sends a Delete keystroke to the control that has focus instead of clearing cells
        ' directly. When that control is grdNarrowData, grdNarrowData_KeyDown clears its selected
        ' editable cells.
        My.Computer.Keyboard.SendKeys("{DEL}", False)
    End Sub
#End Region
#Region "mnuitemNarrowAllSelect_Click"
    '============================================================================================================
    '　項目名：フィルタ全選択
    '　　機能：フィルタ内容を全選択
    '　　変更：["MsgBox(" + Message.EXCEPTION_OCCURED → "MsgBox(Message.EXCEPTION_OCCURRED]
    '============================================================================================================
    Private Sub mnuitemNarrowAllSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuitemNarrowAllSelect.Click
        Try
            ' Selects every filter cell, so a following Copy, Cut or Delete covers the whole
            ' filter table.
            Me.grdNarrowData.SelectAll()
        Catch ex As Exception
            MsgBox(Message.EXCEPTION_OCCURRED _
                   & vbCrLf & vbCrLf _
                   & Message.DETAIL_INFO_HEADER & vbCrLf _
                   & ex.Message, _
                   MsgBoxStyle.Information, _
                   FormParts.FORM_LIST_CAPTION)
        End Try
    End Sub
#End Region
#Region "lstNarrowColumn_SelectedValueChanged"
    '============================================================================================================
    '　項目名：フィルタ(キー)
    '　　機能：キー項目確定時、フィルタフィールド(列）を生成
    '============================================================================================================
    Private Sub lstNarrowColumn_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                            Handles lstNarrowColumn.SelectedValueChanged
        ' Rebuilds the filter grid from the items checked in lstNarrowColumn, so all typed filter
        ' values are dropped each time the selection changes.
        Try
            'フィルタフィールドの作成
            Me.grdNarrowData.Rows.Clear()
            ' With no checked item, the grid ends up with no columns.
            Me.grdNarrowData.Columns.Clear()
            Dim i As Integer
            For i = 0 To Me.lstNarrowColumn.CheckedItems.Count - 1
                ' Columns are named ColumnNarrow0, ColumnNarrow1 and so on, in the order of
                ' CheckedItems. Each header shows the text of the item. For example, two checked
                ' items give ColumnNarrow0 and ColumnNarrow1.
                Me.grdNarrowData.Columns.Add("ColumnNarrow" & CStr(i), _
                                    Me.lstNarrowColumn.CheckedItems(i).ToString())
            Next
            ' The key set changed, so the buttons are reset the same way as for the other search
            ' settings.
            enabledButton(False)
        Catch ex As Exception
            MsgBox(Message.EXCEPTION_OCCURRED _
                   & vbCrLf & vbCrLf _
                   & Message.DETAIL_INFO_HEADER & vbCrLf _
                   & ex.Message, _
                   MsgBoxStyle.Critical, _
                   FormParts.FORM_LIST_CAPTION)
        Finally
            '   キー列の初期化を防止
            Me.grdNarrowData.VirtualMode = True
            ' Runs even when building the columns failed, so the grid always goes through this
            ' toggle after a rebuild.
            Me.grdNarrowData.VirtualMode = False
        End Try

    End Sub
#End Region


    ''' <summary>
    ''' Turning trimming on or off is treated as a change of the search settings, like the radio
    ''' buttons above.
    ''' </summary>
    Private Sub chkTrim_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTrim.CheckedChanged
        Try
            enabledButton(False)
        Catch ex As Exception
            MsgBox(Message.EXCEPTION_OCCURRED _
                   & vbCrLf & vbCrLf _
                   & Message.DETAIL_INFO_HEADER & vbCrLf _
                   & ex.Message, _
                   MsgBoxStyle.Critical, _
                   FormParts.FORM_LIST_CAPTION)
        End Try
    End Sub
#Region "grdNarrowData_CellValueChanged"
    '============================================================================================================
    '　項目名：フィルター(キーフィルターセル)
    '　　機能：変更があった時、ボタンの使用制限を設定
    '============================================================================================================
    Private Sub grdNarrowData_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles _
                                                    grdNarrowData.CellValueChanged
        ' While glbInitialize is True, value changes made during setup return at once and do not
        ' call enabledButton.
        If glbInitialize = True Then
            Exit Sub
        End If
        Try
            ' Each edit of a filter cell, including a paste or a cut that clears cells, calls this
            ' once per changed cell.
            enabledButton(False)
        Catch ex As Exception
            MsgBox(Message.EXCEPTION_OCCURRED _
                   & vbCrLf & vbCrLf _
                   & Message.DETAIL_INFO_HEADER & vbCrLf _
                   & ex.Message, _
                   MsgBoxStyle.Critical, _
                   FormParts.FORM_LIST_CAPTION)
        End Try
    End Sub
#End Region
#Region "grdNarrowData_KeyDown"
    '============================================================================================================
    '　項目名：フィルター(キーフィルターセル)
    '　　機能：DEL キーの処理
    '============================================================================================================
    Private Sub grdNarrowData_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
                                            grdNarrowData.KeyDown
        ' Key presses are ignored while the form is initializing.
        If glbInitialize = True Then
            Exit Sub
        End If
        Dim cell As DataGridViewCell
        Try
            ' Only the Delete key acts. Other keys reach the grid as usual.
            If e.KeyCode = Keys.Delete Then
                Me.Cursor = Cursors.WaitCursor
                ' The sender is the filter grid, reached late-bound, so the same cells as in the
                ' grid's selection are cleared.
                If sender.SelectedCells.Count > 0 Then
                    For Each cell In sender.SelectedCells
                        If cell.ReadOnly = True Then
                            Continue For
                        End If
                        ' Clearing a cell raises CellValueChanged for it, so the buttons are reset
                        ' through grdNarrowData_CellValueChanged.
                        cell.Value = Nothing
                    Next

                End If
            End If
        Catch ex As Exception
            MsgBox(Message.EXCEPTION_OCCURRED _
                   & vbCrLf & vbCrLf _
                   & Message.DETAIL_INFO_HEADER & vbCrLf _
                   & ex.Message, _
                   MsgBoxStyle.Critical, _
                   FormParts.FORM_LIST_CAPTION)
        Finally
            ' The cursor is restored for every key press, including keys other than Delete.
            Me.Cursor = Cursors.Default
        End Try
    End Sub
#End Region
#Region "グリッドビューに行ヘッダー・ナンバーを設定"
    '============================================================================================================
    '　項目名：グリッドビューに行ヘッダー・ナンバーを設定
    '　　機能：
    '============================================================================================================
    '   メイン出力
    ''' <summary>
    ''' メインテーブルの行ヘッダーに行番号を設定
    ''' </summary>
    ''' <param name="sender">イベントの発生元</param>
    ''' <param name="e">イベントデータ</param>
    ''' <remarks></remarks>
    Private Sub grdOutputData_RowPostPaint(ByVal sender As System.Object, _
               ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) _
               Handles grdOutputData.RowPostPaint

        ' Draws the row number over the row header after the row has been painted. Row index 0
        ' shows 1, index 9 shows 10.
        Try
            '行ヘッダーに行番号を表示する
            Dim rect As Rectangle = New Rectangle(e.RowBounds.Location.X, _
                            e.RowBounds.Location.Y, _
                            Me.grdOutputData.RowHeadersWidth - 4, _
                            e.RowBounds.Height)

            'Row数、表示テキストを配置
            TextRenderer.DrawText(e.Graphics, _
                                    (e.RowIndex + 1).ToString(), _
                                    Me.grdOutputData.RowHeadersDefaultCellStyle.Font, _
                                    rect, Me.grdOutputData.RowHeadersDefaultCellStyle.ForeColor, _
                                    TextFormatFlags.Right Or _
                                    TextFormatFlags.VerticalCenter)


        Catch ex As Exception
            ' This handler runs on every row paint, so one failure can raise a message box for
            ' each row drawn.
            MsgBox(Message.EXCEPTION_OCCURRED _
                   & vbCrLf & vbCrLf _
                   & Message.DETAIL_INFO_HEADER & vbCrLf _
                   & ex.Message, _
                   MsgBoxStyle.Critical, _
                   FormParts.FORM_LIST_CAPTION)
        End Try
    End Sub
#End Region
#Region "grdNarrowData_RowPostPaint"
    '============================================================================================================
    '　項目名：グリッドビューに行ヘッダー・ナンバーを設定
    '　　機能：
    '============================================================================================================
    '   キーコンディション処理
    ''' <summary>
    ''' グリッドビューの行ヘッダーに行番号を設定
    ''' </summary>
    ''' <param name="sender">イベントの発生元</param>
    ''' <param name="e">イベントデータ</param>
    ''' <remarks></remarks>
    Private Sub grdNarrowData_RowPostPaint(ByVal sender As System.Object, _
               ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) _
               Handles grdNarrowData.RowPostPaint

        ' The same numbering as grdOutputData_RowPostPaint, using the filter grid's own header
        ' width, font and color.
        Try
            '行ヘッダーに行番号を表示する
            Dim rect As Rectangle = New Rectangle(e.RowBounds.Location.X, _
                            e.RowBounds.Location.Y, _
                            Me.grdNarrowData.RowHeadersWidth - 4, _
                            e.RowBounds.Height)

            'Row数、表示テキストを配置
            TextRenderer.DrawText(e.Graphics, _
                                    (e.RowIndex + 1).ToString(), _
                                    Me.grdNarrowData.RowHeadersDefaultCellStyle.Font, _
                                    rect, Me.grdNarrowData.RowHeadersDefaultCellStyle.ForeColor, _
                                    TextFormatFlags.Right Or _
                                    TextFormatFlags.VerticalCenter)


        Catch ex As Exception
            ' A failure is reported for each row painted, as in the output grid handler.
            MsgBox(Message.EXCEPTION_OCCURRED _
                   & vbCrLf & vbCrLf _
                   & Message.DETAIL_INFO_HEADER & vbCrLf _
                   & ex.Message, _
                   MsgBoxStyle.Critical, _
                   FormParts.FORM_LIST_CAPTION)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Attaching this handler to the four grids keeps DataGridView from showing its default error
    ''' dialog. The empty body drops the error without any message.
    ''' </summary>
    Private Sub grdColumn_DataError(ByVal sender As Object, e As DataGridViewDataErrorEventArgs) Handles grdOutputData.DataError, grdColumn.DataError, grdCondition.DataError, grdNarrowData.DataError
        Try

        Catch ex As Exception

        End Try
    End Sub

End Class
