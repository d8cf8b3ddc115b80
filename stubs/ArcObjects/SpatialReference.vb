' Stand-in for the host's spatial references (ArcObjects Geometry library): coordinate systems
' are read from WKT or .prj files by ProjNET. Of the numeric codes, ProjNET builds 4326, 3857 and
' the WGS 84 UTM zones (32601-32660, 32701-32760); any other code gives a reference that only
' carries the number, and geometry is not projected into it.
Namespace ESRI.ArcGIS.Geometry
    Public Interface ISpatialReference
        ReadOnly Property Name As String
        ReadOnly Property FactoryCode As Integer
    End Interface

    Public Class SpatialReference
        Implements ISpatialReference, ESRI.ArcGIS.esriSystem.IClone
        Private ReadOnly m_name As String
        Private ReadOnly m_code As Integer
        ''' <summary>The ProjNET coordinate system, or Nothing when only a code is known.</summary>
        Public ReadOnly CoordinateSystem As ProjNet.CoordinateSystems.CoordinateSystem

        Public Sub New(ByVal name As String, ByVal code As Integer, ByVal cs As ProjNet.CoordinateSystems.CoordinateSystem)
            m_name = name
            m_code = code
            CoordinateSystem = cs
        End Sub

        ''' <summary>Reads a coordinate system from well-known text.</summary>
        Public Shared Function FromWkt(ByVal wkt As String) As SpatialReference
            Dim cs = CType(New ProjNet.CoordinateSystems.CoordinateSystemFactory().CreateFromWkt(wkt), ProjNet.CoordinateSystems.CoordinateSystem)
            Return New SpatialReference(cs.Name, CInt(cs.AuthorityCode), cs)
        End Function

        Public ReadOnly Property Name As String Implements ISpatialReference.Name
            Get
                Return m_name
            End Get
        End Property
        Public ReadOnly Property FactoryCode As Integer Implements ISpatialReference.FactoryCode
            Get
                Return m_code
            End Get
        End Property
        Friend Function IsSame(ByVal other As SpatialReference) As Boolean
            Return other Is Me OrElse (CoordinateSystem IsNot Nothing AndAlso other.CoordinateSystem IsNot Nothing AndAlso CoordinateSystem.EqualParams(other.CoordinateSystem))
        End Function
        Public Function Clone() As ESRI.ArcGIS.esriSystem.IClone Implements ESRI.ArcGIS.esriSystem.IClone.Clone
            ' Clone hands back this same instance in this stub, unlike ArcObjects, whose
            ' IClone.Clone returns a new, separate object.
            Return Me
        End Function
    End Class

    Public Interface ISpatialReferenceFactory3
        Function CreateESRISpatialReferenceFromPRJFile(ByVal prjFile As String) As ISpatialReference
        Function CreateSpatialReference(ByVal factoryCode As Integer) As ISpatialReference
        Sub CreateESRISpatialReference(ByVal prj As String, ByRef spatialReference As ISpatialReference, ByRef cBytesRead As Integer)
    End Interface

    Public Class SpatialReferenceEnvironment
        Implements ISpatialReferenceFactory3
        Public Function CreateESRISpatialReferenceFromPRJFile(ByVal prjFile As String) As ISpatialReference Implements ISpatialReferenceFactory3.CreateESRISpatialReferenceFromPRJFile
            Return SpatialReference.FromWkt(IO.File.ReadAllText(prjFile))
        End Function
        Public Function CreateSpatialReference(ByVal factoryCode As Integer) As ISpatialReference Implements ISpatialReferenceFactory3.CreateSpatialReference
            Dim cs As ProjNet.CoordinateSystems.CoordinateSystem = Nothing
            Select Case factoryCode
                Case 4326 : cs = ProjNet.CoordinateSystems.GeographicCoordinateSystem.WGS84
                Case 3857 : cs = ProjNet.CoordinateSystems.ProjectedCoordinateSystem.WebMercator
                Case 32601 To 32660 : cs = ProjNet.CoordinateSystems.ProjectedCoordinateSystem.WGS84_UTM(factoryCode - 32600, True)
                Case 32701 To 32760 : cs = ProjNet.CoordinateSystems.ProjectedCoordinateSystem.WGS84_UTM(factoryCode - 32700, False)
            End Select
            Return New SpatialReference(If(cs Is Nothing, CStr(factoryCode), cs.Name), factoryCode, cs)
        End Function
        Public Sub CreateESRISpatialReference(ByVal prj As String, ByRef spatialReference As ISpatialReference, ByRef cBytesRead As Integer) Implements ISpatialReferenceFactory3.CreateESRISpatialReference
            spatialReference = Geometry.SpatialReference.FromWkt(prj)
            cBytesRead = prj.Length
        End Sub
    End Class

    Public Class SpatialReferenceEnvironmentClass
        Inherits SpatialReferenceEnvironment
    End Class
End Namespace
