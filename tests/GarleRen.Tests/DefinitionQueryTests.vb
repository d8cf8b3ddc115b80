' Tests of per-page definition queries on other layers.
Imports NUnit.Framework
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry

''' <summary>
''' For each page, these tests set the definition query on another layer from values read from the
''' page's index feature. Each test checks the expression that ends up on that layer.
''' </summary>
<TestFixture>
Public Class DefinitionQueryTests
    ''' <summary>A polygon layer with ZONE (text) and NUM (integer) fields, on top of the map.</summary>
    Friend Shared Function AddLayer(ByVal host As TestHost, ByVal name As String) As FeatureLayer
        ' The first feature (ZONE "O'Neil", NUM 1) is expected to get OID 0, and the second (ZONE
        ' "Other", NUM 2) OID 1. The apostrophe in "O'Neil" is there to exercise quoting.
        Dim fc As New FeatureClass(name, esriGeometryType.esriGeometryPolygon)
        fc.AddField("ZONE", esriFieldType.esriFieldTypeString)
        fc.AddField("NUM", esriFieldType.esriFieldTypeInteger)
        fc.AddFeature(TestHost.Square(0, 0, 10), "O'Neil", 1)
        fc.AddFeature(TestHost.Square(20, 0, 10), "Other", 2)
        ' "before" marks a query the series has not touched, so tests can see when the layer is
        ' left alone.
        Dim layer As New FeatureLayer With {.Name = name, .FeatureClass = fc, .DefinitionExpression = "before"}
        host.Map.AddLayer(layer)
        Return layer
    End Function

    ''' <summary>Loads the series with one definition query on layerName and draws page 1.</summary>
    Private Shared Sub DrawWithQuery(ByVal host As TestHost, ByVal layerName As String, ByVal enabled As Boolean, ParamArray changes As Object())
        ' Three sets, each keyed by the layer name, list the layer, its enabled flag and its
        ' query. The changes are key/value pairs applied over TestHost.QueryProperties defaults,
        ' and page 1 is drawn with settings version 8.
        Dim query = TestHost.QueryProperties(layerName, changes)
        Dim layers As IPropertySet = New PropertySet, status As IPropertySet = New PropertySet, queries As IPropertySet = New PropertySet
        layers.SetProperty(layerName, layerName)
        status.SetProperty(layerName, enabled)
        queries.SetProperty(layerName, query)
        host.Draw(1, "Version", 8, "DefinitionQueryLayers", layers, "DefinitionQueryStatus", status, "DefinitionQueryProperties", queries)
    End Sub

    <Test>
    Public Sub EachPageSetsTheLayersQuery()
        Dim host As New TestHost("O'Neil", 1)
        Dim layer = AddLayer(host, "Parcels")
        DrawWithQuery(host, "Parcels", True, "FirstQueryLayerExpression", "NUM", "FirstQueryIndexLayerExpression", "PAGENUM")
        Assert.That(layer.DefinitionExpression, [Is].EqualTo("NUM = 1"))
        Assert.That(layer.FeatureClass.Search(New QueryFilter With {.WhereClause = layer.DefinitionExpression}, False).NextFeature.OID, [Is].EqualTo(0))
    End Sub

    <Test>
    Public Sub TextValuesAreQuotedAndClausesJoined()
        Dim host As New TestHost("O'Neil", 1)
        Dim layer = AddLayer(host, "Parcels")
        DrawWithQuery(host, "Parcels", True, "FirstQueryLayerExpression", "ZONE", "FirstQueryIndexLayerExpression", "NAME",
                      "SecondQueryLayerExpression", "NUM", "SecondQueryIndexLayerExpression", "PAGENUM", "SecondQueryExpressionOperator", ">", "TwoQueryAndOr", "OR",
                      "AdditionalExpression", "NUM < 9")
        Assert.That(layer.DefinitionExpression, [Is].EqualTo("ZONE = 'O''Neil' OR NUM > 1 AND (NUM < 9)"))
        Assert.That(layer.Search(Nothing, False).NextFeature.OID, [Is].EqualTo(0), "the stored where clause evaluates")
        ' SURVEYED is a date field. Pairing it with NAME in the second clause still quotes the
        ' value, so quoting is not limited to the first clause or to text fields.
        CType(layer.FeatureClass, FeatureClass).AddField("SURVEYED", esriFieldType.esriFieldTypeDate)
        DrawWithQuery(host, "Parcels", True, "FirstQueryLayerExpression", "NUM", "FirstQueryIndexLayerExpression", "PAGENUM",
                      "SecondQueryLayerExpression", "SURVEYED", "SecondQueryIndexLayerExpression", "NAME")
        Assert.That(layer.DefinitionExpression, [Is].EqualTo("NUM = 1 AND SURVEYED = 'O''Neil'"), "a second clause of another type is quoted")
    End Sub

    <Test>
    Public Sub NumericFieldWithTextValueAndIncompleteClausesAreLeftOut()
        Dim host As New TestHost("O'Neil", 1)
        Dim layer = AddLayer(host, "Parcels")
        DrawWithQuery(host, "Parcels", True, "FirstQueryLayerExpression", "NUM", "FirstQueryIndexLayerExpression", "NAME",
                      "SecondQueryLayerExpression", "ZONE", "AdditionalExpression", "NUM < 9")
        Assert.That(layer.DefinitionExpression, [Is].EqualTo("NUM < 9"))
        ' MISSING is not a field, so the query comes out empty, and an empty query keeps the
        ' layer's previous "NUM < 9" instead of clearing it.
        DrawWithQuery(host, "Parcels", True, "FirstQueryLayerExpression", "MISSING", "FirstQueryIndexLayerExpression", "NAME")
        Assert.That(layer.DefinitionExpression, [Is].EqualTo("NUM < 9"), "an empty query leaves the layer's query")
    End Sub

    <Test>
    Public Sub DisabledQueriesChangeNothing()
        Dim host As New TestHost("O'Neil", 1)
        Dim layer = AddLayer(host, "Parcels")
        DrawWithQuery(host, "Parcels", False, "AdditionalExpression", "NUM < 9")
        Assert.That(layer.DefinitionExpression, [Is].EqualTo("before"))
    End Sub

    <Test>
    Public Sub FirstLayerOfTheNameOrAllOfThem()
        Dim host As New TestHost("O'Neil", 1)
        Dim lower = AddLayer(host, "Parcels"), upper = AddLayer(host, "Parcels")
        DrawWithQuery(host, "Parcels", True, "AdditionalExpression", "NUM < 9")
        Assert.That({upper.DefinitionExpression, lower.DefinitionExpression}, [Is].EqualTo({"NUM < 9", "before"}))
        DrawWithQuery(host, "Parcels", True, "AdditionalExpression", "NUM < 5", "ApplyToAllLayersWithSameName", True)
        Assert.That({upper.DefinitionExpression, lower.DefinitionExpression}, [Is].EqualTo({"NUM < 5", "NUM < 5"}))
    End Sub

    <Test>
    Public Sub LegendLabelIsRefreshedWhenAsked()
        Dim host As New TestHost("O'Neil", 1)
        Dim layer = AddLayer(host, "Parcels")
        Dim extension As IPropertySet = New PropertySet
        extension.SetProperty("SelriNexLegendLabelExpression", "Zone [ZONE]")
        layer.AddExtension(extension)
        DrawWithQuery(host, "Parcels", True, "FirstQueryLayerExpression", "ZONE", "FirstQueryIndexLayerExpression", "NAME")
        Assert.That(layer.LegendLabel, [Is].EqualTo(""))
        DrawWithQuery(host, "Parcels", True, "FirstQueryLayerExpression", "ZONE", "FirstQueryIndexLayerExpression", "NAME", "RefreshAdvancedLegendLabel", True)
        Assert.That(layer.LegendLabel, [Is].EqualTo("Zone O'Neil"))
        Assert.That(CType(host.Doc.CurrentContentsView, ESRI.ArcGIS.ArcMapUI.ContentsView).RefreshCount, [Is].EqualTo(1))
    End Sub
End Class
