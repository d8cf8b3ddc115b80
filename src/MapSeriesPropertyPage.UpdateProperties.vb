' Reads the map series property page's controls into the shared m_MapSeriesProperties property
' set, then marks the page dirty and tells the page site it changed. UpdateProperties exits at
' once while m_bInitializing is set, so filling the controls from stored settings does not write
' them straight back. The string keys it writes must be spelled exactly the same by whatever reads
' the set, including the misspelled ones. GetCompositeLayerLayers walks group layers recursively
' and passes each leaf layer to AddLayerToLists, which adds only polygon feature layers to
' cmbIndexLayer. Option Strict Off lets text boxes be assigned to numeric variables through
' implicit conversion.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.CartoUI
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.DisplayUI
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Geometry
Imports FENDEVEXExceptionHandler.clsExceptionHandler

Partial Public Class MapSeriesPropertyPage
    Inherits System.Windows.Forms.UserControl
    Implements IComPropertyPage

    ''' <summary>
    ''' Rewrites the whole settings set from the current control state on each call, rather than
    ''' only the field that changed, so one handler can serve every control.
    ''' </summary>
    Private Sub UpdateProperties()
        ' Control events fire while the page is being loaded, and writing during that time would
        ' overwrite stored values with half-filled controls.
        If m_bInitializing Then Exit Sub

        ' The combo text is stored unchanged, so the placeholder "<None>" is saved as a layer name
        ' when nothing is picked.
        m_MapSeriesProperties.SetProperty("IndexLayerName", cmbIndexLayer.Text)
        ' Only the Checked state maps to True, so an Indeterminate checkbox is saved as False;
        ' every checkbox below follows this pattern.
        If chkSortIndex.CheckState = CheckState.Checked Then
            m_MapSeriesProperties.SetProperty("SortIndex", True)
        Else
            m_MapSeriesProperties.SetProperty("SortIndex", False)
        End If
        If chkReverseSort.CheckState = CheckState.Checked Then
            m_MapSeriesProperties.SetProperty("ReverseSort", True)
        Else
            m_MapSeriesProperties.SetProperty("ReverseSort", False)
        End If
        m_MapSeriesProperties.SetProperty("IndexFieldName", cmbIndexField.Text)

        'Extent definition parameters
        If optExtentAutomatic.Checked Then
            ' Extent codes are 0 automatic, 1 fixed and 2 field-based; if no option is checked, no
            ' value is written and the earlier ExtentType stays in the set.
            m_MapSeriesProperties.SetProperty("ExtentType", 0)
        ElseIf OptExtentFixed.Checked Then
            m_MapSeriesProperties.SetProperty("ExtentType", 1)
        ElseIf optExtentField.Checked Then
            m_MapSeriesProperties.SetProperty("ExtentType", 2)
        End If
        ' A field-based extent with no scale field falls back to automatic, overwriting the 2
        ' written just above.
        If cmbScaleField.Text = "<None>" And optExtentField.Checked Then
            m_MapSeriesProperties.SetProperty("ExtentType", 0)
        End If
        m_MapSeriesProperties.SetProperty("MarginType", cmbMarginType.Text)
        ' Non-numeric input leaves the earlier value in place rather than writing 0, and numeric
        ' input is stored as its text, not as a number.
        If IsNumeric(txtMarginDistance.Text) Then
            m_MapSeriesProperties.SetProperty("MarginDistance", txtMarginDistance.Text)
        End If
        If IsNumeric(txtFixedScale.Text) Then
            m_MapSeriesProperties.SetProperty("FixedScale", txtFixedScale.Text)
        End If
        m_MapSeriesProperties.SetProperty("ScaleFieldName", cmbScaleField.Text)

        'Page rotation
        If chkRotatePages.CheckState = CheckState.Checked Then
            m_MapSeriesProperties.SetProperty("RotatePages", True)
        Else
            m_MapSeriesProperties.SetProperty("RotatePages", False)
        End If
        m_MapSeriesProperties.SetProperty("RotateFieldName", cmbRotateField.Text)

        'Set automatic reference scale
        If chkReferenceScale.CheckState = CheckState.Checked Then
            m_MapSeriesProperties.SetProperty("SetReferenceScale", True)
        Else
            m_MapSeriesProperties.SetProperty("SetReferenceScale", False)
        End If
        m_MapSeriesProperties.SetProperty("ReferenceScaleFieldName", cmbReferenceScaleField.Text)
        If chkPageName.CheckState = CheckState.Checked Then
            m_MapSeriesProperties.SetProperty("SetPageName", True)
        Else
            m_MapSeriesProperties.SetProperty("SetPageName", False)
        End If
        m_MapSeriesProperties.SetProperty("PageNameFieldName", cmbPageNameField.Text)

        'Set grid reference
        If chkReferenceGrid.CheckState = CheckState.Checked Then
            m_MapSeriesProperties.SetProperty("SetReferenceGrid", True)
        Else
            m_MapSeriesProperties.SetProperty("SetReferenceGrid", False)
        End If
        m_MapSeriesProperties.SetProperty("GridFieldName", cmbGridField.Text)

        If chkLabelAdjacent.CheckState = CheckState.Checked Then
            m_MapSeriesProperties.SetProperty("LabelAdjacent", True)
        Else
            m_MapSeriesProperties.SetProperty("LabelAdjacent", False)
        End If
        m_MapSeriesProperties.SetProperty("AdjacentText", txtAdjacentText.Text)
        If chkUniformAdjacentSymbol.CheckState = CheckState.Checked Then
            m_MapSeriesProperties.SetProperty("UniformAdjacentSymbol", True)
        Else
            m_MapSeriesProperties.SetProperty("UniformAdjacentSymbol", False)
        End If
        ' The generic AdjacentSymbol key gets the top symbol, so it always matches
        ' AdjacentSymbolTop.
        m_MapSeriesProperties.SetProperty("AdjacentSymbol", m_pTextSymTop)
        m_MapSeriesProperties.SetProperty("AdjacentSymbolTop", m_pTextSymTop)
        m_MapSeriesProperties.SetProperty("AdjacentSymbolBottom", m_pTextSymBottom)
        m_MapSeriesProperties.SetProperty("AdjacentSymbolLeft", m_pTextSymLeft)
        m_MapSeriesProperties.SetProperty("AdjacentSymbolRight", m_pTextSymRight)
        ' AdjacentDistance mirrors the top distance, in the same way that AdjacentSymbol mirrors
        ' the top symbol.
        If IsNumeric(txtAdjacentDistanceTop.Text) Then
            m_MapSeriesProperties.SetProperty("AdjacentDistance", txtAdjacentDistanceTop.Text)
        End If
        If IsNumeric(txtAdjacentDistanceTop.Text) Then
            m_MapSeriesProperties.SetProperty("AdjacentDistanceTop", txtAdjacentDistanceTop.Text)
        End If
        If IsNumeric(txtAdjacentDistanceBottom.Text) Then
            m_MapSeriesProperties.SetProperty("AdjacentDistanceBottom", txtAdjacentDistanceBottom.Text)
        End If
        If IsNumeric(txtAdjacentDistanceLeft.Text) Then
            m_MapSeriesProperties.SetProperty("AdjacentDistanceLeft", txtAdjacentDistanceLeft.Text)
        End If
        If IsNumeric(txtAdjacentDistanceRight.Text) Then
            m_MapSeriesProperties.SetProperty("AdjacentDistanceRight", txtAdjacentDistanceRight.Text)
        End If
        If chkAdjacentAutomaticRotation.CheckState = CheckState.Checked Then
            m_MapSeriesProperties.SetProperty("AutoRotateAdjacent", True)
        Else
            m_MapSeriesProperties.SetProperty("AutoRotateAdjacent", False)
        End If
        If IsNumeric(txtAdjacentRotationTop.Text) Then
            ' The guard tests the box's Text, but the saved value is its Value turned into a
            ' string; the "Rotatate" key spelling must be matched by readers.
            m_MapSeriesProperties.SetProperty("RotatateAdjacentTop", CStr(txtAdjacentRotationTop.Value))
        End If
        If IsNumeric(txtAdjacentRotationBottom.Text) Then
            m_MapSeriesProperties.SetProperty("RotatateAdjacentBottom", CStr(txtAdjacentRotationBottom.Value))
        End If
        If IsNumeric(txtAdjacentRotationLeft.Text) Then
            m_MapSeriesProperties.SetProperty("RotatateAdjacentLeft", CStr(txtAdjacentRotationLeft.Value))
        End If
        If IsNumeric(txtAdjacentRotationRight.Text) Then
            m_MapSeriesProperties.SetProperty("RotatateAdjacentRight", CStr(txtAdjacentRotationRight.Value))
        End If
        If chkLabelTop.CheckState = CheckState.Checked Then
            m_MapSeriesProperties.SetProperty("LabelTop", True)
        Else
            m_MapSeriesProperties.SetProperty("LabelTop", False)
        End If
        If chkLabelBottom.CheckState = CheckState.Checked Then
            m_MapSeriesProperties.SetProperty("LabelBottom", True)
        Else
            m_MapSeriesProperties.SetProperty("LabelBottom", False)
        End If
        If ChkLabelLeft.CheckState = CheckState.Checked Then
            m_MapSeriesProperties.SetProperty("LabelLeft", True)
        Else
            m_MapSeriesProperties.SetProperty("LabelLeft", False)
        End If
        If ChkLabelRight.CheckState = CheckState.Checked Then
            m_MapSeriesProperties.SetProperty("LabelRight", True)
        Else
            m_MapSeriesProperties.SetProperty("LabelRight", False)
        End If
        If chkRotateAdjacentCorners.CheckState = CheckState.Checked Then
            m_MapSeriesProperties.SetProperty("RotateAdjacentCorners", True)
        Else
            m_MapSeriesProperties.SetProperty("RotateAdjacentCorners", False)
        End If
        If chkListAllAdjacent.CheckState = CheckState.Checked Then
            m_MapSeriesProperties.SetProperty("ListAllAdjacent", True)
        Else
            m_MapSeriesProperties.SetProperty("ListAllAdjacent", False)
        End If
        If chkExpandNeighborSearch.CheckState = CheckState.Checked Then
            m_MapSeriesProperties.SetProperty("ExpandNeighborSearch", True)
        Else
            m_MapSeriesProperties.SetProperty("ExpandNeighborSearch", False)
        End If
        ' dbl is reused below for the mask expansion.
        Dim dbl As Double
        If IsNumeric(txtNeighborSearchExpansion.Text) Then
            ' Implicit conversion turns text such as "2.5" into 2.5; unlike the margin fields,
            ' non-numeric input here writes 0 instead of keeping the old value.
            dbl = txtNeighborSearchExpansion.Text
            m_MapSeriesProperties.SetProperty("NeighborSearchExpansion", dbl)
        Else
            m_MapSeriesProperties.SetProperty("NeighborSearchExpansion", 0)
        End If

        ' Both page numbers are stored as text and are skipped when not numeric.
        If IsNumeric(txtDefaultPage.Text) Then
            m_MapSeriesProperties.SetProperty("DefaultPage", txtDefaultPage.Text)
        End If
        If IsNumeric(txtStartPage.Text) Then
            m_MapSeriesProperties.SetProperty("StartPage", txtStartPage.Text)
        End If

        If chkClipFrame.CheckState = CheckState.Checked Then
            m_MapSeriesProperties.SetProperty("ClipFrame", True)
        Else
            m_MapSeriesProperties.SetProperty("ClipFrame", False)
        End If

        If chkMask.CheckState = CheckState.Checked Then
            m_MapSeriesProperties.SetProperty("Mask", True)
        Else
            m_MapSeriesProperties.SetProperty("Mask", False)
        End If
        ' True when the mask is taken from a layer, False when the other mask option is selected.
        m_MapSeriesProperties.SetProperty("MaskWithLayer", optMaskAsLayer.Checked)
        Dim transMask As Object
        If IsNumeric(txtMaskTransparency.Text) Then
            ' transMask keeps the text when it is in range, for example "40" stays "40"; "150"
            ' becomes 100 and "-5" becomes 0, so the stored type varies.
            transMask = txtMaskTransparency.Text
            If transMask < 0 Then transMask = 0
            If transMask > 100 Then transMask = 100
            m_MapSeriesProperties.SetProperty("MaskTransparency", transMask)
        Else
            m_MapSeriesProperties.SetProperty("MaskTransparency", 0)
        End If
        ' The mask symbol field is stored whether or not masking is enabled.
        m_MapSeriesProperties.SetProperty("MaskSymbol", m_pSymbol)
        If chkReverseMask.CheckState = CheckState.Checked Then
            m_MapSeriesProperties.SetProperty("ReverseMask", True)
        Else
            m_MapSeriesProperties.SetProperty("ReverseMask", False)
        End If
        If chkExpandMask.CheckState = CheckState.Checked Then
            m_MapSeriesProperties.SetProperty("ExpandMask", True)
        Else
            m_MapSeriesProperties.SetProperty("ExpandMask", False)
        End If
        ' Same pattern as the neighbor search expansion: converted to Double, or 0 when the text
        ' is not numeric.
        If IsNumeric(txtMaskExpansion.Text) Then
            dbl = txtMaskExpansion.Text
            m_MapSeriesProperties.SetProperty("MaskExpansion", dbl)
        Else
            m_MapSeriesProperties.SetProperty("MaskExpansion", 0)
        End If

        'Macro
        If chkRunMacroBefore.CheckState = CheckState.Checked Then
            m_MapSeriesProperties.SetProperty("RunMacroBefore", True)
        Else
            m_MapSeriesProperties.SetProperty("RunMacroBefore", False)
        End If
        m_MapSeriesProperties.SetProperty("MacroBeforeDocument", txtBeforeDocument.Text)
        m_MapSeriesProperties.SetProperty("MacroBeforeModule", txtBeforeModule.Text)
        m_MapSeriesProperties.SetProperty("MacroBeforeMacro", txtBeforeMacro.Text)

        If chkRunMacroAfter.CheckState = CheckState.Checked Then
            m_MapSeriesProperties.SetProperty("RunMacroAfter", True)
        Else
            m_MapSeriesProperties.SetProperty("RunMacroAfter", False)
        End If
        m_MapSeriesProperties.SetProperty("MacroAfterDocument", txtAfterDocument.Text)
        m_MapSeriesProperties.SetProperty("MacroAfterModule", txtAfterModule.Text)
        m_MapSeriesProperties.SetProperty("MacroAfterMacro", txtAfterMacro.Text)
        ' The macro type is saved as one of two strings, "VBA" or "Tool", rather than as a
        ' Boolean.
        If chkMacroTypeVBA.CheckState = CheckState.Checked Then
            m_MapSeriesProperties.SetProperty("MacroType", "VBA")
        Else
            m_MapSeriesProperties.SetProperty("MacroType", "Tool")
        End If

        ' The keys in this block use the spelling "Coordiante", which readers must match.
        If chkCoordianteSystem.CheckState = CheckState.Checked Then
            m_MapSeriesProperties.SetProperty("CoordianteSystemUpdate", True)
        Else
            m_MapSeriesProperties.SetProperty("CoordianteSystemUpdate", False)
        End If
        If chkCoordinateSystemAddPath.CheckState = CheckState.Checked Then
            m_MapSeriesProperties.SetProperty("CoordianteSystemAddPath", True)
        Else
            m_MapSeriesProperties.SetProperty("CoordianteSystemAddPath", False)
        End If
        If chkCoordinateSystemAddExtension.CheckState = CheckState.Checked Then
            m_MapSeriesProperties.SetProperty("CoordianteSystemAddExtension", True)
        Else
            m_MapSeriesProperties.SetProperty("CoordianteSystemAddExtension", False)
        End If
        m_MapSeriesProperties.SetProperty("CoordianteSystemField", cmbCoordinateSystemField.Text)
        m_MapSeriesProperties.SetProperty("CoordianteSystemPath", txtCoordinateSystemPath.Text)
        m_MapSeriesProperties.SetProperty("CoordianteSystemExtension", txtCoordinateSystemExtension.Text)
        Dim dblMin As Double
        Dim dblMax As Double
        Dim i As Integer, tnData As TreeNode, colNodes As Collection
        Dim pQueryLayers As IPropertySet
        Dim pQueryStatus As IPropertySet
        Dim pQueryProperties As IPropertySet
        ' Two new property sets are built on each call, keyed by tree node Name: one holds the
        ' trimmed query text and the other its checked state.
        pQueryLayers = New PropertySet
        pQueryStatus = New PropertySet
        ' Each node goes into the flat collection returned by MakeNodeCollection, which is indexed
        ' from 1 below, as VB Collection objects are.
        colNodes = MakeNodeCollection(tvwDefinitionQueryLayers.Nodes)
        For i = 1 To colNodes.Count
            tnData = colNodes.Item(i)
            pQueryLayers.SetProperty(tnData.Name, Trim(tnData.Text))
            pQueryStatus.SetProperty(tnData.Name, tnData.Checked)
        Next i
        'Make a deep copy.
        Dim pObjCopy As IObjectCopy
        pObjCopy = New ObjectCopy
        ' The saved set is a separate object from m_pDefinitionQueryProperties, so later edits to
        ' that field do not change what was stored.
        pQueryProperties = pObjCopy.Copy(m_pDefinitionQueryProperties)
        m_MapSeriesProperties.SetProperty("DefinitionQueryLayers", pQueryLayers)
        m_MapSeriesProperties.SetProperty("DefinitionQueryStatus", pQueryStatus)
        m_MapSeriesProperties.SetProperty("DefinitionQueryProperties", pQueryProperties)
        Dim rounding As Double
        rounding = 0
        ' Only positive values are accepted: "0", "-3" or non-numeric text all store 0.
        If (IsNumeric(txtRounding.Text)) Then
            If txtRounding.Text > 0 Then
                rounding = txtRounding.Text
            End If
        End If
        m_MapSeriesProperties.SetProperty("Rounding", rounding)

        dblMin = 0
        If IsNumeric(txtMinimumScale.Text) Then
            ' The minimum and maximum scales follow the same rule; for example "25000" stores
            ' 25000 and "-1" stores 0.
            If txtMinimumScale.Text > 0 Then dblMin = txtMinimumScale.Text
        End If
        m_MapSeriesProperties.SetProperty("ScaleMinimum", dblMin)

        dblMax = 0
        If IsNumeric(txtMaximumScale.Text) Then
            If txtMaximumScale.Text > 0 Then dblMax = txtMaximumScale.Text
        End If
        m_MapSeriesProperties.SetProperty("ScaleMaximum", dblMax)

        ' Enable Draw Button
        If m_sIndexLayerName = "<None>" Then
            m_bCanDrawPages = False
        Else
            m_bCanDrawPages = True
        End If

        'Next section resets the enabling of various elements based on page number changes
        Dim pProperties As IPropertySet
        'Make an empty property set for use by frmMapSeriesSetup
        pProperties = New PropertySet
        ' Every settings change marks the cached page data as stale: a count of 0, an empty page
        ' collection and the current time.
        m_MapSeriesProperties.SetProperty("IsPageCountCurrent", False)
        m_MapSeriesProperties.SetProperty("LastPageCountUpdate", Now)
        m_MapSeriesProperties.SetProperty("CurrentPageCount", 0)
        m_MapSeriesProperties.SetProperty("CurrentPageCollection", pProperties)
        ' The draw flag is written after the decision above, so the set and m_bCanDrawPages agree.
        m_MapSeriesProperties.SetProperty("CanDrawPages", m_bCanDrawPages)
        m_MapSeriesProperties.SetProperty("Version", 8)

        ' Marks the page as having unapplied changes for the property page interface.
        m_dirtyFlag = True

        ' Tells the hosting property sheet that the page changed; nothing happens if no site has
        ' been set.
        If Not m_pageSite Is Nothing Then m_pageSite.PageChanged()
    End Sub

    ''' <summary>
    ''' Walks a group layer's children by index from 0; a group with a Count of 0 adds nothing, and
    ''' an invalid child is skipped along with everything under it.
    ''' </summary>
    Private Sub GetCompositeLayerLayers(ByRef pCompLayer As ICompositeLayer)
        Dim i As Integer
        For i = 0 To pCompLayer.Count - 1
            If pCompLayer.Layer(i).Valid Then
                If TypeOf pCompLayer.Layer(i) Is ICompositeLayer Then
                    ' Nested group layers are searched recursively, so layers at any depth can
                    ' reach the index list.
                    Call GetCompositeLayerLayers(pCompLayer.Layer(i))
                Else
                    Call AddLayerToLists(pCompLayer.Layer(i))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Appends the name of a valid polygon feature layer to the index layer combo; other layer
    ''' types are ignored, and duplicate names are not filtered.
    ''' </summary>
    Private Sub AddLayerToLists(ByRef pLayer As ILayer)
        ' Validity is checked again here because this method can also be called directly, not only
        ' from the group-layer walk.
        If Not pLayer.Valid Then Exit Sub
        If TypeOf pLayer Is IFeatureLayer Then
            With CType(pLayer, IFeatureLayer)
                ' Only polygon geometry qualifies, because each index feature supplies an area
                ' that defines a page.
                If .FeatureClass.ShapeType = esriGeometryType.esriGeometryPolygon Then
                    cmbIndexLayer.Items.Add(.Name)
                End If
            End With
        End If
    End Sub

End Class
