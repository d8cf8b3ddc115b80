' Builds the text element that labels a neighbouring map sheet on the side of the current map
' frame that faces it. MakeAdjacentLabel overlaps the current page polygon with the neighbour's
' shape and takes the centre of that overlap. RotatedAndExtendedLine then casts a line from the
' view centre through that point, and the bounds edge or corner where the line leaves the frame
' picks the label side. The point is moved to the matching edge of the frame element, then styled,
' rotated and pushed outward using the per-side symbol, rotation and distance fields. Along the
' way it changes the four shared m_pTextSymbol fields and, for top and bottom corners, the frame's
' series properties.
#If (VBA6) Then
#Else
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.ArcMapUI
Imports System.Windows.Forms

#End If
Partial Public Class GarleRenManager

    ''' <summary>
    ''' Creates the label for an adjacent map
    ''' </summary>
    Private Function MakeAdjacentLabel(ByRef pLabelFeat As IFeature, ByRef pMap As IMap, _
    ByRef pActive As IActiveView, ByVal sText As String) As IElement

        Dim pTextElement As ITextElement
        Dim dZDist As Double
        Dim bLinePos As Boolean
        Dim dDist As Double
        Dim pElem As IElement
        Dim dDTol As Double
        Dim pElemProps As IElementProperties
        Dim pElemProps2 As IElementProperties
        Dim pTransform As ITransform2D
        Dim dAngle As Double
        Dim nearestDistTop As Double
        Dim nearestDistLeft As Double
        Dim nearestDistBottom As Double
        Dim nearestDistRight As Double
        Dim nearestDistMapBoundsBase As Double
        Dim lMapBoundsNearestEdge As Short
        Dim line1 As IPolyline
        Dim pNearestEdge As ICurve
        Dim ptNearest As IPoint
        Dim pPtColl As IPointCollection
        Dim pPtCollTemp As IPointCollection
        Dim pTopoOpTemp As ITopologicalOperator2
        Dim lTemp As Integer
        Dim mapFramePtColl As IPointCollection
        Dim pTopoOp As ITopologicalOperator4
        Dim pArea As IArea
        Dim pGeometry As IGeometry
        Dim mapBounds As IEnvelope
        Dim outpoint As IPoint
        Dim distance As Double
        Dim pPropSet As IPropertySet
        Dim pPropSet2 As IPropertySet
        Dim pConstructPt As IPoint
        Dim pConstructPtTemp As IConstructPoint
        Dim pPtCollTemp2 As IPointCollection
        Dim pTopoOpTemp2 As ITopologicalOperator2
        Dim pMapFrame As IMapFrame
        Dim pMapFrameElem As IElement
        Dim pLine As ILine
        Dim pLine1 As ILine
        Dim pLine2 As ILine
        Dim bTopLeftAdjacent As Boolean
        Dim bTopRightAdjacent As Boolean
        Dim bBottomRightAdjacent As Boolean
        Dim bBottomLeftAdjacent As Boolean
        Dim iLabelSide As Short
        Dim pLabelSpatialReference As ISpatialReference
        Dim pMapSpatialReference As ISpatialReference
        Dim pGeo As IGeometry
        Dim pActiveView As IActiveView
        Dim pFrameExt As IEnvelope
        Dim pProxOp As IProximityOperator
        Dim pTempline As ILine

        ' The current page's polygon is copied, so buffering or intersecting it here leaves the
        ' feature's own shape unchanged.
        Dim pPolygonFeature As ESRI.ArcGIS.Geometry.Polygon = m_pFeature.ShapeCopy

        If m_bExpandNeighborSearch = True Then
            ' Make the search area slightly larger to ensure that corner neighbors are found (especially rotated pages)
            pTopoOp = pPolygonFeature
            ' The buffer distance comes from m_dNeighborSearchExpansion; when the flag is off, the
            ' unbuffered page polygon is used as is.
            pPolygonFeature = pTopoOp.Buffer(m_dNeighborSearchExpansion)
        End If

        pTopoOpTemp2 = pPolygonFeature
        ' From here to the end of the method a failing statement is skipped rather than raised. A
        ' failed Intersect therefore leaves pGeometry as Nothing, and the method returns Nothing.
        On Error Resume Next
        ' Overlap is tried as an area first, then as a shared line, then as shared points, so
        ' neighbours that only touch along an edge or at a corner still get a label. Only when all
        ' three are empty is no label made.
        pGeometry = pTopoOpTemp2.Intersect(pLabelFeat.Shape, esriGeometryDimension.esriGeometry2Dimension)

        If pGeometry Is Nothing Then Return Nothing

        If pGeometry.IsEmpty = True Then
            pGeometry = Nothing
            On Error Resume Next
            pGeometry = pTopoOpTemp2.Intersect(pLabelFeat.Shape, esriGeometryDimension.esriGeometry1Dimension)

            If pGeometry Is Nothing Then Return Nothing

            If pGeometry.IsEmpty = True Then
                pGeometry = Nothing
                On Error Resume Next
                pGeometry = pTopoOpTemp2.Intersect(pLabelFeat.Shape, esriGeometryDimension.esriGeometry0Dimension)
                If pGeometry Is Nothing Then Return Nothing

                If pGeometry.IsEmpty = True Then
                    Return Nothing
                End If
            End If
        End If

        ' The overlap's centroid is taken from its envelope, not from the overlap itself, so lines
        ' and points work the same as areas.
        pArea = pGeometry.Envelope
        outpoint = pArea.Centroid
        pLabelSpatialReference = pLabelFeat.Shape.SpatialReference
        pMapSpatialReference = pMap.SpatialReference
        pGeo = outpoint
        pGeo.SpatialReference = pLabelSpatialReference
        ' The centroid is in the neighbour layer's spatial reference and is projected into the
        ' map's, so that it can be compared with the view extent and map bounds below.
        pGeo.Project(pMapSpatialReference)
        ptNearest = New Point
        pActiveView = pMap
        pFrameExt = pActiveView.Extent
        ' ptNearest first holds the centre of the visible extent. It is the start of the ray
        ' through the centroid, and later holds where that ray crosses the bounds.
        ptNearest.X = pFrameExt.XMin + ((pFrameExt.XMax - pFrameExt.XMin) / 2)
        ptNearest.Y = pFrameExt.YMin + ((pFrameExt.YMax - pFrameExt.YMin) / 2)
        pMapFrame = m_pMapFrame
        pMapFrameElem = pMapFrame
        mapBounds = pMapFrame.MapBounds
        ' mapBounds is in map units. mapFramePtColl is the frame element's outline in page units;
        ' its vertices are paired with the bounds edge indices further down.
        mapFramePtColl = pMapFrameElem.Geometry
        ' Closed ring around the map bounds, lower-left, lower-right, upper-right, upper-left and
        ' back, used to find where the ray leaves the bounds.
        pPtCollTemp = New Polyline
        pPtCollTemp.AddPoint(mapBounds.LowerLeft)
        pPtCollTemp.AddPoint(mapBounds.LowerRight)
        pPtCollTemp.AddPoint(mapBounds.UpperRight)
        pPtCollTemp.AddPoint(mapBounds.UpperLeft)
        pPtCollTemp.AddPoint(mapBounds.LowerLeft)
        ' The result runs from the view centre past the centroid. With page rotation it is turned
        ' by that rotation first.
        pPtColl = RotatedAndExtendedLine(ptNearest, outpoint)
        If pPtColl Is Nothing Then Return Nothing
        line1 = pPtColl
        If line1.IsEmpty Then Return Nothing
        ' pLine spans the whole ray from first to last vertex. Its Angle drives auto-rotation and
        ' the number appended to the element name.
        pLine = New Line
        pLine.PutCoords(line1.FromPoint, line1.ToPoint)
        pTopoOpTemp = pPtColl
        pPtCollTemp2 = pTopoOpTemp.Intersect(pPtCollTemp, esriGeometryDimension.esriGeometry0Dimension)

        ' Zero crossings means the ray stopped short of the bounds, so no side can be chosen.
        If pPtCollTemp2.PointCount = 0 Then Return Nothing

        ptNearest = pPtCollTemp2.Point(0)
        bTopLeftAdjacent = False
        bTopRightAdjacent = False
        bBottomRightAdjacent = False
        bBottomLeftAdjacent = False
        ' Division binds before addition, so only the height is halved. With a width of 1000 and a
        ' height of 800 the tolerance is (1000 + 400) / 100 = 14 map units.
        dDTol = (mapBounds.Width + mapBounds.Height / 2) / 100
        ' Only one corner flag is set, checked in order UL, UR, LL, LR.
        If IsWithinTolerance(ptNearest, mapBounds.UpperLeft, dDTol) Then
            bTopLeftAdjacent = True
        ElseIf IsWithinTolerance(ptNearest, mapBounds.UpperRight, dDTol) Then
            bTopRightAdjacent = True
        ElseIf IsWithinTolerance(ptNearest, mapBounds.LowerLeft, dDTol) Then
            bBottomLeftAdjacent = True
        ElseIf IsWithinTolerance(ptNearest, mapBounds.LowerRight, dDTol) Then
            bBottomRightAdjacent = True
        End If
        pProxOp = ptNearest
        ' Sentinel larger than any expected edge distance, so the first edge tested always becomes
        ' the best so far.
        nearestDistMapBoundsBase = 999999
        lMapBoundsNearestEdge = -1
        ' Edges are indexed 0 left, 1 top, 2 right, 3 bottom. Cases 0 and 2 also measure top and
        ' bottom into pLine1 and pLine2, for the tie-break below.
        For lTemp = 0 To 3
            pTempline = New Line

            Select Case lTemp
                Case 0
                    pTempline.PutCoords(mapBounds.LowerLeft, mapBounds.UpperLeft)
                    nearestDistLeft = pProxOp.ReturnDistance(pTempline)

                    pLine1 = New Line
                    pLine1.PutCoords(mapBounds.UpperLeft, mapBounds.UpperRight)
                    nearestDistTop = pProxOp.ReturnDistance(pLine1)

                    pLine2 = New Line
                    pLine2.PutCoords(mapBounds.LowerRight, mapBounds.LowerLeft)
                    nearestDistBottom = pProxOp.ReturnDistance(pLine2)
                Case 1
                    pTempline.PutCoords(mapBounds.UpperLeft, mapBounds.UpperRight)
                    nearestDistTop = pProxOp.ReturnDistance(pTempline)
                Case 2
                    pTempline.PutCoords(mapBounds.UpperRight, mapBounds.LowerRight)
                    nearestDistRight = pProxOp.ReturnDistance(pTempline)
                    pLine1 = New Line
                    pLine1.PutCoords(mapBounds.UpperLeft, mapBounds.UpperRight)
                    nearestDistTop = pProxOp.ReturnDistance(pLine1)

                    pLine2 = New Line
                    pLine2.PutCoords(mapBounds.LowerRight, mapBounds.LowerLeft)
                    nearestDistBottom = pProxOp.ReturnDistance(pLine2)
                Case 3
                    pTempline.PutCoords(mapBounds.LowerRight, mapBounds.LowerLeft)
                    nearestDistBottom = pProxOp.ReturnDistance(pTempline)
            End Select
            distance = pProxOp.ReturnDistance(pTempline)
            ' Distances are rounded to three decimals before comparing, so edges that are equal up
            ' to floating-point noise count as a tie.
            If Math.Round(distance, 3) < Math.Round(nearestDistMapBoundsBase, 3) Then
                nearestDistMapBoundsBase = distance
                lMapBoundsNearestEdge = lTemp
                pNearestEdge = pTempline
            ElseIf Math.Round(distance, 3) = Math.Round(nearestDistMapBoundsBase, 3) Then
                nearestDistMapBoundsBase = distance
                lMapBoundsNearestEdge = lTemp
                pNearestEdge = pTempline
                If lTemp = 0 Or lTemp = 2 Then
                    If Math.Round(distance, 3) = Math.Round(nearestDistTop, 3) Then
                        lMapBoundsNearestEdge = 1
                        pNearestEdge = pLine1
                    ElseIf Math.Round(distance, 3) = Math.Round(nearestDistBottom, 3) Then
                        lMapBoundsNearestEdge = 3
                        pNearestEdge = pLine2
                    End If
                End If
            End If
        Next
        outpoint = New Point
        ' With asRatio True, dZDist receives the crossing's position along the chosen edge as a
        ' fraction from 0 to 1, measured from that edge's first point.
        pNearestEdge.QueryPointAndDistance(ESRI.ArcGIS.Geometry.esriSegmentExtension.esriNoExtension, ptNearest, True, _
        outpoint, dZDist, dDist, bLinePos)
        pConstructPtTemp = New Point
        pTempline = New Line
        ' The same edge index picks a pair of consecutive vertices of the frame outline, carrying
        ' the edge choice from map units over to page units.
        Select Case lMapBoundsNearestEdge
            Case 0
                pTempline.PutCoords(mapFramePtColl.Point(0), mapFramePtColl.Point(1))
            Case 1
                pTempline.PutCoords(mapFramePtColl.Point(1), mapFramePtColl.Point(2))
            Case 2
                pTempline.PutCoords(mapFramePtColl.Point(2), mapFramePtColl.Point(3))
            Case 3
                pTempline.PutCoords(mapFramePtColl.Point(3), mapFramePtColl.Point(0))
        End Select
        ' Normally the anchor is the midpoint of the frame edge. When every neighbour is listed,
        ' it is placed at the same fraction along the edge as the crossing, so several labels on
        ' one side spread out instead of stacking.
        If Not m_bListAllAdjacent Then
            pConstructPtTemp.ConstructAlong(pTempline, ESRI.ArcGIS.Geometry.esriSegmentExtension.esriNoExtension, 0.5, True)
            pConstructPt = pConstructPtTemp
        Else
            pConstructPtTemp.ConstructAlong(pTempline, ESRI.ArcGIS.Geometry.esriSegmentExtension.esriNoExtension, dZDist, True)
            pConstructPt = pConstructPtTemp
        End If

        'Check if adjacent labels were force to override "autolabel" decision
        iLabelSide = 99
        ' Only left and right are checked, because a corner that fell to top or bottom is already
        ' there. An edge crossing near a corner may be moved to top (1) or bottom (3) here, but
        ' only when the matching m_bLabelLeft or m_bLabelRight flag is set.
        Select Case lMapBoundsNearestEdge
            Case 0
                If bTopLeftAdjacent = True Then
                    If m_bLabelLeft = True Then iLabelSide = 1
                ElseIf bBottomLeftAdjacent = True Then
                    If m_bLabelLeft = True Then iLabelSide = 3
                End If
            Case 2
                If bTopRightAdjacent = True Then
                    If m_bLabelRight = True Then iLabelSide = 1
                ElseIf bBottomRightAdjacent = True Then
                    If m_bLabelRight = True Then iLabelSide = 3
                End If
        End Select
        If Not iLabelSide = 99 Then lMapBoundsNearestEdge = iLabelSide
        ' The alignments are written into shared symbol fields, so the values set here stay on
        ' those symbols for later labels on the same side.
        If m_bAutoRotateAdjacent = False Then
            Select Case lMapBoundsNearestEdge
                Case 0
                    m_pTextSymbolLeft.HorizontalAlignment = esriTextHorizontalAlignment.esriTHACenter
                    m_pTextSymbolLeft.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
                    ' A rotation of 180 or more turns the text upside down, so the vertical anchor
                    ' is flipped to keep the text on the outer side of the edge. The right edge
                    ' tests <= 180 because its default is the reverse.
                    If m_lRotatateAdjacentLeft >= 180 Then
                        m_pTextSymbolLeft.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
                    Else
                        m_pTextSymbolLeft.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
                    End If
                Case 1
                    m_pTextSymbolTop.HorizontalAlignment = esriTextHorizontalAlignment.esriTHACenter
                    m_pTextSymbolTop.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
                    If m_lRotatateAdjacentTop >= 180 Then
                        m_pTextSymbolTop.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
                    Else
                        m_pTextSymbolTop.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
                    End If
                    ' Without corner rotation, a top-left corner label is right-aligned so it ends
                    ' at the corner, and a top-right one is left-aligned so it starts there.
                    If bTopLeftAdjacent = True Then
                        If m_bRotateAdjacentCorners = True Then
                            m_pTextSymbolTop.HorizontalAlignment = esriTextHorizontalAlignment.esriTHACenter
                        Else
                            m_pTextSymbolTop.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
                        End If
                    ElseIf bTopRightAdjacent = True Then
                        If m_bRotateAdjacentCorners = True Then
                            m_pTextSymbolTop.HorizontalAlignment = esriTextHorizontalAlignment.esriTHACenter
                        Else
                            m_pTextSymbolTop.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft

                        End If
                    End If
                Case 2
                    m_pTextSymbolRight.HorizontalAlignment = esriTextHorizontalAlignment.esriTHACenter
                    m_pTextSymbolRight.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
                    If m_lRotatateAdjacentRight <= 180 Then
                        m_pTextSymbolRight.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
                    Else
                        m_pTextSymbolRight.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
                    End If
                Case 3
                    m_pTextSymbolBottom.HorizontalAlignment = esriTextHorizontalAlignment.esriTHACenter
                    m_pTextSymbolBottom.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
                    If m_lRotatateAdjacentBottom >= 180 Then
                        m_pTextSymbolBottom.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
                    Else
                        m_pTextSymbolBottom.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
                    End If
                    If bBottomLeftAdjacent = True Then
                        If m_bRotateAdjacentCorners = True Then
                            m_pTextSymbolBottom.HorizontalAlignment = esriTextHorizontalAlignment.esriTHACenter

                        Else
                            m_pTextSymbolBottom.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight

                        End If
                    ElseIf bBottomRightAdjacent = True Then
                        If m_bRotateAdjacentCorners = True Then
                            m_pTextSymbolBottom.HorizontalAlignment = esriTextHorizontalAlignment.esriTHACenter
                        Else
                            m_pTextSymbolBottom.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
                        End If
                    End If
            End Select
        Else
            ' With auto-rotation every side is centred both ways, because the angle comes from the
            ' ray and not from a fixed side.
            m_pTextSymbolTop.HorizontalAlignment = esriTextHorizontalAlignment.esriTHACenter
            m_pTextSymbolTop.VerticalAlignment = esriTextVerticalAlignment.esriTVACenter
            m_pTextSymbolBottom.HorizontalAlignment = esriTextHorizontalAlignment.esriTHACenter
            m_pTextSymbolBottom.VerticalAlignment = esriTextVerticalAlignment.esriTVACenter
            m_pTextSymbolLeft.HorizontalAlignment = esriTextHorizontalAlignment.esriTHACenter
            m_pTextSymbolLeft.VerticalAlignment = esriTextVerticalAlignment.esriTVACenter
            m_pTextSymbolRight.HorizontalAlignment = esriTextHorizontalAlignment.esriTHACenter
            m_pTextSymbolRight.VerticalAlignment = esriTextVerticalAlignment.esriTVACenter
        End If
        pTextElement = New TextElement
        pElem = pTextElement
        Select Case lMapBoundsNearestEdge
            Case 0
                pTextElement.Symbol = m_pTextSymbolLeft
            Case 1
                pTextElement.Symbol = m_pTextSymbolTop
            Case 2
                pTextElement.Symbol = m_pTextSymbolRight
            Case 3
                pTextElement.Symbol = m_pTextSymbolBottom
        End Select

        ' The anchor point is set as geometry before the text and before any Rotate or Move, so
        ' both transforms act on that point.
        pElem.Geometry = pConstructPt
        pElemProps2 = pElem
        pTextElement.Text = sText
        pTransform = pTextElement

        If m_bAutoRotateAdjacent = False Then
            Select Case lMapBoundsNearestEdge
                Case 0
                    ' The rotation fields are in degrees and are turned into radians for
                    ' ITransform2D.Rotate.
                    dAngle = m_lRotatateAdjacentLeft * (3.14159265358979 / 180)
                    pElemProps2.Name = "LEFT"
                Case 1
                    dAngle = m_lRotatateAdjacentTop * (3.14159265358979 / 180)
                    pElemProps2.Name = "TOP"
                Case 2
                    dAngle = m_lRotatateAdjacentRight * (3.14159265358979 / 180)
                    pElemProps2.Name = "RIGHT"
                Case 3
                    dAngle = m_lRotatateAdjacentBottom * (3.14159265358979 / 180)
                    pElemProps2.Name = "BOTTOM"
            End Select
        ElseIf m_bAutoRotateAdjacent = True Then
            Select Case lMapBoundsNearestEdge
                Case 0
                    ' Every side uses the ray's angle, so the text lines up with the direction
                    ' from the view centre towards the neighbour.
                    dAngle = pLine.Angle
                    pElemProps2.Name = "LEFT"
                Case 1
                    dAngle = pLine.Angle
                    pElemProps2.Name = "TOP"
                Case 2
                    dAngle = pLine.Angle
                    pElemProps2.Name = "RIGHT"
                Case 3
                    dAngle = pLine.Angle
                    pElemProps2.Name = "BOTTOM"
            End Select

            ' ILine.Angle lies between -π and π. Angles that would read upside down are turned by
            ' half a turn: 135° becomes -45°, and -120° becomes -300°, which points the same way
            ' as 60°.
            If (180 * dAngle) / 3.14159265358979 > 90 And (180 * dAngle) / 3.14159265358979 < 270 Then
                dAngle = dAngle - 3.14159265358979
            ElseIf (180 * dAngle) / 3.14159265358979 < -90 And (180 * dAngle) / 3.14159265358979 > -270 Then
                dAngle = dAngle - 3.14159265358979
            End If
        End If
        ' Corner labels on top and bottom are tilted by 45° from that side's rotation. With a top
        ' rotation of 0, a top-left label ends at 45° and a top-right label at -45°.
        If m_bAutoRotateAdjacent = False And m_bRotateAdjacentCorners = True Then
            Select Case lMapBoundsNearestEdge
                Case 1
                    If bTopLeftAdjacent = True Then
                        dAngle = (m_lRotatateAdjacentTop + 45) * (3.14159265358979 / 180)
                    ElseIf bTopRightAdjacent = True Then
                        dAngle = (m_lRotatateAdjacentTop - 45) * (3.14159265358979 / 180)
                    End If
                Case 3
                    If bBottomLeftAdjacent = True Then
                        dAngle = (m_lRotatateAdjacentBottom - 45) * (3.14159265358979 / 180)
                    ElseIf bBottomRightAdjacent = True Then
                        dAngle = (m_lRotatateAdjacentBottom + 45) * (3.14159265358979 / 180)
                    End If
            End Select
        End If
        ' The frame is read through IElementProperties to reach its CustomProperty, where the
        ' series settings are stored.
        pElemProps = m_pMapFrame

        pPropSet = pElemProps.CustomProperty

        ' Series settings are held in the frame's custom property, as a property set nested under
        ' "MapLogicProperties".
        pPropSet2 = pPropSet.GetProperty("MapLogicProperties")
        ' MapSeriesProperties is a class member, so the corner texts written below stay on it
        ' after this call as well as being saved to the frame.
        MapSeriesProperties = pPropSet2.GetProperty("MapSeriesProperties")

        ' Only corner labels on top or bottom record their text, one key per corner. A corner
        ' label kept on left or right records nothing.
        Select Case lMapBoundsNearestEdge
            Case 1
                If bTopLeftAdjacent = True Then
                    MapSeriesProperties.SetProperty("AdjacentTopLeft", sText)
                    General_Functions.SetSeriesProperties(m_pMapFrame, MapSeriesProperties)
                ElseIf bTopRightAdjacent = True Then
                    MapSeriesProperties.SetProperty("AdjacentTopRight", sText)
                    General_Functions.SetSeriesProperties(m_pMapFrame, MapSeriesProperties)
                End If
            Case 3
                If bBottomLeftAdjacent = True Then
                    MapSeriesProperties.SetProperty("AdjacentBottomLeft", sText)
                    General_Functions.SetSeriesProperties(m_pMapFrame, MapSeriesProperties)
                ElseIf bBottomRightAdjacent = True Then
                    MapSeriesProperties.SetProperty("AdjacentBottomRight", sText)
                    General_Functions.SetSeriesProperties(m_pMapFrame, MapSeriesProperties)
                End If
        End Select

        ' The rotation is about the anchor itself, so the text turns in place on the frame edge.
        pTransform.Rotate(pConstructPt, dAngle)
        Select Case lMapBoundsNearestEdge
            Case 0
                ' Each label is pushed outward from the frame by its side's distance. Corner
                ' labels are also shifted sideways by the same distance, past the end of the edge,
                ' so they sit diagonally off the corner.
                pTransform.Move(-(m_dAdjacentDistanceLeft), 0)
                pElemProps2.Name = "LEFT"
                If bTopLeftAdjacent = True Then
                    pTransform.Move(0, m_dAdjacentDistanceLeft)
                ElseIf bBottomLeftAdjacent = True Then
                    pTransform.Move(0, -(m_dAdjacentDistanceLeft))
                End If
            Case 1
                pTransform.Move(0, m_dAdjacentDistanceTop)
                pElemProps2.Name = "TOP"
                If bTopLeftAdjacent = True Then
                    pTransform.Move(-(m_dAdjacentDistanceTop), 0)
                    ' Only top and bottom corners gain the ISCORNER suffix. Left and right corner
                    ' labels keep the plain side name.
                    pElemProps2.Name = pElemProps2.Name & "ISCORNER"
                ElseIf bTopRightAdjacent = True Then
                    pTransform.Move(m_dAdjacentDistanceTop, 0)
                    pElemProps2.Name = pElemProps2.Name & "ISCORNER"
                End If
            Case 2
                pTransform.Move((m_dAdjacentDistanceRight), 0)
                pElemProps2.Name = "RIGHT"
                If bTopRightAdjacent = True Then
                    pTransform.Move(0, (m_dAdjacentDistanceRight))
                ElseIf bBottomRightAdjacent = True Then
                    pTransform.Move(0, -(m_dAdjacentDistanceRight))
                End If
            Case 3
                pTransform.Move(0, -(m_dAdjacentDistanceBottom))
                pElemProps2.Name = "BOTTOM"
                If bBottomLeftAdjacent = True Then
                    pTransform.Move(-(m_dAdjacentDistanceBottom), 0)
                    pElemProps2.Name = pElemProps2.Name & "ISCORNER"
                ElseIf bBottomRightAdjacent = True Then
                    pTransform.Move((m_dAdjacentDistanceBottom), 0)
                    pElemProps2.Name = pElemProps2.Name & "ISCORNER"
                End If
        End Select

        ' The ray's angle in degrees is appended to the side name, so an element on top at 30° is
        ' named roughly TOP30.
        pElemProps2.Name = pElemProps2.Name & CStr(pLine.Angle / (3.14159265358979 / 180))

        MakeAdjacentLabel = pElem
    End Function

    ''' <summary>
    ''' Returns a polyline from pCenterPt heading towards pMidPt, 100 times longer than their
    ''' separation, so that it can cross the map bounds when intersected by MakeAdjacentLabel.
    ''' </summary>
    Private Function RotatedAndExtendedLine(ByRef pCenterPt As IPoint, ByRef pMidPt As IPoint) As IPolyline

        Dim pLine As ILine
        Dim dLineLength As Double
        Dim AngleDeg As Double
        Dim AddangleDeg As Double
        Dim NewAngleRad As Double

        pLine = New Line
        pLine.PutCoords(pCenterPt, pMidPt)
        dLineLength = pLine.Length

        Dim pExtendPt As IConstructPoint
        Dim pPtCollection As IPointCollection
        Dim pExtendMidPt As IConstructPoint
        Dim pPtCollection2 As IPointCollection
        Dim pPolyline As IPolyline

        ' Without page rotation the line keeps three vertices: centre, mid point, and a point 100
        ' lengths past the mid point. It is 101 lengths long in all.
        If m_dPageRotation = 0 Then
            pExtendMidPt = New Point
            pExtendMidPt.ConstructAngleDistance(pMidPt, pLine.Angle, dLineLength * 100)
            pPtCollection2 = New Polyline
            pPtCollection2.AddPoint(pCenterPt)
            pPtCollection2.AddPoint(pMidPt)
            pPtCollection2.AddPoint(pExtendMidPt)
            pPolyline = pPtCollection2
        Else

            ' The angle is converted to degrees in the range 0 to 360 so the page rotation can be
            ' added and wrapped once.
            AngleDeg = pLine.Angle * (180 / 3.14159265358979)
            If AngleDeg < 0 Then
                AngleDeg = (360 - (Math.Abs(AngleDeg)))
            End If
            ' Example: a line at -30° becomes 330°; with a page rotation of 45 the sum is 375,
            ' which wraps to 15°.
            AddangleDeg = AngleDeg + m_dPageRotation
            If AddangleDeg >= 360 Then
                AddangleDeg = AddangleDeg - 360
            End If
            NewAngleRad = (AddangleDeg * (3.14159265358979 / 180))

            pExtendPt = New ESRI.ArcGIS.Geometry.Point
            pPtCollection = New Polyline
            ' With rotation the line starts at the centre and runs 100 lengths along the turned
            ' angle, so it holds only two vertices and no longer passes through pMidPt.
            pExtendPt.ConstructAngleDistance(pCenterPt, NewAngleRad, dLineLength * 100)
            pPtCollection.AddPoint(pCenterPt)
            pPtCollection.AddPoint(pExtendPt)
            pPolyline = pPtCollection
        End If
        RotatedAndExtendedLine = pPolyline

    End Function

End Class
