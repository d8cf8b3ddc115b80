' Tests of loading a series and listing its pages.
Imports NUnit.Framework
Imports ESRI.ArcGIS.esriSystem

''' <summary>
''' Each test attaches settings through TestHost, calls SetMapFrame, and checks how the manager
''' builds the page list and reads the settings.
''' </summary>
<TestFixture>
Public Class PageListTests
    <Test>
    Public Sub SetMapFrameListsThePages()
        Dim host As New TestHost("North", 1, "Middle", 2, "South", 3)
        host.Attach("SetPageName", True, "PageNameFieldName", "NAME", "DefaultPage", "2", "StartPage", 1)
        host.Manager.SetMapFrame(host.Frame)
        Assert.That(host.Manager.PageCount, [Is].EqualTo(3))
        Assert.That(host.Manager.PageName(2), [Is].EqualTo("Middle"))
        Assert.That(host.Manager.GetPageFeature(3).OID, [Is].EqualTo(2))
        Assert.That(host.Manager.GetPageNumber(host.Index.GetFeature(2)), [Is].EqualTo(3))
        Assert.That(host.Manager.DefaultPage, [Is].EqualTo("2"))
        Assert.That(host.Manager.StartingPage, [Is].EqualTo("1"))
    End Sub

    <Test>
    Public Sub NumericSortPadsValuesAndReverses()
        Dim host As New TestHost("a", 10, "b", 9, "c", 100, "d", 2)
        host.Attach("SortIndex", True, "IndexFieldName", "PAGENUM")
        host.Manager.SetMapFrame(host.Frame)
        Assert.That(host.PageOids(), [Is].EqualTo({3, 1, 0, 2}))
        host.Attach("SortIndex", True, "IndexFieldName", "PAGENUM", "ReverseSort", True)
        host.Manager.SetMapFrame(host.Frame)
        Assert.That(host.PageOids(), [Is].EqualTo({2, 0, 1, 3}))
    End Sub

    <Test>
    Public Sub TextSortAndCursorOrder()
        Dim host As New TestHost("Pine", 1, "Ash", 2, "Oak", 3)
        host.Attach("SortIndex", True, "IndexFieldName", "NAME")
        host.Manager.SetMapFrame(host.Frame)
        Assert.That(host.PageOids(), [Is].EqualTo({1, 2, 0}))
        host.Attach("SortIndex", False, "IndexFieldName", "NAME")
        host.Manager.SetMapFrame(host.Frame)
        Assert.That(host.PageOids(), [Is].EqualTo({0, 1, 2}))
    End Sub

    <Test>
    Public Sub NullSortValuesAndEmptyShapesAreLeftOut()
        Dim host As New TestHost("a", 3, "b", Nothing, "c", 1)
        host.Index.AddFeature(New ESRI.ArcGIS.Geometry.Polygon, "d", 2)
        host.Attach("SortIndex", True, "IndexFieldName", "PAGENUM")
        host.Manager.SetMapFrame(host.Frame)
        Assert.That(host.Manager.PageCount, [Is].EqualTo(2), "the empty shape gets no page and is not counted")
        Assert.That(host.Manager.GetPageFeature(1).OID, [Is].EqualTo(2))
        Assert.That(host.Manager.GetPageFeature(2).OID, [Is].EqualTo(0))
        host.Attach()
        host.Manager.SetMapFrame(host.Frame)
        Assert.That(Enumerable.Range(1, 3).Select(Function(p) host.Manager.GetPageFeature(p).OID), [Is].EqualTo({0, 1, 2}))
        Assert.Throws(Of Exception)(Sub() host.Manager.GetPageNumber(host.Index.GetFeature(3)))
    End Sub

    <Test>
    Public Sub DefinitionExpressionIsHonoured()
        Dim host As New TestHost("a", 1, "b", 2, "c", 3)
        host.IndexLayer.DefinitionExpression = "PAGENUM <> 2"
        host.Attach("SortIndex", True, "IndexFieldName", "PAGENUM")
        host.Manager.SetMapFrame(host.Frame)
        Assert.That(host.PageOids(), [Is].EqualTo({0, 2}))
    End Sub

    <Test>
    Public Sub PageListIsCachedForTenMinutes()
        Dim host As New TestHost("a", 1, "b", 2)
        Dim settings = host.Attach()
        host.Manager.SetMapFrame(host.Frame)
        host.Index.AddFeature(TestHost.Square(5000, 0, 10), "c", 3)
        host.Manager.SetMapFrame(host.Frame)
        Assert.That(host.Manager.PageCount, [Is].EqualTo(2))
        settings.SetProperty("LastPageCountUpdate", Now.AddSeconds(-601))
        host.Manager.SetMapFrame(host.Frame)
        Assert.That(host.Manager.PageCount, [Is].EqualTo(3))
        Assert.That(host.Manager.GetPageFeature(3).OID, [Is].EqualTo(2))
    End Sub

    <Test>
    Public Sub OlderVersionsTakeDefaultsForLaterKeys()
        Dim host As New TestHost("a", 1)
        Dim settings = host.Attach("MacroType", "Tool", "RunMacroBefore", True, "MacroBeforeDocument", "d", "MacroBeforeModule", "m", "Version", 4)
        host.Manager.SetMapFrame(host.Frame)
        Assert.That(host.Manager.MacroType(), [Is].EqualTo("VBA"))
        Assert.That(host.Manager.HasBeforeMacro(), [Is].False)
        settings.SetProperty("Version", 7)
        host.Manager.SetMapFrame(host.Frame)
        Assert.That(host.Manager.MacroType(), [Is].EqualTo("Tool"))
        Assert.That(host.Manager.HasBeforeMacro(), [Is].True)
        Assert.That(host.Manager.HasAfterMacro(), [Is].False)
        Assert.That(host.Manager.BeforeMacro, [Is].EqualTo({"d", "m", ""}))
    End Sub

    <Test>
    Public Sub VersionOneClonesTheAdjacentSymbol()
        Dim host As New TestHost("a", 1)
        Dim settings = host.Attach("Version", 1)
        For Each key In {"LabelTop", "Mask", "MaskSymbol", "AdjacentSymbolTop", "SetPageName"}
            settings.RemoveProperty(key)
        Next
        host.Manager.SetMapFrame(host.Frame)
        Assert.That(host.Manager.PageCount, [Is].EqualTo(1))
        Assert.That(host.Manager.MacroType(), [Is].EqualTo("VBA"))
    End Sub

    <Test>
    Public Sub NoIndexLayerGivesOnePage()
        Dim host As New TestHost("a", 1, "b", 2)
        host.Attach("IndexLayerName", "<None>")
        host.Manager.SetMapFrame(host.Frame)
        Assert.That(host.Manager.PageCount, [Is].EqualTo(1))
    End Sub

    <Test>
    Public Sub MissingOrNonPolygonIndexLayerIsReported()
        Dim host As New TestHost("a", 1)
        host.Attach("IndexLayerName", "Gone")
        Dim shown = TestHost.ClosingDialogs(Sub() host.Manager.SetMapFrame(host.Frame))
        Assert.That(shown.Single(), Does.Contain("no longer exists"))
        Assert.Throws(Of Exception)(Sub() GC.KeepAlive(host.Manager.PageCount))
        host.IndexLayer.FeatureClass = New ESRI.ArcGIS.Geodatabase.FeatureClass("Lines", ESRI.ArcGIS.Geometry.esriGeometryType.esriGeometryPolyline)
        host.Attach()
        shown = TestHost.ClosingDialogs(Sub() host.Manager.SetMapFrame(host.Frame))
        Assert.That(shown.Single(), Does.Contain("must be a polygon layer"))
    End Sub

    <Test>
    Public Sub GettersRaiseBeforeAFrameIsSetAndAfterReset()
        Dim host As New TestHost("a", 1)
        Dim getters As New List(Of TestDelegate) From {
            Sub() GC.KeepAlive(host.Manager.PageCount),
            Sub() GC.KeepAlive(host.Manager.DefaultPage),
            Sub() GC.KeepAlive(host.Manager.PageName(1)),
            Sub() host.Manager.GetPageFeature(1),
            Sub() host.Manager.MacroType(),
            Sub() host.Manager.HasBeforeMacro(),
            Sub() host.Manager.SetDefaultPageNumber(1)}
        For Each g In getters
            Assert.That(Assert.Throws(Of Exception)(g).Message, Does.Contain("MapFrame has not been set"))
        Next
        host.Attach()
        host.Manager.SetMapFrame(host.Frame)
        host.Manager.Reset()
        Assert.Throws(Of Exception)(Sub() GC.KeepAlive(host.Manager.PageCount))
    End Sub

    <Test>
    Public Sub PageNumbersOutOfRangeRaise()
        Dim host As New TestHost("a", 1, "b", 2)
        Dim settings = host.Attach()
        host.Manager.SetMapFrame(host.Frame)
        Assert.That(Assert.Throws(Of Exception)(Sub() GC.KeepAlive(host.Manager.PageName(3))).Message, Does.Contain("out of range"))
        Assert.That(Assert.Throws(Of Exception)(Sub() host.Manager.SetDefaultPageNumber(-1)).Message, Does.Contain("out of range"))
        host.Manager.SetDefaultPageNumber(2)
        Assert.That(settings.GetProperty("DefaultPage"), [Is].EqualTo(2))
    End Sub
End Class
