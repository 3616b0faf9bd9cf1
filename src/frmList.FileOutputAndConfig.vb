Option Explicit On
Imports System.IO
Imports System.Runtime.InteropServices

Partial Public Class frmList
    Inherits System.Windows.Forms.Form

#Region "定数宣言"
    '検索条件配列の列インデックス
    'ファイル分割出力時、ファイル内の総行数
    Private Const CSV_PARTITION_COUNT As Integer = 10000
#End Region

#Region "メンバー変数定義"
    '出力ファイルのエンコード
    '検索条件辞書
    '出力カラムヘッダ名称変換用辞書
#End Region

#Region "コントロール"
#End Region

#Region "ファイルオープン処理"
    ''' <summary>
    ''' 表示条件（条件式）の修正を行う
    ''' </summary>
    Private Sub updateCondition()
        ' Editing works only on a single selected cell; zero or several selected cells leave
        ' conditions and buttons unchanged.
        If Me.grdCondition.SelectedCells.Count <> 1 Then
            Exit Sub
        End If

        Try
            Dim intIndex As Integer = Me.grdCondition.SelectedCells(0).RowIndex
            ' The label in the condition column is the key into glbConditionDictionary, which
            ' holds the condition expression under that label.
            Dim strOrgLabel As String = CType(Me.grdCondition.Rows(intIndex).Cells(CONDITION_COLUMN_STR).Value, String)
            'ダブルクリック位置の行に対応する検索条件が存在しない→処理なし
            If Not glbConditionDictionary.ContainsKey(strOrgLabel) Then
                Exit Sub
            End If

            '検索条件設定用画面でのエラーチェック用カラム論理名→型の辞書を作成
            Dim dicUserType As New Dictionary(Of String, String)
            Dim rowData As DataGridViewRow
            ' Only table-list rows with a non-empty user type go into the map handed to
            ' frmCondition, keyed by column name; a repeated column name would make Add throw, and
            ' the exception is rethrown to the caller.
            For Each rowData In Me.grdColumn.Rows
                If CType(rowData.Cells(COLUMN_USER_TYPE).Value, String) <> "" Then
                    dicUserType.Add(CType(rowData.Cells(COLUMN_NAME).Value, String), CType(rowData.Cells(COLUMN_USER_TYPE).Value, String))
                End If
            Next

            '検索条件入力下方呼び出し
            Dim frmChild As New frmCondition
            frmChild.DatabaseKind = Me.DatabaseKind
            frmChild.ConditionLabel = strOrgLabel
            frmChild.ConditionString = Me.glbConditionDictionary.Item(strOrgLabel)
            frmChild.ColumnDictionary = Me.ColumnDictionary
            frmChild.UserTypeDictionary = dicUserType
            ' The dialog is modal, so the properties read afterwards hold whatever frmCondition
            ' left in them when it closed.
            frmChild.ShowDialog()
            ' An empty ConditionString after the dialog is treated as no change: the dictionary
            ' and grid keep the old label and expression, but the output buttons are still
            ' disabled below.
            If frmChild.ConditionString <> "" Then
                '変更された表示名称がすでに使用されている場合エラーとする
                If strOrgLabel <> frmChild.ConditionLabel Then
                    ' A rename onto a label that another condition already uses is refused;
                    ' because this exits before enabledButton, the output buttons keep their
                    ' current state in that case.
                    If Me.glbConditionDictionary.ContainsKey(frmChild.ConditionLabel) Then
                        MsgBox(My.Resources.Message.SEARCH_CONDITION_DUPLICATE, MsgBoxStyle.Information, My.Resources.FormParts.FORM_LIST_CAPTION)
                        Exit Sub
                    End If
                End If

                '変更された表示名称で辞書を更新する
                If Me.glbConditionDictionary.ContainsKey(strOrgLabel) Then
                    ' Remove then Add re-keys the entry, so a changed label and a changed
                    ' expression are both stored under the new label, and the grid cell is updated
                    ' to match.
                    Me.glbConditionDictionary.Remove(strOrgLabel)
                End If
                Me.glbConditionDictionary.Add(frmChild.ConditionLabel, frmChild.ConditionString)
                Me.grdCondition.Rows(intIndex).Cells(CONDITION_COLUMN_STR).Value = frmChild.ConditionLabel
            End If

            '変更者はいったん出力操作を無効とする
            Me.enabledButton(False)
        Catch ex As Exception
            ' Errors are passed to the caller unchanged; nothing here restores the dictionary or
            ' the grid.
            Throw ex
        End Try
    End Sub
#End Region

#Region "ファイル出力処理"
    ''' <summary>
    ''' CSVファイル、TSVファイル出力処理メイン
    ''' </summary>
    ''' <param name="argFileName">出力ファイル名称</param>
    ''' <param name="argSplitStr">データ間区切り文字列（「,」 or タブ）</param>
    ''' <returns>true:正常終了、false:異常終了</returns>
    ''' <remarks>CSVファイル、TSVファイルは出力条件が一部異なるだけでほとんど内容が同一となるため、出力処理は1関数にまとめる</remarks>
    Private Function createFile(ByVal argFileName As String, ByVal argSplitStr As String) As Boolean
        'CSV/TSVファイル用StreamWriterオブジェクト
        Dim sw As StreamWriter = Nothing
        'StreamWriterに書き込む文字列をためる一時作業領域
        Dim sb As New System.Text.StringBuilder
        ' Stays False when the database returns no table, so the caller can tell that case apart
        ' from success; other failures arrive as exceptions instead.
        Dim funcRet As Boolean = False

        Try
            Dim iMaxCount As Integer
            Dim lstOutputColumn As New List(Of String)
            Dim lstOutputColumnHead As New List(Of String)

            '画面の出力カラムの表示順でカラム論理名(OutputColumnDictionaryのキー)およびカラムヘッダ(Excel上の列名称)用文字列を作成
            'カラムに表示されているヘッダ文字列がOutputColumnHeaderDictionary内に定義されている場合、指定された名称を優先して使用する
            '（取得後文字列はlstOutputColumnHead変数)
            For i As Integer = 0 To Me.grdOutputData.Columns.Count - 1
                ' For each display position i, the column whose DisplayIndex equals i is found, so
                ' both lists follow the on-screen column order rather than the grid's internal
                ' order.
                For j As Integer = 0 To Me.grdOutputData.Columns.Count - 1
                    If Me.grdOutputData.Columns.Item(j).DisplayIndex = i Then
                        Dim strOrgHead As String
                        Dim strTarget As String

                        strOrgHead = Me.grdOutputData.Columns.Item(j).HeaderText
                        lstOutputColumn.Add(strOrgHead)

                        strTarget = strOrgHead
                        If Me.glbOutputColumnHeaderDictionary IsNot Nothing Then
                            If Me.glbOutputColumnHeaderDictionary.ContainsKey(strOrgHead) Then
                                ' The header may show a subname, so it is mapped back through
                                ' glbOutputColumnHeaderDictionary; lstOutputColumn keeps the shown
                                ' header, while lstOutputColumnHead holds the column name used for
                                ' the query and for OutputColumnDictionary lookups.
                                strTarget = Me.glbOutputColumnHeaderDictionary.Item(strOrgHead)
                            End If
                        End If
                        lstOutputColumnHead.Add(strTarget)

                        Exit For
                    End If
                Next
            Next
            iMaxCount = 0
            If Me.rdoCSVCountTop.Checked Then
                ' With the "Top" option the spinner value limits the row count; otherwise 0 is
                ' passed on to the query functions.
                iMaxCount = Convert.ToInt32(Me.numCSVCount.Value)
            End If

            '出力対象のレコードをデータベースから取得する
            Dim dtList As DataTable = Nothing
            If Me.DatabaseKind = "Oracle" Then
                dtList = getDataTableForOracle(iMaxCount, lstOutputColumnHead)
            Else
                dtList = getDataTableForSQLServer(iMaxCount, lstOutputColumnHead)
            End If
            If dtList Is Nothing OrElse IsDBNull(dtList) Then
                MsgBox(My.Resources.Message.DATABASE_ERROR, MsgBoxStyle.Critical, My.Resources.FormParts.FORM_LIST_CAPTION)
                Exit Try
            End If

            '出力ファイル（CSV/TSV）がすでに存在していれば、いったん削除する
            If File.Exists(argFileName) Then
                ' Every later write opens the file in append mode, so an existing file is removed
                ' first to keep old content out of the output.
                File.Delete(argFileName)
            End If

            sb = New System.Text.StringBuilder

            '1行目：出力カラムのヘッダ(Excel上の列名称)と、出力辞書に定義されているグルーピング(Excel側のソート用列)をセットする
            For i As Integer = 0 To lstOutputColumnHead.Count - 1
                ' The first line uses the shown header text, followed by the column's group in
                ' full-width parentheses when a group is set and is not the "all" choice; for
                ' example, header Amount with group Sales becomes Amount（Sales）.
                sb.Append(lstOutputColumn.Item(i))
                'ヘッダに対応するカラム論理名(OutputColumnDictionaryのキー)を取得
                Dim strTarget As String = lstOutputColumnHead.Item(i)
                If Me.OutputColumnDictionary.ContainsKey(strTarget) Then
                    Dim struct As clsTagConfig.ColumnOutputInfoStruct
                    struct = Me.OutputColumnDictionary.Item(strTarget)
                    If struct.Group <> "" AndAlso struct.Group <> My.Resources.FormParts.COMBO_GROUPBY_ALL Then
                        sb.Append("（" + struct.Group + "）")
                    End If
                End If
                ' The separator goes between fields and a CRLF after the last field, so no line
                ' ends with a trailing separator.
                If i = lstOutputColumnHead.Count - 1 Then
                    sb.Append(vbCrLf)
                Else
                    sb.Append(argSplitStr)
                End If
            Next

            '2行目以降：データの内容を付加する
            If dtList.Rows.Count > 0 Then
                For i As Integer = 0 To dtList.Rows.Count - 1
                    For j As Integer = 0 To dtList.Columns.Count - 1
                        ' A DBNull value writes nothing, but the separator or line ending is still
                        ' appended below, so the field count per line stays the same.
                        If Not IsDBNull(dtList.Rows(i)(j)) Then
                            Dim strValue As String = CType(dtList.Rows(i)(j), String)
                            ' A value holding the separator, a quote or a line break is quoted,
                            ' its quotes doubled, so it stays one field.
                            If strValue.IndexOfAny((argSplitStr & """" & vbCrLf).ToCharArray()) >= 0 Then
                                strValue = """" & strValue.Replace("""", """""") & """"
                            End If
                            sb.Append(strValue)
                        End If

                        If j = dtList.Columns.Count - 1 Then
                            sb.Append(vbCrLf)
                        Else
                            sb.Append(argSplitStr)
                        End If
                    Next

                    'csv変数：CSV_PARTITION_COUNT件数単位でCSVファイルを出力する。
                    '件数が大量(100万件以上等)でCSV_PARTITION_COUNT件ごとにファイル出力を行わない場合、
                    'csvファイル書き込み用StreamWriterオブジェクトへの書き込み時間が 長くなるため）
                    If i Mod CSV_PARTITION_COUNT = CSV_PARTITION_COUNT - 1 Then
                        'csvファイル書き込み用StreamWriterオブジェクト再生成
                        sw = New StreamWriter(argFileName, True, Me.TextEncode)
                        ' Appending with Me.TextEncode on each flush keeps the file's encoding the
                        ' same across all chunks.
                        sw.Write(sb.ToString)
                        sw.Close()
                        '再度出力用ファイル書き込みをするため、StreamWriterオブジェクトを再生成する必要があるため、
                        sw = Nothing
                        'データセットに書き込む内容をいったんクリアする
                        sb.Length = 0
                    End If
                Next
            End If
            ' Writes whatever was not flushed in the loop, including the header line alone when
            ' the query returned no rows.
            If sb.Length > 0 Then
                sw = New StreamWriter(argFileName, True, Me.TextEncode)
                sw.Write(sb.ToString)
                sw.Close()
                sw = Nothing
            End If

            funcRet = True
        Catch ex As Exception
            Throw ex
        Finally
            ' Closes a writer left open when an exception interrupts a chunk write.
            If sw IsNot Nothing Then
                sw.Close()
            End If
        End Try

        Return funcRet
    End Function

    ''' <summary>
    ''' 「ファイル出力」ボタンの活性、非活性を制御する関数
    ''' </summary>
    ''' <param name="argEnabledFlag">制御フラグ　true:活性、false:非活性</param>
    Private Sub enabledButton(ByVal argEnabledFlag As Boolean)
        Me.btnOutputExcel.Enabled = argEnabledFlag
        Me.btnOutputCSV.Enabled = argEnabledFlag
        Me.btnOutputTSV.Enabled = argEnabledFlag
    End Sub

    ''' <summary>
    ''' Excel上の列名称を取得する
    ''' </summary>
    ''' <param name="argIndex">取得したい列名取得</param>
    ''' <returns>引数が0以上の整数の場合Excel上の列名称</returns>
    Private Function getColumnName(ByVal argIndex As Integer) As String
        ' Maps a 1-based column number to letters: 1 gives A, 26 gives Z, 27 gives AA, 52 gives AZ
        ' and 702 gives ZZ; 0 or below gives an empty string.
        Dim aColumnName() As String = {"A", "B", "C", "D", "E", "F", _
            "G", "H", "I", "J", "K", "L", _
            "M", "N", "O", "P", "Q", "R", _
            "S", "T", "U", "V", "W", "X", _
            "Y", "Z"}

        getColumnName = ""
        Try
            If argIndex > 0 Then
                If argIndex <= aColumnName.Length Then
                    getColumnName = aColumnName(argIndex - 1)
                Else
                    Dim i As Integer
                    ' For argIndex 27, (26 \ 26) - 1 = 0 selects A as the first letter and 26 Mod
                    ' 26 = 0 selects A as the second, giving AA.
                    i = ((argIndex - 1) \ aColumnName.Length) - 1
                    getColumnName = aColumnName(i) & aColumnName((argIndex - 1) Mod aColumnName.Length)
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' COMオブジェクトの開放処理
    ''' </summary>
    ''' <param name="aObjectCOM">解放対象COMオブジェクト</param>
    Private Sub releaseComObject(ByRef aObjectCOM As Object)
        Try
            If aObjectCOM IsNot Nothing Then
                If Marshal.IsComObject(aObjectCOM) Then
                    Dim iCount As Integer

                    ' ReleaseComObject returns the remaining reference count, so the loop repeats
                    ' until the count reaches zero and the runtime wrapper is fully released.
                    Do
                        iCount = Marshal.ReleaseComObject(aObjectCOM)
                    Loop While iCount > 0
                End If
            End If
        Catch ex As Exception
            Throw ex
        Finally
            ' Because the parameter is ByRef, the caller's variable is set to Nothing even when
            ' the release throws.
            aObjectCOM = Nothing
        End Try
    End Sub
#End Region

#Region "設定ファイル読み書き処理"
    ''' <summary>
    ''' 個人用設定ファイル読み込み処理
    ''' </summary>
    ''' <remarks>個人用設定に存在するデータを読み込む（ウィンドウステート・位置・大きさ・スプリッタ位置・特定カラムの幅)</remarks>
    Private Sub readConfig()
        Dim objPersonalConfig As clsPersonalConfig = Nothing
        Dim nodeRoot As System.Xml.XmlNode = Nothing
        Dim nodeForm As System.Xml.XmlNode = Nothing
        Dim x As Integer
        Dim y As Integer
        Dim iWidth As Integer
        Dim iHeight As Integer
        Dim iDistance As Integer
        Dim iColumnWidth As Integer

        Try
            ' The same section name is used in writeConfig, so both methods read and write one
            ' personal settings section.
            objPersonalConfig = New clsPersonalConfig("TablesSearch")

            If objPersonalConfig.open = False Then
                Exit Try
            End If

            nodeRoot = objPersonalConfig.getAppRootNode()
            If nodeRoot IsNot Nothing Then
                nodeForm = objPersonalConfig.getFormNode(nodeRoot, My.Resources.FormParts.FORM_LIST_CAPTION)
                If nodeForm IsNot Nothing Then
                    '初期化
                    x = -1
                    y = -1
                    iWidth = -1
                    iHeight = -1

                    'フォームの画面位置、幅、高さを取得
                    If objPersonalConfig.getFormSizeValue(nodeForm, x, y, iWidth, iHeight) = False Then
                        x = -1
                        y = -1
                        iWidth = -1
                        iHeight = -1
                    End If

                    '取得したフォーム位置、幅、高さが0以外の場合反映する
                    If iWidth = 0 And iHeight = 0 Then
                        Me.WindowState = FormWindowState.Maximized
                    ElseIf iWidth > 0 And iHeight > 0 Then
                        Me.WindowState = FormWindowState.Normal
                        Me.SetDesktopLocation(x, y)

                        '取得した幅、高さが画面に比べて小さい場合反映する
                        If iWidth <= Screen.PrimaryScreen.Bounds.Width And iWidth >= Me.MinimumSize.Width Then
                            Me.Width = iWidth
                        End If
                        If iHeight <= Screen.PrimaryScreen.Bounds.Height And iHeight >= Me.MinimumSize.Height Then
                            Me.Height = iHeight
                        End If
                    End If

                    'フォームのスプリッタ位置を取得
                    iDistance = 0
                    If objPersonalConfig.getSplitterDistanceValue(nodeForm, iDistance) Then
                        ' A saved splitter distance is used only when it is greater than
                        ' Panel2MinSize; smaller values, including the 0 default, are ignored.
                        If iDistance > Me.SplitContainer1.Panel2MinSize Then
                            Me.SplitContainer1.SplitterDistance = iDistance
                        End If
                    End If

                    '特定カラムの幅を取得
                    iColumnWidth = 0
                    ' The setting key joins the group box text and the name column header with an
                    ' underscore, the same key writeConfig saves under.
                    If objPersonalConfig.getColumnWidthValue(nodeForm, Me.grpColumn.Text + "_" + Me.grdColumn.Columns.Item(COLUMN_NAME).HeaderText, iColumnWidth) Then
                        If iColumnWidth > 0 Then
                            Me.grdColumn.Columns(COLUMN_NAME).Width = iColumnWidth
                        End If
                    End If
                End If
            End If

            objPersonalConfig.close(False)
        Catch ex As Exception
            ' Any failure while reading falls back to a normal window at the desktop origin with
            ' the minimum size.
            Me.WindowState = FormWindowState.Normal
            Me.SetDesktopLocation(0, 0)
            Me.Width = Me.MinimumSize.Width
            Me.Height = Me.MinimumSize.Height
        End Try
    End Sub

    ''' <summary>
    ''' 個人用設定ファイルの内容を更新する
    ''' </summary>
    Private Sub writeConfig()
        Dim objPersonalConfig As clsPersonalConfig = Nothing
        Dim nodeRoot As System.Xml.XmlNode = Nothing
        Dim nodeForm As System.Xml.XmlNode = Nothing

        Try
            objPersonalConfig = New clsPersonalConfig("TablesSearch")

            If objPersonalConfig.open = False Then
                Exit Try
            End If

            nodeRoot = objPersonalConfig.getAppRootNode()
            If nodeRoot Is Nothing Then
                nodeRoot = objPersonalConfig.createAppRootNode()
            End If

            '個人設定内でフォームごとのセクション分けを行い、各フォーム名称のセクションを削除する
            objPersonalConfig.deleteFormNode(nodeRoot, My.Resources.FormParts.FORM_LIST_CAPTION)
            nodeForm = objPersonalConfig.createFormNode(nodeRoot, My.Resources.FormParts.FORM_LIST_CAPTION)
            If nodeForm Is Nothing Then
                Exit Try
            End If

            'フォーム画面配置用セクションへの書き込み
            If Me.WindowState = FormWindowState.Maximized Then
                ' Zeros stand for the maximized state, which readConfig maps back to Maximized; in
                ' that state the restore size is not saved.
                objPersonalConfig.createFormSizeValueNode(nodeForm, 0, 0, 0, 0)
            Else
                objPersonalConfig.createFormSizeValueNode(nodeForm, Me.DesktopLocation.X, Me.DesktopLocation.Y, Me.Width, Me.Height)
            End If

            'スプリッタ位置用セクションへの書き込み
            objPersonalConfig.createSplitterDistanceValueNode(nodeForm, Me.SplitContainer1.SplitterDistance)

            '列幅設定用セクションへの書き込み
            objPersonalConfig.createColumnWidthValueNode(nodeForm, Me.grpColumn.Text + "_" + Me.grdColumn.Columns.Item(COLUMN_NAME).HeaderText, Me.grdColumn.Columns(COLUMN_NAME).Width)

            '更新した内容をXMLファイルに反映する
            objPersonalConfig.close(True)
        Catch ex As Exception
        End Try
    End Sub
#End Region


End Class
