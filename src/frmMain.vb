' Main search window. The user picks a configured database and a table to see its columns and row
' count, or opens a tag definition file and picks a saved tag; either choice opens a frmList
' result window through openList. At load, the configured database list becomes a dictionary keyed
' by unique database name, a database access object is built, and the window layout, mode and last
' file are restored by readConfig; writeConfig saves them again when the form closes. Each result
' window that openList shows is kept in glbListForms, so Activated can dispose the closed ones and
' refresh the tag list, and FormClosed disposes the rest. Both combo boxes hold a placeholder at
' index 0, so the code treats a selected index of zero or less as no choice.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Collections.Generic
Imports System.Runtime.InteropServices
Imports System.ComponentModel

Public Class frmMain
#Region "定数定義"
    ''' <summary>
    ''' Cell indexes into grdColumnList rows. cmbTable_SelectedIndexChanged writes cells by these
    ''' indexes and openList reads them back, so both depend on these values matching the grid's
    ''' column order.
    ''' </summary>
    Private Const COLUMN_POSITION As Integer = 0
    Private Const COLUMN_COLUMN_NAME As Integer = 1
    Private Const COLUMN_TYPE_NAME As Integer = 2
    Private Const COLUMN_PRIMARY_KEY As Integer = 3
    Private Const COLUMN_NULLABLE As Integer = 4
    Private Const COLUMN_COMMENTS As Integer = 5
#End Region

#Region "メンバ変数定義"
    ''' <summary>
    ''' Database kind string. It picks the access class at load and is passed to the tag reader and
    ''' to each result window; load sets it to SQLServer.
    ''' </summary>
    Private glbDatabaseKind As String = ""
    ''' <summary>
    ''' Shared access object for table lists, column info, row counts and the operation log. It is
    ''' created once at load and used by every handler that queries a database.
    ''' </summary>
    Private glbDB As clsDBAccess = Nothing
    ''' <summary>
    ''' Connection entries keyed by UniqueDatabaseName. The database combo lists the same keys after
    ''' a placeholder, so cmbDatabase.Text is used directly as the lookup key, and the placeholder
    ''' or any unknown text simply fails ContainsKey.
    ''' </summary>
    Private glbServerDictionary As Dictionary(Of String, mdlAppConfig.DBInfoStruct) = Nothing
    ''' <summary>
    ''' Result windows opened by openList. It stays Nothing if load fails before it is created,
    ''' which is why Activated and FormClosed test for Nothing.
    ''' </summary>
    Private glbListForms As List(Of frmList) = Nothing
#End Region

#Region "フォームイベント処理"
    ''' <summary>
    ''' フォームロードイベント処理
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' 定義の切替を考慮してSQLServerを初期値とする
        glbDatabaseKind = "SQLServer"
        ' Any failure here, such as no configuration, a duplicate database name or a failing table
        ' query, shows the error, announces that startup stopped and closes the form, leaving
        ' glbListForms unset.
        Try
            Cursor = Cursors.WaitCursor

            ' アプリケーション設定が読み込まれていない場合は終了
            If TargetDBInfoList Is Nothing OrElse TargetDBInfoList.Count = 0 Then
                ' Without at least one configured database there is nothing to search, so this is
                ' treated as a fatal startup error.
                Throw New Exception(My.Resources.Message.ILLEGAL_APP_CONFIG)
            End If

            ' Dictionary.Add throws on a repeated UniqueDatabaseName, so two configured entries
            ' sharing one name stop startup through the handler below.
            glbServerDictionary = New Dictionary(Of String, DBInfoStruct)
            For ii As Integer = 0 To TargetDBInfoList.Count - 1
                glbServerDictionary.Add(TargetDBInfoList.Item(ii).UniqueDatabaseName, TargetDBInfoList.Item(ii))
            Next ii

            ' With the kind fixed just above, the SQL Server access class is created; both
            ' variants take the configured timeout in seconds.
            If glbDatabaseKind = "Oracle" Then
                glbDB = New clsDBAccessForOracle(DBTimeoutSec)
            Else
                glbDB = New clsDBAccessForSQLServer(DBTimeoutSec)
            End If

            ' The access object must exist before the combo is filled, because selecting index 0
            ' below raises SelectedIndexChanged, which runs setTableNameList; at index 0 that only
            ' clears and disables the table combo.
            cmbDatabase.Items.Clear()
            cmbDatabase.Items.Add(My.Resources.FormParts.COMBO_DATABASE_UNKNOWN)
            For Each strServerName As String In glbServerDictionary.Keys
                cmbDatabase.Items.Add(strServerName)
            Next
            cmbDatabase.SelectedIndex = 0

            ' テーブル名のコンボボックスを初期化
            setTableNameList()

            ' Hides the frmLogin form once the main window is set up.
            frmLogin.Visible = False

            ' 個人設定データの読み出し
            readConfig()
            ' Mono gives the first focus to rdoFile, and a radio button that gets the focus is
            ' checked; the focus starts on [抽出] so the restored mode stays.
            ActiveControl = btnExtract

            ' Created last, so it exists only after all earlier steps succeeded.
            glbListForms = New List(Of frmList)
        Catch ex As Exception
            MsgBox(My.Resources.Message.EXCEPTION_OCCURRED & _
                   vbCrLf & vbCrLf & My.Resources.Message.DETAIL_INFO_HEADER & _
                   vbCrLf & ex.Message, MsgBoxStyle.Critical, _
                   My.Resources.FormParts.APPLICATION_NAME)
            MsgBox(My.Resources.Message.STARTUP_STOPPED, MsgBoxStyle.Exclamation, _
                   My.Resources.FormParts.APPLICATION_NAME)
            Me.Close()
        Finally
            ' The wait cursor is reset on both the success and the failure path.
            Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' フォームクロースドイベントハンドラ
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="FormClosedEventArgs" /> instance containing the event data.</param>
    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Disposes every result window still held. Any error while disposing is ignored, so the
        ' layout is still saved below.
        Try
            If glbListForms IsNot Nothing AndAlso glbListForms.Count > 0 Then
                For Each frmTarget As frmList In glbListForms
                    frmTarget.Dispose()
                Next
            End If
        Catch ex As Exception
        End Try
        ' Saves position, size, splitter, mode and tag file after the window list is released.
        writeConfig()
    End Sub
    ''' <summary>
    ''' フォームアクティブイベントハンドラ
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub frmMain_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' There is nothing to clean up before load has finished or while no result window is open.
        If glbListForms Is Nothing Then
            Return
        End If

        If glbListForms.Count = 0 Then
            Return
        End If

        ' Failures while reading the tag file are swallowed, so a bad file here can leave the list
        ' partly or fully cleared without a message.
        Try
            Dim iMaxCounter As Integer = glbListForms.Count()
            ' Walks backwards so RemoveAt does not shift entries not yet visited. For example,
            ' with three forms where index 1 is closed, index 2 is checked first, then index 1 is
            ' removed, and index 0 is unaffected.
            For ii As Integer = iMaxCounter - 1 To 0 Step -1
                Dim frm As frmList = glbListForms.Item(ii)
                ' A form whose OpenFlag is False is disposed and dropped from the list. If it also
                ' has UpdateFlag set, the file box is empty and its ConfigFileName exists, that
                ' file name is copied into the box so its tags are listed just below.
                If frm.OpenFlag = False Then
                    If frm.UpdateFlag AndAlso _
                        txtFileName.Text.Trim() = "" AndAlso _
                        frm.ConfigFileName <> "" AndAlso _
                        System.IO.File.Exists(frm.ConfigFileName) = True Then
                        txtFileName.Text = frm.ConfigFileName
                    End If
                    frm.Dispose()
                    glbListForms.RemoveAt(ii)
                End If
                frm = Nothing
            Next ii

            ' Rebuilds the tag list from the current file whenever the file exists, so changes
            ' made to the file since the last read appear; names are sorted before being added.
            If txtFileName.Text.Trim() <> "" AndAlso System.IO.File.Exists(txtFileName.Text.Trim()) = True Then

                lstTag.Items.Clear()

                ' タグ定義の取得
                Dim tagConfig As New clsTagConfig(txtFileName.Text.Trim())
                Dim tagNameList As List(Of String) = tagConfig.getTagList(glbDatabaseKind)
                tagNameList.Sort()
                If tagNameList IsNot Nothing AndAlso tagNameList.Count > 0 Then
                    For Each strTagName As String In tagNameList
                        lstTag.Items.Add(strTagName)
                    Next
                End If

                ' The first tag is selected whenever any exist, so Extract and Enter work without
                ' a click.
                If lstTag.Items.Count > 0 Then
                    lstTag.SelectedIndex = 0
                End If
            End If

        Catch ax As Exception

        End Try
    End Sub
#End Region

#Region "メニューイベント処理"
    ''' <summary>
    ''' 終了メニューを押された場合は終了する
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub mnuitemExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuitemExit.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' ヘルプ表示メニューを押された場合はヘルプを参照する
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub mnuitemShowHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuitemShowHelp.Click
        Try
            ' The help file is expected next to the executable; a missing file or a viewer error
            ' is ignored.
            Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\TablesSearch.chm")
        Catch exx As Exception
            ' Do Nothing
        End Try
    End Sub
    ''' <summary>
    ''' バージョン情報メニューを押された場合はバージョン情報画面を表示する
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub mnuitemVersion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuitemVersion.Click
        Try
            ' The version dialog is modal, and any error it raises is ignored.
            frmVersion.ShowDialog()
        Catch exx As Exception

        End Try

    End Sub
#End Region

#Region "ボタンクリック時の処理"
    ''' <summary>
    ''' [終了]ボタンが押された場合終了する
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' [抽出]ボタンが押された場合は抽出結果リストを表示する
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub btnExtract_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExtract.Click
        ' Checks the same conditions as openList so the message appears before the wait cursor.
        ' Table mode needs a real table (index above the placeholder) and a known database; tag
        ' mode needs a selected tag.
        If rdoTable.Checked = True Then
            If cmbTable.SelectedIndex <= 0 OrElse glbServerDictionary.ContainsKey(cmbDatabase.Text) = False Then
                MsgBox(My.Resources.Message.TABLE_NOT_SELECT, MsgBoxStyle.Information, Me.Text)
                Return
            End If
        Else
            If lstTag.Items.Count = 0 OrElse lstTag.SelectedIndex < 0 Then
                MsgBox(My.Resources.Message.TAG_NAME_NOT_SELECT, MsgBoxStyle.Information, Me.Text)
                Return
            End If
        End If

        Try
            Cursor = Cursors.WaitCursor
            ' The operation log is written only when a result window actually opened; Me.Text and
            ' the button caption are recorded as the screen and the action.
            If openList() = True Then
                ' 操作した日付を記録する
                glbDB.insertOperationLog(Me.Text, btnExtract.Text)
            End If
        Catch ex As Exception
            MsgBox(My.Resources.Message.EXCEPTION_OCCURRED & _
                   vbCrLf & vbCrLf & My.Resources.Message.DETAIL_INFO_HEADER & _
                   vbCrLf & ex.Message, MsgBoxStyle.Critical, Me.Text)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' カラム一覧がダブルクリックされた場合は抽出結果リストを表示する
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub grdColumnList_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdColumnList.CellDoubleClick
        ' Double-clicking a column row opens the whole table the same way as Extract, but only in
        ' table mode, and a missing selection is ignored without a message.
        If rdoTable.Checked = True Then
            If cmbTable.SelectedIndex <= 0 Then
                Return
            End If

            If glbServerDictionary.ContainsKey(cmbDatabase.Text) = False Then
                Return
            End If

            Try
                Cursor = Cursors.WaitCursor
                If openList() = True Then
                    ' 操作した日付を記録する
                    glbDB.insertOperationLog(Me.Text, btnExtract.Text)
                End If
            Catch ex As Exception
                MsgBox(My.Resources.Message.EXCEPTION_OCCURRED & _
                       vbCrLf & vbCrLf & My.Resources.Message.DETAIL_INFO_HEADER & _
                       vbCrLf & ex.Message, MsgBoxStyle.Critical, Me.Text)
            Finally
                Cursor = Cursors.Default
            End Try
        End If
    End Sub
    ''' <summary>
    ''' [決定]ボタンが押された場合は指定されたタグ定義ファイルを読み込みタグリストを有効にする
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        Dim tagConfig As clsTagConfig = Nothing
        ' タグ定義ファイルからTagリストを設定する
        Try
            ' An empty or nonexistent path returns focus to the file box without changing any
            ' state.
            If txtFileName.Text.Trim = "" Then
                MsgBox(My.Resources.Message.TAG_CONFIG_NOT_SELECT, MsgBoxStyle.Information, Me.Text)
                txtFileName.Focus()
                Return
            End If

            If System.IO.File.Exists(txtFileName.Text.Trim) = False Then
                MsgBox(My.Resources.Message.TAG_CONFIG_NOT_FOUND, MsgBoxStyle.Information, Me.Text)
                txtFileName.Focus()
                Return
            End If
            ' Locks the file path while its tags are shown, so the list keeps matching the file;
            ' btnRefresh_Click unlocks it again.
            Cursor = Cursors.WaitCursor
            txtFileName.ReadOnly = True
            btnSelect.Enabled = False
            btnOpen.Enabled = False
            lstTag.Enabled = True
            lstTag.Items.Clear()

            ' Tags are read for the current database kind and sorted alphabetically before
            ' display.
            tagConfig = New clsTagConfig(txtFileName.Text.Trim())
            Dim tagNameList As List(Of String) = tagConfig.getTagList(glbDatabaseKind)
            tagNameList.Sort()
            If tagNameList IsNot Nothing AndAlso tagNameList.Count > 0 Then
                For Each strTagName As String In tagNameList
                    lstTag.Items.Add(strTagName)
                Next
            End If
            ' Refresh is enabled even for a file with no tags, but Delete is enabled only when
            ' there is a tag to delete.
            btnRefresh.Enabled = True
            If lstTag.Items.Count > 0 Then
                lstTag.SelectedIndex = 0
                btnDelete.Enabled = True
            End If
            lstTag.Focus()
        Catch ex As Exception
            ' A file that cannot be read restores the editable state so that another file can be
            ' chosen.
            MsgBox(My.Resources.Message.ILLEGAL_TAG_CONFIG, MsgBoxStyle.Critical, Me.Text)
            txtFileName.ReadOnly = False
            btnSelect.Enabled = True
            btnOpen.Enabled = True
            lstTag.Enabled = False
            lstTag.Items.Clear()
            txtFileName.Focus()
        Finally
            ' The reader is disposed whether loading succeeded or failed.
            If tagConfig IsNot Nothing Then
                tagConfig.Dispose()
            End If
            Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' [対象定義ファイル切替]ボタンが押された場合はタグ定義の読み込みを解除する
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Try
            ' Reverses the locked state set by btnOpen_Click: the path becomes editable, the tag
            ' list is emptied and disabled, and Refresh and Delete stay disabled until the next
            ' open.
            txtFileName.ReadOnly = False
            btnSelect.Enabled = True
            btnOpen.Enabled = True
            btnRefresh.Enabled = False
            btnDelete.Enabled = False

            lstTag.Items.Clear()
            lstTag.Enabled = False

            txtFileName.Focus()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' [タグ削除]ボタンが押された場合は選択されたタグを定義ファイルから削除する
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        ' Exactly one selected tag is required.
        If lstTag.SelectedIndices.Count <> 1 Then
            Return
        End If
        If lstTag.SelectedIndex < 0 Then
            Return
        End If

        Try
            Cursor = Cursors.WaitCursor

            ' Removes the tag node and writes the file back to the same path before touching the
            ' list, so the list changes only after a successful save.
            Dim tagConfig As New clsTagConfig(txtFileName.Text.Trim())
            tagConfig.removeTagNode(CStr(lstTag.Items.Item(lstTag.SelectedIndex)))
            tagConfig.save(txtFileName.Text.Trim())
            tagConfig.Dispose()

            ' Keeps a selection near the removed item. With three tags and the last (index 2)
            ' deleted, two remain, 2 is not below 2, and index 1 is selected. Deleting the first
            ' of three keeps index 0, which is now the old second tag. Deleting the only tag sets
            ' the index to -1, leaving nothing selected.
            Dim iIndex As Integer = lstTag.SelectedIndex
            lstTag.Items.RemoveAt(lstTag.SelectedIndex)
            If iIndex < lstTag.Items.Count Then
                lstTag.SelectedIndex = iIndex
            ElseIf iIndex - 1 < lstTag.Items.Count Then
                lstTag.SelectedIndex = iIndex - 1
            End If
        Catch ex As Exception
            MsgBox(My.Resources.Message.EXCEPTION_OCCURRED & _
                   vbCrLf & vbCrLf & My.Resources.Message.DETAIL_INFO_HEADER & _
                   vbCrLf & ex.Message, MsgBoxStyle.Critical, Me.Text)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub
#End Region

#Region "ラジオボタン・コンボボックス変更時の処理"
    ''' <summary>
    ''' ラジオボタン変更時の処理
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub rdoTable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoTable.CheckedChanged
        ' Each mode handler acts only when its button becomes checked. It enables its own group
        ' and disables the other, so only one set of inputs is active at a time.
        If rdoTable.Checked = True Then
            rdoFile.Checked = False
            grpTable.Enabled = True
            grpFile.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' ラジオボタン変更時の処理
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub rdoFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoFile.CheckedChanged
        If rdoFile.Checked = True Then
            rdoTable.Checked = False
            grpTable.Enabled = False
            grpFile.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' コンボボックス変更時の処理
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub cmbDatabase_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDatabase.SelectedIndexChanged
        ' Changing the database rebuilds the table combo; query errors are shown here rather than
        ' propagated.
        Try
            Cursor = Cursors.WaitCursor
            setTableNameList()

        Catch ex As Exception
            MsgBox(My.Resources.Message.EXCEPTION_OCCURRED & _
                   vbCrLf & vbCrLf & My.Resources.Message.DETAIL_INFO_HEADER & _
                   vbCrLf & ex.Message, MsgBoxStyle.Critical, Me.Text)

        Finally
            Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' コンボボックス変更時の処理
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub cmbTable_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTable.SelectedIndexChanged
        Try
            Cursor = Cursors.WaitCursor

            ' Clears the grid and shows the unknown mark first, so an early return or a failure
            ' never leaves the previous table's data visible.
            grdColumnList.Rows.Clear()
            txtRecordCount.Text = My.Resources.FormParts.MARK_UNKNOWN

            If glbServerDictionary.ContainsKey(cmbDatabase.Text) = False Then
                Return
            End If

            ' Connection details come from the configuration entry for the chosen database.
            Dim dbInfo As DBInfoStruct = glbServerDictionary.Item(cmbDatabase.Text)
            Dim columnInfoList As List(Of clsDBAccess.TableInfoStruct) = _
                                    glbDB.getTableInfoList(dbInfo.ServerAddress, _
                                                           dbInfo.UserName, _
                                                           dbInfo.Password, _
                                                           dbInfo.DatabaseName, _
                                                           cmbTable.Text)

            If columnInfoList Is Nothing OrElse columnInfoList.Count = 0 Then
                Return
            End If

            ' Adds all rows at once, then fills each row by index in the order the access class
            ' returned the columns.
            grdColumnList.Rows.Add(columnInfoList.Count)
            For ii As Integer = 0 To columnInfoList.Count - 1
                Dim columnInfo As clsDBAccess.TableInfoStruct = columnInfoList.Item(ii)
                With grdColumnList.Rows.Item(ii)
                    .Cells(COLUMN_POSITION).Value = columnInfo.Position
                    .Cells(COLUMN_COLUMN_NAME).Value = columnInfo.ColumnName
                    .Cells(COLUMN_TYPE_NAME).Value = columnInfo.TypeName
                    .Cells(COLUMN_PRIMARY_KEY).Value = columnInfo.PrimaryKey
                    .Cells(COLUMN_NULLABLE).Value = columnInfo.Nullable
                    .Cells(COLUMN_COMMENTS).Value = columnInfo.Comments
                End With
            Next

            ' The checkbox value is passed through unchanged to the count query.
            Dim recordCount As Integer = glbDB.getDataCount(dbInfo.ServerAddress, _
                                                            dbInfo.UserName, _
                                                            dbInfo.Password, _
                                                            dbInfo.DatabaseName, _
                                                            cmbTable.Text, _
                                                            chkRecordCountTableOnly.Checked)
            ' A negative count is shown as unknown; otherwise digits are grouped, so 1234567
            ' becomes 1,234,567 and 0 stays 0.
            If recordCount < 0 Then
                txtRecordCount.Text = My.Resources.FormParts.MARK_UNKNOWN
            Else
                txtRecordCount.Text = String.Format("{0:#,##0}", (recordCount))
            End If
        Catch ex As Exception
            MsgBox(My.Resources.Message.EXCEPTION_OCCURRED & _
                   vbCrLf & vbCrLf & My.Resources.Message.DETAIL_INFO_HEADER & _
                   vbCrLf & ex.Message, MsgBoxStyle.Critical, Me.Text)

        Finally
            Cursor = Cursors.Default
        End Try
    End Sub
#End Region

#Region "テキストボックス・参照ボタンのイベント処理"
    ''' <summary>
    ''' [参照]ボタンが押された場合は定義ファイル名を選択する
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        Try
            Cursor = Cursors.WaitCursor

            ' Cancelling the dialog leaves the current path unchanged.
            If dlgOpenFile.ShowDialog <> DialogResult.OK Then
                Return
            End If

            txtFileName.Text = dlgOpenFile.FileName
        Catch ex As Exception
            MsgBox(My.Resources.Message.EXCEPTION_OCCURRED & _
                   vbCrLf & vbCrLf & My.Resources.Message.DETAIL_INFO_HEADER & _
                   vbCrLf & ex.Message, MsgBoxStyle.Critical, Me.Text)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' ドラック＆ドロップ開始
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.Windows.Forms.DragEventArgs" /> instance containing the event data.</param>
    Private Sub txtFileName_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtFileName.DragEnter
        ' Only file drops get the Copy effect; anything else gets None, so a drop is accepted only
        ' for files.
        Try
            '問題なければCopyにする
            If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.None
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' ドラック＆ドロップイベント
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.Windows.Forms.DragEventArgs" /> instance containing the event data.</param>
    Private Sub txtFileName_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtFileName.DragDrop
        Try
            ' Only the first dropped file is used. The path is not checked here; btnOpen_Click
            ' checks that it exists.
            Dim strFileName() As String = CType(e.Data.GetData(DataFormats.FileDrop, False), String())
            txtFileName.Text = strFileName(0)
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "ListBoxのイベント処理"
    ''' <summary>
    ''' ダブルクリック時の処理
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub lstTag_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstTag.DoubleClick
        ' Double-click and Enter open the selected tag the same way as Extract, and openList
        ' repeats the mode checks.
        If lstTag.SelectedIndex < 0 Then
            Return
        End If

        Try
            Cursor = Cursors.WaitCursor
            If openList() = True Then
                ' 操作した日付を記録する
                glbDB.insertOperationLog(Me.Text, btnExtract.Text)
            End If
        Catch ex As Exception
            MsgBox(My.Resources.Message.EXCEPTION_OCCURRED & _
                   vbCrLf & vbCrLf & My.Resources.Message.DETAIL_INFO_HEADER & _
                   vbCrLf & ex.Message, MsgBoxStyle.Critical, Me.Text)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' キー判定処理
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.Windows.Forms.KeyEventArgs" /> instance containing the event data.</param>
    Private Sub lstTag_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstTag.KeyDown
        ' Only Enter opens the tag; other keys keep normal list navigation.
        If e.KeyCode <> Keys.Enter Then
            Return
        End If

        If lstTag.SelectedIndex < 0 Then
            Return
        End If

        Try
            Cursor = Cursors.WaitCursor
            If openList() = True Then
                ' 操作した日付を記録する
                glbDB.insertOperationLog(Me.Text, btnExtract.Text)
            End If
        Catch ex As Exception
            MsgBox(My.Resources.Message.EXCEPTION_OCCURRED & _
                   vbCrLf & vbCrLf & My.Resources.Message.DETAIL_INFO_HEADER & _
                   vbCrLf & ex.Message, MsgBoxStyle.Critical, Me.Text)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub
#End Region

#Region "その他処理関数"
    ''' <summary>
    ''' Rebuilds the table combo for the selected database. It first clears the combo and column
    ''' grid and disables the combo, so a placeholder, an unknown database or an empty table list
    ''' leaves it empty and disabled. Otherwise the placeholder goes at index 0, followed by the
    ''' names, and selecting index 0 raises cmbTable_SelectedIndexChanged. Errors are rethrown to
    ''' the caller, which shows them.
    ''' </summary>
    Private Sub setTableNameList()
        Try
            ' テーブル名のコンボボックスを初期化
            cmbTable.Items.Clear()
            grdColumnList.Rows.Clear()
            cmbTable.Enabled = False

            If cmbDatabase.SelectedIndex <= 0 Then
                Return
            End If

            If glbServerDictionary.ContainsKey(cmbDatabase.Text) = False Then
                Return
            End If

            Dim dbInfo As DBInfoStruct = glbServerDictionary.Item(cmbDatabase.Text)
            ' The entry's TableNameList is passed along with the connection details, so the tables
            ' offered depend on both the access class and that entry.
            Dim lstTableName As List(Of String) = glbDB.getTableNameList(dbInfo.ServerAddress, _
                                                                          dbInfo.UserName, _
                                                                          dbInfo.Password, _
                                                                          dbInfo.DatabaseName, _
                                                                          dbInfo.TableNameList)
            If lstTableName Is Nothing OrElse lstTableName.Count = 0 Then
                Return
            End If

            cmbTable.Items.Add(My.Resources.FormParts.COMBO_TABLE_UNKNOWN)
            For Each strTableName As String In lstTableName
                cmbTable.Items.Add(strTableName)
            Next
            cmbTable.Enabled = True
            cmbTable.SelectedIndex = 0
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' リスト一覧を表示する
    ''' </summary>
    ''' <returns>リスト画面が表示された場合True、それ以外False</returns>
    ''' <remarks></remarks>
    Private Function openList() As Boolean
        ' Starts False and becomes True only after the window is shown and recorded. Each
        ' validation failure returns False, and exceptions go to the calling handler.
        Dim blnResult As Boolean = False

        ' Repeats the selection checks because this is also reached from double-click and Enter.
        If rdoTable.Checked = True Then
            If cmbTable.SelectedIndex <= 0 OrElse glbServerDictionary.ContainsKey(cmbDatabase.Text) = False Then
                MsgBox(My.Resources.Message.TABLE_NOT_SELECT, MsgBoxStyle.Information, Me.Text)
                Return blnResult
            End If
        Else
            If lstTag.Items.Count = 0 OrElse lstTag.SelectedIndex < 0 Then
                MsgBox(My.Resources.Message.TAG_NAME_NOT_SELECT, MsgBoxStyle.Information, Me.Text)
                Return blnResult
            End If
        End If

        Try
            ' columnConfigInfo maps column name to type name for every column of the table, and
            ' columnNameInfo maps column name to its output settings. sortInfo gets all six fields
            ' empty before either branch fills or passes it on.
            Dim columnConfigInfo As New Dictionary(Of String, String)
            Dim columnNameInfo As New Dictionary(Of String, clsTagConfig.ColumnOutputInfoStruct)
            Dim sortInfo As clsTagConfig.SortInfoStruct

            sortInfo.Column1 = ""
            sortInfo.Direction1 = ""
            sortInfo.Column2 = ""
            sortInfo.Direction2 = ""
            sortInfo.Column3 = ""
            sortInfo.Direction3 = ""

            Dim frmTarget As New frmList

            If rdoTable.Checked = True Then
                ' テーブル／ビューを指定の場合
                Dim itemInfo As New Dictionary(Of String, clsTagConfig.ItemInfoStruct)
                ' ユーザ指定DBのカラムリストから出力情報を作成する
                For Each dgvr As DataGridViewRow In grdColumnList.Rows
                    columnConfigInfo.Add(CStr(dgvr.Cells(COLUMN_COLUMN_NAME).Value), _
                                         CStr(dgvr.Cells(COLUMN_TYPE_NAME).Value))

                    ' 出力定義の作成
                    Dim outputInfo As clsTagConfig.ColumnOutputInfoStruct
                    outputInfo.Name = CStr(dgvr.Cells(COLUMN_COLUMN_NAME).Value)
                    ' Position is one-based in the grid, so position 1 becomes output index 0.
                    outputInfo.Index = CInt(dgvr.Cells(COLUMN_POSITION).Value) - 1
                    ' Tables opened directly get a fixed width of 100 and no group, length or user
                    ' type.
                    outputInfo.Width = 100
                    outputInfo.Group = ""
                    outputInfo.Len = 0
                    outputInfo.UserType = ""
                    columnNameInfo.Add(outputInfo.Name, outputInfo)
                    ' 項目情報を作成
                    If itemInfo.ContainsKey(CStr(dgvr.Cells(COLUMN_COLUMN_NAME).Value)) = False Then
                        Dim stuItemInfo As clsTagConfig.ItemInfoStruct
                        stuItemInfo.Name = CStr(dgvr.Cells(COLUMN_COLUMN_NAME).Value)
                        stuItemInfo.Subname = CStr(dgvr.Cells(COLUMN_COMMENTS).Value)
                        stuItemInfo.Note = ""

                        ' cmbDatabase.Text is the unique database name here because the combo
                        ' lists the dictionary keys.
                        If TableItemInfoDictionary IsNot Nothing AndAlso _
                            TableItemInfoDictionary.ContainsKey(cmbDatabase.Text) _
                            AndAlso TableItemInfoDictionary.Item(cmbDatabase.Text).ContainsKey(cmbTable.Text) _
                            AndAlso TableItemInfoDictionary.Item(cmbDatabase.Text).Item(cmbTable.Text).ContainsKey(stuItemInfo.Name) Then
                            Dim itemInfoInConfig As ItemInfoStruct = TableItemInfoDictionary.Item(cmbDatabase.Text).Item(cmbTable.Text).Item(stuItemInfo.Name)
                            If itemInfoInConfig.Subname <> "" Then
                                stuItemInfo.Subname = itemInfoInConfig.Subname
                            End If
                            stuItemInfo.Note = itemInfoInConfig.Note
                        End If
                        itemInfo.Add(stuItemInfo.Name, stuItemInfo)
                    End If
                Next

                Dim dbInfo As DBInfoStruct = glbServerDictionary.Item(cmbDatabase.Text)
                frmTarget.DatabaseKind = glbDatabaseKind
                frmTarget.ServerAddress = dbInfo.ServerAddress
                frmTarget.ServerUser = dbInfo.UserName
                frmTarget.ServerPassword = dbInfo.Password
                frmTarget.DatabaseName = dbInfo.DatabaseName
                frmTarget.UniqueDatabaseName = dbInfo.UniqueDatabaseName
                frmTarget.TableName = cmbTable.Text
                frmTarget.OutputColumnDictionary = columnNameInfo
                frmTarget.ColumnDictionary = columnConfigInfo
                frmTarget.SortInfo = sortInfo
                ' Direct table mode always shows item names, hides subnames and uses no custom
                ' item settings.
                frmTarget.ItemNameDisplayFlag = True
                frmTarget.ItemSubnameDisplayFlag = False
                frmTarget.ItemCustomFlag = False
                frmTarget.ItemInfoDictionary = itemInfo
            Else
                ' 定義ファイルを指定の場合

                ' デフォルトの値を設定
                Dim strTableOwner As String = ""
                ' Values handed to getTagInfo along with the tag: 100 display rows, the configured
                ' Excel row limit, 0 for the CSV count and the accounts month, AND conditions,
                ' trimming off, names shown and subnames hidden.
                Dim iDisplayCount As Integer = 100
                Dim iExcelCount As Integer = mdlAppConfig.ExcelMaxRowCount
                Dim iCSVCount As Integer = 0
                Dim iAccountsMonth As Integer = 0
                Dim columnOutputInfo As List(Of clsTagConfig.ColumnOutputInfoStruct) = Nothing
                Dim blnConditionAndFlag As Boolean = True
                Dim conditionList As List(Of clsTagConfig.ConditionInfoStruct) = Nothing
                Dim columnNarrowList As List(Of clsTagConfig.ColumnNarrowInfoStruct) = Nothing
                Dim cellData As Dictionary(Of String, List(Of String)) = Nothing
                Dim blnItemNameDisplayFlag As Boolean = True
                Dim blnItemSubnameDisplayFlag As Boolean = False
                Dim itemInfo As Dictionary(Of String, clsTagConfig.ItemInfoStruct) = Nothing
                Dim blnTrimFlag As Boolean = False
                ' タグデータの読み込み
                Dim tagConfig As clsTagConfig
                tagConfig = New clsTagConfig(txtFileName.Text.Trim)
                Dim targetNode As System.Xml.XmlNode
                ' Finds the tag by the selected name. When the node is found but getTagInfo
                ' returns False, the read failure is reported. When no node is found, this check
                ' is skipped and the database lookup below decides.
                targetNode = tagConfig.getTagNode(CStr(lstTag.Items.Item(lstTag.SelectedIndex)))
                Dim strTargetDatabaseName As String = ""
                ' タグが見つかった場合のみ処理を行う
                If targetNode IsNot Nothing _
                     AndAlso tagConfig.getTagInfo(targetNode, glbDatabaseKind, strTargetDatabaseName, strTableOwner, _
                                                  iDisplayCount, iExcelCount, iCSVCount, _
                                                  iAccountsMonth, columnOutputInfo, blnConditionAndFlag, _
                                                  conditionList, columnNarrowList, cellData, _
                                                  blnTrimFlag, sortInfo, blnItemNameDisplayFlag, _
                                                  blnItemSubnameDisplayFlag, itemInfo) = False Then
                    MsgBox(My.Resources.Message.TAG_CONFIG_READ_FAILURE, MsgBoxStyle.Exclamation, Me.Text)
                    Return blnResult
                End If

                ' 会計期間開始月が正常値でない場合は既定値を取得する
                If iAccountsMonth < 1 OrElse iAccountsMonth > 12 Then
                    iAccountsMonth = tagConfig.getDefaultAccountsMonth()
                    If iAccountsMonth < 1 OrElse iAccountsMonth > 12 Then
                        iAccountsMonth = 3
                    End If
                End If

                ' The tag file is released before any database query.
                tagConfig.Dispose()

                ' The tag names its target database; unless that name is a configured key, nothing
                ' is opened.
                If glbServerDictionary.ContainsKey(strTargetDatabaseName) = False Then
                    MsgBox(My.Resources.Message.EX_DATABASE_SELECTED, MsgBoxStyle.Information, Me.Text)
                    Return blnResult
                End If

                Dim dbInfo As DBInfoStruct = glbServerDictionary.Item(strTargetDatabaseName)

                ' strTableOwner serves as the table name and must appear in the database's table
                ' list, so a tag pointing at a table not in that list is rejected with a message.
                Dim tableListInDB As List(Of String) = glbDB.getTableNameList(dbInfo.ServerAddress, dbInfo.UserName, _
                                                                              dbInfo.Password, dbInfo.DatabaseName, _
                                                                              dbInfo.TableNameList)
                If tableListInDB Is Nothing OrElse tableListInDB.Count = 0 OrElse _
                    tableListInDB.Contains(strTableOwner) = False Then
                    MsgBox(My.Resources.Message.EX_TABLE_SELECTED, MsgBoxStyle.Information, Me.Text)
                    Return blnResult
                End If

                Dim tableInfoList As List(Of clsDBAccess.TableInfoStruct) = glbDB.getTableInfoList(dbInfo.ServerAddress, _
                                                                                                   dbInfo.UserName, _
                                                                                                   dbInfo.Password, _
                                                                                                   dbInfo.DatabaseName, _
                                                                                                   strTableOwner)
                ' An empty column list returns False without a message.
                If tableInfoList Is Nothing OrElse tableInfoList.Count = 0 Then
                    Return blnResult
                End If

                ' The type map comes from the database, not the tag, so it reflects the table's
                ' current columns.
                For Each tableInfo As clsDBAccess.TableInfoStruct In tableInfoList
                    columnConfigInfo.Add(tableInfo.ColumnName, tableInfo.TypeName)
                Next

                ' Output columns come from the tag only, and columnNameInfo stays empty when the
                ' tag defines none.
                If columnOutputInfo IsNot Nothing AndAlso columnOutputInfo.Count > 0 Then
                    For Each columnOutput As clsTagConfig.ColumnOutputInfoStruct In columnOutputInfo
                        columnNameInfo.Add(columnOutput.Name, columnOutput)
                    Next
                End If

                ' Stays Nothing when the tag has no narrowing entries, so the result window then
                ' receives Nothing rather than an empty dictionary.
                Dim columnNarrowInfo As Dictionary(Of String, clsTagConfig.ColumnNarrowInfoStruct) = Nothing

                If columnNarrowList IsNot Nothing AndAlso columnNarrowList.Count > 0 Then
                    columnNarrowInfo = New Dictionary(Of String, clsTagConfig.ColumnNarrowInfoStruct)
                    For Each columnNarrow As clsTagConfig.ColumnNarrowInfoStruct In columnNarrowList
                        columnNarrowInfo.Add(columnNarrow.Name, columnNarrow)
                    Next
                End If

                frmTarget.DatabaseKind = glbDatabaseKind
                frmTarget.ServerAddress = dbInfo.ServerAddress
                frmTarget.ServerUser = dbInfo.UserName
                frmTarget.ServerPassword = dbInfo.Password
                frmTarget.DatabaseName = dbInfo.DatabaseName
                frmTarget.UniqueDatabaseName = dbInfo.UniqueDatabaseName
                frmTarget.TableName = strTableOwner
                frmTarget.DisplayCount = iDisplayCount
                frmTarget.ExcelCount = iExcelCount
                frmTarget.CSVCount = iCSVCount
                ' 会計期間開始月を設定する
                frmTarget.AccountsMonth = iAccountsMonth
                frmTarget.OutputColumnDictionary = columnNameInfo
                frmTarget.ConditionAndFlag = blnConditionAndFlag
                frmTarget.SortInfo = sortInfo

                frmTarget.ColumnDictionary = columnConfigInfo
                frmTarget.ConditionInfoList = conditionList
                frmTarget.NarrowColumnDictionary = columnNarrowInfo
                frmTarget.CellDataDictionary = cellData

                frmTarget.ItemNameDisplayFlag = blnItemNameDisplayFlag
                frmTarget.ItemSubnameDisplayFlag = blnItemSubnameDisplayFlag
                ' Custom item settings from the tag take precedence. Otherwise items are built
                ' from columns with non-empty comments, with TableItemInfoDictionary overriding as
                ' in table mode, but keyed by the unique database name and strTableOwner.
                If itemInfo IsNot Nothing AndAlso itemInfo.Count > 0 Then
                    frmTarget.ItemCustomFlag = True
                    frmTarget.ItemInfoDictionary = itemInfo
                Else
                    frmTarget.ItemCustomFlag = False
                    Dim itemList As New Dictionary(Of String, clsTagConfig.ItemInfoStruct)
                    For Each columnInfo As clsDBAccess.TableInfoStruct In tableInfoList
                        If columnInfo.Comments <> "" AndAlso itemList.ContainsKey(columnInfo.ColumnName) = False Then
                            Dim stuItemInfo As clsTagConfig.ItemInfoStruct
                            stuItemInfo.Name = columnInfo.ColumnName
                            stuItemInfo.Subname = columnInfo.Comments
                            stuItemInfo.Note = ""
                            ' 設定ファイルにデータがある場合はそちらを優先する
                            If TableItemInfoDictionary IsNot Nothing AndAlso _
                                TableItemInfoDictionary.ContainsKey(dbInfo.UniqueDatabaseName) AndAlso _
                                TableItemInfoDictionary.Item(dbInfo.UniqueDatabaseName).ContainsKey(strTableOwner) AndAlso _
                                TableItemInfoDictionary.Item(dbInfo.UniqueDatabaseName).Item(strTableOwner).ContainsKey(columnInfo.ColumnName) Then
                                Dim itemInfoInConfig As ItemInfoStruct = TableItemInfoDictionary.Item(dbInfo.UniqueDatabaseName).Item(strTableOwner).Item(columnInfo.ColumnName)
                                If itemInfoInConfig.Subname <> "" Then
                                    stuItemInfo.Subname = itemInfoInConfig.Subname
                                End If
                                stuItemInfo.Note = itemInfoInConfig.Note
                            End If
                            itemList.Add(stuItemInfo.Name, stuItemInfo)
                        End If
                    Next
                    frmTarget.ItemInfoDictionary = itemList
                End If
                ' The config file and tag name are handed over with the tag's settings; Activated
                ' later reads ConfigFileName back from the closed window.
                frmTarget.TrimFlag = blnTrimFlag
                frmTarget.ConfigFileName = txtFileName.Text.Trim()
                frmTarget.ConfigTag = CStr(lstTag.Items.Item(lstTag.SelectedIndex))
            End If

            ' Shown modelessly, then tracked so that Activated and FormClosed can dispose it.
            frmTarget.Show()
            glbListForms.Add(frmTarget)

            blnResult = True

        Catch ex As Exception
            ' Errors are passed on to the event handler that called this, which shows them.
            Throw ex
        End Try

        Return blnResult
    End Function
#End Region

#Region "個人設定の読み書き処理"
    ''' <summary>
    ''' 以前の状態を読み込む
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub readConfig()
        ' Personal settings are stored under the name TablesSearch; if they cannot be opened, the
        ' form keeps its current layout and mode.
        Dim personalConfig As clsPersonalConfig = Nothing
        Dim configRootNode As System.Xml.XmlNode = Nothing
        Dim formNode As System.Xml.XmlNode = Nothing

        Try
            personalConfig = New clsPersonalConfig("TablesSearch")
            If personalConfig.open() = False Then
                Return
            End If

            configRootNode = personalConfig.getAppRootNode()
            If configRootNode IsNot Nothing Then

                formNode = personalConfig.getFormNode(configRootNode, Me.Text)
                If formNode IsNot Nothing Then

                    ' -1 marks missing values, and a failed read resets all four so that neither
                    ' size branch below applies.
                    Dim iLocationX As Integer = -1
                    Dim iLocationY As Integer = -1
                    Dim iSizeX As Integer = -1
                    Dim iSizeY As Integer = -1

                    If personalConfig.getFormSizeValue(formNode, iLocationX, iLocationY, iSizeX, iSizeY) = False Then
                        iLocationX = -1
                        iLocationY = -1
                        iSizeX = -1
                        iSizeY = -1
                    End If

                    ' 0 by 0 is what writeConfig stores for a maximized window. Positive sizes
                    ' restore the position, and each dimension is applied only if it lies between
                    ' the minimum size and the primary screen size; for example, a width of 5000
                    ' on a 1920-wide screen is ignored.
                    If iSizeX = 0 And iSizeY = 0 Then
                        Me.WindowState = FormWindowState.Maximized
                    ElseIf iSizeX > 0 And iSizeY > 0 Then
                        Me.WindowState = FormWindowState.Normal
                        Me.SetDesktopLocation(iLocationX, iLocationY)
                        If iSizeX <= Screen.PrimaryScreen.Bounds.Width And iSizeX >= Me.MinimumSize.Width Then
                            Me.Width = iSizeX
                        End If
                        If iSizeY <= Screen.PrimaryScreen.Bounds.Height And iSizeY >= Me.MinimumSize.Height Then
                            Me.Height = iSizeY
                        End If
                    End If

                    Dim iDistance As Integer = 0
                    ' The saved splitter distance is applied only when it is larger than
                    ' Panel2MinSize.
                    If personalConfig.getSplitterDistanceValue(formNode, iDistance) AndAlso _
                        iDistance > SplitContainer1.Panel2MinSize Then
                        SplitContainer1.SplitterDistance = iDistance
                    End If

                    '条件区分
                    Dim strRadioButtonValue As String = ""
                    If personalConfig.getRadioButtonValue(formNode, Me.Text, strRadioButtonValue) = False Then
                        strRadioButtonValue = ""
                    End If
                    ' The mode is stored as a radio button caption. Only rdoFile's caption selects
                    ' file mode; anything else, including a missing value, selects table mode, and
                    ' the CheckedChanged handlers then enable the matching group.
                    If strRadioButtonValue = rdoFile.Text Then
                        rdoTable.Checked = False
                        rdoFile.Checked = True
                    Else
                        rdoTable.Checked = True
                        rdoFile.Checked = False
                    End If

                    Dim strTextBoxValue As String = ""
                    If personalConfig.getTextBoxValue(formNode, lblFileName.Text, strTextBoxValue) = False Then
                        strTextBoxValue = ""
                    End If
                    ' The saved path is restored only if the file still exists. The tag list is
                    ' filled later by Activated, which reads any existing file named in the box.
                    If strTextBoxValue.Trim <> "" AndAlso System.IO.File.Exists(strTextBoxValue.Trim) = True Then
                        txtFileName.Text = strTextBoxValue.Trim
                    End If
                End If
            End If

            ' Closed without saving.
            personalConfig.close(False)
        Catch ex As Exception
            ' Any failure resets the window to its minimum size at the top-left corner.
            Me.WindowState = FormWindowState.Normal
            Me.SetDesktopLocation(0, 0)
            Me.Width = Me.MinimumSize.Width
            Me.Height = Me.MinimumSize.Height
        End Try
    End Sub
    ''' <summary>
    ''' 現在の状態をを保管する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub writeConfig()
        Dim personalConfig As clsPersonalConfig = Nothing
        Dim configRootNode As System.Xml.XmlNode = Nothing
        Dim formNode As System.Xml.XmlNode = Nothing

        Try
            ' Opens the same settings store as readConfig, creating the application root if it is
            ' missing.
            personalConfig = New clsPersonalConfig("TablesSearch")
            If personalConfig.open() = False Then
                Return
            End If

            configRootNode = personalConfig.getAppRootNode()
            If configRootNode Is Nothing Then
                configRootNode = personalConfig.createAppRootNode()
            End If

            ' The form's node is deleted and recreated so that values from earlier runs are fully
            ' replaced.
            personalConfig.deleteFormNode(configRootNode, Me.Text)
            formNode = personalConfig.createFormNode(configRootNode, Me.Text)
            If formNode Is Nothing Then
                Return
            End If

            ' A maximized window is recorded as all zeros, which readConfig turns back into a
            ' maximized window; otherwise the desktop position and size are stored.
            If Me.WindowState = FormWindowState.Maximized Then
                personalConfig.createFormSizeValueNode(formNode, 0, 0, 0, 0)
            Else
                personalConfig.createFormSizeValueNode(formNode, _
                                           Me.DesktopLocation.X, Me.DesktopLocation.Y, _
                                           Me.Width, Me.Height)
            End If

            personalConfig.createSplitterDistanceValueNode(formNode, SplitContainer1.SplitterDistance)

            ' Stores the caption of the checked mode button, which readConfig compares with
            ' rdoFile.Text.
            If rdoTable.Checked = True Then
                personalConfig.createRadioButtonValueNode(formNode, _
                                                          Me.Text, rdoTable.Text)
            Else
                personalConfig.createRadioButtonValueNode(formNode, _
                                                          Me.Text, rdoFile.Text)
            End If

            ' The tag file path is saved only if the file exists; readConfig checks existence
            ' again when restoring.
            If txtFileName.Text.Trim() <> "" AndAlso _
                System.IO.File.Exists(txtFileName.Text.Trim) Then
                personalConfig.createTextBoxValueNode(formNode, _
                                                      lblFileName.Text, _
                                                      txtFileName.Text.Trim())

            End If

            ' Saves the changes; any error while saving is ignored so that closing proceeds.
            personalConfig.close(True)
        Catch ex As Exception

        End Try
    End Sub

#End Region
End Class
