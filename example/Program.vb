' The start: a short host that does ArcMap's part. It makes the running application and its
' document from the shapefiles named on the command line (the first is the index layer), attaches
' series settings to the map frame, shows the frame's property sheet (the pages registered in the
' element property page category), then loads the series, prints its pages, draws every page and
' prints what the drawing produced, adjacent page labels included.
Imports ESRI.ArcGIS.ArcMapUI
Imports System.Windows.Forms
Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports GarleRen

Module Program
    Function Main(ByVal args As String()) As Integer
        If args.Length = 0 Then
            Console.WriteLine("usage: GarleRenExample index.shp [other.shp ...]")
            Return 2
        End If
        Dim doc As New MxDocument()
        ' Puts a CommandItem under this name in the document's command bars before the series is
        ' set up.
        CType(doc.CommandBars, ESRI.ArcGIS.Framework.CommandBars).Commands("FENDEVEXLayoutsCmds.RefreshTOC") = New CommandItem
        Dim map As New Map With {.Name = "Layers"}
        Dim frame = doc.AddMap(map, 1, 1, 7.5, 10)
        ' Layers are added from last to first, so the first shapefile is added last and is the
        ' layer read back as Layer(0) below.
        For i = args.Length - 1 To 0 Step -1
            Dim fc = FeatureClass.FromShapefile(args(i))
            map.AddLayer(New FeatureLayer With {.Name = fc.AliasName, .FeatureClass = fc})
            ' The map takes the index shapefile's spatial reference. The other shapefiles'
            ' references are not used for the map.
            If i = 0 Then map.SpatialReference = fc.SpatialReference
        Next
        AppRef.Running = New ESRI.ArcGIS.Framework.Application(doc)

        Dim manager As New GarleRenManager()
        Dim settings = manager.MakeSeriesProperties()
        Dim indexLayer = CType(map.Layer(0), IFeatureLayer)
        settings.SetProperty("IndexLayerName", indexLayer.Name)
        settings.SetProperty("CanDrawPages", True)
        ' FindField gives -1 when the field is absent, so page names, the reference grid, rotation
        ' and zone queries are each switched on only when the index layer has the matching field.
        If indexLayer.FeatureClass.FindField("NAME") >= 0 Then
            settings.SetProperty("SetPageName", True)
            settings.SetProperty("PageNameFieldName", "NAME")
        End If
        settings.SetProperty("Version", 8)
        settings.SetProperty("ExtentType", 0)
        settings.SetProperty("MarginDistance", 10.0)
        settings.SetProperty("Rounding", 500.0)
        settings.SetProperty("ClipFrame", True)
        settings.SetProperty("Mask", True)
        settings.SetProperty("MaskTransparency", CShort(40))
        ' Both scale limits are set to 0.0.
        For Each key In {"ScaleMinimum", "ScaleMaximum"}
            settings.SetProperty(key, 0.0)
        Next
        settings.SetProperty("CoordianteSystemField", "<None>")
        For Each key In {"CoordianteSystemPath", "CoordianteSystemExtension"}
            settings.SetProperty(key, "")
        Next
        ' The three sets are keyed by layer name. Each layer that gets a zone query gets an entry
        ' in all three: its name, True for the status, and its query set.
        Dim queryLayers As IPropertySet = New PropertySet, queryStatus As IPropertySet = New PropertySet, queries As IPropertySet = New PropertySet
        settings.SetProperty("DefinitionQueryLayers", queryLayers)
        settings.SetProperty("DefinitionQueryStatus", queryStatus)
        settings.SetProperty("DefinitionQueryProperties", queries)
        ' Two index grids are added only when a GRID field exists. The drawing loop later prints
        ' which of them is visible on each page.
        If indexLayer.FeatureClass.FindField("GRID") >= 0 Then
            settings.SetProperty("SetReferenceGrid", True)
            settings.SetProperty("GridFieldName", "GRID")
            For Each gridName In {"GridA", "GridB"}
                frame.AddMapGrid(New IndexGrid With {.Name = gridName})
            Next
        End If
        If indexLayer.FeatureClass.FindField("ROTATION") >= 0 Then
            settings.SetProperty("RotatePages", True)
            settings.SetProperty("RotateFieldName", "ROTATION")
        End If
        ' Each other layer with a ZONE field shows only the features of the page's zone.
        For i = 1 To map.LayerCount - 1
            Dim layer = CType(map.Layer(i), IFeatureLayer)
            ' A layer is queried only when both it and the index layer have ZONE, because the
            ' query compares the two ZONE values with "=".
            If layer.FeatureClass.FindField("ZONE") >= 0 AndAlso indexLayer.FeatureClass.FindField("ZONE") >= 0 Then
                Dim query As IPropertySet = New PropertySet
                ' A flat key, value, key, value array, read two at a time by the loop below. The
                ' second expression is "<None>", so only the ZONE comparison takes part.
                Dim pairs = {"LayerName", layer.Name, "FirstQueryLayerExpression", "ZONE", "FirstQueryIndexLayerExpression", "ZONE", "FirstQueryExpressionOperator", "=",
                             "SecondQueryLayerExpression", "<None>", "SecondQueryIndexLayerExpression", "<None>", "SecondQueryExpressionOperator", "=", "TwoQueryAndOr", "AND", "AdditionalExpression", ""}
                For k = 0 To pairs.Length - 1 Step 2
                    query.SetProperty(pairs(k), pairs(k + 1))
                Next
                query.SetProperty("RefreshAdvancedLegendLabel", False)
                query.SetProperty("ApplyToAllLayersWithSameName", False)
                queryLayers.SetProperty(layer.Name, layer.Name)
                queryStatus.SetProperty(layer.Name, True)
                queries.SetProperty(layer.Name, query)
            End If
        Next
        manager.AddSeriesProperties(frame, settings)
        Console.WriteLine("Series frame: " & manager.IsMapSeriesFrame(frame) & ", can draw pages: " & manager.CanDrawPages(frame) & ", page names: " & manager.HasPageNames(frame))
        ShowPropertySheet(frame)
        ' The settings are read back from the frame, where they are nested under
        ' "MapLogicProperties" then "MapSeriesProperties". This way the later prints use what the
        ' frame holds after the property sheet's OK or Apply.
        settings = CType(CType(CType(frame, IElementProperties).CustomProperty, IPropertySet).GetProperty("MapLogicProperties"), IPropertySet).GetProperty("MapSeriesProperties")
        Console.WriteLine("Settings version after the property sheet: " & CStr(settings.GetProperty("Version")))

        ' The frame must be set on the manager before PageCount, PageName or any page call.
        manager.SetMapFrame(frame)
        Console.WriteLine("Pages: " & manager.PageCount)
        ' Page numbers run from 1 to PageCount. When PageCount is 0, this loop and the drawing
        ' loop do nothing.
        For page = 1 To CInt(manager.PageCount)
            Console.WriteLine("Page " & page & ": " & CStr(manager.PageName(page)) & " (OID " & manager.GetPageFeature(page).OID & ")")
        Next

        For page = 1 To CInt(manager.PageCount)
            ' After the map is set to the page, it is refreshed before its extent, scale and
            ' rotation are read, so the values printed are the ones drawn.
            manager.SetMapToPageNumber(page)
            map.Refresh()
            Dim ext = map.Extent
            Console.WriteLine("Page " & page & " drawn:")
            Console.WriteLine(String.Format("  extent {0:F0} {1:F0} {2:F0} {3:F0}, scale {4:F0}, rotation {5}", ext.XMin, ext.YMin, ext.XMax, ext.YMax, map.MapScale, map.ScreenDisplay.DisplayTransformation.Rotation))
            Console.WriteLine("  spatial reference " & If(map.SpatialReference Is Nothing, "(none)", map.SpatialReference.Name) & ", reference scale " & map.ReferenceScale)
            For i = 0 To frame.MapGridCount - 1
                If frame.MapGrid(i).Visible Then Console.WriteLine("  visible grid " & frame.MapGrid(i).Name)
            Next
            If map.ClipGeometry IsNot Nothing Then
                Dim clip = map.ClipGeometry.Envelope
                Console.WriteLine(String.Format("  clip {0:F0} {1:F0} {2:F0} {3:F0} ({4})", clip.XMin, clip.YMin, clip.XMax, clip.YMax, map.ClipType))
            End If
            For i = 0 To map.LayerCount - 1
                Dim layer = TryCast(map.Layer(i), IFeatureLayerDefinition)
                ' The index layer is skipped. Only the other feature layers' definition
                ' expressions are printed.
                If layer IsNot Nothing AndAlso map.Layer(i) IsNot indexLayer Then Console.WriteLine("  layer " & map.Layer(i).Name & " definition: " & layer.DefinitionExpression)
            Next
            For i = 0 To map.LayerCount - 1
                Dim mask = TryCast(map.Layer(i), IMaskLayer)
                If mask IsNot Nothing Then Console.WriteLine(String.Format("  mask layer: transparency {0}, area {1:F0}", mask.Transparency, CType(mask.Shape, IArea).Area))
            Next
            ' Mask graphics are found by the element name "GARLERENMASKPOLYGON".
            Dim maskGraphics = map.Elements.Where(Function(e) CType(e, IElementProperties).Name = "GARLERENMASKPOLYGON").Count()
            If maskGraphics > 0 Then Console.WriteLine("  mask graphics: " & maskGraphics)
            ' The cast needs the screen display to be a RecordingDisplay. Each recorded item gives
            ' a polygon, a symbol and an optional transparency filter; without such a filter,
            ' "none" is printed.
            For Each drawn In CType(map.ScreenDisplay, RecordingDisplay).Record
                Dim filter = TryCast(drawn.Filter, ITransparencyDisplayFilter)
                Console.WriteLine(String.Format("  drawn on the display: polygon of area {0:F0}, {1}, filter level {2}", CType(drawn.Geometry, IArea).Area, drawn.Symbol.GetType().Name, If(filter Is Nothing, "none", CStr(filter.Transparency))))
            Next
            ' MakeAdjacentLabel writes the four corner keys only for corner labels on the top or
            ' bottom edge. Keys that were never set print as they come back from GetProperty.
            For Each key In {"AdjacentAll", "AdjacentTopAll", "AdjacentTopBest", "AdjacentBottomAll", "AdjacentBottomBest", "AdjacentLeftAll", "AdjacentLeftBest",
                             "AdjacentRightAll", "AdjacentRightBest", "AdjacentTopLeft", "AdjacentTopRight", "AdjacentBottomLeft", "AdjacentBottomRight"}
                Console.WriteLine("  " & key & ": " & CStr(settings.GetProperty(key)))
            Next
            For Each label In AdjacentLabels(doc)
                Dim at = CType(label.Geometry, IPoint)
                Console.WriteLine(String.Format("  label {0} ""{1}"" at {2:F2}, {3:F2}, angle {4:F0}", label.Name, label.Text, at.X, at.Y, label.Symbol.Angle))
            Next
        Next
        ' After labels are removed, the count is taken again with the same name filter, so what is
        ' left shows what removal missed.
        manager.RemoveAdjacentLabels()
        Console.WriteLine("Labels left after RemoveAdjacentLabels: " & AdjacentLabels(doc).Count())
        Return 0
    End Function

    ''' <summary>The host's property sheet for the frame: each page registered in the element property
    ''' page category that applies to it, in a dialog with OK, Cancel and Apply.</summary>
    Private Sub ShowPropertySheet(ByVal frame As IMapFrame)
        ' The page type is registered before the category's keys are enumerated.
        MapSeriesPropertyPage.RegisterFunction(GetType(MapSeriesPropertyPage))
        Dim objects As ISet = New ESRI.ArcGIS.esriSystem.Set
        objects.Add(frame)
        For Each key In ElementPropertyPages.Keys
            ' Each key holds a GUID in braces. The 36 characters after "{" are the hyphenated GUID
            ' text.
            Dim id As New Guid(key.Substring(key.IndexOf("{"c) + 1, 36))
            ' Only types in the same assembly whose GUID matches and that implement
            ' IComPropertyPage can be shown. Other keys are skipped.
            Dim pageType = GetType(MapSeriesPropertyPage).Assembly.GetTypes().FirstOrDefault(Function(t) t.GUID = id AndAlso GetType(IComPropertyPage).IsAssignableFrom(t))
            If pageType Is Nothing Then Continue For
            Dim page = CType(Activator.CreateInstance(pageType), IComPropertyPage)
            ' A page that does not apply to the frame is never given the objects or activated.
            If Not page.Applies(objects) Then Continue For
            ' The order matters: objects first, then the site, then Activate, all before the
            ' page's control is placed in the dialog.
            page.SetObjects(objects)
            page.PageSite = New ComPropertyPageSite
            page.Activate()
            Dim view = CType(page, Control)
            ' 8 pixels of margin on each side, plus 44 below the page for the buttons. Example: a
            ' 400 x 300 page gives a 416 x 352 client area, with buttons at x 168, 248 and 328 and
            ' y 318.
            Using sheet As New Form With {.Text = page.Title & " Properties", .ClientSize = New Drawing.Size(page.Width + 16, page.Height + 52), .FormBorderStyle = FormBorderStyle.FixedDialog}
                view.Location = New Drawing.Point(8, 8)
                Dim ok As New Button With {.Text = "OK", .Location = New Drawing.Point(page.Width - 232, page.Height + 18)}
                Dim cancel As New Button With {.Text = "Cancel", .Location = New Drawing.Point(page.Width - 152, page.Height + 18)}
                Dim apply As New Button With {.Text = "Apply", .Location = New Drawing.Point(page.Width - 72, page.Height + 18)}
                ' OK applies, then sets DialogResult, which closes the modal dialog.
                AddHandler ok.Click, Sub()
                                         page.Apply()
                                         sheet.DialogResult = DialogResult.OK
                                     End Sub
                AddHandler cancel.Click, Sub()
                                             page.Cancel()
                                             sheet.DialogResult = DialogResult.Cancel
                                         End Sub
                ' Apply applies the page but leaves the dialog open.
                AddHandler apply.Click, Sub() page.Apply()
                sheet.Controls.AddRange({view, ok, cancel, apply})
                ' Enter clicks OK and Esc clicks Cancel, so their handlers also run Apply or
                ' Cancel on the page.
                sheet.AcceptButton = ok
                sheet.CancelButton = cancel
                Console.WriteLine("Property sheet closed with " & sheet.ShowDialog().ToString())
            End Using
            ' Each page is deactivated once its dialog has closed, before the next key is tried.
            page.Deactivate()
        Next
    End Sub

    Private Function AdjacentLabels(ByVal doc As MxDocument) As IEnumerable(Of TextElement)
        ' Adjacent labels are the text elements on the page layout whose names contain
        ' "_MLCADJACENTPAGELISTING".
        Return CType(doc.PageLayout, PageLayout).Elements.OfType(Of TextElement)().Where(Function(e) e.Name.Contains("_MLCADJACENTPAGELISTING"))
    End Function
End Module
