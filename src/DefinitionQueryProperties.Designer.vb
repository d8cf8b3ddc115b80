<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DefinitionQueryProperties
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents Label40 As System.Windows.Forms.Label
	Public WithEvents Label39 As System.Windows.Forms.Label
	Public WithEvents Label38 As System.Windows.Forms.Label
	Public WithEvents Label37 As System.Windows.Forms.Label
	Public WithEvents Label36 As System.Windows.Forms.Label
	Public WithEvents Label35 As System.Windows.Forms.Label
	Public WithEvents Label33 As System.Windows.Forms.Label
	Public WithEvents Label32 As System.Windows.Forms.Label
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label29 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label1_1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.Label40 = New System.Windows.Forms.Label
		Me.Label39 = New System.Windows.Forms.Label
		Me.Label38 = New System.Windows.Forms.Label
		Me.Label37 = New System.Windows.Forms.Label
		Me.Label36 = New System.Windows.Forms.Label
		Me.Label35 = New System.Windows.Forms.Label
		Me.Label33 = New System.Windows.Forms.Label
		Me.Label32 = New System.Windows.Forms.Label
		Me.Label7 = New System.Windows.Forms.Label
		Me.Label5 = New System.Windows.Forms.Label
		Me.Label29 = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.Label1_1 = New System.Windows.Forms.Label
		Me.cmbDefinitionQueryLayer = New System.Windows.Forms.ComboBox
		Me.Label1_2 = New System.Windows.Forms.Label
		Me.cmbOperator1 = New System.Windows.Forms.ComboBox
		Me.cmbField1 = New System.Windows.Forms.ComboBox
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label6 = New System.Windows.Forms.Label
		Me.Label8 = New System.Windows.Forms.Label
		Me.cmbIndexField1 = New System.Windows.Forms.ComboBox
		Me.Label9 = New System.Windows.Forms.Label
		Me.cmbAndOr = New System.Windows.Forms.ComboBox
		Me.Label10 = New System.Windows.Forms.Label
		Me.cmbIndexField2 = New System.Windows.Forms.ComboBox
		Me.Label11 = New System.Windows.Forms.Label
		Me.Label12 = New System.Windows.Forms.Label
		Me.cmbField2 = New System.Windows.Forms.ComboBox
		Me.cmbOperator2 = New System.Windows.Forms.ComboBox
		Me.Label13 = New System.Windows.Forms.Label
		Me.Label14 = New System.Windows.Forms.Label
		Me.fraBefore = New System.Windows.Forms.GroupBox
		Me.Label15 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.chkRefreshAdvancedLegendLabel = New System.Windows.Forms.CheckBox
		Me.chkApplyToAllLayersWithSameName = New System.Windows.Forms.CheckBox
		Me.Label16 = New System.Windows.Forms.Label
		Me.txtAdditionalQuery = New System.Windows.Forms.TextBox
		Me.cmdDefinitionQuery = New System.Windows.Forms.Button
		Me.Label17 = New System.Windows.Forms.Label
		Me.fraBefore.SuspendLayout()
		Me.SuspendLayout()
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.Color.Transparent
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(472, 483)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(81, 25)
		Me.cmdOK.TabIndex = 1
		Me.cmdOK.Text = "OK"
		Me.cmdOK.UseVisualStyleBackColor = False
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.Color.Transparent
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(385, 483)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(81, 25)
		Me.cmdCancel.TabIndex = 0
		Me.cmdCancel.Text = "Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		'
		'Label40
		'
		Me.Label40.BackColor = System.Drawing.SystemColors.Control
		Me.Label40.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label40.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label40.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label40.Location = New System.Drawing.Point(-4664, 57)
		Me.Label40.Name = "Label40"
		Me.Label40.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label40.Size = New System.Drawing.Size(33, 17)
		Me.Label40.TabIndex = 14
		Me.Label40.Text = "pts"
		Me.Label40.Visible = False
		'
		'Label39
		'
		Me.Label39.BackColor = System.Drawing.SystemColors.Control
		Me.Label39.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label39.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label39.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label39.Location = New System.Drawing.Point(-4984, 40)
		Me.Label39.Name = "Label39"
		Me.Label39.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label39.Size = New System.Drawing.Size(73, 17)
		Me.Label39.TabIndex = 13
		Me.Label39.Text = "Column font:"
		Me.Label39.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label38
		'
		Me.Label38.BackColor = System.Drawing.SystemColors.Control
		Me.Label38.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label38.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label38.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label38.Location = New System.Drawing.Point(-4936, 72)
		Me.Label38.Name = "Label38"
		Me.Label38.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label38.Size = New System.Drawing.Size(97, 17)
		Me.Label38.TabIndex = 12
		Me.Label38.Text = "Background:"
		'
		'Label37
		'
		Me.Label37.BackColor = System.Drawing.SystemColors.Control
		Me.Label37.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label37.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label37.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label37.Location = New System.Drawing.Point(-4760, 72)
		Me.Label37.Name = "Label37"
		Me.Label37.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label37.Size = New System.Drawing.Size(129, 17)
		Me.Label37.TabIndex = 11
		Me.Label37.Text = "Alternate Background:"
		'
		'Label36
		'
		Me.Label36.BackColor = System.Drawing.SystemColors.Control
		Me.Label36.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label36.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label36.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label36.Location = New System.Drawing.Point(-4984, 40)
		Me.Label36.Name = "Label36"
		Me.Label36.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label36.Size = New System.Drawing.Size(89, 17)
		Me.Label36.TabIndex = 10
		Me.Label36.Text = "Column Width:"
		'
		'Label35
		'
		Me.Label35.BackColor = System.Drawing.SystemColors.Control
		Me.Label35.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label35.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label35.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label35.Location = New System.Drawing.Point(-4984, 64)
		Me.Label35.Name = "Label35"
		Me.Label35.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label35.Size = New System.Drawing.Size(65, 17)
		Me.Label35.TabIndex = 9
		Me.Label35.Text = "Margins:"
		'
		'Label33
		'
		Me.Label33.BackColor = System.Drawing.SystemColors.Control
		Me.Label33.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label33.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label33.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label33.Location = New System.Drawing.Point(-4944, 104)
		Me.Label33.Name = "Label33"
		Me.Label33.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label33.Size = New System.Drawing.Size(49, 17)
		Me.Label33.TabIndex = 8
		Me.Label33.Text = "Bottom:"
		'
		'Label32
		'
		Me.Label32.BackColor = System.Drawing.SystemColors.Control
		Me.Label32.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label32.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label32.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label32.Location = New System.Drawing.Point(-4944, 80)
		Me.Label32.Name = "Label32"
		Me.Label32.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label32.Size = New System.Drawing.Size(49, 17)
		Me.Label32.TabIndex = 7
		Me.Label32.Text = "Top:"
		'
		'Label7
		'
		Me.Label7.BackColor = System.Drawing.SystemColors.Control
		Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label7.Location = New System.Drawing.Point(-4944, 128)
		Me.Label7.Name = "Label7"
		Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label7.Size = New System.Drawing.Size(49, 17)
		Me.Label7.TabIndex = 6
		Me.Label7.Text = "Left:"
		'
		'Label5
		'
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(-4944, 152)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(49, 17)
		Me.Label5.TabIndex = 5
		Me.Label5.Text = "Right:"
		'
		'Label29
		'
		Me.Label29.BackColor = System.Drawing.SystemColors.Control
		Me.Label29.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label29.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label29.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label29.Location = New System.Drawing.Point(-4944, 56)
		Me.Label29.Name = "Label29"
		Me.Label29.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label29.Size = New System.Drawing.Size(121, 17)
		Me.Label29.TabIndex = 4
		Me.Label29.Text = "Font:"
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(-4808, 56)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(49, 17)
		Me.Label4.TabIndex = 3
		Me.Label4.Text = "Spacing:"
		'
		'Label1_1
		'
		Me.Label1_1.BackColor = System.Drawing.Color.Transparent
		Me.Label1_1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1_1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1_1.Location = New System.Drawing.Point(12, 36)
		Me.Label1_1.Name = "Label1_1"
		Me.Label1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1_1.Size = New System.Drawing.Size(59, 22)
		Me.Label1_1.TabIndex = 16
		Me.Label1_1.Text = "Layer:"
		Me.Label1_1.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'cmbDefinitionQueryLayer
		'
		Me.cmbDefinitionQueryLayer.BackColor = System.Drawing.SystemColors.Window
		Me.cmbDefinitionQueryLayer.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbDefinitionQueryLayer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbDefinitionQueryLayer.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmbDefinitionQueryLayer.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbDefinitionQueryLayer.Location = New System.Drawing.Point(77, 36)
		Me.cmbDefinitionQueryLayer.Name = "cmbDefinitionQueryLayer"
		Me.cmbDefinitionQueryLayer.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbDefinitionQueryLayer.Size = New System.Drawing.Size(476, 22)
		Me.cmbDefinitionQueryLayer.TabIndex = 17
		'
		'Label1_2
		'
		Me.Label1_2.BackColor = System.Drawing.Color.Transparent
		Me.Label1_2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1_2.Location = New System.Drawing.Point(10, 10)
		Me.Label1_2.Name = "Label1_2"
		Me.Label1_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1_2.Size = New System.Drawing.Size(543, 23)
		Me.Label1_2.TabIndex = 18
		Me.Label1_2.Text = "Select the layer for which the definition query will change as the series moves f" & _
		"rom page to page."
		'
		'cmbOperator1
		'
		Me.cmbOperator1.BackColor = System.Drawing.SystemColors.Window
		Me.cmbOperator1.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbOperator1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbOperator1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmbOperator1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbOperator1.Location = New System.Drawing.Point(256, 112)
		Me.cmbOperator1.Name = "cmbOperator1"
		Me.cmbOperator1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbOperator1.Size = New System.Drawing.Size(118, 22)
		Me.cmbOperator1.TabIndex = 50
		'
		'cmbField1
		'
		Me.cmbField1.BackColor = System.Drawing.SystemColors.Window
		Me.cmbField1.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbField1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbField1.DropDownWidth = 300
		Me.cmbField1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmbField1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbField1.Location = New System.Drawing.Point(77, 112)
		Me.cmbField1.Name = "cmbField1"
		Me.cmbField1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbField1.Size = New System.Drawing.Size(173, 22)
		Me.cmbField1.TabIndex = 52
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.Color.Transparent
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(10, 76)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(620, 26)
		Me.Label2.TabIndex = 53
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.Color.Transparent
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(10, 67)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(543, 22)
		Me.Label3.TabIndex = 54
		Me.Label3.Text = "Create a definition query where:"
		'
		'Label6
		'
		Me.Label6.BackColor = System.Drawing.Color.Transparent
		Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(80, 92)
		Me.Label6.Name = "Label6"
		Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label6.Size = New System.Drawing.Size(59, 17)
		Me.Label6.TabIndex = 55
		Me.Label6.Text = "Field"
		'
		'Label8
		'
		Me.Label8.BackColor = System.Drawing.Color.Transparent
		Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label8.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label8.Location = New System.Drawing.Point(258, 92)
		Me.Label8.Name = "Label8"
		Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label8.Size = New System.Drawing.Size(59, 17)
		Me.Label8.TabIndex = 56
		Me.Label8.Text = "Is"
		'
		'cmbIndexField1
		'
		Me.cmbIndexField1.BackColor = System.Drawing.SystemColors.Window
		Me.cmbIndexField1.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbIndexField1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbIndexField1.DropDownWidth = 300
		Me.cmbIndexField1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmbIndexField1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbIndexField1.Location = New System.Drawing.Point(380, 112)
		Me.cmbIndexField1.Name = "cmbIndexField1"
		Me.cmbIndexField1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbIndexField1.Size = New System.Drawing.Size(173, 22)
		Me.cmbIndexField1.TabIndex = 57
		'
		'Label9
		'
		Me.Label9.BackColor = System.Drawing.Color.Transparent
		Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label9.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label9.Location = New System.Drawing.Point(381, 92)
		Me.Label9.Name = "Label9"
		Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label9.Size = New System.Drawing.Size(161, 17)
		Me.Label9.TabIndex = 58
		Me.Label9.Text = "Field in Index (Grid) Layer"
		'
		'cmbAndOr
		'
		Me.cmbAndOr.BackColor = System.Drawing.SystemColors.Window
		Me.cmbAndOr.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbAndOr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbAndOr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmbAndOr.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbAndOr.Location = New System.Drawing.Point(256, 194)
		Me.cmbAndOr.Name = "cmbAndOr"
		Me.cmbAndOr.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbAndOr.Size = New System.Drawing.Size(118, 22)
		Me.cmbAndOr.TabIndex = 59
		'
		'Label10
		'
		Me.Label10.BackColor = System.Drawing.Color.Transparent
		Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label10.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label10.Location = New System.Drawing.Point(381, 224)
		Me.Label10.Name = "Label10"
		Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label10.Size = New System.Drawing.Size(161, 17)
		Me.Label10.TabIndex = 65
		Me.Label10.Text = "Field in Index (Grid) Layer"
		'
		'cmbIndexField2
		'
		Me.cmbIndexField2.BackColor = System.Drawing.SystemColors.Window
		Me.cmbIndexField2.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbIndexField2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbIndexField2.DropDownWidth = 300
		Me.cmbIndexField2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmbIndexField2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbIndexField2.Location = New System.Drawing.Point(380, 244)
		Me.cmbIndexField2.Name = "cmbIndexField2"
		Me.cmbIndexField2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbIndexField2.Size = New System.Drawing.Size(173, 22)
		Me.cmbIndexField2.TabIndex = 64
		'
		'Label11
		'
		Me.Label11.BackColor = System.Drawing.Color.Transparent
		Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label11.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label11.Location = New System.Drawing.Point(258, 224)
		Me.Label11.Name = "Label11"
		Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label11.Size = New System.Drawing.Size(59, 17)
		Me.Label11.TabIndex = 63
		Me.Label11.Text = "Is"
		'
		'Label12
		'
		Me.Label12.BackColor = System.Drawing.Color.Transparent
		Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label12.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label12.Location = New System.Drawing.Point(80, 224)
		Me.Label12.Name = "Label12"
		Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label12.Size = New System.Drawing.Size(59, 17)
		Me.Label12.TabIndex = 62
		Me.Label12.Text = "Field"
		'
		'cmbField2
		'
		Me.cmbField2.BackColor = System.Drawing.SystemColors.Window
		Me.cmbField2.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbField2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbField2.DropDownWidth = 300
		Me.cmbField2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmbField2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbField2.Location = New System.Drawing.Point(77, 244)
		Me.cmbField2.Name = "cmbField2"
		Me.cmbField2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbField2.Size = New System.Drawing.Size(173, 22)
		Me.cmbField2.TabIndex = 61
		'
		'cmbOperator2
		'
		Me.cmbOperator2.BackColor = System.Drawing.SystemColors.Window
		Me.cmbOperator2.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbOperator2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbOperator2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmbOperator2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbOperator2.Location = New System.Drawing.Point(256, 244)
		Me.cmbOperator2.Name = "cmbOperator2"
		Me.cmbOperator2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbOperator2.Size = New System.Drawing.Size(118, 22)
		Me.cmbOperator2.TabIndex = 60
		'
		'Label13
		'
		Me.Label13.BackColor = System.Drawing.Color.Transparent
		Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label13.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label13.Location = New System.Drawing.Point(258, 174)
		Me.Label13.Name = "Label13"
		Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label13.Size = New System.Drawing.Size(59, 17)
		Me.Label13.TabIndex = 66
		Me.Label13.Text = "And/Or"
		'
		'Label14
		'
		Me.Label14.BackColor = System.Drawing.Color.Transparent
		Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label14.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label14.Location = New System.Drawing.Point(10, 150)
		Me.Label14.Name = "Label14"
		Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label14.Size = New System.Drawing.Size(543, 24)
		Me.Label14.TabIndex = 67
		Me.Label14.Text = "Add a second statement to the query (optional):"
		'
		'fraBefore
		'
		Me.fraBefore.BackColor = System.Drawing.Color.Transparent
		Me.fraBefore.Controls.Add(Me.Label15)
		Me.fraBefore.Controls.Add(Me.Label1)
		Me.fraBefore.Controls.Add(Me.chkRefreshAdvancedLegendLabel)
		Me.fraBefore.Controls.Add(Me.chkApplyToAllLayersWithSameName)
		Me.fraBefore.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraBefore.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraBefore.Location = New System.Drawing.Point(15, 356)
		Me.fraBefore.Name = "fraBefore"
		Me.fraBefore.Padding = New System.Windows.Forms.Padding(0)
		Me.fraBefore.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraBefore.Size = New System.Drawing.Size(538, 121)
		Me.fraBefore.TabIndex = 85
		Me.fraBefore.TabStop = False
		Me.fraBefore.Text = "Options"
		'
		'Label15
		'
		Me.Label15.BackColor = System.Drawing.Color.Transparent
		Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label15.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label15.Location = New System.Drawing.Point(31, 93)
		Me.Label15.Name = "Label15"
		Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label15.Size = New System.Drawing.Size(496, 20)
		Me.Label15.TabIndex = 52
		Me.Label15.Text = "This option requires a Pro license"
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.Color.Transparent
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(31, 45)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(496, 21)
		Me.Label1.TabIndex = 51
		Me.Label1.Text = "If this option is not checked, only first matching layer is updated"
		'
		'chkRefreshAdvancedLegendLabel
		'
		Me.chkRefreshAdvancedLegendLabel.BackColor = System.Drawing.Color.Transparent
		Me.chkRefreshAdvancedLegendLabel.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkRefreshAdvancedLegendLabel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkRefreshAdvancedLegendLabel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkRefreshAdvancedLegendLabel.Location = New System.Drawing.Point(16, 69)
		Me.chkRefreshAdvancedLegendLabel.Name = "chkRefreshAdvancedLegendLabel"
		Me.chkRefreshAdvancedLegendLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkRefreshAdvancedLegendLabel.Size = New System.Drawing.Size(402, 21)
		Me.chkRefreshAdvancedLegendLabel.TabIndex = 50
		Me.chkRefreshAdvancedLegendLabel.Text = "If layer is using Advanced Legend Labels, update legend labels"
		Me.chkRefreshAdvancedLegendLabel.UseVisualStyleBackColor = False
		'
		'chkApplyToAllLayersWithSameName
		'
		Me.chkApplyToAllLayersWithSameName.BackColor = System.Drawing.Color.Transparent
		Me.chkApplyToAllLayersWithSameName.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkApplyToAllLayersWithSameName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkApplyToAllLayersWithSameName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkApplyToAllLayersWithSameName.Location = New System.Drawing.Point(16, 24)
		Me.chkApplyToAllLayersWithSameName.Name = "chkApplyToAllLayersWithSameName"
		Me.chkApplyToAllLayersWithSameName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkApplyToAllLayersWithSameName.Size = New System.Drawing.Size(450, 18)
		Me.chkApplyToAllLayersWithSameName.TabIndex = 49
		Me.chkApplyToAllLayersWithSameName.Text = "Apply definition query to all layers with matching name"
		Me.chkApplyToAllLayersWithSameName.UseVisualStyleBackColor = False
		'
		'Label16
		'
		Me.Label16.BackColor = System.Drawing.Color.Transparent
		Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label16.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label16.Location = New System.Drawing.Point(10, 282)
		Me.Label16.Name = "Label16"
		Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label16.Size = New System.Drawing.Size(543, 23)
		Me.Label16.TabIndex = 86
		Me.Label16.Text = "Add any additional query statements not related to map series (optional):" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
		'
		'txtAdditionalQuery
		'
		Me.txtAdditionalQuery.AcceptsReturn = True
		Me.txtAdditionalQuery.BackColor = System.Drawing.SystemColors.Window
		Me.txtAdditionalQuery.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtAdditionalQuery.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtAdditionalQuery.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtAdditionalQuery.Location = New System.Drawing.Point(15, 309)
		Me.txtAdditionalQuery.MaxLength = 0
		Me.txtAdditionalQuery.Name = "txtAdditionalQuery"
		Me.txtAdditionalQuery.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtAdditionalQuery.Size = New System.Drawing.Size(418, 20)
		Me.txtAdditionalQuery.TabIndex = 87
		'
		'cmdDefinitionQuery
		'
		Me.cmdDefinitionQuery.BackColor = System.Drawing.Color.Transparent
		Me.cmdDefinitionQuery.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDefinitionQuery.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDefinitionQuery.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDefinitionQuery.Location = New System.Drawing.Point(440, 308)
		Me.cmdDefinitionQuery.Name = "cmdDefinitionQuery"
		Me.cmdDefinitionQuery.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDefinitionQuery.Size = New System.Drawing.Size(113, 25)
		Me.cmdDefinitionQuery.TabIndex = 88
		Me.cmdDefinitionQuery.Text = "Query Builder..."
		Me.cmdDefinitionQuery.UseVisualStyleBackColor = False
		'
		'Label17
		'
		Me.Label17.BackColor = System.Drawing.Color.Transparent
		Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label17.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label17.Location = New System.Drawing.Point(15, 332)
		Me.Label17.Name = "Label17"
		Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label17.Size = New System.Drawing.Size(543, 23)
		Me.Label17.TabIndex = 89
		Me.Label17.Text = "Additional statement will be added to query as ""AND ( ... )""." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
		'
		'DefinitionQueryProperties
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(570, 519)
		Me.Controls.Add(Me.Label17)
		Me.Controls.Add(Me.cmdDefinitionQuery)
		Me.Controls.Add(Me.txtAdditionalQuery)
		Me.Controls.Add(Me.Label16)
		Me.Controls.Add(Me.fraBefore)
		Me.Controls.Add(Me.Label14)
		Me.Controls.Add(Me.Label13)
		Me.Controls.Add(Me.Label10)
		Me.Controls.Add(Me.cmbIndexField2)
		Me.Controls.Add(Me.Label11)
		Me.Controls.Add(Me.Label12)
		Me.Controls.Add(Me.cmbField2)
		Me.Controls.Add(Me.cmbOperator2)
		Me.Controls.Add(Me.cmbAndOr)
		Me.Controls.Add(Me.Label9)
		Me.Controls.Add(Me.cmbIndexField1)
		Me.Controls.Add(Me.Label8)
		Me.Controls.Add(Me.Label6)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.cmbField1)
		Me.Controls.Add(Me.cmbOperator1)
		Me.Controls.Add(Me.Label1_2)
		Me.Controls.Add(Me.cmbDefinitionQueryLayer)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.Label1_1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "DefinitionQueryProperties"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Layer Definition Query"
		Me.fraBefore.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

    End Sub
#End Region
	Public WithEvents cmbDefinitionQueryLayer As System.Windows.Forms.ComboBox
	Public WithEvents Label1_2 As System.Windows.Forms.Label
	Public WithEvents cmbOperator1 As System.Windows.Forms.ComboBox
	Public WithEvents cmbField1 As System.Windows.Forms.ComboBox
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents cmbIndexField1 As System.Windows.Forms.ComboBox
	Public WithEvents Label9 As System.Windows.Forms.Label
	Public WithEvents cmbAndOr As System.Windows.Forms.ComboBox
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents cmbIndexField2 As System.Windows.Forms.ComboBox
	Public WithEvents Label11 As System.Windows.Forms.Label
	Public WithEvents Label12 As System.Windows.Forms.Label
	Public WithEvents cmbField2 As System.Windows.Forms.ComboBox
	Public WithEvents cmbOperator2 As System.Windows.Forms.ComboBox
	Public WithEvents Label13 As System.Windows.Forms.Label
	Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents fraBefore As System.Windows.Forms.GroupBox
    Public WithEvents Label15 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents chkRefreshAdvancedLegendLabel As System.Windows.Forms.CheckBox
    Public WithEvents chkApplyToAllLayersWithSameName As System.Windows.Forms.CheckBox
    Public WithEvents Label16 As System.Windows.Forms.Label
    Public WithEvents txtAdditionalQuery As System.Windows.Forms.TextBox
    Public WithEvents cmdDefinitionQuery As System.Windows.Forms.Button
    Public WithEvents Label17 As System.Windows.Forms.Label
End Class
