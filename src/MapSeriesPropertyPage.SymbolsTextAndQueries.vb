' Handles the controls of the map series property page: the mask and adjacent-label symbol
' pickers, the scale and extent options, the event macro settings, the coordinate system options
' and the per-layer definition query list. Nearly every handler returns at once while
' m_bInitializing is True and otherwise calls UpdateProperties, so values set by code do not
' trigger a write but user edits do. Definition queries live in three property sets keyed by layer
' name: m_pDefinitionQueryLayers, m_pDefinitionQueryStatus and m_pDefinitionQueryProperties. The
' add and delete handlers change all three together, while the edit handler rewrites the name and
' query sets. After each change the tree view is rebuilt from m_pDefinitionQueryLayers and its
' check marks are restored from m_pDefinitionQueryStatus under the m_bInitializing guard.
' DefinitionQueryDescription then shows the selected layer's query as text.
Imports ESRI.ArcGIS
Imports ESRI.ArcGIS.Framework
Imports System.Runtime.InteropServices
Imports stdole
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.CartoUI
Imports ESRI.ArcGIS.ADF
Imports ESRI.ArcGIS.ADF.BaseClasses
Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.DisplayUI
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Partial Public Class MapSeriesPropertyPage
    Inherits System.Windows.Forms.UserControl
    Implements ESRI.ArcGIS.Framework.IComPropertyPage

#Region "Custom Property Page initialization Code"
    '****************************************************************
    '*New Data Frame Dialog Setup Code
    '****************************************************************
    Private Sub cmdSymbolProps_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSymbolProps.Click
        ' Opens the symbol selector on the current symbol. If the user accepts, it stores the
        ' chosen symbol, redraws its preview and writes the change.
        Dim pSymbolSelector As ISymbolSelector

        ' Nothing is shown or changed while m_pMaskSymbol has not been set.
        If m_pMaskSymbol Is Nothing Then Exit Sub

        pSymbolSelector = New SymbolSelector

        ' AddSymbol loads m_pSymbol as the single symbol to edit; if it returns False, the dialog
        ' is never shown.
        If pSymbolSelector.AddSymbol(m_pSymbol) = True Then
            ' The page's window handle is passed to the dialog. A False result leaves m_pSymbol as
            ' it was.
            If pSymbolSelector.SelectSymbol(Me.Handle.ToInt32()) = True Then
                ' Index 0 holds the result for the single symbol added above.
                m_pSymbol = pSymbolSelector.GetSymbolAt(0)
                ' The preview image is drawn at the picture box's client width and height.
                picMaskSymbol.Image = General_Functions.ImageFromSymbol(m_pSymbol, picMaskSymbol.ClientRectangle.Width, picMaskSymbol.ClientRectangle.Height)
                ' Runs only on an accepted selection, so cancelling the dialog writes nothing.
                UpdateProperties()
            End If
        End If
    End Sub

    '****************************************************************
    'Dialog Control TextChanged Code
    '****************************************************************
    Private Sub optAdjacentSymbolTop_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAdjacentSymbolTop.CheckedChanged
        'display top image
        If m_bInitializing = True Then Exit Sub
        ' Shows the top text symbol's preview. The handler does not test Checked, so it also runs
        ' when this option is cleared. All four adjacent options write the same picture box, so
        ' the image that stays shown comes from whichever handler ran last.
        picAdjacentSymbol.Image = General_Functions.ImageFromSymbol(m_pTextSymTop, picAdjacentSymbol.ClientRectangle.Width, picAdjacentSymbol.ClientRectangle.Height)
    End Sub

    Private Sub optAdjacentSymbolBottom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAdjacentSymbolBottom.CheckedChanged
        'display bottom image
        If m_bInitializing = True Then Exit Sub
        ' Same as the top option, using the bottom text symbol.
        picAdjacentSymbol.Image = General_Functions.ImageFromSymbol(m_pTextSymBottom, picAdjacentSymbol.ClientRectangle.Width, picAdjacentSymbol.ClientRectangle.Height)
    End Sub

    Private Sub optAdjacentSymbolLeft_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAdjacentSymbolLeft.CheckedChanged
        'display left image
        If m_bInitializing = True Then Exit Sub
        ' Same as the top option, using the left text symbol.
        picAdjacentSymbol.Image = General_Functions.ImageFromSymbol(m_pTextSymLeft, picAdjacentSymbol.ClientRectangle.Width, picAdjacentSymbol.ClientRectangle.Height)
    End Sub

    Private Sub optAdjacentSymbolRight_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAdjacentSymbolRight.CheckedChanged
        'display right image
        If m_bInitializing = True Then Exit Sub
        ' Same as the top option, using the right text symbol.
        picAdjacentSymbol.Image = General_Functions.ImageFromSymbol(m_pTextSymRight, picAdjacentSymbol.ClientRectangle.Width, picAdjacentSymbol.ClientRectangle.Height)
    End Sub

    Private Sub optExtentAutomatic_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optExtentAutomatic.CheckedChanged
        ' The chosen extent option is not read here; the write is left to UpdateProperties.
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub optExtentFixed_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptExtentFixed.CheckedChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub optExtentField_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optExtentField.CheckedChanged

        If m_bInitializing = True Then Exit Sub

        'manage controls on the dialog
        If sender.Checked Then
            ' The scale field list is enabled only while the field-based extent is chosen. sender
            ' is typed Object, so its Checked property is bound late, at run time.
            cmbScaleField.Enabled = True
        Else
            cmbScaleField.Enabled = False
        End If

        'save changes to the properties
        UpdateProperties()
    End Sub

    Private Sub optMaskAsLayer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optMaskAsLayer.CheckedChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub optMaskAsGraphic_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optMaskAsGraphic.CheckedChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub

    ''' <summary>
    ''' A mouse click on the mask preview raises both Click and MouseClick. MouseClick opens the
    ''' symbol selector, while this handler only writes the properties.
    ''' </summary>
    Private Sub picMaskSymbol_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles picMaskSymbol.Click
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub

    ''' <summary>
    ''' Filters keystrokes in the mask expansion box to digits, one decimal point, one minus sign
    ''' and Backspace. Any rejected key is swallowed.
    ''' </summary>
    Private Sub txtMaskExpansion_KeyPress(ByVal sender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtMaskExpansion.KeyPress

        'make sure data is numeric, period or negative sign only
        Dim iAsc As Short = Asc(eventArgs.KeyChar)

        ' Codes 48 to 57 are the digits '0' to '9', 46 is '.' and 45 is '-'. Any other key except
        ' Backspace is marked for rejection by setting the code to 0.
        If (iAsc < 48 Or iAsc > 57) And (iAsc <> 46) And (iAsc <> 45) And (Chr(iAsc) <> vbBack) Then
            iAsc = 0
        ElseIf iAsc = 46 Then
            ' Blocks a second point. With text "1.5", InStr finds '.' at position 2, so a new '.'
            ' is dropped.
            If InStr(txtMaskExpansion.Text, ".") > 0 Then
                iAsc = 0
            End If
        ElseIf iAsc = 45 Then
            ' Limits the minus sign to one occurrence anywhere in the text, tested the same way as
            ' the point.
            If InStr(txtMaskExpansion.Text, "-") > 0 Then
                iAsc = 0
            End If
        End If

        ' Writing Chr(0) back and marking the event handled keeps a rejected key out of the text
        ' box. Accepted keys pass through unchanged.
        eventArgs.KeyChar = Chr(iAsc)

        If iAsc = 0 Then eventArgs.Handled = True

    End Sub

    ''' <summary>
    ''' This handler and the other text, value and check handlers that follow do nothing while
    ''' m_bInitializing is set. Only user edits reach UpdateProperties.
    ''' </summary>
    Private Sub txtAdjacentDistanceBottom_TextChanged(ByVal Sender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAdjacentDistanceBottom.TextChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub txtAdjacentDistanceTop_TextChanged(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAdjacentDistanceTop.TextChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub txtAdjacentDistanceLeft_TextChanged(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAdjacentDistanceLeft.TextChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub txtAdjacentDistanceRight_TextChanged(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAdjacentDistanceRight.TextChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub txtAdjacentText_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtAdjacentText.MouseClick
        ' Clicking the adjacent text box acts like pressing its button, but only while that button
        ' is enabled.
        If cmdAdjacentText.Enabled Then cmdAdjacentText_Click(cmdAdjacentText, New System.EventArgs)
    End Sub

    Private Sub txtAdjacentText_TextChanged(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAdjacentText.TextChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub txtAfterDocument_TextChanged(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAfterDocument.TextChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub txtAfterMacro_TextChanged(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAfterMacro.TextChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub txtAfterModule_TextChanged(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAfterModule.TextChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub txtBeforeDocument_TextChanged(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBeforeDocument.TextChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub txtBeforeMacro_TextChanged(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBeforeMacro.TextChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub txtBeforeModule_TextChanged(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBeforeModule.TextChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub txtDefaultPage_TextChanged(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDefaultPage.TextChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub txtFixedScale_TextChanged(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFixedScale.TextChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub txtMarginDistance_TextChanged(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMarginDistance.TextChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub txtMaskExpansion_TextChanged(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMaskExpansion.TextChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub txtMaskTransparency_TextChanged(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMaskTransparency.TextChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub txtStartPage_TextChanged(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtStartPage.TextChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub

    ''' <summary>
    ''' The rotation controls raise ValueChanged rather than TextChanged, but they follow the same
    ''' guard-then-write pattern.
    ''' </summary>
    Private Sub txtAdjacentRotationTop_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAdjacentRotationTop.ValueChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub txtAdjacentRotationBottom_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAdjacentRotationBottom.ValueChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub txtAdjacentRotationLeft_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAdjacentRotationLeft.ValueChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub txtAdjacentRotationRight_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAdjacentRotationRight.ValueChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub txtRounding_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRounding.TextChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub picAdjacentSymbol_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picAdjacentSymbol.MouseClick
        ' Clicking the adjacent symbol preview opens the label properties, but only while that
        ' button is enabled.
        If cmdLabelProps.Enabled Then cmdLabelProps_Click(cmdLabelProps, New System.EventArgs)
    End Sub

    Private Sub picMaskSymbol_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picMaskSymbol.MouseClick
        ' Clicking the mask preview opens the symbol selector through cmdSymbolProps_Click, but
        ' only while that button is enabled.
        If cmdSymbolProps.Enabled Then cmdSymbolProps_Click(cmdSymbolProps, New System.EventArgs)
    End Sub

    Private Sub chkExpandNeighborSearch_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkExpandNeighborSearch.CheckStateChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub txtNeighborSearchExpansion_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNeighborSearchExpansion.TextChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub

#End Region

    ''' <summary>
    ''' Relabels the before and after event fields to match the chosen macro type, then writes the
    ''' change.
    ''' </summary>
    Private Sub chkMacroTypeVBA_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMacroTypeVBA.CheckStateChanged
            ' Display text appropriate for the type of event macro in use

            If m_bInitializing = True Then Exit Sub

            ' The checked state selects labels for a document, a module and a script. The script
            ' boxes and the sample macro controls are visible only in this case.
            If chkMacroTypeVBA.CheckState = CheckState.Checked Then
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
                ' The unchecked state selects labels where the document box holds a full toolbox
                ' path and the module box holds a tool name.
                lblBeforeDocument.Text = "Toolbox Location:"
                lblBeforeModule.Text = "Tool Name:"
                lblBeforeMacro.Text = "Script Name:"
                lblBeforeDocumentOptions.Text = "(Include full path to toolbox)"
                lblAfterDocument.Text = "Toolbox Location:"
                lblAfterModule.Text = "Tool Name:"
                lblAfterMacro.Text = "Script Name:"
                lblAfterDocumentOptions.Text = "(Include full path to toolbox)"

                ' Hiding the script boxes keeps their text; only their visibility changes.
                lblBeforeMacro.Visible = False
                txtBeforeMacro.Visible = False
                lblAfterMacro.Visible = False
                txtAfterMacro.Visible = False
                cmdSampleMacro.Visible = False
                lblSampleMacro.Visible = False
            End If

            ' The labels are set before the write. When the check box is set by code during
            ' loading, the guard above skips this whole method.
            UpdateProperties()

    End Sub

    ''' <summary>
    ''' Opens the definition query editor on a fresh property set. If the user picks a layer other
    ''' than "&lt;None&gt;", the layer is added to all three definition query sets, the tree is
    ''' rebuilt and the change is written.
    ''' </summary>
    Private Sub cmdDefinitionQueryAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDefinitionQueryAdd.Click
        Dim bEdited As Boolean
        Dim frmDefinitionQuery As FENDEVEXDefinitionQueryEditor
        Dim pPropertySet As IPropertySet
        Dim pNode As TreeNode
        Dim pNodes As Collection
        Dim pObjectCopy As IObjectCopy
        ' Passed to the editor as the starting layer name, and kept when the editor returns an
        ' empty LayerName.
        Dim sLayerName As String = "<None>"
        Dim i As Integer
        Dim p As Integer

        ' Get the new property set
        pPropertySet = General_Functions.NewDefinitionQueryProperties()

        frmDefinitionQuery = New FENDEVEXDefinitionQueryEditor
        ' Only a True result changes anything here. m_MapFrame and m_pIndexLayer are passed to the
        ' editor along with the new property set.
        bEdited = frmDefinitionQuery.EditDefinitionQuery(m_MapFrame, m_pIndexLayer, pPropertySet, sLayerName)

        If bEdited = True Then
            ' An empty LayerName, or "<None>", means no layer was picked, and the edited query is
            ' discarded.
            If Len(frmDefinitionQuery.LayerName) > 0 Then
                sLayerName = frmDefinitionQuery.LayerName
                If sLayerName <> "<None>" Then
                    ' The layer name is both key and value. SetProperty replaces an existing key,
                    ' so adding a query for a layer that already has one overwrites its entry
                    ' instead of creating a second entry.
                    m_pDefinitionQueryLayers.SetProperty(sLayerName, sLayerName)
                    ' New queries start with a True status, which checks their node when the tree
                    ' is rebuilt below.
                    m_pDefinitionQueryStatus.SetProperty(sLayerName, True)
                    pObjectCopy = New ObjectCopy
                    ' A copy of the editor's property set is stored, so the saved query does not
                    ' depend on the editor's own object.
                    pPropertySet = pObjectCopy.Copy(frmDefinitionQuery.DefinitionQueryProperties)
                    m_pDefinitionQueryProperties.SetProperty(sLayerName, pPropertySet)

                    Dim pNames As Object
                    Dim pValues As Object

                    ' GetAllProperties returns parallel arrays of names and values. The tree is
                    ' cleared and rebuilt from them rather than patched.
                    m_pDefinitionQueryLayers.GetAllProperties(pNames, pValues)
                    tvwDefinitionQueryLayers.Nodes.Clear()

                    For p = 0 To m_pDefinitionQueryLayers.Count - 1
                        ' Each node's Name is the layer key used for lookups, and its Text is the
                        ' stored value followed by three spaces.
                        tvwDefinitionQueryLayers.Nodes.Add(pNames(p), pValues(p) & "   ")
                    Next

                    ' Now go through and see if any of the nodes
                    ' were checked previously
                    pNodes = MakeNodeCollection(tvwDefinitionQueryLayers.Nodes)

                    ' Set flag to avoid constantly refreshing
                    ' and setting the properties based on the
                    ' initial setting of the controls
                    m_bInitializing = True

                    ' Collection indexes start at 1. While m_bInitializing is True, the AfterCheck
                    ' handler skips UpdateProperties, so restoring the checks does not write once
                    ' per node.
                    For i = 1 To pNodes.Count
                        pNode = pNodes(i)
                        pNode.Checked = m_pDefinitionQueryStatus.GetProperty(pNode.Name)
                    Next i

                    m_bInitializing = False

                    ' Manage the trash button based on whether
                    ' there are any nodes in the treeview
                    If tvwDefinitionQueryLayers.Nodes.Count >= 1 Then
                        ' The last node is selected and described. With no nodes, the Else branch
                        ' clears the description and disables delete and edit.
                        tvwDefinitionQueryLayers.SelectedNode = tvwDefinitionQueryLayers.Nodes(tvwDefinitionQueryLayers.Nodes.Count - 1)
                        DefinitionQueryDescription()
                        cmdDefinitionQueryDelete.Enabled = True
                        cmdDefinitionQueryEdit.Enabled = True
                    Else
                        DefinitionQueryDescription()
                        cmdDefinitionQueryDelete.Enabled = False
                        cmdDefinitionQueryEdit.Enabled = False
                    End If

                    ' Writes to custom property
                    UpdateProperties()

                    ' Forces a refresh
                    Refresh()
                End If
            End If
        End If
    End Sub

#Region "Coordinate System Extension Functions"
    ''' <summary>
    ''' The coordinate system controls below follow the same guard-then-write pattern as the other
    ''' handlers.
    ''' </summary>
    Private Sub chkCoordianteSystem_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCoordianteSystem.CheckStateChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub chkCoordinateSystemAddExtension_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCoordinateSystemAddExtension.CheckStateChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub chkCoordinateSystemAddPath_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCoordinateSystemAddPath.CheckStateChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub txtCoordinateSystemExtension_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCoordinateSystemExtension.TextChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub txtCoordinateSystemPath_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCoordinateSystemPath.TextChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub cmbCoordinateSystemField_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCoordinateSystemField.SelectedIndexChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub
#End Region

#Region "Definition Query Functions"
    ''' <summary>
    ''' Flattens a tree view's nodes into a 1-based Collection in depth-first order, each parent
    ''' before its children, down to six levels. Nodes nested deeper than six levels are not
    ''' included.
    ''' </summary>
    Private Function MakeNodeCollection(ByVal Nodes As System.Windows.Forms.TreeNodeCollection) As Collection
        Dim pNode As TreeNode
        Dim pNode1 As TreeNode
        Dim aNodeList As New Collection
        Dim pNode2, pNode3, pNode4, pNode5 As TreeNode

        ' For example, with root nodes A and B where A has a child A1, the result is A, A1, B. The
        ' definition query tree built here is flat, so only its roots are collected.
        For Each pNode In Nodes
            aNodeList.Add(pNode)
            For Each pNode1 In pNode.Nodes
                aNodeList.Add(pNode1)
                For Each pNode2 In pNode1.Nodes
                    aNodeList.Add(pNode2)
                    For Each pNode3 In pNode2.Nodes
                        aNodeList.Add(pNode3)
                        For Each pNode4 In pNode3.Nodes
                            aNodeList.Add(pNode4)
                            For Each pNode5 In pNode4.Nodes
                                aNodeList.Add(pNode5)
                            Next
                        Next
                    Next
                Next
            Next
        Next

        ' Returns an empty Collection when the tree has no nodes, so the callers' restore loops
        ' then run zero times.
        MakeNodeCollection = aNodeList
    End Function

    ''' <summary>
    ''' Removes the selected layer from all three definition query sets, rebuilds the tree, restores
    ''' the check marks and writes the change.
    ''' </summary>
    Private Sub cmdDefinitionQueryDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDefinitionQueryDelete.Click
        Dim pNodes As Collection
        Dim pNode As TreeNode
        Dim sLayer As String
        Dim i As Integer

        ' The selected node's Name is the layer key shared by all three property sets.
        sLayer = tvwDefinitionQueryLayers.SelectedNode.Name
        m_pDefinitionQueryLayers.RemoveProperty(sLayer)
        m_pDefinitionQueryStatus.RemoveProperty(sLayer)
        m_pDefinitionQueryProperties.RemoveProperty(sLayer)

        Dim pNames As Object
        Dim pValues As Object

        m_pDefinitionQueryLayers.GetAllProperties(pNames, pValues)
        tvwDefinitionQueryLayers.Nodes.Clear()

        ' Runs zero times once the last layer has been removed, which leaves the tree empty.
        For i = 0 To m_pDefinitionQueryLayers.Count - 1
            tvwDefinitionQueryLayers.Nodes.Add(pNames(i), pValues(i) & "   ")
        Next

        ' Now go through and see if any of the nodes
        ' were checked previously
        pNodes = MakeNodeCollection(tvwDefinitionQueryLayers.Nodes)

        ' Set flag to avoid constantly refreshing
        ' and setting the properties based on the
        ' initial setting of the controls
        m_bInitializing = True

        For i = 1 To pNodes.Count
            pNode = pNodes(i)
            pNode.Checked = m_pDefinitionQueryStatus.GetProperty(pNode.Name)
        Next i

        m_bInitializing = False

        ' Manage the trash button based on whether
        ' there are any nodes in the treeview
        If tvwDefinitionQueryLayers.Nodes.Count >= 1 Then
            ' After a delete, the first remaining node is selected. With none left, the
            ' description is cleared and delete and edit are disabled.
            tvwDefinitionQueryLayers.SelectedNode = tvwDefinitionQueryLayers.Nodes(0)
            DefinitionQueryDescription()
            cmdDefinitionQueryDelete.Enabled = True
            cmdDefinitionQueryEdit.Enabled = True
        Else
            DefinitionQueryDescription()
            cmdDefinitionQueryDelete.Enabled = False
            cmdDefinitionQueryEdit.Enabled = False
        End If

        ' Write to custom property
        UpdateProperties()

        ' Forces a refresh
        Refresh()
    End Sub

    ''' <summary>
    ''' Reopens the editor on a copy of the selected layer's stored query. If the user accepts with
    ''' a real layer, the new query is stored, the tree is rebuilt and the same position is
    ''' reselected.
    ''' </summary>
    Private Sub cmdDefinitionQueryEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDefinitionQueryEdit.Click
        Dim bEdited As Boolean
        Dim frmDefinitionQuery As FENDEVEXDefinitionQueryEditor
        Dim pPropertySet As IPropertySet
        Dim pObjectCopy As IObjectCopy
        Dim sLayerName As String
        Dim iCurrentIndex As Integer

        Dim pNodes As Collection
        Dim pNode As TreeNode
        Dim i As Integer

        ' Get the name of the layer that should be set
        sLayerName = tvwDefinitionQueryLayers.SelectedNode.Name
        ' The index is saved now because clearing and rebuilding the tree discards the selected
        ' node object.
        iCurrentIndex = tvwDefinitionQueryLayers.SelectedNode.Index

        ' Get a copy of the property set that stores
        ' information about that layers definition query
        pObjectCopy = New ObjectCopy
        ' Editing a copy means that cancelling the editor leaves the stored query untouched.
        pPropertySet = pObjectCopy.Copy(m_pDefinitionQueryProperties.GetProperty(sLayerName))

        ' Create the instance of the definition query
        ' editor form and use it to edit the definition
        frmDefinitionQuery = New FENDEVEXDefinitionQueryEditor
        ' The current layer name is passed in, so the editor starts on the layer being edited.
        bEdited = frmDefinitionQuery.EditDefinitionQuery(m_MapFrame, m_pIndexLayer, pPropertySet, sLayerName)

        ' If the property set was changed, write the Layer name,
        ' property set and store in the custom map properties
        If bEdited = True Then

            ' Make sure Layer was selected
            If Len(frmDefinitionQuery.LayerName) > 0 Then
                sLayerName = frmDefinitionQuery.LayerName

                ' Confirm that "<None>" was not the layer specified
                If sLayerName <> "<None>" Then
                    ' Writes the Layer name to the property control
                    m_pDefinitionQueryLayers.SetProperty(sLayerName, sLayerName)

                    ' Writes the Definition Query name to the property control
                    pObjectCopy = New ObjectCopy
                    ' As in the add handler, a copy of the editor's result is stored under the
                    ' layer name.
                    pPropertySet = pObjectCopy.Copy(frmDefinitionQuery.DefinitionQueryProperties)
                    m_pDefinitionQueryProperties.SetProperty(sLayerName, pPropertySet)

                    Dim pNames As Object
                    Dim pValues As Object

                    m_pDefinitionQueryLayers.GetAllProperties(pNames, pValues)
                    tvwDefinitionQueryLayers.Nodes.Clear()

                    For i = 0 To m_pDefinitionQueryLayers.Count - 1
                        tvwDefinitionQueryLayers.Nodes.Add(pNames(i), pValues(i) & "   ")
                    Next

                    ' Now go through and see if any of the nodes
                    ' were checked previously
                    pNodes = MakeNodeCollection(tvwDefinitionQueryLayers.Nodes)

                    ' Set flag to avoid constantly refreshing
                    ' and setting the properties based on the
                    ' initial setting of the controls
                    m_bInitializing = True

                    For i = 1 To pNodes.Count
                        pNode = pNodes(i)
                        pNode.Checked = m_pDefinitionQueryStatus.GetProperty(pNode.Name)
                    Next i

                    m_bInitializing = False

                    ' Manage the trash button based on whether
                    ' there are any nodes in the treeview
                    If tvwDefinitionQueryLayers.Nodes.Count >= 1 Then
                        ' Reselects by position because the rebuilt nodes are new objects.
                        ' Selecting a node also raises AfterSelect, which runs
                        ' DefinitionQueryDescription again now that m_bInitializing is False.
                        tvwDefinitionQueryLayers.SelectedNode = tvwDefinitionQueryLayers.Nodes(iCurrentIndex)
                        DefinitionQueryDescription()
                    End If

                    ' Writes to custom property
                    UpdateProperties()

                    ' Forces a refresh
                    Refresh()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds readable text for the selected layer's definition query from its stored property set
    ''' and shows it in lblDefinitionQueryDescription. The label is left empty when the tree has no
    ''' nodes.
    ''' </summary>
    Private Sub DefinitionQueryDescription()
        Dim pProperties As IPropertySet
        Dim pObjectCopy As IObjectCopy
        Dim sFirstQueryLayerExpression As String
        Dim sFirstQueryIndexLayerExpression As String
        Dim sQueryExpressionOperator As String
        Dim sSecondQueryLayerExpression As String
        Dim sSecondQueryIndexLayerExpression As String
        Dim sSecondQueryExpressionOperator As String
        Dim sTwoQueryAndOr As String
        Dim sAdditionalExpression As String
        Dim sExpression As String
        Dim sLayerName As String

        ' Clearing the label first means an empty tree leaves no stale text behind.
        sExpression = vbNullString
        lblDefinitionQueryDescription.Text = sExpression
        If tvwDefinitionQueryLayers.Nodes.Count <= 0 Then Exit Sub

        ' Get a copy of the property set that stores
        ' information about that layers definition query
        sLayerName = tvwDefinitionQueryLayers.SelectedNode.Name
        pObjectCopy = New ObjectCopy
        ' Reading from a copy leaves the stored property set unchanged.
        pProperties = pObjectCopy.Copy(m_pDefinitionQueryProperties.GetProperty(sLayerName))

        ' Get the property data from the temp. property set
        sFirstQueryLayerExpression = pProperties.GetProperty("FirstQueryLayerExpression")
        ' Values are read by fixed key names. A value of "<None>" in an expression key marks a
        ' field that has not been chosen.
        sFirstQueryIndexLayerExpression = pProperties.GetProperty("FirstQueryIndexLayerExpression")
        sQueryExpressionOperator = pProperties.GetProperty("FirstQueryExpressionOperator")
        sSecondQueryLayerExpression = pProperties.GetProperty("SecondQueryLayerExpression")
        sSecondQueryIndexLayerExpression = pProperties.GetProperty("SecondQueryIndexLayerExpression")
        sSecondQueryExpressionOperator = pProperties.GetProperty("SecondQueryExpressionOperator")
        sTwoQueryAndOr = pProperties.GetProperty("TwoQueryAndOr")
        sAdditionalExpression = pProperties.GetProperty("AdditionalExpression")

        ' Make sure first property definitions are not "None"
        If sFirstQueryLayerExpression = "<None>" Or sFirstQueryIndexLayerExpression = "<None>" Then
            ' When either side of the first comparison is missing, only this notice is shown and
            ' the other parts are not described.
            sExpression = " This definition query is incomplete." & vbCrLf _
            & vbCrLf & "Click  'Edit Query...'  to modify defition query."
            lblDefinitionQueryDescription.Text = sExpression
            Exit Sub
        End If

        ' Build the first part of the definition query expression
        sExpression = "Select features from Layer: " & sLayerName & vbCrLf _
            & vbCrLf & "          Where" & vbCrLf & vbCrLf _
            & sFirstQueryLayerExpression & " (Layer)  " & sQueryExpressionOperator _
            & "  " & sFirstQueryIndexLayerExpression & " (Index Layer)" & vbCrLf & vbCrLf

        ' Build the second part of the definition query expression
        If sSecondQueryLayerExpression <> "<None>" And sSecondQueryIndexLayerExpression <> "<None>" Then
            ' The second comparison is added only when both of its sides are set, joined by the
            ' stored AND/OR word. For example, with NAME, "=" and TILE as the first parts, the
            ' text so far ends "NAME (Layer)  =  TILE (Index Layer)", and a second pair appends
            ' its joining word and a second line of the same form.
            sExpression = sExpression _
                & "          " & sTwoQueryAndOr & vbCrLf & vbCrLf _
                & sSecondQueryLayerExpression & " (Layer)  " & sSecondQueryExpressionOperator _
                & "  " & sSecondQueryIndexLayerExpression & " (Index Layer)" & vbCrLf & vbCrLf
        End If

        ' Build the third part of the definition query expression
        If Trim(sAdditionalExpression) <> "" Then
            ' A non-blank additional expression is always joined with AND and wrapped in
            ' parentheses. Because of Trim, text made only of spaces counts as blank.
            sExpression = sExpression _
                    & "          AND" & vbCrLf & vbCrLf _
                & "( " & sAdditionalExpression & " )" & vbCrLf & vbCrLf
        End If

        ' Write the properties
        lblDefinitionQueryDescription.Text = sExpression
    End Sub
#End Region

#Region "Map Series Layer Extent"
    ''' <summary>
    ''' The minimum and maximum scale boxes follow the same guard-then-write pattern; no range check
    ''' between them is made here.
    ''' </summary>
    Private Sub txtMinimumScale_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMinimumScale.TextChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub txtMaximumScale_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaximumScale.TextChanged
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub
#End Region


    ''' <summary>
    ''' AfterCheck fires for user clicks and for the check-restoring loops above. The guard lets
    ''' only user clicks reach UpdateProperties.
    ''' </summary>
    Private Sub tvwDefinitionQueryLayers_AfterCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwDefinitionQueryLayers.AfterCheck
        If m_bInitializing = True Then Exit Sub
        UpdateProperties()
    End Sub

    ''' <summary>
    ''' Selecting a layer shows its query. Selections made while m_bInitializing is set are skipped,
    ''' and the add, edit and delete handlers call DefinitionQueryDescription themselves.
    ''' </summary>
    Private Sub tvwDefinitionQueryLayers_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwDefinitionQueryLayers.AfterSelect
        If m_bInitializing = True Then Exit Sub
        DefinitionQueryDescription()
    End Sub
End Class
