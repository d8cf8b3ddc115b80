Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.CartoUI
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Carto

Partial Public Class MapSeriesPropertyPage
    Inherits System.Windows.Forms.UserControl
    Implements ESRI.ArcGIS.Framework.IComPropertyPage

    ''' <summary>
    ''' Fills every control from the stored m_ fields. If the saved index layer is missing from this
    ''' data frame or is no longer valid, the index-related fields are reset before any control
    ''' reads them, so the later steps show the reset values.
    ''' </summary>
    Private Sub PopulateForm()
        'This procedure populates the controls of the form

        '****************************************************************************************
        'INDEX LAYER TAB
        '****************************************************************************************
        'Add the index layers at the top level of the map
        cmbIndexLayer.Items.Clear()
        ' "<None>" always takes item 0, so the combo counts as empty when it holds one item or
        ' fewer (see the Enabled check below).
        cmbIndexLayer.Items.Add("<None>")
        Dim lMapLayer As Integer
        For lMapLayer = 0 To m_MapFrame.Map.LayerCount - 1
            'Check if it is a layer
            If TypeOf m_MapFrame.Map.Layer(lMapLayer) Is ICompositeLayer Then
                ' Composite layers go to GetCompositeLayerLayers instead of AddLayerToLists, so
                ' the composite layer itself is never added at this level.
                GetCompositeLayerLayers(CType(m_MapFrame.Map.Layer(lMapLayer), ICompositeLayer))
            Else
                AddLayerToLists(m_MapFrame.Map.Layer(lMapLayer))
            End If
        Next lMapLayer

        'Make the index combo unavailable if it is empty
        If cmbIndexLayer.Items.Count <= 1 Then
            cmbIndexLayer.Enabled = False
        Else
            cmbIndexLayer.Enabled = True
        End If

        'Check if the index layer still exists in the current data frame. It may not have been stored because you
        'were working with another data frame or it may have been removed from this data frame since the preferences
        'were saved
        If m_sIndexLayerName <> "<None>" Then
            'Attempt to get a reference to the layer
            m_pIndexLayer = FindFeatureLayer(m_sIndexLayerName, m_MapFrame.Map)
            ' This reset block and the one in the Valid branch below are identical. A field added
            ' to one must also be added to the other.
            If m_pIndexLayer Is Nothing Then
                'The index layer doesn't exists in this data frame so check for this
                MsgBox("Index Layer '" & m_sIndexLayerName & "' no longer exists in Data Frame!", MsgBoxStyle.Critical, "Index Not Found!")
                'Change all of the parameters
                m_sIndexLayerName = "<None>"
                m_sIndexFieldName = "<None>"
                m_sScaleFieldName = "<None>"
                m_sRotateFieldName = "<None>"
                m_sReferenceScaleFieldName = "<None>"
                m_sPageNameFieldName = "<None>"
                m_sGridFieldName = "<None>"
                ' Extent type 2 matches optExtentField and reads its extent from an index field,
                ' so it cannot stand without an index layer and falls back to 0 (automatic). Type
                ' 1 (fixed) is kept.
                If m_lExtentType = 2 Then m_lExtentType = 0
                m_bRotatePages = False
                m_bCanDrawPages = False
                ' Flags that the loaded preferences were altered during loading, so the cleared
                ' values differ from what was saved.
                m_bInitialPropertiesChanged = True
            Else
                ' Valid is only checked once the layer has been found, because m_pIndexLayer is
                ' Nothing in the other branch.
                If Not m_pIndexLayer.Valid Then
                    'The index layer may have been on a layout before and subsequently deleted
                    MsgBox("Index Layer '" & m_sIndexLayerName & "' not valid in MxD Document!", MsgBoxStyle.Critical, "Index Not Found!")
                    'Change all of the parameters
                    m_sIndexLayerName = "<None>"
                    m_sIndexFieldName = "<None>"
                    m_sScaleFieldName = "<None>"
                    m_sRotateFieldName = "<None>"
                    m_sReferenceScaleFieldName = "<None>"
                    m_sPageNameFieldName = "<None>"
                    m_sGridFieldName = "<None>"
                    If m_lExtentType = 2 Then m_lExtentType = 0
                    m_bRotatePages = False
                    m_bCanDrawPages = False
                    m_bInitialPropertiesChanged = True
                End If
            End If
        End If

        'Set the index layer combo
        cmbIndexLayer.Text = m_sIndexLayerName

        'Sort the index table
        If m_bSortIndex Then
            chkSortIndex.CheckState = CheckState.Checked
        Else
            chkSortIndex.CheckState = CheckState.Unchecked
        End If

        'Reverse sort the index table
        If m_bReverseSort Then
            chkReverseSort.CheckState = CheckState.Checked
        Else
            chkReverseSort.CheckState = CheckState.Unchecked
        End If

        'The sort index and reverse sort index checkboxes are only valid if there is an index layer available
        If m_sIndexLayerName = "<None>" Then
            ' This check runs after the reset above, so a layer that has gone missing also
            ' disables the sort and field controls.
            chkSortIndex.Enabled = False
            cmbIndexField.Enabled = False
            chkReverseSort.Enabled = False
        Else
            chkSortIndex.Enabled = True
            cmbIndexField.Enabled = True
            chkReverseSort.Enabled = True
        End If

        'Populate the comboBoxes with the field names
        PopulateFieldCombos()

        'Rotate the pages if there is an index layer
        If m_bRotatePages Then
            chkRotatePages.CheckState = CheckState.Checked
        Else
            chkRotatePages.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        'Set the reference scale
        If m_bSetReferenceScale Then
            chkReferenceScale.CheckState = CheckState.Checked
        Else
            chkReferenceScale.CheckState = CheckState.Unchecked
        End If

        'Set the page name
        If m_bSetPageName Then
            chkPageName.CheckState = CheckState.Checked
        Else
            chkPageName.CheckState = CheckState.Unchecked
        End If

        'Set the reference grid name
        If m_bSetReferenceGrid Then
            chkReferenceGrid.CheckState = CheckState.Checked
        Else
            chkReferenceGrid.CheckState = CheckState.Unchecked
        End If

        '****************************************************************************************
        '   EXTENT OPTIONS
        '****************************************************************************************
        'Set the extent type
        If m_lExtentType = 0 Then
            ' Only 0, 1 and 2 are mapped. Any other stored value leaves all three extent options
            ' as they were.
            optExtentAutomatic.Checked = True
        ElseIf m_lExtentType = 1 Then
            OptExtentFixed.Checked = True
        ElseIf m_lExtentType = 2 Then
            optExtentField.Checked = True
        End If

        'Set the margin
        cmbMarginType.Items.Clear()
        ' The items are cleared and re-added on every call, so repeated populating never
        ' duplicates them. They must exist before Text is set.
        cmbMarginType.Items.Add("Percent")
        cmbMarginType.Items.Add("Map Units")
        cmbMarginType.Text = m_sMarginType
        ' CStr formats with the current culture, so 2.5 shows as "2,5" on a comma-decimal system.
        ' Text read back from these boxes must be parsed with the same culture.
        txtMarginDistance.Text = CStr(m_dMarginDistance)

        'Set the fixed scale
        txtFixedScale.Text = CStr(m_dFixedScale)

        '****************************************************************************************
        '   ADVANCED OPTIONS
        '****************************************************************************************
        'Set the mask transparency
        txtMaskTransparency.Text = CStr(m_iMaskTransparency)

        'Clip frame
        If m_bClipFrame = True Then
            chkClipFrame.CheckState = CheckState.Checked
        Else
            chkClipFrame.CheckState = CheckState.Unchecked
        End If

        'Mask area outside page
        If m_bMask = True Then
            chkMask.CheckState = CheckState.Checked
        Else
            chkMask.CheckState = CheckState.Unchecked
        End If

        'Mask as graphic layer or graphic
        If m_bMaskWithLayer = True Then
            optMaskAsLayer.Checked = True
        Else
            optMaskAsGraphic.Checked = True
        End If

        'Reverse mask
        If m_bReverseMask = True Then
            chkReverseMask.CheckState = CheckState.Checked
        Else
            chkReverseMask.CheckState = CheckState.Unchecked
        End If

        'Expand mask
        If m_bExpandMask Then
            chkExpandMask.CheckState = CheckState.Checked
        Else
            chkExpandMask.CheckState = CheckState.Unchecked
        End If
        txtMaskExpansion.Text = CStr(m_dMaskExpansion)

        '****************************************************************************************
        '   ADJACENT LABELS TAB
        '****************************************************************************************
        'Label adjacent pages
        If m_bLabelAdjacent Then
            chkLabelAdjacent.CheckState = CheckState.Checked
        Else
            chkLabelAdjacent.CheckState = CheckState.Unchecked
        End If

        'Automatically rotate the adjacent pages
        If m_bAutoRotateAdjacent Then
            chkAdjacentAutomaticRotation.CheckState = CheckState.Checked
        Else
            chkAdjacentAutomaticRotation.CheckState = CheckState.Unchecked
        End If
        ' The angles are always written to the boxes. Automatic rotation only disables the boxes,
        ' so the manual values survive switching it off.
        txtAdjacentRotationTop.Value = m_lRotatateAdjacentTop
        txtAdjacentRotationBottom.Value = m_lRotatateAdjacentBottom
        txtAdjacentRotationLeft.Value = m_lRotatateAdjacentLeft
        txtAdjacentRotationRight.Value = m_lRotatateAdjacentRight
        If m_bAutoRotateAdjacent Then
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

        'Label the top, bottom, left, or right page
        If m_bLabelTop Then
            chkLabelTop.CheckState = CheckState.Checked
        Else
            chkLabelTop.CheckState = CheckState.Unchecked
        End If

        If m_bLabelBottom Then
            chkLabelBottom.CheckState = CheckState.Checked
        Else
            chkLabelBottom.CheckState = CheckState.Unchecked
        End If

        If m_bLabelLeft Then
            ChkLabelLeft.CheckState = CheckState.Checked
        Else
            ChkLabelLeft.CheckState = CheckState.Unchecked
        End If
        If m_bLabelRight Then
            ChkLabelRight.CheckState = CheckState.Checked
        Else
            ChkLabelRight.CheckState = CheckState.Unchecked
        End If

        'Rotate adjacent corners
        If m_bRotateAdjacentCorners Then
            chkRotateAdjacentCorners.CheckState = CheckState.Checked
        Else
            chkRotateAdjacentCorners.CheckState = CheckState.Unchecked
        End If

        'List all adjacent pages
        If m_bListAllAdjacent Then
            chkListAllAdjacent.CheckState = CheckState.Checked
        Else
            chkListAllAdjacent.CheckState = CheckState.Unchecked
        End If

        'Adjacent text
        txtAdjacentText.Text = m_sAdjacentText

        'Adjacent distance
        txtAdjacentDistanceTop.Text = CStr(m_dAdjacentDistanceTop)
        txtAdjacentDistanceBottom.Text = CStr(m_dAdjacentDistanceBottom)
        txtAdjacentDistanceLeft.Text = CStr(m_dAdjacentDistanceLeft)
        txtAdjacentDistanceRight.Text = CStr(m_dAdjacentDistanceRight)

        'Uniform adjacent symbol
        If m_bUniformAdjacentSymbol Then
            ' Both branches check the Top option. Top is therefore the side selected on load, and
            ' the preview below always draws the Top symbol. With a uniform symbol the other sides
            ' are locked.
            chkUniformAdjacentSymbol.CheckState = CheckState.Checked
            optAdjacentSymbolTop.Enabled = False
            optAdjacentSymbolBottom.Enabled = False
            optAdjacentSymbolLeft.Enabled = False
            optAdjacentSymbolRight.Enabled = False
            optAdjacentSymbolTop.Checked = True
        Else
            chkUniformAdjacentSymbol.CheckState = CheckState.Unchecked
            optAdjacentSymbolTop.Enabled = True
            optAdjacentSymbolBottom.Enabled = True
            optAdjacentSymbolLeft.Enabled = True
            optAdjacentSymbolRight.Enabled = True
            optAdjacentSymbolTop.Checked = True
        End If

        'Default page
        txtDefaultPage.Text = m_lDefaultPage

        'Start page
        txtStartPage.Text = m_lStartPage

        'Muli-layer
        If m_bExpandNeighborSearch Then
            chkExpandNeighborSearch.CheckState = CheckState.Checked
        Else
            chkExpandNeighborSearch.CheckState = CheckState.Unchecked
        End If
        txtNeighborSearchExpansion.Text = CStr(m_dNeighborSearchExpansion)

        'Add the TextSymbols from the Dictionary to the TextSymbol variables
        m_pTextSymTop = CType(m_pAdjacentSymbolTop, ISimpleTextSymbol)
        ' As with the Top cast, each CType throws if the stored symbol does not implement
        ' ISimpleTextSymbol. A Nothing symbol stays Nothing.
        m_pTextSymBottom = CType(m_pAdjacentSymbolBottom, ISimpleTextSymbol)
        m_pTextSymLeft = CType(m_pAdjacentSymbolLeft, ISimpleTextSymbol)
        m_pTextSymRight = CType(m_pAdjacentSymbolRight, ISimpleTextSymbol)

        '****************************************************************************************
        '   MACROS TAB
        '****************************************************************************************
        'Check for macros
        If m_bRunMacroBefore Then
            chkRunMacroBefore.CheckState = CheckState.Checked
        Else
            chkRunMacroBefore.CheckState = CheckState.Unchecked
        End If
        txtBeforeDocument.Text = m_sMacroBeforeDocument
        txtBeforeModule.Text = m_sMacroBeforeModule
        txtBeforeMacro.Text = m_sMacroBeforeMacro

        If m_bRunMacroAfter Then
            chkRunMacroAfter.CheckState = CheckState.Checked
        Else
            chkRunMacroAfter.CheckState = CheckState.Unchecked
        End If
        txtAfterDocument.Text = m_sMacroAfterDocument
        txtAfterModule.Text = m_sMacroAfterModule
        txtAfterMacro.Text = m_sMacroAfterMacro

        ' The match is exact and case-sensitive. Any other value, including an empty one, takes
        ' the toolbox branch.
        If m_sMacroType = "VBA" Then
            chkMacroTypeVBA.CheckState = CheckState.Checked

            lblBeforeDocument.Text = "Document Name:"
            lblBeforeModule.Text = "Module Name:"
            lblBeforeMacro.Text = "Script Name:"
            lblBeforeDocumentOptions.Text = "(Project, Normal or TemplateProject)"

            lblAfterDocument.Text = "Document Name:"
            lblAfterModule.Text = "Module Name:"
            lblAfterMacro.Text = "Script Name:"
            lblAfterDocumentOptions.Text = "(Project, Normal or TemplateProject)"

            lblBeforeMacro.Visible = True
            txtBeforeMacro.Visible = True
            lblAfterMacro.Visible = True
            txtAfterMacro.Visible = True
            cmdSampleMacro.Visible = True
            lblSampleMacro.Visible = True
        Else
            chkMacroTypeVBA.CheckState = CheckState.Unchecked

            lblBeforeDocument.Text = "Toolbox Location:"
            lblBeforeModule.Text = "Tool Name:"
            lblBeforeMacro.Text = "Script Name:"
            lblBeforeDocumentOptions.Text = "(Include full path to toolbox)"

            lblAfterDocument.Text = "Toolbox Location:"
            lblAfterModule.Text = "Tool Name:"
            lblAfterMacro.Text = "Script Name:"
            lblAfterDocumentOptions.Text = "(Include full path to toolbox)"

            ' Only visibility changes here. The script names were already written to the boxes
            ' above, so they are kept when the type is switched back to VBA.
            lblBeforeMacro.Visible = False
            txtBeforeMacro.Visible = False
            lblAfterMacro.Visible = False
            txtAfterMacro.Visible = False
            cmdSampleMacro.Visible = False
            lblSampleMacro.Visible = False
        End If

        '****************************************************************************************
        '   SCALE RULES
        '****************************************************************************************
        'Rounding
        txtRounding.Text = CStr(m_dRounding)

        'Minimum and Maximum scales
        txtMinimumScale.Text = CStr(m_dScaleMinimum)
        txtMaximumScale.Text = CStr(m_dScaleMaximum)

        '****************************************************************************************
        '   COORDINATE SYSTEM FILE IDENTIFICATION
        '****************************************************************************************
        'Coordinate system update
        If m_bCoordianteSystemUpdate Then
            chkCoordianteSystem.CheckState = CheckState.Checked
        Else
            chkCoordianteSystem.CheckState = CheckState.Unchecked
        End If

        'Coordinate system add path
        If m_bCoordianteSystemAddPath Then
            chkCoordinateSystemAddPath.CheckState = CheckState.Checked
        Else
            chkCoordinateSystemAddPath.CheckState = CheckState.Unchecked
        End If

        If m_bCoordianteSystemAddExtension Then
            chkCoordinateSystemAddExtension.CheckState = CheckState.Checked
        Else
            chkCoordinateSystemAddExtension.CheckState = CheckState.Unchecked
        End If
        txtCoordinateSystemPath.Text = m_sCoordianteSystemPath
        txtCoordinateSystemExtension.Text = m_sCoordianteSystemExtension

        '****************************************************************************************
        '   DEFINITION QUERY LAYERS (IMPLIED BY DEFAULT)
        '****************************************************************************************
        'Add the layers to list
        Dim vNames As Object
        Dim vValue As Object
        ' GetAllProperties fills two parallel arrays of names and values. They are indexed
        ' late-bound, which depends on Option Strict Off. With no properties the loop below does
        ' not run.
        m_pDefinitionQueryLayers.GetAllProperties(vNames, vValue)
        tvwDefinitionQueryLayers.Nodes.Clear()
        Dim lLoop As Integer
        For lLoop = 0 To m_pDefinitionQueryLayers.Count - 1
            ' The property name becomes the node key, and therefore TreeNode.Name. The status
            ' lookup below depends on this, since it reads m_pDefinitionQueryStatus by the same
            ' name.
            tvwDefinitionQueryLayers.Nodes.Add(CStr(vNames(lLoop)), CStr(vValue(lLoop) & "   "))
        Next lLoop

        'Add the status of the Implied query for each layer
        Dim colNodes As Collection
        colNodes = MakeNodeCollection(tvwDefinitionQueryLayers.Nodes)
        Dim oChild As TreeNode
        ' A VB Collection is 1-based, so the loop runs from 1 to Count.
        For lLoop = 1 To colNodes.Count
            oChild = CType(colNodes.Item(lLoop), TreeNode)
            oChild.Checked = CBool(m_pDefinitionQueryStatus.GetProperty(oChild.Name))
        Next

        'Set the selected node, because it hasn't been set yet, if possible
        '(Deals with a previously known problem)
        If tvwDefinitionQueryLayers.Nodes.Count >= 1 Then
            ' A node must be selected before DefinitionQueryDescription runs. Edit and delete are
            ' enabled only when there is a node for them to act on.
            tvwDefinitionQueryLayers.SelectedNode = tvwDefinitionQueryLayers.Nodes(0)
            Call DefinitionQueryDescription()
            cmdDefinitionQueryDelete.Enabled = True
            cmdDefinitionQueryEdit.Enabled = True
        Else
            Call DefinitionQueryDescription()
            cmdDefinitionQueryDelete.Enabled = False
            cmdDefinitionQueryEdit.Enabled = False
        End If

        '****************************************************************************************
        '   SETUP THE IMAGE BOXES
        '****************************************************************************************
        'Show the symbol of one side of adjacent symbols in the Adjacent Labels Tab
        picAdjacentSymbol.Image = General_Functions.ImageFromSymbol(CType(m_pTextSymTop, ISymbol), picAdjacentSymbol.ClientRectangle.Width, picAdjacentSymbol.ClientRectangle.Height)

        'Show the symbol for the masked areas in the Advanced options tab
        m_pSymbol = m_pMaskSymbol
        ' The mask symbol is copied into the shared m_pSymbol before drawing. The preview is
        ' rendered at the picture box's current client size.
        picMaskSymbol.Image = General_Functions.ImageFromSymbol(m_pSymbol, picMaskSymbol.ClientRectangle.Width, picMaskSymbol.ClientRectangle.Height)

    End Sub


End Class
