' Frames one map series page in its data frame and answers questions about that series. The extent
' and scale are set from an index feature. Each page number is matched to the index feature OID
' stored under the key "1", "2" and so on in m_pPageFeatures. The code also builds adjacent-page
' label text, removes adjacent-page listing graphics, reports the before and after macro settings,
' swaps the map's coordinate system, and writes layer definition queries from index feature
' values. Each public member raises an error unless m_bMapFrameSet is true, so the map frame must
' be set first. When m_bHasJoinedTable is true, the index layer's DisplayFeatureClass is read
' instead of its base class, so joined fields can be found.
Option Strict Off
Option Explicit On

Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.CartoUI
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.DisplayUI
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.ADF
Imports stdole
Imports FENDEVEXExpressions
Imports FENDEVEXLegendLabeler
Imports MLCTOCLayouts
Imports FENDEVEXBookLayouts

Partial Public Class GarleRenManager

    ''' <summary>
    ''' Fits the view to a page. The page polygon is projected into the map's spatial reference and
    ''' turned by m_dPageRotation degrees about its centroid. m_lExtentType then picks a margin fit,
    ''' a fixed scale or a scale read from a field. A zero Rounding, MinimumScale or MaximumScale
    ''' turns that step off, and these three only act in the margin case.
    ''' </summary>
    Private Sub SetMapExtent( _
      ByRef pFeatLayer As IFeatureLayer, _
            ByRef pPageFeature As IFeature, _
            ByRef pActiveView As IActiveView, _
            Optional ByVal Rounding As Double = 0, _
            Optional ByVal MinimumScale As Double = 0, _
            Optional ByVal MaximumScale As Double = 0)
        Dim pMap As IMap
        Dim pGeoFeatureLayer As IGeoFeatureLayer
        Dim pFC As IFeatureClass
        Dim pPoly As IPolygon
        Dim pArea As IArea
        Dim pSR As ISpatialReference
        Dim pSRM As ISpatialReference
        Dim pEnv As IEnvelope
        Dim pGeom As IGeometry
        Dim pTransform As ITransform2D
        Dim dExpandFactor As Double
        Dim lIndex As Integer
        Dim dMapScale As Double
        Dim dNewScale As Double

        ' The passed view must also implement IMap, because it is read both as a view for the
        ' extent and as a map for the scale.
        pMap = pActiveView

        pGeoFeatureLayer = pFeatLayer
        ' The field index found in pFC is later read from pPageFeature. pFC must therefore have
        ' the same field layout as the page feature, which is why the display class is used when a
        ' join is present.
        If m_bHasJoinedTable = True Then
            pFC = pGeoFeatureLayer.DisplayFeatureClass
        Else
            pFC = pFeatLayer.FeatureClass
        End If

        ' ShapeCopy gives a separate geometry, so the projection and rotation below do not change
        ' the stored feature shape.
        pPoly = pPageFeature.ShapeCopy
        pSR = pPoly.SpatialReference
        pSRM = pMap.SpatialReference
        ' pGeom and pPoly refer to the same polygon, so projecting through pGeom also moves the
        ' shape that is rotated and enveloped below.
        pGeom = pPoly
        pGeom.SpatialReference = pSR
        pGeom.Project(pSRM)
        If m_dPageRotation <> 0 Then
            pTransform = pPoly
            pArea = pPoly
            ' Degrees are turned into radians. For example, a rotation of 15 gives about 0.2618
            ' radians.
            pTransform.Rotate(pArea.Centroid, m_dPageRotation * 0.017453292)
        End If


        Select Case m_lExtentType
            Case 0      'Data Frame Margin
                If (m_dMarginDistance <> 0) Then
                    pEnv = pPoly.Envelope
                    Select Case m_sMarginType
                        Case "Percent"
                            ' A 10 percent margin gives a factor of 1.1, which Expand treats as a
                            ' ratio and applies about the centre. In map units, the distance is
                            ' added to each side instead. Any other margin type leaves the
                            ' envelope unchanged.
                            dExpandFactor = 1 + (m_dMarginDistance / 100)
                            pEnv.Expand(dExpandFactor, dExpandFactor, True)
                        Case "Map Units"
                            pEnv.Expand(m_dMarginDistance, m_dMarginDistance, False)
                    End Select
                    pActiveView.Extent = pEnv
                Else
                    pActiveView.Extent = pPoly.Envelope
                End If
                ' The scale is rounded up to the next multiple so the page still fits. With scale
                ' 23,456 and Rounding 1000, Ceiling(23.456) is 24, giving 24,000. A scale that is
                ' already a multiple is left alone.
                If (Rounding > 0) Then
                    dMapScale = pMap.MapScale
                    dNewScale = (Math.Ceiling(dMapScale / Rounding) * Rounding)
                    If (dNewScale > dMapScale) Then
                        pMap.MapScale = dNewScale
                    End If
                End If
                ' The maximum and minimum are checked after rounding, so they override it. If
                ' MinimumScale is larger than MaximumScale, the minimum wins because it is applied
                ' last.
                If (MaximumScale > 0) Then
                    dMapScale = pMap.MapScale()
                    If (dMapScale > MaximumScale) Then
                        pMap.MapScale = MaximumScale
                    End If
                End If
                If (MinimumScale > 0) Then
                    dMapScale = pMap.MapScale()
                    If (dMapScale < MinimumScale) Then
                        pMap.MapScale = MinimumScale
                    End If
                End If
            ' The envelope is set first so the view sits on the page polygon, and then the scale
            ' is forced. No margin or rounding is applied here.
            Case 1      'Fixed Scale
                pActiveView.Extent = pPoly.Envelope
                pMap.MapScale = m_dFixedScale
            Case 2      'Field Scale
                pActiveView.Extent = pPoly.Envelope
                ' If the field is missing or its value is null, the scale stays whatever the
                ' envelope fit produced.
                lIndex = pFC.FindField(m_sScaleFieldName)
                If (lIndex <> -1) Then
                    If Not (IsDBNull(pPageFeature.Value(lIndex))) Then
                        pMap.MapScale = pPageFeature.Value(lIndex)
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Finds a feature's page by scanning pages 1 to Count and comparing each stored OID with the
    ''' feature's OID. The first match gives the 1-based page number. A feature that is not in the
    ''' series, or an empty series, raises an error.
    ''' </summary>
    Public Function GetPageNumber( _
            ByRef Feature As ESRI.ArcGIS.Geodatabase.IFeature) As Integer
        'Finds the Page number associated with the Passed Feature.
        Dim lPageNum As Integer
        Dim i As Integer
        Dim lPageFeatureOID As Integer
        Dim lPassedFeatureOID As Integer

        If Not (m_bMapFrameSet) Then
            Err.Raise(vbObjectError + 513, "GarleRenManager.GetPageNumber", "MapFrame has not been set.")
        End If

        lPageNum = 0
        lPassedFeatureOID = Feature.OID
        For i = 1 To m_pPageFeatures.Count
            lPageNum = i
            lPageFeatureOID = m_pPageFeatures.GetProperty(CStr(i))
            If lPageFeatureOID = lPassedFeatureOID Then
                Exit For
            End If
        Next i
        ' When the loop ends without a match, lPageNum holds the last index checked, so it is
        ' cleared here to signal that nothing was found.
        If lPageFeatureOID <> lPassedFeatureOID Then
            lPageNum = 0
        End If

        If lPageNum = 0 Then
            Err.Raise(vbObjectError + 513, "GarleRenManager.GetPageNumber", "Submitted feature is not part of Map Series.")
        Else
            GetPageNumber = lPageNum
        End If
    End Function
    ''' <summary>
    ''' Turns a 1-based page number into its index feature. The page must lie between 1 and
    ''' m_lPageCount. The stored OID for that page key is then fetched from the index class, or from
    ''' the display class when a join is present.
    ''' </summary>
    Public Function GetPageFeature(ByRef PageNumber As Integer) As ESRI.ArcGIS.Geodatabase.IFeature
        'Returns the Index Layer feature associated with the submitted
        Dim pGeoFeatureLayer As IGeoFeatureLayer
        Dim pFC As IFeatureClass
        Dim lPageNumber As Integer

        lPageNumber = PageNumber

        'Check the MapFrame has been set and page number is in range.
        If Not (m_bMapFrameSet) Then
            Err.Raise(vbObjectError + 513, "GarleRenManager.GetPageFeature", "MapFrame has not been set.")
        End If
        If (lPageNumber < 1) Or (lPageNumber > m_lPageCount) Then
            Err.Raise(vbObjectError + 513, "GarleRenManager.GetPageFeature", "Page number out of range.")
        End If

        'Check that the Selected Index Layer feature exists.
        If (m_pFeatureLayer Is Nothing) Then
            Err.Raise(vbObjectError + 513, "GarleRenManager.GetPageFeature", "Index Layer not found.")
        End If

        'Update the Page in the Data Frame
        pGeoFeatureLayer = m_pFeatureLayer
        If m_bHasJoinedTable = True Then
            pFC = pGeoFeatureLayer.DisplayFeatureClass
        Else
            pFC = m_pFeatureLayer.FeatureClass
        End If

        GetPageFeature = pFC.GetFeature(m_pPageFeatures.GetProperty(CStr(lPageNumber)))
    End Function
    ''' <summary>
    ''' Builds the text shown for a neighbouring page. PAGE_NUMBER and ADJACENT_PAGE_NUMBER are
    ''' passed to the expression evaluator, which renders m_sAdjacentText for pFeature. An empty
    ''' string is returned when the expression does not verify against the layer's table.
    ''' </summary>
    Private Function GetAdjacentLabelText( _
                                            ByRef pFeature As IFeature, _
                                                  PageNumber As Integer, _
                                                  AdjacentPageNumber As Integer) As String

        Dim j As Integer
        Dim bCurrentFlag As Boolean
        Dim bAdjacentFlag As Boolean
        Dim lPrevSectionPgNum As Integer
        Dim lCurrentPageNum As Integer
        Dim lCurrentAdjPageNum As Integer
        Dim pCurrentSectionPgs As Collection
        Dim pNewFC As IFeatureClass
        Dim pNewDisplayTable As IDisplayTable
        Dim pTable As ITable
        Dim pProps As New Collection
        Dim pRow As IRow
        Dim pTOCPgMgr As New MLCTOCLayouts.MLCTOCLayoutsManager
        Dim pBKLayoutMgr As FENDEVEXBookLayouts.FENDEVEXBookLayoutManager
        Dim sCurrentName As String
        Dim sCurrentSectionKey As String
        Dim vTest As Boolean
        Dim sTestName As String
        Dim sSplit() As String
        Dim lOffset As Integer

        ' In section template mode, series page numbers are turned into book page numbers. Other
        ' modes pass the numbers through unchanged.
        Select Case pTOCPgMgr.ActiveType
            Case "SectionTemplate"
                sCurrentName = pTOCPgMgr.ActiveKey
                pBKLayoutMgr = New FENDEVEXBookLayouts.FENDEVEXBookLayoutManager
                sCurrentSectionKey = pBKLayoutMgr.ParentSectionKey(sCurrentName)
                lPrevSectionPgNum = pBKLayoutMgr.SectionStartingPageNumber(sCurrentSectionKey)
                lCurrentPageNum = 0
                pCurrentSectionPgs = pBKLayoutMgr.SectionPageTemplateKeys(sCurrentSectionKey)
                bCurrentFlag = False
                bAdjacentFlag = False
                For j = 1 To pCurrentSectionPgs.Count
                    sTestName = pCurrentSectionPgs(j)
                    ' Each key has the form name$offset. For example, "Grid$3" gives the template
                    ' name Grid and the offset 3. The key's position j in the section list is its
                    ' page within the section.
                    sSplit = Split(sTestName, "$")
                    sTestName = sSplit(0)
                    lOffset = CLng(sSplit(1))
                    If (sTestName = sCurrentName) And (lOffset = PageNumber) Then
                        lCurrentPageNum = j
                        bCurrentFlag = True
                    End If
                    If (sTestName = sCurrentName) And (lOffset = AdjacentPageNumber) Then
                        lCurrentAdjPageNum = j
                        bAdjacentFlag = True
                    End If
                    ' The scan stops once both the current and the adjacent page have been found.
                    If (bCurrentFlag) And (bAdjacentFlag) Then
                        Exit For
                    End If
                Next j
                ' The book page is the section's starting page plus the position minus one. A
                ' section starting at 20 with a match at position 4 gives page 23. A page with no
                ' matching key keeps position 0, which gives the starting page minus one.
                pProps.Add(lPrevSectionPgNum + lCurrentPageNum - 1, "PAGE_NUMBER")
                pProps.Add(lPrevSectionPgNum + lCurrentAdjPageNum - 1, "ADJACENT_PAGE_NUMBER")
            Case Else
                pProps.Add(PageNumber, "PAGE_NUMBER")
                pProps.Add(AdjacentPageNumber, "ADJACENT_PAGE_NUMBER")
        End Select

        pNewFC = m_pFeatureLayer.FeatureClass

        pNewDisplayTable = m_pFeatureLayer
        ' For a joined layer, the layer itself is handed over as the table, so joined fields are
        ' available to the expression. Otherwise the base feature class is used.
        If TypeOf pNewDisplayTable.DisplayTable Is IRelQueryTable Then
            pTable = pNewDisplayTable
        Else
            pTable = pNewFC
        End If

        pRow = pFeature

        vTest = m_pExpressionEvaluator.VerifyExpression(pTable, m_sAdjacentText)
        If vTest Then
            GetAdjacentLabelText = m_pExpressionEvaluator.MakeLabel(pTable, pRow, m_sAdjacentText, pProps)
        Else
            GetAdjacentLabelText = ""
        End If

    End Function

    ''' <summary>
    ''' Deletes this data frame's adjacent-page listing graphics from the page layout. Matching
    ''' elements are first collected during one pass of the graphics container, and deleted only
    ''' afterwards, so the container is not changed while Next is walking it.
    ''' </summary>
    Public Sub RemoveAdjacentLabels()

        Dim j As Integer
        Dim pApp As ESRI.ArcGIS.framework.IApplication
        Dim pMxDoc As IMxDocument
        Dim pElementProps As IElementProperties
        Dim pGraphicsCont As IGraphicsContainer
        Dim pMap As IMap
        Dim pCollection As Collection

        If Not (m_bMapFrameSet) Then
            Err.Raise(vbObjectError + 513, "GarleRenManager.SetPage", "MapFrame has not been set.")
        End If

        ' AppRef returns the running application, which gives access to the open document.
        pApp = CreateObject("esriFramework.AppRef")

        pMxDoc = pApp.Document
        pMap = m_pMapFrame.Map
        ' The listings are page layout graphics, so the layout view is made active before they are
        ' searched. This switches the user's view as a side effect.
        If Not (TypeOf pMxDoc.ActiveView Is IPageLayout) Then pMxDoc.ActiveView = pMxDoc.PageLayout
        pGraphicsCont = pMxDoc.ActiveView
        pGraphicsCont.Reset()
        pCollection = New Collection
        pElementProps = pGraphicsCont.Next()

        Do While Not (pElementProps Is Nothing)
            ' The element name is prefixed with the map name, so only this data frame's
            ' listings are removed: the four side names LabelNeighbors gives, and the plain one.
            If pElementProps.Name = pMap.Name & "_MLCADJACENTPAGELISTING_TOP" Or pElementProps.Name = pMap.Name & "_MLCADJACENTPAGELISTING_BOTTOM" Or pElementProps.Name = pMap.Name & "_MLCADJACENTPAGELISTING_LEFT" Or pElementProps.Name = pMap.Name & "_MLCADJACENTPAGELISTING_RIGHT" Or pElementProps.Name = pMap.Name & "_MLCADJACENTPAGELISTING" Then
                pCollection.Add(pElementProps)
            End If
            pElementProps = pGraphicsCont.Next()
        Loop

        For j = 1 To pCollection.Count
            pGraphicsCont.DeleteElement(pCollection.Item(j))
        Next j

        pCollection = Nothing

    End Sub
    ''' <summary>
    ''' Builds a format mask with one zero for each character of the largest page number. For
    ''' example, 250 gives "000", which formats page 7 as "007". A value with a decimal part also
    ''' counts the point and the digits after it, so 12.5 gives "0000".
    ''' </summary>
    Private Function PaddedPageNumberFormatString(ByRef MaxPageNumber As Double) As String
        Dim j As Integer
        Dim sString As String
        Dim sFormat As String

        sString = CStr(MaxPageNumber)

        sFormat = ""
        For j = 1 To Len(sString)
            sFormat = sFormat + "0"
        Next j

        PaddedPageNumberFormatString = sFormat

    End Function

    ''' <summary>
    ''' A before macro counts as set only when running it is enabled and its locations are filled
    ''' in. VBA macros need a document, a module and a macro name. Any other macro type needs only
    ''' the document and the module.
    ''' </summary>
    Public Function HasBeforeMacro() As Boolean
        'Determine if there is a pass through Macro set.

        HasBeforeMacro = False

        If Not (m_bMapFrameSet) Then
            Err.Raise(vbObjectError + 513, "GarleRenManager.HasBeforeMacro", "MapFrame has not been set.")
        End If

        If (m_bRunMacroBefore) Then
            If m_sMacroType = "VBA" Then
                If (Len(m_sMacroBeforeDocument) > 0) And _
                (Len(m_sMacroBeforeModule) > 0) And _
                (Len(m_sMacroBeforeMacro) > 0) Then
                    HasBeforeMacro = True
                End If
            Else
                If (Len(m_sMacroBeforeDocument) > 0) And _
                (Len(m_sMacroBeforeModule) > 0) Then
                    HasBeforeMacro = True
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Follows the same rule as HasBeforeMacro, applied to the after-macro settings.
    ''' </summary>
    Public Function HasAfterMacro() As Boolean
        'Determine if there is a pass through Macro set.

        HasAfterMacro = False

        If Not (m_bMapFrameSet) Then
            Err.Raise(vbObjectError + 513, "GarleRenManager.HasAfterMacro", "MapFrame has not been set.")
        End If

        If (m_bRunMacroAfter) Then
            If m_sMacroType = "VBA" Then
                If (Len(m_sMacroAfterDocument) > 0) And _
                (Len(m_sMacroAfterModule) > 0) And _
                (Len(m_sMacroAfterMacro) > 0) Then
                    HasAfterMacro = True
                End If
            Else
                If (Len(m_sMacroAfterDocument) > 0) And _
                (Len(m_sMacroAfterModule) > 0) Then
                    HasAfterMacro = True
                End If
            End If
        End If
    End Function

    Public Function MacroType() As String
        'Returns the Macro Type
        If Not (m_bMapFrameSet) Then
            Err.Raise(vbObjectError + 513, "GarleRenManager.MacroType", "MapFrame has not been set.")
        End If

        MacroType = m_sMacroType
    End Function
    ''' <summary>
    ''' Returns True when the two points are no farther apart than Tolerance; the bound is
    ''' inclusive. With a tolerance of 0.5, a distance of exactly 0.5 counts as within.
    ''' </summary>
    Private Function IsWithinTolerance( _
        ByRef IntersectPoint As IPoint, _
        ByRef CornerPoint As IPoint, _
        Tolerance As Double) As Boolean

        Dim pProxOp As IProximityOperator
        Dim vTemp As Double
        Dim vRet As Boolean

        vRet = False
        pProxOp = CornerPoint
        vTemp = pProxOp.ReturnDistance(IntersectPoint)

        If vTemp <= Tolerance Then
            vRet = True
        End If

        IsWithinTolerance = vRet

    End Function
    ''' <summary>
    ''' Replaces the map's spatial reference using a text value. The value may be a projection file
    ''' that exists on disk, a numeric factory code, or an ESRI spatial reference string, and these
    ''' are tried in that order. An empty value changes nothing. Any exception is caught and
    ''' ignored, so callers get no sign of failure.
    ''' </summary>
    Private Sub UpdateCoordinateSystem( _
        ByRef pMap As IMap, _
        ByVal CooridanteSystemValue As String, _
        Byval CoordianteSystemPath As String, _
        ByVal CoordinateSystemExtension As String, _
        UsePath As Boolean, _
        UseExtension As Boolean)

        Dim sTemp As String
        Dim pNewSR As ISpatialReference
        Dim pSRFact As ISpatialReferenceFactory3

        Try
            sTemp = CooridanteSystemValue

            If Len(sTemp) > 0 Then

                pSRFact = New SpatialReferenceEnvironmentClass

                ' The path prefix and the extension suffix are added before the checks below. A
                ' numeric code combined with UsePath or UseExtension is therefore no longer
                ' numeric, and is parsed as a spatial reference string instead.
                If UsePath Then
                    sTemp = CoordianteSystemPath & sTemp
                End If

                If UseExtension Then
                    sTemp = sTemp & CoordinateSystemExtension
                End If

                If My.Computer.FileSystem.FileExists(sTemp) Then
                    pNewSR = pSRFact.CreateESRISpatialReferenceFromPRJFile(sTemp)
                Else
                    If IsNumeric(sTemp) Then
                        pNewSR = pSRFact.CreateSpatialReference(CInt(sTemp))
                    Else
                        Dim iRet As Integer
                        pSRFact.CreateESRISpatialReference(sTemp, pNewSR, iRet)
                    End If
                End If
                pMap.SpatialReference = pNewSR
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Sets a definition query on feature layers with the given name. The query is built from the
    ''' current index feature. Depending on ApplyToAllLayersWithSameName, it goes on every match or
    ''' only on the first layer found.
    ''' </summary>
    Private Sub UpdateLayerDefinitionQuery( _
        ByRef pDoc As IMxDocument, _
        ByRef pMap As IMap, _
        ByRef pFeature As IFeature, _
        ByVal sLayerName As String, _
        ByRef pDefinitionQueryProperties As IPropertySet)

        Dim pLayers As Collection
        Dim sQuery As String
        Dim i As Integer
        Dim bTocUpdate As Boolean
        Dim pCurrentLayer As IFeatureLayer
        Dim pDefinitionQueryLayer As IFeatureLayerDefinition2
        Dim pContentsView As IContentsView
        Dim bApplyQueryToAllSameNameLayers As Boolean
        Dim bRefreshAdvanced As Boolean

        pLayers = FindFeatureLayers(sLayerName, pMap)
        bApplyQueryToAllSameNameLayers = pDefinitionQueryProperties.GetProperty("ApplyToAllLayersWithSameName")
        bRefreshAdvanced = pDefinitionQueryProperties.GetProperty("RefreshAdvancedLegendLabel")

        If pLayers.Count > 0 Then
            sQuery = ""
            bTocUpdate = False
            If bApplyQueryToAllSameNameLayers Then
                For i = 1 To pLayers.Count
                    pCurrentLayer = pLayers.Item(i)
                    sQuery = GenerateQueryString(pMap, pFeature, pCurrentLayer, pDefinitionQueryProperties)
                    ' An empty query leaves the layer's existing definition expression as it was.
                    If Len(sQuery) > 0 Then
                        pDefinitionQueryLayer = pCurrentLayer
                        pDefinitionQueryLayer.DefinitionExpression = sQuery
                        If bRefreshAdvanced Then
                            ' The table of contents is refreshed once at the end, and only when a
                            ' legend label update reported a change.
                            If UpdateLegendLabels(pCurrentLayer) Then
                                bTocUpdate = True
                            End If
                        End If
                    End If
                Next i
            Else
                pCurrentLayer = pLayers.Item(1)
                sQuery = GenerateQueryString(pMap, pFeature, pCurrentLayer, pDefinitionQueryProperties)
                If Len(sQuery) > 0 Then
                    pDefinitionQueryLayer = pCurrentLayer
                    pDefinitionQueryLayer.DefinitionExpression = sQuery
                    If bRefreshAdvanced Then
                        If UpdateLegendLabels(pCurrentLayer) Then
                            bTocUpdate = True
                        End If
                    End If
                End If
            End If
            If bTocUpdate Then
                pContentsView = pDoc.CurrentContentsView
                pContentsView.Refresh(Nothing)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Builds a where clause for one layer from up to two field pairs stored in the property set.
    ''' Each pair takes a value from the index feature and compares it with a field of the query
    ''' layer using the stored operator. The two clauses are joined with TwoQueryAndOr, and
    ''' AdditionalExpression is ANDed on in parentheses. A pair is skipped when either of its names
    ''' is "&lt;None&gt;", a field is missing or the index value is null.
    ''' </summary>
    Private Function GenerateQueryString( _
        ByRef pMap As IMap, _
        ByRef pFeature As IFeature, _
        ByRef pDefinitionQueryLayer As IFeatureLayer, _
        ByRef pDefinitionQueryProperties As IPropertySet) As String

        Dim sQuery As String
        Dim i As Integer
        Dim bAddFeature As Boolean
        Dim bIsJoin As Boolean
        Dim lIndex As Integer
        Dim pIndexFC As IFeatureClass
        Dim pQueryFC As IFeatureClass
        Dim pDispTable As IDisplayTable
        Dim pGeoFeatureLayer As IGeoFeatureLayer
        Dim vValue As Object
        Dim vQueryValue As Object
        Dim sAdditionalExpression As String
        Dim sFirstLayerExpression As String
        Dim sFirstIndexLayerExpression As String
        Dim sFirstQueryExpressionOperator As String
        Dim sFirstQueryString As String
        Dim sSecondLayerExpression As String
        Dim sSecondIndexLayerExpression As String
        Dim sSecondQueryExpressionOperator As String
        Dim sTwoQueryAndOr As String
        Dim sSecondQueryString As String

        sQuery = ""

        pGeoFeatureLayer = m_pFeatureLayer
        If m_bHasJoinedTable = True Then
            pIndexFC = pGeoFeatureLayer.DisplayFeatureClass
        Else
            pIndexFC = m_pFeatureLayer.FeatureClass
        End If

        bIsJoin = False
        pDispTable = pDefinitionQueryLayer
        ' When the query layer has a join, its display class is searched and field names are
        ' passed through Quoted.
        If TypeOf pDispTable.DisplayTable Is IRelQueryTable Then
            pGeoFeatureLayer = pDefinitionQueryLayer
            pQueryFC = pGeoFeatureLayer.DisplayFeatureClass
            bIsJoin = True
        Else
            pQueryFC = pDefinitionQueryLayer.FeatureClass
        End If

        sFirstLayerExpression = pDefinitionQueryProperties.GetProperty("FirstQueryLayerExpression")
        sFirstIndexLayerExpression = pDefinitionQueryProperties.GetProperty("FirstQueryIndexLayerExpression")
        sFirstQueryExpressionOperator = pDefinitionQueryProperties.GetProperty("FirstQueryExpressionOperator")

        sSecondLayerExpression = pDefinitionQueryProperties.GetProperty("SecondQueryLayerExpression")
        sSecondIndexLayerExpression = pDefinitionQueryProperties.GetProperty("SecondQueryIndexLayerExpression")
        sSecondQueryExpressionOperator = pDefinitionQueryProperties.GetProperty("SecondQueryExpressionOperator")

        sTwoQueryAndOr = pDefinitionQueryProperties.GetProperty("TwoQueryAndOr")
        sAdditionalExpression = pDefinitionQueryProperties.GetProperty("AdditionalExpression")

        sFirstQueryString = ""
        sSecondQueryString = ""
        sQuery = ""
        bAddFeature = False

        ' Field indexes come from the index layer's class but are read from pFeature, so pFeature
        ' must be an index layer feature.
        If (sFirstLayerExpression <> "<None>") And (sFirstIndexLayerExpression <> "<None>") Then
            lIndex = pIndexFC.FindField(sFirstIndexLayerExpression)
            If lIndex <> -1 Then
                If Not IsDBNull(pFeature.Value(lIndex)) Then
                    vValue = pFeature.Value(lIndex)
                    i = pQueryFC.FindField(sFirstLayerExpression)
                    If i <> -1 Then
                        bAddFeature = False
                        ' Numeric and OID fields take the value unquoted, and only when it is
                        ' numeric; otherwise that clause is left empty. String and all other field
                        ' types, such as dates, go to the quoted branch. For example, the value
                        ' O'Neil becomes 'O''Neil'.
                        Select Case pQueryFC.Fields.Field(i).Type
                            Case ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeString
                                bAddFeature = False
                            Case ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeSmallInteger, ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeInteger, ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeSingle, ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeDouble, ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeOID
                                bAddFeature = True
                        End Select
                        If bAddFeature Then
                            If IsNumeric(vValue) Then
                                If bIsJoin Then
                                    sFirstQueryString = Quoted(sFirstLayerExpression) + " " + sFirstQueryExpressionOperator + " " + CStr(vValue)
                                Else
                                    sFirstQueryString = sFirstLayerExpression + " " + sFirstQueryExpressionOperator + " " + CStr(vValue)
                                End If
                            End If
                        Else
                            If bIsJoin Then
                                sFirstQueryString = Quoted(sFirstLayerExpression) + " " + sFirstQueryExpressionOperator + " " + "'" + Replace(CStr(vValue), "'", "''") + "'"
                            Else
                                sFirstQueryString = sFirstLayerExpression + " " + sFirstQueryExpressionOperator + " " + "'" + Replace(CStr(vValue), "'", "''") + "'"
                            End If
                        End If
                    End If
                End If
            End If
        End If

        If (sSecondLayerExpression <> "<None>") And (sSecondIndexLayerExpression <> "<None>") Then
            lIndex = pIndexFC.FindField(sSecondIndexLayerExpression)
            If lIndex <> -1 Then
                If Not IsDBNull(pFeature.Value(lIndex)) Then
                    vQueryValue = pFeature.Value(lIndex)
                    i = pQueryFC.FindField(sSecondLayerExpression)
                    If i <> -1 Then
                        bAddFeature = False
                        Select Case pQueryFC.Fields.Field(i).Type
                            Case ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeString
                                bAddFeature = False
                            Case ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeSmallInteger, ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeInteger, ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeSingle, ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeDouble, ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeOID
                                bAddFeature = True
                        End Select

                        If bAddFeature Then
                            If IsNumeric(vQueryValue) Then
                                If bIsJoin Then
                                    sSecondQueryString = Quoted(sSecondLayerExpression) + " " + sSecondQueryExpressionOperator + " " + CStr(vQueryValue)
                                Else
                                    sSecondQueryString = sSecondLayerExpression + " " + sSecondQueryExpressionOperator + " " + CStr(vQueryValue)
                                End If
                            End If
                        Else
                            If bIsJoin Then
                                sSecondQueryString = Quoted(sSecondLayerExpression) + " " + sSecondQueryExpressionOperator + " " + "'" + Replace(CStr(vQueryValue), "'", "''") + "'"
                            Else
                                sSecondQueryString = sSecondLayerExpression + " " + sSecondQueryExpressionOperator + " " + "'" + Replace(CStr(vQueryValue), "'", "''") + "'"
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' Example: ZONE = 'A' joined by OR with PAGE = 12, plus an additional STATUS = 1, gives
        ' "ZONE = 'A' OR PAGE = 12 AND (STATUS = 1)". If only one clause exists, it is used alone,
        ' with no joining word.
        If Len(sFirstQueryString) > 0 Then
            sQuery = sFirstQueryString
        End If
        If Len(sSecondQueryString) > 0 Then
            If Len(sQuery) > 0 Then
                sQuery = sQuery + " " + sTwoQueryAndOr + " " + sSecondQueryString
            Else
                sQuery = sSecondQueryString
            End If
        End If

        If Len(sAdditionalExpression) > 0 Then
            If Len(sQuery) > 0 Then
                sQuery = sQuery + " AND (" + sAdditionalExpression + ")"
            Else
                sQuery = sAdditionalExpression
            End If
        End If

        GenerateQueryString = sQuery

    End Function

End Class
