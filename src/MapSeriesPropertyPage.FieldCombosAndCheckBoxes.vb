' Fills the field pickers of the map series property page from the chosen index layer, and wires
' the page's checkboxes, combo boxes and buttons to its shared state. Choosing an index layer
' resolves the layer and resets every stored field name and field-dependent flag.
' PopulateFieldCombos then rebuilds the lists, enables each control by field availability, reports
' and clears stored names that are no longer listed, and displays the names. Most handlers return
' at once while m_bInitializing is set; otherwise they call UpdateProperties, and several also
' enable or disable the controls that depend on their checkbox. The buttons open the expression
' editor for adjacent text, open the symbol selector for the side text symbols, and insert a
' sample macro into the host's VBA project.
#Region "Imports"
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.DisplayUI
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.ADF
Imports System.Runtime.InteropServices
Imports stdole

#End Region

Partial Public Class MapSeriesPropertyPage
    Inherits System.Windows.Forms.UserControl
    Implements ESRI.ArcGIS.Framework.IComPropertyPage

    ''' <summary>
    ''' Rebuilds the seven field combo boxes from m_pIndexLayer's fields, then enables each picker
    ''' and its checkbox only when a usable field was found. Each stored field name is then checked
    ''' against its rebuilt list. Names not found are reported, reset to "&lt;None&gt;" and flagged
    ''' through m_bInitialPropertiesChanged. As a result, every combo ends up showing a listed entry
    ''' or "&lt;None&gt;".
    ''' </summary>
    Private Sub PopulateFieldCombos()

        Dim i As Object
        Dim pFields As IFields
        Dim pIDisplayTable As IDisplayTable

        ' Clearing first keeps repeated calls, one for each index layer change, from stacking the
        ' old layer's fields onto the new ones.
        cmbIndexField.Items.Clear()
        cmbRotateField.Items.Clear()
        cmbScaleField.Items.Clear()
        cmbReferenceScaleField.Items.Clear()
        cmbPageNameField.Items.Clear()
        cmbGridField.Items.Clear()
        cmbCoordinateSystemField.Items.Clear()

        ' "<None>" is always item 0, so a count of 1 later means no eligible field was found. It
        ' also means a stored "<None>" always passes the existence checks below.
        cmbIndexField.Items.Add("<None>")
        cmbRotateField.Items.Add("<None>")
        cmbScaleField.Items.Add("<None>")
        cmbReferenceScaleField.Items.Add("<None>")
        cmbPageNameField.Items.Add("<None>")
        cmbGridField.Items.Add("<None>")
        cmbCoordinateSystemField.Items.Add("<None>")

        ' When the name is "<None>", m_pIndexLayer is not read at all, so the stored name and the
        ' layer object must agree whenever the name is anything else.
        If m_sIndexLayerName <> "<None>" Then
            pIDisplayTable = CType(m_pIndexLayer, IDisplayTable)
            ' When the layer's display table is a relationship query table, the fields come from
            ' that table, so joined fields can be picked. Otherwise only the feature class's own
            ' fields are listed.
            If TypeOf pIDisplayTable.DisplayTable Is IRelQueryTable Then
                pFields = pIDisplayTable.DisplayTable.Fields
            Else
                pFields = m_pIndexLayer.FeatureClass.Fields
            End If

            For i = 0 To pFields.FieldCount - 1
                ' The field type decides which pickers receive the field. For example, a string
                ' field "SHEET" goes to index, page name, grid and coordinate system. A Double
                ' field "SCALE" goes to index, scale, rotate, reference scale, page name and
                ' coordinate system, but not grid. Any type not listed in these two cases is
                ' offered in no picker.
                Select Case pFields.Field(i).Type
                    Case ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeString
                        cmbIndexField.Items.Add(pFields.Field(i).Name)
                        cmbPageNameField.Items.Add(pFields.Field(i).Name)
                        cmbGridField.Items.Add(pFields.Field(i).Name)
                        cmbCoordinateSystemField.Items.Add(pFields.Field(i).Name)
                    Case ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeDouble, _
                        ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeInteger, _
                        ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeOID, _
                        ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeSingle, _
                        ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeSmallInteger
                        ' Numeric Shape_Length and Shape_Area fields are skipped. UCase makes the
                        ' test case-insensitive, so "shape_area" and "SHAPE_Area" are left out of
                        ' every list as well.
                        If UCase(pFields.Field(i).Name) <> "SHAPE_LENGTH" And UCase(pFields.Field(i).Name) <> "SHAPE_AREA" Then
                            cmbIndexField.Items.Add(pFields.Field(i).Name)
                            cmbScaleField.Items.Add(pFields.Field(i).Name)
                            cmbRotateField.Items.Add(pFields.Field(i).Name)
                            cmbReferenceScaleField.Items.Add(pFields.Field(i).Name)
                            cmbPageNameField.Items.Add(pFields.Field(i).Name)
                            cmbCoordinateSystemField.Items.Add(pFields.Field(i).Name)
                        End If
                End Select
            Next i
            ' Each block compares with 1 because "<None>" is always present. These blocks look
            ' only at field availability, not at checkbox state, so a picker can be enabled here
            ' while its checkbox is unchecked.
            If cmbIndexField.Items.Count <= 1 Then
                chkSortIndex.Enabled = False
                cmbIndexField.Enabled = False
                chkReverseSort.Enabled = False
            Else
                chkSortIndex.Enabled = True
                cmbIndexField.Enabled = True
                chkReverseSort.Enabled = True
            End If
            If cmbRotateField.Items.Count <= 1 Then
                cmbRotateField.Enabled = False
                chkRotatePages.Enabled = False
            Else
                cmbRotateField.Enabled = True
                chkRotatePages.Enabled = True
            End If
            ' The scale field's availability also decides whether optExtentField can be chosen.
            If cmbScaleField.Items.Count <= 1 Then
                cmbScaleField.Enabled = False
                optExtentField.Enabled = False
            Else
                cmbScaleField.Enabled = True
                optExtentField.Enabled = True
            End If
            If cmbReferenceScaleField.Items.Count <= 1 Then
                cmbReferenceScaleField.Enabled = False
                chkReferenceScale.Enabled = False
            Else
                cmbReferenceScaleField.Enabled = True
                chkReferenceScale.Enabled = True
            End If
            If cmbPageNameField.Items.Count <= 1 Then
                cmbPageNameField.Enabled = False
                chkPageName.Enabled = False
            Else
                cmbPageNameField.Enabled = True
                chkPageName.Enabled = True
            End If
            If cmbGridField.Items.Count <= 1 Then
                cmbGridField.Enabled = False
                chkReferenceGrid.Enabled = False
            Else
                cmbGridField.Enabled = True
                chkReferenceGrid.Enabled = True
            End If
            ' One coordinate system field gates three checkboxes together: update, add extension
            ' and add path.
            If cmbCoordinateSystemField.Items.Count <= 1 Then
                cmbCoordinateSystemField.Enabled = False
                chkCoordianteSystem.Enabled = False
                chkCoordinateSystemAddExtension.Enabled = False
                chkCoordinateSystemAddPath.Enabled = False
            Else
                cmbCoordinateSystemField.Enabled = True
                chkCoordianteSystem.Enabled = True
                chkCoordinateSystemAddExtension.Enabled = True
                chkCoordinateSystemAddPath.Enabled = True
            End If
        Else
            ' With no index layer, every list holds only "<None>" and every picker and dependent
            ' option is disabled.
            cmbIndexField.Enabled = False
            cmbRotateField.Enabled = False
            cmbScaleField.Enabled = False
            cmbReferenceScaleField.Enabled = False
            cmbPageNameField.Enabled = False
            cmbGridField.Enabled = False
            cmbCoordinateSystemField.Enabled = False
            chkSortIndex.Enabled = False
            chkReverseSort.Enabled = False
            chkRotatePages.Enabled = False
            optExtentField.Enabled = False
            chkReferenceScale.Enabled = False
            chkPageName.Enabled = False
            chkReferenceGrid.Enabled = False
            chkCoordianteSystem.Enabled = False
            chkCoordinateSystemAddExtension.Enabled = False
            chkCoordinateSystemAddPath.Enabled = False
        End If

        ' These checks run after both branches. With no index layer, any stored name other than
        ' "<None>" is therefore reported and cleared. Each missing name shows its own message box,
        ' so several can appear one after another.
        If Not ExistsInComboBoxList(cmbIndexField, m_sIndexFieldName) Then
            MsgBox("Sort field '" & m_sIndexFieldName & "' no longer exists in Index Layer '" & m_sIndexLayerName & "'!", MsgBoxStyle.Critical, "Field Not Found!")
            m_sIndexFieldName = "<None>"
            m_bInitialPropertiesChanged = True
        End If
        If Not ExistsInComboBoxList(cmbRotateField, m_sRotateFieldName) Then
            MsgBox("Rotation field '" & m_sRotateFieldName & "' no longer exists in Index Layer '" & m_sIndexLayerName & "'!", MsgBoxStyle.Critical, "Field Not Found!")
            m_sRotateFieldName = "<None>"
            m_bInitialPropertiesChanged = True
        End If
        If Not ExistsInComboBoxList(cmbScaleField, m_sScaleFieldName) Then
            MsgBox("Map Scale field '" & m_sScaleFieldName & "' no longer exists in Index Layer '" & m_sIndexLayerName & "'!", MsgBoxStyle.Critical, "Field Not Found!")
            m_sScaleFieldName = "<None>"
            ' When the scale field is cleared, an extent type of 2 is moved to 0 and
            ' optExtentAutomatic is checked, so the stored type and the option buttons stay in
            ' step.
            If m_lExtentType = 2 Then
                m_lExtentType = 0
                optExtentAutomatic.Checked = True
            End If
            m_bInitialPropertiesChanged = True
        End If
        If Not ExistsInComboBoxList(cmbReferenceScaleField, m_sReferenceScaleFieldName) Then
            MsgBox("Reference Scale field '" & m_sReferenceScaleFieldName & "' no longer exists in Index Layer '" & m_sIndexLayerName & "'!", MsgBoxStyle.Critical, "Field Not Found!")
            m_sReferenceScaleFieldName = "<None>"
            m_bInitialPropertiesChanged = True
        End If
        If Not ExistsInComboBoxList(cmbPageNameField, m_sPageNameFieldName) Then
            MsgBox("Page Name field '" & m_sPageNameFieldName & "' no longer exists in Index Layer '" & m_sIndexLayerName & "'!", MsgBoxStyle.Critical, "Field Not Found!")
            m_sPageNameFieldName = "<None>"
            m_bInitialPropertiesChanged = True
        End If
        If Not ExistsInComboBoxList(cmbGridField, m_sGridFieldName) Then
            MsgBox("Reference Grid field '" & m_sGridFieldName & "' no longer exists in Index Layer '" & m_sIndexLayerName & "'!", MsgBoxStyle.Critical, "Field Not Found!")
            m_sGridFieldName = "<None>"
            m_bInitialPropertiesChanged = True
        End If
        If Not ExistsInComboBoxList(cmbCoordinateSystemField, m_sCoordianteSystemField) Then
            MsgBox("Coordinate System field '" & m_sCoordianteSystemField & "' no longer exists in Index Layer '" & m_sIndexLayerName & "'!", MsgBoxStyle.Critical, "Field Not Found!")
            m_sCoordianteSystemField = "<None>"
            m_bInitialPropertiesChanged = True
        End If

        ' Text is assigned last so the combos show the names as they stand after any resets.
        ' Because matching is case-insensitive, the displayed text keeps the stored name's casing,
        ' which may differ from the list entry's casing.
        cmbIndexField.Text = m_sIndexFieldName
        cmbRotateField.Text = m_sRotateFieldName
        cmbScaleField.Text = m_sScaleFieldName
        cmbReferenceScaleField.Text = m_sReferenceScaleFieldName
        cmbPageNameField.Text = m_sPageNameFieldName
        cmbGridField.Text = m_sGridFieldName
        cmbCoordinateSystemField.Text = m_sCoordianteSystemField

    End Sub

    ''' <summary>
    ''' Scans the items in order and stops at the first match. StrComp with CompareMethod.Text
    ''' compares without case, so "scale" matches an item "SCALE". An empty list returns False. Each
    ''' item is converted with CStr before comparing.
    ''' </summary>
    Private Function ExistsInComboBoxList(ByVal pComboBox As System.Windows.Forms.ComboBox, ByVal sString As String) As Boolean
        Dim bReturn As Boolean
        Dim i As Object
        Dim sItem As Object
        bReturn = False
        For i = 0 To pComboBox.Items.Count - 1
            sItem = pComboBox.Items.Item(i)
            If StrComp(CStr(sItem), sString, CompareMethod.Text) = 0 Then
                bReturn = True
                Exit For
            End If
        Next i
        ExistsInComboBoxList = bReturn
    End Function

    ''' <summary>
    ''' When automatic rotation is checked, the four manual rotation boxes for the adjacent sides
    ''' are disabled, and they are re-enabled when it is unchecked. UpdateProperties runs before the
    ''' enabled states change.
    ''' </summary>
    Private Sub chkAdjacentAutomaticRotation_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAdjacentAutomaticRotation.CheckStateChanged
        ' This guard is shared by almost every handler here: changes made to controls while
        ' m_bInitializing is set neither call UpdateProperties nor alter other controls.
        If m_bInitializing Then Exit Sub
        UpdateProperties()

        If chkAdjacentAutomaticRotation.CheckState = System.Windows.Forms.CheckState.Checked Then
            txtAdjacentRotationTop.Enabled = False
            txtAdjacentRotationBottom.Enabled = False
            txtAdjacentRotationLeft.Enabled = False
            txtAdjacentRotationRight.Enabled = False
        Else
            txtAdjacentRotationTop.Enabled = True
            txtAdjacentRotationBottom.Enabled = True
            txtAdjacentRotationLeft.Enabled = True
            txtAdjacentRotationRight.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Checkbox handlers like this one do nothing besides pushing the page state through
    ''' UpdateProperties.
    ''' </summary>
    Private Sub chkClipFrame_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkClipFrame.CheckStateChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub chkExpandMask_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkExpandMask.CheckStateChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()
    End Sub

    ''' <summary>
    ''' The four label-side checkboxes (bottom, left, right, top) each only refresh the properties,
    ''' with no dependent controls.
    ''' </summary>
    Private Sub chkLabelBottom_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkLabelBottom.CheckStateChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub ChkLabelLeft_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkLabelLeft.CheckStateChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub ChkLabelRight_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkLabelRight.CheckStateChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub chkLabelTop_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkLabelTop.CheckStateChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub chkListAllAdjacent_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkListAllAdjacent.CheckStateChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub chkLabelAdjacent_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkLabelAdjacent.CheckStateChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()
    End Sub

    ''' <summary>
    ''' The mask checkboxes (mask, expand, reverse) likewise only refresh the properties.
    ''' </summary>
    Private Sub chkMask_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMask.CheckStateChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()
    End Sub

    ''' <summary>
    ''' Ties the page name picker's enabled state to this checkbox. PopulateFieldCombos sets the
    ''' same picker by field availability alone, so whichever runs last decides its state.
    ''' </summary>
    Private Sub chkPageName_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPageName.CheckStateChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()
        If chkPageName.CheckState = System.Windows.Forms.CheckState.Checked Then
            cmbPageNameField.Enabled = True
        Else
            cmbPageNameField.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Enables the grid field picker only while the reference grid checkbox is checked.
    ''' </summary>
    Private Sub chkReferenceGrid_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkReferenceGrid.CheckStateChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()
        If chkReferenceGrid.CheckState = System.Windows.Forms.CheckState.Checked Then
            cmbGridField.Enabled = True
        Else
            cmbGridField.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Enables the reference scale field picker only while its checkbox is checked.
    ''' </summary>
    Private Sub chkReferenceScale_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkReferenceScale.CheckStateChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()
        If chkReferenceScale.CheckState = System.Windows.Forms.CheckState.Checked Then
            cmbReferenceScaleField.Enabled = True
        Else
            cmbReferenceScaleField.Enabled = False
        End If
    End Sub

    Private Sub chkReverseMask_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkReverseMask.CheckStateChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub chkReverseSort_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkReverseSort.CheckStateChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub chkRotateAdjacentCorners_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRotateAdjacentCorners.CheckStateChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()
    End Sub

    ''' <summary>
    ''' Enables the rotation field picker only while page rotation is checked.
    ''' </summary>
    Private Sub chkRotatePages_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRotatePages.CheckStateChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()
        If chkRotatePages.CheckState = System.Windows.Forms.CheckState.Checked Then
            cmbRotateField.Enabled = True
        Else
            cmbRotateField.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The macro checkboxes only refresh the properties here.
    ''' </summary>
    Private Sub chkRunMacroAfter_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRunMacroAfter.CheckStateChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub chkRunMacroBefore_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRunMacroBefore.CheckStateChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()
    End Sub

    ''' <summary>
    ''' Sorting controls both the index field picker and the reverse option, the same pair that
    ''' PopulateFieldCombos groups by field availability.
    ''' </summary>
    Private Sub chkSortIndex_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSortIndex.CheckStateChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()
        If chkSortIndex.CheckState = System.Windows.Forms.CheckState.Checked Then
            cmbIndexField.Enabled = True
            chkReverseSort.Enabled = True
        Else
            cmbIndexField.Enabled = False
            chkReverseSort.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' A uniform symbol means the top symbol serves all sides. Checking it locks the side options,
    ''' selects the top option and previews the top symbol. Unchecking re-enables the options but
    ''' leaves the current preview and selection as they are.
    ''' </summary>
    Private Sub chkUniformAdjacentSymbol_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkUniformAdjacentSymbol.CheckStateChanged

        If m_bInitializing Then Exit Sub

        If chkUniformAdjacentSymbol.CheckState = System.Windows.Forms.CheckState.Checked Then
            optAdjacentSymbolTop.Enabled = False
            optAdjacentSymbolBottom.Enabled = False
            optAdjacentSymbolLeft.Enabled = False
            optAdjacentSymbolRight.Enabled = False
            optAdjacentSymbolTop.Checked = True
            ' The preview image is rendered at the picture box's client width and height.
            picAdjacentSymbol.Image = General_Functions.ImageFromSymbol(m_pTextSymTop, picAdjacentSymbol.ClientRectangle.Width, picAdjacentSymbol.ClientRectangle.Height)
        Else
            optAdjacentSymbolTop.Enabled = True
            optAdjacentSymbolBottom.Enabled = True
            optAdjacentSymbolLeft.Enabled = True
            optAdjacentSymbolRight.Enabled = True
        End If

        ' Unlike the other handlers, UpdateProperties runs last here, after the top option has
        ' been forced and the preview redrawn.
        UpdateProperties()

    End Sub

    ''' <summary>
    ''' Field combo handlers only refresh the properties. A field change does not repopulate any
    ''' list.
    ''' </summary>
    Private Sub cmbGridField_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbGridField.SelectedIndexChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub cmbIndexField_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbIndexField.SelectedIndexChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()
    End Sub

    ''' <summary>
    ''' The order matters here. The layer is resolved first, then every field name and
    ''' field-dependent flag is reset, then the lists are rebuilt and the properties pushed. Because
    ''' the names are already "&lt;None&gt;" when PopulateFieldCombos runs, its existence checks
    ''' raise no messages on a layer change.
    ''' </summary>
    Private Sub cmbIndexLayer_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbIndexLayer.SelectedIndexChanged
        If m_bInitializing Then Exit Sub
        m_sIndexLayerName = cmbIndexLayer.Text
        If m_sIndexLayerName <> "<None>" Then
            ' Looks the layer up by name in the map of m_MapFrame. Nothing means no feature layer
            ' with that name was found.
            m_pIndexLayer = General_Functions.FindFeatureLayer(m_sIndexLayerName, m_MapFrame.Map)
            If m_pIndexLayer Is Nothing Then
                MsgBox("Index Layer no longer exists in Data Frame!", MsgBoxStyle.Critical, "Index Not Found!")
                ' As on load, a missing layer counts as no index layer, so no fields are read.
                m_sIndexLayerName = "<None>"
            End If
        End If
        ' Field names chosen for the previous layer are discarded, even if the new layer has
        ' fields with the same names.
        m_sIndexFieldName = "<None>"
        m_sScaleFieldName = "<None>"
        m_sRotateFieldName = "<None>"
        m_sReferenceScaleFieldName = "<None>"
        m_sPageNameFieldName = "<None>"
        m_sCoordianteSystemField = "<None>"
        m_sGridFieldName = "<None>"
        ' Extent type 2 is dropped to 0 because the scale field has just been cleared, matching
        ' the rule in PopulateFieldCombos.
        If m_lExtentType = 2 Then m_lExtentType = 0
        ' The field-dependent feature flags restart as False for the new layer.
        m_bRotatePages = False
        m_bCanDrawPages = False
        m_bSetReferenceScale = False
        m_bSetPageName = False
        m_bCoordianteSystemUpdate = False
        PopulateFieldCombos()
        UpdateProperties()
    End Sub

    Private Sub cmbMarginType_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbMarginType.SelectedIndexChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub cmbPageNameField_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbPageNameField.SelectedIndexChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub cmbReferenceScaleField_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbReferenceScaleField.SelectedIndexChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub cmbRotateField_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbRotateField.SelectedIndexChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub cmbScaleField_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbScaleField.SelectedIndexChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()
    End Sub

    ''' <summary>
    ''' Opens the expression editor on the index layer's table, seeded with the current adjacent
    ''' text and two extra tokens. col lists the token names in order, and colValues holds each
    ''' token's description keyed by the token.
    ''' </summary>
    Private Sub cmdAdjacentText_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdjacentText.Click

        m_pExpressionBuilder = New FENDEVEXExpressions.FENDEVEXExpressionEvaluator
        Dim pIDisplayTable As IDisplayTable
        Dim pFClass As IFeatureClass
        Dim colValues As Collection
        Dim col As New Collection
        Dim sClause As String

        colValues = New Collection

        ' $$PAGE_NUMBER and $$ADJACENT_PAGE_NUMBER are offered to the editor alongside the table's
        ' fields.
        col.Add("$$PAGE_NUMBER")
        col.Add("$$ADJACENT_PAGE_NUMBER")

        ' Collection.Add takes the item first and the key second, so each description is stored
        ' under its token name.
        colValues.Add("Page number of current page", "$$PAGE_NUMBER")
        colValues.Add("Page number of page adjacent to current page", "$$ADJACENT_PAGE_NUMBER")

        ' The table is taken from m_pIndexLayer, which was set when an index layer was chosen.
        pFClass = m_pIndexLayer.FeatureClass
        pIDisplayTable = CType(m_pIndexLayer, IDisplayTable)
        If TypeOf pIDisplayTable.DisplayTable Is IRelQueryTable Then
            sClause = m_pExpressionBuilder.EditExpression(CType(pIDisplayTable, ITable), txtAdjacentText.Text, col, colValues)
        Else
            sClause = m_pExpressionBuilder.EditExpression(CType(pFClass, ITable), txtAdjacentText.Text, col, colValues)
        End If

        ' An empty result leaves the existing expression untouched. For example, if the editor
        ' returns "", txtAdjacentText keeps its text.
        If sClause <> "" Then
            txtAdjacentText.Text = sClause
        End If

    End Sub

    ''' <summary>
    ''' Opens the symbol selector for one text symbol: the top symbol when uniform, otherwise the
    ''' symbol for whichever side option is checked. The whole handler exits when m_pTextSymTop is
    ''' Nothing, even when another side would have been edited.
    ''' </summary>
    Private Sub cmdLabelProps_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLabelProps.Click

        Dim pSelector As ISymbolSelector

        If m_pTextSymTop Is Nothing Then Exit Sub

        pSelector = New SymbolSelector
        If chkUniformAdjacentSymbol.CheckState = System.Windows.Forms.CheckState.Checked Then

            If pSelector.AddSymbol(m_pTextSymTop) Then
                ' The page's window handle is passed as the dialog's parent. A False result, such
                ' as a cancelled dialog, leaves the symbol and preview unchanged.
                If pSelector.SelectSymbol(Me.Handle.ToInt32) Then
                    ' Only one symbol was added, so the edited symbol is read back at index 0 and
                    ' replaces the stored reference.
                    m_pTextSymTop = CType(pSelector.GetSymbolAt(0), ISimpleTextSymbol)
                    ' The sample text is set to the font name and size for the preview. Str adds a
                    ' leading space to positive numbers, so Arial at size 10 yields "Arial  10"
                    ' with two spaces.
                    m_pTextSymTop.Text = m_pTextSymTop.Font.Name & " " & Str(m_pTextSymTop.Size)

                    picAdjacentSymbol.Image = General_Functions.ImageFromSymbol(m_pTextSymTop, picAdjacentSymbol.ClientRectangle.Width, picAdjacentSymbol.ClientRectangle.Height)

                    UpdateProperties()
                End If
            End If

        Else

            ' If none of the four side options is checked, no selector opens and nothing changes.
            If optAdjacentSymbolTop.Checked Then
                If pSelector.AddSymbol(m_pTextSymTop) Then
                    If pSelector.SelectSymbol(Me.Handle.ToInt32) Then
                        m_pTextSymTop = CType(pSelector.GetSymbolAt(0), ISimpleTextSymbol)
                        m_pTextSymTop.Text = m_pTextSymTop.Font.Name & " " & Str(m_pTextSymTop.Size)

                        picAdjacentSymbol.Image = General_Functions.ImageFromSymbol(m_pTextSymTop, picAdjacentSymbol.ClientRectangle.Width, picAdjacentSymbol.ClientRectangle.Height)

                        UpdateProperties()
                    End If
                End If
            ElseIf optAdjacentSymbolBottom.Checked Then
                ' The bottom, left and right branches repeat the top branch's steps with their own
                ' symbol field.
                If pSelector.AddSymbol(m_pTextSymBottom) Then
                    If pSelector.SelectSymbol(Me.Handle.ToInt32) Then
                        m_pTextSymBottom = CType(pSelector.GetSymbolAt(0), ISimpleTextSymbol)
                        m_pTextSymBottom.Text = m_pTextSymBottom.Font.Name & " " & Str(m_pTextSymBottom.Size)

                        picAdjacentSymbol.Image = General_Functions.ImageFromSymbol(m_pTextSymBottom, picAdjacentSymbol.ClientRectangle.Width, picAdjacentSymbol.ClientRectangle.Height)

                        UpdateProperties()
                    End If
                End If
            ElseIf optAdjacentSymbolLeft.Checked Then
                If pSelector.AddSymbol(m_pTextSymLeft) Then
                    If pSelector.SelectSymbol(Me.Handle.ToInt32) Then
                        m_pTextSymLeft = CType(pSelector.GetSymbolAt(0), ISimpleTextSymbol)
                        m_pTextSymLeft.Text = m_pTextSymLeft.Font.Name & " " & Str(m_pTextSymLeft.Size)

                        picAdjacentSymbol.Image = General_Functions.ImageFromSymbol(m_pTextSymLeft, picAdjacentSymbol.ClientRectangle.Width, picAdjacentSymbol.ClientRectangle.Height)

                        UpdateProperties()
                    End If
                End If
            ElseIf optAdjacentSymbolRight.Checked Then
                If pSelector.AddSymbol(m_pTextSymRight) Then
                    If pSelector.SelectSymbol(Me.Handle.ToInt32) Then
                        m_pTextSymRight = CType(pSelector.GetSymbolAt(0), ISimpleTextSymbol)
                        m_pTextSymRight.Text = m_pTextSymRight.Font.Name & " " & Str(m_pTextSymRight.Size)

                        picAdjacentSymbol.Image = General_Functions.ImageFromSymbol(m_pTextSymRight, picAdjacentSymbol.ClientRectangle.Width, picAdjacentSymbol.ClientRectangle.Height)

                        UpdateProperties()
                    End If
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Gets the running application through AppRef and its VBA interface. It then creates Module1
    ''' in the project and inserts a sample Sub with the four parameters a map series macro
    ''' receives, and finally tells the user where to find it.
    ''' </summary>
    Private Sub cmdSampleMacro_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSampleMacro.Click

        Dim pApp As IApplication
        Dim pVBA As IVbaApplication
        Dim sCode As String

        ' AppRef returns a reference to the application hosting this page, and it is then used as
        ' an IVbaApplication.
        pApp = CType(CreateObject("esriFramework.AppRef"), IApplication)
        pVBA = pApp

        pVBA.CreateCodeModule("Project", "Module1")
        ' Each doubled quote in this literal becomes a single quote in the generated VBA source.
        ' vbCrLf and vbTab lay the code out as separate indented lines.
        sCode = "Public Sub MapSeriesSample (pMap As IMap, pIndexLayer As IFeatureLayer, pFeature As IFeature, lPageNumber As Long)" & vbCrLf & vbCrLf & _
            vbTab & "'The above 4 arguements are required for any macro you are running from the map series frame." & vbCrLf & _
            vbTab & "'These arguements allow you to get information about the map series page that is currently active." & vbCrLf & vbCrLf & _
            vbTab & "'pMap: The MapSeriesFrame map" & vbCrLf & _
            vbTab & "'pIndexLayer: The MapSeriesFrame index layer" & vbCrLf & _
            vbTab & "'pFeature: The polygon feature in the index layer for the current page in series" & vbCrLf & _
            vbTab & "'lPageNumber: The current page number in the series" & vbCrLf & vbCrLf & _
            vbTab & "MsgBox ""Map Name: "" & pMap.Name & vbNewLine & ""Index Layer Name: "" & pIndexLayer.Name & vbNewLine & ""Current Page OID: "" & pFeature.OID & vbNewLine & ""Current Page Number: "" & lPageNumber " & vbCrLf & vbCrLf & _
            "End Sub"
        ' InsertCode targets the module created just above, so the module must be created before
        ' the code is inserted.
        pVBA.InsertCode("Project", "Module1", sCode)

        MsgBox("A macro named MapSeriesSample has been created in Module1 of this Project." & vbNewLine & vbNewLine & "You can view this macro by opening the Visual Basic Editor found in Tools / Macros in ArcMap's main menu", MsgBoxStyle.Information)

    End Sub

End Class
