' Defines a class that implements IMaskLayer through four properties, Transparency, Symbol, Shape
' and SymbolScale. The ProgId attribute makes it creatable from COM clients under the name shown.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Geometry

''' <summary>
''' ProgIdAttribute sets the COM programmatic identifier used when the class is registered for COM.
''' </summary>
<ProgIdAttribute("GarleRenFrame.IMaskLayer")> _
Public Class MaskLayer
    Implements IMaskLayer

    Public Property Transparency() As Short Implements IMaskLayer.Transparency
        Get

        End Get
        Set(ByVal Value As Short)
        End Set
    End Property
    Public Property Symbol() As ISymbol Implements IMaskLayer.Symbol
        Get

        End Get
        Set(ByVal Value As ISymbol)
        End Set
    End Property
    Public Property Shape() As IPolygon Implements IMaskLayer.Shape
        Get

        End Get
        Set(ByVal Value As IPolygon)
        End Set
    End Property
    Public Property SymbolScale() As Short Implements IMaskLayer.SymbolScale
        Get

        End Get
        Set(ByVal Value As Short)
        End Set
    End Property

End Class
