' Stand-in for the host's esriSystem library (ArcObjects, not to be had here): property sets,
' clone and object copy, sets, UIDs, variant streams, and stdole's font and IUnknown.
Imports System.Collections.Generic

Namespace stdole
    ''' <summary>Marker for objects handed around as plain COM objects.</summary>
    Public Interface IUnknown
    End Interface

    Public Interface IFontDisp
        Property Name As String
        Property Size As Decimal
    End Interface

    Public Class StdFont
        Implements IFontDisp, ESRI.ArcGIS.esriSystem.IClone
        Public Property Name As String = "Arial" Implements IFontDisp.Name
        Public Property Size As Decimal = 8 Implements IFontDisp.Size
        Public Function Clone() As ESRI.ArcGIS.esriSystem.IClone Implements ESRI.ArcGIS.esriSystem.IClone.Clone
            Return CType(MemberwiseClone(), StdFont)
        End Function
    End Class
End Namespace

Namespace ESRI.ArcGIS.esriSystem
    Public Enum esriDrawPhase
        esriDPGeography = 1
        esriDPAnnotation = 2
        esriDPSelection = 4
    End Enum

    Public Interface IClone
        Function Clone() As IClone
    End Interface

    Public Interface IPropertySet
        ReadOnly Property Count As Integer
        Function GetProperty(ByVal Name As String) As Object
        Sub SetProperty(ByVal Name As String, ByVal Value As Object)
        Sub RemoveProperty(ByVal Name As String)
        Sub GetAllProperties(ByRef names As Object, ByRef values As Object)
    End Interface

    ''' <summary>Named values in the order they were first set; names match without regard to case.</summary>
    Public Class PropertySet
        Implements IPropertySet, IClone, stdole.IUnknown
        Private ReadOnly m_names As New List(Of String)
        Private ReadOnly m_values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Public ReadOnly Property Count As Integer Implements IPropertySet.Count
            Get
                Return m_names.Count
            End Get
        End Property

        ''' <summary>A name that was never set gives Nothing.</summary>
        Public Function GetProperty(ByVal Name As String) As Object Implements IPropertySet.GetProperty
            ' A name that was never set gives Nothing in this stub, unlike ArcObjects, where
            ' GetProperty on an unknown name raises an error.
            Dim v As Object = Nothing
            m_values.TryGetValue(Name, v)
            Return v
        End Function

        Public Sub SetProperty(ByVal Name As String, ByVal Value As Object) Implements IPropertySet.SetProperty
            If Not m_values.ContainsKey(Name) Then m_names.Add(Name)
            m_values(Name) = Value
        End Sub

        Public Sub RemoveProperty(ByVal Name As String) Implements IPropertySet.RemoveProperty
            If m_values.Remove(Name) Then m_names.RemoveAll(Function(n) String.Equals(n, Name, StringComparison.OrdinalIgnoreCase))
        End Sub

        Public Sub GetAllProperties(ByRef names As Object, ByRef values As Object) Implements IPropertySet.GetAllProperties
            Dim n(m_names.Count - 1) As Object, v(m_names.Count - 1) As Object
            For i = 0 To m_names.Count - 1
                n(i) = m_names(i)
                v(i) = m_values(m_names(i))
            Next
            names = n
            values = v
        End Sub

        ''' <summary>A deep copy: values that can be copied are copied too.</summary>
        Public Function Clone() As IClone Implements IClone.Clone
            Dim p As New PropertySet
            For Each n In m_names
                p.SetProperty(n, ObjectCopy.DeepCopy(m_values(n)))
            Next
            Return p
        End Function
    End Class

    Public Interface IObjectCopy
        Function Copy(ByVal pInObject As Object) As Object
    End Interface

    ''' <summary>Copies property sets, symbols, geometries and layers through their IClone.</summary>
    Public Class ObjectCopy
        Implements IObjectCopy
        Public Function Copy(ByVal pInObject As Object) As Object Implements IObjectCopy.Copy
            Return DeepCopy(pInObject)
        End Function

        Friend Shared Function DeepCopy(ByVal o As Object) As Object
            ' An object without IClone comes back as the same reference in this stub, whereas
            ' ArcObjects' ObjectCopy makes its copy through the object's persistence.
            If TypeOf o Is IClone Then Return CType(o, IClone).Clone()
            Return o
        End Function
    End Class

    Public Class ObjectCopyClass
        Inherits ObjectCopy
    End Class

    Public Interface ISet
        ReadOnly Property Count As Integer
        Sub Add(ByVal unk As Object)
        Sub Reset()
        Function [Next]() As Object
    End Interface

    Public Class [Set]
        Implements ISet
        Private ReadOnly m_items As New List(Of Object)
        Private m_pos As Integer
        Public ReadOnly Property Count As Integer Implements ISet.Count
            Get
                Return m_items.Count
            End Get
        End Property
        Public Sub Add(ByVal unk As Object) Implements ISet.Add
            m_items.Add(unk)
        End Sub
        Public Sub Reset() Implements ISet.Reset
            m_pos = 0
        End Sub
        Public Function [Next]() As Object Implements ISet.Next
            If m_pos >= m_items.Count Then Return Nothing
            m_pos += 1
            Return m_items(m_pos - 1)
        End Function
    End Class

    Public Interface IUID
        Property Value As Object
    End Interface

    Public Class UID
        Implements IUID
        Public Property Value As Object Implements IUID.Value
    End Class

    Public Class UIDClass
        Inherits UID
    End Class

    Public Interface IVariantStream
        Sub Write(ByVal Value As Object)
        Function Read() As Object
    End Interface

    ''' <summary>Values written in order and read back in the same order, each a copy.</summary>
    Public Class VariantStreamIO
        Implements IVariantStream
        Private ReadOnly m_values As New List(Of Object)
        Private m_pos As Integer
        Public Sub Write(ByVal Value As Object) Implements IVariantStream.Write
            m_values.Add(ObjectCopy.DeepCopy(Value))
        End Sub
        Public Function Read() As Object Implements IVariantStream.Read
            m_pos += 1
            Return ObjectCopy.DeepCopy(m_values(m_pos - 1))
        End Function
    End Class

    Public Interface ITrackCancel
    End Interface
End Namespace
