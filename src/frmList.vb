' Declares the list form's designer-managed controls and the state it works from: fixed column
' positions for the output and condition grids, a Shift_JIS text encoding, a database access
' object, lookup dictionaries, and public properties for connection, table, output limits,
' conditions and display options. The constructor builds the controls through InitializeComponent
' after the field and property initializers have run. Dispose frees the component container and
' then hands off to the base form.
Imports System.Text
Imports System.Collections.Generic
Imports Microsoft.Office.Interop

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmList
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods bind to these controls' events through Handles clauses; each field
    ''' stays Nothing until it is assigned a control.
    ''' </summary>
    Friend WithEvents mnuitemNarrowPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuitemNarrowAllSelect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuitemNarrowCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuitemNarrowCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOutput As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuitemOutputCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuitemOutputAllSelect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuitemNarrowDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Column3 and Column7 use column classes from the TablesSearch namespace rather than the stock
    ''' DataGridView column types.
    ''' </summary>
    Friend WithEvents Column3 As TablesSearch.clsDataGridViewGroupByComboBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column7 As TablesSearch.clsDataGridViewUserDateComboBoxColumn
    Friend WithEvents chkTrim As System.Windows.Forms.CheckBox
    Friend WithEvents dlgSaveFileTSV As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btnItemSet As System.Windows.Forms.Button
    Friend WithEvents grpItem As System.Windows.Forms.GroupBox
    Friend WithEvents rdoItemSubname As System.Windows.Forms.RadioButton
    Friend WithEvents rdoItemName As System.Windows.Forms.RadioButton
    Friend WithEvents rdoItemSubnamePlus As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' 出力一覧のグリッドコントロールの項目列位置
    ''' </summary>
    ''' <remarks></remarks>
    Const COLUMN_CHECK As Integer = 0       'チェック列
    ''' <summary>
    ''' Positions are zero-based indexes into the output grid's columns, so the name column is the
    ''' second column and the user type column is the fifth.
    ''' </summary>
    Const COLUMN_NAME As Integer = 1        '列名
    Const COLUMN_GROUP As Integer = 2       'グループ化
    Const COLUMN_LEN As Integer = 3         '項目桁数
    Const COLUMN_USER_TYPE As Integer = 4   'ユーザータイプ

    ''' <summary>
    ''' 条件リストのグリッドコントロールの項目列位置
    ''' </summary>
    ''' <remarks></remarks>
    Dim CONDITION_COLUMN_CHECK As Integer = 0           'チェック列
    ''' <summary>
    ''' The condition grid uses the same zero-based scheme, with the check box at index 0 and the
    ''' condition text at index 1.
    ''' </summary>
    Dim CONDITION_COLUMN_STR As Integer = 1             '条件

    ''' <summary>
    ''' Rows per part when Excel output is split, so 120,000 rows would make parts of 50,000, 50,000
    ''' and 20,000.
    ''' </summary>
    Const EXCEL_PARTITION_COUNT As Integer = 50000      'Excel出力時 分割するデータ数

    ''' <summary>
    ''' The encoding object is created once for each form instance, when that instance is
    ''' constructed.
    ''' </summary>
    Private TextEncode As Encoding = Encoding.GetEncoding("Shift_JIS")    'テキストファイル 文字コード

    ''' <summary>
    ''' s_g_db
    ''' データベースアクセスオブジェクト
    ''' </summary>
    ''' <remarks></remarks>
    Private glbDB As clsDBAccess = Nothing

    ''' <summary>
    ''' Both dictionaries start as Nothing, so any lookup made before a new instance is assigned
    ''' throws NullReferenceException.
    ''' </summary>
    Private glbConditionDictionary As Dictionary(Of String, String) = Nothing
    Private glbOutputColumnHeaderDictionary As Dictionary(Of String, String) = Nothing

    Private glbInitialize As Boolean = True

    'Property ----------------------------
    Public Property DatabaseKind As String = ""             'データベース種類
    Public Property ServerAddress As String = ""            'サーバアドレス
    Public Property ServerUser As String = ""               'サーバログインユーザ
    Public Property ServerPassword As String = ""           'サーバログインパスワード
    Public Property DatabaseName As String = ""             'データベース名
    Public Property UniqueDatabaseName As String = ""
    Public Property TableName As String = ""                '読み込み対象テーブル
    Public Property DisplayCount As Integer = 100           '一覧表示数
    ''' <summary>
    ''' ExcelCount copies ExcelMaxRowCount's value when the form is constructed, so later changes to
    ''' ExcelMaxRowCount do not reach an existing form.
    ''' </summary>
    Public Property ExcelCount As Integer = ExcelMaxRowCount          'Excelへの出力 出力数
    Public Property CSVCount As Integer = 0                 'CSVへの出力 出力数
    Public Property AccountsMonth As Integer = 3
    ''' <summary>
    ''' These collection properties default to Nothing, so the form holds no output, condition,
    ''' column or cell data until a caller assigns them.
    ''' </summary>
    Public Property OutputColumnDictionary As Dictionary(Of String, clsTagConfig.ColumnOutputInfoStruct) = Nothing
    Public Property ConditionAndFlag As Boolean = True
    Public Property ConditionInfoList As List(Of clsTagConfig.ConditionInfoStruct) = Nothing
    Public Property ColumnDictionary As Dictionary(Of String, String) = Nothing
    Public Property NarrowColumnDictionary As Dictionary(Of String, clsTagConfig.ColumnNarrowInfoStruct) = Nothing
    Public Property CellDataDictionary As Dictionary(Of String, List(Of String)) = Nothing
    Public Property TrimFlag As Boolean = False
    ''' <summary>
    ''' 項目名表示フラグ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ItemNameDisplayFlag As Boolean = True
    ''' <summary>
    ''' 項目サブ名表示フラグ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ItemSubnameDisplayFlag As Boolean = False
    ''' <summary>
    ''' ユーザー定義名表示フラグ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ItemCustomFlag As Boolean = False
    ''' <summary>
    ''' 項目
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ItemInfoDictionary As Dictionary(Of String, clsTagConfig.ItemInfoStruct) = Nothing
    ''' <summary>
    ''' 設定ファイル名
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ConfigFileName As String = ""
    ''' <summary>
    ''' 設定ファイルタグ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ConfigTag As String = ""
    Public Property UpdateFlag As Boolean = False
    Public Property OpenFlag As Boolean = False

    ''' <summary>
    ''' Field and property initializers, including the encoding and ExcelCount, run before
    ''' InitializeComponent, so they are already set when the controls are built.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base Form disposal still runs even if disposing the
        ' component container throws.
        Try
            ' Components are released only on an explicit Dispose call, where disposing is True,
            ' and only when the container exists.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
