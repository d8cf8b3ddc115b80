' Stand-in for the host's Geodatabase library (ArcObjects, not to be had here): feature classes
' read from shapefiles (NetTopologySuite.IO.Esri.Shapefile) or filled by a caller, where clauses
' evaluated by System.Data's DataTable.Select, spatial filters by NetTopologySuite.
Imports System.Collections.Generic
Imports ESRI.ArcGIS.Geometry

Namespace ESRI.ArcGIS.Geodatabase
    Public Enum esriFieldType
        esriFieldTypeSmallInteger = 0
        esriFieldTypeInteger = 1
        esriFieldTypeSingle = 2
        esriFieldTypeDouble = 3
        esriFieldTypeString = 4
        esriFieldTypeDate = 5
        esriFieldTypeOID = 6
        esriFieldTypeGeometry = 7
    End Enum

    Public Enum esriSpatialRelEnum
        esriSpatialRelIntersects = 1
    End Enum

    Public Interface IField
        ReadOnly Property Name As String
        ReadOnly Property Type As esriFieldType
    End Interface

    Public Interface IFields
        ReadOnly Property FieldCount As Integer
        ReadOnly Property Field(ByVal Index As Integer) As IField
        Function FindField(ByVal Name As String) As Integer
    End Interface

    Public Class Field
        Implements IField
        Private ReadOnly m_name As String, m_type As esriFieldType
        Public Sub New(ByVal name As String, ByVal type As esriFieldType)
            m_name = name
            m_type = type
        End Sub
        Public ReadOnly Property Name As String Implements IField.Name
            Get
                Return m_name
            End Get
        End Property
        Public ReadOnly Property Type As esriFieldType Implements IField.Type
            Get
                Return m_type
            End Get
        End Property
    End Class

    Public Class Fields
        Implements IFields
        Friend ReadOnly List As New List(Of IField)
        Public ReadOnly Property FieldCount As Integer Implements IFields.FieldCount
            Get
                Return List.Count
            End Get
        End Property
        Public ReadOnly Property Field(ByVal Index As Integer) As IField Implements IFields.Field
            Get
                Return List(Index)
            End Get
        End Property
        Public Function FindField(ByVal Name As String) As Integer Implements IFields.FindField
            Return List.FindIndex(Function(f) String.Equals(f.Name, Name, StringComparison.OrdinalIgnoreCase))
        End Function
    End Class

    Public Interface ITable
        ReadOnly Property Fields As IFields
        Function FindField(ByVal Name As String) As Integer
    End Interface

    Public Interface IRelQueryTable
    End Interface

    Public Interface IRow
        Property Value(ByVal Index As Integer) As Object
        ReadOnly Property Fields As IFields
        ReadOnly Property OID As Integer
        ReadOnly Property Table As ITable
    End Interface

    Public Interface IFeature
        Inherits IRow
        Property Shape As IGeometry
        ReadOnly Property ShapeCopy As IGeometry
        ReadOnly Property Extent As IEnvelope
    End Interface

    Public Class Feature
        Implements IFeature
        Friend m_class As FeatureClass
        Friend m_oid As Integer
        Friend m_shape As IGeometry
        Friend m_values As Object()

        Public Property Value(ByVal Index As Integer) As Object Implements IRow.Value
            Get
                Dim f = m_class.Fields.Field(Index)
                If f.Type = esriFieldType.esriFieldTypeOID Then Return m_oid
                If f.Type = esriFieldType.esriFieldTypeGeometry Then Return m_shape
                Return m_values(Index)
            End Get
            Set(value As Object)
                If m_class.Fields.Field(Index).Type = esriFieldType.esriFieldTypeGeometry Then m_shape = value Else m_values(Index) = If(value Is Nothing, DBNull.Value, value)
            End Set
        End Property
        Public ReadOnly Property Fields As IFields Implements IRow.Fields
            Get
                Return m_class.Fields
            End Get
        End Property
        Public ReadOnly Property OID As Integer Implements IRow.OID
            Get
                Return m_oid
            End Get
        End Property
        Public ReadOnly Property Table As ITable Implements IRow.Table
            Get
                Return m_class
            End Get
        End Property
        Public Property Shape As IGeometry Implements IFeature.Shape
            Get
                Return m_shape
            End Get
            Set(value As IGeometry)
                m_shape = value
            End Set
        End Property
        Public ReadOnly Property ShapeCopy As IGeometry Implements IFeature.ShapeCopy
            Get
                Return CType(CType(m_shape, ESRI.ArcGIS.esriSystem.IClone).Clone(), IGeometry)
            End Get
        End Property
        Public ReadOnly Property Extent As IEnvelope Implements IFeature.Extent
            Get
                Return m_shape.Envelope
            End Get
        End Property
        ''' <summary>Copies this row's values and a copy of its shape into another feature object.</summary>
        Friend Sub CopyTo(ByVal target As Feature)
            target.m_class = m_class
            target.m_oid = m_oid
            target.m_shape = If(m_shape Is Nothing, Nothing, CType(CType(m_shape, ESRI.ArcGIS.esriSystem.IClone).Clone(), IGeometry))
            target.m_values = CType(m_values.Clone(), Object())
        End Sub
    End Class

    Public Interface IQueryFilter
        Property WhereClause As String
    End Interface

    Public Interface ISpatialFilter
        Inherits IQueryFilter
        Property Geometry As IGeometry
        Property GeometryField As String
        Property SpatialRel As esriSpatialRelEnum
    End Interface

    Public Class QueryFilter
        Implements IQueryFilter
        Public Property WhereClause As String = "" Implements IQueryFilter.WhereClause
    End Class

    Public Class SpatialFilter
        Inherits QueryFilter
        Implements ISpatialFilter
        Public Property Geometry As IGeometry Implements ISpatialFilter.Geometry
        Public Property GeometryField As String = "Shape" Implements ISpatialFilter.GeometryField
        Public Property SpatialRel As esriSpatialRelEnum = esriSpatialRelEnum.esriSpatialRelIntersects Implements ISpatialFilter.SpatialRel
    End Class

    Public Interface IFeatureCursor
        Function NextFeature() As IFeature
        ReadOnly Property Fields As IFields
        Function FindField(ByVal Name As String) As Integer
    End Interface

    Public Class FeatureCursor
        Implements IFeatureCursor
        Private ReadOnly m_class As FeatureClass, m_rows As List(Of Feature), m_recycling As Boolean
        Private m_pos As Integer
        Private m_recycled As Feature
        Friend Sub New(ByVal fc As FeatureClass, ByVal rows As List(Of Feature), ByVal recycling As Boolean)
            m_class = fc
            m_rows = rows
            m_recycling = recycling
        End Sub
        ''' <summary>A recycling cursor hands back the same object each time, refilled.</summary>
        Public Function NextFeature() As IFeature Implements IFeatureCursor.NextFeature
            If m_pos >= m_rows.Count Then Return Nothing
            Dim target As Feature
            If m_recycling Then
                If m_recycled Is Nothing Then m_recycled = New Feature()
                target = m_recycled
            Else
                target = New Feature()
            End If
            m_rows(m_pos).CopyTo(target)
            m_pos += 1
            Return target
        End Function
        Public ReadOnly Property Fields As IFields Implements IFeatureCursor.Fields
            Get
                Return m_class.Fields
            End Get
        End Property
        Public Function FindField(ByVal Name As String) As Integer Implements IFeatureCursor.FindField
            Return m_class.Fields.FindField(Name)
        End Function
    End Class

    Public Interface IFeatureClass
        ReadOnly Property AliasName As String
        ReadOnly Property ShapeType As esriGeometryType
        ReadOnly Property ShapeFieldName As String
        ReadOnly Property Fields As IFields
        Function FindField(ByVal Name As String) As Integer
        Function FeatureCount(ByVal QueryFilter As IQueryFilter) As Integer
        Function Search(ByVal filter As IQueryFilter, ByVal Recycling As Boolean) As IFeatureCursor
        Function GetFeature(ByVal ID As Integer) As IFeature
    End Interface

    ''' <summary>Features held in memory, from a shapefile or added by a caller.</summary>
    Public Class FeatureClass
        Implements IFeatureClass, ITable
        Private ReadOnly m_name As String
        Private ReadOnly m_shapeType As esriGeometryType
        Private ReadOnly m_fields As New Fields()
        Private ReadOnly m_rows As New List(Of Feature)
        Public SpatialReference As ISpatialReference

        Public Sub New(ByVal name As String, ByVal shapeType As esriGeometryType)
            m_name = name
            m_shapeType = shapeType
            m_fields.List.Add(New Field("FID", esriFieldType.esriFieldTypeOID))
            m_fields.List.Add(New Field("Shape", esriFieldType.esriFieldTypeGeometry))
        End Sub

        Public Sub AddField(ByVal name As String, ByVal type As esriFieldType)
            m_fields.List.Add(New Field(name, type))
            For Each r In m_rows
                ReDim Preserve r.m_values(m_fields.List.Count - 1)
                r.m_values(m_fields.List.Count - 1) = DBNull.Value
            Next
        End Sub

        ''' <summary>Adds a row; values follow the attribute fields in order, Nothing for null.</summary>
        Public Function AddFeature(ByVal shape As IGeometry, ByVal ParamArray values As Object()) As Feature
            Dim f As New Feature With {.m_class = Me, .m_oid = m_rows.Count, .m_shape = shape}
            ReDim f.m_values(m_fields.List.Count - 1)
            For i = 0 To f.m_values.Length - 1
                f.m_values(i) = DBNull.Value
            Next
            For i = 0 To values.Length - 1
                f.m_values(i + 2) = If(values(i) Is Nothing, DBNull.Value, values(i))
            Next
            If shape IsNot Nothing AndAlso shape.SpatialReference Is Nothing Then shape.SpatialReference = SpatialReference
            m_rows.Add(f)
            Return f
        End Function

        ''' <summary>Reads a shapefile: FID, Shape, then the dBASE fields; the .prj gives the reference.</summary>
        Public Shared Function FromShapefile(ByVal path As String) As FeatureClass
            Using reader = NetTopologySuite.IO.Esri.Shapefile.OpenRead(path)
                Dim st As esriGeometryType
                Dim t = reader.ShapeType
                If NetTopologySuite.IO.Esri.ShapeTypeExtensions.IsPolygon(t) Then
                    st = esriGeometryType.esriGeometryPolygon
                ElseIf NetTopologySuite.IO.Esri.ShapeTypeExtensions.IsPolyLine(t) Then
                    st = esriGeometryType.esriGeometryPolyline
                ElseIf NetTopologySuite.IO.Esri.ShapeTypeExtensions.IsMultiPoint(t) Then
                    st = esriGeometryType.esriGeometryMultipoint
                Else
                    st = esriGeometryType.esriGeometryPoint
                End If
                Dim fc As New FeatureClass(IO.Path.GetFileNameWithoutExtension(path), st)
                If Not String.IsNullOrEmpty(reader.Projection) Then
                    Try
                        fc.SpatialReference = Geometry.SpatialReference.FromWkt(reader.Projection)
                    Catch
                    End Try
                End If
                For Each df In reader.Fields
                    fc.AddField(df.Name, FieldTypeOf(df))
                Next
                Dim deleted As Boolean
                While reader.Read(deleted)
                    If deleted Then Continue While
                    Dim vals(reader.Fields.Count - 1) As Object
                    For i = 0 To reader.Fields.Count - 1
                        vals(i) = If(reader.Fields(i).IsNull, Nothing, reader.Fields(i).Value)
                        If vals(i) IsNot Nothing AndAlso fc.m_fields.List(i + 2).Type = esriFieldType.esriFieldTypeInteger Then vals(i) = CInt(vals(i))
                    Next
                    Dim g As GeometryBase = GeometryBase.Wrap(reader.Geometry, If(st = esriGeometryType.esriGeometryPolygon, 2, If(st = esriGeometryType.esriGeometryPolyline, 1, 0)), fc.SpatialReference)
                    If st = esriGeometryType.esriGeometryPoint AndAlso Not reader.Geometry.IsEmpty Then
                        Dim p As New Point()
                        p.PutCoords(reader.Geometry.Coordinate.X, reader.Geometry.Coordinate.Y)
                        p.SpatialReference = fc.SpatialReference
                        g = p
                    End If
                    fc.AddFeature(g, vals)
                End While
                Return fc
            End Using
        End Function

        Private Shared Function FieldTypeOf(ByVal df As NetTopologySuite.IO.Esri.Dbf.Fields.DbfField) As esriFieldType
            Select Case df.FieldType
                Case NetTopologySuite.IO.Esri.Dbf.DbfType.Character : Return esriFieldType.esriFieldTypeString
                Case NetTopologySuite.IO.Esri.Dbf.DbfType.Date : Return esriFieldType.esriFieldTypeDate
                Case NetTopologySuite.IO.Esri.Dbf.DbfType.Numeric
                    If df.NumericScale > 0 Then Return esriFieldType.esriFieldTypeDouble
                    If df.Length <= 4 Then Return esriFieldType.esriFieldTypeSmallInteger
                    If df.Length <= 9 Then Return esriFieldType.esriFieldTypeInteger
                    Return esriFieldType.esriFieldTypeDouble
                Case NetTopologySuite.IO.Esri.Dbf.DbfType.Float : Return esriFieldType.esriFieldTypeDouble
                Case Else : Return esriFieldType.esriFieldTypeString
            End Select
        End Function

        Public ReadOnly Property AliasName As String Implements IFeatureClass.AliasName
            Get
                Return m_name
            End Get
        End Property
        Public ReadOnly Property ShapeType As esriGeometryType Implements IFeatureClass.ShapeType
            Get
                Return m_shapeType
            End Get
        End Property
        Public ReadOnly Property ShapeFieldName As String Implements IFeatureClass.ShapeFieldName
            Get
                Return "Shape"
            End Get
        End Property
        Public ReadOnly Property Fields As IFields Implements IFeatureClass.Fields, ITable.Fields
            Get
                Return m_fields
            End Get
        End Property
        Public Function FindField(ByVal Name As String) As Integer Implements IFeatureClass.FindField, ITable.FindField
            Return m_fields.FindField(Name)
        End Function

        ''' <summary>The rows a filter keeps: its where clause through DataTable.Select, then its
        ''' geometry relation.</summary>
        Friend Function Rows(ByVal filter As IQueryFilter, Optional ByVal extraWhere As String = "") As List(Of Feature)
            Dim where As String = If(filter Is Nothing, "", filter.WhereClause)
            If Not String.IsNullOrEmpty(extraWhere) Then where = If(String.IsNullOrEmpty(where), extraWhere, "(" & extraWhere & ") AND (" & where & ")")
            Dim result As List(Of Feature)
            If String.IsNullOrWhiteSpace(where) Then
                result = New List(Of Feature)(m_rows)
            Else
                ' This stub evaluates the where clause with DataTable expression syntax rather
                ' than the data source's SQL dialect. A clause that works against the real
                ' geodatabase can therefore fail here, or give a different result.
                Dim dt As New System.Data.DataTable()
                For Each f In m_fields.List
                    If f.Type <> esriFieldType.esriFieldTypeGeometry Then dt.Columns.Add(f.Name, ColumnType(f.Type))
                Next
                For Each r In m_rows
                    Dim dr = dt.NewRow()
                    For i = 0 To m_fields.List.Count - 1
                        If m_fields.List(i).Type <> esriFieldType.esriFieldTypeGeometry Then dr(m_fields.List(i).Name) = r.Value(i)
                    Next
                    dt.Rows.Add(dr)
                Next
                Dim keep As New HashSet(Of Integer)
                For Each dr In dt.Select(where)
                    keep.Add(CInt(dr("FID")))
                Next
                result = m_rows.FindAll(Function(r) keep.Contains(r.m_oid))
            End If
            Dim sf = TryCast(filter, ISpatialFilter)
            ' In this stub, SpatialRel and GeometryField are ignored, and intersection is always
            ' the test. The library's spatial filter applies whichever relation is set.
            If sf IsNot Nothing AndAlso sf.Geometry IsNot Nothing Then
                Dim g = CType(sf.Geometry, GeometryBase).ToNts()
                result = result.FindAll(Function(r) CType(r.m_shape, GeometryBase).ToNts().Intersects(g))
            End If
            Return result
        End Function

        Private Shared Function ColumnType(ByVal t As esriFieldType) As Type
            Select Case t
                Case esriFieldType.esriFieldTypeOID, esriFieldType.esriFieldTypeInteger : Return GetType(Integer)
                Case esriFieldType.esriFieldTypeSmallInteger : Return GetType(Short)
                Case esriFieldType.esriFieldTypeSingle : Return GetType(Single)
                Case esriFieldType.esriFieldTypeDouble : Return GetType(Double)
                Case esriFieldType.esriFieldTypeDate : Return GetType(Date)
                Case Else : Return GetType(String)
            End Select
        End Function

        Public Function FeatureCount(ByVal QueryFilter As IQueryFilter) As Integer Implements IFeatureClass.FeatureCount
            Return Rows(QueryFilter).Count
        End Function
        Public Function Search(ByVal filter As IQueryFilter, ByVal Recycling As Boolean) As IFeatureCursor Implements IFeatureClass.Search
            Return New FeatureCursor(Me, Rows(filter), Recycling)
        End Function
        Friend Function SearchWithin(ByVal filter As IQueryFilter, ByVal Recycling As Boolean, ByVal definition As String) As IFeatureCursor
            Return New FeatureCursor(Me, Rows(filter, definition), Recycling)
        End Function
        Public Function GetFeature(ByVal ID As Integer) As IFeature Implements IFeatureClass.GetFeature
            Dim r = m_rows.Find(Function(x) x.m_oid = ID)
            If r Is Nothing Then Throw New System.Runtime.InteropServices.COMException("A feature with OID " & ID & " does not exist.")
            Dim f As New Feature()
            r.CopyTo(f)
            Return f
        End Function
    End Class

    Public Interface IStatisticsResults
        ReadOnly Property Maximum As Double
    End Interface

    Public Class StatisticsResults
        Implements IStatisticsResults
        Friend m_values As New List(Of Double)
        Public ReadOnly Property Maximum As Double Implements IStatisticsResults.Maximum
            Get
                Return If(m_values.Count = 0, 0, m_values.Max())
            End Get
        End Property
    End Class

    Public Interface IDataStatistics
        Property Field As String
        WriteOnly Property Cursor As Object
        Property SampleRate As Integer
        ReadOnly Property Statistics As IStatisticsResults
    End Interface

    ''' <summary>Statistics of one numeric field over the rows a cursor gives.</summary>
    Public Class DataStatistics
        Implements IDataStatistics
        Private m_cursor As IFeatureCursor
        Public Property Field As String Implements IDataStatistics.Field
        ''' <summary>
        ''' This stub ignores SampleRate and always reads every row the cursor gives.
        ''' </summary>
        Public Property SampleRate As Integer = -1 Implements IDataStatistics.SampleRate
        Public WriteOnly Property Cursor As Object Implements IDataStatistics.Cursor
            Set(value As Object)
                m_cursor = value
            End Set
        End Property
        Public ReadOnly Property Statistics As IStatisticsResults Implements IDataStatistics.Statistics
            Get
                Dim r As New StatisticsResults()
                Dim i = m_cursor.FindField(Field)
                Dim f = m_cursor.NextFeature()
                Do Until f Is Nothing
                    Dim v = f.Value(i)
                    If Not IsDBNull(v) AndAlso IsNumeric(v) Then r.m_values.Add(CDbl(v))
                    f = m_cursor.NextFeature()
                Loop
                Return r
            End Get
        End Property
    End Class
End Namespace
