' Tests of clipping and masking a page, and the mask layer itself.
Imports NUnit.Framework
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geometry

''' <summary>
''' Each test checks either the layer or the graphics that mask or clip everything outside the
''' current page, including how the mask layer draws and persists.
''' </summary>
<TestFixture>
Public Class MaskTests
    ' Page 1 fills the square frame, so the mask envelope is the page expanded four times.
    Private Const MaskEnvelopeArea As Double = 4000.0 * 4000.0
    Private Const PageArea As Double = 1000.0 * 1000.0

    ''' <summary>
    ''' MaskLayers looks only at top-level map layers, so a mask layer placed inside a group would
    ''' not be counted here.
    ''' </summary>
    Private Shared Function MaskLayers(ByVal host As TestHost) As List(Of IMaskLayer)
        Return Enumerable.Range(0, host.Map.LayerCount).Select(Function(i) host.Map.Layer(i)).OfType(Of IMaskLayer)().ToList()
    End Function

    ''' <summary>
    ''' The graphic mask is recognised by the element name "GARLERENMASKPOLYGON", so other polygon
    ''' graphics are ignored.
    ''' </summary>
    Private Shared Function MaskGraphics(ByVal host As TestHost) As List(Of PolygonElement)
        Return host.Map.Elements.OfType(Of PolygonElement)().Where(Function(e) e.Name = "GARLERENMASKPOLYGON").ToList()
    End Function

    <Test>
    Public Sub MaskLayerCoversAllButThePage()
        Dim host As New TestHost("a", 1, "b", 2)
        host.Draw(1, "Version", 8, "Mask", True, "MaskTransparency", CShort(40))
        Dim mask = MaskLayers(host).Single()
        Assert.That(CType(mask.Shape, IArea).Area, [Is].EqualTo(MaskEnvelopeArea - PageArea).Within(0.01))
        Assert.That(mask.Transparency, [Is].EqualTo(40))
        host.Map.Refresh()
        Dim drawn = CType(host.Map.ScreenDisplay, RecordingDisplay).Record.Single()
        Assert.That(drawn.Geometry, [Is].SameAs(mask.Shape))
        Assert.That(CType(drawn.Filter, ITransparencyDisplayFilter).Transparency, [Is].EqualTo(153))
    End Sub

    <Test>
    Public Sub MaskLayerIsReusedAndRemoved()
        Dim host As New TestHost("a", 1, "b", 2)
        host.Draw(1, "Version", 8, "Mask", True)
        Dim first = MaskLayers(host).Single()
        host.Turn(2)
        Assert.That(MaskLayers(host).Single(), [Is].SameAs(first))
        host.Draw(1, "Version", 8, "Mask", False)
        Assert.That(MaskLayers(host), [Is].Empty)
        host.Draw(1, "Version", 8, "Mask", True)
        host.Draw(1, "Version", 8, "Mask", True, "MaskWithLayer", False)
        Assert.That(MaskLayers(host), [Is].Empty)
        Assert.That(MaskGraphics(host).Count, [Is].EqualTo(4))
    End Sub

    <Test>
    Public Sub ReversedMaskIsThePageItself()
        Dim host As New TestHost("a", 1)
        host.Draw(1, "Version", 8, "Mask", True, "ReverseMask", True)
        Assert.That(CType(MaskLayers(host).Single().Shape, IArea).Area, [Is].EqualTo(PageArea).Within(0.01))
        host.Draw(1, "Version", 8, "Mask", True, "ReverseMask", True, "MaskWithLayer", False)
        Assert.That(CType(MaskGraphics(host).Single().Geometry, IArea).Area, [Is].EqualTo(PageArea).Within(0.01))
    End Sub

    <Test>
    Public Sub GraphicMaskIsFourPolygonsReplacedOnEveryPage()
        Dim host As New TestHost("a", 1, "b", 2)
        host.Draw(1, "Version", 8, "Mask", True, "MaskWithLayer", False)
        Dim first = MaskGraphics(host)
        Assert.That(first.Sum(Function(e) CType(e.Geometry, IArea).Area), [Is].EqualTo(MaskEnvelopeArea - PageArea).Within(0.01))
        Assert.That(first.All(Function(e) e.Symbol IsNot Nothing))
        host.Turn(2)
        Assert.That(MaskGraphics(host).Count, [Is].EqualTo(4))
        Assert.That(MaskGraphics(host).Intersect(first), [Is].Empty)
    End Sub

    <Test>
    Public Sub ClipToThePageOptionallyExpanded()
        Dim host As New TestHost("a", 1)
        host.Draw(1, "Version", 8, "ClipFrame", True)
        Assert.That(CType(host.Map.ClipGeometry, IArea).Area, [Is].EqualTo(PageArea).Within(0.01))
        Assert.That(host.Map.ClipType, [Is].EqualTo(esriMapClipType.esriMapClipShape))
        host.Draw(1, "Version", 8, "ClipFrame", True, "ExpandMask", True, "MaskExpansion", 100.0)
        Dim clip = host.Map.ClipGeometry.Envelope
        Assert.That({clip.XMin, clip.XMax}, [Is].EqualTo({-100.0, 1100.0}).Within(0.001))
    End Sub

    <Test>
    Public Sub MaskLayerDrawsWithoutFilterAtTransparencyZero()
        Dim layer As IMaskLayer = New MapSeriesFrameMaskLayerClass
        layer.Shape = TestHost.Square(0, 0, 10)
        Dim fresh As New RecordingDisplay()
        CType(layer, MapSeriesFrameMaskLayerClass).Draw(esriDrawPhase.esriDPGeography, fresh, Nothing)
        Assert.That(CType(fresh.Record.Single().Filter, ITransparencyDisplayFilter).Transparency, [Is].EqualTo(128), "a new layer draws at its 50 percent")
        Assert.That(fresh.Filter, [Is].Null, "the filter is taken off the shared display")
        ' At transparency 0 no filter is used at all. Of the two phases, only one draws, and it
        ' uses the layer's own symbol.
        layer.Transparency = 0
        Dim display As New RecordingDisplay()
        CType(layer, MapSeriesFrameMaskLayerClass).Draw(esriDrawPhase.esriDPGeography, display, Nothing)
        CType(layer, MapSeriesFrameMaskLayerClass).Draw(esriDrawPhase.esriDPAnnotation, display, Nothing)
        Assert.That(display.Record.Single().Filter, [Is].Null)
        Assert.That(display.Record.Single().Symbol, [Is].SameAs(layer.Symbol))
        Assert.That(CType(layer, IDisplayAdmin).UsesFilter, [Is].False)
    End Sub

    <Test>
    Public Sub MaskLayerSavesAndLoads()
        Dim layer As IMaskLayer = New MapSeriesFrameMaskLayerClass
        layer.Shape = TestHost.Square(0, 0, 10)
        layer.Transparency = 40
        layer.SymbolScale = 500
        Dim stream As New VariantStreamIO()
        CType(layer, MapSeriesFrameMaskLayerClass).Save(stream)
        Dim loaded As IMaskLayer = New MapSeriesFrameMaskLayerClass
        CType(loaded, MapSeriesFrameMaskLayerClass).Load(stream)
        Assert.That({loaded.Transparency, loaded.SymbolScale}, [Is].EqualTo({40, 500}))
        Assert.That(CType(loaded.Shape, IArea).Area, [Is].EqualTo(100).Within(0.001))
        Assert.That(loaded.Symbol, [Is].InstanceOf(Of SimpleFillSymbol))
        Assert.That(CType(loaded, MapSeriesFrameMaskLayerClass).Extent.Width, [Is].EqualTo(10).Within(0.001))
        Dim display As New RecordingDisplay()
        CType(loaded, MapSeriesFrameMaskLayerClass).Draw(esriDrawPhase.esriDPGeography, display, Nothing)
        CType(loaded, MapSeriesFrameMaskLayerClass).Draw(esriDrawPhase.esriDPAnnotation, display, Nothing)
        Assert.That(CType(display.Record.Single().Filter, ITransparencyDisplayFilter).Transparency, [Is].EqualTo(153))
    End Sub
End Class
