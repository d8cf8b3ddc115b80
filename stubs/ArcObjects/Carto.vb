' Stand-in for the host's Carto library (ArcObjects, not to be had here): page layout, map frame,
' map and its display, layers and group layers, graphics containers and elements, index grids.
' The map's extent and scale behave as a display does: map units are taken as metres, page units
' as inches, and the extent is fitted to the frame's shape on the page.
Imports System.Collections.Generic
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Display

Namespace ESRI.ArcGIS.Carto
    ''' <summary>
    ''' Imitates the map-layout classes the program uses. A page layout holds map frames as graphic
    ''' elements, and each frame is linked both ways to a map, which takes its extent and scale from
    ''' the frame's size on the page. Graphics containers walk their elements with Reset and Next.
    ''' Layers and group layers keep plain lists, and clones copy geometry, custom properties and
    ''' extensions through ObjectCopy.DeepCopy. Map.Refresh clears its RecordingDisplay and draws
    ''' its dynamic layers onto it, starting from the last entry in the layer list, so code can read
    ''' back what was drawn.
    ''' </summary>
    Public Enum esriMapClipType
        esriMapClipNone = 0
        esriMapClipShape = 2
    End Enum

#Region "Elements"
    Public Interface IElement
        Property Geometry As IGeometry
    End Interface

    Public Interface IElementProperties
        Property Name As String
        Property CustomProperty As Object
        Property Type As String
    End Interface

    Public Interface ITextElement
        Property Text As String
        Property Symbol As ITextSymbol
    End Interface

    Public Interface IFillShapeElement
        Property Symbol As IFillSymbol
    End Interface

    Public Interface IEnumElement
        Sub Reset()
        Function [Next]() As IElement
    End Interface

    Public MustInherit Class ElementBase
        Implements IElement, IElementProperties, ITransform2D, IClone
        Public Property Geometry As IGeometry Implements IElement.Geometry
        Public Property Name As String = "" Implements IElementProperties.Name
        Public Property CustomProperty As Object Implements IElementProperties.CustomProperty
        Public Property Type As String = "" Implements IElementProperties.Type
        Public Overridable Sub Move(ByVal dx As Double, ByVal dy As Double) Implements ITransform2D.Move
            CType(Geometry, ITransform2D).Move(dx, dy)
        End Sub
        Public Overridable Sub Rotate(ByVal Origin As IPoint, ByVal rotationAngle As Double) Implements ITransform2D.Rotate
            CType(Geometry, ITransform2D).Rotate(Origin, rotationAngle)
        End Sub
        Public Function Clone() As IClone Implements IClone.Clone
            Dim c = CType(MemberwiseClone(), ElementBase)
            c.Geometry = CType(ObjectCopy.DeepCopy(Geometry), IGeometry)
            c.CustomProperty = ObjectCopy.DeepCopy(CustomProperty)
            c.CloneParts()
            Return c
        End Function
        Protected Overridable Sub CloneParts()
        End Sub
    End Class

    Public Class TextElement
        Inherits ElementBase
        Implements ITextElement
        Public Property Text As String = "" Implements ITextElement.Text
        Private m_symbol As ITextSymbol = New TextSymbol()
        ''' <summary>The element keeps its own copy of the symbol it is given.</summary>
        Public Property Symbol As ITextSymbol Implements ITextElement.Symbol
            Get
                Return m_symbol
            End Get
            Set(value As ITextSymbol)
                m_symbol = CType(ObjectCopy.DeepCopy(value), ITextSymbol)
            End Set
        End Property
        ''' <summary>Rotating a text element turns its point and its symbol's angle (in degrees).</summary>
        Public Overrides Sub Rotate(ByVal Origin As IPoint, ByVal rotationAngle As Double)
            MyBase.Rotate(Origin, rotationAngle)
            Symbol.Angle += rotationAngle * 180 / Math.PI
        End Sub
        Protected Overrides Sub CloneParts()
            Symbol = CType(ObjectCopy.DeepCopy(Symbol), ITextSymbol)
        End Sub
    End Class

    Public Class PolygonElement
        Inherits ElementBase
        Implements IFillShapeElement
        Private m_symbol As IFillSymbol = New SimpleFillSymbol()
        ''' <summary>The element keeps its own copy of the symbol it is given.</summary>
        Public Property Symbol As IFillSymbol Implements IFillShapeElement.Symbol
            Get
                Return m_symbol
            End Get
            Set(value As IFillSymbol)
                m_symbol = CType(ObjectCopy.DeepCopy(value), IFillSymbol)
            End Set
        End Property
    End Class

    Public Interface IMapGrid
        Property Name As String
        Property Visible As Boolean
    End Interface

    Public Interface IIndexGrid
        Inherits IMapGrid
    End Interface

    Public Class IndexGrid
        Implements IIndexGrid
        Public Property Name As String = "" Implements IMapGrid.Name
        Public Property Visible As Boolean = True Implements IMapGrid.Visible
    End Class

    Public Interface IMapGrids
        ReadOnly Property MapGridCount As Integer
        ReadOnly Property MapGrid(ByVal Index As Integer) As IMapGrid
        Sub AddMapGrid(ByVal MapGrid As IMapGrid)
    End Interface

    Public Interface IMapFrame
        Property Map As IMap
        ReadOnly Property MapBounds As IEnvelope
    End Interface

    ''' <summary>The map's frame on the page; its geometry is the frame rectangle with vertices
    ''' lower-left, upper-left, upper-right, lower-right.</summary>
    Public Class MapFrame
        Inherits ElementBase
        Implements IMapFrame, IMapGrids
        Private m_map As IMap
        Private ReadOnly m_grids As New List(Of IMapGrid)

        Public Sub New()
        End Sub

        Public Sub New(ByVal map As IMap, ByVal xmin As Double, ByVal ymin As Double, ByVal xmax As Double, ByVal ymax As Double)
            Dim pc As New Polygon()
            For Each xy In {New Double() {xmin, ymin}, New Double() {xmin, ymax}, New Double() {xmax, ymax}, New Double() {xmax, ymin}}
                Dim p As New Point()
                p.PutCoords(xy(0), xy(1))
                pc.AddPoint(p)
            Next
            Geometry = pc
            Me.Map = map
        End Sub

        Public Property Map As IMap Implements IMapFrame.Map
            Get
                Return m_map
            End Get
            Set(value As IMap)
                m_map = value
                If TypeOf value Is Map Then CType(value, Map).Frame = Me
            End Set
        End Property
        Public ReadOnly Property MapBounds As IEnvelope Implements IMapFrame.MapBounds
            Get
                Return CType(m_map, IActiveView).Extent
            End Get
        End Property
        Public ReadOnly Property MapGridCount As Integer Implements IMapGrids.MapGridCount
            Get
                Return m_grids.Count
            End Get
        End Property
        Public ReadOnly Property MapGrid(ByVal Index As Integer) As IMapGrid Implements IMapGrids.MapGrid
            Get
                Return m_grids(Index)
            End Get
        End Property
        Public Sub AddMapGrid(ByVal grid As IMapGrid) Implements IMapGrids.AddMapGrid
            m_grids.Add(grid)
        End Sub
    End Class
#End Region

#Region "Graphics containers and views"
    Public Interface IGraphicsContainer
        Sub Reset()
        Function [Next]() As IElement
        Sub AddElement(ByVal Element As IElement, ByVal zorder As Integer)
        Sub DeleteElement(ByVal Element As IElement)
    End Interface

    Public Interface IGraphicsContainerSelect
        Sub UnselectAllElements()
    End Interface

    Public Interface IActiveView
        Property Extent As IEnvelope
        ReadOnly Property ScreenDisplay As IScreenDisplay
        Sub Refresh()
    End Interface

    ''' <summary>Elements in drawing order, walked with Reset and Next.</summary>
    Public MustInherit Class GraphicsViewBase
        Implements IGraphicsContainer, IGraphicsContainerSelect
        Public ReadOnly Elements As New List(Of IElement)
        Private m_pos As Integer
        Public Sub Reset() Implements IGraphicsContainer.Reset
            m_pos = 0
        End Sub
        Public Function [Next]() As IElement Implements IGraphicsContainer.Next
            If m_pos >= Elements.Count Then Return Nothing
            m_pos += 1
            Return Elements(m_pos - 1)
        End Function
        Public Sub AddElement(ByVal Element As IElement, ByVal zorder As Integer) Implements IGraphicsContainer.AddElement
            Elements.Add(Element)
        End Sub
        Public Sub DeleteElement(ByVal Element As IElement) Implements IGraphicsContainer.DeleteElement
            Dim i = Elements.IndexOf(Element)
            If i < 0 Then Return
            Elements.RemoveAt(i)
            If i < m_pos Then m_pos -= 1
        End Sub
        ''' <summary>Nothing is selected here: elements are only added and deleted by code.</summary>
        Public Sub UnselectAllElements() Implements IGraphicsContainerSelect.UnselectAllElements
        End Sub
    End Class

    Public Interface IPageLayout
    End Interface

    ''' <summary>The layout page: its graphics are the map frames and the labels placed on it.</summary>
    Public Class PageLayout
        Inherits GraphicsViewBase
        Implements IPageLayout, IActiveView
        Private ReadOnly m_display As New RecordingDisplay()
        Private m_extent As IEnvelope = New Envelope()
        Public Property Extent As IEnvelope Implements IActiveView.Extent
            Get
                Return m_extent
            End Get
            Set(value As IEnvelope)
                m_extent = value
            End Set
        End Property
        Public ReadOnly Property ScreenDisplay As IScreenDisplay Implements IActiveView.ScreenDisplay
            Get
                Return m_display
            End Get
        End Property
        Public Sub Refresh() Implements IActiveView.Refresh
            For Each f In Elements.OfType(Of IMapFrame)()
                CType(f.Map, IActiveView).Refresh()
            Next
        End Sub
    End Class
#End Region

#Region "Maps"
    Public Interface IMap
        Property Name As String
        ReadOnly Property LayerCount As Integer
        ReadOnly Property Layer(ByVal Index As Integer) As ILayer
        Sub AddLayer(ByVal Layer As ILayer)
        Sub DeleteLayer(ByVal Layer As ILayer)
        Property MapScale As Double
        Property SpatialReference As ISpatialReference
        Property ReferenceScale As Double
        Property ClipGeometry As IGeometry
    End Interface

    Public Interface IMapClipOptions
        Property ClipType As esriMapClipType
    End Interface

    Public Interface IMaps
        ReadOnly Property Count As Integer
        ReadOnly Property Item(ByVal Index As Integer) As IMap
    End Interface

    Public Class Maps
        Inherits List(Of IMap)
        Implements IMaps
        Public ReadOnly Property Count1 As Integer Implements IMaps.Count
            Get
                Return Count
            End Get
        End Property
        Public ReadOnly Property Item1(ByVal Index As Integer) As IMap Implements IMaps.Item
            Get
                Return Me(Index)
            End Get
        End Property
    End Class

    Public Class Map
        Inherits GraphicsViewBase
        Implements IMap, IActiveView, IMapClipOptions
        Private Const MetresPerInch As Double = 0.0254
        Private ReadOnly m_layers As New List(Of ILayer)
        ''' <summary>
        ''' Its DisplayTransformation is never updated when Extent or MapScale change, unlike
        ''' ArcObjects, where a view's extent is its screen display transformation's visible bounds.
        ''' </summary>
        Private ReadOnly m_display As New RecordingDisplay()
        Private m_cx As Double, m_cy As Double, m_w As Double = 1, m_h As Double = 1
        Friend Frame As MapFrame

        Public Property Name As String = "Layers" Implements IMap.Name
        Public Property SpatialReference As ISpatialReference Implements IMap.SpatialReference
        Public Property ReferenceScale As Double Implements IMap.ReferenceScale
        Public Property ClipGeometry As IGeometry Implements IMap.ClipGeometry
        Public Property ClipType As esriMapClipType Implements IMapClipOptions.ClipType

        Public ReadOnly Property LayerCount As Integer Implements IMap.LayerCount
            Get
                Return m_layers.Count
            End Get
        End Property
        Public ReadOnly Property Layer(ByVal Index As Integer) As ILayer Implements IMap.Layer
            Get
                Return m_layers(Index)
            End Get
        End Property
        Public Sub AddLayer(ByVal Layer As ILayer) Implements IMap.AddLayer
            m_layers.Insert(0, Layer)
        End Sub
        Public Sub DeleteLayer(ByVal Layer As ILayer) Implements IMap.DeleteLayer
            m_layers.Remove(Layer)
        End Sub

        ''' <summary>The frame's width and height on the page, in inches.</summary>
        Private Function FrameSize() As Double()
            If Frame Is Nothing OrElse Frame.Geometry Is Nothing Then Return {1, 1}
            Dim e = Frame.Geometry.Envelope
            Return {e.Width, e.Height}
        End Function

        ''' <summary>Setting the extent widens it to the frame's proportions about its centre.</summary>
        Public Property Extent As IEnvelope Implements IActiveView.Extent
            Get
                Dim e As New Envelope()
                e.PutCoords(m_cx - m_w / 2, m_cy - m_h / 2, m_cx + m_w / 2, m_cy + m_h / 2)
                e.SpatialReference = SpatialReference
                Return e
            End Get
            Set(value As IEnvelope)
                Dim f = FrameSize(), aspect = f(0) / f(1)
                m_cx = (value.XMin + value.XMax) / 2
                m_cy = (value.YMin + value.YMax) / 2
                m_w = value.Width
                m_h = value.Height
                If m_w / m_h < aspect Then m_w = m_h * aspect Else m_h = m_w / aspect
            End Set
        End Property

        ''' <summary>The extent's width in metres over the frame's width in metres; setting it keeps the centre.</summary>
        Public Property MapScale As Double Implements IMap.MapScale
            Get
                Return m_w / (FrameSize()(0) * MetresPerInch)
            End Get
            Set(value As Double)
                Dim f = FrameSize()
                m_w = value * f(0) * MetresPerInch
                m_h = m_w * f(1) / f(0)
            End Set
        End Property

        Public ReadOnly Property ScreenDisplay As IScreenDisplay Implements IActiveView.ScreenDisplay
            Get
                Return m_display
            End Get
        End Property
        ''' <summary>Draws the visible dynamic layers on the map's display, as the host would.</summary>
        Public Sub Refresh() Implements IActiveView.Refresh
            m_display.Record.Clear()
            For i = m_layers.Count - 1 To 0 Step -1
                ' Only top-level layers that derive from BaseDynamicLayer are drawn, and only in
                ' the geography phase with no cancel tracker, so feature layers and any layer
                ' inside a group layer draw nothing here, unlike ArcObjects, which draws every
                ' visible layer, including the members of group layers.
                Dim l = TryCast(m_layers(i), ESRI.ArcGIS.ADF.BaseClasses.BaseDynamicLayer)
                If l IsNot Nothing AndAlso l.Visible Then l.Draw(esriDrawPhase.esriDPGeography, m_display, Nothing)
            Next
        End Sub
    End Class
#End Region

#Region "Layers"
    Public Interface ILayer
        Property Name As String
        Property Visible As Boolean
        ReadOnly Property Valid As Boolean
    End Interface

    Public Interface ICompositeLayer
        ReadOnly Property Count As Integer
        ReadOnly Property Layer(ByVal Index As Integer) As ILayer
    End Interface

    Public Interface ILayerExtensions
        ReadOnly Property ExtensionCount As Integer
        ReadOnly Property Extension(ByVal Index As Integer) As Object
        Sub AddExtension(ByVal ext As Object)
    End Interface

    Public Interface ILayerEffects
        ReadOnly Property SupportsTransparency As Boolean
        ReadOnly Property SupportsContrastChange As Boolean
        ReadOnly Property SupportsBrightnessChange As Boolean
        Property SupportsInteractive As Boolean
        Property Transparency As Short
        Property Contrast As Short
        Property Brightness As Short
    End Interface

    Public Interface IFeatureLayer
        Inherits ILayer
        Property FeatureClass As IFeatureClass
        Function Search(ByVal QueryFilter As IQueryFilter, ByVal recycling As Boolean) As IFeatureCursor
    End Interface

    Public Interface IGeoFeatureLayer
        Inherits IFeatureLayer
        ReadOnly Property DisplayFeatureClass As IFeatureClass
    End Interface

    Public Interface IFeatureLayerDefinition
        Property DefinitionExpression As String
    End Interface

    Public Interface IFeatureLayerDefinition2
        Inherits IFeatureLayerDefinition
    End Interface

    Public Interface IDisplayTable
        ReadOnly Property DisplayTable As ITable
    End Interface

    Public Class GroupLayer
        Implements ILayer, ICompositeLayer, IClone
        Public ReadOnly Layers As New List(Of ILayer)
        Public Property Name As String = "New Group Layer" Implements ILayer.Name
        Public Property Visible As Boolean = True Implements ILayer.Visible
        Public ReadOnly Property Valid As Boolean Implements ILayer.Valid
            Get
                Return True
            End Get
        End Property
        Public ReadOnly Property Count As Integer Implements ICompositeLayer.Count
            Get
                Return Layers.Count
            End Get
        End Property
        Public ReadOnly Property Layer(ByVal Index As Integer) As ILayer Implements ICompositeLayer.Layer
            Get
                Return Layers(Index)
            End Get
        End Property
        Public Sub Add(ByVal Layer As ILayer)
            Layers.Add(Layer)
        End Sub
        Public Function Clone() As IClone Implements IClone.Clone
            Dim g As New GroupLayer With {.Name = Name, .Visible = Visible}
            For Each l In Layers
                g.Layers.Add(CType(ObjectCopy.DeepCopy(l), ILayer))
            Next
            Return g
        End Function
    End Class

    ''' <summary>A layer over a feature class; searches keep to its definition expression.</summary>
    Public Class FeatureLayer
        Implements IGeoFeatureLayer, IFeatureLayerDefinition2, IDisplayTable, ILayerExtensions, IClone
        Private ReadOnly m_extensions As New List(Of Object)
        Public Property Name As String = "" Implements ILayer.Name
        Public Property Visible As Boolean = True Implements ILayer.Visible
        Public Property FeatureClass As IFeatureClass Implements IFeatureLayer.FeatureClass
        Public Property DefinitionExpression As String = "" Implements IFeatureLayerDefinition.DefinitionExpression
        ''' <summary>The label the table of contents shows for the layer's legend.</summary>
        Public Property LegendLabel As String = ""
        Public ReadOnly Property Valid As Boolean Implements ILayer.Valid
            Get
                Return FeatureClass IsNot Nothing
            End Get
        End Property
        Public ReadOnly Property DisplayFeatureClass As IFeatureClass Implements IGeoFeatureLayer.DisplayFeatureClass
            Get
                Return FeatureClass
            End Get
        End Property
        Public ReadOnly Property DisplayTable As ITable Implements IDisplayTable.DisplayTable
            Get
                Return CType(FeatureClass, ITable)
            End Get
        End Property
        Public Function Search(ByVal QueryFilter As IQueryFilter, ByVal recycling As Boolean) As IFeatureCursor Implements IFeatureLayer.Search
            ' Only the FeatureClass type defined in these stubs can be searched, because any other
            ' IFeatureClass implementation fails this cast, unlike ArcObjects, where a feature
            ' layer searches whatever feature class it holds.
            Return CType(FeatureClass, FeatureClass).SearchWithin(QueryFilter, recycling, DefinitionExpression)
        End Function
        Public ReadOnly Property ExtensionCount As Integer Implements ILayerExtensions.ExtensionCount
            Get
                Return m_extensions.Count
            End Get
        End Property
        Public ReadOnly Property Extension(ByVal Index As Integer) As Object Implements ILayerExtensions.Extension
            Get
                Return m_extensions(Index)
            End Get
        End Property
        Public Sub AddExtension(ByVal ext As Object) Implements ILayerExtensions.AddExtension
            m_extensions.Add(ext)
        End Sub
        ''' <summary>A copy that shares the feature class, as the host's layer copy does.</summary>
        Public Function Clone() As IClone Implements IClone.Clone
            Dim l As New FeatureLayer With {.Name = Name, .Visible = Visible, .FeatureClass = FeatureClass, .DefinitionExpression = DefinitionExpression, .LegendLabel = LegendLabel}
            For Each e In m_extensions
                l.m_extensions.Add(ObjectCopy.DeepCopy(e))
            Next
            Return l
        End Function
    End Class
#End Region
End Namespace

Namespace ESRI.ArcGIS.ADF.BaseClasses
    ''' <summary>The base of custom dynamic layers: a named, visible layer that draws itself.</summary>
    Public MustInherit Class BaseDynamicLayer
        Implements ESRI.ArcGIS.Carto.ILayer
        Protected m_sName As String = ""
        Protected m_IsCached As Boolean
        Protected m_visible As Boolean = True
        Public Property Name As String Implements ESRI.ArcGIS.Carto.ILayer.Name
            Get
                Return m_sName
            End Get
            Set(value As String)
                m_sName = value
            End Set
        End Property
        Public Property Visible As Boolean Implements ESRI.ArcGIS.Carto.ILayer.Visible
            Get
                Return m_visible
            End Get
            Set(value As Boolean)
                m_visible = value
            End Set
        End Property
        Public ReadOnly Property Valid As Boolean Implements ESRI.ArcGIS.Carto.ILayer.Valid
            Get
                Return True
            End Get
        End Property
        Public MustOverride Sub Draw(ByVal drawPhase As ESRI.ArcGIS.esriSystem.esriDrawPhase, ByVal Display As ESRI.ArcGIS.Display.IDisplay, ByVal trackCancel As ESRI.ArcGIS.esriSystem.ITrackCancel)
        Public MustOverride Sub DrawDynamicLayer(ByVal DynamicDrawPhase As ESRI.ArcGIS.Display.esriDynamicDrawPhase, ByVal Display As ESRI.ArcGIS.Display.IDisplay, ByVal DynamicDisplay As ESRI.ArcGIS.Display.IDynamicDisplay)
        Public MustOverride Sub Save(ByVal Stream As ESRI.ArcGIS.esriSystem.IVariantStream)
        Public MustOverride Sub Load(ByVal Stream As ESRI.ArcGIS.esriSystem.IVariantStream)
        Public MustOverride ReadOnly Property ID As ESRI.ArcGIS.esriSystem.UID
        Public MustOverride ReadOnly Property AreaOfInterest As ESRI.ArcGIS.Geometry.IEnvelope
        Public MustOverride ReadOnly Property Extent As ESRI.ArcGIS.Geometry.IEnvelope
    End Class
End Namespace
