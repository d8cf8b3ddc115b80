' The start: a short host that does ArcMap's part. It makes the running application and its
' document from the shapefiles named on the command line (the first is the index layer), attaches
' series settings to the map frame, loads the series and prints its pages.
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Geodatabase
Imports GarleRen

Module Program
    Function Main(ByVal args As String()) As Integer
        If args.Length = 0 Then
            Console.WriteLine("usage: GarleRenExample index.shp [other.shp ...]")
            Return 2
        End If
        Dim doc As New MxDocument()
        Dim map As New Map With {.Name = "Layers"}
        Dim frame = doc.AddMap(map, 1, 1, 7.5, 10)
        For i = args.Length - 1 To 0 Step -1
            Dim fc = FeatureClass.FromShapefile(args(i))
            map.AddLayer(New FeatureLayer With {.Name = fc.AliasName, .FeatureClass = fc})
            If i = 0 Then map.SpatialReference = fc.SpatialReference
        Next
        AppRef.Running = New Application(doc)

        Dim manager As New GarleRenManager()
        Dim settings = manager.MakeSeriesProperties()
        Dim indexLayer = CType(map.Layer(0), IFeatureLayer)
        settings.SetProperty("IndexLayerName", indexLayer.Name)
        settings.SetProperty("CanDrawPages", True)
        If indexLayer.FeatureClass.FindField("NAME") >= 0 Then
            settings.SetProperty("SetPageName", True)
            settings.SetProperty("PageNameFieldName", "NAME")
        End If
        manager.AddSeriesProperties(frame, settings)
        Console.WriteLine("Series frame: " & manager.IsMapSeriesFrame(frame) & ", can draw pages: " & manager.CanDrawPages(frame) & ", page names: " & manager.HasPageNames(frame))

        manager.SetMapFrame(frame)
        Console.WriteLine("Pages: " & manager.PageCount)
        For page = 1 To CInt(manager.PageCount)
            Console.WriteLine("Page " & page & ": " & CStr(manager.PageName(page)) & " (OID " & manager.GetPageFeature(page).OID & ")")
        Next
        Return 0
    End Function
End Module
