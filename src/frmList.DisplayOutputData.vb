' Rebuilds the result grid of the list form from the database for the tables ticked in grdColumn,
' while keeping the user's column layout. The current grid's widths, display order, group and user
' type are saved into OutputColumnDictionary before the grid is cleared. After the Oracle or SQL
' Server fetch, they are applied back to the new columns. Headers are then renamed to sub-names.
' glbOutputColumnHeaderDictionary maps each displayed header back to its column name, so the next
' call can recover real names from renamed headers.
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Oracle.DataAccess.Client

Partial Public Class frmList
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Joins a sub-name with its column name using full-width parentheses, e.g. sub-name "X" and
    ''' column "COL1" give "X（COL1）".
    ''' </summary>
    Private Const SUBNAME_PLUS_FORMAT As String = "{0}（{1}）"


    ''' <summary>
    ''' Layout must be captured before the grid is cleared. Widths and display order must be applied
    ''' while headers still hold raw column names, because matching is done by HeaderText. Renaming
    ''' therefore comes last.
    ''' </summary>
    Private Sub displayOutputData()

        Dim iDisplayCount As Integer
        Dim listTable As List(Of String) = Nothing

        Dim rowColumn As DataGridViewRow
        Dim strColumnOutputInfo As clsTagConfig.ColumnOutputInfoStruct

        Dim dicDisplayIndexByColumnName As Dictionary(Of Integer, String)

        Try

            ' Stays 0 unless the top-N option is checked; with it checked and a count of 50, 50 is
            ' passed to the fetch helpers, and a count of 0 or less leaves the grid untouched.
            iDisplayCount = 0
            If rdoDisplayCountTop.Checked = True Then
                If numDisplayCount.Value <= 0 Then
                    Exit Sub
                Else
                    iDisplayCount = Convert.ToInt32(numDisplayCount.Value)
                End If
            End If

            'Output表示対象Table名の取得
            listTable = New List(Of String)

            Dim i As Integer
            ' Only rows whose check cell is True contribute a name to the fetch list.
            For i = 0 To grdColumn.Rows.Count - 1
                With grdColumn.Rows(i)
                    If .Cells(COLUMN_CHECK).Value = True Then
                        listTable.Add(CStr(.Cells(COLUMN_NAME).Value))
                    End If

                End With
            Next

            'Output情報の再設定
            Dim iColumn As Integer

            dicDisplayIndexByColumnName = New Dictionary(Of Integer, String)
            If grdOutputData.Columns.Count > 0 Then
                ' Saved layout is replaced only when the grid currently has columns. An empty
                ' grid, such as before the first fetch, keeps the previous OutputColumnDictionary,
                ' which the Else branch reads instead.
                OutputColumnDictionary.Clear()
                For iColumn = 0 To grdOutputData.Columns.Count - 1
                    With grdOutputData.Columns(iColumn)

                        ' Headers may be showing sub-names from an earlier call, so the header map
                        ' turns them back into the underlying column name.
                        If glbOutputColumnHeaderDictionary IsNot Nothing AndAlso glbOutputColumnHeaderDictionary.ContainsKey(.HeaderText) Then
                            strColumnOutputInfo.Name = glbOutputColumnHeaderDictionary(.HeaderText)
                        Else
                            strColumnOutputInfo.Name = .HeaderText
                        End If
                        strColumnOutputInfo.Index = .DisplayIndex
                        strColumnOutputInfo.Width = .Width
                        strColumnOutputInfo.Group = ""
                        strColumnOutputInfo.UserType = ""

                        ' Scans every grdColumn row without stopping, so if two rows share the
                        ' name, the last one's group and user type are kept.
                        For Each rowColumn In grdColumn.Rows
                            If CStr(rowColumn.Cells.Item(COLUMN_NAME).Value) = strColumnOutputInfo.Name Then
                                strColumnOutputInfo.Group = CStr(rowColumn.Cells.Item(COLUMN_GROUP).Value)
                                strColumnOutputInfo.UserType = CStr(rowColumn.Cells.Item(COLUMN_USER_TYPE).Value)
                            End If
                        Next


                    End With

                    ' Add throws if two grid columns resolve to the same name; the Catch below
                    ' rethrows it.
                    OutputColumnDictionary.Add(strColumnOutputInfo.Name, strColumnOutputInfo)
                    ' Keyed by display index; a negative index is dropped, and for a repeated
                    ' index the first name seen wins.
                    If strColumnOutputInfo.Index >= 0 AndAlso dicDisplayIndexByColumnName.ContainsKey(strColumnOutputInfo.Index) = False Then
                        dicDisplayIndexByColumnName.Add(strColumnOutputInfo.Index, strColumnOutputInfo.Name)
                    End If
                Next
            Else
                For Each strColumnOutputInfo In OutputColumnDictionary.Values
                    If strColumnOutputInfo.Index >= 0 AndAlso dicDisplayIndexByColumnName.ContainsKey(strColumnOutputInfo.Index) = False Then
                        dicDisplayIndexByColumnName.Add(strColumnOutputInfo.Index, strColumnOutputInfo.Name)
                    End If
                Next
            End If


            'データ画面初期化
            grdOutputData.Rows.Clear()
            grdOutputData.Columns.Clear()

            ' Cleared here and rebuilt after the fetch, because headers are renamed only at the
            ' end.
            glbOutputColumnHeaderDictionary.Clear()

            'データ取得
            Dim results As DataTable
            results = Nothing
            If DatabaseKind = "Oracle" Then

                results = getDataTableForOracle(iDisplayCount, listTable)

            Else

                results = getDataTableForSQLServer(iDisplayCount, listTable)

            End If

            ' A missing result leaves the grid empty, with columns and rows already cleared.
            If results Is Nothing OrElse IsDBNull(results) Then
                Exit Sub
            End If

            'データ表示設定
            Dim j As Integer
            For i = 0 To results.Columns.Count - 1
                ' Column names are positional, e.g. "ColumnOutput0". The header is the caption,
                ' which later lookups treat as the column name.
                grdOutputData.Columns.Add("ColumnOutput" & i, results.Columns(i).Caption)
            Next

            If results.Rows.Count > 0 Then

                '行数分行を追加
                grdOutputData.Rows.Add(results.Rows.Count)

                '追加された行にデータをセット
                j = 0
                ' Fills column by column into rows pre-added in one call; DBNull cells become
                ' Nothing, so they show blank.
                For i = 0 To results.Columns.Count - 1
                    Dim k As Integer
                    For k = 0 To results.Rows.Count - 1
                        If IsDBNull(results.Rows(k).Item(i)) Then
                            grdOutputData.Rows(k).Cells(j).Value = Nothing
                        Else
                            grdOutputData.Rows(k).Cells(j).Value = results.Rows(k).Item(i)
                        End If

                    Next
                    j = j + 1
                Next

            End If

            For Each colDataGrid As DataGridViewColumn In grdOutputData.Columns
                If OutputColumnDictionary.ContainsKey(colDataGrid.HeaderText) Then
                    Dim colColumnOutputInfo As clsTagConfig.ColumnOutputInfoStruct = OutputColumnDictionary.Item(colDataGrid.HeaderText)
                    ' A saved width is applied only if it is not below the column's MinimumWidth,
                    ' so the new default width is kept otherwise.
                    If colColumnOutputInfo.Width >= colDataGrid.MinimumWidth Then
                        colDataGrid.Width = OutputColumnDictionary.Item(colDataGrid.HeaderText).Width
                    End If
                End If
            Next

            Dim sortErrFlg As Boolean = False
            ' Assigns display indexes in ascending order, from 0 up to one less than the map's
            ' entry count. A failure is only flagged, so the remaining columns are still placed
            ' and the user is told once at the end.
            For i = 0 To dicDisplayIndexByColumnName.Count - 1
                If dicDisplayIndexByColumnName.ContainsKey(i) Then
                    Try
                        For Each colDataGrid As DataGridViewColumn In grdOutputData.Columns
                            If colDataGrid.HeaderText = dicDisplayIndexByColumnName(i) Then
                                colDataGrid.DisplayIndex = i
                                Exit For
                            End If
                        Next
                    Catch ex As Exception
                        sortErrFlg = True
                    End Try
                End If
            Next

            ' Rebuilds the header map for every known column. Each one maps to itself unless
            ' item-name display is off and a non-empty sub-name exists. Adding a header that is
            ' already present throws.
            For Each strDataGridColumname As String In ColumnDictionary.Keys

                If rdoItemName.Checked = False AndAlso ItemInfoDictionary IsNot Nothing AndAlso ItemInfoDictionary.ContainsKey(strDataGridColumname) = True Then

                    If ItemInfoDictionary.Item(strDataGridColumname).Subname <> "" Then

                        If rdoItemSubname.Checked = True Then

                            '論理名のみ表示サブ名を項目名とする
                            glbOutputColumnHeaderDictionary.Add(ItemInfoDictionary.Item(strDataGridColumname).Subname, strDataGridColumname)

                        Else

                            glbOutputColumnHeaderDictionary.Add(String.Format(SUBNAME_PLUS_FORMAT, ItemInfoDictionary.Item(strDataGridColumname).Subname, strDataGridColumname), strDataGridColumname)

                        End If

                        Continue For

                    End If

                End If

                ' Reached for columns with no sub-name, no item info, or when item-name display is
                ' selected.
                glbOutputColumnHeaderDictionary.Add(strDataGridColumname, strDataGridColumname)

            Next


            Dim iColIdx As Integer
            Dim dataGridCol As DataGridViewColumn
            Dim strDataGridColHead As String
            For iColIdx = 0 To grdOutputData.Columns.Count - 1

                dataGridCol = grdOutputData.Columns.Item(iColIdx)
                strDataGridColHead = dataGridCol.HeaderText
                ' A non-empty Note becomes the column tooltip, looked up by the still-raw header
                ' before it is renamed below.
                If ItemInfoDictionary IsNot Nothing AndAlso ItemInfoDictionary.ContainsKey(strDataGridColHead) = True Then
                    If ItemInfoDictionary.Item(strDataGridColHead).Note <> "" Then
                        dataGridCol.ToolTipText = ItemInfoDictionary.Item(strDataGridColHead).Note
                    End If
                End If

                ' Same rule as the header map above, so each displayed header here has a matching
                ' key for the next call's reverse lookup.
                If rdoItemName.Checked = False AndAlso ItemInfoDictionary IsNot Nothing AndAlso ItemInfoDictionary.ContainsKey(strDataGridColHead) = True Then
                    If ItemInfoDictionary.Item(strDataGridColHead).Subname <> "" Then
                        If rdoItemSubname.Checked = True Then

                            dataGridCol.HeaderText = ItemInfoDictionary.Item(strDataGridColHead).Subname

                        Else
                            dataGridCol.HeaderText = String.Format(SUBNAME_PLUS_FORMAT, ItemInfoDictionary.Item(strDataGridColHead).Subname, strDataGridColHead)
                        End If
                    End If
                End If

            Next

            If sortErrFlg Then
                MsgBox("列の並べ替え処理で問題が発生したため、保存されている情報と列の並び位置が違って表示される可能性があります。", MsgBoxStyle.Information, My.Resources.FormParts.FORM_LIST_CAPTION)
            End If


        Catch ex As Exception

            Throw ex

        Finally
            ' Runs in Finally, so the toggle happens after success, early exit or failure alike.
            grdOutputData.VirtualMode = True
            grdOutputData.VirtualMode = False
        End Try

    End Sub

End Class
