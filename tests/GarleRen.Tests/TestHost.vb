' What the tests share: a document built through the host stand-in, as the host would make it,
' and a closer for the modal dialogs a test reaches.
Imports System.Windows.Forms
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry

Public Class TestHost
    Public ReadOnly Doc As New MxDocument()
    Public ReadOnly Map As New Map With {.Name = "Layers"}
    Public ReadOnly Frame As MapFrame
    Public ReadOnly Index As New FeatureClass("Index", esriGeometryType.esriGeometryPolygon)
    Public ReadOnly IndexLayer As New FeatureLayer With {.Name = "Index"}
    Public ReadOnly Manager As New GarleRenManager()

    ''' <summary>A document whose map holds the index layer with NAME and PAGENUM fields and one
    ''' square page of 1000 map units per (name, page number) pair, laid out in rows of three.</summary>
    Public Sub New(ParamArray pages As Object())
        Frame = Doc.AddMap(Map, 1, 1, 7, 7)
        Index.AddField("NAME", esriFieldType.esriFieldTypeString)
        Index.AddField("PAGENUM", esriFieldType.esriFieldTypeInteger)
        For i = 0 To pages.Length \ 2 - 1
            Index.AddFeature(Square((i Mod 3) * 1000, -(i \ 3) * 1000, 1000), pages(2 * i), pages(2 * i + 1))
        Next
        IndexLayer.FeatureClass = Index
        Map.AddLayer(IndexLayer)
        AppRef.Running = New ESRI.ArcGIS.Framework.Application(Doc)
    End Sub

    Public Shared Function Square(ByVal x As Double, ByVal y As Double, ByVal size As Double) As IPolygon
        Dim pc As IPointCollection = New Polygon
        For Each xy In {New Double() {x, y}, New Double() {x, y + size}, New Double() {x + size, y + size}, New Double() {x + size, y}}
            Dim p As IPoint = New ESRI.ArcGIS.Geometry.Point
            p.PutCoords(xy(0), xy(1))
            pc.AddPoint(p)
        Next
        Return CType(pc, IPolygon)
    End Function

    ''' <summary>Default series settings on the frame, with the given settings changed.</summary>
    Public Function Attach(ParamArray changes As Object()) As IPropertySet
        Dim settings = Manager.MakeSeriesProperties()
        settings.SetProperty("IndexLayerName", "Index")
        settings.SetProperty("CanDrawPages", True)
        For Each key In {"ScaleMinimum", "ScaleMaximum"}
            settings.SetProperty(key, 0.0)
        Next
        settings.SetProperty("CoordianteSystemField", "<None>")
        settings.SetProperty("CoordianteSystemPath", "")
        settings.SetProperty("CoordianteSystemExtension", ".prj")
        For Each key In {"DefinitionQueryLayers", "DefinitionQueryStatus", "DefinitionQueryProperties"}
            settings.SetProperty(key, New PropertySet)
        Next
        For i = 0 To changes.Length - 1 Step 2
            settings.SetProperty(CStr(changes(i)), changes(i + 1))
        Next
        Manager.AddSeriesProperties(Frame, settings)
        Return settings
    End Function

    ''' <summary>Loads the series with the given settings changed and draws one page.</summary>
    Public Sub Draw(ByVal page As Integer, ParamArray changes As Object())
        Attach(changes)
        NUnit.Framework.Assert.That(ClosingDialogs(Sub() Manager.SetMapFrame(Frame)), NUnit.Framework.Is.Empty)
        Turn(page)
    End Sub

    ''' <summary>Draws another page; an error dialog fails the test instead of waiting.</summary>
    Public Sub Turn(ByVal page As Integer)
        NUnit.Framework.Assert.That(ClosingDialogs(Sub() Manager.SetMapToPageNumber(page)), NUnit.Framework.Is.Empty)
    End Sub

    ''' <summary>Definition query properties for a layer, as a new query has them, with changes.</summary>
    Public Shared Function QueryProperties(ByVal layerName As String, ParamArray changes As Object()) As IPropertySet
        Dim query As IPropertySet = New PropertySet
        Dim pairs As Object() = {"LayerName", layerName, "FirstQueryLayerExpression", "<None>", "FirstQueryIndexLayerExpression", "<None>", "FirstQueryExpressionOperator", "=",
                                 "SecondQueryLayerExpression", "<None>", "SecondQueryIndexLayerExpression", "<None>", "SecondQueryExpressionOperator", "=",
                                 "TwoQueryAndOr", "AND", "AdditionalExpression", "", "RefreshAdvancedLegendLabel", False, "ApplyToAllLayersWithSameName", False, "Version", 1}
        For Each list In {pairs, changes}
            For i = 0 To list.Length - 1 Step 2
                query.SetProperty(CStr(list(i)), list(i + 1))
            Next
        Next
        Return query
    End Function

    ''' <summary>The OIDs of the pages in page order.</summary>
    Public Function PageOids() As Integer()
        Return Enumerable.Range(1, CInt(Manager.PageCount)).Select(Function(p) Manager.GetPageFeature(p).OID).ToArray()
    End Function

    ''' <summary>Runs an action that opens modal dialogs and closes each one as it appears (or
    ''' hands a dialog that is no message box to onOpen), returning the text shown in each.</summary>
    Public Shared Function ClosingDialogs(ByVal action As Action, Optional ByVal onOpen As Action(Of Form) = Nothing) As List(Of String)
        Dim seen As New List(Of String)
        Dim handled As New HashSet(Of Form)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim open = System.Windows.Forms.Application.OpenForms.Cast(Of Form)().ToList()
                                   For Each f As Form In open
                                       Dim field = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                                       ' A dialog whose Load shows message boxes is handed on only once they are closed.
                                       If field Is Nothing AndAlso open.Any(Function(o) o IsNot f AndAlso o.Visible AndAlso Not handled.Contains(o)) Then Continue For
                                       If Not f.Visible OrElse Not f.Modal OrElse Not handled.Add(f) Then Continue For
                                       seen.Add(If(field Is Nothing, f.Text, CStr(field.GetValue(f))))
                                       If onOpen IsNot Nothing AndAlso field Is Nothing Then f.BeginInvoke(onOpen, f) Else f.Close()
                                   Next
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
        Return seen
    End Function
End Class
