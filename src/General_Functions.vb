' Stores and reads map series settings as nested property sets on a map frame element. The
' element's CustomProperty holds a set whose "MapLogicProperties" entry holds a second set, and
' that set's "MapSeriesProperties" entry holds the series settings. HasMapLogicProperties and
' HasMapSeriesProperties probe each level, and the get, set and delete routines rely on them.
' Callers should check HasMapSeriesProperties before GetSeriesProperties, which raises an error
' when the entry is absent. NewSeriesProperties and NewDefinitionQueryProperties build fresh
' default sets. The remaining helpers find data frames and layers by name and draw a symbol into a
' bitmap, using a display transformation and a shape chosen to suit the symbol type.
Option Strict Off
Option Explicit On 

Imports System.Drawing
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.ArcMapUI
Imports stdole

Friend Module General_Functions

    ''' <summary>
    ''' Declares the gdi32 GetDeviceCaps function, which returns the capability selected by nIndex
    ''' for the device context hDC.
    ''' </summary>
    Public Declare Function GetDeviceCaps Lib "gdi32" (ByVal hDC As Integer, ByVal nIndex As Integer) As Integer

    ''' <summary>
    ''' Reads CustomProperty, then its MapLogicProperties set, then the MapSeriesProperties entry.
    ''' The presence check runs first, so each GetProperty call here reads an entry already known to
    ''' exist.
    ''' </summary>
    Public Function GetSeriesProperties(ByRef MapFrame As IMapFrame) As IPropertySet
        ' Returns the series properties for the given Map Frame.
        GetSeriesProperties = Nothing
        If HasMapSeriesProperties(MapFrame) Then
            Dim pProperties As IPropertySet = CType(MapFrame, IElementProperties).CustomProperty
            Dim MapLogicProperties As IPropertySet = pProperties.GetProperty("MapLogicProperties")
            GetSeriesProperties = MapLogicProperties.GetProperty("MapSeriesProperties")
        Else
            ' Raises vbObjectError + 513 when either nested level is missing. A frame without
            ' series settings is an error here, not a Nothing result.
            Err.Raise(vbObjectError + 513, "MapSeriesProperties.GetSeriesProperties", "MapFrame has no series properties.")
        End If
    End Function

    ''' <summary>
    ''' Checks the outer level with HasMapLogicProperties, then looks up the inner entry. A missing
    ''' or non-set entry gives False rather than an error.
    ''' </summary>
    Public Function HasMapSeriesProperties(ByRef MapFrame As IMapFrame) As Boolean
        ' Returns True if the passed MapFrame has
        ' a "MapSeriesProperties" object.

        Dim pElement As IElement
        Dim pProperties As IPropertySet

        Dim pMapFrameLogic As IPropertySet
        Dim pSeriesProperties As IPropertySet

        HasMapSeriesProperties = False

        pElement = MapFrame
        If HasMapLogicProperties(pElement) Then

            pProperties = CType(pElement, IElementProperties).CustomProperty
            pMapFrameLogic = pProperties.GetProperty("MapLogicProperties")

            ' If GetProperty fails, execution continues on the next line and pSeriesProperties
            ' stays Nothing. The checks below then leave the result False.
            On Error Resume Next
            pSeriesProperties = pMapFrameLogic.GetProperty("MapSeriesProperties")
            ' TypeName gives "Nothing" for an unset reference, which covers both a failed lookup
            ' and a stored Nothing. The TypeOf test then accepts only an IPropertySet value.
            If TypeName(pSeriesProperties) <> "Nothing" Then
                If TypeOf pMapFrameLogic.GetProperty("MapSeriesProperties") Is IPropertySet Then
                    HasMapSeriesProperties = True
                End If
            End If

        End If
        Exit Function

    End Function

    ''' <summary>
    ''' Checks the outer level. CustomProperty must be set, must be an IPropertySet, and must hold a
    ''' MapLogicProperties entry that is itself an IPropertySet.
    ''' </summary>
    Private Function HasMapLogicProperties(ByRef pElement As IElement) As Boolean

        ' Returns True if the passed Element has
        ' a "MapLogicProperties" object.
        HasMapLogicProperties = False

        Dim pProperties As IPropertySet
        Dim pElementProperties As IElementProperties
        Dim pMapFrameLogic As IPropertySet

        pElementProperties = pElement

        ' An element with no custom property cannot hold MapLogicProperties, so the function exits
        ' with the False set above.
        If IsNothing(pElementProperties.CustomProperty) Then
            Exit Function
        Else
            ' A custom property of any other type also yields False. SetSeriesProperties replaces
            ' such a value with a new set.
            If TypeOf pElementProperties.CustomProperty Is IPropertySet Then
                pProperties = pElementProperties.CustomProperty
                On Error Resume Next
                pMapFrameLogic = pProperties.GetProperty("MapLogicProperties")
                If TypeName(pMapFrameLogic) <> "Nothing" Then
                    If TypeOf pProperties.GetProperty("MapLogicProperties") Is IPropertySet Then
                        HasMapLogicProperties = True
                    End If
                End If
            End If

        End If
        Exit Function

    End Function

    ''' <summary>
    ''' Scans the document's maps in index order and returns the first whose name equals sFrameName
    ''' under plain = comparison, not the UCase matching the layer searches use. Returns Nothing
    ''' when no map matches.
    ''' </summary>
    Public Function FindDataFrame(ByRef pDoc As IMxDocument, ByRef sFrameName As String) As IMap
        Dim i As Integer

        FindDataFrame = Nothing
        Dim FoundMap As IMap = Nothing
        For i = 0 To pDoc.Maps.Count - 1
            If pDoc.Maps.Item(i).Name = sFrameName Then
                FoundMap = pDoc.Maps.Item(i)
                Exit For
            End If
        Next i
        If Not FoundMap Is Nothing Then
            FindDataFrame = FoundMap
        End If
        Exit Function

    End Function

    ''' <summary>
    ''' Builds a new series settings set. Field-name keys hold "&lt;None&gt;" and most on/off flags
    ''' are False, but LabelAdjacent, the four side label flags, UniformAdjacentSymbol,
    ''' RotateAdjacentCorners and MaskWithLayer are True. Version is 7.
    ''' </summary>
    Public Function NewSeriesProperties() As IPropertySet
        ' Creates a set of default map series properties.

        Dim pProperties As IPropertySet
        pProperties = New PropertySet
        ' The $$ADJACENT_PAGE_NUMBER token is stored as written, and nothing in this module
        ' substitutes it.
        Const sADJACENT_PAGE_TEXT_NUMBER As String = "See Page $$ADJACENT_PAGE_NUMBER"

        pProperties.SetProperty("IndexLayerName", "<None>")
        pProperties.SetProperty("SortIndex", False)
        pProperties.SetProperty("ReverseSort", False)
        pProperties.SetProperty("IndexFieldName", "<None>")
        pProperties.SetProperty("ExtentType", 0)

        pProperties.SetProperty("MarginType", "Percent")
        pProperties.SetProperty("MarginDistance", 0.0#)
        pProperties.SetProperty("FixedScale", 0.0#)

        pProperties.SetProperty("ScaleFieldName", "<None>")

        pProperties.SetProperty("RotatePages", False)
        pProperties.SetProperty("RotateFieldName", "<None>")

        pProperties.SetProperty("SetReferenceScale", False)
        pProperties.SetProperty("ReferenceScaleFieldName", "<None>")

        pProperties.SetProperty("SetPageName", False)
        pProperties.SetProperty("PageNameFieldName", "<None>")

        pProperties.SetProperty("LabelAdjacent", True)
        pProperties.SetProperty("AdjacentText", sADJACENT_PAGE_TEXT_NUMBER)

        Dim pAdjacentSymbolTop, pAdjacentSymbolBottom, pAdjacentSymbolLeft, pAdjacentSymbolRight As ISymbol
        Dim pClone As IClone
        Dim pRgbColor As IColor
        Dim pLabelProperties As IPropertySet
        Dim pUseFillSymbol As IFillSymbol
        Dim pFont As stdole.IFontDisp
        Dim pGrayColor As IGrayColor
        ' The adjacent label default is a 12-point Helvetica font in black, centred both
        ' vertically and horizontally.
        pFont = New stdole.StdFont
        pFont.Size = 12
        pFont.Name = "Helvetica"

        pRgbColor = New RgbColor
        pRgbColor.RGB = RGB(0, 0, 0)

        Dim pTextSymbol As ITextSymbol = New TextSymbol
        pTextSymbol.Font = pFont
        pTextSymbol.Color = pRgbColor
        ' Str pads a non-negative number with a leading space, so the sample text places an extra
        ' space before the size.
        pTextSymbol.Text = pFont.Name & " " & Str(pTextSymbol.Size)
        pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVACenter
        pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHACenter

        ' The base text symbol itself is stored under AdjacentSymbol. Each side key below gets its
        ' own clone, so editing one side's symbol leaves the other sides and the base symbol
        ' unchanged.
        pProperties.SetProperty("AdjacentSymbol", pTextSymbol)

        pProperties.SetProperty("UniformAdjacentSymbol", True)

        pClone = CType(pTextSymbol, IClone)
        pAdjacentSymbolTop = CType(pClone.Clone(), ISymbol)
        pAdjacentSymbolBottom = CType(pClone.Clone(), ISymbol)
        pAdjacentSymbolLeft = CType(pClone.Clone(), ISymbol)
        pAdjacentSymbolRight = CType(pClone.Clone(), ISymbol)

        pProperties.SetProperty("AdjacentSymbolTop", pAdjacentSymbolTop)
        pProperties.SetProperty("AdjacentSymbolBottom", pAdjacentSymbolBottom)
        pProperties.SetProperty("AdjacentSymbolLeft", pAdjacentSymbolLeft)
        pProperties.SetProperty("AdjacentSymbolRight", pAdjacentSymbolRight)

        ' Every side starts at the same adjacent distance of 0.1 as the shared AdjacentDistance
        ' value.
        pProperties.SetProperty("AdjacentDistance", 0.1#)
        pProperties.SetProperty("AdjacentDistanceTop", 0.1#)
        pProperties.SetProperty("AdjacentDistanceBottom", 0.1#)
        pProperties.SetProperty("AdjacentDistanceLeft", 0.1#)
        pProperties.SetProperty("AdjacentDistanceRight", 0.1#)

        pProperties.SetProperty("ExpandNeighborSearch", False)
        pProperties.SetProperty("NeighborSearchExpansion", 0.0#)

        pProperties.SetProperty("AutoRotateAdjacent", False)
        pProperties.SetProperty("RotatateAdjacentTop", 0)
        pProperties.SetProperty("RotatateAdjacentBottom", 0)
        ' Top and bottom labels default to rotation 0, while left and right default to 90 and 270.
        pProperties.SetProperty("RotatateAdjacentLeft", 90)
        pProperties.SetProperty("RotatateAdjacentRight", 270)

        pProperties.SetProperty("ListAllAdjacent", False)

        ' DefaultPage is stored as the string "1" while StartPage is the integer 1, so code
        ' reading them must expect these different types.
        pProperties.SetProperty("DefaultPage", "1")
        pProperties.SetProperty("StartPage", 1)

        pProperties.SetProperty("ClipFrame", False)

        pProperties.SetProperty("LabelTop", True)
        pProperties.SetProperty("LabelBottom", True)
        pProperties.SetProperty("LabelLeft", True)
        pProperties.SetProperty("LabelRight", True)
        pProperties.SetProperty("RotateAdjacentCorners", True)

        pProperties.SetProperty("Mask", False)
        pProperties.SetProperty("MaskWithLayer", True)
        ' The mask symbol is a simple fill in a gray color at level 150.
        pGrayColor = New GrayColor
        pGrayColor.Level = 150
        pUseFillSymbol = New SimpleFillSymbol
        pUseFillSymbol.Color = pGrayColor
        pProperties.SetProperty("MaskSymbol", pUseFillSymbol)

        ' CShort stores the transparency as a Short, matching the Short type of
        ' IMaskLayer.Transparency.
        pProperties.SetProperty("MaskTransparency", CShort(0))

        pProperties.SetProperty("ReverseMask", False)

        pProperties.SetProperty("RunMacroBefore", False)
        pProperties.SetProperty("MacroBeforeDocument", "")
        pProperties.SetProperty("MacroBeforeModule", "")
        pProperties.SetProperty("MacroBeforeMacro", "")

        pProperties.SetProperty("RunMacroAfter", False)
        pProperties.SetProperty("MacroAfterDocument", "")
        pProperties.SetProperty("MacroAfterModule", "")
        pProperties.SetProperty("MacroAfterMacro", "")
        pProperties.SetProperty("MacroType", "Tool")

        pProperties.SetProperty("SetReferenceGrid", False)
        pProperties.SetProperty("GridFieldName", "<None>")

        pProperties.SetProperty("ExpandMask", False)
        pProperties.SetProperty("MaskExpansion", 0.0#)

        pProperties.SetProperty("IsPageCountCurrent", False)
        ' Now stamps the time of creation. Together with IsPageCountCurrent False and
        ' CurrentPageCount 0, the page count starts out marked as not current.
        pProperties.SetProperty("LastPageCountUpdate", Now)
        pProperties.SetProperty("CurrentPageCount", 0)
        ' Each call stores a new empty PropertySet, so two series created here never share one
        ' page collection.
        pProperties.SetProperty("CurrentPageCollection", New PropertySet)
        pProperties.SetProperty("CanDrawPages", False)

        pProperties.SetProperty("Rounding", 0.0#)
        pProperties.SetProperty("Version", 7)

        NewSeriesProperties = pProperties

    End Function

    ''' <summary>
    ''' Creates the CustomProperty set and its MapLogicProperties set when they are missing. It then
    ''' stores pProperties under MapSeriesProperties, replacing any earlier series set, and returns
    ''' True once the value is stored.
    ''' </summary>
    Public Function SetSeriesProperties(ByRef pMapFrame As IMapFrame, ByRef pProperties As IPropertySet) As Boolean
        ' Store map frame logic values in a Property Set
        ' Get a reference to the Propset, create it if it doesn't exist.

        Dim pSubPropertySet As IPropertySet
        Dim pCustomProps As IPropertySet
        Dim pElement As IElement
        Dim pElementProps As IElementProperties

        SetSeriesProperties = False

        pElement = pMapFrame
        pElementProps = pElement
        If Not HasMapLogicProperties(pElement) Then
            ' A missing custom property, or one that is not an IPropertySet, is replaced by a new
            ' empty set, and any non-set value is discarded.
            If IsNothing(pElementProps.CustomProperty) Then
                pCustomProps = New PropertySet
                pElementProps.CustomProperty = pCustomProps
            Else
                If TypeOf pElementProps.CustomProperty Is IPropertySet Then
                    pCustomProps = pElementProps.CustomProperty
                Else
                    pCustomProps = New PropertySet
                    pElementProps.CustomProperty = pCustomProps
                End If
            End If

            ' Create the Map Logic property set
            pSubPropertySet = New PropertySet
            ' This branch also runs when the custom set exists but its MapLogicProperties entry is
            ' absent or not a set. A new empty set then takes that key.
            pCustomProps.SetProperty("MapLogicProperties", pSubPropertySet)

        Else
            ' HasMapLogicProperties has already confirmed both levels are property sets, so these
            ' reads and conversions succeed.
            pCustomProps = pElementProps.CustomProperty
            pSubPropertySet = pCustomProps.GetProperty("MapLogicProperties")
        End If

        ' Add all larger sets into the smaller sets.
        pSubPropertySet.SetProperty("MapSeriesProperties", pProperties)

        SetSeriesProperties = True

    End Function

    ''' <summary>
    ''' Removes only the MapSeriesProperties entry. The MapLogicProperties set and any other custom
    ''' entries stay on the frame, and a frame with no series set is left untouched.
    ''' </summary>
    Public Sub DeleteSeriesProperties(ByRef pMapFrame As IMapFrame)
        ' Deletes the series properties from a given Map Frame.

        Dim pElement As IElement
        Dim pElementProps As IElementProperties
        Dim pCustomProps As IPropertySet

        pElement = pMapFrame
        pElementProps = pElement
        If HasMapSeriesProperties(pMapFrame) Then
            pCustomProps = pElementProps.CustomProperty
            Dim pMapFrameLogic As IPropertySet = pCustomProps.GetProperty("MapLogicProperties")
            pMapFrameLogic.RemoveProperty("MapSeriesProperties")
        End If
        Exit Sub

    End Sub

    ''' <summary>
    ''' Tries Name &amp; " 1", then " 2", and so on, returning the first name FindDataFrame does not
    ''' find. For base "Index" with frames "Index 1" and "Index 2" present, it returns "Index 3". A
    ''' suffix is added even when the bare name is free.
    ''' </summary>
    Public Function MakeDataFrameName(ByRef pDoc As IMxDocument, ByRef Name As String) As String
        ' Given a base name, add 1+ to it until it finds a name that doesn't exist.

        Dim NameNum As Object = 1
        Dim NewName As String = Name & " " & NameNum
        Dim FoundMap As IMap
        FoundMap = FindDataFrame(pDoc, NewName)
        While Not FoundMap Is Nothing
            NameNum = NameNum + 1
            NewName = Name & " " & NameNum
            FoundMap = FindDataFrame(pDoc, NewName)
        End While
        MakeDataFrameName = NewName

    End Function

    ''' <summary>
    ''' Walks the top-level layers in order, matching names without regard to case through UCase. At
    ''' each composite layer it searches inside before moving on, so the first match in this
    ''' depth-first order is returned, or Nothing.
    ''' </summary>
    Public Function FindFeatureLayer(ByRef sLayerName As String, ByRef pMap As IMap) As IFeatureLayer
        Dim pCompLayer As ICompositeLayer
        Dim pFeatureLayer As IFeatureLayer
        Dim i As Integer
        For i = 0 To pMap.LayerCount - 1
            If TypeOf pMap.Layer(i) Is IFeatureLayer Then
                pFeatureLayer = pMap.Layer(i)
                If UCase(pFeatureLayer.Name) = UCase(sLayerName) Then
                    FindFeatureLayer = pFeatureLayer
                    Exit Function
                End If
            End If
            ' None found as directly in the map, look in a group layer
            If TypeOf pMap.Layer(i) Is ICompositeLayer Then
                pCompLayer = pMap.Layer(i)
                pFeatureLayer = FindFeatureLayerInComposite(pCompLayer, sLayerName)
                If Not pFeatureLayer Is Nothing Then
                    FindFeatureLayer = pFeatureLayer
                    Exit Function
                End If
            End If
        Next i
        FindFeatureLayer = Nothing
    End Function

    ''' <summary>
    ''' Recurses through nested composite layers in the same depth-first order as FindFeatureLayer,
    ''' so the layer it returns may sit at any nesting depth.
    ''' </summary>
    Private Function FindFeatureLayerInComposite(ByRef pCompLayer As ICompositeLayer, ByRef sLayerName As String) As IFeatureLayer
        ' Called when a named layer is not found at the top level of the given
        ' map, then this function searches composite layers.
        Dim pFeatureLayer As IFeatureLayer
        Dim pCompLayerNew As ICompositeLayer
        Dim i As Integer
        For i = 0 To pCompLayer.Count - 1
            If TypeOf pCompLayer.Layer(i) Is IFeatureLayer Then
                pFeatureLayer = pCompLayer.Layer(i)
                If UCase(pFeatureLayer.Name) = UCase(sLayerName) Then
                    FindFeatureLayerInComposite = pFeatureLayer
                    Exit Function
                End If
            End If
            If TypeOf pCompLayer.Layer(i) Is ICompositeLayer Then
                pCompLayerNew = pCompLayer.Layer(i)
                pFeatureLayer = FindFeatureLayerInComposite(pCompLayerNew, sLayerName)
                If Not pFeatureLayer Is Nothing Then
                    FindFeatureLayerInComposite = pFeatureLayer
                    Exit Function
                End If
            End If
        Next i
        ' Didn't find anything, return nothing.
        FindFeatureLayerInComposite = Nothing
    End Function

    ''' <summary>
    ''' Collects every feature layer whose name matches without regard to case, including those at
    ''' any depth inside composite layers, in map order. Returns an empty Collection, not Nothing,
    ''' when nothing matches.
    ''' </summary>
    Public Function FindFeatureLayers(ByVal sLayerName As String, ByRef pMap As IMap) As Collection
        Dim pCompLayer As ICompositeLayer
        Dim pFeatureLayer As IFeatureLayer
        Dim Layers As Collection
        Dim FoundLayers As New Collection
        Dim i As Integer
        Dim j As Integer
        For i = 0 To pMap.LayerCount - 1
            If TypeOf pMap.Layer(i) Is IFeatureLayer Then
                pFeatureLayer = pMap.Layer(i)
                If UCase(pFeatureLayer.Name) = UCase(sLayerName) Then
                    ' Passing vbNullString as the key adds the layer without a key, so several
                    ' layers with the same name can sit in the collection.
                    FoundLayers.Add(pFeatureLayer, vbNullString, Nothing, Nothing)
                End If
            End If
            ' Then, look in a group layer
            If TypeOf pMap.Layer(i) Is ICompositeLayer Then
                pCompLayer = pMap.Layer(i)
                Layers = FindFeatureLayersInComposite(pCompLayer, sLayerName)
                ' Collection items are numbered from 1, hence the loop runs from 1 to Count.
                For j = 1 To Layers.Count
                    FoundLayers.Add(Layers.Item(j), vbNullString, Nothing, Nothing)
                Next j
            End If
        Next i
        FindFeatureLayers = FoundLayers
    End Function

    ''' <summary>
    ''' Unlike the single-result search, this lists all direct matching children of a group before
    ''' any nested group's matches. For children [A, group G holding A, A], the order is A, A, then
    ''' G's A.
    ''' </summary>
    Private Function FindFeatureLayersInComposite(ByRef pCompLayer As ICompositeLayer, ByRef sLayerName As String) As Collection
        ' Called when a named layer is not found at the top level of the given
        ' map, then this function searches composite layers.
        Dim pFeatureLayer As IFeatureLayer
        Dim pCompLayerNew As ICompositeLayer
        Dim Layers As Collection
        Dim FoundLayers As New Collection
        Dim i As Integer
        Dim j As Integer

        ' Look in the top level
        For i = 0 To pCompLayer.Count - 1
            If TypeOf pCompLayer.Layer(i) Is IFeatureLayer Then
                pFeatureLayer = pCompLayer.Layer(i)
                If UCase(pFeatureLayer.Name) = UCase(sLayerName) Then
                    FoundLayers.Add(pFeatureLayer, vbNullString, Nothing, Nothing)
                End If
            End If
        Next i

        ' Look in any other group layers in the group layer
        For i = 0 To pCompLayer.Count - 1
            If TypeOf pCompLayer.Layer(i) Is ICompositeLayer Then
                pCompLayerNew = pCompLayer.Layer(i)
                Layers = FindFeatureLayersInComposite(pCompLayerNew, sLayerName)
                For j = 1 To Layers.Count
                    FoundLayers.Add(Layers.Item(j), vbNullString, Nothing, Nothing)
                Next j
            End If
        Next i
        FindFeatureLayersInComposite = FoundLayers
    End Function

    ''' <summary>
    ''' Draws the symbol onto a new width-by-height bitmap through the bitmap's device context and
    ''' returns that bitmap. If no device context is obtained, the bitmap is returned blank.
    ''' </summary>
    Public Function ImageFromSymbol(ByVal symbol As ISymbol, ByVal width As Integer, ByVal height As Integer) As Image
        Dim bitmap As New Bitmap(width, height) 'image
        Dim dibHandle As IntPtr
        Dim graphics As Graphics

        graphics = graphics.FromImage(bitmap)

        dibHandle = graphics.GetHdc
        Try

            ' Just to initialize
            Dim symShape As IGeometry
            symShape = Nothing

            Dim margin As Integer
            margin = 0

            If dibHandle <> IntPtr.Zero Then
                ' Create the extent for the symbol
                Dim env As IEnvelope
                env = New Envelope

                ' Marker and text symbols get an envelope covering only the lower half. With width
                ' 32, height 32 and margin 0, that envelope spans x 0 to 32 and y 16 to 32. Line
                ' symbols take the next branch, and any other symbol fills the whole bitmap.
                If TypeOf symbol Is IMarkerSymbol Then

                    env.PutCoords(margin, (height - margin) / 2, width - margin, height - margin)

                ElseIf TypeOf symbol Is ITextSymbol Then

                    env.PutCoords(margin, (height - margin) / 2, width - margin, height - margin)

                ElseIf TypeOf symbol Is ILineSymbol Or _
                         TypeOf symbol Is ITextSymbol Then

                    env.PutCoords(margin, (height - margin) / 2, width - margin, height - margin)

                Else
                    env.PutCoords(margin, margin, width - margin, height - margin)
                End If

                ' Setup transformation
                Dim transformation As ESRI.ArcGIS.Geometry.ITransformation = CreateTransFromDC(dibHandle.ToInt32, width, height)

                ' CreateSymShape picks the point, line or envelope geometry drawn inside env.
                symShape = CreateSymShape(symbol, env)

                If Not transformation Is Nothing And Not symShape Is Nothing Then
                    ' SetupDC must precede Draw and ResetDC must follow it, so the symbol has let
                    ' go of the device context before ReleaseHdc runs in Finally.
                    symbol.SetupDC(dibHandle.ToInt32, transformation)
                    symbol.Draw(symShape)
                    symbol.ResetDC()
                Else
                    ' Raises vbObjectError + 7008. The Finally block still releases the device
                    ' context and disposes the graphics object before the error reaches the
                    ' caller.
                    Err.Raise(vbObjectError + 7008, "basDrawSymbol.DrawToDC", "Could not create required Transformation or Geometry for this draw operation.")
                End If
            End If
        Finally
            ' The handle and the graphics are released even when the drawing fails.
            graphics.ReleaseHdc(dibHandle)
            graphics.Dispose()
        End Try

        ImageFromSymbol = bitmap

    End Function

    ''' <summary>
    ''' Returns a display transformation whose device frame and bounds are the width-by-height
    ''' bitmap. The device context is not read, so no Windows DLL is called.
    ''' </summary>
    Public Function CreateTransFromDC(ByVal hDC As Integer, ByVal width As Integer, ByVal height As Integer) As ESRI.ArcGIS.Geometry.ITransformation
        Dim pBounds As IEnvelope = New Envelope
        ' Bounds, VisibleBounds and the device frame all span width by height, giving a scale of
        ' one pixel per map unit.
        pBounds.PutCoords(0, 0, width, height)
        ' The left and top fields of tagRECT keep their default of 0, so the device frame runs
        ' from 0 to width and from 0 to height.
        Dim pDeviceFrame As tagRECT
        pDeviceFrame.right = width
        pDeviceFrame.bottom = height
        Dim pDisplayTransformation As IDisplayTransformation = New DisplayTransformation
        pDisplayTransformation.DeviceFrame = pDeviceFrame
        pDisplayTransformation.Bounds = pBounds
        pDisplayTransformation.VisibleBounds = pBounds
        CreateTransFromDC = pDisplayTransformation
    End Function

    ''' <summary>
    ''' Markers get the envelope's centroid point, lines and text a polyline along its lower edge,
    ''' and any other symbol the envelope itself. For an envelope from (0,16) to (32,32), a marker
    ''' draws at (16,24) and text runs along y = 16 from x 0 to x 32.
    ''' </summary>
    Public Function CreateSymShape(ByVal pSymbol As ISymbol, ByVal pEnvelope As IEnvelope) As IGeometry
        Dim pArea As IArea
        Dim pLineSeg As IPolyline
        ' Default, just return the envelope
        Dim pRetGeom As IGeometry
        pRetGeom = Nothing
        If TypeOf pSymbol Is IMarkerSymbol Then
            pArea = pEnvelope
            pRetGeom = pArea.Centroid
        ElseIf TypeOf pSymbol Is ILineSymbol Or _
                 TypeOf pSymbol Is ITextSymbol Then
            pLineSeg = New Polyline
            pLineSeg.FromPoint = pEnvelope.LowerLeft
            pLineSeg.ToPoint = pEnvelope.LowerRight
            pRetGeom = pLineSeg
        Else
            pRetGeom = pEnvelope
        End If
        CreateSymShape = pRetGeom
    End Function

    ''' <summary>
    ''' Searches only the map's top-level layers, not composite layers, for an IMaskLayer whose name
    ''' matches without regard to case. Returns Nothing when none matches.
    ''' </summary>
    Public Function FindMaskLayer(ByRef sLayerName As String, ByRef pMap As ESRI.ArcGIS.Carto.IMap) As IMaskLayer
        Dim i As Short
        Dim pLayer As ILayer
        For i = 0 To pMap.LayerCount - 1

            If TypeOf pMap.Layer(i) Is IMaskLayer Then

                ' The layer is read through ILayer for its Name and returned as IMaskLayer by a
                ' conversion that Option Strict Off allows.
                pLayer = pMap.Layer(i)
                If UCase(pLayer.Name) = UCase(sLayerName) Then
                    FindMaskLayer = pLayer
                    Exit Function
                End If
            End If
        Next i

        FindMaskLayer = Nothing
    End Function
    ''' <summary>
    ''' Create and initialize a new instance of a DefinitionQueryProperties propset
    ''' </summary>
    ''' <returns>Property set with DefinitionQueryProperties</returns>
    Public Function NewDefinitionQueryProperties() As IPropertySet

        Dim pProperties As IPropertySet
        pProperties = New PropertySet

        ' Both query pairs default to "<None>" with operator "=" and are joined by "AND". The
        ' additional expression is empty, both flags are False, and Version is 1.
        Dim sLayerName As String = "<None>"
        Dim sFirstQueryLayerExpression As String = "<None>"
        Dim sFirstQueryIndexLayerExpression As String = "<None>"
        Dim FirstQueryExpressionOperator As String = "="

        Dim sSecondQueryLayerExpression As String = "<None>"
        Dim sSecondQueryIndexLayerExpression As String = "<None>"
        Dim SecondQueryExpressionOperator As String = "="

        Dim TwoQueryAndOr As String = "AND"
        Dim AdditionalExpression As String = ""

        Dim bRefreshAdvancedLegendLabel As Boolean = False
        Dim bApplyToAllLayersWithSameName As Boolean = False

        pProperties.SetProperty("LayerName", sLayerName)
        pProperties.SetProperty("FirstQueryLayerExpression", sFirstQueryLayerExpression)
        pProperties.SetProperty("FirstQueryIndexLayerExpression", sFirstQueryIndexLayerExpression)
        pProperties.SetProperty("FirstQueryExpressionOperator", FirstQueryExpressionOperator)

        pProperties.SetProperty("SecondQueryLayerExpression", sSecondQueryLayerExpression)
        pProperties.SetProperty("SecondQueryIndexLayerExpression", sSecondQueryIndexLayerExpression)
        pProperties.SetProperty("SecondQueryExpressionOperator", SecondQueryExpressionOperator)

        pProperties.SetProperty("TwoQueryAndOr", TwoQueryAndOr)
        pProperties.SetProperty("AdditionalExpression", AdditionalExpression)

        pProperties.SetProperty("RefreshAdvancedLegendLabel", bRefreshAdvancedLegendLabel)
        pProperties.SetProperty("ApplyToAllLayersWithSameName", bApplyToAllLayersWithSameName)

        pProperties.SetProperty("Version", 1)

        Return pProperties

    End Function

End Module
