Partial Class MapSeriesPropertyPage
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MapSeriesPropertyPage))
        Me.Image2 = New System.Windows.Forms.PictureBox
        Me.lblTitle2 = New System.Windows.Forms.Label
        Me.lblTitle = New System.Windows.Forms.Label
        Me.sstabSeriesProperties = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Label1_2 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.lblMapSheet_3 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.chkRotatePages = New System.Windows.Forms.CheckBox
        Me.chkSortIndex = New System.Windows.Forms.CheckBox
        Me.chkReverseSort = New System.Windows.Forms.CheckBox
        Me.cmbIndexLayer = New System.Windows.Forms.ComboBox
        Me.cmbIndexField = New System.Windows.Forms.ComboBox
        Me.chkPageName = New System.Windows.Forms.CheckBox
        Me.cmbPageNameField = New System.Windows.Forms.ComboBox
        Me.cmbRotateField = New System.Windows.Forms.ComboBox
        Me.chkReferenceGrid = New System.Windows.Forms.CheckBox
        Me.cmbGridField = New System.Windows.Forms.ComboBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label37 = New System.Windows.Forms.Label
        Me.txtMaximumScale = New System.Windows.Forms.TextBox
        Me.Label36 = New System.Windows.Forms.Label
        Me.txtMinimumScale = New System.Windows.Forms.TextBox
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.txtRounding = New System.Windows.Forms.TextBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.chkReferenceScale = New System.Windows.Forms.CheckBox
        Me.cmbReferenceScaleField = New System.Windows.Forms.ComboBox
        Me.optExtentAutomatic = New System.Windows.Forms.RadioButton
        Me.OptExtentFixed = New System.Windows.Forms.RadioButton
        Me.optExtentField = New System.Windows.Forms.RadioButton
        Me.txtFixedScale = New System.Windows.Forms.TextBox
        Me.cmbMarginType = New System.Windows.Forms.ComboBox
        Me.txtMarginDistance = New System.Windows.Forms.TextBox
        Me.cmbScaleField = New System.Windows.Forms.ComboBox
        Me.Label4_3 = New System.Windows.Forms.Label
        Me.Label4_2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.txtCoordinateSystemExtension = New System.Windows.Forms.TextBox
        Me.txtCoordinateSystemPath = New System.Windows.Forms.TextBox
        Me.chkCoordinateSystemAddExtension = New System.Windows.Forms.CheckBox
        Me.chkCoordinateSystemAddPath = New System.Windows.Forms.CheckBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.cmbCoordinateSystemField = New System.Windows.Forms.ComboBox
        Me.chkCoordianteSystem = New System.Windows.Forms.CheckBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.txtNeighborSearchExpansion = New System.Windows.Forms.TextBox
        Me.chkExpandNeighborSearch = New System.Windows.Forms.CheckBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtAdjacentRotationBottom = New System.Windows.Forms.NumericUpDown
        Me.txtAdjacentRotationRight = New System.Windows.Forms.NumericUpDown
        Me.txtAdjacentRotationLeft = New System.Windows.Forms.NumericUpDown
        Me.txtAdjacentRotationTop = New System.Windows.Forms.NumericUpDown
        Me.chkUniformAdjacentSymbol = New System.Windows.Forms.CheckBox
        Me.Frame2 = New System.Windows.Forms.Panel
        Me.optAdjacentSymbolRight = New System.Windows.Forms.RadioButton
        Me.optAdjacentSymbolLeft = New System.Windows.Forms.RadioButton
        Me.optAdjacentSymbolBottom = New System.Windows.Forms.RadioButton
        Me.optAdjacentSymbolTop = New System.Windows.Forms.RadioButton
        Me.txtAdjacentDistanceRight = New System.Windows.Forms.TextBox
        Me.txtAdjacentDistanceLeft = New System.Windows.Forms.TextBox
        Me.txtAdjacentDistanceBottom = New System.Windows.Forms.TextBox
        Me.chkRotateAdjacentCorners = New System.Windows.Forms.CheckBox
        Me.ChkLabelRight = New System.Windows.Forms.CheckBox
        Me.ChkLabelLeft = New System.Windows.Forms.CheckBox
        Me.chkLabelBottom = New System.Windows.Forms.CheckBox
        Me.chkLabelTop = New System.Windows.Forms.CheckBox
        Me.chkAdjacentAutomaticRotation = New System.Windows.Forms.CheckBox
        Me.txtAdjacentText = New System.Windows.Forms.TextBox
        Me.txtAdjacentDistanceTop = New System.Windows.Forms.TextBox
        Me.cmdAdjacentText = New System.Windows.Forms.Button
        Me.chkListAllAdjacent = New System.Windows.Forms.CheckBox
        Me.picAdjacentSymbol = New System.Windows.Forms.PictureBox
        Me.cmdLabelProps = New System.Windows.Forms.Button
        Me.chkLabelAdjacent = New System.Windows.Forms.CheckBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.TabPage7 = New System.Windows.Forms.TabPage
        Me.lblDefinitionQueryDescription = New System.Windows.Forms.Label
        Me.cmdDefinitionQueryAdd = New System.Windows.Forms.Button
        Me.cmdDefinitionQueryEdit = New System.Windows.Forms.Button
        Me.cmdDefinitionQueryDelete = New System.Windows.Forms.Button
        Me.tvwDefinitionQueryLayers = New System.Windows.Forms.TreeView
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.txtMaskExpansion = New System.Windows.Forms.TextBox
        Me.chkExpandMask = New System.Windows.Forms.CheckBox
        Me.Frame4 = New System.Windows.Forms.GroupBox
        Me.txtDefaultPage = New System.Windows.Forms.TextBox
        Me.txtStartPage = New System.Windows.Forms.TextBox
        Me.Label1_1 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.chkReverseMask = New System.Windows.Forms.CheckBox
        Me.Frame1 = New System.Windows.Forms.Panel
        Me.optMaskAsLayer = New System.Windows.Forms.RadioButton
        Me.optMaskAsGraphic = New System.Windows.Forms.RadioButton
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.txtMaskTransparency = New System.Windows.Forms.TextBox
        Me.chkMask = New System.Windows.Forms.CheckBox
        Me.cmdSymbolProps = New System.Windows.Forms.Button
        Me.picMaskSymbol = New System.Windows.Forms.PictureBox
        Me.chkClipFrame = New System.Windows.Forms.CheckBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.chkMacroTypeVBA = New System.Windows.Forms.CheckBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.lblSampleMacro = New System.Windows.Forms.Label
        Me.fraBefore = New System.Windows.Forms.GroupBox
        Me.chkRunMacroBefore = New System.Windows.Forms.CheckBox
        Me.txtBeforeMacro = New System.Windows.Forms.TextBox
        Me.txtBeforeModule = New System.Windows.Forms.TextBox
        Me.txtBeforeDocument = New System.Windows.Forms.TextBox
        Me.lblBeforeDocumentOptions = New System.Windows.Forms.Label
        Me.lblBeforeMacro = New System.Windows.Forms.Label
        Me.lblBeforeModule = New System.Windows.Forms.Label
        Me.lblBeforeDocument = New System.Windows.Forms.Label
        Me.Frame3 = New System.Windows.Forms.GroupBox
        Me.chkRunMacroAfter = New System.Windows.Forms.CheckBox
        Me.txtAfterDocument = New System.Windows.Forms.TextBox
        Me.txtAfterModule = New System.Windows.Forms.TextBox
        Me.txtAfterMacro = New System.Windows.Forms.TextBox
        Me.lblAfterDocumentOptions = New System.Windows.Forms.Label
        Me.lblAfterDocument = New System.Windows.Forms.Label
        Me.lblAfterModule = New System.Windows.Forms.Label
        Me.lblAfterMacro = New System.Windows.Forms.Label
        Me.cmdSampleMacro = New System.Windows.Forms.Button
        CType(Me.Image2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sstabSeriesProperties.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.txtAdjacentRotationBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAdjacentRotationRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAdjacentRotationLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAdjacentRotationTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2.SuspendLayout()
        CType(Me.picAdjacentSymbol, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage7.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.picMaskSymbol, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        Me.fraBefore.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Image2
        '
        Me.Image2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image2.Image = CType(resources.GetObject("Image2.Image"), System.Drawing.Image)
        Me.Image2.Location = New System.Drawing.Point(8, 7)
        Me.Image2.Name = "Image2"
        Me.Image2.Size = New System.Drawing.Size(16, 16)
        Me.Image2.TabIndex = 4
        Me.Image2.TabStop = False
        '
        'lblTitle2
        '
        Me.lblTitle2.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTitle2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle2.Location = New System.Drawing.Point(152, 9)
        Me.lblTitle2.Name = "lblTitle2"
        Me.lblTitle2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTitle2.Size = New System.Drawing.Size(273, 25)
        Me.lblTitle2.TabIndex = 6
        Me.lblTitle2.Text = "(some properties override Data Frame properties.)"
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTitle.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Location = New System.Drawing.Point(25, 9)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTitle.Size = New System.Drawing.Size(132, 25)
        Me.lblTitle.TabIndex = 5
        Me.lblTitle.Text = "Map Series Properties"
        '
        'sstabSeriesProperties
        '
        Me.sstabSeriesProperties.Controls.Add(Me.TabPage1)
        Me.sstabSeriesProperties.Controls.Add(Me.TabPage2)
        Me.sstabSeriesProperties.Controls.Add(Me.TabPage6)
        Me.sstabSeriesProperties.Controls.Add(Me.TabPage3)
        Me.sstabSeriesProperties.Controls.Add(Me.TabPage7)
        Me.sstabSeriesProperties.Controls.Add(Me.TabPage4)
        Me.sstabSeriesProperties.Controls.Add(Me.TabPage5)
        Me.sstabSeriesProperties.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sstabSeriesProperties.ItemSize = New System.Drawing.Size(42, 18)
        Me.sstabSeriesProperties.Location = New System.Drawing.Point(8, 37)
        Me.sstabSeriesProperties.Multiline = True
        Me.sstabSeriesProperties.Name = "sstabSeriesProperties"
        Me.sstabSeriesProperties.SelectedIndex = 0
        Me.sstabSeriesProperties.Size = New System.Drawing.Size(433, 517)
        Me.sstabSeriesProperties.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.sstabSeriesProperties.TabIndex = 7
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Label1_2)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.lblMapSheet_3)
        Me.TabPage1.Controls.Add(Me.Label30)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.chkRotatePages)
        Me.TabPage1.Controls.Add(Me.chkSortIndex)
        Me.TabPage1.Controls.Add(Me.chkReverseSort)
        Me.TabPage1.Controls.Add(Me.cmbIndexLayer)
        Me.TabPage1.Controls.Add(Me.cmbIndexField)
        Me.TabPage1.Controls.Add(Me.chkPageName)
        Me.TabPage1.Controls.Add(Me.cmbPageNameField)
        Me.TabPage1.Controls.Add(Me.cmbRotateField)
        Me.TabPage1.Controls.Add(Me.chkReferenceGrid)
        Me.TabPage1.Controls.Add(Me.cmbGridField)
        Me.TabPage1.Location = New System.Drawing.Point(4, 40)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(425, 473)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Series"
        Me.TabPage1.UseVisualStyleBackColor = True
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
        Me.Label1_2.Size = New System.Drawing.Size(395, 49)
        Me.Label1_2.TabIndex = 4
        Me.Label1_2.Text = "The location of each page in the series is determined by a polygon (area) layer i" & _
            "n the Data Frame called the 'Index Layer'.  Each polygon in this layer represent" & _
            "s a page in the series."
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(10, 301)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(401, 14)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Each page can be rotated differently using an angle set in a rotation field."
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(10, 118)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(393, 23)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "To sort the pages, select a sort field and order."
        '
        'lblMapSheet_3
        '
        Me.lblMapSheet_3.BackColor = System.Drawing.Color.Transparent
        Me.lblMapSheet_3.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMapSheet_3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMapSheet_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMapSheet_3.Location = New System.Drawing.Point(10, 61)
        Me.lblMapSheet_3.Name = "lblMapSheet_3"
        Me.lblMapSheet_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMapSheet_3.Size = New System.Drawing.Size(98, 14)
        Me.lblMapSheet_3.TabIndex = 6
        Me.lblMapSheet_3.Text = "Index layer:"
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.Label30.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label30.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label30.Location = New System.Drawing.Point(7, 219)
        Me.Label30.Name = "Label30"
        Me.Label30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label30.Size = New System.Drawing.Size(394, 22)
        Me.Label30.TabIndex = 56
        Me.Label30.Text = "Page names are used in the Table of Contents and for export files."
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(10, 381)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(410, 14)
        Me.Label3.TabIndex = 112
        Me.Label3.Text = "The reference grid (A1, A2, B1, Etc.) around each page can be set using a field."
        '
        'chkRotatePages
        '
        Me.chkRotatePages.BackColor = System.Drawing.Color.Transparent
        Me.chkRotatePages.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRotatePages.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRotatePages.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRotatePages.Location = New System.Drawing.Point(10, 317)
        Me.chkRotatePages.Name = "chkRotatePages"
        Me.chkRotatePages.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRotatePages.Size = New System.Drawing.Size(221, 23)
        Me.chkRotatePages.TabIndex = 8
        Me.chkRotatePages.Text = "Rotate each page using this field:"
        Me.chkRotatePages.UseVisualStyleBackColor = False
        '
        'chkSortIndex
        '
        Me.chkSortIndex.BackColor = System.Drawing.Color.Transparent
        Me.chkSortIndex.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSortIndex.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSortIndex.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSortIndex.Location = New System.Drawing.Point(10, 140)
        Me.chkSortIndex.Name = "chkSortIndex"
        Me.chkSortIndex.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSortIndex.Size = New System.Drawing.Size(201, 17)
        Me.chkSortIndex.TabIndex = 11
        Me.chkSortIndex.Text = "Sort the series using this field:"
        Me.chkSortIndex.UseVisualStyleBackColor = False
        '
        'chkReverseSort
        '
        Me.chkReverseSort.BackColor = System.Drawing.Color.Transparent
        Me.chkReverseSort.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkReverseSort.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkReverseSort.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkReverseSort.Location = New System.Drawing.Point(31, 190)
        Me.chkReverseSort.Name = "chkReverseSort"
        Me.chkReverseSort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkReverseSort.Size = New System.Drawing.Size(113, 17)
        Me.chkReverseSort.TabIndex = 36
        Me.chkReverseSort.Text = "Reverse Order"
        Me.chkReverseSort.UseVisualStyleBackColor = False
        '
        'cmbIndexLayer
        '
        Me.cmbIndexLayer.BackColor = System.Drawing.SystemColors.Window
        Me.cmbIndexLayer.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbIndexLayer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIndexLayer.Enabled = False
        Me.cmbIndexLayer.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbIndexLayer.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbIndexLayer.Location = New System.Drawing.Point(10, 80)
        Me.cmbIndexLayer.Name = "cmbIndexLayer"
        Me.cmbIndexLayer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbIndexLayer.Size = New System.Drawing.Size(323, 22)
        Me.cmbIndexLayer.TabIndex = 1
        '
        'cmbIndexField
        '
        Me.cmbIndexField.BackColor = System.Drawing.SystemColors.Window
        Me.cmbIndexField.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbIndexField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIndexField.Enabled = False
        Me.cmbIndexField.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbIndexField.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbIndexField.Location = New System.Drawing.Point(31, 163)
        Me.cmbIndexField.Name = "cmbIndexField"
        Me.cmbIndexField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbIndexField.Size = New System.Drawing.Size(302, 22)
        Me.cmbIndexField.TabIndex = 5
        '
        'chkPageName
        '
        Me.chkPageName.BackColor = System.Drawing.Color.Transparent
        Me.chkPageName.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPageName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPageName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPageName.Location = New System.Drawing.Point(10, 240)
        Me.chkPageName.Name = "chkPageName"
        Me.chkPageName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPageName.Size = New System.Drawing.Size(219, 23)
        Me.chkPageName.TabIndex = 58
        Me.chkPageName.Text = "Name each page using this field:"
        Me.chkPageName.UseVisualStyleBackColor = False
        '
        'cmbPageNameField
        '
        Me.cmbPageNameField.BackColor = System.Drawing.SystemColors.Window
        Me.cmbPageNameField.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbPageNameField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPageNameField.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbPageNameField.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbPageNameField.Location = New System.Drawing.Point(31, 266)
        Me.cmbPageNameField.Name = "cmbPageNameField"
        Me.cmbPageNameField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbPageNameField.Size = New System.Drawing.Size(302, 22)
        Me.cmbPageNameField.TabIndex = 57
        '
        'cmbRotateField
        '
        Me.cmbRotateField.BackColor = System.Drawing.SystemColors.Window
        Me.cmbRotateField.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbRotateField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRotateField.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbRotateField.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbRotateField.Location = New System.Drawing.Point(31, 343)
        Me.cmbRotateField.Name = "cmbRotateField"
        Me.cmbRotateField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbRotateField.Size = New System.Drawing.Size(302, 22)
        Me.cmbRotateField.TabIndex = 7
        '
        'chkReferenceGrid
        '
        Me.chkReferenceGrid.BackColor = System.Drawing.Color.Transparent
        Me.chkReferenceGrid.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkReferenceGrid.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkReferenceGrid.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkReferenceGrid.Location = New System.Drawing.Point(10, 396)
        Me.chkReferenceGrid.Name = "chkReferenceGrid"
        Me.chkReferenceGrid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkReferenceGrid.Size = New System.Drawing.Size(221, 23)
        Me.chkReferenceGrid.TabIndex = 111
        Me.chkReferenceGrid.Text = "Set reference grid using this field:"
        Me.chkReferenceGrid.UseVisualStyleBackColor = False
        '
        'cmbGridField
        '
        Me.cmbGridField.BackColor = System.Drawing.SystemColors.Window
        Me.cmbGridField.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbGridField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGridField.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbGridField.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbGridField.Location = New System.Drawing.Point(30, 422)
        Me.cmbGridField.Name = "cmbGridField"
        Me.cmbGridField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbGridField.Size = New System.Drawing.Size(303, 22)
        Me.cmbGridField.TabIndex = 110
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Panel1)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(425, 491)
        Me.TabPage2.TabIndex = 4
        Me.TabPage2.Text = "Scale"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label37)
        Me.Panel1.Controls.Add(Me.txtMaximumScale)
        Me.Panel1.Controls.Add(Me.Label36)
        Me.Panel1.Controls.Add(Me.txtMinimumScale)
        Me.Panel1.Controls.Add(Me.Label35)
        Me.Panel1.Controls.Add(Me.Label31)
        Me.Panel1.Controls.Add(Me.txtRounding)
        Me.Panel1.Controls.Add(Me.Label29)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.chkReferenceScale)
        Me.Panel1.Controls.Add(Me.cmbReferenceScaleField)
        Me.Panel1.Controls.Add(Me.optExtentAutomatic)
        Me.Panel1.Controls.Add(Me.OptExtentFixed)
        Me.Panel1.Controls.Add(Me.optExtentField)
        Me.Panel1.Controls.Add(Me.txtFixedScale)
        Me.Panel1.Controls.Add(Me.cmbMarginType)
        Me.Panel1.Controls.Add(Me.txtMarginDistance)
        Me.Panel1.Controls.Add(Me.cmbScaleField)
        Me.Panel1.Controls.Add(Me.Label4_3)
        Me.Panel1.Controls.Add(Me.Label4_2)
        Me.Panel1.Location = New System.Drawing.Point(3, 71)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(387, 344)
        Me.Panel1.TabIndex = 62
        '
        'Label37
        '
        Me.Label37.BackColor = System.Drawing.Color.Transparent
        Me.Label37.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label37.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label37.Location = New System.Drawing.Point(226, 161)
        Me.Label37.Name = "Label37"
        Me.Label37.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label37.Size = New System.Drawing.Size(159, 17)
        Me.Label37.TabIndex = 90
        Me.Label37.Text = "(0 indicates no min or max)"
        '
        'txtMaximumScale
        '
        Me.txtMaximumScale.AcceptsReturn = True
        Me.txtMaximumScale.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaximumScale.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaximumScale.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaximumScale.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaximumScale.Location = New System.Drawing.Point(228, 138)
        Me.txtMaximumScale.MaxLength = 0
        Me.txtMaximumScale.Name = "txtMaximumScale"
        Me.txtMaximumScale.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaximumScale.Size = New System.Drawing.Size(146, 20)
        Me.txtMaximumScale.TabIndex = 88
        '
        'Label36
        '
        Me.Label36.BackColor = System.Drawing.Color.Transparent
        Me.Label36.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label36.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label36.Location = New System.Drawing.Point(114, 137)
        Me.Label36.Name = "Label36"
        Me.Label36.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label36.Size = New System.Drawing.Size(108, 17)
        Me.Label36.TabIndex = 89
        Me.Label36.Text = "Maximum Scale 1:"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtMinimumScale
        '
        Me.txtMinimumScale.AcceptsReturn = True
        Me.txtMinimumScale.BackColor = System.Drawing.SystemColors.Window
        Me.txtMinimumScale.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMinimumScale.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMinimumScale.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMinimumScale.Location = New System.Drawing.Point(228, 112)
        Me.txtMinimumScale.MaxLength = 0
        Me.txtMinimumScale.Name = "txtMinimumScale"
        Me.txtMinimumScale.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMinimumScale.Size = New System.Drawing.Size(146, 20)
        Me.txtMinimumScale.TabIndex = 86
        '
        'Label35
        '
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.Label35.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label35.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label35.Location = New System.Drawing.Point(131, 111)
        Me.Label35.Name = "Label35"
        Me.Label35.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label35.Size = New System.Drawing.Size(91, 17)
        Me.Label35.TabIndex = 87
        Me.Label35.Text = "Minimum Scale 1:"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label31.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label31.Location = New System.Drawing.Point(226, 92)
        Me.Label31.Name = "Label31"
        Me.Label31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label31.Size = New System.Drawing.Size(159, 17)
        Me.Label31.TabIndex = 85
        Me.Label31.Text = "(0 indicates no rounding)"
        '
        'txtRounding
        '
        Me.txtRounding.AcceptsReturn = True
        Me.txtRounding.BackColor = System.Drawing.SystemColors.Window
        Me.txtRounding.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRounding.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRounding.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRounding.Location = New System.Drawing.Point(228, 69)
        Me.txtRounding.MaxLength = 0
        Me.txtRounding.Name = "txtRounding"
        Me.txtRounding.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRounding.Size = New System.Drawing.Size(146, 20)
        Me.txtRounding.TabIndex = 83
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label29.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label29.Location = New System.Drawing.Point(83, 68)
        Me.Label29.Name = "Label29"
        Me.Label29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label29.Size = New System.Drawing.Size(139, 17)
        Me.Label29.TabIndex = 84
        Me.Label29.Text = "Round scale to nearest:"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(12, 268)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(362, 34)
        Me.Label4.TabIndex = 82
        Me.Label4.Text = "The reference scale for each page can be read from a field in the Index Layer's a" & _
            "ttribute table.  "
        '
        'chkReferenceScale
        '
        Me.chkReferenceScale.BackColor = System.Drawing.Color.Transparent
        Me.chkReferenceScale.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkReferenceScale.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkReferenceScale.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkReferenceScale.Location = New System.Drawing.Point(12, 303)
        Me.chkReferenceScale.Name = "chkReferenceScale"
        Me.chkReferenceScale.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkReferenceScale.Size = New System.Drawing.Size(209, 17)
        Me.chkReferenceScale.TabIndex = 81
        Me.chkReferenceScale.Text = "Set reference scale using field:"
        Me.chkReferenceScale.UseVisualStyleBackColor = False
        '
        'cmbReferenceScaleField
        '
        Me.cmbReferenceScaleField.BackColor = System.Drawing.SystemColors.Window
        Me.cmbReferenceScaleField.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbReferenceScaleField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReferenceScaleField.DropDownWidth = 300
        Me.cmbReferenceScaleField.Enabled = False
        Me.cmbReferenceScaleField.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbReferenceScaleField.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbReferenceScaleField.Location = New System.Drawing.Point(228, 302)
        Me.cmbReferenceScaleField.Name = "cmbReferenceScaleField"
        Me.cmbReferenceScaleField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbReferenceScaleField.Size = New System.Drawing.Size(147, 22)
        Me.cmbReferenceScaleField.TabIndex = 80
        '
        'optExtentAutomatic
        '
        Me.optExtentAutomatic.BackColor = System.Drawing.Color.Transparent
        Me.optExtentAutomatic.Cursor = System.Windows.Forms.Cursors.Default
        Me.optExtentAutomatic.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optExtentAutomatic.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optExtentAutomatic.Location = New System.Drawing.Point(12, 12)
        Me.optExtentAutomatic.Name = "optExtentAutomatic"
        Me.optExtentAutomatic.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optExtentAutomatic.Size = New System.Drawing.Size(155, 17)
        Me.optExtentAutomatic.TabIndex = 77
        Me.optExtentAutomatic.TabStop = True
        Me.optExtentAutomatic.Text = "Automatic (Best fit)"
        Me.optExtentAutomatic.UseVisualStyleBackColor = False
        '
        'OptExtentFixed
        '
        Me.OptExtentFixed.BackColor = System.Drawing.Color.Transparent
        Me.OptExtentFixed.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptExtentFixed.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptExtentFixed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptExtentFixed.Location = New System.Drawing.Point(12, 187)
        Me.OptExtentFixed.Name = "OptExtentFixed"
        Me.OptExtentFixed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptExtentFixed.Size = New System.Drawing.Size(123, 17)
        Me.OptExtentFixed.TabIndex = 76
        Me.OptExtentFixed.TabStop = True
        Me.OptExtentFixed.Text = "Fixed Scale"
        Me.OptExtentFixed.UseVisualStyleBackColor = False
        '
        'optExtentField
        '
        Me.optExtentField.BackColor = System.Drawing.Color.Transparent
        Me.optExtentField.Cursor = System.Windows.Forms.Cursors.Default
        Me.optExtentField.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optExtentField.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optExtentField.Location = New System.Drawing.Point(12, 221)
        Me.optExtentField.Name = "optExtentField"
        Me.optExtentField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optExtentField.Size = New System.Drawing.Size(209, 17)
        Me.optExtentField.TabIndex = 75
        Me.optExtentField.TabStop = True
        Me.optExtentField.Text = "Scale each page using this field:"
        Me.optExtentField.UseVisualStyleBackColor = False
        '
        'txtFixedScale
        '
        Me.txtFixedScale.AcceptsReturn = True
        Me.txtFixedScale.BackColor = System.Drawing.SystemColors.Window
        Me.txtFixedScale.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFixedScale.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFixedScale.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFixedScale.Location = New System.Drawing.Point(228, 186)
        Me.txtFixedScale.MaxLength = 0
        Me.txtFixedScale.Name = "txtFixedScale"
        Me.txtFixedScale.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFixedScale.Size = New System.Drawing.Size(147, 20)
        Me.txtFixedScale.TabIndex = 74
        '
        'cmbMarginType
        '
        Me.cmbMarginType.BackColor = System.Drawing.SystemColors.Window
        Me.cmbMarginType.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbMarginType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMarginType.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbMarginType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbMarginType.Location = New System.Drawing.Point(228, 38)
        Me.cmbMarginType.Name = "cmbMarginType"
        Me.cmbMarginType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbMarginType.Size = New System.Drawing.Size(146, 22)
        Me.cmbMarginType.TabIndex = 73
        '
        'txtMarginDistance
        '
        Me.txtMarginDistance.AcceptsReturn = True
        Me.txtMarginDistance.BackColor = System.Drawing.SystemColors.Window
        Me.txtMarginDistance.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMarginDistance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMarginDistance.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMarginDistance.Location = New System.Drawing.Point(228, 12)
        Me.txtMarginDistance.MaxLength = 0
        Me.txtMarginDistance.Name = "txtMarginDistance"
        Me.txtMarginDistance.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMarginDistance.Size = New System.Drawing.Size(146, 20)
        Me.txtMarginDistance.TabIndex = 72
        '
        'cmbScaleField
        '
        Me.cmbScaleField.BackColor = System.Drawing.SystemColors.Window
        Me.cmbScaleField.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbScaleField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbScaleField.DropDownWidth = 300
        Me.cmbScaleField.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbScaleField.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbScaleField.Location = New System.Drawing.Point(228, 218)
        Me.cmbScaleField.Name = "cmbScaleField"
        Me.cmbScaleField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbScaleField.Size = New System.Drawing.Size(147, 22)
        Me.cmbScaleField.TabIndex = 71
        '
        'Label4_3
        '
        Me.Label4_3.BackColor = System.Drawing.Color.Transparent
        Me.Label4_3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4_3.Location = New System.Drawing.Point(164, 11)
        Me.Label4_3.Name = "Label4_3"
        Me.Label4_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4_3.Size = New System.Drawing.Size(58, 17)
        Me.Label4_3.TabIndex = 79
        Me.Label4_3.Text = "Overlap:"
        Me.Label4_3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4_2
        '
        Me.Label4_2.BackColor = System.Drawing.Color.Transparent
        Me.Label4_2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4_2.Location = New System.Drawing.Point(177, 186)
        Me.Label4_2.Name = "Label4_2"
        Me.Label4_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4_2.Size = New System.Drawing.Size(45, 17)
        Me.Label4_2.TabIndex = 78
        Me.Label4_2.Text = "1:"
        Me.Label4_2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(10, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(399, 49)
        Me.Label1.TabIndex = 61
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.txtCoordinateSystemExtension)
        Me.TabPage6.Controls.Add(Me.txtCoordinateSystemPath)
        Me.TabPage6.Controls.Add(Me.chkCoordinateSystemAddExtension)
        Me.TabPage6.Controls.Add(Me.chkCoordinateSystemAddPath)
        Me.TabPage6.Controls.Add(Me.Label21)
        Me.TabPage6.Controls.Add(Me.cmbCoordinateSystemField)
        Me.TabPage6.Controls.Add(Me.chkCoordianteSystem)
        Me.TabPage6.Controls.Add(Me.Label20)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(425, 491)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "Coordinate System"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'txtCoordinateSystemExtension
        '
        Me.txtCoordinateSystemExtension.AcceptsReturn = True
        Me.txtCoordinateSystemExtension.BackColor = System.Drawing.SystemColors.Window
        Me.txtCoordinateSystemExtension.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCoordinateSystemExtension.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCoordinateSystemExtension.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCoordinateSystemExtension.Location = New System.Drawing.Point(33, 285)
        Me.txtCoordinateSystemExtension.MaxLength = 0
        Me.txtCoordinateSystemExtension.Name = "txtCoordinateSystemExtension"
        Me.txtCoordinateSystemExtension.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCoordinateSystemExtension.Size = New System.Drawing.Size(112, 20)
        Me.txtCoordinateSystemExtension.TabIndex = 87
        Me.txtCoordinateSystemExtension.Text = ".prj"
        '
        'txtCoordinateSystemPath
        '
        Me.txtCoordinateSystemPath.AcceptsReturn = True
        Me.txtCoordinateSystemPath.BackColor = System.Drawing.SystemColors.Window
        Me.txtCoordinateSystemPath.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCoordinateSystemPath.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCoordinateSystemPath.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCoordinateSystemPath.Location = New System.Drawing.Point(33, 219)
        Me.txtCoordinateSystemPath.MaxLength = 0
        Me.txtCoordinateSystemPath.Name = "txtCoordinateSystemPath"
        Me.txtCoordinateSystemPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCoordinateSystemPath.Size = New System.Drawing.Size(376, 20)
        Me.txtCoordinateSystemPath.TabIndex = 86
        '
        'chkCoordinateSystemAddExtension
        '
        Me.chkCoordinateSystemAddExtension.BackColor = System.Drawing.Color.Transparent
        Me.chkCoordinateSystemAddExtension.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCoordinateSystemAddExtension.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCoordinateSystemAddExtension.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCoordinateSystemAddExtension.Location = New System.Drawing.Point(13, 256)
        Me.chkCoordinateSystemAddExtension.Name = "chkCoordinateSystemAddExtension"
        Me.chkCoordinateSystemAddExtension.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCoordinateSystemAddExtension.Size = New System.Drawing.Size(396, 23)
        Me.chkCoordinateSystemAddExtension.TabIndex = 75
        Me.chkCoordinateSystemAddExtension.Text = "Add the following file extension to the value in the above field:"
        Me.chkCoordinateSystemAddExtension.UseVisualStyleBackColor = False
        '
        'chkCoordinateSystemAddPath
        '
        Me.chkCoordinateSystemAddPath.BackColor = System.Drawing.Color.Transparent
        Me.chkCoordinateSystemAddPath.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCoordinateSystemAddPath.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCoordinateSystemAddPath.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCoordinateSystemAddPath.Location = New System.Drawing.Point(13, 190)
        Me.chkCoordinateSystemAddPath.Name = "chkCoordinateSystemAddPath"
        Me.chkCoordinateSystemAddPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCoordinateSystemAddPath.Size = New System.Drawing.Size(381, 23)
        Me.chkCoordinateSystemAddPath.TabIndex = 74
        Me.chkCoordinateSystemAddPath.Text = "Add the following directory path to the value in the above field:"
        Me.chkCoordinateSystemAddPath.UseVisualStyleBackColor = False
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label21.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label21.Location = New System.Drawing.Point(10, 141)
        Me.Label21.Name = "Label21"
        Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label21.Size = New System.Drawing.Size(399, 46)
        Me.Label21.TabIndex = 73
        Me.Label21.Text = "If the coordinate system details are being read from a file, you can opptionally " & _
            "append the file path and/or the file extension to the field value if necessary."
        '
        'cmbCoordinateSystemField
        '
        Me.cmbCoordinateSystemField.BackColor = System.Drawing.SystemColors.Window
        Me.cmbCoordinateSystemField.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbCoordinateSystemField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCoordinateSystemField.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbCoordinateSystemField.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbCoordinateSystemField.Location = New System.Drawing.Point(33, 91)
        Me.cmbCoordinateSystemField.Name = "cmbCoordinateSystemField"
        Me.cmbCoordinateSystemField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbCoordinateSystemField.Size = New System.Drawing.Size(302, 22)
        Me.cmbCoordinateSystemField.TabIndex = 72
        '
        'chkCoordianteSystem
        '
        Me.chkCoordianteSystem.BackColor = System.Drawing.Color.Transparent
        Me.chkCoordianteSystem.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCoordianteSystem.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCoordianteSystem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCoordianteSystem.Location = New System.Drawing.Point(13, 62)
        Me.chkCoordianteSystem.Name = "chkCoordianteSystem"
        Me.chkCoordianteSystem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCoordianteSystem.Size = New System.Drawing.Size(336, 23)
        Me.chkCoordianteSystem.TabIndex = 63
        Me.chkCoordianteSystem.Text = "Set coordinate system for each page using this field:"
        Me.chkCoordianteSystem.UseVisualStyleBackColor = False
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label20.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label20.Location = New System.Drawing.Point(10, 10)
        Me.Label20.Name = "Label20"
        Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label20.Size = New System.Drawing.Size(399, 37)
        Me.Label20.TabIndex = 62
        Me.Label20.Text = "The Coordinate System (Projection) of the map can change for each page based on t" & _
            "he value of a field in the Index Layer's attribute table."
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.txtNeighborSearchExpansion)
        Me.TabPage3.Controls.Add(Me.chkExpandNeighborSearch)
        Me.TabPage3.Controls.Add(Me.Label32)
        Me.TabPage3.Controls.Add(Me.Label33)
        Me.TabPage3.Controls.Add(Me.Label6)
        Me.TabPage3.Controls.Add(Me.txtAdjacentRotationBottom)
        Me.TabPage3.Controls.Add(Me.txtAdjacentRotationRight)
        Me.TabPage3.Controls.Add(Me.txtAdjacentRotationLeft)
        Me.TabPage3.Controls.Add(Me.txtAdjacentRotationTop)
        Me.TabPage3.Controls.Add(Me.chkUniformAdjacentSymbol)
        Me.TabPage3.Controls.Add(Me.Frame2)
        Me.TabPage3.Controls.Add(Me.txtAdjacentDistanceRight)
        Me.TabPage3.Controls.Add(Me.txtAdjacentDistanceLeft)
        Me.TabPage3.Controls.Add(Me.txtAdjacentDistanceBottom)
        Me.TabPage3.Controls.Add(Me.chkRotateAdjacentCorners)
        Me.TabPage3.Controls.Add(Me.ChkLabelRight)
        Me.TabPage3.Controls.Add(Me.ChkLabelLeft)
        Me.TabPage3.Controls.Add(Me.chkLabelBottom)
        Me.TabPage3.Controls.Add(Me.chkLabelTop)
        Me.TabPage3.Controls.Add(Me.chkAdjacentAutomaticRotation)
        Me.TabPage3.Controls.Add(Me.txtAdjacentText)
        Me.TabPage3.Controls.Add(Me.txtAdjacentDistanceTop)
        Me.TabPage3.Controls.Add(Me.cmdAdjacentText)
        Me.TabPage3.Controls.Add(Me.chkListAllAdjacent)
        Me.TabPage3.Controls.Add(Me.picAdjacentSymbol)
        Me.TabPage3.Controls.Add(Me.cmdLabelProps)
        Me.TabPage3.Controls.Add(Me.chkLabelAdjacent)
        Me.TabPage3.Controls.Add(Me.Label28)
        Me.TabPage3.Controls.Add(Me.Label10)
        Me.TabPage3.Controls.Add(Me.Label13)
        Me.TabPage3.Controls.Add(Me.Label8)
        Me.TabPage3.Controls.Add(Me.Label18)
        Me.TabPage3.Controls.Add(Me.Label2)
        Me.TabPage3.Controls.Add(Me.Label17)
        Me.TabPage3.Controls.Add(Me.Label16)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(425, 491)
        Me.TabPage3.TabIndex = 1
        Me.TabPage3.Text = "Adjacent Page Listings"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'txtNeighborSearchExpansion
        '
        Me.txtNeighborSearchExpansion.AcceptsReturn = True
        Me.txtNeighborSearchExpansion.BackColor = System.Drawing.SystemColors.Window
        Me.txtNeighborSearchExpansion.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNeighborSearchExpansion.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNeighborSearchExpansion.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNeighborSearchExpansion.Location = New System.Drawing.Point(216, 441)
        Me.txtNeighborSearchExpansion.MaxLength = 0
        Me.txtNeighborSearchExpansion.Name = "txtNeighborSearchExpansion"
        Me.txtNeighborSearchExpansion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNeighborSearchExpansion.Size = New System.Drawing.Size(73, 20)
        Me.txtNeighborSearchExpansion.TabIndex = 117
        '
        'chkExpandNeighborSearch
        '
        Me.chkExpandNeighborSearch.BackColor = System.Drawing.Color.Transparent
        Me.chkExpandNeighborSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkExpandNeighborSearch.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExpandNeighborSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkExpandNeighborSearch.Location = New System.Drawing.Point(13, 441)
        Me.chkExpandNeighborSearch.Name = "chkExpandNeighborSearch"
        Me.chkExpandNeighborSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkExpandNeighborSearch.Size = New System.Drawing.Size(202, 17)
        Me.chkExpandNeighborSearch.TabIndex = 116
        Me.chkExpandNeighborSearch.Text = "Expand neighbor search area by"
        Me.chkExpandNeighborSearch.UseVisualStyleBackColor = False
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        Me.Label32.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label32.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label32.Location = New System.Drawing.Point(296, 441)
        Me.Label32.Name = "Label32"
        Me.Label32.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label32.Size = New System.Drawing.Size(65, 17)
        Me.Label32.TabIndex = 118
        Me.Label32.Text = "map units."
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.Label33.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label33.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label33.Location = New System.Drawing.Point(10, 423)
        Me.Label33.Name = "Label33"
        Me.Label33.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label33.Size = New System.Drawing.Size(403, 18)
        Me.Label33.TabIndex = 119
        Me.Label33.Text = "Normally, neighboring pages are limited to those touching the courrent polygon."
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(199, 347)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(223, 17)
        Me.Label6.TabIndex = 74
        Me.Label6.Text = "(pointing in the direction of adjacent page)"
        '
        'txtAdjacentRotationBottom
        '
        Me.txtAdjacentRotationBottom.Location = New System.Drawing.Point(189, 321)
        Me.txtAdjacentRotationBottom.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
        Me.txtAdjacentRotationBottom.Name = "txtAdjacentRotationBottom"
        Me.txtAdjacentRotationBottom.Size = New System.Drawing.Size(57, 20)
        Me.txtAdjacentRotationBottom.TabIndex = 81
        '
        'txtAdjacentRotationRight
        '
        Me.txtAdjacentRotationRight.Location = New System.Drawing.Point(333, 321)
        Me.txtAdjacentRotationRight.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
        Me.txtAdjacentRotationRight.Name = "txtAdjacentRotationRight"
        Me.txtAdjacentRotationRight.Size = New System.Drawing.Size(57, 20)
        Me.txtAdjacentRotationRight.TabIndex = 80
        '
        'txtAdjacentRotationLeft
        '
        Me.txtAdjacentRotationLeft.Location = New System.Drawing.Point(261, 321)
        Me.txtAdjacentRotationLeft.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
        Me.txtAdjacentRotationLeft.Name = "txtAdjacentRotationLeft"
        Me.txtAdjacentRotationLeft.Size = New System.Drawing.Size(57, 20)
        Me.txtAdjacentRotationLeft.TabIndex = 79
        '
        'txtAdjacentRotationTop
        '
        Me.txtAdjacentRotationTop.Location = New System.Drawing.Point(117, 321)
        Me.txtAdjacentRotationTop.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
        Me.txtAdjacentRotationTop.Name = "txtAdjacentRotationTop"
        Me.txtAdjacentRotationTop.Size = New System.Drawing.Size(57, 20)
        Me.txtAdjacentRotationTop.TabIndex = 78
        '
        'chkUniformAdjacentSymbol
        '
        Me.chkUniformAdjacentSymbol.BackColor = System.Drawing.Color.Transparent
        Me.chkUniformAdjacentSymbol.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkUniformAdjacentSymbol.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUniformAdjacentSymbol.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUniformAdjacentSymbol.Location = New System.Drawing.Point(37, 156)
        Me.chkUniformAdjacentSymbol.Name = "chkUniformAdjacentSymbol"
        Me.chkUniformAdjacentSymbol.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkUniformAdjacentSymbol.Size = New System.Drawing.Size(73, 17)
        Me.chkUniformAdjacentSymbol.TabIndex = 75
        Me.chkUniformAdjacentSymbol.Text = "Uniform"
        Me.chkUniformAdjacentSymbol.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.Color.Transparent
        Me.Frame2.Controls.Add(Me.optAdjacentSymbolRight)
        Me.Frame2.Controls.Add(Me.optAdjacentSymbolLeft)
        Me.Frame2.Controls.Add(Me.optAdjacentSymbolBottom)
        Me.Frame2.Controls.Add(Me.optAdjacentSymbolTop)
        Me.Frame2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Frame2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(43, 164)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(73, 95)
        Me.Frame2.TabIndex = 76
        '
        'optAdjacentSymbolRight
        '
        Me.optAdjacentSymbolRight.BackColor = System.Drawing.Color.Transparent
        Me.optAdjacentSymbolRight.Cursor = System.Windows.Forms.Cursors.Default
        Me.optAdjacentSymbolRight.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAdjacentSymbolRight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAdjacentSymbolRight.Location = New System.Drawing.Point(8, 73)
        Me.optAdjacentSymbolRight.Name = "optAdjacentSymbolRight"
        Me.optAdjacentSymbolRight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optAdjacentSymbolRight.Size = New System.Drawing.Size(49, 18)
        Me.optAdjacentSymbolRight.TabIndex = 80
        Me.optAdjacentSymbolRight.TabStop = True
        Me.optAdjacentSymbolRight.Text = "Right"
        Me.optAdjacentSymbolRight.UseVisualStyleBackColor = False
        '
        'optAdjacentSymbolLeft
        '
        Me.optAdjacentSymbolLeft.BackColor = System.Drawing.Color.Transparent
        Me.optAdjacentSymbolLeft.Cursor = System.Windows.Forms.Cursors.Default
        Me.optAdjacentSymbolLeft.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAdjacentSymbolLeft.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAdjacentSymbolLeft.Location = New System.Drawing.Point(8, 54)
        Me.optAdjacentSymbolLeft.Name = "optAdjacentSymbolLeft"
        Me.optAdjacentSymbolLeft.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optAdjacentSymbolLeft.Size = New System.Drawing.Size(49, 18)
        Me.optAdjacentSymbolLeft.TabIndex = 79
        Me.optAdjacentSymbolLeft.TabStop = True
        Me.optAdjacentSymbolLeft.Text = "Left"
        Me.optAdjacentSymbolLeft.UseVisualStyleBackColor = False
        '
        'optAdjacentSymbolBottom
        '
        Me.optAdjacentSymbolBottom.BackColor = System.Drawing.Color.Transparent
        Me.optAdjacentSymbolBottom.Cursor = System.Windows.Forms.Cursors.Default
        Me.optAdjacentSymbolBottom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAdjacentSymbolBottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAdjacentSymbolBottom.Location = New System.Drawing.Point(8, 35)
        Me.optAdjacentSymbolBottom.Name = "optAdjacentSymbolBottom"
        Me.optAdjacentSymbolBottom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optAdjacentSymbolBottom.Size = New System.Drawing.Size(63, 18)
        Me.optAdjacentSymbolBottom.TabIndex = 78
        Me.optAdjacentSymbolBottom.TabStop = True
        Me.optAdjacentSymbolBottom.Text = "Bottom"
        Me.optAdjacentSymbolBottom.UseVisualStyleBackColor = False
        '
        'optAdjacentSymbolTop
        '
        Me.optAdjacentSymbolTop.BackColor = System.Drawing.Color.Transparent
        Me.optAdjacentSymbolTop.Cursor = System.Windows.Forms.Cursors.Default
        Me.optAdjacentSymbolTop.Enabled = False
        Me.optAdjacentSymbolTop.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAdjacentSymbolTop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAdjacentSymbolTop.Location = New System.Drawing.Point(8, 16)
        Me.optAdjacentSymbolTop.Name = "optAdjacentSymbolTop"
        Me.optAdjacentSymbolTop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optAdjacentSymbolTop.Size = New System.Drawing.Size(49, 18)
        Me.optAdjacentSymbolTop.TabIndex = 77
        Me.optAdjacentSymbolTop.TabStop = True
        Me.optAdjacentSymbolTop.Text = "Top"
        Me.optAdjacentSymbolTop.UseVisualStyleBackColor = False
        '
        'txtAdjacentDistanceRight
        '
        Me.txtAdjacentDistanceRight.AcceptsReturn = True
        Me.txtAdjacentDistanceRight.BackColor = System.Drawing.SystemColors.Window
        Me.txtAdjacentDistanceRight.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAdjacentDistanceRight.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAdjacentDistanceRight.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAdjacentDistanceRight.Location = New System.Drawing.Point(333, 291)
        Me.txtAdjacentDistanceRight.MaxLength = 0
        Me.txtAdjacentDistanceRight.Name = "txtAdjacentDistanceRight"
        Me.txtAdjacentDistanceRight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAdjacentDistanceRight.Size = New System.Drawing.Size(57, 20)
        Me.txtAdjacentDistanceRight.TabIndex = 73
        Me.txtAdjacentDistanceRight.Text = "Text1"
        '
        'txtAdjacentDistanceLeft
        '
        Me.txtAdjacentDistanceLeft.AcceptsReturn = True
        Me.txtAdjacentDistanceLeft.BackColor = System.Drawing.SystemColors.Window
        Me.txtAdjacentDistanceLeft.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAdjacentDistanceLeft.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAdjacentDistanceLeft.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAdjacentDistanceLeft.Location = New System.Drawing.Point(261, 291)
        Me.txtAdjacentDistanceLeft.MaxLength = 0
        Me.txtAdjacentDistanceLeft.Name = "txtAdjacentDistanceLeft"
        Me.txtAdjacentDistanceLeft.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAdjacentDistanceLeft.Size = New System.Drawing.Size(57, 20)
        Me.txtAdjacentDistanceLeft.TabIndex = 72
        Me.txtAdjacentDistanceLeft.Text = "Text1"
        '
        'txtAdjacentDistanceBottom
        '
        Me.txtAdjacentDistanceBottom.AcceptsReturn = True
        Me.txtAdjacentDistanceBottom.BackColor = System.Drawing.SystemColors.Window
        Me.txtAdjacentDistanceBottom.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAdjacentDistanceBottom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAdjacentDistanceBottom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAdjacentDistanceBottom.Location = New System.Drawing.Point(189, 291)
        Me.txtAdjacentDistanceBottom.MaxLength = 0
        Me.txtAdjacentDistanceBottom.Name = "txtAdjacentDistanceBottom"
        Me.txtAdjacentDistanceBottom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAdjacentDistanceBottom.Size = New System.Drawing.Size(57, 20)
        Me.txtAdjacentDistanceBottom.TabIndex = 71
        Me.txtAdjacentDistanceBottom.Text = "Text1"
        '
        'chkRotateAdjacentCorners
        '
        Me.chkRotateAdjacentCorners.BackColor = System.Drawing.Color.Transparent
        Me.chkRotateAdjacentCorners.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRotateAdjacentCorners.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRotateAdjacentCorners.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRotateAdjacentCorners.Location = New System.Drawing.Point(45, 401)
        Me.chkRotateAdjacentCorners.Name = "chkRotateAdjacentCorners"
        Me.chkRotateAdjacentCorners.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRotateAdjacentCorners.Size = New System.Drawing.Size(137, 17)
        Me.chkRotateAdjacentCorners.TabIndex = 54
        Me.chkRotateAdjacentCorners.Text = "Rotate corner labels"
        Me.chkRotateAdjacentCorners.UseVisualStyleBackColor = False
        '
        'ChkLabelRight
        '
        Me.ChkLabelRight.BackColor = System.Drawing.Color.Transparent
        Me.ChkLabelRight.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkLabelRight.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkLabelRight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkLabelRight.Location = New System.Drawing.Point(333, 267)
        Me.ChkLabelRight.Name = "ChkLabelRight"
        Me.ChkLabelRight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkLabelRight.Size = New System.Drawing.Size(69, 17)
        Me.ChkLabelRight.TabIndex = 41
        Me.ChkLabelRight.Text = "Right"
        Me.ChkLabelRight.UseVisualStyleBackColor = False
        '
        'ChkLabelLeft
        '
        Me.ChkLabelLeft.BackColor = System.Drawing.Color.Transparent
        Me.ChkLabelLeft.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkLabelLeft.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkLabelLeft.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkLabelLeft.Location = New System.Drawing.Point(261, 267)
        Me.ChkLabelLeft.Name = "ChkLabelLeft"
        Me.ChkLabelLeft.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkLabelLeft.Size = New System.Drawing.Size(62, 17)
        Me.ChkLabelLeft.TabIndex = 40
        Me.ChkLabelLeft.Text = "Left"
        Me.ChkLabelLeft.UseVisualStyleBackColor = False
        '
        'chkLabelBottom
        '
        Me.chkLabelBottom.BackColor = System.Drawing.Color.Transparent
        Me.chkLabelBottom.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkLabelBottom.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLabelBottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLabelBottom.Location = New System.Drawing.Point(189, 267)
        Me.chkLabelBottom.Name = "chkLabelBottom"
        Me.chkLabelBottom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkLabelBottom.Size = New System.Drawing.Size(69, 17)
        Me.chkLabelBottom.TabIndex = 39
        Me.chkLabelBottom.Text = "Bottom"
        Me.chkLabelBottom.UseVisualStyleBackColor = False
        '
        'chkLabelTop
        '
        Me.chkLabelTop.BackColor = System.Drawing.Color.Transparent
        Me.chkLabelTop.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkLabelTop.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLabelTop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLabelTop.Location = New System.Drawing.Point(117, 267)
        Me.chkLabelTop.Name = "chkLabelTop"
        Me.chkLabelTop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkLabelTop.Size = New System.Drawing.Size(62, 17)
        Me.chkLabelTop.TabIndex = 37
        Me.chkLabelTop.Text = "Top"
        Me.chkLabelTop.UseVisualStyleBackColor = False
        '
        'chkAdjacentAutomaticRotation
        '
        Me.chkAdjacentAutomaticRotation.BackColor = System.Drawing.Color.Transparent
        Me.chkAdjacentAutomaticRotation.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAdjacentAutomaticRotation.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAdjacentAutomaticRotation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAdjacentAutomaticRotation.Location = New System.Drawing.Point(117, 347)
        Me.chkAdjacentAutomaticRotation.Name = "chkAdjacentAutomaticRotation"
        Me.chkAdjacentAutomaticRotation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAdjacentAutomaticRotation.Size = New System.Drawing.Size(96, 17)
        Me.chkAdjacentAutomaticRotation.TabIndex = 35
        Me.chkAdjacentAutomaticRotation.Text = "Automatic"
        Me.chkAdjacentAutomaticRotation.UseVisualStyleBackColor = False
        '
        'txtAdjacentText
        '
        Me.txtAdjacentText.AcceptsReturn = True
        Me.txtAdjacentText.BackColor = System.Drawing.SystemColors.Window
        Me.txtAdjacentText.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAdjacentText.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAdjacentText.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAdjacentText.Location = New System.Drawing.Point(84, 57)
        Me.txtAdjacentText.MaxLength = 0
        Me.txtAdjacentText.Multiline = True
        Me.txtAdjacentText.Name = "txtAdjacentText"
        Me.txtAdjacentText.ReadOnly = True
        Me.txtAdjacentText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAdjacentText.Size = New System.Drawing.Size(210, 49)
        Me.txtAdjacentText.TabIndex = 20
        Me.txtAdjacentText.Text = "Text1"
        '
        'txtAdjacentDistanceTop
        '
        Me.txtAdjacentDistanceTop.AcceptsReturn = True
        Me.txtAdjacentDistanceTop.BackColor = System.Drawing.SystemColors.Window
        Me.txtAdjacentDistanceTop.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAdjacentDistanceTop.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAdjacentDistanceTop.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAdjacentDistanceTop.Location = New System.Drawing.Point(117, 291)
        Me.txtAdjacentDistanceTop.MaxLength = 0
        Me.txtAdjacentDistanceTop.Name = "txtAdjacentDistanceTop"
        Me.txtAdjacentDistanceTop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAdjacentDistanceTop.Size = New System.Drawing.Size(57, 20)
        Me.txtAdjacentDistanceTop.TabIndex = 22
        Me.txtAdjacentDistanceTop.Text = "Text1"
        '
        'cmdAdjacentText
        '
        Me.cmdAdjacentText.BackColor = System.Drawing.Color.Transparent
        Me.cmdAdjacentText.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAdjacentText.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAdjacentText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAdjacentText.Location = New System.Drawing.Point(301, 57)
        Me.cmdAdjacentText.Name = "cmdAdjacentText"
        Me.cmdAdjacentText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAdjacentText.Size = New System.Drawing.Size(101, 23)
        Me.cmdAdjacentText.TabIndex = 21
        Me.cmdAdjacentText.Text = "Edit Expression..."
        Me.cmdAdjacentText.UseVisualStyleBackColor = False
        '
        'chkListAllAdjacent
        '
        Me.chkListAllAdjacent.BackColor = System.Drawing.Color.Transparent
        Me.chkListAllAdjacent.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkListAllAdjacent.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListAllAdjacent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListAllAdjacent.Location = New System.Drawing.Point(13, 385)
        Me.chkListAllAdjacent.Name = "chkListAllAdjacent"
        Me.chkListAllAdjacent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkListAllAdjacent.Size = New System.Drawing.Size(169, 17)
        Me.chkListAllAdjacent.TabIndex = 18
        Me.chkListAllAdjacent.Text = "List all adjacent pages"
        Me.chkListAllAdjacent.UseVisualStyleBackColor = False
        '
        'picAdjacentSymbol
        '
        Me.picAdjacentSymbol.BackColor = System.Drawing.SystemColors.Window
        Me.picAdjacentSymbol.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picAdjacentSymbol.Cursor = System.Windows.Forms.Cursors.Default
        Me.picAdjacentSymbol.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picAdjacentSymbol.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picAdjacentSymbol.Location = New System.Drawing.Point(117, 138)
        Me.picAdjacentSymbol.Name = "picAdjacentSymbol"
        Me.picAdjacentSymbol.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picAdjacentSymbol.Size = New System.Drawing.Size(177, 111)
        Me.picAdjacentSymbol.TabIndex = 17
        Me.picAdjacentSymbol.TabStop = False
        '
        'cmdLabelProps
        '
        Me.cmdLabelProps.BackColor = System.Drawing.Color.Transparent
        Me.cmdLabelProps.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLabelProps.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLabelProps.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLabelProps.Location = New System.Drawing.Point(301, 140)
        Me.cmdLabelProps.Name = "cmdLabelProps"
        Me.cmdLabelProps.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLabelProps.Size = New System.Drawing.Size(101, 23)
        Me.cmdLabelProps.TabIndex = 13
        Me.cmdLabelProps.Text = "Change Symbol..."
        Me.cmdLabelProps.UseVisualStyleBackColor = False
        '
        'chkLabelAdjacent
        '
        Me.chkLabelAdjacent.BackColor = System.Drawing.Color.Transparent
        Me.chkLabelAdjacent.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkLabelAdjacent.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLabelAdjacent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLabelAdjacent.Location = New System.Drawing.Point(13, 112)
        Me.chkLabelAdjacent.Name = "chkLabelAdjacent"
        Me.chkLabelAdjacent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkLabelAdjacent.Size = New System.Drawing.Size(333, 22)
        Me.chkLabelAdjacent.TabIndex = 12
        Me.chkLabelAdjacent.Text = "Automatically label map with neighboring pages"
        Me.chkLabelAdjacent.UseVisualStyleBackColor = False
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label28.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label28.Location = New System.Drawing.Point(10, 10)
        Me.Label28.Name = "Label28"
        Me.Label28.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label28.Size = New System.Drawing.Size(403, 44)
        Me.Label28.TabIndex = 55
        Me.Label28.Text = "An adjacent page listing is a label that appears on the edge of the map that list" & _
            "s the neighboring page(s). Labels can be placed automatically or using Series Te" & _
            "xt elements."
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(5, 269)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(105, 17)
        Me.Label10.TabIndex = 38
        Me.Label10.Text = "Label Placement:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(10, 367)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(393, 25)
        Me.Label13.TabIndex = 19
        Me.Label13.Text = "Normally, only one page is listed as adjacent on each side of the map."
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(184, 404)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(221, 17)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "(label must be in exact corner of frame)"
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label18.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label18.Location = New System.Drawing.Point(13, 323)
        Me.Label18.Name = "Label18"
        Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label18.Size = New System.Drawing.Size(97, 17)
        Me.Label18.TabIndex = 26
        Me.Label18.Text = "Label Rotation:"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(4, 57)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(79, 25)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "Expression:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label17.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(13, 294)
        Me.Label17.Name = "Label17"
        Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label17.Size = New System.Drawing.Size(97, 17)
        Me.Label17.TabIndex = 24
        Me.Label17.Text = "Label Offset:"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label16.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(21, 139)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(97, 17)
        Me.Label16.TabIndex = 23
        Me.Label16.Text = "Label Symbol:"
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.lblDefinitionQueryDescription)
        Me.TabPage7.Controls.Add(Me.cmdDefinitionQueryAdd)
        Me.TabPage7.Controls.Add(Me.cmdDefinitionQueryEdit)
        Me.TabPage7.Controls.Add(Me.cmdDefinitionQueryDelete)
        Me.TabPage7.Controls.Add(Me.tvwDefinitionQueryLayers)
        Me.TabPage7.Controls.Add(Me.Label34)
        Me.TabPage7.Controls.Add(Me.Label22)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(425, 491)
        Me.TabPage7.TabIndex = 6
        Me.TabPage7.Text = "Definition Queries"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'lblDefinitionQueryDescription
        '
        Me.lblDefinitionQueryDescription.BackColor = System.Drawing.Color.Transparent
        Me.lblDefinitionQueryDescription.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDefinitionQueryDescription.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDefinitionQueryDescription.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblDefinitionQueryDescription.Location = New System.Drawing.Point(14, 272)
        Me.lblDefinitionQueryDescription.Name = "lblDefinitionQueryDescription"
        Me.lblDefinitionQueryDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDefinitionQueryDescription.Size = New System.Drawing.Size(399, 181)
        Me.lblDefinitionQueryDescription.TabIndex = 69
        Me.lblDefinitionQueryDescription.Text = "No layer selected"
        '
        'cmdDefinitionQueryAdd
        '
        Me.cmdDefinitionQueryAdd.BackColor = System.Drawing.Color.Transparent
        Me.cmdDefinitionQueryAdd.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDefinitionQueryAdd.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDefinitionQueryAdd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDefinitionQueryAdd.Location = New System.Drawing.Point(292, 68)
        Me.cmdDefinitionQueryAdd.Name = "cmdDefinitionQueryAdd"
        Me.cmdDefinitionQueryAdd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDefinitionQueryAdd.Size = New System.Drawing.Size(113, 25)
        Me.cmdDefinitionQueryAdd.TabIndex = 68
        Me.cmdDefinitionQueryAdd.Text = "Add Layer..."
        Me.cmdDefinitionQueryAdd.UseVisualStyleBackColor = False
        '
        'cmdDefinitionQueryEdit
        '
        Me.cmdDefinitionQueryEdit.BackColor = System.Drawing.Color.Transparent
        Me.cmdDefinitionQueryEdit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDefinitionQueryEdit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDefinitionQueryEdit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDefinitionQueryEdit.Location = New System.Drawing.Point(292, 148)
        Me.cmdDefinitionQueryEdit.Name = "cmdDefinitionQueryEdit"
        Me.cmdDefinitionQueryEdit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDefinitionQueryEdit.Size = New System.Drawing.Size(113, 25)
        Me.cmdDefinitionQueryEdit.TabIndex = 67
        Me.cmdDefinitionQueryEdit.Text = "Edit Query..."
        Me.cmdDefinitionQueryEdit.UseVisualStyleBackColor = False
        '
        'cmdDefinitionQueryDelete
        '
        Me.cmdDefinitionQueryDelete.BackColor = System.Drawing.Color.Transparent
        Me.cmdDefinitionQueryDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDefinitionQueryDelete.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDefinitionQueryDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDefinitionQueryDelete.Location = New System.Drawing.Point(292, 108)
        Me.cmdDefinitionQueryDelete.Name = "cmdDefinitionQueryDelete"
        Me.cmdDefinitionQueryDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDefinitionQueryDelete.Size = New System.Drawing.Size(113, 25)
        Me.cmdDefinitionQueryDelete.TabIndex = 66
        Me.cmdDefinitionQueryDelete.Text = "Remove Layer"
        Me.cmdDefinitionQueryDelete.UseVisualStyleBackColor = False
        '
        'tvwDefinitionQueryLayers
        '
        Me.tvwDefinitionQueryLayers.CheckBoxes = True
        Me.tvwDefinitionQueryLayers.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tvwDefinitionQueryLayers.FullRowSelect = True
        Me.tvwDefinitionQueryLayers.HideSelection = False
        Me.tvwDefinitionQueryLayers.Location = New System.Drawing.Point(13, 68)
        Me.tvwDefinitionQueryLayers.Name = "tvwDefinitionQueryLayers"
        Me.tvwDefinitionQueryLayers.ShowLines = False
        Me.tvwDefinitionQueryLayers.Size = New System.Drawing.Size(273, 187)
        Me.tvwDefinitionQueryLayers.TabIndex = 65
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        Me.Label34.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label34.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label34.Location = New System.Drawing.Point(10, 51)
        Me.Label34.Name = "Label34"
        Me.Label34.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label34.Size = New System.Drawing.Size(377, 25)
        Me.Label34.TabIndex = 64
        Me.Label34.Text = "Layers to update:"
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label22.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label22.Location = New System.Drawing.Point(10, 10)
        Me.Label22.Name = "Label22"
        Me.Label22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label22.Size = New System.Drawing.Size(399, 37)
        Me.Label22.TabIndex = 63
        Me.Label22.Text = "As the series moves from page to page, the definition query on layers can be modi" & _
            "fied to limit features that are being displayed on the map."
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.txtMaskExpansion)
        Me.TabPage4.Controls.Add(Me.chkExpandMask)
        Me.TabPage4.Controls.Add(Me.Frame4)
        Me.TabPage4.Controls.Add(Me.chkReverseMask)
        Me.TabPage4.Controls.Add(Me.Frame1)
        Me.TabPage4.Controls.Add(Me.txtMaskTransparency)
        Me.TabPage4.Controls.Add(Me.chkMask)
        Me.TabPage4.Controls.Add(Me.cmdSymbolProps)
        Me.TabPage4.Controls.Add(Me.picMaskSymbol)
        Me.TabPage4.Controls.Add(Me.chkClipFrame)
        Me.TabPage4.Controls.Add(Me.Label12)
        Me.TabPage4.Controls.Add(Me.Label9)
        Me.TabPage4.Controls.Add(Me.Label25)
        Me.TabPage4.Controls.Add(Me.Label15)
        Me.TabPage4.Controls.Add(Me.Label14)
        Me.TabPage4.Controls.Add(Me.Label11)
        Me.TabPage4.Location = New System.Drawing.Point(4, 40)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(425, 473)
        Me.TabPage4.TabIndex = 2
        Me.TabPage4.Text = "Options"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'txtMaskExpansion
        '
        Me.txtMaskExpansion.AcceptsReturn = True
        Me.txtMaskExpansion.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaskExpansion.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaskExpansion.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaskExpansion.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaskExpansion.Location = New System.Drawing.Point(212, 308)
        Me.txtMaskExpansion.MaxLength = 0
        Me.txtMaskExpansion.Name = "txtMaskExpansion"
        Me.txtMaskExpansion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaskExpansion.Size = New System.Drawing.Size(73, 20)
        Me.txtMaskExpansion.TabIndex = 114
        '
        'chkExpandMask
        '
        Me.chkExpandMask.BackColor = System.Drawing.Color.Transparent
        Me.chkExpandMask.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkExpandMask.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExpandMask.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkExpandMask.Location = New System.Drawing.Point(12, 308)
        Me.chkExpandMask.Name = "chkExpandMask"
        Me.chkExpandMask.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkExpandMask.Size = New System.Drawing.Size(202, 17)
        Me.chkExpandMask.TabIndex = 113
        Me.chkExpandMask.Text = "Expand clip/mask boundary by "
        Me.chkExpandMask.UseVisualStyleBackColor = False
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.Color.Transparent
        Me.Frame4.Controls.Add(Me.txtDefaultPage)
        Me.Frame4.Controls.Add(Me.txtStartPage)
        Me.Frame4.Controls.Add(Me.Label1_1)
        Me.Frame4.Controls.Add(Me.Label23)
        Me.Frame4.Controls.Add(Me.Label24)
        Me.Frame4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(12, 349)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(385, 65)
        Me.Frame4.TabIndex = 104
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Discontinued options - Listed for compatability with older versions "
        '
        'txtDefaultPage
        '
        Me.txtDefaultPage.AcceptsReturn = True
        Me.txtDefaultPage.BackColor = System.Drawing.SystemColors.Window
        Me.txtDefaultPage.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDefaultPage.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDefaultPage.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDefaultPage.Location = New System.Drawing.Point(136, 16)
        Me.txtDefaultPage.MaxLength = 0
        Me.txtDefaultPage.Name = "txtDefaultPage"
        Me.txtDefaultPage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDefaultPage.Size = New System.Drawing.Size(49, 20)
        Me.txtDefaultPage.TabIndex = 106
        Me.txtDefaultPage.Text = "1"
        '
        'txtStartPage
        '
        Me.txtStartPage.AcceptsReturn = True
        Me.txtStartPage.BackColor = System.Drawing.SystemColors.Window
        Me.txtStartPage.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStartPage.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStartPage.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStartPage.Location = New System.Drawing.Point(136, 40)
        Me.txtStartPage.MaxLength = 0
        Me.txtStartPage.Name = "txtStartPage"
        Me.txtStartPage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtStartPage.Size = New System.Drawing.Size(49, 20)
        Me.txtStartPage.TabIndex = 105
        Me.txtStartPage.Text = "1"
        '
        'Label1_1
        '
        Me.Label1_1.BackColor = System.Drawing.Color.Transparent
        Me.Label1_1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1_1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_1.Location = New System.Drawing.Point(8, 16)
        Me.Label1_1.Name = "Label1_1"
        Me.Label1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1_1.Size = New System.Drawing.Size(121, 24)
        Me.Label1_1.TabIndex = 109
        Me.Label1_1.Text = "Set default page to:"
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label23.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Location = New System.Drawing.Point(8, 40)
        Me.Label23.Name = "Label23"
        Me.Label23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label23.Size = New System.Drawing.Size(121, 17)
        Me.Label23.TabIndex = 108
        Me.Label23.Text = "Start series on page:"
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label24.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label24.Location = New System.Drawing.Point(192, 40)
        Me.Label24.Name = "Label24"
        Me.Label24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label24.Size = New System.Drawing.Size(105, 17)
        Me.Label24.TabIndex = 107
        Me.Label24.Text = "of the template."
        '
        'chkReverseMask
        '
        Me.chkReverseMask.BackColor = System.Drawing.Color.Transparent
        Me.chkReverseMask.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkReverseMask.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkReverseMask.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkReverseMask.Location = New System.Drawing.Point(188, 284)
        Me.chkReverseMask.Name = "chkReverseMask"
        Me.chkReverseMask.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkReverseMask.Size = New System.Drawing.Size(91, 15)
        Me.chkReverseMask.TabIndex = 81
        Me.chkReverseMask.Text = "Invert Mask"
        Me.chkReverseMask.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.Color.Transparent
        Me.Frame1.Controls.Add(Me.optMaskAsLayer)
        Me.Frame1.Controls.Add(Me.optMaskAsGraphic)
        Me.Frame1.Controls.Add(Me.Label26)
        Me.Frame1.Controls.Add(Me.Label27)
        Me.Frame1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(20, 116)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(393, 61)
        Me.Frame1.TabIndex = 49
        '
        'optMaskAsLayer
        '
        Me.optMaskAsLayer.BackColor = System.Drawing.Color.Transparent
        Me.optMaskAsLayer.Cursor = System.Windows.Forms.Cursors.Default
        Me.optMaskAsLayer.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optMaskAsLayer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMaskAsLayer.Location = New System.Drawing.Point(8, 8)
        Me.optMaskAsLayer.Name = "optMaskAsLayer"
        Me.optMaskAsLayer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optMaskAsLayer.Size = New System.Drawing.Size(129, 17)
        Me.optMaskAsLayer.TabIndex = 51
        Me.optMaskAsLayer.TabStop = True
        Me.optMaskAsLayer.Text = "Add mask as layer"
        Me.optMaskAsLayer.UseVisualStyleBackColor = False
        '
        'optMaskAsGraphic
        '
        Me.optMaskAsGraphic.BackColor = System.Drawing.Color.Transparent
        Me.optMaskAsGraphic.Cursor = System.Windows.Forms.Cursors.Default
        Me.optMaskAsGraphic.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optMaskAsGraphic.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMaskAsGraphic.Location = New System.Drawing.Point(8, 32)
        Me.optMaskAsGraphic.Name = "optMaskAsGraphic"
        Me.optMaskAsGraphic.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optMaskAsGraphic.Size = New System.Drawing.Size(145, 17)
        Me.optMaskAsGraphic.TabIndex = 50
        Me.optMaskAsGraphic.TabStop = True
        Me.optMaskAsGraphic.Text = "Add mask as graphic"
        Me.optMaskAsGraphic.UseVisualStyleBackColor = False
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label26.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label26.Location = New System.Drawing.Point(136, 8)
        Me.Label26.Name = "Label26"
        Me.Label26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label26.Size = New System.Drawing.Size(233, 17)
        Me.Label26.TabIndex = 53
        Me.Label26.Text = "- Layer masks may not mask annotation labels"
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label27.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label27.Location = New System.Drawing.Point(152, 32)
        Me.Label27.Name = "Label27"
        Me.Label27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label27.Size = New System.Drawing.Size(233, 17)
        Me.Label27.TabIndex = 52
        Me.Label27.Text = "- Graphic masks can not be moved in TOC"
        '
        'txtMaskTransparency
        '
        Me.txtMaskTransparency.AcceptsReturn = True
        Me.txtMaskTransparency.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaskTransparency.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaskTransparency.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaskTransparency.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaskTransparency.Location = New System.Drawing.Point(188, 260)
        Me.txtMaskTransparency.MaxLength = 0
        Me.txtMaskTransparency.Name = "txtMaskTransparency"
        Me.txtMaskTransparency.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaskTransparency.Size = New System.Drawing.Size(97, 20)
        Me.txtMaskTransparency.TabIndex = 46
        '
        'chkMask
        '
        Me.chkMask.BackColor = System.Drawing.Color.Transparent
        Me.chkMask.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkMask.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMask.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMask.Location = New System.Drawing.Point(12, 96)
        Me.chkMask.Name = "chkMask"
        Me.chkMask.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkMask.Size = New System.Drawing.Size(291, 21)
        Me.chkMask.TabIndex = 45
        Me.chkMask.Text = "Mask areas outside of index polygon"
        Me.chkMask.UseVisualStyleBackColor = False
        '
        'cmdSymbolProps
        '
        Me.cmdSymbolProps.BackColor = System.Drawing.Color.Transparent
        Me.cmdSymbolProps.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSymbolProps.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSymbolProps.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSymbolProps.Location = New System.Drawing.Point(292, 180)
        Me.cmdSymbolProps.Name = "cmdSymbolProps"
        Me.cmdSymbolProps.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSymbolProps.Size = New System.Drawing.Size(101, 23)
        Me.cmdSymbolProps.TabIndex = 43
        Me.cmdSymbolProps.Text = "Change Symbol..."
        Me.cmdSymbolProps.UseVisualStyleBackColor = False
        '
        'picMaskSymbol
        '
        Me.picMaskSymbol.BackColor = System.Drawing.SystemColors.Window
        Me.picMaskSymbol.Cursor = System.Windows.Forms.Cursors.Default
        Me.picMaskSymbol.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picMaskSymbol.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picMaskSymbol.Location = New System.Drawing.Point(188, 180)
        Me.picMaskSymbol.Name = "picMaskSymbol"
        Me.picMaskSymbol.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picMaskSymbol.Size = New System.Drawing.Size(97, 73)
        Me.picMaskSymbol.TabIndex = 42
        Me.picMaskSymbol.TabStop = False
        '
        'chkClipFrame
        '
        Me.chkClipFrame.BackColor = System.Drawing.Color.Transparent
        Me.chkClipFrame.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkClipFrame.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkClipFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkClipFrame.Location = New System.Drawing.Point(12, 72)
        Me.chkClipFrame.Name = "chkClipFrame"
        Me.chkClipFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkClipFrame.Size = New System.Drawing.Size(291, 18)
        Me.chkClipFrame.TabIndex = 15
        Me.chkClipFrame.Text = "Clip data to the outline of the index polygon"
        Me.chkClipFrame.UseVisualStyleBackColor = False
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(292, 308)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(65, 17)
        Me.Label12.TabIndex = 115
        Me.Label12.Text = "map units."
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(284, 284)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(113, 17)
        Me.Label9.TabIndex = 82
        Me.Label9.Text = "- Mask inside polygon"
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label25.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label25.Location = New System.Drawing.Point(292, 268)
        Me.Label25.Name = "Label25"
        Me.Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label25.Size = New System.Drawing.Size(57, 17)
        Me.Label25.TabIndex = 48
        Me.Label25.Text = "%"
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(73, 260)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(108, 17)
        Me.Label15.TabIndex = 47
        Me.Label15.Text = "Transparency:"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(76, 180)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(105, 17)
        Me.Label14.TabIndex = 44
        Me.Label14.Text = "Mask Symbol:"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(10, 10)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(393, 59)
        Me.Label11.TabIndex = 16
        Me.Label11.Text = resources.GetString("Label11.Text")
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.chkMacroTypeVBA)
        Me.TabPage5.Controls.Add(Me.Label19)
        Me.TabPage5.Controls.Add(Me.lblSampleMacro)
        Me.TabPage5.Controls.Add(Me.fraBefore)
        Me.TabPage5.Controls.Add(Me.Frame3)
        Me.TabPage5.Controls.Add(Me.cmdSampleMacro)
        Me.TabPage5.Location = New System.Drawing.Point(4, 40)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(425, 473)
        Me.TabPage5.TabIndex = 3
        Me.TabPage5.Text = "Custom Code"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'chkMacroTypeVBA
        '
        Me.chkMacroTypeVBA.BackColor = System.Drawing.Color.Transparent
        Me.chkMacroTypeVBA.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkMacroTypeVBA.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMacroTypeVBA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMacroTypeVBA.Location = New System.Drawing.Point(13, 413)
        Me.chkMacroTypeVBA.Name = "chkMacroTypeVBA"
        Me.chkMacroTypeVBA.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkMacroTypeVBA.Size = New System.Drawing.Size(400, 17)
        Me.chkMacroTypeVBA.TabIndex = 104
        Me.chkMacroTypeVBA.Text = "Use VBA (Visual Basic for Applications) scripts"
        Me.chkMacroTypeVBA.UseVisualStyleBackColor = False
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label19.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label19.Location = New System.Drawing.Point(10, 10)
        Me.Label19.Name = "Label19"
        Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label19.Size = New System.Drawing.Size(393, 42)
        Me.Label19.TabIndex = 83
        Me.Label19.Text = "Each page in the map series can be customized using scripts that run either befor" & _
            "e or after the page is drawn. See help file for script requirements. "
        '
        'lblSampleMacro
        '
        Me.lblSampleMacro.BackColor = System.Drawing.Color.Transparent
        Me.lblSampleMacro.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSampleMacro.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSampleMacro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSampleMacro.Location = New System.Drawing.Point(117, 387)
        Me.lblSampleMacro.Name = "lblSampleMacro"
        Me.lblSampleMacro.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSampleMacro.Size = New System.Drawing.Size(265, 17)
        Me.lblSampleMacro.TabIndex = 103
        Me.lblSampleMacro.Text = "- Creates a properly formatted sample script"
        '
        'fraBefore
        '
        Me.fraBefore.BackColor = System.Drawing.Color.Transparent
        Me.fraBefore.Controls.Add(Me.chkRunMacroBefore)
        Me.fraBefore.Controls.Add(Me.txtBeforeMacro)
        Me.fraBefore.Controls.Add(Me.txtBeforeModule)
        Me.fraBefore.Controls.Add(Me.txtBeforeDocument)
        Me.fraBefore.Controls.Add(Me.lblBeforeDocumentOptions)
        Me.fraBefore.Controls.Add(Me.lblBeforeMacro)
        Me.fraBefore.Controls.Add(Me.lblBeforeModule)
        Me.fraBefore.Controls.Add(Me.lblBeforeDocument)
        Me.fraBefore.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraBefore.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraBefore.Location = New System.Drawing.Point(13, 64)
        Me.fraBefore.Name = "fraBefore"
        Me.fraBefore.Padding = New System.Windows.Forms.Padding(0)
        Me.fraBefore.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraBefore.Size = New System.Drawing.Size(401, 145)
        Me.fraBefore.TabIndex = 84
        Me.fraBefore.TabStop = False
        Me.fraBefore.Text = "BEFORE (runs script before activating the next page in series)"
        '
        'chkRunMacroBefore
        '
        Me.chkRunMacroBefore.BackColor = System.Drawing.Color.Transparent
        Me.chkRunMacroBefore.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRunMacroBefore.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRunMacroBefore.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRunMacroBefore.Location = New System.Drawing.Point(24, 24)
        Me.chkRunMacroBefore.Name = "chkRunMacroBefore"
        Me.chkRunMacroBefore.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRunMacroBefore.Size = New System.Drawing.Size(283, 17)
        Me.chkRunMacroBefore.TabIndex = 98
        Me.chkRunMacroBefore.Text = "Run script before drawing page"
        Me.chkRunMacroBefore.UseVisualStyleBackColor = False
        '
        'txtBeforeMacro
        '
        Me.txtBeforeMacro.AcceptsReturn = True
        Me.txtBeforeMacro.BackColor = System.Drawing.SystemColors.Window
        Me.txtBeforeMacro.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBeforeMacro.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBeforeMacro.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBeforeMacro.Location = New System.Drawing.Point(128, 112)
        Me.txtBeforeMacro.MaxLength = 0
        Me.txtBeforeMacro.Name = "txtBeforeMacro"
        Me.txtBeforeMacro.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBeforeMacro.Size = New System.Drawing.Size(265, 20)
        Me.txtBeforeMacro.TabIndex = 89
        '
        'txtBeforeModule
        '
        Me.txtBeforeModule.AcceptsReturn = True
        Me.txtBeforeModule.BackColor = System.Drawing.SystemColors.Window
        Me.txtBeforeModule.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBeforeModule.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBeforeModule.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBeforeModule.Location = New System.Drawing.Point(128, 88)
        Me.txtBeforeModule.MaxLength = 0
        Me.txtBeforeModule.Name = "txtBeforeModule"
        Me.txtBeforeModule.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBeforeModule.Size = New System.Drawing.Size(265, 20)
        Me.txtBeforeModule.TabIndex = 87
        '
        'txtBeforeDocument
        '
        Me.txtBeforeDocument.AcceptsReturn = True
        Me.txtBeforeDocument.BackColor = System.Drawing.SystemColors.Window
        Me.txtBeforeDocument.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBeforeDocument.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBeforeDocument.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBeforeDocument.Location = New System.Drawing.Point(128, 48)
        Me.txtBeforeDocument.MaxLength = 0
        Me.txtBeforeDocument.Name = "txtBeforeDocument"
        Me.txtBeforeDocument.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBeforeDocument.Size = New System.Drawing.Size(265, 20)
        Me.txtBeforeDocument.TabIndex = 85
        '
        'lblBeforeDocumentOptions
        '
        Me.lblBeforeDocumentOptions.BackColor = System.Drawing.Color.Transparent
        Me.lblBeforeDocumentOptions.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBeforeDocumentOptions.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBeforeDocumentOptions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBeforeDocumentOptions.Location = New System.Drawing.Point(128, 70)
        Me.lblBeforeDocumentOptions.Name = "lblBeforeDocumentOptions"
        Me.lblBeforeDocumentOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBeforeDocumentOptions.Size = New System.Drawing.Size(233, 17)
        Me.lblBeforeDocumentOptions.TabIndex = 100
        Me.lblBeforeDocumentOptions.Text = "(Project, Normal or TemplateProject)"
        '
        'lblBeforeMacro
        '
        Me.lblBeforeMacro.BackColor = System.Drawing.Color.Transparent
        Me.lblBeforeMacro.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBeforeMacro.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBeforeMacro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBeforeMacro.Location = New System.Drawing.Point(16, 112)
        Me.lblBeforeMacro.Name = "lblBeforeMacro"
        Me.lblBeforeMacro.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBeforeMacro.Size = New System.Drawing.Size(105, 16)
        Me.lblBeforeMacro.TabIndex = 90
        Me.lblBeforeMacro.Text = "Script Name:"
        Me.lblBeforeMacro.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBeforeModule
        '
        Me.lblBeforeModule.BackColor = System.Drawing.Color.Transparent
        Me.lblBeforeModule.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBeforeModule.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBeforeModule.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBeforeModule.Location = New System.Drawing.Point(16, 88)
        Me.lblBeforeModule.Name = "lblBeforeModule"
        Me.lblBeforeModule.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBeforeModule.Size = New System.Drawing.Size(105, 16)
        Me.lblBeforeModule.TabIndex = 88
        Me.lblBeforeModule.Text = "Module Name:"
        Me.lblBeforeModule.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBeforeDocument
        '
        Me.lblBeforeDocument.BackColor = System.Drawing.Color.Transparent
        Me.lblBeforeDocument.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBeforeDocument.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBeforeDocument.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBeforeDocument.Location = New System.Drawing.Point(16, 48)
        Me.lblBeforeDocument.Name = "lblBeforeDocument"
        Me.lblBeforeDocument.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBeforeDocument.Size = New System.Drawing.Size(105, 16)
        Me.lblBeforeDocument.TabIndex = 86
        Me.lblBeforeDocument.Text = "Document Name:"
        Me.lblBeforeDocument.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.Color.Transparent
        Me.Frame3.Controls.Add(Me.chkRunMacroAfter)
        Me.Frame3.Controls.Add(Me.txtAfterDocument)
        Me.Frame3.Controls.Add(Me.txtAfterModule)
        Me.Frame3.Controls.Add(Me.txtAfterMacro)
        Me.Frame3.Controls.Add(Me.lblAfterDocumentOptions)
        Me.Frame3.Controls.Add(Me.lblAfterDocument)
        Me.Frame3.Controls.Add(Me.lblAfterModule)
        Me.Frame3.Controls.Add(Me.lblAfterMacro)
        Me.Frame3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(13, 224)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(401, 145)
        Me.Frame3.TabIndex = 91
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "AFTER (runs script after activating the next page in series)"
        '
        'chkRunMacroAfter
        '
        Me.chkRunMacroAfter.BackColor = System.Drawing.Color.Transparent
        Me.chkRunMacroAfter.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRunMacroAfter.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRunMacroAfter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRunMacroAfter.Location = New System.Drawing.Point(24, 24)
        Me.chkRunMacroAfter.Name = "chkRunMacroAfter"
        Me.chkRunMacroAfter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRunMacroAfter.Size = New System.Drawing.Size(283, 17)
        Me.chkRunMacroAfter.TabIndex = 99
        Me.chkRunMacroAfter.Text = "Run script after drawing page"
        Me.chkRunMacroAfter.UseVisualStyleBackColor = False
        '
        'txtAfterDocument
        '
        Me.txtAfterDocument.AcceptsReturn = True
        Me.txtAfterDocument.BackColor = System.Drawing.SystemColors.Window
        Me.txtAfterDocument.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAfterDocument.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAfterDocument.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAfterDocument.Location = New System.Drawing.Point(128, 48)
        Me.txtAfterDocument.MaxLength = 0
        Me.txtAfterDocument.Name = "txtAfterDocument"
        Me.txtAfterDocument.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAfterDocument.Size = New System.Drawing.Size(265, 20)
        Me.txtAfterDocument.TabIndex = 94
        '
        'txtAfterModule
        '
        Me.txtAfterModule.AcceptsReturn = True
        Me.txtAfterModule.BackColor = System.Drawing.SystemColors.Window
        Me.txtAfterModule.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAfterModule.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAfterModule.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAfterModule.Location = New System.Drawing.Point(128, 88)
        Me.txtAfterModule.MaxLength = 0
        Me.txtAfterModule.Name = "txtAfterModule"
        Me.txtAfterModule.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAfterModule.Size = New System.Drawing.Size(265, 20)
        Me.txtAfterModule.TabIndex = 93
        '
        'txtAfterMacro
        '
        Me.txtAfterMacro.AcceptsReturn = True
        Me.txtAfterMacro.BackColor = System.Drawing.SystemColors.Window
        Me.txtAfterMacro.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAfterMacro.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAfterMacro.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAfterMacro.Location = New System.Drawing.Point(128, 112)
        Me.txtAfterMacro.MaxLength = 0
        Me.txtAfterMacro.Name = "txtAfterMacro"
        Me.txtAfterMacro.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAfterMacro.Size = New System.Drawing.Size(265, 20)
        Me.txtAfterMacro.TabIndex = 92
        '
        'lblAfterDocumentOptions
        '
        Me.lblAfterDocumentOptions.BackColor = System.Drawing.Color.Transparent
        Me.lblAfterDocumentOptions.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAfterDocumentOptions.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAfterDocumentOptions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAfterDocumentOptions.Location = New System.Drawing.Point(128, 70)
        Me.lblAfterDocumentOptions.Name = "lblAfterDocumentOptions"
        Me.lblAfterDocumentOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAfterDocumentOptions.Size = New System.Drawing.Size(233, 17)
        Me.lblAfterDocumentOptions.TabIndex = 101
        Me.lblAfterDocumentOptions.Text = "(Project, Normal or TemplateProject)"
        '
        'lblAfterDocument
        '
        Me.lblAfterDocument.BackColor = System.Drawing.Color.Transparent
        Me.lblAfterDocument.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAfterDocument.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAfterDocument.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAfterDocument.Location = New System.Drawing.Point(16, 48)
        Me.lblAfterDocument.Name = "lblAfterDocument"
        Me.lblAfterDocument.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAfterDocument.Size = New System.Drawing.Size(105, 16)
        Me.lblAfterDocument.TabIndex = 97
        Me.lblAfterDocument.Text = "Document Name:"
        Me.lblAfterDocument.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblAfterModule
        '
        Me.lblAfterModule.BackColor = System.Drawing.Color.Transparent
        Me.lblAfterModule.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAfterModule.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAfterModule.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAfterModule.Location = New System.Drawing.Point(16, 88)
        Me.lblAfterModule.Name = "lblAfterModule"
        Me.lblAfterModule.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAfterModule.Size = New System.Drawing.Size(105, 16)
        Me.lblAfterModule.TabIndex = 96
        Me.lblAfterModule.Text = "Module Name:"
        Me.lblAfterModule.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblAfterMacro
        '
        Me.lblAfterMacro.BackColor = System.Drawing.Color.Transparent
        Me.lblAfterMacro.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAfterMacro.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAfterMacro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAfterMacro.Location = New System.Drawing.Point(16, 112)
        Me.lblAfterMacro.Name = "lblAfterMacro"
        Me.lblAfterMacro.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAfterMacro.Size = New System.Drawing.Size(105, 16)
        Me.lblAfterMacro.TabIndex = 95
        Me.lblAfterMacro.Text = "Script Name:"
        Me.lblAfterMacro.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdSampleMacro
        '
        Me.cmdSampleMacro.BackColor = System.Drawing.Color.Transparent
        Me.cmdSampleMacro.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSampleMacro.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSampleMacro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSampleMacro.Location = New System.Drawing.Point(13, 384)
        Me.cmdSampleMacro.Name = "cmdSampleMacro"
        Me.cmdSampleMacro.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSampleMacro.Size = New System.Drawing.Size(101, 23)
        Me.cmdSampleMacro.TabIndex = 102
        Me.cmdSampleMacro.Text = "Sample Script"
        Me.cmdSampleMacro.UseVisualStyleBackColor = False
        '
        'MapSeriesPropertyPage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.sstabSeriesProperties)
        Me.Controls.Add(Me.Image2)
        Me.Controls.Add(Me.lblTitle2)
        Me.Controls.Add(Me.lblTitle)
        Me.Name = "MapSeriesPropertyPage"
        Me.Size = New System.Drawing.Size(446, 569)
        CType(Me.Image2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sstabSeriesProperties.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.txtAdjacentRotationBottom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAdjacentRotationRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAdjacentRotationLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAdjacentRotationTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2.ResumeLayout(False)
        CType(Me.picAdjacentSymbol, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.Frame4.ResumeLayout(False)
        Me.Frame4.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        CType(Me.picMaskSymbol, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.fraBefore.ResumeLayout(False)
        Me.fraBefore.PerformLayout()
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
