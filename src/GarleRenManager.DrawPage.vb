' Draws one page of a map series in the ArcMap layout, with every per-page change driven by the
' current index feature in m_pFeature and the options held in the class fields. DrawPage first
' clears the mask graphics and adjacent-page listings left by the previous page. It then applies
' the feature's grid, coordinate system, rotation and reference scale before calling SetMapExtent.
' Next it refreshes the adjacent-label symbols, calls LabelNeighbors and applies enabled
' definition queries through UpdateLayerDefinitionQuery. Finally it clips the frame and/or masks
' around the page shape, with either a named mask layer or named polygon graphics. The names it
' gives those graphics are the same names it searches for at the start, which is how each call
' cleans up after the one before.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.CartoUI
Imports ESRI.ArcGIS.ArcMapUI
Imports System.Drawing
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Display
Imports FENDEVEXExpressions.FENDEVEXExpressions

Partial Public Class GarleRenManager

    'private methods
    Private Sub DrawPage(ByRef PageNumber As Integer)
        Dim pApp As IApplication
        Dim pMxDoc As IMxDocument
        Dim pMap As IMap
        Dim pView As IActiveView
        Dim pGraphicsContainer As IGraphicsContainer
        Dim pElement As IElement
        Dim pElementProperties As IElementProperties
        Dim pFillShapeElement As IFillShapeElement
        Dim pSpatialReference As ISpatialReference
        Dim pFeatureLayer As IGeoFeatureLayer
        Dim pFeatureClass As IFeatureClass
        Dim sDefinitionQueryName As String
        Dim bDefinitionQueryStatus As Boolean
        Dim pDefinitionQueryProperties As ESRI.ArcGIS.esriSystem.IPropertySet
        Dim pObjectCopy As ESRI.ArcGIS.esriSystem.IObjectCopy
        Dim vDefinitionQueryNames As Object
        Dim vDefinitionQueryValues As Object
        Dim pPolygon As Polygon
        Dim ptopologicaloperator As ITopologicalOperator4
        Dim pMaskTopologicalOperator As ITopologicalOperator4
        Dim pClone As IClone
        Dim iRotateFieldIndex As Integer
        Dim iReferenceScaleFieldIndex As Integer
        Dim i As Object
        Dim iElement As Integer
        Dim pMapGrids As IMapGrids
        Dim pMapGrid As IMapGrid
        Dim pIndexGrid As IIndexGrid
        Dim sGridName As String
        Dim pEnvelope As IEnvelope
        Dim pMaskLayer As IMaskLayer
        Dim sMaskLayerName As String
        Dim iGridFieldIndex As Integer
        Dim pPolygons As IPolygon
        Dim pBackgroundPolygon As IPolygon
        Dim pMapFrameSpatialReference As ISpatialReference
        Dim pGeometry As IGeometry
        Dim pGraphicsCollection As Microsoft.VisualBasic.Collection
        Dim iCoordinateSystemFieldIndex As Integer

        'routine to draw each individual page in the map series
        'load existing application
        pApp = CType(CreateObject("esriFramework.AppRef"), IApplication)
        ' Reaches the running ArcMap session through AppRef, while the map to draw comes from the
        ' field m_pMapFrame rather than from the document's focus map.
        pMxDoc = CType(pApp.Document, IMxDocument)

        'verify existence of map frame
        pMap = m_pMapFrame.Map
        ' Both checks end the routine with only a message box, before anything on the layout has
        ' been changed.
        If pMap Is Nothing Then
            MsgBox("Could not find map in DrawPage routine!!!")
            Exit Sub
        End If

        'verify existence of selected layer
        If m_pFeatureLayer Is Nothing Then
            MsgBox("Could not find index layer in DrawPage routine!!!")
            Exit Sub
        End If

        'change the focus to the layout if necessary
        If Not TypeOf pMxDoc.ActiveView Is IPageLayout Then pMxDoc.ActiveView = pMxDoc.PageLayout

        'get feature layer definition
        pFeatureLayer = m_pFeatureLayer
        ' With a joined table the field lookups below use the display feature class, whose field
        ' list includes the joined fields; the indices found are then read from m_pFeature, so
        ' they line up only if m_pFeature has that same field layout.
        If m_bHasJoinedTable = True Then
            pFeatureClass = pFeatureLayer.DisplayFeatureClass
        Else
            pFeatureClass = m_pFeatureLayer.FeatureClass
        End If

        'set the reference grid if required
        If m_bSetReferenceGrid = True And m_sGridFieldName <> "<None>" Then
            ' The "<None>" sentinel or a -1 from FindField skips the step, leaving the grid
            ' visibility from the previous page in place.
            iGridFieldIndex = pFeatureClass.FindField(m_sGridFieldName)
            If iGridFieldIndex <> -1 Then
                ' A null grid value becomes an empty name, which matches only an index grid with
                ' an empty name, so normally every index grid is then hidden.
                If IsDBNull(m_pFeature.Value(iGridFieldIndex)) Then
                    sGridName = ""
                Else
                    sGridName = CStr(m_pFeature.Value(iGridFieldIndex))
                End If
                ' Option Strict Off lets the frame and grid objects be assigned straight to other
                ' interfaces; each such assignment is a runtime interface query that throws if the
                ' object lacks the interface.
                pMapGrids = m_pMapFrame
                If pMapGrids.MapGridCount > 0 Then
                    For i = 0 To pMapGrids.MapGridCount - 1
                        pMapGrid = pMapGrids.MapGrid(i)
                        If TypeOf pMapGrid Is IIndexGrid Then
                            pIndexGrid = pMapGrid
                            ' Text comparison ignores case, so a field value "a1" shows the grid
                            ' named "A1"; only index grids are toggled, and other grid types keep
                            ' their visibility.
                            If StrComp(pIndexGrid.Name, sGridName, CompareMethod.Text) = 0 Then
                                pIndexGrid.Visible = True
                            Else
                                pIndexGrid.Visible = False
                            End If
                        End If
                    Next
                End If
            End If
        End If

        ' remove mask polygon elements from the map frame
        pGraphicsContainer = pMap
        ' Matches are gathered first and deleted afterwards so the container's Next enumeration is
        ' not altered while it runs; the VB Collection is 1-based, hence the loop from 1 to Count.
        pGraphicsContainer.Reset()
        pGraphicsCollection = New Microsoft.VisualBasic.Collection
        pElementProperties = pGraphicsContainer.Next
        Do Until pElementProperties Is Nothing
            'delete any graphics within the data frame with the name mask as that should be from other pages within the series
            If pElementProperties.Name = "GARLERENMASKPOLYGON" Then
                pGraphicsCollection.Add(pElementProperties)
            End If
            pElementProperties = pGraphicsContainer.Next
        Loop
        For iElement = 1 To pGraphicsCollection.Count
            pGraphicsContainer.DeleteElement(pGraphicsCollection(iElement))
        Next
        pGraphicsCollection = Nothing

        ' remove adjacent page text elements from the layout frame
        pGraphicsContainer = pMxDoc.ActiveView
        pGraphicsContainer.Reset()
        pGraphicsCollection = New Microsoft.VisualBasic.Collection
        pElementProperties = pGraphicsContainer.Next
        ' Only names prefixed with this map's name are removed, so listings for other data frames
        ' in the layout survive; for a map named "Main", "Main_MLCADJACENTPAGELISTING_TOP" is
        ' removed.
        Do Until pElementProperties Is Nothing
            'delete any graphics within the layout frame with the name adjacent page listing as that should be from other pages within the series
            If pElementProperties.Name = pMap.Name & "_MLCADJACENTPAGELISTING_TOP" Or pElementProperties.Name = pMap.Name & "_MLCADJACENTPAGELISTING_BOTTOM" Or pElementProperties.Name = pMap.Name & "_MLCADJACENTPAGELISTING_LEFT" Or pElementProperties.Name = pMap.Name & "_MLCADJACENTPAGELISTING_RIGHT" Or pElementProperties.Name = pMap.Name & "_MLCADJACENTPAGELISTING" Then
                pGraphicsCollection.Add(pElementProperties)
            End If
            pElementProperties = pGraphicsContainer.Next
        Loop
        For iElement = 1 To pGraphicsCollection.Count
            pGraphicsContainer.DeleteElement(pGraphicsCollection.Item(iElement))
        Next
        pGraphicsCollection = Nothing

        'update the coordinate system if required
        If m_bCoordianteSystemUpdate = True And m_sCoordianteSystemField <> "<None>" Then
            iCoordinateSystemFieldIndex = pFeatureClass.FindField(m_sCoordianteSystemField)
            If iCoordinateSystemFieldIndex <> -1 Then
                ' A null value skips the update, so the map keeps whatever coordinate system the
                ' previous page left it with.
                If Not IsDBNull(m_pFeature.Value(iCoordinateSystemFieldIndex)) Then
                    Call UpdateCoordinateSystem(pMap, CStr(m_pFeature.Value(iCoordinateSystemFieldIndex)), m_sCoordianteSystemPath, m_sCoordianteSystemExtension, m_bCoordianteSystemAddPath, m_bCoordianteSystemAddExtension)
                End If
            End If
        End If

        'correct map orientation
        pView = pMap
        ' The map is used as an active view so its display transformation can be rotated.
        If m_bRotatePages = True And m_sRotateFieldName <> "<None>" Then
            iRotateFieldIndex = pFeatureClass.FindField(m_sRotateFieldName)
            If iRotateFieldIndex <> -1 Then
                If Not IsDBNull(m_pFeature.Value(iRotateFieldIndex)) Then
                    ' Under Option Strict Off the field value is converted implicitly, so a
                    ' non-numeric text value throws here instead of being skipped.
                    pView.ScreenDisplay.DisplayTransformation.Rotation = m_pFeature.Value(iRotateFieldIndex)
                End If
            End If
        End If
        ' Recorded on every page, even when no rotation was applied, so it holds the rotation
        ' actually in effect; CInt rounds to the nearest integer with ties to even, e.g. 12.7
        ' gives 13 and 12.5 gives 12.
        m_dPageRotation = CInt(pView.ScreenDisplay.DisplayTransformation.Rotation)

        'set the reference scale
        If m_bSetReferenceScale = True And m_sReferenceScaleFieldName <> "<None>" Then
            iReferenceScaleFieldIndex = pFeatureClass.FindField(m_sReferenceScaleFieldName)
            If iReferenceScaleFieldIndex <> -1 Then
                If Not IsDBNull(m_pFeature.Value(iReferenceScaleFieldIndex)) Then
                    ' Same implicit conversion as the rotation, and a null leaves the previous
                    ' reference scale; both values are already set on the map when SetMapExtent is
                    ' called just after.
                    pMap.ReferenceScale = m_pFeature.Value(iReferenceScaleFieldIndex)
                End If
            End If
        End If

        'update the extent of the map
        Call SetMapExtent(m_pFeatureLayer, m_pFeature, pView, m_dRounding, m_dScaleMinimum, m_dScaleMaximum)

        'set a default symbol if required.
        If m_bUniformAdjacentSymbol = True Then
            pClone = m_pAdjacentSymbolTop
            m_pTextSymbolTop = pClone.Clone
            m_pTextSymbolBottom = pClone.Clone
            m_pTextSymbolLeft = pClone.Clone
            m_pTextSymbolRight = pClone.Clone
        Else
            pClone = m_pAdjacentSymbolTop
            m_pTextSymbolTop = pClone.Clone
            pClone = m_pAdjacentSymbolBottom
            m_pTextSymbolBottom = pClone.Clone
            pClone = m_pAdjacentSymbolLeft
            m_pTextSymbolLeft = pClone.Clone
            pClone = m_pAdjacentSymbolRight
            m_pTextSymbolRight = pClone.Clone
        End If

        'label the adjacent pages
        Call LabelNeighbors(pMxDoc, m_pFeatureLayer, PageNumber)

        'update the definition queries of the layers qualified by the user
        m_pDefinitionQueryLayers.GetAllProperties(vDefinitionQueryNames, vDefinitionQueryValues)
        ' GetAllProperties fills parallel arrays of names and values, but only the names are used;
        ' each name keys into the status and properties sets, so all three sets must share the
        ' same layer names.
        For i = 0 To m_pDefinitionQueryLayers.Count - 1
            sDefinitionQueryName = CStr(vDefinitionQueryNames(i))
            bDefinitionQueryStatus = CBool(m_pDefinitionQueryStatus.GetProperty(sDefinitionQueryName))
            If bDefinitionQueryStatus = True Then
                ' The stored settings are copied before each use, so UpdateLayerDefinitionQuery
                ' works on its own set and the saved configuration stays the same from page to
                ' page.
                pObjectCopy = New ESRI.ArcGIS.esriSystem.ObjectCopyClass
                pDefinitionQueryProperties = pObjectCopy.Copy(m_pDefinitionQueryProperties.GetProperty(sDefinitionQueryName))
                Call UpdateLayerDefinitionQuery(pMxDoc, pMap, m_pFeature, sDefinitionQueryName, pDefinitionQueryProperties)
            End If
        Next

        'draw a border to the map frame if required
        'get the underlying shape from the index layer and work from that
        pPolygon = m_pFeature.ShapeCopy
        ' ShapeCopy gives a separate geometry, so the buffering and projecting below do not alter
        ' the index feature itself; a positive m_dMaskExpansion grows the shape outward and a
        ' negative one shrinks it.
        If m_bExpandMask = True Then
            ptopologicaloperator = pPolygon
            pPolygon = ptopologicaloperator.Buffer(m_dMaskExpansion)
        End If

        'clip the map frame if required, no need to use mask code
        'if this is activated
        If m_bClipFrame = True Then
            ' Clipping is set independently of masking, so both can be active together;
            ' esriMapClipShape makes the map draw only inside the assigned shape.
            pMap.ClipGeometry = pPolygon

            Dim pMapClip As IMapClipOptions
            pMapClip = pMap
            'assign the clipping type
            pMapClip.ClipType = esriMapClipType.esriMapClipShape
        End If

        ' The mask area is built from the frame's visible map bounds, so it covers everything the
        ' frame shows around the page.
        If m_bMask = True Then
            'add a graphic defining the map series frame
            pEnvelope = m_pMapFrame.MapBounds.Envelope

            'expand the envelope to allow for precision round off errors
            pEnvelope.Expand(4, 4, True)

            ' Expand with asRatio True scales about the centre, so a 100 by 50 extent becomes 400
            ' by 200; the rectangle is then built corner by corner clockwise and closed by
            ' repeating the upper-left point.
            Dim pBackgroundPointCollection As ESRI.ArcGIS.Geometry.IPointCollection
            pBackgroundPointCollection = New Polygon
            pBackgroundPointCollection.AddPoint(pEnvelope.UpperLeft)
            pBackgroundPointCollection.AddPoint(pEnvelope.UpperRight)
            pBackgroundPointCollection.AddPoint(pEnvelope.LowerRight)
            pBackgroundPointCollection.AddPoint(pEnvelope.LowerLeft)
            pBackgroundPointCollection.AddPoint(pEnvelope.UpperLeft)

            pMaskTopologicalOperator = pBackgroundPointCollection

            'project the index shape into the coordinate system of the map
            pSpatialReference = m_pFeature.Extent.SpatialReference
            ' The shape is tagged with the index feature's spatial reference and then projected
            ' into the map's; with no map spatial reference it is used unprojected. pGeometry is
            ' the same object as pPolygon, so the projection changes pPolygon too.
            pMapFrameSpatialReference = pMap.SpatialReference
            pGeometry = pPolygon
            If Not pMapFrameSpatialReference Is Nothing Then
                pGeometry.SpatialReference = pSpatialReference
                pGeometry.Project(pMapFrameSpatialReference)
            End If

            ' Normal mode keeps the rectangle minus the page shape, which is everything outside
            ' the page; reverse mode keeps the page shape itself, so the mask covers the page
            ' instead.
            If m_bReverseMask = False Then
                pPolygons = pMaskTopologicalOperator.Difference(pGeometry)
            Else
                pPolygons = pGeometry
            End If

            ' The layer is looked up by its fixed name, so it is created on the first page and
            ' then only updated on later pages; UpdateContents refreshes the table of contents
            ' only when a layer is added or removed.
            If m_bMaskWithLayer = True Then
                sMaskLayerName = "Map Series Frame Mask Layer"
                pMaskLayer = General_Functions.FindMaskLayer(sMaskLayerName, pMap)
                If pMaskLayer Is Nothing Then
                    pMaskLayer = New MapSeriesFrameMaskLayerClass
                    pMaskLayer.Shape = pPolygons
                    pMaskLayer.Symbol = m_pMaskSymbol
                    pMaskLayer.Transparency = m_iMaskTransparency
                    pMap.AddLayer(pMaskLayer)
                    pMxDoc.UpdateContents()
                Else
                    pMaskLayer.Shape = pPolygons
                    pMaskLayer.Symbol = m_pMaskSymbol
                    pMaskLayer.Transparency = m_iMaskTransparency
                End If
            Else
                'if the user does not want to use a mask layer then delete any existing mask layer in case of a short hiatus
                sMaskLayerName = "Map Series Frame Mask Layer"
                ' Switching from layer masking to graphic masking removes the layer so two masks
                ' are not drawn at once.
                pMaskLayer = General_Functions.FindMaskLayer(sMaskLayerName, pMap)
                If Not pMaskLayer Is Nothing Then
                    pMap.DeleteLayer(pMaskLayer)
                    pMxDoc.UpdateContents()
                End If

                Dim pCutLine As ESRI.ArcGIS.Geometry.IPointCollection
                ' The cut along the upper-left to lower-right diagonal splits the mask shape into
                ' two parts, and the opposite diagonal then splits each part again, giving four
                ' pieces drawn as separate graphics; which piece lands at index 0 or 1 follows
                ' Cut2's ordering.
                pCutLine = New Polyline
                pCutLine.AddPoint(pEnvelope.UpperLeft)
                pCutLine.AddPoint(pEnvelope.LowerRight)

                pMaskTopologicalOperator = pPolygons
                Dim pGeometryCollection As IGeometryCollection
                pGeometryCollection = pMaskTopologicalOperator.Cut2(pCutLine)
                pBackgroundPolygon = pGeometryCollection.Geometry(0)
                Dim pInnerPolygon As IPolygon
                pInnerPolygon = pGeometryCollection.Geometry(1)

                pCutLine = New Polyline
                pCutLine.AddPoint(pEnvelope.UpperRight)
                pCutLine.AddPoint(pEnvelope.LowerLeft)

                pMaskTopologicalOperator = pBackgroundPolygon
                ' Setting IsKnownSimple_2 to False makes Simplify actually run on the cut result
                ' before it is cut a second time.
                pMaskTopologicalOperator.IsKnownSimple_2 = False    'not sure whether this needs to be set, but as geometry is complex, just to be safe
                pMaskTopologicalOperator.Simplify()
                pGeometryCollection = pMaskTopologicalOperator.Cut2(pCutLine)
                Dim pPolyBottomLeft As IPolygon
                pPolyBottomLeft = pGeometryCollection.Geometry(0)
                Dim pPolyTopRight As IPolygon
                pPolyTopRight = pGeometryCollection.Geometry(1)

                ' The same second diagonal is applied to the other half, reusing the cut line
                ' built above.
                pMaskTopologicalOperator = pInnerPolygon
                pMaskTopologicalOperator.IsKnownSimple_2 = False    'not sure whether this needs to be set, but as geometry is complex, just to be safe
                pMaskTopologicalOperator.Simplify()
                pGeometryCollection = pMaskTopologicalOperator.Cut2(pCutLine)
                Dim pPolyBottomRight As IPolygon
                pPolyBottomRight = pGeometryCollection.Geometry(0)
                Dim pPolyTopLeft As IPolygon
                pPolyTopLeft = pGeometryCollection.Geometry(1)

                ' Each graphic is named GARLERENMASKPOLYGON so the sweep at the start of the next
                ' DrawPage call deletes it; 0 is passed as the z-order argument of AddElement.
                pGraphicsContainer = pMap
                pGraphicsContainer.Reset()

                If m_bReverseMask = False Then
                    'fill the polygons with background colour of the mask
                    pElement = New PolygonElement
                    pElement.Geometry = pPolyBottomLeft
                    pFillShapeElement = pElement
                    pFillShapeElement.Symbol = m_pMaskSymbol
                    pElementProperties = pElement
                    pElementProperties.Name = "GARLERENMASKPOLYGON"
                    pGraphicsContainer.AddElement(pElement, 0)

                    pElement = New PolygonElement
                    pElement.Geometry = pPolyTopRight
                    pFillShapeElement = pElement
                    pFillShapeElement.Symbol = m_pMaskSymbol
                    pElementProperties = pElement
                    pElementProperties.Name = "GARLERENMASKPOLYGON"
                    pGraphicsContainer.AddElement(pElement, 0)

                    pElement = New PolygonElement
                    pElement.Geometry = pPolyBottomRight
                    pFillShapeElement = pElement
                    pFillShapeElement.Symbol = m_pMaskSymbol
                    pElementProperties = pElement
                    pElementProperties.Name = "GARLERENMASKPOLYGON"
                    pGraphicsContainer.AddElement(pElement, 0)

                    pElement = New PolygonElement
                    pElement.Geometry = pPolyTopLeft
                    pFillShapeElement = pElement
                    pFillShapeElement.Symbol = m_pMaskSymbol
                    pElementProperties = pElement
                    pElementProperties.Name = "GARLERENMASKPOLYGON"
                    pGraphicsContainer.AddElement(pElement, 0)
                Else
                    ' In reverse mode the four cut pieces are not used; the page shape is added as
                    ' one graphic.
                    pElement = New PolygonElement
                    pElement.Geometry = pPolygons
                    pFillShapeElement = pElement
                    pFillShapeElement.Symbol = m_pMaskSymbol
                    pElementProperties = pElement
                    pElementProperties.Name = "GARLERENMASKPOLYGON"
                    pGraphicsContainer = pMap
                    pGraphicsContainer.Reset()
                    pGraphicsContainer.AddElement(pElement, 0)
                End If

            End If
        Else
            'if the user does not want to use a mask layer then delete any existing mask layer in case of a short hiatus
            sMaskLayerName = "Map Series Frame Mask Layer"
            ' With masking off the mask layer is removed, and the mask graphics were already
            ' deleted at the start, so no mask from an earlier page stays on screen.
            pMaskLayer = General_Functions.FindMaskLayer(sMaskLayerName, pMap)
            If Not pMaskLayer Is Nothing Then
                pMap.DeleteLayer(pMaskLayer)
                pMxDoc.UpdateContents()
            End If
        End If
    End Sub

End Class
