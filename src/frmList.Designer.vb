Partial Class frmList
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmList))
        Me.btnClose = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtDatabase = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtTable = New System.Windows.Forms.TextBox
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer
        Me.grpColumn = New System.Windows.Forms.GroupBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.numAccountsMonth = New System.Windows.Forms.NumericUpDown
        Me.btnGroup = New System.Windows.Forms.Button
        Me.grdColumn = New System.Windows.Forms.DataGridView
        Me.Column1 = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column3 = New clsDataGridViewGroupByComboBoxColumn
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column7 = New clsDataGridViewUserDateComboBoxColumn
        Me.btnColumnON = New System.Windows.Forms.Button
        Me.btnColumnOFF = New System.Windows.Forms.Button
        Me.grpCondition = New System.Windows.Forms.GroupBox
        Me.grdCondition = New System.Windows.Forms.DataGridView
        Me.Column5 = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.btnConditionUpdate = New System.Windows.Forms.Button
        Me.btnConditionDelete = New System.Windows.Forms.Button
        Me.btnConditionAdd = New System.Windows.Forms.Button
        Me.rdoConditionOR = New System.Windows.Forms.RadioButton
        Me.rdoConditionAND = New System.Windows.Forms.RadioButton
        Me.grpCSVCount = New System.Windows.Forms.GroupBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.numCSVCount = New System.Windows.Forms.NumericUpDown
        Me.rdoCSVCountTop = New System.Windows.Forms.RadioButton
        Me.rdoCSVCountAll = New System.Windows.Forms.RadioButton
        Me.grpExcelCount = New System.Windows.Forms.GroupBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.numExcelCount = New System.Windows.Forms.NumericUpDown
        Me.rdoExcelCountTop = New System.Windows.Forms.RadioButton
        Me.rdoExcelCountAll = New System.Windows.Forms.RadioButton
        Me.grpSort = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.cmbSortDirection3 = New System.Windows.Forms.ComboBox
        Me.cmbSortDirection2 = New System.Windows.Forms.ComboBox
        Me.cmbSortColumn3 = New System.Windows.Forms.ComboBox
        Me.cmbSortColumn2 = New System.Windows.Forms.ComboBox
        Me.cmbSortDirection1 = New System.Windows.Forms.ComboBox
        Me.cmbSortColumn1 = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.grpDisplayCount = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.numDisplayCount = New System.Windows.Forms.NumericUpDown
        Me.rdoDisplayCountTop = New System.Windows.Forms.RadioButton
        Me.rdoDisplayCountAll = New System.Windows.Forms.RadioButton
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer
        Me.grpItem = New System.Windows.Forms.GroupBox
        Me.rdoItemSubnamePlus = New System.Windows.Forms.RadioButton
        Me.rdoItemSubname = New System.Windows.Forms.RadioButton
        Me.rdoItemName = New System.Windows.Forms.RadioButton
        Me.btnItemSet = New System.Windows.Forms.Button
        Me.grdOutputData = New System.Windows.Forms.DataGridView
        Me.mnuOutput = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuitemOutputCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuitemOutputAllSelect = New System.Windows.Forms.ToolStripMenuItem
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer
        Me.lstNarrowColumn = New System.Windows.Forms.CheckedListBox
        Me.chkTrim = New System.Windows.Forms.CheckBox
        Me.grdNarrowData = New System.Windows.Forms.DataGridView
        Me.mnuNarrow = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuitemNarrowCut = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuitemNarrowCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuitemNarrowPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuitemNarrowDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuitemNarrowAllSelect = New System.Windows.Forms.ToolStripMenuItem
        Me.btnRefresh = New System.Windows.Forms.Button
        Me.btnOutputExcel = New System.Windows.Forms.Button
        Me.btnOutputCSV = New System.Windows.Forms.Button
        Me.dlgSaveFileCSV = New System.Windows.Forms.SaveFileDialog
        Me.btnSave = New System.Windows.Forms.Button
        Me.ClsDataGridViewGroupByComboBoxColumn1 = New clsDataGridViewGroupByComboBoxColumn
        Me.btnOutputTSV = New System.Windows.Forms.Button
        Me.dlgSaveFileTSV = New System.Windows.Forms.SaveFileDialog
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.grpColumn.SuspendLayout()
        CType(Me.numAccountsMonth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdColumn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpCondition.SuspendLayout()
        CType(Me.grdCondition, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpCSVCount.SuspendLayout()
        CType(Me.numCSVCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpExcelCount.SuspendLayout()
        CType(Me.numExcelCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSort.SuspendLayout()
        Me.grpDisplayCount.SuspendLayout()
        CType(Me.numDisplayCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.grpItem.SuspendLayout()
        CType(Me.grdOutputData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuOutput.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        CType(Me.grdNarrowData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuNarrow.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(705, 631)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 10
        Me.btnClose.Text = "閉じる"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "データベース"
        '
        'txtDatabase
        '
        Me.txtDatabase.Location = New System.Drawing.Point(80, 12)
        Me.txtDatabase.Name = "txtDatabase"
        Me.txtDatabase.ReadOnly = True
        Me.txtDatabase.Size = New System.Drawing.Size(225, 19)
        Me.txtDatabase.TabIndex = 1
        Me.txtDatabase.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(325, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(81, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "テーブル／ビュー"
        '
        'txtTable
        '
        Me.txtTable.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTable.Location = New System.Drawing.Point(412, 12)
        Me.txtTable.Name = "txtTable"
        Me.txtTable.ReadOnly = True
        Me.txtTable.Size = New System.Drawing.Size(368, 19)
        Me.txtTable.TabIndex = 3
        Me.txtTable.TabStop = False
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(14, 37)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.grpCSVCount)
        Me.SplitContainer1.Panel1.Controls.Add(Me.grpExcelCount)
        Me.SplitContainer1.Panel1.Controls.Add(Me.grpSort)
        Me.SplitContainer1.Panel1.Controls.Add(Me.grpDisplayCount)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer3)
        Me.SplitContainer1.Size = New System.Drawing.Size(766, 588)
        Me.SplitContainer1.SplitterDistance = 261
        Me.SplitContainer1.TabIndex = 4
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer2.Location = New System.Drawing.Point(287, 3)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.grpColumn)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.grpCondition)
        Me.SplitContainer2.Size = New System.Drawing.Size(476, 256)
        Me.SplitContainer2.SplitterDistance = 249
        Me.SplitContainer2.TabIndex = 6
        '
        'grpColumn
        '
        Me.grpColumn.Controls.Add(Me.Label10)
        Me.grpColumn.Controls.Add(Me.Label9)
        Me.grpColumn.Controls.Add(Me.numAccountsMonth)
        Me.grpColumn.Controls.Add(Me.btnGroup)
        Me.grpColumn.Controls.Add(Me.grdColumn)
        Me.grpColumn.Controls.Add(Me.btnColumnON)
        Me.grpColumn.Controls.Add(Me.btnColumnOFF)
        Me.grpColumn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpColumn.Location = New System.Drawing.Point(0, 0)
        Me.grpColumn.Name = "grpColumn"
        Me.grpColumn.Size = New System.Drawing.Size(249, 256)
        Me.grpColumn.TabIndex = 0
        Me.grpColumn.TabStop = False
        Me.grpColumn.Text = "表示項目"
        '
        'Label10
        '
        Me.Label10.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(106, 207)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(203, 12)
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "（年度、半期、四半期グループ化指定用）"
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 207)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(41, 12)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "決算月"
        '
        'numAccountsMonth
        '
        Me.numAccountsMonth.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.numAccountsMonth.Location = New System.Drawing.Point(53, 205)
        Me.numAccountsMonth.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.numAccountsMonth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numAccountsMonth.Name = "numAccountsMonth"
        Me.numAccountsMonth.Size = New System.Drawing.Size(47, 19)
        Me.numAccountsMonth.TabIndex = 2
        Me.numAccountsMonth.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numAccountsMonth.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'btnGroup
        '
        Me.btnGroup.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnGroup.Location = New System.Drawing.Point(0, 227)
        Me.btnGroup.Name = "btnGroup"
        Me.btnGroup.Size = New System.Drawing.Size(89, 23)
        Me.btnGroup.TabIndex = 3
        Me.btnGroup.Text = "グループ化"
        Me.btnGroup.UseVisualStyleBackColor = True
        '
        'grdColumn
        '
        Me.grdColumn.AllowUserToAddRows = False
        Me.grdColumn.AllowUserToDeleteRows = False
        Me.grdColumn.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdColumn.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.grdColumn.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdColumn.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column4, Me.Column7})
        Me.grdColumn.Location = New System.Drawing.Point(6, 18)
        Me.grdColumn.Name = "grdColumn"
        Me.grdColumn.RowHeadersVisible = False
        Me.grdColumn.RowTemplate.Height = 21
        Me.grdColumn.Size = New System.Drawing.Size(237, 181)
        Me.grdColumn.TabIndex = 0
        '
        'Column1
        '
        Me.Column1.Frozen = True
        Me.Column1.HeaderText = "表示"
        Me.Column1.Name = "Column1"
        Me.Column1.Width = 30
        '
        'Column2
        '
        Me.Column2.Frozen = True
        Me.Column2.HeaderText = "項目名"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column2.Width = 130
        '
        'Column3
        '
        Me.Column3.HeaderText = "グループ化指定"
        Me.Column3.Name = "Column3"
        Me.Column3.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column3.Width = 170
        '
        'Column4
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Column4.DefaultCellStyle = DataGridViewCellStyle3
        Me.Column4.HeaderText = "グループ化文字列長"
        Me.Column4.Name = "Column4"
        Me.Column4.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column4.Width = 70
        '
        'Column7
        '
        Me.Column7.HeaderText = "特別型指定"
        Me.Column7.Name = "Column7"
        '
        'btnColumnON
        '
        Me.btnColumnON.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnColumnON.Location = New System.Drawing.Point(111, 227)
        Me.btnColumnON.Name = "btnColumnON"
        Me.btnColumnON.Size = New System.Drawing.Size(65, 23)
        Me.btnColumnON.TabIndex = 4
        Me.btnColumnON.Text = "すべてON"
        Me.btnColumnON.UseVisualStyleBackColor = True
        '
        'btnColumnOFF
        '
        Me.btnColumnOFF.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnColumnOFF.Location = New System.Drawing.Point(182, 227)
        Me.btnColumnOFF.Name = "btnColumnOFF"
        Me.btnColumnOFF.Size = New System.Drawing.Size(65, 23)
        Me.btnColumnOFF.TabIndex = 5
        Me.btnColumnOFF.Text = "すべてOFF"
        Me.btnColumnOFF.UseVisualStyleBackColor = True
        '
        'grpCondition
        '
        Me.grpCondition.Controls.Add(Me.grdCondition)
        Me.grpCondition.Controls.Add(Me.btnConditionUpdate)
        Me.grpCondition.Controls.Add(Me.btnConditionDelete)
        Me.grpCondition.Controls.Add(Me.btnConditionAdd)
        Me.grpCondition.Controls.Add(Me.rdoConditionOR)
        Me.grpCondition.Controls.Add(Me.rdoConditionAND)
        Me.grpCondition.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpCondition.Location = New System.Drawing.Point(0, 0)
        Me.grpCondition.Name = "grpCondition"
        Me.grpCondition.Size = New System.Drawing.Size(223, 256)
        Me.grpCondition.TabIndex = 0
        Me.grpCondition.TabStop = False
        Me.grpCondition.Text = "検索条件"
        '
        'grdCondition
        '
        Me.grdCondition.AllowUserToAddRows = False
        Me.grdCondition.AllowUserToDeleteRows = False
        Me.grdCondition.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdCondition.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdCondition.ColumnHeadersVisible = False
        Me.grdCondition.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column5, Me.Column6})
        Me.grdCondition.Location = New System.Drawing.Point(6, 18)
        Me.grdCondition.MultiSelect = False
        Me.grdCondition.Name = "grdCondition"
        Me.grdCondition.RowHeadersVisible = False
        Me.grdCondition.RowTemplate.Height = 21
        Me.grdCondition.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grdCondition.Size = New System.Drawing.Size(211, 181)
        Me.grdCondition.TabIndex = 0
        '
        'Column5
        '
        Me.Column5.HeaderText = "チェック"
        Me.Column5.Name = "Column5"
        Me.Column5.Width = 40
        '
        'Column6
        '
        Me.Column6.HeaderText = "条件"
        Me.Column6.Name = "Column6"
        Me.Column6.ReadOnly = True
        Me.Column6.Width = 300
        '
        'btnConditionUpdate
        '
        Me.btnConditionUpdate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnConditionUpdate.Enabled = False
        Me.btnConditionUpdate.Location = New System.Drawing.Point(49, 227)
        Me.btnConditionUpdate.Name = "btnConditionUpdate"
        Me.btnConditionUpdate.Size = New System.Drawing.Size(52, 23)
        Me.btnConditionUpdate.TabIndex = 3
        Me.btnConditionUpdate.Text = "変　更"
        Me.btnConditionUpdate.UseVisualStyleBackColor = True
        '
        'btnConditionDelete
        '
        Me.btnConditionDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnConditionDelete.Enabled = False
        Me.btnConditionDelete.Location = New System.Drawing.Point(107, 227)
        Me.btnConditionDelete.Name = "btnConditionDelete"
        Me.btnConditionDelete.Size = New System.Drawing.Size(52, 23)
        Me.btnConditionDelete.TabIndex = 4
        Me.btnConditionDelete.Text = "削　除"
        Me.btnConditionDelete.UseVisualStyleBackColor = True
        '
        'btnConditionAdd
        '
        Me.btnConditionAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnConditionAdd.Location = New System.Drawing.Point(165, 227)
        Me.btnConditionAdd.Name = "btnConditionAdd"
        Me.btnConditionAdd.Size = New System.Drawing.Size(52, 23)
        Me.btnConditionAdd.TabIndex = 5
        Me.btnConditionAdd.Text = "追　加"
        Me.btnConditionAdd.UseVisualStyleBackColor = True
        '
        'rdoConditionOR
        '
        Me.rdoConditionOR.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rdoConditionOR.AutoSize = True
        Me.rdoConditionOR.Location = New System.Drawing.Point(178, 205)
        Me.rdoConditionOR.Name = "rdoConditionOR"
        Me.rdoConditionOR.Size = New System.Drawing.Size(39, 16)
        Me.rdoConditionOR.TabIndex = 2
        Me.rdoConditionOR.Text = "OR"
        Me.rdoConditionOR.UseVisualStyleBackColor = True
        '
        'rdoConditionAND
        '
        Me.rdoConditionAND.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rdoConditionAND.AutoSize = True
        Me.rdoConditionAND.Checked = True
        Me.rdoConditionAND.Location = New System.Drawing.Point(125, 205)
        Me.rdoConditionAND.Name = "rdoConditionAND"
        Me.rdoConditionAND.Size = New System.Drawing.Size(47, 16)
        Me.rdoConditionAND.TabIndex = 1
        Me.rdoConditionAND.TabStop = True
        Me.rdoConditionAND.Text = "AND"
        Me.rdoConditionAND.UseVisualStyleBackColor = True
        '
        'grpCSVCount
        '
        Me.grpCSVCount.Controls.Add(Me.Label8)
        Me.grpCSVCount.Controls.Add(Me.numCSVCount)
        Me.grpCSVCount.Controls.Add(Me.rdoCSVCountTop)
        Me.grpCSVCount.Controls.Add(Me.rdoCSVCountAll)
        Me.grpCSVCount.Location = New System.Drawing.Point(3, 103)
        Me.grpCSVCount.Name = "grpCSVCount"
        Me.grpCSVCount.Size = New System.Drawing.Size(278, 44)
        Me.grpCSVCount.TabIndex = 2
        Me.grpCSVCount.TabStop = False
        Me.grpCSVCount.Text = "CSV／TSV出力件数"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(214, 22)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(60, 12)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "件まで出力"
        '
        'numCSVCount
        '
        Me.numCSVCount.Location = New System.Drawing.Point(141, 18)
        Me.numCSVCount.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.numCSVCount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numCSVCount.Name = "numCSVCount"
        Me.numCSVCount.Size = New System.Drawing.Size(67, 19)
        Me.numCSVCount.TabIndex = 2
        Me.numCSVCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numCSVCount.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'rdoCSVCountTop
        '
        Me.rdoCSVCountTop.AutoSize = True
        Me.rdoCSVCountTop.Location = New System.Drawing.Point(88, 18)
        Me.rdoCSVCountTop.Name = "rdoCSVCountTop"
        Me.rdoCSVCountTop.Size = New System.Drawing.Size(47, 16)
        Me.rdoCSVCountTop.TabIndex = 1
        Me.rdoCSVCountTop.Text = "先頭"
        Me.rdoCSVCountTop.UseVisualStyleBackColor = True
        '
        'rdoCSVCountAll
        '
        Me.rdoCSVCountAll.AutoSize = True
        Me.rdoCSVCountAll.Checked = True
        Me.rdoCSVCountAll.Location = New System.Drawing.Point(6, 18)
        Me.rdoCSVCountAll.Name = "rdoCSVCountAll"
        Me.rdoCSVCountAll.Size = New System.Drawing.Size(76, 16)
        Me.rdoCSVCountAll.TabIndex = 0
        Me.rdoCSVCountAll.TabStop = True
        Me.rdoCSVCountAll.Text = "すべて出力"
        Me.rdoCSVCountAll.UseVisualStyleBackColor = True
        '
        'grpExcelCount
        '
        Me.grpExcelCount.Controls.Add(Me.Label7)
        Me.grpExcelCount.Controls.Add(Me.numExcelCount)
        Me.grpExcelCount.Controls.Add(Me.rdoExcelCountTop)
        Me.grpExcelCount.Controls.Add(Me.rdoExcelCountAll)
        Me.grpExcelCount.Location = New System.Drawing.Point(3, 53)
        Me.grpExcelCount.Name = "grpExcelCount"
        Me.grpExcelCount.Size = New System.Drawing.Size(278, 44)
        Me.grpExcelCount.TabIndex = 1
        Me.grpExcelCount.TabStop = False
        Me.grpExcelCount.Text = "Excel出力件数"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(214, 22)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(60, 12)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "件まで出力"
        '
        'numExcelCount
        '
        Me.numExcelCount.Location = New System.Drawing.Point(141, 18)
        Me.numExcelCount.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.numExcelCount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numExcelCount.Name = "numExcelCount"
        Me.numExcelCount.Size = New System.Drawing.Size(67, 19)
        Me.numExcelCount.TabIndex = 2
        Me.numExcelCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numExcelCount.Value = New Decimal(New Integer() {65535, 0, 0, 0})
        '
        'rdoExcelCountTop
        '
        Me.rdoExcelCountTop.AutoSize = True
        Me.rdoExcelCountTop.Checked = True
        Me.rdoExcelCountTop.Location = New System.Drawing.Point(88, 18)
        Me.rdoExcelCountTop.Name = "rdoExcelCountTop"
        Me.rdoExcelCountTop.Size = New System.Drawing.Size(47, 16)
        Me.rdoExcelCountTop.TabIndex = 1
        Me.rdoExcelCountTop.TabStop = True
        Me.rdoExcelCountTop.Text = "先頭"
        Me.rdoExcelCountTop.UseVisualStyleBackColor = True
        '
        'rdoExcelCountAll
        '
        Me.rdoExcelCountAll.AutoSize = True
        Me.rdoExcelCountAll.Location = New System.Drawing.Point(6, 18)
        Me.rdoExcelCountAll.Name = "rdoExcelCountAll"
        Me.rdoExcelCountAll.Size = New System.Drawing.Size(76, 16)
        Me.rdoExcelCountAll.TabIndex = 0
        Me.rdoExcelCountAll.Text = "すべて出力"
        Me.rdoExcelCountAll.UseVisualStyleBackColor = True
        '
        'grpSort
        '
        Me.grpSort.Controls.Add(Me.Label6)
        Me.grpSort.Controls.Add(Me.Label5)
        Me.grpSort.Controls.Add(Me.cmbSortDirection3)
        Me.grpSort.Controls.Add(Me.cmbSortDirection2)
        Me.grpSort.Controls.Add(Me.cmbSortColumn3)
        Me.grpSort.Controls.Add(Me.cmbSortColumn2)
        Me.grpSort.Controls.Add(Me.cmbSortDirection1)
        Me.grpSort.Controls.Add(Me.cmbSortColumn1)
        Me.grpSort.Controls.Add(Me.Label4)
        Me.grpSort.Location = New System.Drawing.Point(3, 153)
        Me.grpSort.Name = "grpSort"
        Me.grpSort.Size = New System.Drawing.Size(278, 101)
        Me.grpSort.TabIndex = 3
        Me.grpSort.TabStop = False
        Me.grpSort.Text = "ソート順"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 73)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(21, 12)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "３．"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 47)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(21, 12)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "２．"
        '
        'cmbSortDirection3
        '
        Me.cmbSortDirection3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbSortDirection3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSortDirection3.FormattingEnabled = True
        Me.cmbSortDirection3.Location = New System.Drawing.Point(204, 70)
        Me.cmbSortDirection3.Name = "cmbSortDirection3"
        Me.cmbSortDirection3.Size = New System.Drawing.Size(68, 20)
        Me.cmbSortDirection3.TabIndex = 8
        '
        'cmbSortDirection2
        '
        Me.cmbSortDirection2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbSortDirection2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSortDirection2.FormattingEnabled = True
        Me.cmbSortDirection2.Location = New System.Drawing.Point(204, 44)
        Me.cmbSortDirection2.Name = "cmbSortDirection2"
        Me.cmbSortDirection2.Size = New System.Drawing.Size(68, 20)
        Me.cmbSortDirection2.TabIndex = 5
        '
        'cmbSortColumn3
        '
        Me.cmbSortColumn3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbSortColumn3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSortColumn3.FormattingEnabled = True
        Me.cmbSortColumn3.Location = New System.Drawing.Point(33, 70)
        Me.cmbSortColumn3.Name = "cmbSortColumn3"
        Me.cmbSortColumn3.Size = New System.Drawing.Size(165, 20)
        Me.cmbSortColumn3.TabIndex = 7
        '
        'cmbSortColumn2
        '
        Me.cmbSortColumn2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbSortColumn2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSortColumn2.FormattingEnabled = True
        Me.cmbSortColumn2.Location = New System.Drawing.Point(33, 44)
        Me.cmbSortColumn2.Name = "cmbSortColumn2"
        Me.cmbSortColumn2.Size = New System.Drawing.Size(165, 20)
        Me.cmbSortColumn2.TabIndex = 4
        '
        'cmbSortDirection1
        '
        Me.cmbSortDirection1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbSortDirection1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSortDirection1.FormattingEnabled = True
        Me.cmbSortDirection1.Location = New System.Drawing.Point(204, 18)
        Me.cmbSortDirection1.Name = "cmbSortDirection1"
        Me.cmbSortDirection1.Size = New System.Drawing.Size(68, 20)
        Me.cmbSortDirection1.TabIndex = 2
        '
        'cmbSortColumn1
        '
        Me.cmbSortColumn1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbSortColumn1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSortColumn1.FormattingEnabled = True
        Me.cmbSortColumn1.Location = New System.Drawing.Point(33, 18)
        Me.cmbSortColumn1.Name = "cmbSortColumn1"
        Me.cmbSortColumn1.Size = New System.Drawing.Size(165, 20)
        Me.cmbSortColumn1.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 21)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(21, 12)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "１．"
        '
        'grpDisplayCount
        '
        Me.grpDisplayCount.Controls.Add(Me.Label3)
        Me.grpDisplayCount.Controls.Add(Me.numDisplayCount)
        Me.grpDisplayCount.Controls.Add(Me.rdoDisplayCountTop)
        Me.grpDisplayCount.Controls.Add(Me.rdoDisplayCountAll)
        Me.grpDisplayCount.Location = New System.Drawing.Point(3, 3)
        Me.grpDisplayCount.Name = "grpDisplayCount"
        Me.grpDisplayCount.Size = New System.Drawing.Size(278, 44)
        Me.grpDisplayCount.TabIndex = 0
        Me.grpDisplayCount.TabStop = False
        Me.grpDisplayCount.Text = "一覧表示件数"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(214, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 12)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "件まで表示"
        '
        'numDisplayCount
        '
        Me.numDisplayCount.Location = New System.Drawing.Point(141, 18)
        Me.numDisplayCount.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.numDisplayCount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numDisplayCount.Name = "numDisplayCount"
        Me.numDisplayCount.Size = New System.Drawing.Size(67, 19)
        Me.numDisplayCount.TabIndex = 2
        Me.numDisplayCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numDisplayCount.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'rdoDisplayCountTop
        '
        Me.rdoDisplayCountTop.AutoSize = True
        Me.rdoDisplayCountTop.Checked = True
        Me.rdoDisplayCountTop.Location = New System.Drawing.Point(88, 18)
        Me.rdoDisplayCountTop.Name = "rdoDisplayCountTop"
        Me.rdoDisplayCountTop.Size = New System.Drawing.Size(47, 16)
        Me.rdoDisplayCountTop.TabIndex = 1
        Me.rdoDisplayCountTop.TabStop = True
        Me.rdoDisplayCountTop.Text = "先頭"
        Me.rdoDisplayCountTop.UseVisualStyleBackColor = True
        '
        'rdoDisplayCountAll
        '
        Me.rdoDisplayCountAll.AutoSize = True
        Me.rdoDisplayCountAll.Location = New System.Drawing.Point(6, 18)
        Me.rdoDisplayCountAll.Name = "rdoDisplayCountAll"
        Me.rdoDisplayCountAll.Size = New System.Drawing.Size(76, 16)
        Me.rdoDisplayCountAll.TabIndex = 0
        Me.rdoDisplayCountAll.Text = "すべて表示"
        Me.rdoDisplayCountAll.UseVisualStyleBackColor = True
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.grpItem)
        Me.SplitContainer3.Panel1.Controls.Add(Me.grdOutputData)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.GroupBox1)
        Me.SplitContainer3.Size = New System.Drawing.Size(766, 323)
        Me.SplitContainer3.SplitterDistance = 622
        Me.SplitContainer3.TabIndex = 1
        '
        'grpItem
        '
        Me.grpItem.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpItem.Controls.Add(Me.rdoItemSubnamePlus)
        Me.grpItem.Controls.Add(Me.rdoItemSubname)
        Me.grpItem.Controls.Add(Me.rdoItemName)
        Me.grpItem.Controls.Add(Me.btnItemSet)
        Me.grpItem.Location = New System.Drawing.Point(3, 3)
        Me.grpItem.Name = "grpItem"
        Me.grpItem.Size = New System.Drawing.Size(616, 43)
        Me.grpItem.TabIndex = 12
        Me.grpItem.TabStop = False
        Me.grpItem.Text = "一覧表示／出力項目の見出し形式を指定"
        '
        'rdoItemSubnamePlus
        '
        Me.rdoItemSubnamePlus.AutoSize = True
        Me.rdoItemSubnamePlus.Location = New System.Drawing.Point(124, 18)
        Me.rdoItemSubnamePlus.Name = "rdoItemSubnamePlus"
        Me.rdoItemSubnamePlus.Size = New System.Drawing.Size(95, 16)
        Me.rdoItemSubnamePlus.TabIndex = 14
        Me.rdoItemSubnamePlus.Text = "別名（正式名）"
        Me.rdoItemSubnamePlus.UseVisualStyleBackColor = True
        '
        'rdoItemSubname
        '
        Me.rdoItemSubname.AutoSize = True
        Me.rdoItemSubname.Location = New System.Drawing.Point(71, 18)
        Me.rdoItemSubname.Name = "rdoItemSubname"
        Me.rdoItemSubname.Size = New System.Drawing.Size(47, 16)
        Me.rdoItemSubname.TabIndex = 12
        Me.rdoItemSubname.Text = "別名"
        Me.rdoItemSubname.UseVisualStyleBackColor = True
        '
        'rdoItemName
        '
        Me.rdoItemName.AutoSize = True
        Me.rdoItemName.Checked = True
        Me.rdoItemName.Location = New System.Drawing.Point(6, 18)
        Me.rdoItemName.Name = "rdoItemName"
        Me.rdoItemName.Size = New System.Drawing.Size(59, 16)
        Me.rdoItemName.TabIndex = 0
        Me.rdoItemName.TabStop = True
        Me.rdoItemName.Text = "正式名"
        Me.rdoItemName.UseVisualStyleBackColor = True
        '
        'btnItemSet
        '
        Me.btnItemSet.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnItemSet.Location = New System.Drawing.Point(466, 15)
        Me.btnItemSet.Name = "btnItemSet"
        Me.btnItemSet.Size = New System.Drawing.Size(144, 23)
        Me.btnItemSet.TabIndex = 11
        Me.btnItemSet.Text = "表示／出力項目情報"
        Me.btnItemSet.UseVisualStyleBackColor = True
        '
        'grdOutputData
        '
        Me.grdOutputData.AllowUserToAddRows = False
        Me.grdOutputData.AllowUserToDeleteRows = False
        Me.grdOutputData.AllowUserToOrderColumns = True
        Me.grdOutputData.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdOutputData.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdOutputData.ContextMenuStrip = Me.mnuOutput
        Me.grdOutputData.Location = New System.Drawing.Point(1, 52)
        Me.grdOutputData.Name = "grdOutputData"
        Me.grdOutputData.ReadOnly = True
        Me.grdOutputData.RowHeadersWidth = 60
        Me.grdOutputData.RowTemplate.Height = 21
        Me.grdOutputData.Size = New System.Drawing.Size(622, 271)
        Me.grdOutputData.TabIndex = 0
        '
        'mnuOutput
        '
        Me.mnuOutput.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuitemOutputCopy, Me.ToolStripSeparator1, Me.mnuitemOutputAllSelect})
        Me.mnuOutput.Name = "mnuNarrow"
        Me.mnuOutput.ShowImageMargin = False
        Me.mnuOutput.Size = New System.Drawing.Size(153, 54)
        '
        'mnuitemOutputCopy
        '
        Me.mnuitemOutputCopy.Name = "mnuitemOutputCopy"
        Me.mnuitemOutputCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.mnuitemOutputCopy.Size = New System.Drawing.Size(152, 22)
        Me.mnuitemOutputCopy.Text = "コピー(&C)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(149, 6)
        '
        'mnuitemOutputAllSelect
        '
        Me.mnuitemOutputAllSelect.Name = "mnuitemOutputAllSelect"
        Me.mnuitemOutputAllSelect.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.mnuitemOutputAllSelect.Size = New System.Drawing.Size(152, 22)
        Me.mnuitemOutputAllSelect.Text = "すべて選択(&A)"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.SplitContainer4)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(140, 323)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "絞り込み条件貼り付け"
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.Location = New System.Drawing.Point(3, 15)
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer4.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.lstNarrowColumn)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.chkTrim)
        Me.SplitContainer4.Panel2.Controls.Add(Me.grdNarrowData)
        Me.SplitContainer4.Size = New System.Drawing.Size(134, 305)
        Me.SplitContainer4.SplitterDistance = 172
        Me.SplitContainer4.TabIndex = 2
        '
        'lstNarrowColumn
        '
        Me.lstNarrowColumn.CheckOnClick = True
        Me.lstNarrowColumn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstNarrowColumn.FormattingEnabled = True
        Me.lstNarrowColumn.Location = New System.Drawing.Point(0, 0)
        Me.lstNarrowColumn.Name = "lstNarrowColumn"
        Me.lstNarrowColumn.Size = New System.Drawing.Size(134, 172)
        Me.lstNarrowColumn.TabIndex = 0
        '
        'chkTrim
        '
        Me.chkTrim.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkTrim.AutoSize = True
        Me.chkTrim.Location = New System.Drawing.Point(3, 110)
        Me.chkTrim.Name = "chkTrim"
        Me.chkTrim.Size = New System.Drawing.Size(195, 16)
        Me.chkTrim.TabIndex = 2
        Me.chkTrim.Text = "末尾の半角スペースを除去して比較"
        Me.chkTrim.UseVisualStyleBackColor = True
        '
        'grdNarrowData
        '
        Me.grdNarrowData.AllowUserToOrderColumns = True
        Me.grdNarrowData.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdNarrowData.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdNarrowData.ContextMenuStrip = Me.mnuNarrow
        Me.grdNarrowData.Location = New System.Drawing.Point(0, 0)
        Me.grdNarrowData.Name = "grdNarrowData"
        Me.grdNarrowData.RowTemplate.Height = 21
        Me.grdNarrowData.Size = New System.Drawing.Size(134, 104)
        Me.grdNarrowData.TabIndex = 1
        '
        'mnuNarrow
        '
        Me.mnuNarrow.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuitemNarrowCut, Me.mnuitemNarrowCopy, Me.mnuitemNarrowPaste, Me.mnuitemNarrowDelete, Me.ToolStripSeparator2, Me.mnuitemNarrowAllSelect})
        Me.mnuNarrow.Name = "mnuNarrow"
        Me.mnuNarrow.ShowImageMargin = False
        Me.mnuNarrow.Size = New System.Drawing.Size(153, 120)
        '
        'mnuitemNarrowCut
        '
        Me.mnuitemNarrowCut.Name = "mnuitemNarrowCut"
        Me.mnuitemNarrowCut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.mnuitemNarrowCut.Size = New System.Drawing.Size(152, 22)
        Me.mnuitemNarrowCut.Text = "切り取り(&X)"
        '
        'mnuitemNarrowCopy
        '
        Me.mnuitemNarrowCopy.Name = "mnuitemNarrowCopy"
        Me.mnuitemNarrowCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.mnuitemNarrowCopy.Size = New System.Drawing.Size(152, 22)
        Me.mnuitemNarrowCopy.Text = "コピー(&C)"
        '
        'mnuitemNarrowPaste
        '
        Me.mnuitemNarrowPaste.Name = "mnuitemNarrowPaste"
        Me.mnuitemNarrowPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.mnuitemNarrowPaste.Size = New System.Drawing.Size(152, 22)
        Me.mnuitemNarrowPaste.Text = "貼り付け(&V)"
        '
        'mnuitemNarrowDelete
        '
        Me.mnuitemNarrowDelete.Name = "mnuitemNarrowDelete"
        Me.mnuitemNarrowDelete.ShortcutKeyDisplayString = "DEL"
        Me.mnuitemNarrowDelete.Size = New System.Drawing.Size(152, 22)
        Me.mnuitemNarrowDelete.Text = "削除(&D)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(149, 6)
        '
        'mnuitemNarrowAllSelect
        '
        Me.mnuitemNarrowAllSelect.Name = "mnuitemNarrowAllSelect"
        Me.mnuitemNarrowAllSelect.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.mnuitemNarrowAllSelect.Size = New System.Drawing.Size(152, 22)
        Me.mnuitemNarrowAllSelect.Text = "すべて選択(&A)"
        '
        'btnRefresh
        '
        Me.btnRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnRefresh.Location = New System.Drawing.Point(14, 631)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(100, 23)
        Me.btnRefresh.TabIndex = 5
        Me.btnRefresh.Text = "一覧再表示"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'btnOutputExcel
        '
        Me.btnOutputExcel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnOutputExcel.Location = New System.Drawing.Point(120, 631)
        Me.btnOutputExcel.Name = "btnOutputExcel"
        Me.btnOutputExcel.Size = New System.Drawing.Size(100, 23)
        Me.btnOutputExcel.TabIndex = 6
        Me.btnOutputExcel.Text = "Excelダウンロード"
        Me.btnOutputExcel.UseVisualStyleBackColor = True
        '
        'btnOutputCSV
        '
        Me.btnOutputCSV.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnOutputCSV.Location = New System.Drawing.Point(226, 631)
        Me.btnOutputCSV.Name = "btnOutputCSV"
        Me.btnOutputCSV.Size = New System.Drawing.Size(100, 23)
        Me.btnOutputCSV.TabIndex = 7
        Me.btnOutputCSV.Text = "CSVダウンロード"
        Me.btnOutputCSV.UseVisualStyleBackColor = True
        '
        'dlgSaveFileCSV
        '
        Me.dlgSaveFileCSV.Filter = "CSVﾌｧｲﾙ(*.csv)|*.csv|TSVﾌｧｲﾙ(*.tsv)|*.tsv|すべてのﾌｧｲﾙ(*.*)|*.*"
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Location = New System.Drawing.Point(438, 631)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(177, 23)
        Me.btnSave.TabIndex = 9
        Me.btnSave.Text = "現在の条件をファイルに保存する"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'ClsDataGridViewGroupByComboBoxColumn1
        '
        Me.ClsDataGridViewGroupByComboBoxColumn1.HeaderText = "グループ化指定"
        Me.ClsDataGridViewGroupByComboBoxColumn1.Name = "ClsDataGridViewGroupByComboBoxColumn1"
        Me.ClsDataGridViewGroupByComboBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'btnOutputTSV
        '
        Me.btnOutputTSV.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnOutputTSV.Location = New System.Drawing.Point(332, 631)
        Me.btnOutputTSV.Name = "btnOutputTSV"
        Me.btnOutputTSV.Size = New System.Drawing.Size(100, 23)
        Me.btnOutputTSV.TabIndex = 8
        Me.btnOutputTSV.Text = "TSVダウンロード"
        Me.btnOutputTSV.UseVisualStyleBackColor = True
        '
        'dlgSaveFileTSV
        '
        Me.dlgSaveFileTSV.Filter = "TSVﾌｧｲﾙ(*.tsv)|*.tsv|CSVﾌｧｲﾙ(*.csv)|*.csv|すべてのﾌｧｲﾙ(*.*)|*.*"
        '
        'frmList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 666)
        Me.Controls.Add(Me.btnOutputTSV)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnOutputCSV)
        Me.Controls.Add(Me.btnOutputExcel)
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.txtTable)
        Me.Controls.Add(Me.txtDatabase)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnClose)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(750, 500)
        Me.Name = "frmList"
        Me.Text = "データリスト"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.grpColumn.ResumeLayout(False)
        Me.grpColumn.PerformLayout()
        CType(Me.numAccountsMonth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdColumn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpCondition.ResumeLayout(False)
        Me.grpCondition.PerformLayout()
        CType(Me.grdCondition, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpCSVCount.ResumeLayout(False)
        Me.grpCSVCount.PerformLayout()
        CType(Me.numCSVCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpExcelCount.ResumeLayout(False)
        Me.grpExcelCount.PerformLayout()
        CType(Me.numExcelCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSort.ResumeLayout(False)
        Me.grpSort.PerformLayout()
        Me.grpDisplayCount.ResumeLayout(False)
        Me.grpDisplayCount.PerformLayout()
        CType(Me.numDisplayCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        Me.SplitContainer3.ResumeLayout(False)
        Me.grpItem.ResumeLayout(False)
        Me.grpItem.PerformLayout()
        CType(Me.grdOutputData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuOutput.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        Me.SplitContainer4.Panel2.PerformLayout()
        Me.SplitContainer4.ResumeLayout(False)
        CType(Me.grdNarrowData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuNarrow.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
