' Stand-in for the host's Geometry library (ArcObjects, not to be had here). The geometry work is
' handed on to NetTopologySuite, coordinate systems to ProjNET.
Imports System.Collections.Generic
Imports NetTopologySuite.Geometries
Imports NtsGeometry = NetTopologySuite.Geometries.Geometry
Imports NtsPoint = NetTopologySuite.Geometries.Point
Imports NtsPolygon = NetTopologySuite.Geometries.Polygon
Imports NtsEnvelope = NetTopologySuite.Geometries.Envelope

Namespace ESRI.ArcGIS.Geometry
    ''' <summary>
    ''' Imitates the ArcObjects geometry interfaces on top of NetTopologySuite. Every concrete
    ''' geometry derives from GeometryBase, which converts itself to an NTS geometry through ToNts
    ''' and runs the NTS operation. It then takes the result back in place through SetNts, or wraps
    ''' it in a new Polygon, Polyline or Multipoint chosen by the result's dimension. Point and
    ''' Envelope keep their coordinates in fields that start as NaN, and NaN means empty. The point
    ''' collections hold either a finished NTS geometry or a list of coordinates still being added,
    ''' and the list is rebuilt into NTS form on each read. Projection goes through ProjNET, which
    ''' transforms each coordinate of a copy before the copy replaces the shape.
    ''' </summary>
    Public Enum esriGeometryType
        esriGeometryNull = 0
        esriGeometryPoint = 1
        esriGeometryMultipoint = 2
        esriGeometryPolyline = 3
        esriGeometryPolygon = 4
        esriGeometryEnvelope = 5
        esriGeometryLine = 13
    End Enum

    Public Enum esriGeometryDimension
        esriGeometry0Dimension = 1
        esriGeometry1Dimension = 2
        esriGeometry2Dimension = 4
    End Enum

    Public Enum esriSegmentExtension
        esriNoExtension = 0
        esriExtendTangents = 3
    End Enum

    Public Interface IGeometry
        ReadOnly Property GeometryType As esriGeometryType
        ReadOnly Property Envelope As IEnvelope
        Property SpatialReference As ISpatialReference
        ReadOnly Property IsEmpty As Boolean
        Sub Project(ByVal newReferenceSystem As ISpatialReference)
    End Interface

    Public Interface IPoint
        Inherits IGeometry
        Property X As Double
        Property Y As Double
        Sub PutCoords(ByVal X As Double, ByVal Y As Double)
    End Interface

    Public Interface IEnvelope
        Inherits IGeometry
        Property XMin As Double
        Property YMin As Double
        Property XMax As Double
        Property YMax As Double
        ReadOnly Property Width As Double
        ReadOnly Property Height As Double
        ReadOnly Property LowerLeft As IPoint
        ReadOnly Property UpperLeft As IPoint
        ReadOnly Property UpperRight As IPoint
        ReadOnly Property LowerRight As IPoint
        Sub PutCoords(ByVal XMin As Double, ByVal YMin As Double, ByVal XMax As Double, ByVal YMax As Double)
        Sub Expand(ByVal dx As Double, ByVal dy As Double, ByVal asRatio As Boolean)
    End Interface

    Public Interface ICurve
        Inherits IGeometry
        ReadOnly Property Length As Double
        Property FromPoint As IPoint
        Property ToPoint As IPoint
        Sub QueryPointAndDistance(ByVal extension As esriSegmentExtension, ByVal inPoint As IPoint, ByVal asRatio As Boolean, ByVal outPoint As IPoint, ByRef distanceAlongCurve As Double, ByRef distanceFromCurve As Double, ByRef bRightSide As Boolean)
    End Interface

    Public Interface ILine
        Inherits ICurve
        ReadOnly Property Angle As Double
        Sub PutCoords(ByVal from As IPoint, ByVal [to] As IPoint)
    End Interface

    Public Interface IPolyline
        Inherits ICurve
    End Interface

    Public Interface IPolygon
        Inherits ICurve
    End Interface

    Public Interface IArea
        ReadOnly Property Area As Double
        ReadOnly Property Centroid As IPoint
    End Interface

    Public Interface IPointCollection
        ReadOnly Property PointCount As Integer
        ReadOnly Property Point(ByVal i As Integer) As IPoint
        Sub AddPoint(ByVal inPoint As IPoint, Optional ByRef before As Object = Nothing, Optional ByRef after As Object = Nothing)
    End Interface

    Public Interface IGeometryCollection
        ReadOnly Property Geometry(ByVal Index As Integer) As IGeometry
    End Interface

    Public Interface ITopologicalOperator
        Function Buffer(ByVal distance As Double) As IGeometry
        Function Difference(ByVal other As IGeometry) As IGeometry
        Function Intersect(ByVal other As IGeometry, ByVal resultDimension As esriGeometryDimension) As IGeometry
        Sub Simplify()
    End Interface

    Public Interface ITopologicalOperator2
        Inherits ITopologicalOperator
        WriteOnly Property IsKnownSimple_2 As Boolean
    End Interface

    Public Interface ITopologicalOperator4
        Inherits ITopologicalOperator2
        Function Cut2(ByVal cutter As IPolyline) As IGeometryCollection
    End Interface

    Public Interface ITransform2D
        Sub Move(ByVal dx As Double, ByVal dy As Double)
        Sub Rotate(ByVal Origin As IPoint, ByVal rotationAngle As Double)
    End Interface

    Public Interface IProximityOperator
        Function ReturnDistance(ByVal other As IGeometry) As Double
    End Interface

    Public Interface IConstructPoint
        Sub ConstructAlong(ByVal curve As ICurve, ByVal extension As esriSegmentExtension, ByVal distance As Double, ByVal asRatio As Boolean)
        Sub ConstructAngleDistance(ByVal p As IPoint, ByVal angle As Double, ByVal distance As Double)
    End Interface

    Public Interface ITransformation
    End Interface

    ''' <summary>Everything shared by the geometries: their NTS form does the work.</summary>
    Public MustInherit Class GeometryBase
        Implements IGeometry, ITopologicalOperator4, ITransform2D, IProximityOperator, ESRI.ArcGIS.esriSystem.IClone
        Friend Shared ReadOnly Factory As New GeometryFactory()
        Protected m_sr As ISpatialReference

        Public MustOverride ReadOnly Property GeometryType As esriGeometryType Implements IGeometry.GeometryType
        ''' <summary>The geometry as NTS sees it.</summary>
        Public MustOverride Function ToNts() As NtsGeometry
        ''' <summary>Takes the shape of an NTS geometry in place.</summary>
        Public MustOverride Sub SetNts(ByVal g As NtsGeometry)

        Public Property SpatialReference As ISpatialReference Implements IGeometry.SpatialReference
            Get
                Return m_sr
            End Get
            Set(value As ISpatialReference)
                m_sr = value
            End Set
        End Property

        Public ReadOnly Property Envelope As IEnvelope Implements IGeometry.Envelope
            Get
                Dim e As New Envelope()
                Dim ne = ToNts().EnvelopeInternal
                If Not ne.IsNull Then e.PutCoords(ne.MinX, ne.MinY, ne.MaxX, ne.MaxY)
                e.SpatialReference = m_sr
                Return e
            End Get
        End Property

        Public Overridable ReadOnly Property IsEmpty As Boolean Implements IGeometry.IsEmpty
            Get
                Return ToNts().IsEmpty
            End Get
        End Property

        Public Sub Project(ByVal target As ISpatialReference) Implements IGeometry.Project
            Dim src = TryCast(m_sr, SpatialReference), dst = TryCast(target, SpatialReference)
            If src IsNot Nothing AndAlso dst IsNot Nothing AndAlso src.CoordinateSystem IsNot Nothing AndAlso dst.CoordinateSystem IsNot Nothing AndAlso Not src.IsSame(dst) Then
                Dim mt = New ProjNet.CoordinateSystems.Transformations.CoordinateTransformationFactory().CreateFromCoordinateSystems(src.CoordinateSystem, dst.CoordinateSystem).MathTransform
                Dim g = ToNts().Copy()
                g.Apply(New ProjectFilter(mt))
                g.GeometryChanged()
                SetNts(g)
            End If
            If target IsNot Nothing Then m_sr = target
        End Sub

        Private Class ProjectFilter
            Implements ICoordinateSequenceFilter
            Private ReadOnly m_mt As ProjNet.CoordinateSystems.Transformations.MathTransform
            Public Sub New(mt As ProjNet.CoordinateSystems.Transformations.MathTransform)
                m_mt = mt
            End Sub
            Public Sub Filter(seq As CoordinateSequence, i As Integer) Implements ICoordinateSequenceFilter.Filter
                Dim r = m_mt.Transform(New Double() {seq.GetX(i), seq.GetY(i)})
                seq.SetX(i, r(0))
                seq.SetY(i, r(1))
            End Sub
            Public ReadOnly Property Done As Boolean Implements ICoordinateSequenceFilter.Done
                Get
                    Return False
                End Get
            End Property
            Public ReadOnly Property GeometryChanged As Boolean Implements ICoordinateSequenceFilter.GeometryChanged
                Get
                    Return True
                End Get
            End Property
        End Class

        ''' <summary>Wraps an NTS result as the geometry type of the asked dimension.</summary>
        Friend Shared Function Wrap(ByVal g As NtsGeometry, ByVal dimension As Integer, ByVal sr As ISpatialReference) As GeometryBase
            Dim r As GeometryBase
            Select Case dimension
                Case 2 : r = New Polygon()
                Case 1 : r = New Polyline()
                Case Else : r = New Multipoint()
            End Select
            r.SetNts(g)
            r.m_sr = sr
            Return r
        End Function

        Friend Shared Function NtsOf(ByVal g As IGeometry) As NtsGeometry
            Return CType(g, GeometryBase).ToNts()
        End Function

        Friend Function Dimension() As Integer
            Select Case GeometryType
                Case esriGeometryType.esriGeometryPolygon, esriGeometryType.esriGeometryEnvelope : Return 2
                Case esriGeometryType.esriGeometryPolyline, esriGeometryType.esriGeometryLine : Return 1
                Case Else : Return 0
            End Select
        End Function

        ''' <summary>A hint only: the NetTopologySuite operations need no such flag.</summary>
        Public WriteOnly Property IsKnownSimple_2 As Boolean Implements ITopologicalOperator2.IsKnownSimple_2
            Set(value As Boolean)
            End Set
        End Property

        Public Function Buffer(ByVal distance As Double) As IGeometry Implements ITopologicalOperator.Buffer
            Return Wrap(ToNts().Buffer(distance), 2, m_sr)
        End Function

        Public Function Difference(ByVal other As IGeometry) As IGeometry Implements ITopologicalOperator.Difference
            Return Wrap(ToNts().Difference(NtsOf(other)), Dimension(), m_sr)
        End Function

        ''' <summary>Keeps the parts of the intersection of the asked dimension; for lines and points the
        ''' boundaries of areas meet.</summary>
        Public Function Intersect(ByVal other As IGeometry, ByVal resultDimension As esriGeometryDimension) As IGeometry Implements ITopologicalOperator.Intersect
            Dim a = ToNts(), b = NtsOf(other)
            Dim wanted As Integer = If(resultDimension = esriGeometryDimension.esriGeometry2Dimension, 2, If(resultDimension = esriGeometryDimension.esriGeometry1Dimension, 1, 0))
            If wanted < 2 Then
                If a.Dimension = NetTopologySuite.Geometries.Dimension.Surface Then a = a.Boundary
                If b.Dimension = NetTopologySuite.Geometries.Dimension.Surface Then b = b.Boundary
            End If
            Dim r = a.Intersection(b)
            Dim parts As New List(Of NtsGeometry)
            For i = 0 To r.NumGeometries - 1
                Dim p = r.GetGeometryN(i)
                If p.IsEmpty Then Continue For
                If CInt(p.Dimension) = wanted Then
                    parts.Add(p)
                ElseIf wanted = 0 AndAlso CInt(p.Dimension) = 1 Then
                    Dim ls = CType(p, LineString)
                    parts.Add(ls.StartPoint)
                    parts.Add(ls.EndPoint)
                End If
            Next
            Return Wrap(Factory.BuildGeometry(parts), wanted, m_sr)
        End Function

        Public Sub Simplify() Implements ITopologicalOperator.Simplify
            Dim g = ToNts()
            ' Only a geometry that NTS judges invalid is changed, so a valid polygon keeps its
            ' ring orientation. ArcObjects Simplify also reorients the rings of valid input,
            ' making exterior rings clockwise and holes counter-clockwise.
            If Not g.IsValid Then SetNts(NetTopologySuite.Geometries.Utilities.GeometryFixer.Fix(g))
        End Sub

        ''' <summary>Cuts into the part left of the cutter and the part right of it.</summary>
        Public Function Cut2(ByVal cutter As IPolyline) As IGeometryCollection Implements ITopologicalOperator4.Cut2
            Dim g = ToNts(), line = NtsOf(cutter)
            Dim pz As New NetTopologySuite.Operation.Polygonize.Polygonizer()
            pz.Add(g.Boundary.Union(line))
            Dim left As New List(Of NtsGeometry), right As New List(Of NtsGeometry)
            Dim coords = line.Coordinates
            For Each piece As NtsGeometry In pz.GetPolygons()
                Dim c = piece.InteriorPoint.Coordinate
                If Not g.Contains(piece.InteriorPoint) Then Continue For
                If SideOf(coords, c) > 0 Then left.Add(piece) Else right.Add(piece)
            Next
            Dim result As New GeometryBag()
            result.Add(Wrap(Factory.BuildGeometry(left).Union(), 2, m_sr))
            result.Add(Wrap(Factory.BuildGeometry(right).Union(), 2, m_sr))
            Return result
        End Function

        ''' <summary>Positive when c lies left of the nearest segment of the line.</summary>
        Private Shared Function SideOf(ByVal line As Coordinate(), ByVal c As Coordinate) As Double
            Dim best As Double = Double.MaxValue, side As Double = 0
            For i = 0 To line.Length - 2
                Dim seg As New LineSegment(line(i), line(i + 1))
                Dim d = seg.Distance(c)
                If d < best Then
                    best = d
                    side = (line(i + 1).X - line(i).X) * (c.Y - line(i).Y) - (line(i + 1).Y - line(i).Y) * (c.X - line(i).X)
                End If
            Next
            Return side
        End Function

        Public Overridable Sub Move(ByVal dx As Double, ByVal dy As Double) Implements ITransform2D.Move
            SetNts(NetTopologySuite.Geometries.Utilities.AffineTransformation.TranslationInstance(dx, dy).Transform(ToNts()))
        End Sub

        Public Overridable Sub Rotate(ByVal Origin As IPoint, ByVal rotationAngle As Double) Implements ITransform2D.Rotate
            SetNts(NetTopologySuite.Geometries.Utilities.AffineTransformation.RotationInstance(rotationAngle, Origin.X, Origin.Y).Transform(ToNts()))
        End Sub

        Public Function ReturnDistance(ByVal other As IGeometry) As Double Implements IProximityOperator.ReturnDistance
            Return ToNts().Distance(NtsOf(other))
        End Function

        Public Function Clone() As ESRI.ArcGIS.esriSystem.IClone Implements ESRI.ArcGIS.esriSystem.IClone.Clone
            Dim c = CType(Activator.CreateInstance(Me.GetType()), GeometryBase)
            c.SetNts(ToNts().Copy())
            c.m_sr = m_sr
            Return c
        End Function

        Friend Shared Function PointFrom(ByVal c As Coordinate, ByVal sr As ISpatialReference) As Point
            Dim p As New Point()
            p.PutCoords(c.X, c.Y)
            p.SpatialReference = sr
            Return p
        End Function
    End Class

    Public Class Point
        Inherits GeometryBase
        Implements IPoint, IConstructPoint
        Private m_x As Double = Double.NaN, m_y As Double = Double.NaN

        Public Overrides ReadOnly Property GeometryType As esriGeometryType
            Get
                Return esriGeometryType.esriGeometryPoint
            End Get
        End Property
        Public Property X As Double Implements IPoint.X
            Get
                Return m_x
            End Get
            Set(value As Double)
                m_x = value
                If Double.IsNaN(m_y) Then m_y = 0
            End Set
        End Property
        Public Property Y As Double Implements IPoint.Y
            Get
                Return m_y
            End Get
            Set(value As Double)
                m_y = value
                If Double.IsNaN(m_x) Then m_x = 0
            End Set
        End Property
        Public Sub PutCoords(ByVal X As Double, ByVal Y As Double) Implements IPoint.PutCoords
            m_x = X
            m_y = Y
        End Sub
        Public Overrides Function ToNts() As NtsGeometry
            If Double.IsNaN(m_x) Then Return Factory.CreatePoint()
            Return Factory.CreatePoint(New Coordinate(m_x, m_y))
        End Function
        Public Overrides Sub SetNts(ByVal g As NtsGeometry)
            If g.IsEmpty Then
                m_x = Double.NaN : m_y = Double.NaN
            Else
                Dim c = If(TypeOf g Is NtsPoint, g.Coordinate, g.Centroid.Coordinate)
                m_x = c.X : m_y = c.Y
            End If
        End Sub
        Public Sub ConstructAlong(ByVal curve As ICurve, ByVal extension As esriSegmentExtension, ByVal distance As Double, ByVal asRatio As Boolean) Implements IConstructPoint.ConstructAlong
            Dim ll As New NetTopologySuite.LinearReferencing.LengthIndexedLine(NtsOf(curve))
            ' The extension argument is ignored. NTS measures a negative length back from the end
            ' and clamps a length past the end to the last point. ArcObjects with
            ' esriExtendTangents instead places such points on the tangent extended beyond the
            ' start or end.
            Dim c = ll.ExtractPoint(If(asRatio, distance * curve.Length, distance))
            PutCoords(c.X, c.Y)
        End Sub
        Public Sub ConstructAngleDistance(ByVal p As IPoint, ByVal angle As Double, ByVal distance As Double) Implements IConstructPoint.ConstructAngleDistance
            PutCoords(p.X + distance * Math.Cos(angle), p.Y + distance * Math.Sin(angle))
        End Sub
    End Class

    Public Class Envelope
        Inherits GeometryBase
        Implements IEnvelope, IArea
        Private m_xmin As Double = Double.NaN, m_ymin As Double = Double.NaN, m_xmax As Double = Double.NaN, m_ymax As Double = Double.NaN

        Public Overrides ReadOnly Property GeometryType As esriGeometryType
            Get
                Return esriGeometryType.esriGeometryEnvelope
            End Get
        End Property
        Public Property XMin As Double Implements IEnvelope.XMin
            Get
                Return m_xmin
            End Get
            Set(value As Double)
                m_xmin = value
            End Set
        End Property
        Public Property YMin As Double Implements IEnvelope.YMin
            Get
                Return m_ymin
            End Get
            Set(value As Double)
                m_ymin = value
            End Set
        End Property
        Public Property XMax As Double Implements IEnvelope.XMax
            Get
                Return m_xmax
            End Get
            Set(value As Double)
                m_xmax = value
            End Set
        End Property
        Public Property YMax As Double Implements IEnvelope.YMax
            Get
                Return m_ymax
            End Get
            Set(value As Double)
                m_ymax = value
            End Set
        End Property
        Public ReadOnly Property Width As Double Implements IEnvelope.Width
            Get
                Return m_xmax - m_xmin
            End Get
        End Property
        Public ReadOnly Property Height As Double Implements IEnvelope.Height
            Get
                Return m_ymax - m_ymin
            End Get
        End Property
        Public ReadOnly Property LowerLeft As IPoint Implements IEnvelope.LowerLeft
            Get
                Return PointFrom(New Coordinate(m_xmin, m_ymin), m_sr)
            End Get
        End Property
        Public ReadOnly Property UpperLeft As IPoint Implements IEnvelope.UpperLeft
            Get
                Return PointFrom(New Coordinate(m_xmin, m_ymax), m_sr)
            End Get
        End Property
        Public ReadOnly Property UpperRight As IPoint Implements IEnvelope.UpperRight
            Get
                Return PointFrom(New Coordinate(m_xmax, m_ymax), m_sr)
            End Get
        End Property
        Public ReadOnly Property LowerRight As IPoint Implements IEnvelope.LowerRight
            Get
                Return PointFrom(New Coordinate(m_xmax, m_ymin), m_sr)
            End Get
        End Property
        Public Sub PutCoords(ByVal XMin As Double, ByVal YMin As Double, ByVal XMax As Double, ByVal YMax As Double) Implements IEnvelope.PutCoords
            m_xmin = Math.Min(XMin, XMax) : m_xmax = Math.Max(XMin, XMax)
            m_ymin = Math.Min(YMin, YMax) : m_ymax = Math.Max(YMin, YMax)
        End Sub
        Public Sub Expand(ByVal dx As Double, ByVal dy As Double, ByVal asRatio As Boolean) Implements IEnvelope.Expand
            If asRatio Then
                Dim cx = (m_xmin + m_xmax) / 2, cy = (m_ymin + m_ymax) / 2
                Dim hw = Width * dx / 2, hh = Height * dy / 2
                PutCoords(cx - hw, cy - hh, cx + hw, cy + hh)
            Else
                PutCoords(m_xmin - dx, m_ymin - dy, m_xmax + dx, m_ymax + dy)
            End If
        End Sub
        Public ReadOnly Property Area As Double Implements IArea.Area
            Get
                Return Width * Height
            End Get
        End Property
        Public ReadOnly Property Centroid As IPoint Implements IArea.Centroid
            Get
                Return PointFrom(New Coordinate((m_xmin + m_xmax) / 2, (m_ymin + m_ymax) / 2), m_sr)
            End Get
        End Property
        Public Overrides Function ToNts() As NtsGeometry
            If Double.IsNaN(m_xmin) Then Return Factory.CreatePolygon()
            Return Factory.ToGeometry(New NtsEnvelope(m_xmin, m_xmax, m_ymin, m_ymax))
        End Function
        Public Overrides Sub SetNts(ByVal g As NtsGeometry)
            If g.IsEmpty Then
                m_xmin = Double.NaN : m_ymin = Double.NaN : m_xmax = Double.NaN : m_ymax = Double.NaN
            Else
                Dim e = g.EnvelopeInternal
                PutCoords(e.MinX, e.MinY, e.MaxX, e.MaxY)
            End If
        End Sub
    End Class

    ''' <summary>Polylines, polygons and multipoints: an NTS geometry, or the points added one by one.</summary>
    Public MustInherit Class PointCollectionBase
        Inherits GeometryBase
        Implements IPointCollection
        Protected m_geom As NtsGeometry
        Protected m_build As List(Of Coordinate)

        Protected MustOverride Function Build(ByVal pts As List(Of Coordinate)) As NtsGeometry

        Public Overrides Function ToNts() As NtsGeometry
            If m_build IsNot Nothing Then Return Build(m_build)
            If m_geom Is Nothing Then Return Build(New List(Of Coordinate))
            Return m_geom
        End Function
        Public Overrides Sub SetNts(ByVal g As NtsGeometry)
            m_geom = g
            m_build = Nothing
        End Sub
        Protected Function Coords() As Coordinate()
            If m_build IsNot Nothing Then Return m_build.ToArray()
            Return ToNts().Coordinates
        End Function
        Public ReadOnly Property PointCount As Integer Implements IPointCollection.PointCount
            Get
                Return Coords().Length
            End Get
        End Property
        Public ReadOnly Property PointAt(ByVal i As Integer) As IPoint Implements IPointCollection.Point
            Get
                Return PointFrom(Coords()(i), m_sr)
            End Get
        End Property
        Public Sub AddPoint(ByVal inPoint As IPoint, Optional ByRef before As Object = Nothing, Optional ByRef after As Object = Nothing) Implements IPointCollection.AddPoint
            If m_build Is Nothing Then m_build = New List(Of Coordinate)(If(m_geom Is Nothing, New Coordinate() {}, m_geom.Coordinates))
            ' The before and after arguments are ignored, so the point always goes at the end.
            ' ArcObjects inserts it ahead of or behind the vertex at the index passed in either
            ' one.
            m_build.Add(New Coordinate(inPoint.X, inPoint.Y))
            If m_sr Is Nothing Then m_sr = inPoint.SpatialReference
        End Sub
        Protected Sub SetEnd(ByVal first As Boolean, ByVal p As IPoint)
            If m_build Is Nothing Then m_build = New List(Of Coordinate)(If(m_geom Is Nothing, New Coordinate() {}, m_geom.Coordinates))
            Dim c As New Coordinate(p.X, p.Y)
            If m_build.Count = 0 Then
                m_build.Add(c)
            ElseIf first Then
                m_build(0) = c
            ElseIf m_build.Count = 1 Then
                m_build.Add(c)
            Else
                m_build(m_build.Count - 1) = c
            End If
        End Sub
    End Class

    Public MustInherit Class CurveBase
        Inherits PointCollectionBase
        Implements ICurve
        Public ReadOnly Property Length As Double Implements ICurve.Length
            Get
                Return ToNts().Length
            End Get
        End Property
        Public Property FromPoint As IPoint Implements ICurve.FromPoint
            Get
                Return PointFrom(Coords()(0), m_sr)
            End Get
            Set(value As IPoint)
                SetEnd(True, value)
            End Set
        End Property
        Public Property ToPoint As IPoint Implements ICurve.ToPoint
            Get
                Dim c = Coords()
                Return PointFrom(c(c.Length - 1), m_sr)
            End Get
            Set(value As IPoint)
                SetEnd(False, value)
            End Set
        End Property
        Public Sub QueryPointAndDistance(ByVal extension As esriSegmentExtension, ByVal inPoint As IPoint, ByVal asRatio As Boolean, ByVal outPoint As IPoint, ByRef distanceAlongCurve As Double, ByRef distanceFromCurve As Double, ByRef bRightSide As Boolean) Implements ICurve.QueryPointAndDistance
            Dim g = ToNts()
            Dim lin = If(TypeOf g Is NtsPolygon, CType(g, NtsPolygon).ExteriorRing, g)
            Dim ll As New NetTopologySuite.LinearReferencing.LengthIndexedLine(lin)
            Dim c As New Coordinate(inPoint.X, inPoint.Y)
            ' The extension argument is ignored: LengthIndexedLine.Project clamps to the ends of
            ' the line. Unlike ArcObjects with esriExtendTangents, no point beyond either end is
            ' found, and distanceAlongCurve stays between zero and the length.
            Dim idx = ll.Project(c)
            Dim onLine = ll.ExtractPoint(idx)
            If outPoint IsNot Nothing Then outPoint.PutCoords(onLine.X, onLine.Y)
            distanceAlongCurve = If(asRatio AndAlso lin.Length > 0, idx / lin.Length, idx)
            distanceFromCurve = onLine.Distance(c)
            Dim pts = lin.Coordinates
            Dim before = ll.ExtractPoint(Math.Max(0, idx - 0.000001)), after = ll.ExtractPoint(Math.Min(lin.Length, idx + 0.000001))
            bRightSide = (after.X - before.X) * (c.Y - before.Y) - (after.Y - before.Y) * (c.X - before.X) < 0
        End Sub
    End Class

    Public Class Line
        Inherits CurveBase
        Implements ILine
        Public Overrides ReadOnly Property GeometryType As esriGeometryType
            Get
                Return esriGeometryType.esriGeometryLine
            End Get
        End Property
        Protected Overrides Function Build(ByVal pts As List(Of Coordinate)) As NtsGeometry
            If pts.Count < 2 Then Return Factory.CreateLineString()
            Return Factory.CreateLineString(pts.ToArray())
        End Function
        Public Sub PutCoords(ByVal from As IPoint, ByVal [to] As IPoint) Implements ILine.PutCoords
            m_build = New List(Of Coordinate) From {New Coordinate(from.X, from.Y), New Coordinate([to].X, [to].Y)}
            If m_sr Is Nothing Then m_sr = from.SpatialReference
        End Sub
        ''' <summary>In radians, counter-clockwise from the x axis.</summary>
        Public ReadOnly Property Angle As Double Implements ILine.Angle
            Get
                Dim c = Coords()
                Return Math.Atan2(c(1).Y - c(0).Y, c(1).X - c(0).X)
            End Get
        End Property
    End Class

    Public Class Polyline
        Inherits CurveBase
        Implements IPolyline
        Public Overrides ReadOnly Property GeometryType As esriGeometryType
            Get
                Return esriGeometryType.esriGeometryPolyline
            End Get
        End Property
        Protected Overrides Function Build(ByVal pts As List(Of Coordinate)) As NtsGeometry
            If pts.Count < 2 Then Return Factory.CreateLineString()
            Return Factory.CreateLineString(pts.ToArray())
        End Function
    End Class

    Public Class Polygon
        Inherits CurveBase
        Implements IPolygon, IArea
        Public Overrides ReadOnly Property GeometryType As esriGeometryType
            Get
                Return esriGeometryType.esriGeometryPolygon
            End Get
        End Property
        Protected Overrides Function Build(ByVal pts As List(Of Coordinate)) As NtsGeometry
            Dim ring As New List(Of Coordinate)(pts)
            If ring.Count > 0 AndAlso Not ring(0).Equals2D(ring(ring.Count - 1)) Then ring.Add(ring(0).Copy())
            If ring.Count < 4 Then Return Factory.CreatePolygon()
            Return Factory.CreatePolygon(ring.ToArray())
        End Function
        Public Overrides Sub SetNts(ByVal g As NtsGeometry)
            Dim polys As New List(Of NtsPolygon)
            For i = 0 To g.NumGeometries - 1
                If TypeOf g.GetGeometryN(i) Is NtsPolygon AndAlso Not g.GetGeometryN(i).IsEmpty Then polys.Add(CType(g.GetGeometryN(i), NtsPolygon))
            Next
            MyBase.SetNts(If(polys.Count = 1, CType(polys(0), NtsGeometry), Factory.CreateMultiPolygon(polys.ToArray())))
        End Sub
        Public ReadOnly Property Area As Double Implements IArea.Area
            Get
                Return ToNts().Area
            End Get
        End Property
        Public ReadOnly Property Centroid As IPoint Implements IArea.Centroid
            Get
                Return PointFrom(ToNts().Centroid.Coordinate, m_sr)
            End Get
        End Property
    End Class

    Public Class Multipoint
        Inherits PointCollectionBase
        Public Overrides ReadOnly Property GeometryType As esriGeometryType
            Get
                Return esriGeometryType.esriGeometryMultipoint
            End Get
        End Property
        Protected Overrides Function Build(ByVal pts As List(Of Coordinate)) As NtsGeometry
            Return Factory.CreateMultiPointFromCoords(pts.ToArray())
        End Function
    End Class

    ''' <summary>A list of geometries, as Cut2 gives them back.</summary>
    Public Class GeometryBag
        Implements IGeometryCollection
        Private ReadOnly m_items As New List(Of IGeometry)
        Public Sub Add(ByVal g As IGeometry)
            m_items.Add(g)
        End Sub
        Public ReadOnly Property Geometry(ByVal Index As Integer) As IGeometry Implements IGeometryCollection.Geometry
            Get
                Return m_items(Index)
            End Get
        End Property
    End Class
End Namespace
