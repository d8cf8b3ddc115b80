' Tests of drawing a page (extent, scale, rotation, reference scale, grids, coordinate system).
Imports NUnit.Framework
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry

''' <summary>
''' Each test sets up pages in TestHost's index and then checks the map's extent, scale, rotation,
''' reference scale, grids or spatial reference after a page is drawn or turned to.
''' </summary>
<TestFixture>
Public Class DrawPageTests
    ' The test frame is 6 x 6 inches, so a scale of 1 shows 0.1524 map units across it.
    Private Const FrameMetres As Double = 6 * 0.0254

    <Test>
    Public Sub SetMapToPageNumberFitsThePageWithItsMargin()
        ' Page 2 is the square from 1000 to 2000 in x. A 10 percent margin adds 100 in total, 50
        ' on each side, which gives 950..2050 and -50..1050. The scale is the 1100-unit width
        ' divided by FrameMetres.
        Dim host As New TestHost("a", 1, "b", 2)
        host.Draw(2, "Version", 8, "MarginType", "Percent", "MarginDistance", 10.0)
        Dim e = host.Map.Extent
        Assert.That({e.XMin, e.YMin, e.XMax, e.YMax}, [Is].EqualTo({950.0, -50.0, 2050.0, 1050.0}).Within(0.001))
        Assert.That(host.Map.MapScale, [Is].EqualTo(1100 / FrameMetres).Within(0.001))
    End Sub

    <Test>
    Public Sub ExtentTypes()
        Dim host As New TestHost("a", 1)
        ' A map-unit margin of 100 is added on each side, so the width is 1000 + 2 × 100 = 1200,
        ' and a margin of 0 leaves the page width of 1000.
        host.Draw(1, "Version", 8, "MarginType", "Map Units", "MarginDistance", 100.0)
        Assert.That(host.Map.Extent.Width, [Is].EqualTo(1200).Within(0.001))
        host.Draw(1, "Version", 8, "MarginDistance", 0.0)
        Assert.That(host.Map.Extent.Width, [Is].EqualTo(1000).Within(0.001))
        ' ExtentType 1 uses the fixed scale but keeps the page centre, so x stays at 500.
        host.Draw(1, "Version", 8, "ExtentType", 1, "FixedScale", 25000.0)
        Assert.That(host.Map.MapScale, [Is].EqualTo(25000).Within(0.001))
        Assert.That(host.Map.Extent.XMin + host.Map.Extent.Width / 2, [Is].EqualTo(500).Within(0.001))
    End Sub

    <Test>
    Public Sub ScaleFieldSetsTheScaleAndNullLeavesTheEnvelope()
        Dim host As New TestHost()
        host.Index.AddField("SCALE", esriFieldType.esriFieldTypeDouble)
        host.Index.AddFeature(TestHost.Square(0, 0, 1000), "a", 1, 5000.0)
        host.Index.AddFeature(TestHost.Square(1000, 0, 1000), "b", 2, Nothing)
        host.Draw(1, "Version", 8, "ExtentType", 2, "ScaleFieldName", "SCALE")
        Assert.That(host.Map.MapScale, [Is].EqualTo(5000).Within(0.001))
        ' Page 2's SCALE is null, so the page is fitted instead, and 1000 / FrameMetres is about
        ' 6561.68.
        host.Turn(2)
        Assert.That(host.Map.MapScale, [Is].EqualTo(1000 / FrameMetres).Within(0.001))
    End Sub

    <Test>
    Public Sub RoundingThenMaximumThenMinimum()
        Dim host As New TestHost("a", 1)
        host.Draw(1, "Version", 8, "Rounding", 500.0)
        Assert.That(host.Map.MapScale, [Is].EqualTo(7000).Within(0.001))
        host.Draw(1, "Version", 8, "Rounding", 500.0, "ScaleMaximum", 6000.0)
        Assert.That(host.Map.MapScale, [Is].EqualTo(6000).Within(0.001))
        host.Draw(1, "Version", 8, "ScaleMaximum", 6000.0, "ScaleMinimum", 9000.0)
        Assert.That(host.Map.MapScale, [Is].EqualTo(9000).Within(0.001))
    End Sub

    <Test>
    Public Sub RotationAndReferenceScaleFromFieldsNullLeavesThem()
        Dim host As New TestHost()
        host.Index.AddField("ROT", esriFieldType.esriFieldTypeDouble)
        host.Index.AddField("REFSCALE", esriFieldType.esriFieldTypeDouble)
        host.Index.AddFeature(TestHost.Square(0, 0, 1000), "a", 1, 30.0, 2500.0)
        host.Index.AddFeature(TestHost.Square(1000, 0, 1000), "b", 2, Nothing, Nothing)
        host.Draw(1, "Version", 8, "RotatePages", True, "RotateFieldName", "ROT", "SetReferenceScale", True, "ReferenceScaleFieldName", "REFSCALE")
        Assert.That(host.Map.ScreenDisplay.DisplayTransformation.Rotation, [Is].EqualTo(30))
        Assert.That(host.Map.ReferenceScale, [Is].EqualTo(2500))
        Dim rotatedWidth = 1000 * (Math.Cos(Math.PI / 6) + Math.Sin(Math.PI / 6))
        Assert.That(host.Map.Extent.Width, [Is].EqualTo(rotatedWidth).Within(0.01))
        ' Page 2's null rotation and reference scale leave page 1's values in place rather than
        ' resetting them.
        host.Turn(2)
        Assert.That(host.Map.ScreenDisplay.DisplayTransformation.Rotation, [Is].EqualTo(30))
        Assert.That(host.Map.ReferenceScale, [Is].EqualTo(2500))
    End Sub

    <Test>
    Public Sub IndexGridFollowsTheGridField()
        Dim host As New TestHost()
        host.Index.AddField("GRID", esriFieldType.esriFieldTypeString)
        host.Index.AddFeature(TestHost.Square(0, 0, 1000), "a", 1, "north")
        host.Index.AddFeature(TestHost.Square(1000, 0, 1000), "b", 2, Nothing)
        Dim north As New IndexGrid With {.Name = "North"}, south As New IndexGrid With {.Name = "South"}
        host.Frame.AddMapGrid(north)
        host.Frame.AddMapGrid(south)
        host.Draw(1, "Version", 8, "SetReferenceGrid", True, "GridFieldName", "GRID")
        Assert.That({north.Visible, south.Visible}, [Is].EqualTo({True, False}))
        host.Turn(2)
        Assert.That({north.Visible, south.Visible}, [Is].EqualTo({False, False}))
    End Sub

    <Test>
    Public Sub CoordinateSystemFromAField()
        Const Wkt As String = "PROJCS[""WGS_1984_UTM_Zone_33N"",GEOGCS[""GCS_WGS_1984"",DATUM[""D_WGS_1984"",SPHEROID[""WGS_1984"",6378137.0,298.257223563]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]],PROJECTION[""Transverse_Mercator""],PARAMETER[""False_Easting"",500000.0],PARAMETER[""False_Northing"",0.0],PARAMETER[""Central_Meridian"",15.0],PARAMETER[""Scale_Factor"",0.9996],PARAMETER[""Latitude_Of_Origin"",0.0],UNIT[""Meter"",1.0]]"
        ' The .prj file is written so that "utm33", with the path and extension options on, can be
        ' resolved from disk. The path is given with a trailing separator.
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "garleren-cs")
        IO.Directory.CreateDirectory(folder)
        IO.File.WriteAllText(IO.Path.Combine(folder, "utm33.prj"), Wkt)
        Dim host As New TestHost()
        host.Index.SpatialReference = SpatialReference.FromWkt(Wkt)
        host.Index.AddField("CS", esriFieldType.esriFieldTypeString)
        ' Each feature is placed 1000 units to the right of the one before, using the current
        ' count. The values test, in turn, a file name, an EPSG code, inline WKT and text that
        ' names no system.
        For Each value In {"utm33", "32632", Wkt, "not a system"}
            host.Index.AddFeature(TestHost.Square(host.Index.FeatureCount(Nothing) * 1000, 0, 1000), "p", 1, value)
        Next
        host.Draw(1, "Version", 8, "CoordianteSystemUpdate", True, "CoordianteSystemField", "CS", "CoordianteSystemAddPath", True, "CoordianteSystemPath", folder & IO.Path.DirectorySeparatorChar, "CoordianteSystemAddExtension", True)
        Assert.That(host.Map.SpatialReference.Name, [Is].EqualTo("WGS_1984_UTM_Zone_33N"))
        ' Page 2 is drawn without the path options, and "32632" is still taken as a factory code.
        ' The extent is projected into the new system, as the centre check below shows.
        host.Draw(2, "Version", 8, "CoordianteSystemUpdate", True, "CoordianteSystemField", "CS")
        Assert.That(host.Map.SpatialReference.FactoryCode, [Is].EqualTo(32632))
        ' Page 2's centre, (1500, 500) in zone 33N, lies at 10.5247 E 0.0045 N: (669680.5, 498.6) in zone 32N.
        Assert.That({host.Map.Extent.XMin + host.Map.Extent.Width / 2, host.Map.Extent.YMin + host.Map.Extent.Height / 2}, [Is].EqualTo({669680.5, 498.6}).Within(1.0))
        host.Turn(3)
        Assert.That(host.Map.SpatialReference.Name, [Is].EqualTo("WGS_1984_UTM_Zone_33N"))
        Dim before = host.Map.SpatialReference
        ' Text that yields no system keeps the current spatial reference object unchanged.
        host.Turn(4)
        Assert.That(host.Map.SpatialReference, [Is].SameAs(before))
    End Sub
End Class
