''' <summary>
''' Builds a DataGridView combo-box column whose cells offer format choices for reading a text or
''' numeric value as a date. The column installs a custom cell template. setType stores the type,
''' asks clsDataTypeJudge which conversion applies and fills the drop-down: blank plus four formats
''' for text, blank plus one format for numeric, and blank alone otherwise. A cell whose list is
''' only the blank entry becomes read-only, and Paint then draws just its background and border.
''' </summary>
Public Class clsDataGridViewUserDateComboBoxColumn
    Inherits DataGridViewComboBoxColumn
    ''' <summary>
    ''' 明細列のデフォルト値設定
    ''' </summary>
    ''' <remarks>グルーピングコンボボックスを指定</remarks>
    Public Sub New()
        ' The grid clones this template for each cell of the column, so every cell has setType and
        ' the read-only painting.
        Me.CellTemplate = New clsDataGridViewUserDateComboBoxCell()
    End Sub
End Class
Public Class clsDataGridViewUserDateComboBoxCell
    Inherits DataGridViewComboBoxCell
    '項目種別
    Private glbType As String = ""

    'ユーザー日付変換コンボボックスの項目 --------------------------------add start 2010/07/09
    'コンボボックスの項目管理
    Public Shared ITEM_YYYYMMDD As String = My.Resources.FormParts.MARK_YYYYMMDD
    ''' <summary>
    ''' These labels are Public Shared and can be reassigned; a new value affects only lists built
    ''' by later setType calls, not lists already filled.
    ''' </summary>
    Public Shared ITEM_YYYY_MM_DD As String = My.Resources.FormParts.MARK_YYYY_MM_DD
    Public Shared ITEM_YYMMDD As String = My.Resources.FormParts.MARK_YYMMDD
    Public Shared ITEM_YY_MM_DD As String = My.Resources.FormParts.MARK_YY_MM_DD

    ''' <summary>
    ''' コンボボックスの項目設定を行う
    ''' </summary>
    ''' <param name="argType">プロパティーが日付型、数値型などの型を取得する</param>
    ''' <remarks>項目に応じてグルーピングの種類を選択する</remarks>
    Public Sub setType(ByVal argType As String)
        '2011/09/13 項目種別追加 START
        glbType = argType
        'コンボボックスのコンポーネント初期化
        Items.Clear()
        '2011/09/13 項目種別追加 End
        If clsDataTypeJudge.isTextToDate(glbType) Then
            ' Text list: blank plus all four formats, five entries, so MaxDropDownItems is 5.
            Items.Add("")
            Items.Add(ITEM_YYYYMMDD)
            Items.Add(ITEM_YYYY_MM_DD)
            Items.Add(ITEM_YYMMDD)
            Items.Add(ITEM_YY_MM_DD)
        ElseIf clsDataTypeJudge.isNumericToDate(glbType) Then
            ' This is tested after the text check, so a type accepted by both predicates gets the
            ' five-entry text list. Numeric gets only ITEM_YYYYMMDD besides the blank.
            Items.Add("")
            Items.Add(ITEM_YYYYMMDD)
            '2011/09/13 時間変換コンボボックス条件追加 START
        Else
            ' Any other type gets the blank entry alone, which the count check below turns into a
            ' read-only cell.
            Items.Add("")
            '2011/09/13 時間変換コンボボックス条件追加 End
        End If

        'コンボボックスの最大表示件数を設定
        MaxDropDownItems = Items.Count
        ' For example, a numeric type yields 2 entries and the cell stays editable, while any
        ' other type yields 1 and the cell is locked. Setting ReadOnly both ways lets a repeated
        ' setType unlock a cell.
        If Items.Count > 1 Then
            ' 項目が設定されている場合は編集可能とする
            Me.ReadOnly = False
        Else
            ' 項目が設定されていない場合は、リードオンリー
            Me.ReadOnly = True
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

        ' Locked cells skip the base painting, so no value text or combo-box appearance is drawn.
        If Me.ReadOnly Then
            '背景の塗りつぶしを行う
            If (paintParts And DataGridViewPaintParts.Background) = _
                DataGridViewPaintParts.Background Then

                ' The fill uses the selection colour while the cell is selected, so a locked cell
                ' still shows as highlighted.
                If Me.Selected Then
                    Dim cellBackground As New SolidBrush(cellStyle.SelectionBackColor)
                    graphics.FillRectangle(cellBackground, cellBounds)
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
                ' The border follows the style the grid passed in, matching neighbouring cells.
                PaintBorder(graphics, clipBounds, cellBounds, cellStyle, advancedBorderStyle)
            End If
        Else
            ' Editable cells are painted as a normal combo box.
            MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, elementState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)
        End If

    End Sub

End Class
