' Stand-in for the host's Display library (ArcObjects, not to be had here): colours and symbols
' keep their properties and clone; drawing is a renderer, so SetupDC/Draw/ResetDC only take the
' call. RecordingDisplay records what a layer draws on it.
Imports System.Collections.Generic
Imports ESRI.ArcGIS.Geometry

Namespace ESRI.ArcGIS.Display
    ''' <summary>
    ''' Imitates the display library's colours, symbols, filters and transformations as plain
    ''' property holders, and a symbol's drawing calls do nothing. Symbols clone themselves field by
    ''' field. RecordingDisplay keeps the last symbol set and the current filter, and adds one
    ''' Record entry for each DrawPolygon call; Map.Refresh clears that record before each redraw.
    ''' </summary>
    Public Enum esriTextHorizontalAlignment
        esriTHALeft = 0
        esriTHACenter = 1
        esriTHARight = 2
        esriTHAFull = 3
    End Enum

    Public Enum esriTextVerticalAlignment
        esriTVATop = 0
        esriTVACenter = 1
        esriTVABaseline = 2
        esriTVABottom = 3
    End Enum

    Public Enum esriDynamicDrawPhase
        esriDDPImmediate = 0
        esriDDPCompiled = 1
    End Enum

    Public Interface IColor
        Property RGB As Integer
    End Interface

    Public Interface IGrayColor
        Inherits IColor
        Property Level As Integer
    End Interface

    ''' <summary>RGB is packed as VB's RGB function packs it: red + green * 256 + blue * 65536.</summary>
    Public Class RgbColor
        Implements IColor, ESRI.ArcGIS.esriSystem.IClone
        Public Property RGB As Integer Implements IColor.RGB
        Public Function Clone() As ESRI.ArcGIS.esriSystem.IClone Implements ESRI.ArcGIS.esriSystem.IClone.Clone
            Return CType(MemberwiseClone(), RgbColor)
        End Function
    End Class

    Public Class GrayColor
        Implements IGrayColor, ESRI.ArcGIS.esriSystem.IClone
        Public Property Level As Integer Implements IGrayColor.Level
        Public Property RGB As Integer Implements IColor.RGB
            Get
                Return Level + Level * 256 + Level * 65536
            End Get
            Set(value As Integer)
                Level = value And &HFF
            End Set
        End Property
        Public Function Clone() As ESRI.ArcGIS.esriSystem.IClone Implements ESRI.ArcGIS.esriSystem.IClone.Clone
            Return CType(MemberwiseClone(), GrayColor)
        End Function
    End Class

    Public Interface ISymbol
        Sub SetupDC(ByVal hDC As Integer, ByVal Transformation As ITransformation)
        Sub Draw(ByVal Geometry As IGeometry)
        Sub ResetDC()
    End Interface

    Public Interface ITextSymbol
        Property Font As stdole.IFontDisp
        Property Size As Double
        Property Color As IColor
        Property Text As String
        Property Angle As Double
        Property HorizontalAlignment As esriTextHorizontalAlignment
        Property VerticalAlignment As esriTextVerticalAlignment
    End Interface

    Public Interface ISimpleTextSymbol
        Inherits ITextSymbol
    End Interface

    Public Interface IFillSymbol
        Property Color As IColor
        Property Outline As ILineSymbol
    End Interface

    Public Interface ISimpleFillSymbol
        Inherits IFillSymbol
    End Interface

    Public Interface ILineSymbol
        Property Color As IColor
        Property Width As Double
    End Interface

    Public Interface IMarkerSymbol
    End Interface

    ''' <summary>What all symbols share: cloning, and drawing that a renderer would do.</summary>
    Public MustInherit Class SymbolBase
        Implements ISymbol, ESRI.ArcGIS.esriSystem.IClone
        Public Sub SetupDC(ByVal hDC As Integer, ByVal Transformation As ITransformation) Implements ISymbol.SetupDC
        End Sub
        Public Sub Draw(ByVal Geometry As IGeometry) Implements ISymbol.Draw
        End Sub
        Public Sub ResetDC() Implements ISymbol.ResetDC
        End Sub
        Public Overridable Function Clone() As ESRI.ArcGIS.esriSystem.IClone Implements ESRI.ArcGIS.esriSystem.IClone.Clone
            Dim c = CType(MemberwiseClone(), SymbolBase)
            For Each f In Me.GetType().GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public)
                Dim v = f.GetValue(Me)
                ' Only fields holding an IClone are cloned, and the StdFont behind Font is not
                ' one, so a cloned TextSymbol shares its font with the original and setting Size
                ' on either changes both, unlike ArcObjects, where a cloned symbol is independent
                ' of its source.
                If TypeOf v Is ESRI.ArcGIS.esriSystem.IClone Then f.SetValue(c, CType(v, ESRI.ArcGIS.esriSystem.IClone).Clone())
            Next
            Return c
        End Function
    End Class

    Public Class TextSymbol
        Inherits SymbolBase
        Implements ISimpleTextSymbol
        Public Property Font As stdole.IFontDisp = New stdole.StdFont() Implements ITextSymbol.Font
        Public Property Size As Double Implements ITextSymbol.Size
            Get
                Return CDbl(Font.Size)
            End Get
            Set(value As Double)
                Font.Size = CDec(value)
            End Set
        End Property
        Public Property Color As IColor = New RgbColor() Implements ITextSymbol.Color
        Public Property Text As String = "" Implements ITextSymbol.Text
        Public Property Angle As Double Implements ITextSymbol.Angle
        Public Property HorizontalAlignment As esriTextHorizontalAlignment = esriTextHorizontalAlignment.esriTHACenter Implements ITextSymbol.HorizontalAlignment
        Public Property VerticalAlignment As esriTextVerticalAlignment = esriTextVerticalAlignment.esriTVACenter Implements ITextSymbol.VerticalAlignment
    End Class

    Public Class SimpleLineSymbol
        Inherits SymbolBase
        Implements ILineSymbol
        Public Property Color As IColor = New RgbColor() Implements ILineSymbol.Color
        Public Property Width As Double = 1 Implements ILineSymbol.Width
    End Class

    Public Class SimpleFillSymbol
        Inherits SymbolBase
        Implements ISimpleFillSymbol
        Public Property Color As IColor = New RgbColor() Implements IFillSymbol.Color
        Public Property Outline As ILineSymbol = New SimpleLineSymbol() Implements IFillSymbol.Outline
    End Class

    Public Interface IDisplayFilter
    End Interface

    Public Interface ITransparencyDisplayFilter
        Inherits IDisplayFilter
        Property Transparency As Short
    End Interface

    Public Class TransparencyDisplayFilter
        Implements ITransparencyDisplayFilter
        Public Property Transparency As Short = 255 Implements ITransparencyDisplayFilter.Transparency
    End Class

    Public Class TransparencyDisplayFilterClass
        Inherits TransparencyDisplayFilter
    End Class

    Public Interface IDisplayAdmin
        ReadOnly Property UsesFilter As Boolean
    End Interface

    Public Structure tagRECT
        Public left As Integer
        Public top As Integer
        Public right As Integer
        Public bottom As Integer
    End Structure

    Public Interface IDisplayTransformation
        Inherits ITransformation
        Property Rotation As Double
        Property DeviceFrame As tagRECT
        Property Bounds As IEnvelope
        Property VisibleBounds As IEnvelope
    End Interface

    Public Class DisplayTransformation
        Implements IDisplayTransformation
        Public Property Rotation As Double Implements IDisplayTransformation.Rotation
        Public Property DeviceFrame As tagRECT Implements IDisplayTransformation.DeviceFrame
        Public Property Bounds As IEnvelope Implements IDisplayTransformation.Bounds
        Public Property VisibleBounds As IEnvelope Implements IDisplayTransformation.VisibleBounds
    End Class

    Public Interface IDisplay
        Property Filter As IDisplayFilter
        ReadOnly Property DisplayTransformation As IDisplayTransformation
        Sub SetSymbol(ByVal sym As ISymbol)
        Sub DrawPolygon(ByVal Geometry As IGeometry)
    End Interface

    Public Interface IScreenDisplay
        Inherits IDisplay
    End Interface

    Public Interface IDynamicDisplay
    End Interface

    ''' <summary>A display that keeps a record of what is drawn on it: each polygon with the symbol
    ''' and filter in force.</summary>
    Public Class RecordingDisplay
        Implements IScreenDisplay
        Public Structure Drawn
            Public Symbol As ISymbol
            Public Filter As IDisplayFilter
            Public Geometry As IGeometry
        End Structure
        Public ReadOnly Record As New List(Of Drawn)
        Private m_symbol As ISymbol
        Private ReadOnly m_transformation As New DisplayTransformation()
        Public Property Filter As IDisplayFilter Implements IDisplay.Filter
        Public ReadOnly Property DisplayTransformation As IDisplayTransformation Implements IDisplay.DisplayTransformation
            Get
                Return m_transformation
            End Get
        End Property
        Public Sub SetSymbol(ByVal sym As ISymbol) Implements IDisplay.SetSymbol
            m_symbol = sym
        End Sub
        Public Sub DrawPolygon(ByVal Geometry As IGeometry) Implements IDisplay.DrawPolygon
            Record.Add(New Drawn With {.Symbol = m_symbol, .Filter = Filter, .Geometry = Geometry})
        End Sub
    End Class
End Namespace
