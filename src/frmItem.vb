' A Windows form that lists the columns of one database table in a grid and lets the user give
' each column a subname and a note. On load it chooses an Oracle or SQL Server access object from
' DatabaseKind and fetches the column list with the server properties, so the caller must set
' those properties before showing the form. It then fills the grid, copies in any subname and note
' already held in ItemInfoDictionary, and restores the window bounds from the personal config.
' Save rebuilds ItemInfoDictionary from the rows that have text, rejects duplicate display names,
' then sets SaveFlag and closes; the caller reads those two properties afterwards. A context menu
' offers cut, copy, tab-separated paste and select-all on the grid, and every close writes the
' window bounds back to the config.
Imports System.Xml

Public Class frmItem
    ''' <summary>
    ''' Cell indexes into grdList, used by load, save and paste alike, so they follow the grid's
    ''' column order.
    ''' </summary>
    Private Const COLUMN_POSITION As Integer = 0
    Private Const COLUMN_NAME As Integer = 1
    Private Const COLUMN_TYPE_NAME As Integer = 2
    Private Const COLUMN_SUBNAME As Integer = 3
    Private Const COLUMN_NOTE As Integer = 4

    ''' <summary>
    ''' Created in Load, and only the Load handler calls it.
    ''' </summary>
    Private glbDB As clsDBAccess = Nothing
    ''' <summary>
    ''' Only the exact value "Oracle" selects the Oracle access class; any other value, empty
    ''' included, selects SQL Server.
    ''' </summary>
    Public Property DatabaseKind As String = ""
    Public Property ServerAddress As String = ""
    Public Property ServerUser As String = ""
    Public Property ServerPassword As String = ""
    Public Property DatabaseName As String = ""
    Public Property UniqueDatabaseName As String = ""
    Public Property TableName As String = ""
    ''' <summary>
    ''' Keyed by the column name as returned from the database. A save replaces it with a new
    ''' dictionary, so one passed in by the caller is never changed.
    ''' </summary>
    Public Property ItemInfoDictionary As Dictionary(Of String, clsTagConfig.ItemInfoStruct) = Nothing
    ''' <summary>
    ''' Becomes True only at the end of a save that passed every check; the close button, the
    ''' window's own close, a duplicate-name error or an exception all leave it False.
    ''' </summary>
    Public Property SaveFlag As Boolean = False

    Private Sub frmItem_Load(ByVal sender As System.Object, _
                             ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Cursor = Cursors.WaitCursor
            '----------------------------------------------------------------
            ' データベース操作クラスの生成
            '----------------------------------------------------------------
            If (Me.DatabaseKind = "Oracle") Then
                glbDB = New clsDBAccessForOracle(DBTimeoutSec)   ' Oracle
            Else
                glbDB = New clsDBAccessForSQLServer(DBTimeoutSec)  ' SQL Server
            End If
            '----------------------------------------------------------------
            ' テーブル情報リストの取得
            '----------------------------------------------------------------
            Me.txtTable.Text = Me.TableName
            ' The table name is read back from txtTable, which was set from TableName on the line
            ' above, so the two agree here.
            Dim infoList As List(Of clsDBAccess.TableInfoStruct) = _
                glbDB.getTableInfoList(Me.ServerAddress, _
                                       Me.ServerUser, _
                                       Me.ServerPassword, _
                                       Me.DatabaseName, _
                                       Me.txtTable.Text)
            '----------------------------------------------------------------
            'リストにデータ登録
            '----------------------------------------------------------------
            If (infoList Is Nothing OrElse infoList.Count = 0) Then
                ' With no columns the grid stays empty and readConfig is skipped, so the window
                ' keeps its designer bounds; Finally still restores the cursor.
                Return
            End If
            '----------------------------------------------------------------
            Me.grdList.Rows.Add(infoList.Count)
            Dim i As Integer = 0
            For i = 0 To infoList.Count - 1
                Dim info As clsDBAccess.TableInfoStruct = infoList(i)
                With (Me.grdList.Rows(i))
                    '----------------------------------------------------------------
                    '序数
                    '----------------------------------------------------------------
                    .Cells(COLUMN_POSITION).Value = info.Position
                    '----------------------------------------------------------------
                    '正式名
                    '----------------------------------------------------------------
                    .Cells(COLUMN_NAME).Value = info.ColumnName
                    '----------------------------------------------------------------
                    '型名
                    '----------------------------------------------------------------
                    .Cells(COLUMN_TYPE_NAME).Value = info.TypeName
                    '----------------------------------------------------------------
                    '別名／備考
                    '----------------------------------------------------------------
                    If (Me.ItemInfoDictionary Is Nothing OrElse Me.ItemInfoDictionary.ContainsKey(info.ColumnName) = False) Then
                        .Cells(COLUMN_SUBNAME).Value = ""
                        .Cells(COLUMN_NOTE).Value = ""
                    Else
                        .Cells(COLUMN_SUBNAME).Value = Me.ItemInfoDictionary.Item(info.ColumnName).Subname
                        .Cells(COLUMN_NOTE).Value = Me.ItemInfoDictionary.Item(info.ColumnName).Note
                    End If
                End With

            Next
            '----------------------------------------------------------------
            ' Configの読み込み
            '----------------------------------------------------------------
            readConfig()
        Catch ex As Exception
            MsgBox(My.Resources.Message.EXCEPTION_OCCURRED & vbCrLf & vbCrLf _
                   & My.Resources.Message.DETAIL_INFO_HEADER & vbCrLf _
                   & ex.Message, _
                   MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, Me.Text)
            Me.Close()
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub frmItem_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Runs on every close path, whether after save, the close button, or the window's own
        ' close box.
        writeConfig()
    End Sub

    Private Sub btnSave_Click(sender As System.Object, e As System.EventArgs) Handles btnSave.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            ' The result is built in a new dictionary, so the caller's stays as it was unless the
            ' save goes through.
            Dim newItemInfoDictionary As New Dictionary(Of String, clsTagConfig.ItemInfoStruct)
            Dim itemNameList As New List(Of String)
            Dim row As DataGridViewRow
            For Each row In Me.grdList.Rows
                '=====================================================================
                If (row.Cells(COLUMN_SUBNAME).Value Is Nothing OrElse CType(row.Cells(COLUMN_SUBNAME).Value, String).Trim = "") Then
                    If (row.Cells(COLUMN_NOTE).Value Is Nothing OrElse CType(row.Cells(COLUMN_NOTE).Value, String).Trim = "") Then
                        Continue For    '別名、備考ともに空白のため、行スキップ
                    End If
                End If
                '=====================================================================
                Dim info As New clsTagConfig.ItemInfoStruct
                '=====================================================================
                '正式名
                '=====================================================================
                info.Name = row.Cells(COLUMN_NAME).Value
                '=====================================================================
                '別名
                '=====================================================================
                If (row.Cells(COLUMN_SUBNAME).Value Is Nothing) Then
                    info.Subname = ""
                Else
                    info.Subname = CType(row.Cells(COLUMN_SUBNAME).Value, String).Trim
                End If
                '=====================================================================
                '備考
                '=====================================================================
                If (row.Cells(COLUMN_NOTE).Value Is Nothing) Then
                    info.Note = ""
                Else
                    info.Note = CType(row.Cells(COLUMN_NOTE).Value, String).Trim
                End If
                '=====================================================================
                '別名や正式名が重複していないかをチェック
                '=====================================================================
                If (info.Subname = "" AndAlso itemNameList.Contains(info.Name)) Then
                    MsgBox("項目名が重複して指定されています", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, My.Resources.FormParts.FORM_LIST_CAPTION)
                    Return
                ElseIf (info.Subname <> "" AndAlso itemNameList.Contains(info.Subname)) Then
                    MsgBox("項目名が重複して指定されています", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, My.Resources.FormParts.FORM_LIST_CAPTION)
                    Return
                End If

                ' Dictionary.Add throws if the same column name reaches it twice, and the Catch
                ' below then reports it without saving.
                newItemInfoDictionary.Add(info.Name, info)
                If (info.Subname = "") Then
                    itemNameList.Add(info.Name)
                Else
                    itemNameList.Add(info.Subname)
                End If
            Next
            '----------------------------------------------------------------
            Me.ItemInfoDictionary = newItemInfoDictionary
            MsgBox(My.Resources.Message.CUSTUM_SAVE_CONFIRM, MsgBoxStyle.OkOnly, Me.Text)
            Me.SaveFlag = True
            Me.Close()
        Catch ex As Exception
            MsgBox(My.Resources.Message.EXCEPTION_OCCURRED & vbCrLf & vbCrLf _
                   & My.Resources.Message.DETAIL_INFO_HEADER & vbCrLf _
                   & ex.Message, _
                   MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, Me.Text)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        ' Leaves ItemInfoDictionary and SaveFlag as they were.
        Me.Close()
    End Sub

    'コンテキストメニュー
    Private Sub mnuList_Opening(ByVal sender As Object, _
                                ByVal e As System.ComponentModel.CancelEventArgs) Handles mnuList.Opening
        Try
            ' Cut is offered only when at least one cell is selected and none of the selection is
            ' read-only; Copy and select-all are never disabled here.
            If (Me.grdList.SelectedCells.Count = 0) Then
                Me.mnuitemCut.Enabled = False
            Else
                '選択セル数が複数とセル範囲選択の場合
                Dim cell As DataGridViewCell = Nothing
                Dim flag As Boolean = True

                ' One read-only cell disables Cut for the whole selection, the same case
                ' mnuitemCut_Click refuses.
                For Each cell In Me.grdList.SelectedCells
                    If cell.ReadOnly Then
                        flag = False
                        Exit For
                    End If
                Next
                Me.mnuitemCut.Enabled = flag
            End If
            ' GetData returns Nothing when the clipboard holds no text.
            Dim clipText As String = Clipboard.GetData(DataFormats.UnicodeText)
            ' Paste is enabled whenever text is present, whatever the target cell;
            ' mnuitemPaste_Click does the range and read-only checks.
            If (clipText Is Nothing) Then
                Me.mnuitemPaste.Enabled = False
            Else
                Me.mnuitemPaste.Enabled = True
            End If
        Catch ex As Exception
            MsgBox(My.Resources.Message.EXCEPTION_OCCURRED & vbCrLf & vbCrLf _
                   & My.Resources.Message.DETAIL_INFO_HEADER & vbCrLf _
                   & ex.Message, _
                   MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, My.Resources.FormParts.FORM_LIST_CAPTION)
        End Try
    End Sub

    'コンテキストメニュー
    Private Sub mnuList_Closed(ByVal sender As Object, _
                               ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles mnuList.Closed
        Try
            ' Between showings both items stay enabled; Opening works out their state afresh each
            ' time the menu appears.
            Me.mnuitemCut.Enabled = True
            Me.mnuitemPaste.Enabled = True
        Catch ex As Exception
            MsgBox(My.Resources.Message.EXCEPTION_OCCURRED & vbCrLf & vbCrLf _
                   & My.Resources.Message.DETAIL_INFO_HEADER & vbCrLf _
                   & ex.Message, _
                   MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, My.Resources.FormParts.FORM_LIST_CAPTION)
        End Try
    End Sub

    'コンテキストメニュー：「切り取り」タップ時
    Private Sub mnuitemCut_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) Handles mnuitemCut.Click
        Try
            Dim cell As DataGridViewCell = Nothing
            ' Cut is all-or-nothing: any read-only cell in the selection aborts it before the
            ' clipboard is touched.
            For Each cell In Me.grdList.SelectedCells
                If (cell.ReadOnly = True) Then
                    Return
                End If
            Next

            ' GetClipboardContent returns Nothing when the grid has nothing to copy, and then
            ' nothing is cleared.
            Dim dataObj As DataObject = Me.grdList.GetClipboardContent
            If (dataObj IsNot Nothing AndAlso Me.grdList.SelectedCells.Count > 0) Then
                Clipboard.Clear()
                Clipboard.SetDataObject(dataObj)
                '切り取りの場合は、選択されているセルをクリア
                For Each cell In Me.grdList.SelectedCells
                    If (cell.ReadOnly = False) Then
                        ' A cleared cell holds Nothing, which save treats as blank.
                        cell.Value = Nothing
                    End If
                Next
            End If
        Catch ex As Exception
            MsgBox(My.Resources.Message.EXCEPTION_OCCURRED & vbCrLf & vbCrLf _
                   & My.Resources.Message.DETAIL_INFO_HEADER & vbCrLf _
                   & ex.Message, _
                   MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, My.Resources.FormParts.FORM_LIST_CAPTION)
        End Try
    End Sub

    'コンテキストメニュー：「コピー」タップ時
    Private Sub mnuitemCopy_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) Handles mnuitemCopy.Click
        Try
            ' Unlike cut, copy also takes read-only cells.
            Dim dataObj As DataObject = Me.grdList.GetClipboardContent
            If (dataObj IsNot Nothing) Then
                Clipboard.Clear()
                Clipboard.SetDataObject(dataObj)
            End If
        Catch ex As Exception
            MsgBox(My.Resources.Message.EXCEPTION_OCCURRED & vbCrLf & vbCrLf _
                   & My.Resources.Message.DETAIL_INFO_HEADER & vbCrLf _
                   & ex.Message, _
                   MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, My.Resources.FormParts.FORM_LIST_CAPTION)
        End Try
    End Sub

    'コンテキストメニュー：「貼り付け」タップ時
    Private Sub mnuitemPaste_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) Handles mnuitemPaste.Click
        Try
            Dim clipText As String = Clipboard.GetData(DataFormats.UnicodeText)
            If (clipText Is Nothing) Then
                Return
            End If
            Me.Cursor = Cursors.WaitCursor
            ' The paste block is anchored at the current cell, not at the top-left of the
            ' selection.
            Dim x As Integer = Me.grdList.CurrentCell.ColumnIndex
            Dim y As Integer = Me.grdList.CurrentCell.RowIndex
            '貼り付けのスタート位置にreadonlyが開始されないことを、事前チェック
            If Me.grdList.Rows(y).Cells(x).ReadOnly Then
                MsgBox("書き換え不可のセルです", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, My.Resources.FormParts.FORM_LIST_CAPTION)
                Return
            End If
            ' Empty clipboard text clears just the anchor cell.
            If (clipText = "") Then
                If (Me.grdList(x, y).ReadOnly = False) Then
                    Me.grdList(x, y).Value = ""
                End If
                Return
            End If

            ' CR LF, and LF alone as in Mono's clipboard text, end a line. A line break at the end,
            ' as a spreadsheet writes, starts no line: "a" CR LF "b" CR LF pastes 2 rows.
            Dim row As String() = clipText.Replace(vbCrLf, vbLf).Split(vbLf)
            If row.Length > 1 AndAlso row(row.Length - 1) = "" Then ReDim Preserve row(row.Length - 2)
            ' The row count is checked before anything is written. Example: anchor row 8, three
            ' lines, 10 grid rows gives 11 > 10, so nothing is pasted.
            If (y + row.Length > Me.grdList.Rows.Count) Then
                MsgBox(My.Resources.Message.PASTE_RANGE_OVER, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, My.Resources.FormParts.FORM_LIST_CAPTION)
                Return
            End If

            Dim col As String()
            ' Tabs are kept, so an empty first or last field stays in its own column.
            Dim delimiters As Char() = {vbCr, vbLf}
            Dim r As Integer
            For r = 0 To row.Length - 1
                If (row(r) <> "") Then
                    ' After the Replace and Split only a stray CR can be left at a line's ends,
                    ' for example from CR CR LF; trimming keeps it out of the last cell.
                    row(r) = row(r).Trim(delimiters)
                    col = row(r).Split(vbTab)
                    ' This check runs per line, so lines before an overflowing one are already
                    ' written. Example: anchor column 3, three fields, five columns gives 6 > 5
                    ' and the paste stops there.
                    If (x + col.Length > Me.grdList.Columns.Count) Then
                        MsgBox(My.Resources.Message.PASTE_RANGE_OVER, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, My.Resources.FormParts.FORM_LIST_CAPTION)
                        Return
                    End If
                    For c As Integer = 0 To col.Length - 1
                        ' A read-only target keeps its value and that field is dropped, not
                        ' shifted to the next cell.
                        If (Me.grdList.Item(x + c, y + r).ReadOnly = False) Then
                            Me.grdList.Item(x + c, y + r).Value = col(c)
                        End If
                    Next
                Else
                    ' An empty line, for example a blank line between two others, clears only the
                    ' cell in the anchor column of that row.
                    If (Me.grdList.Item(x, y + r).ReadOnly = False) Then
                        Me.grdList.Item(x, y + r).Value = ""
                    End If
                End If
            Next
        Catch ex As Exception
            MsgBox(My.Resources.Message.EXCEPTION_OCCURRED & vbCrLf & vbCrLf _
                   & My.Resources.Message.DETAIL_INFO_HEADER & vbCrLf _
                   & ex.Message, _
                   MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, My.Resources.FormParts.FORM_LIST_CAPTION)
        Finally
            ' Being in Finally, this and the cursor reset run after every early Return as well.
            Me.grdList.VirtualMode = True
            Me.grdList.VirtualMode = False
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    'コンテキストメニュー：「すべて選択」タップ時
    Private Sub mnuitemAllSelect_Click(ByVal sender As System.Object, _
                                       ByVal e As System.EventArgs) Handles mnuitemAllSelect.Click
        Try
            Me.grdList.SelectAll()
        Catch ex As Exception
            MsgBox(My.Resources.Message.EXCEPTION_OCCURRED & vbCrLf & vbCrLf _
                   & My.Resources.Message.DETAIL_INFO_HEADER & vbCrLf _
                   & ex.Message, _
                   MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, My.Resources.FormParts.FORM_LIST_CAPTION)
        End Try
    End Sub

    ''' <summary>
    ''' Size and position are saved by writeConfig under the app root in a node named by
    ''' FORM_LIST_CAPTION, and are read back here.
    ''' </summary>
    Private Sub readConfig()
        Dim personalConfig As clsPersonalConfig = Nothing
        Dim xmlAppRootNode As XmlNode = Nothing
        Dim xmlFormNode As XmlNode = Nothing
        Try
            personalConfig = New clsPersonalConfig("TablesSearch")
            If (personalConfig.open = False) Then
                Return
            End If
            '------------------------------------------------------
            'AppRootNode
            '------------------------------------------------------
            xmlAppRootNode = personalConfig.getAppRootNode
            If (xmlAppRootNode IsNot Nothing) Then
                '------------------------------------------------------
                '子フォーム枠
                '------------------------------------------------------
                xmlFormNode = personalConfig.getFormNode(xmlAppRootNode, My.Resources.FormParts.FORM_LIST_CAPTION)
                If (xmlFormNode IsNot Nothing) Then
                    ' -1 matches neither branch below, so a missing or unreadable size leaves the
                    ' window as it is.
                    Dim formLeft As Integer = -1
                    Dim formTop As Integer = -1
                    Dim formWidth As Integer = -1
                    Dim formHeight As Integer = -1
                    If (personalConfig.getFormSizeValue(xmlFormNode, formLeft, formTop, formWidth, formHeight) = False) Then
                        formLeft = -1
                        formTop = -1
                        formWidth = -1
                        formHeight = -1
                    End If
                    'サイズの反映
                    If formWidth = 0 And formHeight = 0 Then
                        Me.WindowState = FormWindowState.Maximized
                    ElseIf (formWidth > 0 And formHeight > 0) Then
                        Me.WindowState = FormWindowState.Normal
                        ' The saved location is applied as it is, even when the size checks below
                        ' reject the width or height.
                        Me.SetDesktopLocation(formLeft, formTop)
                        ' Each dimension is applied only within the primary screen and not below
                        ' MinimumSize. Example: width 800, screen 1920, minimum 400 is applied;
                        ' width 2500 is ignored and the current width stays.
                        If formWidth <= System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width And formWidth >= Me.MinimumSize.Width Then
                            Me.Width = formWidth
                        End If
                        If formHeight <= System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height And formHeight >= Me.MinimumSize.Height Then
                            Me.Height = formHeight
                        End If
                    End If
                End If
            End If

            ' Closed with False here; writeConfig closes with True after making changes.
            personalConfig.close(False)
        Catch ex As Exception
            'ユーザ設定情報の読み込みに失敗した場合、保存しているサイズ情報を無視する。
            Me.WindowState = FormWindowState.Normal
            Me.SetDesktopLocation(0, 0)
            Me.Width = Me.MinimumSize.Width
            Me.Height = Me.MinimumSize.Height
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same "TablesSearch" config and node name as readConfig, and runs from FormClosed.
    ''' </summary>
    Private Sub writeConfig()
        Dim personalConfig As clsPersonalConfig = Nothing
        Dim xmlAppRootNode As XmlNode = Nothing
        Dim xmlFormNode As XmlNode = Nothing
        Try
            personalConfig = New clsPersonalConfig("TablesSearch")
            If (personalConfig.open = False) Then
                Return
            End If
            '----------------------------------------------------------------
            'アプリケーションルートノードの取得
            '----------------------------------------------------------------
            xmlAppRootNode = personalConfig.getAppRootNode
            If (xmlAppRootNode Is Nothing) Then
                ' The app root node is created when absent, so the first close also saves.
                xmlAppRootNode = personalConfig.createAppRootNode
            End If
            ' The old node is deleted before a new one is created, so each caption has one size
            ' entry.
            personalConfig.deleteFormNode(xmlAppRootNode, My.Resources.FormParts.FORM_LIST_CAPTION)
            '----------------------------------------------------------------
            '子フォーム枠
            '----------------------------------------------------------------
            xmlFormNode = personalConfig.createFormNode(xmlAppRootNode, My.Resources.FormParts.FORM_LIST_CAPTION)
            If (xmlFormNode Is Nothing) Then
                Return
            End If
            If (Me.WindowState = FormWindowState.Maximized) Then
                ' A maximized window is stored as four zeros, which readConfig reads back as
                ' maximized, so its restored bounds are not kept.
                personalConfig.createFormSizeValueNode(xmlFormNode, 0, 0, 0, 0)
            Else
                ' Otherwise the desktop location and outer size are stored as they are.
                personalConfig.createFormSizeValueNode(xmlFormNode, Me.DesktopLocation.X, Me.DesktopLocation.Y, Me.Width, Me.Height)
            End If
            ' True is passed only here, after the new node has been written.
            personalConfig.close(True)
        Catch ex As Exception
            ' Configの書き込みに失敗しても、処理は継続
        End Try
    End Sub

End Class
