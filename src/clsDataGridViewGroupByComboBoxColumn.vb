''' <summary>
''' Builds a DataGridView combo-box column whose cells offer aggregation and grouping choices based
''' on the column's data type. The column's constructor installs a custom cell as the template, and
''' each cell fills its drop-down from the shared resource strings. Which list a cell gets depends
''' on the first clsDataTypeJudge predicate that accepts the property type and user type passed to
''' setType. Both types are stored, so changeType can rebuild the list when only the user type
''' changes, which means setType has to run first. A list holding nothing but the blank entry makes
''' the cell read-only, and Paint then draws only its background and border.
''' </summary>
Public Class clsDataGridViewGroupByComboBoxColumn
    Inherits DataGridViewComboBoxColumn
    ''' <summary>
    ''' 明細列のデフォルト値設定
    ''' </summary>
    ''' <remarks>グルーピングコンボボックスを指定</remarks>
    Public Sub New()
        ' The grid clones this template for every cell of the column, so without it rows would get
        ' plain combo cells that have no setType or changeType.
        Me.CellTemplate = New clsDataGridViewGroupByComboBoxCell()
    End Sub
End Class
Public Class clsDataGridViewGroupByComboBoxCell
    Inherits DataGridViewComboBoxCell
    '2011/09/13項目種別追加------------------------------------------------------------start
    ''' <summary>項目型(一覧のカラム定義情報)</summary>
    Private glbPropertyType As String = ""
    ''' <summary>項目型区分(一覧の条項目定義「DateTextKBN」)</summary>
    Private glbUserType As String = ""
    '2011/09/13項目種別追加------------------------------------------------------------end

    ''' <summary>コンボボックスの項目:全てのグルーピング</summary>
    Public Shared ITEM_GROUP_ALL As String = My.Resources.FormParts.COMBO_GROUPBY_ALL
    ''' <summary>コンボボックスの項目:合計</summary>
    Public Shared ITEM_SUM As String = My.Resources.FormParts.COMBO_GROUPBY_SUM
    ''' <summary>コンボボックスの項目:最大値</summary>
    Public Shared ITEM_MAX As String = My.Resources.FormParts.COMBO_GROUPBY_MAX
    ''' <summary>コンボボックスの項目:最小値</summary>
    Public Shared ITEM_MIN As String = My.Resources.FormParts.COMBO_GROUPBY_MIN
    ''' <summary>コンボボックスの項目:平均</summary>
    Public Shared ITEM_AVERAGE As String = My.Resources.FormParts.COMBO_GROUPBY_AVG
    ''' <summary>コンボボックスの項目:データ数</summary>
    Public Shared ITEM_DATA_COUNT As String = My.Resources.FormParts.COMBO_GROUPBY_COUNT
    ''' <summary>コンボボックスの項目:トップ10</summary>
    Public Shared ITEM_GROUP_TOP As String = My.Resources.FormParts.COMBO_GROUPBY_TOP
    ''' <summary>コンボボックスの項目:年月日でグルーピング</summary>
    Public Shared ITEM_GROUP_YYYYMMDD As String = My.Resources.FormParts.COMBO_GROUPBY_YYYYMMDD
    ''' <summary>コンボボックスの項目:年月でグルーピング</summary>
    Public Shared ITEM_GROUP_YYYYMM As String = My.Resources.FormParts.COMBO_GROUPBY_YYYYMM
    ''' <summary>コンボボックスの項目:年でグルーピング</summary>
    Public Shared ITEM_GROUP_YYYY As String = My.Resources.FormParts.COMBO_GROUPBY_YYYY
    '2011/07/19ADD 事業年度・上半期・下半期・四半期追加 START
    ''' <summary>コンボボックスの項目:事業年度でグルーピング</summary>
    Public Shared ITEM_GROUP_YEAR As String = My.Resources.FormParts.COMBO_GROUPBY_ACCOUNTS_YEAR
    ''' <summary>
    ''' コンボボックスの項目:上半期下半期
    ''' </summary>
    Public Shared ITEM_GROUP_HALF As String = My.Resources.FormParts.COMBO_GROUPBY_ACCOUNTS_HALF
    ''' <summary>コンボボックスの項目:四半期</summary>
    Public Shared ITEM_GROUP_QUARTER As String = My.Resources.FormParts.COMBO_GROUPBY_ACCOUNTS_QUARTER
    '2011/07/19ADD 事業年度・上半期・下半期・四半期追加 END

    ''' <summary>
    ''' コンボボックスの項目設定を行う
    ''' </summary>
    ''' <param name="argPropertyType">プロパティーが日付型、数値型などの型を取得する</param>
    ''' <param name="argUserType">ユーザーが指定する項目の型</param>
    ''' <remarks>項目に応じてグルーピングの種類を選択する</remarks>
    ''' <histry>2011/09/13 日付プロパティーかどうかという判断処理の追加</histry>
    Public Sub setType(ByVal argPropertyType As String, ByVal argUserType As String)
        '2011/09/13 項目種別追加 START
        glbPropertyType = argPropertyType
        ' Both types are stored because changeType later receives only a new user type and must
        ' pair it with this property type.
        glbUserType = argUserType
        '2011/09/13 項目種別追加 END

        Items.Clear()
        '2011/09/13 グルーピングでなくちゃダメ処理 START
        If clsDataTypeJudge.isGroupBy(glbPropertyType, glbUserType) = False Then
            'グルーピングでない場合、入力値ナシ
            Items.Add("")
            '2011/09/13 グルーピングでなくちゃダメ処理 End

            '2011/09/13 日付プロパティーかどうかという判断処理 Start
        ElseIf clsDataTypeJudge.isGroupByDate(glbPropertyType, glbUserType) Then
            '2011/09/13 日付プロパティーかどうかという判断処理 End
            Items.Add("")
            ' Date list, in order: blank, all, max, min, count, then day, month and year
            ' groupings, then accounting year, half and quarter. That is eleven entries, so
            ' MaxDropDownItems becomes 11 and the whole list shows without scrolling.
            Items.Add(ITEM_GROUP_ALL)
            Items.Add(ITEM_MAX)
            Items.Add(ITEM_MIN)
            Items.Add(ITEM_DATA_COUNT)
            Items.Add(ITEM_GROUP_YYYYMMDD)
            Items.Add(ITEM_GROUP_YYYYMM)
            Items.Add(ITEM_GROUP_YYYY)
            '2011/07/19ADD 事業年度・上半期・下半期・四半期追加 START
            Items.Add(ITEM_GROUP_YEAR)
            Items.Add(ITEM_GROUP_HALF)
            Items.Add(ITEM_GROUP_QUARTER)
            '2011/07/19ADD 事業年度・上半期・下半期・四半期追加 END

            '2011/09/13 時間プロパティーかどうかという判断処理 START 
        ElseIf clsDataTypeJudge.isGroupByTime(glbPropertyType, glbUserType) Then
            ' This is reached only when the date test failed, so a type that both predicates
            ' accept gets the date list. The time list has five entries: no sum, no average and no
            ' calendar grouping.
            Items.Add("")
            Items.Add(ITEM_GROUP_ALL)
            Items.Add(ITEM_MAX)
            Items.Add(ITEM_MIN)
            Items.Add(ITEM_DATA_COUNT)
            '2011/09/13 時間プロパティーかどうかという判断処理 END 
        ElseIf clsDataTypeJudge.isGroupByText(glbPropertyType, glbUserType) Then
            'テキスト型であればグルーピング可能
            Items.Add("")
            Items.Add(ITEM_GROUP_ALL)
            Items.Add(ITEM_MAX)
            Items.Add(ITEM_MIN)
            Items.Add(ITEM_DATA_COUNT)
            ' ITEM_GROUP_TOP is offered only in the text list, here and in changeType.
            Items.Add(ITEM_GROUP_TOP)
            '2011/09/13 ビット型判断処理
        ElseIf clsDataTypeJudge.isGroupByBit(glbPropertyType, glbUserType) Then
            ' Bit list of three entries: blank, all and count, with no max or min.
            Items.Add("")
            Items.Add(ITEM_GROUP_ALL)
            Items.Add(ITEM_DATA_COUNT)
            '2011/09/13 ビット型判断処理
        ElseIf clsDataTypeJudge.isGroupByNumeric(glbPropertyType, glbUserType) Then
            ' Numeric list of seven entries, the only kind besides the fallback below that offers
            ' sum and average.
            Items.Add("")
            Items.Add(ITEM_GROUP_ALL)
            Items.Add(ITEM_SUM)
            Items.Add(ITEM_MAX)
            Items.Add(ITEM_MIN)
            Items.Add(ITEM_AVERAGE)
            Items.Add(ITEM_DATA_COUNT)
        Else
            ' Any type that passed isGroupBy but none of the narrower tests gets the same seven
            ' entries as the numeric list.
            Items.Add("")
            Items.Add(ITEM_GROUP_ALL)
            Items.Add(ITEM_SUM)
            Items.Add(ITEM_MAX)
            Items.Add(ITEM_MIN)
            Items.Add(ITEM_AVERAGE)
            Items.Add(ITEM_DATA_COUNT)
        End If


        'コンボボックスの最大表示件数を設定
        MaxDropDownItems = Items.Count
        ' Only the not-groupable branch yields a single entry, so Items.Count of 1 locks the cell.
        ' ReadOnly is set both ways so that calling setType again with a groupable type unlocks a
        ' cell that was locked before.
        If Items.Count <= 1 Then
            Me.ReadOnly = True
        Else
            Me.ReadOnly = False
        End If
    End Sub
    
    ''' <summary>
    ''' コンボボックスの項目を変更する
    ''' </summary>
    ''' <param name="argUserType">ユーザーが指定する項目の型</param>    
    ''' <remarks>文字型、日付型、数値型の時に、項目を変更</remarks>
    Public Sub changeType(ByVal argUserType As String)
        ' An unchanged user type returns at once, leaving the list and the current value
        ' untouched.
        If argUserType = glbUserType Then Exit Sub

        'セルの値を一旦退避
        Dim cellValue As String = Me.Value

        ' The stored property type from setType is reused; only the user type is replaced.
        glbUserType = argUserType

        ' Only date, text and numeric are re-tested here, in that order. When none matches, Items
        ' is not cleared, and the previous list, MaxDropDownItems and ReadOnly all stay as they
        ' were.
        If clsDataTypeJudge.isGroupByDate(glbPropertyType, glbUserType) Then
            'コンボボックスのコンポーネントを設定
            Items.Clear()
            ' These entries match setType's date list one for one, so a value chosen under one
            ' method is still found by Items.Contains after the other.
            Items.Add("")
            Items.Add(ITEM_GROUP_ALL)
            Items.Add(ITEM_MAX)
            Items.Add(ITEM_MIN)
            Items.Add(ITEM_DATA_COUNT)
            Items.Add(ITEM_GROUP_YYYYMMDD)
            Items.Add(ITEM_GROUP_YYYYMM)
            Items.Add(ITEM_GROUP_YYYY)
            '2011/07/19ADD 事業年度・上半期・下半期・四半期追加 START
            Items.Add(ITEM_GROUP_YEAR)
            Items.Add(ITEM_GROUP_HALF)
            Items.Add(ITEM_GROUP_QUARTER)
            '2011/07/19ADD 事業年度・上半期・下半期・四半期追加 END
            'コンボボックスの最大表示件数を設定
            MaxDropDownItems = Items.Count
        ElseIf clsDataTypeJudge.isGroupByText(glbPropertyType, glbUserType) Then
            'コンボボックスのコンポーネントを設定
            Items.Clear()
            ' These entries mirror setType's text list; a kept value such as ITEM_GROUP_TOP
            ' survives only if it also appears here.
            Items.Add("")
            Items.Add(ITEM_GROUP_ALL)
            Items.Add(ITEM_MAX)
            Items.Add(ITEM_MIN)
            Items.Add(ITEM_DATA_COUNT)
            Items.Add(ITEM_GROUP_TOP)
            'コンボボックスの最大表示件数を設定
            MaxDropDownItems = Items.Count
        ElseIf clsDataTypeJudge.isGroupByNumeric(glbPropertyType, glbUserType) Then
            'コンボボックスのコンポーネントを設定
            Items.Clear()
            ' These entries mirror setType's numeric list. Switching from the date list to this
            ' one keeps max, min and count, but clears ITEM_GROUP_YYYY to "".
            Items.Add("")
            Items.Add(ITEM_GROUP_ALL)
            Items.Add(ITEM_SUM)
            Items.Add(ITEM_MAX)
            Items.Add(ITEM_MIN)
            Items.Add(ITEM_AVERAGE)
            Items.Add(ITEM_DATA_COUNT)
            'コンボボックスの最大表示件数を設定
            MaxDropDownItems = Items.Count
        End If

        ' A choice the new list no longer offers is cleared to "", for example ITEM_SUM kept after
        ' switching to a date type. A Nothing value also ends up as "", without asking the list,
        ' which refuses Nothing.
        If cellValue Is Nothing OrElse Items.Contains(cellValue) = False Then
            '不正項目のため、値を置き換える
            Me.Value = ""
        Else
            'セルの値を設定
            Me.Value = cellValue
        End If
    End Sub

    '-------------------------------------------------------------------------------
    '　概　　要：コントロールの描画
    '　パラメータ：graphics - コントロールの描画を行うGraphics
    '　　　　　　：clipBounds - 再描画する領域
    '　　　　　　：cellBounds - セルのバウンドレクト領域（行ヘッダ　列ヘッダを含む）
    '　　　　　　：rowIndex - デリゲートを実行する行のインデックス
    '　　　　　　：elementState - セルの状態を示すDataGridViewElementStatesのビット列
    '　　　　　　：value - セルに格納される値
    '　　　　　　：formattedValue - セルのフォーマット済み値
    '　　　　　　：errorText - セルに関連したエラーメッセージ
    '　　　　　　：cellStyle - セルのデフォルト描画スタイル
    '　　　　　　：advancedBorderStyle - セルの境界線の値（参照渡し）
    '　　　　　　：paintParts - いずれのセル部分を再描画すればいいのか示す値

    '　機能説明：任意のセルを制御する。

    '　補足説明：ComboBoxCellのPaintメソッド
    '-------------------------------------------------------------------------------
    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, _
                                      ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, _
                                      ByVal rowIndex As Integer, ByVal elementState As System.Windows.Forms.DataGridViewElementStates, _
                                      ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, _
                                      ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, _
                                      ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, _
                                      ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)

        ' A read-only cell skips the base painting entirely, so neither its value nor the
        ' combo-box appearance is drawn. It looks like an empty, bordered cell.
        If Me.ReadOnly Then
            '背景の塗りつぶしを行う
            If (paintParts And DataGridViewPaintParts.Background) = _
                DataGridViewPaintParts.Background Then

                ' The fill follows the selected state, so a locked cell is still highlighted
                ' together with the rest of its row or selection.
                If Me.Selected Then
                    Dim cellBackground As New SolidBrush(cellStyle.SelectionBackColor)
                    graphics.FillRectangle(cellBackground, cellBounds)
                    ' A new brush is created on every paint and disposed right after the fill.
                    cellBackground.Dispose()
                Else
                    Dim cellBackground As New SolidBrush(cellStyle.BackColor)
                    graphics.FillRectangle(cellBackground, cellBounds)
                    cellBackground.Dispose()
                End If

            End If

            '境界線の描画を行う
            If (paintParts And DataGridViewPaintParts.Border) = _
                DataGridViewPaintParts.Border Then
                ' Borders use the style the grid passed in, so locked cells line up with their
                ' neighbours.
                PaintBorder(graphics, clipBounds, cellBounds, cellStyle, advancedBorderStyle)
            End If

        Else
            ' Editable cells get the standard combo-box painting, including the value text.
            MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, elementState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)
        End If

    End Sub

End Class
