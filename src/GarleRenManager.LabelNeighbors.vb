' Builds the adjacent-page labels for the map series page whose feature is held in m_pFeature.
' LabelNeighbors first clears the adjacency text stored in the map frame's custom property set. It
' then searches the index layer for features that intersect the page polygon, which may be
' buffered, and passes each neighbor to GetPageNumber, GetAdjacentLabelText and MakeAdjacentLabel.
' The returned text elements are sorted into top, bottom, left and right collections by the
' direction word in each element's name, and a best label per side is picked by the angle encoded
' in that name. The elements are optionally added to the active view's graphics, and the joined
' label text is written back through SetSeriesProperties, with the map frame, current feature,
' series property set and option flags all held in class fields.
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.ArcMapUI

Partial Public Class GarleRenManager


    ''' <summary>
    ''' PageNumber is the current page's number; it is stored in the series properties and handed to
    ''' GetAdjacentLabelText together with each neighbor's own page number. pFeatureLayer supplies
    ''' the definition expression, shape field name and feature class that are searched, and pDoc
    ''' supplies the active view that receives the labels.
    ''' </summary>
    Private Sub LabelNeighbors(ByRef pDoc As IMxDocument, _
                                    ByRef pFeatureLayer As IFeatureLayer, _
                                    ByVal PageNumber As Integer)


        Dim CurrentFeatureID As Integer

        Dim elementpropertyname As String


        Dim pMap As IMap

        Dim pActiveView As IActiveView
        Dim pMyProperties As IPropertySet
        Dim pElementProperties As IElementProperties
        Dim pElement As IElement

        ' pMap is the map inside the series map frame, and its Name prefixes every label element
        ' name set further down.
        pMap = m_pMapFrame.Map

        pActiveView = pDoc.ActiveView

        pElement = CType(m_pMapFrame, IElement)

        pElementProperties = CType(pElement, IElementProperties)

        ' The map frame's custom property is read as a property set holding a nested
        ' "MapLogicProperties" set, which in turn holds the "MapSeriesProperties" set edited here.
        pMyProperties = CType(pElementProperties.CustomProperty, IPropertySet)

        Dim pLogicProperties As IPropertySet
        pLogicProperties = CType(pMyProperties.GetProperty("MapLogicProperties"), IPropertySet)

        MapSeriesProperties = CType(pLogicProperties.GetProperty("MapSeriesProperties"), IPropertySet)

        ' Marks the series as having adjacent labels and records which page they were built for,
        ' before any search runs.
        MapSeriesProperties.SetProperty("HasAdjacentLabels", True)
        MapSeriesProperties.SetProperty("AdjacentLabelsPageNumber", PageNumber)

        ' Every text entry is blanked first so that, if the search finds no neighbors, the stored
        ' values read as empty instead of keeping the previous page's text.
        MapSeriesProperties.SetProperty("AdjacentAll", "")
        MapSeriesProperties.SetProperty("AdjacentTopAll", "")
        MapSeriesProperties.SetProperty("AdjacentTopBest", "")
        MapSeriesProperties.SetProperty("AdjacentBottomAll", "")
        MapSeriesProperties.SetProperty("AdjacentBottomBest", "")
        MapSeriesProperties.SetProperty("AdjacentLeftAll", "")
        MapSeriesProperties.SetProperty("AdjacentLeftBest", "")
        MapSeriesProperties.SetProperty("AdjacentRightAll", "")
        MapSeriesProperties.SetProperty("AdjacentRightBest", "")


        ' The four corner entries are cleared here and are not written again further down.
        MapSeriesProperties.SetProperty("AdjacentTopLeft", "")
        MapSeriesProperties.SetProperty("AdjacentTopRight", "")
        MapSeriesProperties.SetProperty("AdjacentBottomLeft", "")
        MapSeriesProperties.SetProperty("AdjacentBottomRight", "")


        ' Saves the cleared values to the map frame right away, so the reset holds even though the
        ' final values are only written at the end.
        SetSeriesProperties(m_pMapFrame, MapSeriesProperties)

        Dim pGeoFeatureLayer As IGeoFeatureLayer
        pGeoFeatureLayer = CType(pFeatureLayer, IGeoFeatureLayer)

        Dim pFeatureLayerDef As IFeatureLayerDefinition
        pFeatureLayerDef = CType(pFeatureLayer, IFeatureLayerDefinition)

        'Create a spatial filter to select the fields adjacent to the current page field
        Dim pSpatialFilter As ISpatialFilter
        Dim pPoly As Polygon

        Dim pFeatureCursor As IFeatureCursor
        Dim pNextFeature As IFeature

        Dim pGraphicsContainer As IGraphicsContainer

        Dim pGraphicsContainerSelect As IGraphicsContainerSelect
        Dim NewElement As IElement


        Dim pFeatureClass As IFeatureClass

        Dim TL As Microsoft.VisualBasic.Collection, BL As Microsoft.VisualBasic.Collection, LL As Microsoft.VisualBasic.Collection, RL As Microsoft.VisualBasic.Collection


        Dim pTextElement As ITextElement

        Dim tempDef As String

        Dim pTopoOp As ITopologicalOperator4

        ' The where clause starts from the layer's own definition expression, so the neighbor
        ' search honors the layer's filter. Example: with expression STATE = 'X', sorting on and
        ' index field PAGE on an unjoined layer, it becomes STATE = 'X' AND PAGE is not null; with
        ' an empty expression it is just PAGE is not null. With a joined table the field name goes
        ' through Quoted first.
        tempDef = pFeatureLayerDef.DefinitionExpression
        ' The not-null test is added only when sorting by index is on and the field name is not
        ' the literal "<None>".
        If m_bSortIndex And m_sIndexFieldName <> "<None>" Then
            If Len(tempDef) > 0 Then
                If m_bHasJoinedTable Then
                    tempDef = tempDef & " AND " & Quoted(m_sIndexFieldName) & " is not null"
                Else
                    tempDef = tempDef & " AND " & m_sIndexFieldName & " is not null"
                End If
            Else
                If m_bHasJoinedTable Then
                    tempDef = Quoted(m_sIndexFieldName) & " is not null"
                Else
                    tempDef = m_sIndexFieldName & " is not null"
                End If
            End If
        End If

        pSpatialFilter = New SpatialFilter
        ' ShapeCopy gives a separate polygon, so the buffering below cannot change the current
        ' feature's stored geometry.
        pPoly = CType(m_pFeature.ShapeCopy, Polygon)

        ' With the expansion option on, the polygon is grown by m_dNeighborSearchExpansion in its
        ' own units, so features lying near the page without touching it are also found.
        If m_bExpandNeighborSearch Then
            pTopoOp = CType(pPoly, ITopologicalOperator4)
            pPoly = CType(pTopoOp.Buffer(m_dNeighborSearchExpansion), Polygon)
        End If

        pSpatialFilter.Geometry = pPoly
        ' Intersects returns every feature touching or overlapping the page polygon, including the
        ' current page's own feature, which the loop skips by object ID.
        pSpatialFilter.WhereClause = tempDef
        pSpatialFilter.GeometryField = pFeatureLayer.FeatureClass.ShapeFieldName
        pSpatialFilter.SpatialRel = esriSpatialRelEnum.esriSpatialRelIntersects

        ' With a joined table the search runs on the layer's display feature class, which carries
        ' the joined fields, so a where clause on a joined index field can be evaluated.
        If m_bHasJoinedTable Then
            pFeatureClass = pGeoFeatureLayer.DisplayFeatureClass
        Else
            pFeatureClass = pFeatureLayer.FeatureClass
        End If


        'Do the neighbor search with a recycling search cursor
        pFeatureCursor = pFeatureClass.Search(pSpatialFilter, True)

        'Go through the features returned in the cursor that are not the current map field
        'Add some text elements for the adjacent fields
        pNextFeature = pFeatureCursor.NextFeature

        'Cast the active view as the graphics container
        pGraphicsContainer = CType(pActiveView, IGraphicsContainer)

        'Add the labels 
        CurrentFeatureID = m_pFeature.OID

        ' One collection per side; each holds text elements from MakeAdjacentLabel in the order
        ' the cursor returned their features, indexed from 1.
        TL = New Microsoft.VisualBasic.Collection
        BL = New Microsoft.VisualBasic.Collection
        LL = New Microsoft.VisualBasic.Collection
        RL = New Microsoft.VisualBasic.Collection


        ' AllAdjacentLabels gathers every neighbor's text regardless of side, joined with ", ".
        ' The All*Labels strings gather text per side, and each Best*Label string receives at most
        ' one text.
        Dim AllAdjacentLabels As String
        AllAdjacentLabels = ""

        Dim AllTopLabels As String
        Dim AllBottomLabels As String
        Dim AllLeftLabels As String
        Dim AllRightLabels As String

        Dim BestTopLabel As String
        Dim BestBottomLabel As String
        Dim BestLeftLabel As String
        Dim BestRightLabel As String

        BestTopLabel = ""
        BestBottomLabel = ""
        BestLeftLabel = ""
        BestRightLabel = ""
        AllTopLabels = ""
        AllBottomLabels = ""
        AllLeftLabels = ""
        AllRightLabels = ""

        Dim NewPageNumber As Integer

        Dim aLabel As String

        ' The cursor was opened as recycling, so each NextFeature call may reuse the same feature
        ' object. The loop uses pNextFeature only within the current pass and keeps the created
        ' elements, not the features.
        Do While Not pNextFeature Is Nothing

            ' The current page's feature always intersects its own polygon, so it is excluded by
            ' comparing object IDs.
            If CurrentFeatureID <> pNextFeature.OID Then
                ' NewPageNumber is the neighbor's page number, paired with the current PageNumber
                ' when the label text is built.
                NewPageNumber = GetPageNumber(pNextFeature)

                aLabel = GetAdjacentLabelText(pNextFeature, PageNumber, NewPageNumber)

                ' An empty string from GetAdjacentLabelText means this neighbor is left out of
                ' every list and no element is made for it.
                If aLabel <> "" Then

                    ' Joining example: after labels 12 and 14 the list reads "12, 14"; the first
                    ' label is assigned without a leading separator.
                    If Len(AllAdjacentLabels) > 0 Then
                        AllAdjacentLabels = AllAdjacentLabels & ", " & aLabel
                    Else
                        AllAdjacentLabels = aLabel
                    End If

                    NewElement = MakeAdjacentLabel(pNextFeature, pMap, pActiveView, aLabel)

                    ' When MakeAdjacentLabel returns Nothing, the text still counts in
                    ' AllAdjacentLabels but in no side list or collection.
                    If Not NewElement Is Nothing Then
                        pElementProperties = CType(NewElement, IElementProperties)
                        elementpropertyname = pElementProperties.Name

                        ' The side comes from the element's name, matched case-insensitively in
                        ' the order TOP, BOTTOM, LEFT, RIGHT. A name containing more than one of
                        ' these words goes to the first one tested, and an element whose name
                        ' holds none of them is dropped.
                        If InStr(1, elementpropertyname, "TOP", CompareMethod.Text) > 0 Then

                            If Len(AllTopLabels) > 0 Then
                                AllTopLabels = AllTopLabels & ", " & aLabel
                            Else
                                AllTopLabels = aLabel
                            End If

                            TL.Add(NewElement)
                        ElseIf InStr(1, elementpropertyname, "BOTTOM", CompareMethod.Text) > 0 Then

                            If Len(AllBottomLabels) > 0 Then
                                AllBottomLabels = AllBottomLabels & ", " & aLabel
                            Else
                                AllBottomLabels = aLabel
                            End If

                            BL.Add(NewElement)
                        ElseIf InStr(1, elementpropertyname, "LEFT", CompareMethod.Text) > 0 Then

                            If Len(AllLeftLabels) > 0 Then
                                AllLeftLabels = AllLeftLabels & ", " & aLabel
                            Else
                                AllLeftLabels = aLabel
                            End If

                            LL.Add(NewElement)
                        ElseIf InStr(1, elementpropertyname, "RIGHT", CompareMethod.Text) > 0 Then

                            If Len(AllRightLabels) > 0 Then
                                AllRightLabels = AllRightLabels & ", " & aLabel
                            Else
                                AllRightLabels = aLabel
                            End If

                            RL.Add(NewElement)
                        End If

                    End If
                End If
            End If

            pNextFeature = pFeatureCursor.NextFeature
        Loop

        'Loop through the four best collections and choose the best element(s)
        Dim smallestdif As Double
        ' index and smallestdif hold the running best candidate for one side and are reset before
        ' each side's search.
        Dim index As Integer
        Dim dAngle As Double

        ' ElementIndex is an Object that drives each For loop and indexes a Collection; CInt
        ' converts it when it is stored in index.
        Dim ElementIndex As Object

        'Top labels

        If m_bLabelTop Then
            ' This pass only chooses the best text for the series properties; whether any element
            ' is drawn is decided later under m_bLabelAdjacent. It must run before that drawing
            ' pass, because drawing renames elements and the angle encoded in each name is then
            ' gone.
            If TL.Count > 0 Then
                ' A lone top element is used without any angle check, but not when its name
                ' contains ISCORNER.
                If TL.Count = 1 Then
                    'use the only label
                    NewElement = TL.Item(1)

                    pTextElement = CType(NewElement, ITextElement)
                    pElementProperties = CType(NewElement, IElementProperties)
                    aLabel = pElementProperties.Name

                    'Check for a corner
                    If InStr(1, aLabel, "ISCORNER", CompareMethod.Text) <= 0 Then
                        BestTopLabel = pTextElement.Text
                    End If
                Else
                    ' 1000 means no candidate yet: the first element whose angle lies within 1000
                    ' of the target replaces it.
                    smallestdif = 1000
                    index = 1
                    For ElementIndex = 1 To TL.Count

                        'get the element
                        NewElement = TL.Item(ElementIndex)

                        pElementProperties = CType(NewElement, IElementProperties)
                        aLabel = pElementProperties.Name

                        ' A top element's name holds TOP, an optional ISCORNER marker and an
                        ' angle. Removing both words leaves text that CDbl reads as the angle, and
                        ' CDbl throws if anything else remains.
                        aLabel = Replace(aLabel, "TOP", "")
                        aLabel = Replace(aLabel, "ISCORNER", "")

                        dAngle = CDbl(aLabel)

                        ' Straight up is taken as 90. Example: angles 70, 100 and 130 give
                        ' differences 20, 10 and 40, so element 2 wins with 10. Because the test
                        ' is strictly less than, the earlier element wins a tie, and corner
                        ' elements are not excluded in this multi-element case.
                        If Math.Abs(dAngle - 90) < smallestdif Then
                            index = CInt(ElementIndex)
                            smallestdif = Math.Abs(dAngle - 90)
                        End If
                    Next
                    ' The winner is used only within 30 of vertical; if every top element is
                    ' farther off, BestTopLabel stays empty.
                    If smallestdif <= 30 Then
                        'Use the best top and vertical label at element index
                        NewElement = TL.Item(index)
                        pTextElement = CType(NewElement, ITextElement)
                        BestTopLabel = pTextElement.Text
                    End If

                End If
            End If
        End If

        'Bottom labels

        If m_bLabelBottom Then
            If BL.Count > 0 Then
                ' A lone bottom element follows the same corner rule as a lone top element.
                If BL.Count = 1 Then
                    'use the only label
                    NewElement = BL.Item(1)

                    pTextElement = CType(NewElement, ITextElement)
                    pElementProperties = CType(NewElement, IElementProperties)
                    aLabel = pElementProperties.Name

                    'Check for a corner
                    If InStr(1, aLabel, "ISCORNER", CompareMethod.Text) <= 0 Then
                        BestBottomLabel = pTextElement.Text
                    End If
                Else

                    smallestdif = 1000
                    index = 1
                    For ElementIndex = 1 To BL.Count

                        'get the element
                        NewElement = BL.Item(ElementIndex)

                        pElementProperties = CType(NewElement, IElementProperties)
                        aLabel = pElementProperties.Name

                        aLabel = Replace(aLabel, "BOTTOM", "")
                        aLabel = Replace(aLabel, "ISCORNER", "")

                        dAngle = CDbl(aLabel)

                        ' Bottom is measured against -90, so dAngle + 90 is the distance. Example:
                        ' angles -80 and -120 give 10 and 30, so the first wins.
                        If Math.Abs(dAngle + 90) < smallestdif Then
                            index = CInt(ElementIndex)
                            smallestdif = Math.Abs(dAngle + 90)
                        End If
                    Next
                    If smallestdif <= 30 Then
                        'Use the best bottom and vertical element at element index
                        NewElement = BL.Item(index)
                        pTextElement = CType(NewElement, ITextElement)
                        BestBottomLabel = pTextElement.Text
                    End If
                End If
            End If
        End If


        'Left
        If m_bLabelLeft Then
            If LL.Count > 0 Then
                ' A lone left element is used with no corner check and no angle limit.
                If LL.Count = 1 Then
                    'use the only label
                    NewElement = LL.Item(1)

                    pTextElement = CType(NewElement, ITextElement)

                    BestLeftLabel = pTextElement.Text
                Else

                    smallestdif = 1000
                    index = 1
                    For ElementIndex = 1 To LL.Count

                        'get the element
                        NewElement = LL.Item(ElementIndex)

                        pElementProperties = CType(NewElement, IElementProperties)
                        aLabel = pElementProperties.Name

                        ' Only the direction word is removed from left names before CDbl, so the
                        ' remaining text must be a bare number.
                        aLabel = Replace(aLabel, "LEFT", "")

                        ' Math.Abs folds the sign away, so -170 and 170 both score 10 against 180.
                        dAngle = Math.Abs(CDbl(aLabel))

                        If Math.Abs(dAngle - 180) < smallestdif Then
                            index = CInt(ElementIndex)
                            smallestdif = Math.Abs(dAngle - 180)
                        End If
                    Next
                    ' The same 30 cutoff as top and bottom applies; beyond it BestLeftLabel stays
                    ' empty.
                    If smallestdif <= 30 Then
                        'Use the best left and horizontal element at element index
                        NewElement = LL.Item(index)
                        pTextElement = CType(NewElement, ITextElement)
                        BestLeftLabel = pTextElement.Text
                    End If
                End If
            End If
        End If

        'Right
        If m_bLabelRight Then
            If RL.Count > 0 Then
                ' A lone right element is used with no corner check and no angle limit, as on the
                ' left.
                If RL.Count = 1 Then
                    'use the only label
                    NewElement = RL.Item(1)

                    pTextElement = CType(NewElement, ITextElement)

                    BestRightLabel = pTextElement.Text
                Else

                    smallestdif = 1000
                    index = 1
                    For ElementIndex = 1 To RL.Count

                        'get the element
                        NewElement = RL.Item(ElementIndex)

                        pElementProperties = CType(NewElement, IElementProperties)
                        aLabel = pElementProperties.Name

                        aLabel = Replace(aLabel, "RIGHT", "")

                        ' Right is measured against 0, so after Math.Abs the score is just the
                        ' angle's size: -20 and 20 both score 20, and -40 scores 40.
                        dAngle = Math.Abs(CDbl(aLabel))

                        If Math.Abs(dAngle - 0) < smallestdif Then
                            index = CInt(ElementIndex)
                            smallestdif = Math.Abs(dAngle - 0)
                        End If
                    Next
                    If smallestdif <= 30 Then
                        'Use the best right and horizontal element at element index
                        NewElement = RL.Item(index)
                        pTextElement = CType(NewElement, ITextElement)
                        BestRightLabel = pTextElement.Text
                    End If
                End If
            End If
        End If


        ' Graphics are added only when m_bLabelAdjacent is set; the series text computed above is
        ' written either way.
        If m_bLabelAdjacent Then
            ' Listing all adds every element of each enabled side; elements of disabled sides are
            ' built but never added.
            If m_bListAllAdjacent Then


                'Label all adjacent

                'loop through all of the elements in the collections and set the name property and add them to the graphics container

                If m_bLabelTop Then
                    For ElementIndex = 1 To TL.Count
                        'get the element
                        NewElement = TL.Item(ElementIndex)

                        pElementProperties = CType(NewElement, IElementProperties)
                        ' The angle-bearing name is replaced by the map name plus a fixed per-side
                        ' suffix; after this the name can no longer be parsed for an angle.
                        pElementProperties.Name = pMap.Name & "_MLCADJACENTPAGELISTING_TOP"


                        'add element to graphics container
                        pGraphicsContainer.AddElement(NewElement, 0)
                    Next
                End If

                If m_bLabelBottom Then
                    For ElementIndex = 1 To BL.Count
                        'get the element
                        NewElement = BL.Item(ElementIndex)

                        pElementProperties = CType(NewElement, IElementProperties)
                        pElementProperties.Name = pMap.Name & "_MLCADJACENTPAGELISTING_BOTTOM"

                        'add element to graphics container
                        pGraphicsContainer.AddElement(NewElement, 0)
                    Next
                End If

                If m_bLabelLeft Then
                    For ElementIndex = 1 To LL.Count
                        'get the element
                        NewElement = LL.Item(ElementIndex)

                        pElementProperties = CType(NewElement, IElementProperties)
                        pElementProperties.Name = pMap.Name & "_MLCADJACENTPAGELISTING_LEFT"

                        'add element to graphics container
                        pGraphicsContainer.AddElement(NewElement, 0)
                    Next
                End If

                If m_bLabelRight Then
                    For ElementIndex = 1 To RL.Count
                        'get the element
                        NewElement = RL.Item(ElementIndex)

                        pElementProperties = CType(NewElement, IElementProperties)
                        pElementProperties.Name = pMap.Name & "_MLCADJACENTPAGELISTING_RIGHT"

                        'add element to graphics container
                        pGraphicsContainer.AddElement(NewElement, 0)
                    Next
                End If

            Else
                'Only label the best possible neighbor
                'Loop through the four best collections and choose the best element

                'Label the best neighbor in the top collection

                If m_bLabelTop Then
                    ' This branch repeats the selection rules of the text pass on the same
                    ' collections, so the drawn element is the one whose text went into
                    ' BestTopLabel. Only the chosen element is renamed and added, and the others
                    ' are not drawn.
                    If TL.Count > 0 Then
                        If TL.Count = 1 Then
                            'use the only label in the top collection
                            NewElement = TL.Item(1)
                            pElementProperties = CType(NewElement, IElementProperties)
                            aLabel = pElementProperties.Name

                            'Check for a corner
                            If InStr(1, aLabel, "ISCORNER", CompareMethod.Text) <= 0 Then
                                pElementProperties.Name = pMap.Name & "_MLCADJACENTPAGELISTING_TOP"

                                'add element to graphics container
                                pGraphicsContainer.AddElement(NewElement, 0)
                            End If

                        Else

                            smallestdif = 1000
                            index = 1
                            ' Names are parsed in this loop before the winner is renamed below, so
                            ' the renaming must stay after the loop.
                            For ElementIndex = 1 To TL.Count

                                'get the element
                                NewElement = TL.Item(ElementIndex)

                                pElementProperties = CType(NewElement, IElementProperties)
                                aLabel = pElementProperties.Name

                                aLabel = Replace(aLabel, "TOP", "")
                                aLabel = Replace(aLabel, "ISCORNER", "")

                                dAngle = CDbl(aLabel)

                                If Math.Abs(dAngle - 90) < smallestdif Then
                                    index = CInt(ElementIndex)
                                    smallestdif = Math.Abs(dAngle - 90)
                                End If
                            Next
                            If smallestdif <= 30 Then
                                'Use the best top and vertical label at element index
                                NewElement = TL.Item(index)
                                pElementProperties = CType(NewElement, IElementProperties)
                                pElementProperties.Name = pMap.Name & "_MLCADJACENTPAGELISTING_TOP"

                                'add the label to the graphics container
                                pGraphicsContainer.AddElement(NewElement, 0)

                            End If
                        End If
                    End If

                End If

                'Label the best neighbor in the bottom collection

                If m_bLabelBottom Then
                    If BL.Count > 0 Then
                        ' The same corner rule and -90 target as the bottom text pass decide which
                        ' single element is drawn.
                        If BL.Count = 1 Then
                            'use the only label in the bottom collection
                            NewElement = BL.Item(1)
                            pElementProperties = CType(NewElement, IElementProperties)
                            aLabel = pElementProperties.Name

                            'check for a corner
                            If InStr(1, aLabel, "ISCORNER", CompareMethod.Text) <= 0 Then

                                pElementProperties.Name = pMap.Name & "_MLCADJACENTPAGELISTING_BOTTOM"

                                'add the label to the graphic container
                                pGraphicsContainer.AddElement(NewElement, 0)
                            End If

                        Else
                            smallestdif = 1000
                            index = 1
                            For ElementIndex = 1 To BL.Count

                                'get the element
                                NewElement = BL.Item(ElementIndex)

                                pElementProperties = CType(NewElement, IElementProperties)
                                aLabel = pElementProperties.Name

                                aLabel = Replace(aLabel, "BOTTOM", "")
                                aLabel = Replace(aLabel, "ISCORNER", "")

                                dAngle = CDbl(aLabel)

                                If Math.Abs(dAngle + 90) < smallestdif Then
                                    index = CInt(ElementIndex)
                                    smallestdif = Math.Abs(dAngle + 90)
                                End If
                            Next
                            If smallestdif <= 30 Then
                                'Use the best bottom and vertical element at element index
                                NewElement = BL.Item(index)
                                pElementProperties = CType(NewElement, IElementProperties)
                                pElementProperties.Name = pMap.Name & "_MLCADJACENTPAGELISTING_BOTTOM"

                                'add the label element to the graphic container
                                pGraphicsContainer.AddElement(NewElement, 0)
                            End If
                        End If
                    End If

                End If


                'Label the best neighbor in the left collection
                If m_bLabelLeft Then
                    If LL.Count > 0 Then
                        ' A single left element is drawn with no angle or corner check, as in the
                        ' text pass.
                        If LL.Count = 1 Then
                            'use the only label in the left collection
                            NewElement = LL.Item(1)
                            pElementProperties = CType(NewElement, IElementProperties)
                            pElementProperties.Name = pMap.Name & "_MLCADJACENTPAGELISTING_LEFT"

                            'add the element to the graphics container
                            pGraphicsContainer.AddElement(NewElement, 0)
                        Else

                            smallestdif = 1000
                            index = 1
                            For ElementIndex = 1 To LL.Count

                                'get the element
                                NewElement = LL.Item(ElementIndex)

                                pElementProperties = CType(NewElement, IElementProperties)
                                aLabel = pElementProperties.Name

                                aLabel = Replace(aLabel, "LEFT", "")

                                dAngle = Math.Abs(CDbl(aLabel))

                                If Math.Abs(dAngle - 180) < smallestdif Then
                                    index = CInt(ElementIndex)
                                    smallestdif = Math.Abs(dAngle - 180)
                                End If
                            Next
                            If smallestdif <= 30 Then
                                'Use the best left and horizontal element at element index
                                NewElement = LL.Item(index)
                                pElementProperties = CType(NewElement, IElementProperties)
                                pElementProperties.Name = pMap.Name & "_MLCADJACENTPAGELISTING_LEFT"

                                'add the element to the graphics container
                                pGraphicsContainer.AddElement(NewElement, 0)
                            End If
                        End If
                    End If
                End If

                'Label the best neighbor in the right collection
                If m_bLabelRight Then
                    If RL.Count > 0 Then
                        ' A single right element is drawn unconditionally; with several, the one
                        ' nearest 0 within 30 is drawn.
                        If RL.Count = 1 Then
                            'use the only label in the right collection
                            NewElement = RL.Item(1)
                            pElementProperties = CType(NewElement, IElementProperties)
                            pElementProperties.Name = pMap.Name & "_MLCADJACENTPAGELISTING_RIGHT"

                            'add the element to the graphics container
                            pGraphicsContainer.AddElement(NewElement, 0)
                        Else

                            smallestdif = 1000
                            index = 1
                            For ElementIndex = 1 To RL.Count

                                'get the element
                                NewElement = RL.Item(ElementIndex)

                                pElementProperties = CType(NewElement, IElementProperties)
                                aLabel = pElementProperties.Name

                                aLabel = Replace(aLabel, "RIGHT", "")

                                dAngle = Math.Abs(CDbl(aLabel))

                                If Math.Abs(dAngle - 0) < smallestdif Then
                                    index = CInt(ElementIndex)
                                    smallestdif = Math.Abs(dAngle - 0)
                                End If
                            Next
                            If smallestdif <= 30 Then
                                'Use the best right and horizontal element at element index
                                NewElement = RL.Item(index)
                                pElementProperties = CType(NewElement, IElementProperties)
                                pElementProperties.Name = pMap.Name & "_MLCADJACENTPAGELISTING_RIGHT"

                                'add the element to the graphics container
                                pGraphicsContainer.AddElement(NewElement, 0)
                            End If
                        End If
                    End If

                End If
            End If
        End If

        'Update all of the properties in the series

        pElement = CType(m_pMapFrame, IElement)

        ' The property sets are fetched again from the map frame before the computed strings are
        ' stored.
        pElementProperties = CType(pElement, IElementProperties)

        pMyProperties = CType(pElementProperties.CustomProperty, IPropertySet)

        pLogicProperties = CType(pMyProperties.GetProperty("MapLogicProperties"), IPropertySet)

        MapSeriesProperties = CType(pLogicProperties.GetProperty("MapSeriesProperties"), IPropertySet)

        ' Per-side and total comma-joined lists are filled regardless of the side flags, while
        ' each best value stays empty when its side flag is off or no candidate passed.
        MapSeriesProperties.SetProperty("AdjacentAll", AllAdjacentLabels)
        MapSeriesProperties.SetProperty("AdjacentTopAll", AllTopLabels)
        MapSeriesProperties.SetProperty("AdjacentTopBest", BestTopLabel)
        MapSeriesProperties.SetProperty("AdjacentBottomAll", AllBottomLabels)
        MapSeriesProperties.SetProperty("AdjacentBottomBest", BestBottomLabel)
        MapSeriesProperties.SetProperty("AdjacentLeftAll", AllLeftLabels)
        MapSeriesProperties.SetProperty("AdjacentLeftBest", BestLeftLabel)
        MapSeriesProperties.SetProperty("AdjacentRightAll", AllRightLabels)
        MapSeriesProperties.SetProperty("AdjacentRightBest", BestRightLabel)


        ' This second save makes the computed text visible to whatever reads the map frame's
        ' series properties.
        SetSeriesProperties(m_pMapFrame, MapSeriesProperties)


        'Unselect the elements
        'Labeled elements should never be selected.
        'Unselecting them here makes it so they are not affected by selection code.

        If m_bLabelAdjacent Then
            ' UnselectAllElements clears the selection of every element in the active view's
            ' graphics container, not only the labels just added.
            pGraphicsContainerSelect = CType(pActiveView, IGraphicsContainerSelect)
            pGraphicsContainerSelect.UnselectAllElements()
        End If


        ' Releases the collections; elements already added stay in the graphics container.
        TL = Nothing
        BL = Nothing
        LL = Nothing
        RL = Nothing

    End Sub

End Class
