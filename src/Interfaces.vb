' Declares a mask layer's transparency, symbol, polygon shape and symbol scale, plus license
' levels numbered from viewer (0) up to pro (3).
Option Explicit On

Public Interface IMaskLayer
    Property Transparency() As Short
    Property Symbol() As ESRI.ArcGIS.Display.ISymbol
    Property Shape() As ESRI.ArcGIS.Geometry.IPolygon
    Property SymbolScale() As Short


End Interface

Public Enum FENDEVEXLicense
    FENDEVEXViewer = 0
    FENDEVEXBasic = 1
    FENDEVEXAdvanced = 2
    FENDEVEXPro = 3

End Enum
