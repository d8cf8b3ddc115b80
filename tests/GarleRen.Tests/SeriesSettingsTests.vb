' Tests of series settings on a map frame.
Imports NUnit.Framework
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Carto

''' <summary>
''' Checks GarleRenManager's answers about a frame's series settings, written by TestHost.Attach as
''' defaults plus the given changes. IsMapSeriesFrame follows whether settings are attached or
''' removed. CanDrawPages needs the setting, a layer of the stored name (found inside a group too)
''' and polygon geometry. HasPageNames is False for Version 2, with SetPageName off, or with a field
''' the index lacks.
''' </summary>
<TestFixture>
Public Class SeriesSettingsTests
    <Test>
    Public Sub SettingsAreMadeAddedDetectedAndRemoved()
        Dim host As New TestHost("North", 1, "South", 2)
        Assert.That(host.Manager.IsMapSeriesFrame(host.Frame), [Is].False)
        host.Attach("SetPageName", True, "PageNameFieldName", "NAME")
        Assert.That(host.Manager.IsMapSeriesFrame(host.Frame), [Is].True)
        Assert.That(host.Manager.CanDrawPages(host.Frame), [Is].True)
        Assert.That(host.Manager.HasPageNames(host.Frame), [Is].True)
        host.Manager.RemoveSeriesProperties(host.Frame)
        Assert.That(host.Manager.IsMapSeriesFrame(host.Frame), [Is].False)
        Assert.That(host.Manager.CanDrawPages(host.Frame), [Is].False)
    End Sub

    <Test>
    Public Sub CanDrawPagesNeedsTheSettingAndAPolygonIndexLayer()
        Dim host As New TestHost("North", 1)
        host.Attach("CanDrawPages", False)
        Assert.That(host.Manager.CanDrawPages(host.Frame), [Is].False)
        host.Attach("IndexLayerName", "Missing")
        Assert.That(host.Manager.CanDrawPages(host.Frame), [Is].False)
        host.IndexLayer.FeatureClass = New FeatureClass("Lines", ESRI.ArcGIS.Geometry.esriGeometryType.esriGeometryPolyline)
        ' Attach with no changes restores IndexLayerName to Index, so only the polyline geometry
        ' makes CanDrawPages False.
        host.Attach()
        Assert.That(host.Manager.CanDrawPages(host.Frame), [Is].False)
    End Sub

    <Test>
    Public Sub IndexLayerIsFoundInsideGroupLayers()
        Dim host As New TestHost("North", 1)
        ' The index layer is moved into a group layer, so a True answer shows the lookup descends
        ' into groups.
        host.Map.DeleteLayer(host.IndexLayer)
        Dim group As New GroupLayer()
        group.Add(host.IndexLayer)
        host.Map.AddLayer(group)
        host.Attach()
        Assert.That(host.Manager.CanDrawPages(host.Frame), [Is].True)
    End Sub

    <Test>
    Public Sub PageNamesNeedVersionThreeTheSettingAndAnExistingField()
        Dim host As New TestHost("North", 1)
        host.Attach("SetPageName", True, "PageNameFieldName", "NAME", "Version", 2)
        Assert.That(host.Manager.HasPageNames(host.Frame), [Is].False)
        host.Attach("SetPageName", False, "PageNameFieldName", "NAME")
        Assert.That(host.Manager.HasPageNames(host.Frame), [Is].False)
        host.Attach("SetPageName", True, "PageNameFieldName", "TITLE")
        Assert.That(host.Manager.HasPageNames(host.Frame), [Is].False)
    End Sub
End Class
