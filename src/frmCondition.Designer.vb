Partial Class frmCondition
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCondition))
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbColumn = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtType = New System.Windows.Forms.TextBox
        Me.grpNumeric = New System.Windows.Forms.GroupBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.numOver = New System.Windows.Forms.NumericUpDown
        Me.rdoNumericOver = New System.Windows.Forms.RadioButton
        Me.Label23 = New System.Windows.Forms.Label
        Me.numUnder = New System.Windows.Forms.NumericUpDown
        Me.rdoNumericUnder = New System.Windows.Forms.RadioButton
        Me.rdoNumericNULL = New System.Windows.Forms.RadioButton
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.numDisagreement = New System.Windows.Forms.NumericUpDown
        Me.numAgreement = New System.Windows.Forms.NumericUpDown
        Me.Label5 = New System.Windows.Forms.Label
        Me.numUpper = New System.Windows.Forms.NumericUpDown
        Me.Label4 = New System.Windows.Forms.Label
        Me.numLower = New System.Windows.Forms.NumericUpDown
        Me.numRangeUpper = New System.Windows.Forms.NumericUpDown
        Me.Label3 = New System.Windows.Forms.Label
        Me.numRangeLower = New System.Windows.Forms.NumericUpDown
        Me.rdoNumericDisagreement = New System.Windows.Forms.RadioButton
        Me.rdoNumericAgreement = New System.Windows.Forms.RadioButton
        Me.rdoNumericUpper = New System.Windows.Forms.RadioButton
        Me.rdoNumericLower = New System.Windows.Forms.RadioButton
        Me.rdoNumericRange = New System.Windows.Forms.RadioButton
        Me.grpDate = New System.Windows.Forms.GroupBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.dtpOver = New System.Windows.Forms.DateTimePicker
        Me.rdoDateOver = New System.Windows.Forms.RadioButton
        Me.Label24 = New System.Windows.Forms.Label
        Me.dtpUnder = New System.Windows.Forms.DateTimePicker
        Me.rdoDateUnder = New System.Windows.Forms.RadioButton
        Me.Label21 = New System.Windows.Forms.Label
        Me.numDateUpper = New System.Windows.Forms.NumericUpDown
        Me.Label20 = New System.Windows.Forms.Label
        Me.numDateLower = New System.Windows.Forms.NumericUpDown
        Me.rdoDateSystem = New System.Windows.Forms.RadioButton
        Me.rdoDateNULL = New System.Windows.Forms.RadioButton
        Me.dtpRangeUpper = New System.Windows.Forms.DateTimePicker
        Me.dtpRangeLower = New System.Windows.Forms.DateTimePicker
        Me.dtpLower = New System.Windows.Forms.DateTimePicker
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.dtpDisagreement = New System.Windows.Forms.DateTimePicker
        Me.dtpAgreement = New System.Windows.Forms.DateTimePicker
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.dtpUpper = New System.Windows.Forms.DateTimePicker
        Me.rdoDateDisagreement = New System.Windows.Forms.RadioButton
        Me.rdoDateUpper = New System.Windows.Forms.RadioButton
        Me.rdoDateAgreement = New System.Windows.Forms.RadioButton
        Me.rdoDateRange = New System.Windows.Forms.RadioButton
        Me.rdoDateLower = New System.Windows.Forms.RadioButton
        Me.grpText = New System.Windows.Forms.GroupBox
        Me.chkDisagreementNULL = New System.Windows.Forms.CheckBox
        Me.chkAgreementNULL = New System.Windows.Forms.CheckBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.chkDisagreementWildcard = New System.Windows.Forms.CheckBox
        Me.chkAgreementWildcard = New System.Windows.Forms.CheckBox
        Me.txtRangeUpper = New System.Windows.Forms.TextBox
        Me.txtRangeLower = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtDisagreement = New System.Windows.Forms.TextBox
        Me.txtAgreement = New System.Windows.Forms.TextBox
        Me.txtUpper = New System.Windows.Forms.TextBox
        Me.txtLower = New System.Windows.Forms.TextBox
        Me.rdoTextDisagreement = New System.Windows.Forms.RadioButton
        Me.rdoTextUpper = New System.Windows.Forms.RadioButton
        Me.rdoTextAgreement = New System.Windows.Forms.RadioButton
        Me.rdoTextRange = New System.Windows.Forms.RadioButton
        Me.rdoTextLower = New System.Windows.Forms.RadioButton
        Me.grpBit = New System.Windows.Forms.GroupBox
        Me.chkBitNULL = New System.Windows.Forms.CheckBox
        Me.rdoBitFalse = New System.Windows.Forms.RadioButton
        Me.rdoBitTrue = New System.Windows.Forms.RadioButton
        Me.Label22 = New System.Windows.Forms.Label
        Me.txtUserType = New System.Windows.Forms.TextBox
        Me.grpTime = New System.Windows.Forms.GroupBox
        Me.txtTimeAgreement = New System.Windows.Forms.MaskedTextBox
        Me.txtTimeUpper = New System.Windows.Forms.MaskedTextBox
        Me.txtTimeRangeUpper = New System.Windows.Forms.MaskedTextBox
        Me.txtTimeRangeLower = New System.Windows.Forms.MaskedTextBox
        Me.txtTimeLower = New System.Windows.Forms.MaskedTextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.rdoTimeUpper = New System.Windows.Forms.RadioButton
        Me.rdoTimeAgreement = New System.Windows.Forms.RadioButton
        Me.rdoTimeRange = New System.Windows.Forms.RadioButton
        Me.rdoTimeLower = New System.Windows.Forms.RadioButton
        Me.rdoTimeNull = New System.Windows.Forms.RadioButton
        Me.grpNumeric.SuspendLayout()
        CType(Me.numOver, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numUnder, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numDisagreement, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numAgreement, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numUpper, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numLower, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numRangeUpper, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numRangeLower, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpDate.SuspendLayout()
        CType(Me.numDateUpper, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numDateLower, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpText.SuspendLayout()
        Me.grpBit.SuspendLayout()
        Me.grpTime.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(855, 538)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 12
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(774, 538)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 11
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "対象項目"
        '
        'cmbColumn
        '
        Me.cmbColumn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbColumn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbColumn.FormattingEnabled = True
        Me.cmbColumn.Location = New System.Drawing.Point(71, 12)
        Me.cmbColumn.Name = "cmbColumn"
        Me.cmbColumn.Size = New System.Drawing.Size(463, 20)
        Me.cmbColumn.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(555, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(37, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "型　名"
        '
        'txtType
        '
        Me.txtType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtType.Location = New System.Drawing.Point(598, 12)
        Me.txtType.Name = "txtType"
        Me.txtType.ReadOnly = True
        Me.txtType.Size = New System.Drawing.Size(149, 19)
        Me.txtType.TabIndex = 3
        Me.txtType.TabStop = False
        '
        'grpNumeric
        '
        Me.grpNumeric.Controls.Add(Me.Label26)
        Me.grpNumeric.Controls.Add(Me.numOver)
        Me.grpNumeric.Controls.Add(Me.rdoNumericOver)
        Me.grpNumeric.Controls.Add(Me.Label23)
        Me.grpNumeric.Controls.Add(Me.numUnder)
        Me.grpNumeric.Controls.Add(Me.rdoNumericUnder)
        Me.grpNumeric.Controls.Add(Me.rdoNumericNULL)
        Me.grpNumeric.Controls.Add(Me.Label7)
        Me.grpNumeric.Controls.Add(Me.Label6)
        Me.grpNumeric.Controls.Add(Me.numDisagreement)
        Me.grpNumeric.Controls.Add(Me.numAgreement)
        Me.grpNumeric.Controls.Add(Me.Label5)
        Me.grpNumeric.Controls.Add(Me.numUpper)
        Me.grpNumeric.Controls.Add(Me.Label4)
        Me.grpNumeric.Controls.Add(Me.numLower)
        Me.grpNumeric.Controls.Add(Me.numRangeUpper)
        Me.grpNumeric.Controls.Add(Me.Label3)
        Me.grpNumeric.Controls.Add(Me.numRangeLower)
        Me.grpNumeric.Controls.Add(Me.rdoNumericDisagreement)
        Me.grpNumeric.Controls.Add(Me.rdoNumericAgreement)
        Me.grpNumeric.Controls.Add(Me.rdoNumericUpper)
        Me.grpNumeric.Controls.Add(Me.rdoNumericLower)
        Me.grpNumeric.Controls.Add(Me.rdoNumericRange)
        Me.grpNumeric.Location = New System.Drawing.Point(12, 38)
        Me.grpNumeric.Name = "grpNumeric"
        Me.grpNumeric.Size = New System.Drawing.Size(359, 244)
        Me.grpNumeric.TabIndex = 6
        Me.grpNumeric.TabStop = False
        Me.grpNumeric.Text = "数値型条件"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(83, 70)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(17, 12)
        Me.Label26.TabIndex = 8
        Me.Label26.Text = "＞"
        '
        'numOver
        '
        Me.numOver.Enabled = False
        Me.numOver.Location = New System.Drawing.Point(106, 68)
        Me.numOver.Maximum = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.numOver.Minimum = New Decimal(New Integer() {99999999, 0, 0, -2147483648})
        Me.numOver.Name = "numOver"
        Me.numOver.Size = New System.Drawing.Size(120, 19)
        Me.numOver.TabIndex = 9
        Me.numOver.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'rdoNumericOver
        '
        Me.rdoNumericOver.AutoSize = True
        Me.rdoNumericOver.Location = New System.Drawing.Point(6, 68)
        Me.rdoNumericOver.Name = "rdoNumericOver"
        Me.rdoNumericOver.Size = New System.Drawing.Size(71, 16)
        Me.rdoNumericOver.TabIndex = 7
        Me.rdoNumericOver.Text = "より大きい"
        Me.rdoNumericOver.UseVisualStyleBackColor = True
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(83, 122)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(17, 12)
        Me.Label23.TabIndex = 14
        Me.Label23.Text = "＜"
        '
        'numUnder
        '
        Me.numUnder.Enabled = False
        Me.numUnder.Location = New System.Drawing.Point(106, 118)
        Me.numUnder.Maximum = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.numUnder.Minimum = New Decimal(New Integer() {99999999, 0, 0, -2147483648})
        Me.numUnder.Name = "numUnder"
        Me.numUnder.Size = New System.Drawing.Size(120, 19)
        Me.numUnder.TabIndex = 15
        Me.numUnder.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'rdoNumericUnder
        '
        Me.rdoNumericUnder.AutoSize = True
        Me.rdoNumericUnder.Location = New System.Drawing.Point(6, 120)
        Me.rdoNumericUnder.Name = "rdoNumericUnder"
        Me.rdoNumericUnder.Size = New System.Drawing.Size(70, 16)
        Me.rdoNumericUnder.TabIndex = 13
        Me.rdoNumericUnder.Text = "より小さい"
        Me.rdoNumericUnder.UseVisualStyleBackColor = True
        '
        'rdoNumericNULL
        '
        Me.rdoNumericNULL.AutoSize = True
        Me.rdoNumericNULL.Location = New System.Drawing.Point(6, 195)
        Me.rdoNumericNULL.Name = "rdoNumericNULL"
        Me.rdoNumericNULL.Size = New System.Drawing.Size(51, 16)
        Me.rdoNumericNULL.TabIndex = 22
        Me.rdoNumericNULL.TabStop = True
        Me.rdoNumericNULL.Text = "NULL"
        Me.rdoNumericNULL.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(83, 172)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(17, 12)
        Me.Label7.TabIndex = 20
        Me.Label7.Text = "≠"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(83, 147)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(17, 12)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "＝"
        '
        'numDisagreement
        '
        Me.numDisagreement.Enabled = False
        Me.numDisagreement.Location = New System.Drawing.Point(106, 169)
        Me.numDisagreement.Maximum = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.numDisagreement.Minimum = New Decimal(New Integer() {99999999, 0, 0, -2147483648})
        Me.numDisagreement.Name = "numDisagreement"
        Me.numDisagreement.Size = New System.Drawing.Size(120, 19)
        Me.numDisagreement.TabIndex = 21
        Me.numDisagreement.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numAgreement
        '
        Me.numAgreement.Enabled = False
        Me.numAgreement.Location = New System.Drawing.Point(106, 144)
        Me.numAgreement.Maximum = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.numAgreement.Minimum = New Decimal(New Integer() {99999999, 0, 0, -2147483648})
        Me.numAgreement.Name = "numAgreement"
        Me.numAgreement.Size = New System.Drawing.Size(120, 19)
        Me.numAgreement.TabIndex = 18
        Me.numAgreement.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(83, 95)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(17, 12)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "≦"
        '
        'numUpper
        '
        Me.numUpper.Enabled = False
        Me.numUpper.Location = New System.Drawing.Point(106, 93)
        Me.numUpper.Maximum = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.numUpper.Minimum = New Decimal(New Integer() {99999999, 0, 0, -2147483648})
        Me.numUpper.Name = "numUpper"
        Me.numUpper.Size = New System.Drawing.Size(120, 19)
        Me.numUpper.TabIndex = 12
        Me.numUpper.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(83, 45)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(17, 12)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "≧"
        '
        'numLower
        '
        Me.numLower.Enabled = False
        Me.numLower.Location = New System.Drawing.Point(106, 43)
        Me.numLower.Maximum = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.numLower.Minimum = New Decimal(New Integer() {99999999, 0, 0, -2147483648})
        Me.numLower.Name = "numLower"
        Me.numLower.Size = New System.Drawing.Size(120, 19)
        Me.numLower.TabIndex = 6
        Me.numLower.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numRangeUpper
        '
        Me.numRangeUpper.Location = New System.Drawing.Point(255, 18)
        Me.numRangeUpper.Maximum = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.numRangeUpper.Minimum = New Decimal(New Integer() {99999999, 0, 0, -2147483648})
        Me.numRangeUpper.Name = "numRangeUpper"
        Me.numRangeUpper.Size = New System.Drawing.Size(92, 19)
        Me.numRangeUpper.TabIndex = 3
        Me.numRangeUpper.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(232, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(17, 12)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "～"
        '
        'numRangeLower
        '
        Me.numRangeLower.Location = New System.Drawing.Point(106, 18)
        Me.numRangeLower.Maximum = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.numRangeLower.Minimum = New Decimal(New Integer() {99999999, 0, 0, -2147483648})
        Me.numRangeLower.Name = "numRangeLower"
        Me.numRangeLower.Size = New System.Drawing.Size(120, 19)
        Me.numRangeLower.TabIndex = 1
        Me.numRangeLower.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'rdoNumericDisagreement
        '
        Me.rdoNumericDisagreement.AutoSize = True
        Me.rdoNumericDisagreement.Location = New System.Drawing.Point(6, 169)
        Me.rdoNumericDisagreement.Name = "rdoNumericDisagreement"
        Me.rdoNumericDisagreement.Size = New System.Drawing.Size(55, 16)
        Me.rdoNumericDisagreement.TabIndex = 19
        Me.rdoNumericDisagreement.Text = "除　外"
        Me.rdoNumericDisagreement.UseVisualStyleBackColor = True
        '
        'rdoNumericAgreement
        '
        Me.rdoNumericAgreement.AutoSize = True
        Me.rdoNumericAgreement.Location = New System.Drawing.Point(6, 145)
        Me.rdoNumericAgreement.Name = "rdoNumericAgreement"
        Me.rdoNumericAgreement.Size = New System.Drawing.Size(55, 16)
        Me.rdoNumericAgreement.TabIndex = 16
        Me.rdoNumericAgreement.Text = "一　致"
        Me.rdoNumericAgreement.UseVisualStyleBackColor = True
        '
        'rdoNumericUpper
        '
        Me.rdoNumericUpper.AutoSize = True
        Me.rdoNumericUpper.Location = New System.Drawing.Point(6, 93)
        Me.rdoNumericUpper.Name = "rdoNumericUpper"
        Me.rdoNumericUpper.Size = New System.Drawing.Size(55, 16)
        Me.rdoNumericUpper.TabIndex = 10
        Me.rdoNumericUpper.Text = "以　下"
        Me.rdoNumericUpper.UseVisualStyleBackColor = True
        '
        'rdoNumericLower
        '
        Me.rdoNumericLower.AutoSize = True
        Me.rdoNumericLower.Location = New System.Drawing.Point(6, 43)
        Me.rdoNumericLower.Name = "rdoNumericLower"
        Me.rdoNumericLower.Size = New System.Drawing.Size(55, 16)
        Me.rdoNumericLower.TabIndex = 4
        Me.rdoNumericLower.Text = "以　上"
        Me.rdoNumericLower.UseVisualStyleBackColor = True
        '
        'rdoNumericRange
        '
        Me.rdoNumericRange.AutoSize = True
        Me.rdoNumericRange.Checked = True
        Me.rdoNumericRange.Location = New System.Drawing.Point(6, 18)
        Me.rdoNumericRange.Name = "rdoNumericRange"
        Me.rdoNumericRange.Size = New System.Drawing.Size(55, 16)
        Me.rdoNumericRange.TabIndex = 0
        Me.rdoNumericRange.TabStop = True
        Me.rdoNumericRange.Text = "範　囲"
        Me.rdoNumericRange.UseVisualStyleBackColor = True
        '
        'grpDate
        '
        Me.grpDate.Controls.Add(Me.Label25)
        Me.grpDate.Controls.Add(Me.dtpOver)
        Me.grpDate.Controls.Add(Me.rdoDateOver)
        Me.grpDate.Controls.Add(Me.Label24)
        Me.grpDate.Controls.Add(Me.dtpUnder)
        Me.grpDate.Controls.Add(Me.rdoDateUnder)
        Me.grpDate.Controls.Add(Me.Label21)
        Me.grpDate.Controls.Add(Me.numDateUpper)
        Me.grpDate.Controls.Add(Me.Label20)
        Me.grpDate.Controls.Add(Me.numDateLower)
        Me.grpDate.Controls.Add(Me.rdoDateSystem)
        Me.grpDate.Controls.Add(Me.rdoDateNULL)
        Me.grpDate.Controls.Add(Me.dtpRangeUpper)
        Me.grpDate.Controls.Add(Me.dtpRangeLower)
        Me.grpDate.Controls.Add(Me.dtpLower)
        Me.grpDate.Controls.Add(Me.Label17)
        Me.grpDate.Controls.Add(Me.Label16)
        Me.grpDate.Controls.Add(Me.dtpDisagreement)
        Me.grpDate.Controls.Add(Me.dtpAgreement)
        Me.grpDate.Controls.Add(Me.Label15)
        Me.grpDate.Controls.Add(Me.Label14)
        Me.grpDate.Controls.Add(Me.Label13)
        Me.grpDate.Controls.Add(Me.dtpUpper)
        Me.grpDate.Controls.Add(Me.rdoDateDisagreement)
        Me.grpDate.Controls.Add(Me.rdoDateUpper)
        Me.grpDate.Controls.Add(Me.rdoDateAgreement)
        Me.grpDate.Controls.Add(Me.rdoDateRange)
        Me.grpDate.Controls.Add(Me.rdoDateLower)
        Me.grpDate.Location = New System.Drawing.Point(377, 38)
        Me.grpDate.Name = "grpDate"
        Me.grpDate.Size = New System.Drawing.Size(315, 244)
        Me.grpDate.TabIndex = 7
        Me.grpDate.TabStop = False
        Me.grpDate.Text = "日付型条件"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(84, 70)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(17, 12)
        Me.Label25.TabIndex = 8
        Me.Label25.Text = "＞"
        '
        'dtpOver
        '
        Me.dtpOver.CustomFormat = ""
        Me.dtpOver.Enabled = False
        Me.dtpOver.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpOver.Location = New System.Drawing.Point(107, 67)
        Me.dtpOver.Name = "dtpOver"
        Me.dtpOver.Size = New System.Drawing.Size(85, 19)
        Me.dtpOver.TabIndex = 9
        '
        'rdoDateOver
        '
        Me.rdoDateOver.AutoSize = True
        Me.rdoDateOver.Location = New System.Drawing.Point(6, 68)
        Me.rdoDateOver.Name = "rdoDateOver"
        Me.rdoDateOver.Size = New System.Drawing.Size(71, 16)
        Me.rdoDateOver.TabIndex = 7
        Me.rdoDateOver.Text = "より大きい"
        Me.rdoDateOver.UseVisualStyleBackColor = True
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(84, 120)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(17, 12)
        Me.Label24.TabIndex = 14
        Me.Label24.Text = "＜"
        '
        'dtpUnder
        '
        Me.dtpUnder.CustomFormat = ""
        Me.dtpUnder.Enabled = False
        Me.dtpUnder.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpUnder.Location = New System.Drawing.Point(107, 117)
        Me.dtpUnder.Name = "dtpUnder"
        Me.dtpUnder.Size = New System.Drawing.Size(85, 19)
        Me.dtpUnder.TabIndex = 15
        '
        'rdoDateUnder
        '
        Me.rdoDateUnder.AutoSize = True
        Me.rdoDateUnder.Location = New System.Drawing.Point(6, 118)
        Me.rdoDateUnder.Name = "rdoDateUnder"
        Me.rdoDateUnder.Size = New System.Drawing.Size(70, 16)
        Me.rdoDateUnder.TabIndex = 13
        Me.rdoDateUnder.Text = "より小さい"
        Me.rdoDateUnder.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(289, 197)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(17, 12)
        Me.Label21.TabIndex = 26
        Me.Label21.Text = "日"
        '
        'numDateUpper
        '
        Me.numDateUpper.Location = New System.Drawing.Point(211, 195)
        Me.numDateUpper.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.numDateUpper.Minimum = New Decimal(New Integer() {9999, 0, 0, -2147483648})
        Me.numDateUpper.Name = "numDateUpper"
        Me.numDateUpper.Size = New System.Drawing.Size(72, 19)
        Me.numDateUpper.TabIndex = 25
        Me.numDateUpper.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numDateUpper.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(184, 197)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(29, 12)
        Me.Label20.TabIndex = 24
        Me.Label20.Text = "日～"
        '
        'numDateLower
        '
        Me.numDateLower.Location = New System.Drawing.Point(106, 195)
        Me.numDateLower.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.numDateLower.Minimum = New Decimal(New Integer() {9999, 0, 0, -2147483648})
        Me.numDateLower.Name = "numDateLower"
        Me.numDateLower.Size = New System.Drawing.Size(72, 19)
        Me.numDateLower.TabIndex = 23
        Me.numDateLower.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numDateLower.Value = New Decimal(New Integer() {30, 0, 0, -2147483648})
        '
        'rdoDateSystem
        '
        Me.rdoDateSystem.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rdoDateSystem.AutoSize = True
        Me.rdoDateSystem.Location = New System.Drawing.Point(6, 195)
        Me.rdoDateSystem.Name = "rdoDateSystem"
        Me.rdoDateSystem.Size = New System.Drawing.Size(95, 16)
        Me.rdoDateSystem.TabIndex = 22
        Me.rdoDateSystem.TabStop = True
        Me.rdoDateSystem.Text = "システム日付の"
        Me.rdoDateSystem.UseVisualStyleBackColor = True
        '
        'rdoDateNULL
        '
        Me.rdoDateNULL.AutoSize = True
        Me.rdoDateNULL.Location = New System.Drawing.Point(6, 217)
        Me.rdoDateNULL.Name = "rdoDateNULL"
        Me.rdoDateNULL.Size = New System.Drawing.Size(51, 16)
        Me.rdoDateNULL.TabIndex = 27
        Me.rdoDateNULL.TabStop = True
        Me.rdoDateNULL.Text = "NULL"
        Me.rdoDateNULL.UseVisualStyleBackColor = True
        '
        'dtpRangeUpper
        '
        Me.dtpRangeUpper.CustomFormat = ""
        Me.dtpRangeUpper.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpRangeUpper.Location = New System.Drawing.Point(221, 17)
        Me.dtpRangeUpper.Name = "dtpRangeUpper"
        Me.dtpRangeUpper.Size = New System.Drawing.Size(85, 19)
        Me.dtpRangeUpper.TabIndex = 3
        '
        'dtpRangeLower
        '
        Me.dtpRangeLower.CustomFormat = ""
        Me.dtpRangeLower.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpRangeLower.Location = New System.Drawing.Point(107, 17)
        Me.dtpRangeLower.Name = "dtpRangeLower"
        Me.dtpRangeLower.Size = New System.Drawing.Size(85, 19)
        Me.dtpRangeLower.TabIndex = 1
        '
        'dtpLower
        '
        Me.dtpLower.CustomFormat = ""
        Me.dtpLower.Enabled = False
        Me.dtpLower.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpLower.Location = New System.Drawing.Point(107, 42)
        Me.dtpLower.Name = "dtpLower"
        Me.dtpLower.Size = New System.Drawing.Size(85, 19)
        Me.dtpLower.TabIndex = 6
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(83, 171)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(17, 12)
        Me.Label17.TabIndex = 20
        Me.Label17.Text = "≠"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(84, 146)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(17, 12)
        Me.Label16.TabIndex = 17
        Me.Label16.Text = "＝"
        '
        'dtpDisagreement
        '
        Me.dtpDisagreement.CustomFormat = ""
        Me.dtpDisagreement.Enabled = False
        Me.dtpDisagreement.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDisagreement.Location = New System.Drawing.Point(106, 167)
        Me.dtpDisagreement.Name = "dtpDisagreement"
        Me.dtpDisagreement.Size = New System.Drawing.Size(85, 19)
        Me.dtpDisagreement.TabIndex = 21
        '
        'dtpAgreement
        '
        Me.dtpAgreement.CustomFormat = ""
        Me.dtpAgreement.Enabled = False
        Me.dtpAgreement.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpAgreement.Location = New System.Drawing.Point(107, 142)
        Me.dtpAgreement.Name = "dtpAgreement"
        Me.dtpAgreement.Size = New System.Drawing.Size(85, 19)
        Me.dtpAgreement.TabIndex = 18
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(84, 95)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(17, 12)
        Me.Label15.TabIndex = 11
        Me.Label15.Text = "≦"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(84, 45)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(17, 12)
        Me.Label14.TabIndex = 5
        Me.Label14.Text = "≧"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(198, 20)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(17, 12)
        Me.Label13.TabIndex = 2
        Me.Label13.Text = "～"
        '
        'dtpUpper
        '
        Me.dtpUpper.CustomFormat = ""
        Me.dtpUpper.Enabled = False
        Me.dtpUpper.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpUpper.Location = New System.Drawing.Point(107, 92)
        Me.dtpUpper.Name = "dtpUpper"
        Me.dtpUpper.Size = New System.Drawing.Size(85, 19)
        Me.dtpUpper.TabIndex = 12
        '
        'rdoDateDisagreement
        '
        Me.rdoDateDisagreement.AutoSize = True
        Me.rdoDateDisagreement.Location = New System.Drawing.Point(6, 171)
        Me.rdoDateDisagreement.Name = "rdoDateDisagreement"
        Me.rdoDateDisagreement.Size = New System.Drawing.Size(55, 16)
        Me.rdoDateDisagreement.TabIndex = 19
        Me.rdoDateDisagreement.Text = "除　外"
        Me.rdoDateDisagreement.UseVisualStyleBackColor = True
        '
        'rdoDateUpper
        '
        Me.rdoDateUpper.AutoSize = True
        Me.rdoDateUpper.Location = New System.Drawing.Point(6, 93)
        Me.rdoDateUpper.Name = "rdoDateUpper"
        Me.rdoDateUpper.Size = New System.Drawing.Size(55, 16)
        Me.rdoDateUpper.TabIndex = 10
        Me.rdoDateUpper.Text = "以　下"
        Me.rdoDateUpper.UseVisualStyleBackColor = True
        '
        'rdoDateAgreement
        '
        Me.rdoDateAgreement.AutoSize = True
        Me.rdoDateAgreement.Location = New System.Drawing.Point(6, 145)
        Me.rdoDateAgreement.Name = "rdoDateAgreement"
        Me.rdoDateAgreement.Size = New System.Drawing.Size(55, 16)
        Me.rdoDateAgreement.TabIndex = 16
        Me.rdoDateAgreement.Text = "一　致"
        Me.rdoDateAgreement.UseVisualStyleBackColor = True
        '
        'rdoDateRange
        '
        Me.rdoDateRange.AutoSize = True
        Me.rdoDateRange.Checked = True
        Me.rdoDateRange.Location = New System.Drawing.Point(6, 18)
        Me.rdoDateRange.Name = "rdoDateRange"
        Me.rdoDateRange.Size = New System.Drawing.Size(55, 16)
        Me.rdoDateRange.TabIndex = 0
        Me.rdoDateRange.TabStop = True
        Me.rdoDateRange.Text = "範　囲"
        Me.rdoDateRange.UseVisualStyleBackColor = True
        '
        'rdoDateLower
        '
        Me.rdoDateLower.AutoSize = True
        Me.rdoDateLower.Location = New System.Drawing.Point(6, 43)
        Me.rdoDateLower.Name = "rdoDateLower"
        Me.rdoDateLower.Size = New System.Drawing.Size(55, 16)
        Me.rdoDateLower.TabIndex = 4
        Me.rdoDateLower.Text = "以　上"
        Me.rdoDateLower.UseVisualStyleBackColor = True
        '
        'grpText
        '
        Me.grpText.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpText.Controls.Add(Me.chkDisagreementNULL)
        Me.grpText.Controls.Add(Me.chkAgreementNULL)
        Me.grpText.Controls.Add(Me.Label19)
        Me.grpText.Controls.Add(Me.Label18)
        Me.grpText.Controls.Add(Me.chkDisagreementWildcard)
        Me.grpText.Controls.Add(Me.chkAgreementWildcard)
        Me.grpText.Controls.Add(Me.txtRangeUpper)
        Me.grpText.Controls.Add(Me.txtRangeLower)
        Me.grpText.Controls.Add(Me.Label12)
        Me.grpText.Controls.Add(Me.Label11)
        Me.grpText.Controls.Add(Me.Label10)
        Me.grpText.Controls.Add(Me.Label9)
        Me.grpText.Controls.Add(Me.Label8)
        Me.grpText.Controls.Add(Me.txtDisagreement)
        Me.grpText.Controls.Add(Me.txtAgreement)
        Me.grpText.Controls.Add(Me.txtUpper)
        Me.grpText.Controls.Add(Me.txtLower)
        Me.grpText.Controls.Add(Me.rdoTextDisagreement)
        Me.grpText.Controls.Add(Me.rdoTextUpper)
        Me.grpText.Controls.Add(Me.rdoTextAgreement)
        Me.grpText.Controls.Add(Me.rdoTextRange)
        Me.grpText.Controls.Add(Me.rdoTextLower)
        Me.grpText.Location = New System.Drawing.Point(12, 288)
        Me.grpText.Name = "grpText"
        Me.grpText.Size = New System.Drawing.Size(918, 225)
        Me.grpText.TabIndex = 9
        Me.grpText.TabStop = False
        Me.grpText.Text = "文字列型条件"
        '
        'chkDisagreementNULL
        '
        Me.chkDisagreementNULL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkDisagreementNULL.AutoSize = True
        Me.chkDisagreementNULL.Location = New System.Drawing.Point(530, 203)
        Me.chkDisagreementNULL.Name = "chkDisagreementNULL"
        Me.chkDisagreementNULL.Size = New System.Drawing.Size(83, 16)
        Me.chkDisagreementNULL.TabIndex = 23
        Me.chkDisagreementNULL.Text = "NULLを含む"
        Me.chkDisagreementNULL.UseVisualStyleBackColor = True
        '
        'chkAgreementNULL
        '
        Me.chkAgreementNULL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkAgreementNULL.AutoSize = True
        Me.chkAgreementNULL.Location = New System.Drawing.Point(70, 203)
        Me.chkAgreementNULL.Name = "chkAgreementNULL"
        Me.chkAgreementNULL.Size = New System.Drawing.Size(83, 16)
        Me.chkAgreementNULL.TabIndex = 17
        Me.chkAgreementNULL.Text = "NULLを含む"
        Me.chkAgreementNULL.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(539, 65)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(217, 12)
        Me.Label19.TabIndex = 20
        Me.Label19.Text = "（複数指定の場合は改行で区切ってください）"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(67, 65)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(217, 12)
        Me.Label18.TabIndex = 14
        Me.Label18.Text = "（複数指定の場合は改行で区切ってください）"
        '
        'chkDisagreementWildcard
        '
        Me.chkDisagreementWildcard.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkDisagreementWildcard.AutoSize = True
        Me.chkDisagreementWildcard.Location = New System.Drawing.Point(619, 203)
        Me.chkDisagreementWildcard.Name = "chkDisagreementWildcard"
        Me.chkDisagreementWildcard.Size = New System.Drawing.Size(186, 16)
        Me.chkDisagreementWildcard.TabIndex = 24
        Me.chkDisagreementWildcard.Text = "*と?をワイルドカードとして使用する"
        Me.chkDisagreementWildcard.UseVisualStyleBackColor = True
        '
        'chkAgreementWildcard
        '
        Me.chkAgreementWildcard.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkAgreementWildcard.AutoSize = True
        Me.chkAgreementWildcard.Location = New System.Drawing.Point(159, 203)
        Me.chkAgreementWildcard.Name = "chkAgreementWildcard"
        Me.chkAgreementWildcard.Size = New System.Drawing.Size(186, 16)
        Me.chkAgreementWildcard.TabIndex = 18
        Me.chkAgreementWildcard.Text = "*と?をワイルドカードとして使用する"
        Me.chkAgreementWildcard.UseVisualStyleBackColor = True
        '
        'txtRangeUpper
        '
        Me.txtRangeUpper.Enabled = False
        Me.txtRangeUpper.Location = New System.Drawing.Point(474, 16)
        Me.txtRangeUpper.Name = "txtRangeUpper"
        Me.txtRangeUpper.Size = New System.Drawing.Size(350, 19)
        Me.txtRangeUpper.TabIndex = 3
        '
        'txtRangeLower
        '
        Me.txtRangeLower.Enabled = False
        Me.txtRangeLower.Location = New System.Drawing.Point(95, 16)
        Me.txtRangeLower.Name = "txtRangeLower"
        Me.txtRangeLower.Size = New System.Drawing.Size(350, 19)
        Me.txtRangeLower.TabIndex = 1
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(451, 19)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(17, 12)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "～"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(72, 44)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(17, 12)
        Me.Label11.TabIndex = 5
        Me.Label11.Text = "≧"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(539, 44)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(17, 12)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "≦"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(72, 86)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(17, 12)
        Me.Label9.TabIndex = 15
        Me.Label9.Text = "＝"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(540, 86)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(17, 12)
        Me.Label8.TabIndex = 21
        Me.Label8.Text = "≠"
        '
        'txtDisagreement
        '
        Me.txtDisagreement.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDisagreement.Enabled = False
        Me.txtDisagreement.Location = New System.Drawing.Point(562, 80)
        Me.txtDisagreement.Multiline = True
        Me.txtDisagreement.Name = "txtDisagreement"
        Me.txtDisagreement.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtDisagreement.Size = New System.Drawing.Size(350, 111)
        Me.txtDisagreement.TabIndex = 22
        '
        'txtAgreement
        '
        Me.txtAgreement.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtAgreement.Location = New System.Drawing.Point(95, 83)
        Me.txtAgreement.Multiline = True
        Me.txtAgreement.Name = "txtAgreement"
        Me.txtAgreement.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtAgreement.Size = New System.Drawing.Size(350, 108)
        Me.txtAgreement.TabIndex = 16
        '
        'txtUpper
        '
        Me.txtUpper.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUpper.Enabled = False
        Me.txtUpper.Location = New System.Drawing.Point(562, 41)
        Me.txtUpper.Name = "txtUpper"
        Me.txtUpper.Size = New System.Drawing.Size(350, 19)
        Me.txtUpper.TabIndex = 9
        '
        'txtLower
        '
        Me.txtLower.Enabled = False
        Me.txtLower.Location = New System.Drawing.Point(95, 41)
        Me.txtLower.Name = "txtLower"
        Me.txtLower.Size = New System.Drawing.Size(350, 19)
        Me.txtLower.TabIndex = 6
        '
        'rdoTextDisagreement
        '
        Me.rdoTextDisagreement.AutoSize = True
        Me.rdoTextDisagreement.Location = New System.Drawing.Point(478, 63)
        Me.rdoTextDisagreement.Name = "rdoTextDisagreement"
        Me.rdoTextDisagreement.Size = New System.Drawing.Size(55, 16)
        Me.rdoTextDisagreement.TabIndex = 19
        Me.rdoTextDisagreement.Text = "除　外"
        Me.rdoTextDisagreement.UseVisualStyleBackColor = True
        '
        'rdoTextUpper
        '
        Me.rdoTextUpper.AutoSize = True
        Me.rdoTextUpper.Location = New System.Drawing.Point(478, 42)
        Me.rdoTextUpper.Name = "rdoTextUpper"
        Me.rdoTextUpper.Size = New System.Drawing.Size(55, 16)
        Me.rdoTextUpper.TabIndex = 7
        Me.rdoTextUpper.Text = "以　下"
        Me.rdoTextUpper.UseVisualStyleBackColor = True
        '
        'rdoTextAgreement
        '
        Me.rdoTextAgreement.AutoSize = True
        Me.rdoTextAgreement.Checked = True
        Me.rdoTextAgreement.Location = New System.Drawing.Point(6, 63)
        Me.rdoTextAgreement.Name = "rdoTextAgreement"
        Me.rdoTextAgreement.Size = New System.Drawing.Size(55, 16)
        Me.rdoTextAgreement.TabIndex = 13
        Me.rdoTextAgreement.TabStop = True
        Me.rdoTextAgreement.Text = "一　致"
        Me.rdoTextAgreement.UseVisualStyleBackColor = True
        '
        'rdoTextRange
        '
        Me.rdoTextRange.AutoSize = True
        Me.rdoTextRange.Location = New System.Drawing.Point(6, 17)
        Me.rdoTextRange.Name = "rdoTextRange"
        Me.rdoTextRange.Size = New System.Drawing.Size(55, 16)
        Me.rdoTextRange.TabIndex = 0
        Me.rdoTextRange.Text = "範　囲"
        Me.rdoTextRange.UseVisualStyleBackColor = True
        '
        'rdoTextLower
        '
        Me.rdoTextLower.AutoSize = True
        Me.rdoTextLower.Location = New System.Drawing.Point(6, 42)
        Me.rdoTextLower.Name = "rdoTextLower"
        Me.rdoTextLower.Size = New System.Drawing.Size(55, 16)
        Me.rdoTextLower.TabIndex = 4
        Me.rdoTextLower.Text = "以　上"
        Me.rdoTextLower.UseVisualStyleBackColor = True
        '
        'grpBit
        '
        Me.grpBit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grpBit.Controls.Add(Me.chkBitNULL)
        Me.grpBit.Controls.Add(Me.rdoBitFalse)
        Me.grpBit.Controls.Add(Me.rdoBitTrue)
        Me.grpBit.Location = New System.Drawing.Point(12, 521)
        Me.grpBit.Name = "grpBit"
        Me.grpBit.Size = New System.Drawing.Size(215, 42)
        Me.grpBit.TabIndex = 10
        Me.grpBit.TabStop = False
        Me.grpBit.Text = "Bit型条件"
        '
        'chkBitNULL
        '
        Me.chkBitNULL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkBitNULL.AutoSize = True
        Me.chkBitNULL.Location = New System.Drawing.Point(126, 19)
        Me.chkBitNULL.Name = "chkBitNULL"
        Me.chkBitNULL.Size = New System.Drawing.Size(83, 16)
        Me.chkBitNULL.TabIndex = 2
        Me.chkBitNULL.Text = "NULLを含む"
        Me.chkBitNULL.UseVisualStyleBackColor = True
        '
        'rdoBitFalse
        '
        Me.rdoBitFalse.AutoSize = True
        Me.rdoBitFalse.Location = New System.Drawing.Point(58, 18)
        Me.rdoBitFalse.Name = "rdoBitFalse"
        Me.rdoBitFalse.Size = New System.Drawing.Size(58, 16)
        Me.rdoBitFalse.TabIndex = 1
        Me.rdoBitFalse.Text = "FALSE"
        Me.rdoBitFalse.UseVisualStyleBackColor = True
        '
        'rdoBitTrue
        '
        Me.rdoBitTrue.AutoSize = True
        Me.rdoBitTrue.Checked = True
        Me.rdoBitTrue.Location = New System.Drawing.Point(6, 18)
        Me.rdoBitTrue.Name = "rdoBitTrue"
        Me.rdoBitTrue.Size = New System.Drawing.Size(53, 16)
        Me.rdoBitTrue.TabIndex = 0
        Me.rdoBitTrue.TabStop = True
        Me.rdoBitTrue.Text = "TRUE"
        Me.rdoBitTrue.UseVisualStyleBackColor = True
        '
        'Label22
        '
        Me.Label22.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(753, 15)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(65, 12)
        Me.Label22.TabIndex = 4
        Me.Label22.Text = "特別型指定"
        '
        'txtUserType
        '
        Me.txtUserType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUserType.Location = New System.Drawing.Point(824, 12)
        Me.txtUserType.Name = "txtUserType"
        Me.txtUserType.ReadOnly = True
        Me.txtUserType.Size = New System.Drawing.Size(106, 19)
        Me.txtUserType.TabIndex = 5
        Me.txtUserType.TabStop = False
        '
        'grpTime
        '
        Me.grpTime.Controls.Add(Me.rdoTimeNull)
        Me.grpTime.Controls.Add(Me.txtTimeAgreement)
        Me.grpTime.Controls.Add(Me.txtTimeUpper)
        Me.grpTime.Controls.Add(Me.txtTimeRangeUpper)
        Me.grpTime.Controls.Add(Me.txtTimeRangeLower)
        Me.grpTime.Controls.Add(Me.txtTimeLower)
        Me.grpTime.Controls.Add(Me.Label27)
        Me.grpTime.Controls.Add(Me.Label28)
        Me.grpTime.Controls.Add(Me.Label29)
        Me.grpTime.Controls.Add(Me.Label30)
        Me.grpTime.Controls.Add(Me.rdoTimeUpper)
        Me.grpTime.Controls.Add(Me.rdoTimeAgreement)
        Me.grpTime.Controls.Add(Me.rdoTimeRange)
        Me.grpTime.Controls.Add(Me.rdoTimeLower)
        Me.grpTime.Location = New System.Drawing.Point(698, 38)
        Me.grpTime.Name = "grpTime"
        Me.grpTime.Size = New System.Drawing.Size(232, 244)
        Me.grpTime.TabIndex = 8
        Me.grpTime.TabStop = False
        Me.grpTime.Text = "時刻型条件"
        '
        'txtTimeAgreement
        '
        Me.txtTimeAgreement.Location = New System.Drawing.Point(97, 92)
        Me.txtTimeAgreement.Mask = "00:00:00"
        Me.txtTimeAgreement.Name = "txtTimeAgreement"
        Me.txtTimeAgreement.Size = New System.Drawing.Size(50, 19)
        Me.txtTimeAgreement.TabIndex = 12
        Me.txtTimeAgreement.ValidatingType = GetType(Date)
        '
        'txtTimeUpper
        '
        Me.txtTimeUpper.Location = New System.Drawing.Point(97, 67)
        Me.txtTimeUpper.Mask = "00:00:00"
        Me.txtTimeUpper.Name = "txtTimeUpper"
        Me.txtTimeUpper.Size = New System.Drawing.Size(50, 19)
        Me.txtTimeUpper.TabIndex = 9
        Me.txtTimeUpper.ValidatingType = GetType(Date)
        '
        'txtTimeRangeUpper
        '
        Me.txtTimeRangeUpper.Location = New System.Drawing.Point(176, 17)
        Me.txtTimeRangeUpper.Mask = "00:00:00"
        Me.txtTimeRangeUpper.Name = "txtTimeRangeUpper"
        Me.txtTimeRangeUpper.Size = New System.Drawing.Size(50, 19)
        Me.txtTimeRangeUpper.TabIndex = 3
        Me.txtTimeRangeUpper.ValidatingType = GetType(Date)
        '
        'txtTimeRangeLower
        '
        Me.txtTimeRangeLower.Location = New System.Drawing.Point(97, 17)
        Me.txtTimeRangeLower.Mask = "00:00:00"
        Me.txtTimeRangeLower.Name = "txtTimeRangeLower"
        Me.txtTimeRangeLower.Size = New System.Drawing.Size(50, 19)
        Me.txtTimeRangeLower.TabIndex = 1
        Me.txtTimeRangeLower.ValidatingType = GetType(Date)
        '
        'txtTimeLower
        '
        Me.txtTimeLower.Location = New System.Drawing.Point(97, 43)
        Me.txtTimeLower.Mask = "00:00:00"
        Me.txtTimeLower.Name = "txtTimeLower"
        Me.txtTimeLower.Size = New System.Drawing.Size(50, 19)
        Me.txtTimeLower.TabIndex = 6
        Me.txtTimeLower.ValidatingType = GetType(Date)
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(74, 95)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(17, 12)
        Me.Label27.TabIndex = 11
        Me.Label27.Text = "＝"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(74, 70)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(17, 12)
        Me.Label28.TabIndex = 8
        Me.Label28.Text = "≦"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(74, 46)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(17, 12)
        Me.Label29.TabIndex = 5
        Me.Label29.Text = "≧"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(153, 20)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(17, 12)
        Me.Label30.TabIndex = 2
        Me.Label30.Text = "～"
        '
        'rdoTimeUpper
        '
        Me.rdoTimeUpper.AutoSize = True
        Me.rdoTimeUpper.Location = New System.Drawing.Point(6, 68)
        Me.rdoTimeUpper.Name = "rdoTimeUpper"
        Me.rdoTimeUpper.Size = New System.Drawing.Size(55, 16)
        Me.rdoTimeUpper.TabIndex = 7
        Me.rdoTimeUpper.Text = "以　下"
        Me.rdoTimeUpper.UseVisualStyleBackColor = True
        '
        'rdoTimeAgreement
        '
        Me.rdoTimeAgreement.AutoSize = True
        Me.rdoTimeAgreement.Location = New System.Drawing.Point(6, 93)
        Me.rdoTimeAgreement.Name = "rdoTimeAgreement"
        Me.rdoTimeAgreement.Size = New System.Drawing.Size(55, 16)
        Me.rdoTimeAgreement.TabIndex = 10
        Me.rdoTimeAgreement.Text = "一　致"
        Me.rdoTimeAgreement.UseVisualStyleBackColor = True
        '
        'rdoTimeRange
        '
        Me.rdoTimeRange.AutoSize = True
        Me.rdoTimeRange.Checked = True
        Me.rdoTimeRange.Location = New System.Drawing.Point(6, 18)
        Me.rdoTimeRange.Name = "rdoTimeRange"
        Me.rdoTimeRange.Size = New System.Drawing.Size(55, 16)
        Me.rdoTimeRange.TabIndex = 0
        Me.rdoTimeRange.TabStop = True
        Me.rdoTimeRange.Text = "範　囲"
        Me.rdoTimeRange.UseVisualStyleBackColor = True
        '
        'rdoTimeLower
        '
        Me.rdoTimeLower.AutoSize = True
        Me.rdoTimeLower.Location = New System.Drawing.Point(6, 43)
        Me.rdoTimeLower.Name = "rdoTimeLower"
        Me.rdoTimeLower.Size = New System.Drawing.Size(55, 16)
        Me.rdoTimeLower.TabIndex = 4
        Me.rdoTimeLower.Text = "以　上"
        Me.rdoTimeLower.UseVisualStyleBackColor = True
        '
        'rdoTimeNull
        '
        Me.rdoTimeNull.AutoSize = True
        Me.rdoTimeNull.Location = New System.Drawing.Point(6, 115)
        Me.rdoTimeNull.Name = "rdoTimeNull"
        Me.rdoTimeNull.Size = New System.Drawing.Size(51, 16)
        Me.rdoTimeNull.TabIndex = 28
        Me.rdoTimeNull.TabStop = True
        Me.rdoTimeNull.Text = "NULL"
        Me.rdoTimeNull.UseVisualStyleBackColor = True
        '
        'frmCondition
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(942, 573)
        Me.Controls.Add(Me.grpTime)
        Me.Controls.Add(Me.txtUserType)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.grpBit)
        Me.Controls.Add(Me.grpText)
        Me.Controls.Add(Me.grpDate)
        Me.Controls.Add(Me.grpNumeric)
        Me.Controls.Add(Me.txtType)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbColumn)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(950, 550)
        Me.Name = "frmCondition"
        Me.Text = "検索条件設定"
        Me.grpNumeric.ResumeLayout(False)
        Me.grpNumeric.PerformLayout()
        CType(Me.numOver, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numUnder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numDisagreement, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numAgreement, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numUpper, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numLower, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numRangeUpper, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numRangeLower, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpDate.ResumeLayout(False)
        Me.grpDate.PerformLayout()
        CType(Me.numDateUpper, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numDateLower, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpText.ResumeLayout(False)
        Me.grpText.PerformLayout()
        Me.grpBit.ResumeLayout(False)
        Me.grpBit.PerformLayout()
        Me.grpTime.ResumeLayout(False)
        Me.grpTime.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
