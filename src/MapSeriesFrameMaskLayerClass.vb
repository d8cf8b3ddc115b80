Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.Display
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Carto

''' <summary>
''' This class provides a dynamic layer that is used to create the bright 
''' rectangular areas around a frame when an interactive map series is 
''' created.
''' </summary>
<ProgId("MapSeriesFrame.MapSeriesFrameMaskLayerClass")> <ComClass(MapSeriesFrameMaskLayerClass.ClassId, MapSeriesFrameMaskLayerClass.InterfaceId, MapSeriesFrameMaskLayerClass.EventsId)> Public NotInheritable Class MapSeriesFrameMaskLayerClass
    Inherits ESRI.ArcGIS.ADF.BaseClasses.BaseDynamicLayer
    Implements ILayerEffects, IMaskLayer, IDisplayAdmin

#Region "GUIDs"
    ''' <summary>
    ''' These GUIDs identify the class to COM; changing one leaves existing registrations and saved
    ''' references pointing at a class that no longer exists.
    ''' </summary>
    Public Const ClassId As String = "7076E91A-3F3E-4104-8880-2C807DA45408"
    Public Const InterfaceId As String = "1725343A-A044-49AA-9752-EFCBD1248D1B"
    Public Const EventsId As String = "ED57AC2B-93FC-4433-B954-C32067ABB20D"
#End Region

#Region "Class constructor/destructor"
    Public Sub New()
        Try
            'Set flags and properties defined in the base class
            MyBase.m_sName = "Map Series Frame Mask Layer"
            MyBase.m_IsCached = False
            'Set flags and properties defined in this class
            m_bVisible = True
            ' The level is stored as 0–100, while the display filter works on 0–255. The filter's
            ' own level is set from it below, and again in the Transparency setters and in Load.
            m_iTransparency = 50
            m_iScale = 200
            Dim pGrayColor As IGrayColor = New GrayColor
            pGrayColor.Level = 150
            Dim pFillSymbol As IFillSymbol = New SimpleFillSymbol
            pFillSymbol.Color = pGrayColor
            m_pMaskSymbol = pFillSymbol
            ' If anything above throws, the Catch only traces, and later fields may stay Nothing.
            m_pDisplayFilter = New TransparencyDisplayFilterClass
            m_pDisplayFilter.Transparency = 255 - m_iTransparency * 255 / 100
        Catch ex As Exception
            Trace.WriteLine(ex.Message)
        End Try
    End Sub
#End Region

    Private m_bVisible As String
    Private m_pMaskSymbol As ISymbol
    Private m_iTransparency As Short
    Private m_pMaskShape As IPolygon
    Private m_iScale As Short

#Region "ILayer Methods"
    ''' <summary>
    ''' This method draws the polygon in its actual shape for display in the
    ''' map display.
    ''' </summary>
    ''' <param name="drawPhase">Standard drawing phase type provided by ESRI</param>
    ''' <param name="Display">Display object provided by ESRI</param>
    ''' <param name="trackCancel">Standard ESRI track cancel object</param>
    ''' <remarks></remarks>
    Public Overrides Sub Draw(ByVal drawPhase As ESRI.ArcGIS.esriSystem.esriDrawPhase, ByVal Display As ESRI.ArcGIS.Display.IDisplay, ByVal trackCancel As ESRI.ArcGIS.esriSystem.ITrackCancel)
        ' Drawing only in the geography phase means the mask is painted once per refresh instead
        ' of once for every phase.
        If drawPhase <> esriDrawPhase.esriDPGeography Then Exit Sub
        'If the map frame is visible, then draw the shape
        If m_bVisible Then
            ' The constructor's Try can leave the filter as Nothing, so it is checked before use.
            If Not m_pDisplayFilter Is Nothing Then
                'Set the transparency level in the filter interface
                If m_iTransparency > 0 Then
                    ' With transparency 0 no filter is attached, and the mask draws as a solid
                    ' symbol. This condition must stay in step with IDisplayAdmin.UsesFilter.
                    Display.Filter = m_pDisplayFilter
                End If
            End If
            'Set the mask symbol, and draw the mask shape in the display
            Display.SetSymbol(m_pMaskSymbol)
            ' The constructor sets no shape, so one must come from IMaskLayer.Shape or Load before
            ' the layer is drawn.
            Display.DrawPolygon(m_pMaskShape)
            ' The display is shared, so the filter is taken off again for what draws next.
            Display.Filter = Nothing
        End If
    End Sub

    Public Overrides Sub DrawDynamicLayer(ByVal DynamicDrawPhase As ESRI.ArcGIS.Display.esriDynamicDrawPhase, ByVal Display As ESRI.ArcGIS.Display.IDisplay, ByVal DynamicDisplay As ESRI.ArcGIS.Display.IDynamicDisplay)
        If DynamicDrawPhase <> esriDynamicDrawPhase.esriDDPCompiled Then Exit Sub
        'No implementation needed here, just an override
    End Sub

    Public Overrides Sub Save(ByVal Stream As ESRI.ArcGIS.esriSystem.IVariantStream)
        ' A version number is written first, and Load reads the fields back in this same order.
        ' Any field added here must be read there in the same position. Visibility is not saved.
        Stream.Write(1)
        Stream.Write(m_iTransparency)
        Stream.Write(m_iScale)
        Stream.Write(m_pMaskSymbol)
        Stream.Write(m_pMaskShape)
    End Sub

    Public Overrides Sub Load(ByVal Stream As ESRI.ArcGIS.esriSystem.IVariantStream)
        Dim iVersion As Short = Stream.Read
        ' A version below 1 stops reading, so the constructor defaults stay in place.
        If iVersion < 1 Then
            Exit Sub
        End If
        m_iTransparency = Stream.Read
        m_pDisplayFilter.Transparency = 255 - m_iTransparency * 255 / 100
        m_iScale = Stream.Read
        m_pMaskSymbol = Stream.Read
        m_pMaskShape = Stream.Read
    End Sub

    Public Overrides ReadOnly Property ID() As ESRI.ArcGIS.esriSystem.UID
        Get
            Dim pUID As New ESRI.ArcGIS.esriSystem.UID
            ' This must equal the ProgId attribute on the class, so the layer can be created again
            ' from a saved document.
            pUID.Value = "MapSeriesFrame.MapSeriesFrameMaskLayerClass"
            ID = pUID
        End Get
    End Property
    ''' <summary>
    ''' This property returns the envelope of the map series frame mask layer,
    ''' which is used by the display to set the display AOI.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property AreaOfInterest() As IEnvelope
        Get
            ' This fails while no mask shape has been set; Extent has the same requirement.
            AreaOfInterest = m_pMaskShape.Envelope.Envelope
        End Get
    End Property
    ''' <summary>
    ''' This property returns the envelope of the map series frame mask layer,
    ''' which is used by the display to set the extent.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property Extent() As IEnvelope
        Get
            Extent = m_pMaskShape.Envelope.Envelope
        End Get
    End Property

#End Region

#Region "ILayerEffects Methods"
    ''' <summary>
    ''' This method supports transparency effects when creating the dynamic layer.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private ReadOnly Property ILayerEffects_SupportsTransparency() As Boolean Implements ILayerEffects.SupportsTransparency
        Get
            ' The other Supports* getters never assign a result, so they return False and only
            ' transparency counts as supported.
            Return True
        End Get
    End Property
    ''' <summary>
    ''' This method does not support contrast effects.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private ReadOnly Property ILayerEffects_SupportsContrastChange() As Boolean Implements ILayerEffects.SupportsContrastChange
        Get

        End Get
    End Property
    ''' <summary>
    ''' This method does not support brightness effects.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private ReadOnly Property ILayerEffects_SupportsBrightnessChange() As Boolean Implements ILayerEffects.SupportsBrightnessChange
        Get

        End Get
    End Property
    ''' <summary>
    ''' This method does not support interactive effects.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Property ILayerEffects_SupportsInteractive() As Boolean Implements ILayerEffects.SupportsInteractive
        Get

        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property
    ''' <summary>
    ''' This method sets the transparenct of the layer.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Property ILayerEffects_Transparency() As Short Implements ILayerEffects.Transparency
        Get
            Return m_iTransparency
        End Get
        Set(ByVal value As Short)
            'Set the transparency in the class variable
            'and also the transparency level in the filter
            m_iTransparency = value
            ' This maps 0–100 onto 255–0 of the filter. For example, 50 gives 255 - 50*255/100 =
            ' 127.5, which rounds to 128 when stored as a Short. 0 gives 255 (opaque) and 100
            ' gives 0.
            m_pDisplayFilter.Transparency = 255 - m_iTransparency * 255 / 100
        End Set
    End Property
    ''' <summary>
    ''' This method does not change the contrast in the map series frame 
    ''' mask layer.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Property ILayerEffects_Contrast() As Short Implements ILayerEffects.Contrast
        Get

        End Get
        Set(ByVal value As Short)

        End Set
    End Property
    ''' <summary>
    ''' This method does not change the brightness in the map series frame 
    ''' mask layer.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Property ILayerEffects_Brightness() As Short Implements ILayerEffects.Brightness
        Get

        End Get
        Set(ByVal value As Short)

        End Set
    End Property
#End Region

#Region "IDisplayAdmin"
    Private m_pDisplayFilter As ITransparencyDisplayFilter
    ''' <summary>
    ''' This method checks if transparency has been applied to the dynamic layer.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private ReadOnly Property IDisplayAdmin_UsesFilter() As Boolean Implements IDisplayAdmin.UsesFilter
        Get
            ' The filter is only reported as used when transparency is above 0, which matches the
            ' condition Draw uses before attaching it.
            If m_iTransparency > 0 Then
                IDisplayAdmin_UsesFilter = True
            Else
                IDisplayAdmin_UsesFilter = False
            End If
        End Get
    End Property
#End Region

#Region "IMaskLayer"
    ''' <summary>
    ''' This method set the symbol to be used when drawing the mask shape
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Property IMaskLayer_Symbol() As ISymbol Implements IMaskLayer.Symbol
        Get
            IMaskLayer_Symbol = m_pMaskSymbol
        End Get
        Set(ByVal value As ISymbol)
            m_pMaskSymbol = value
        End Set
    End Property
    ''' <summary>
    ''' This method sets the shape of the mask layer.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Property IMaskLayer_Shape() As IPolygon Implements IMaskLayer.Shape
        Get
            IMaskLayer_Shape = m_pMaskShape
        End Get
        Set(ByVal value As IPolygon)
            m_pMaskShape = value
        End Set
    End Property
    ''' <summary>
    ''' This method sets the symbol applied to the layer.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Property IMaskLayer_SymbolScale() As Short Implements IMaskLayer.SymbolScale
        Get
            IMaskLayer_SymbolScale = m_iScale
        End Get
        Set(ByVal value As Short)
            m_iScale = value
        End Set
    End Property
    ''' <summary>
    ''' This method returns the transparency applied to the layer.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Property IMaskLayer_Transparency() As Short Implements IMaskLayer.Transparency
        Get
            IMaskLayer_Transparency = m_iTransparency
        End Get
        Set(ByVal value As Short)
            ' Stored as the ILayerEffects.Transparency setter stores it, filter level included.
            m_iTransparency = value
            m_pDisplayFilter.Transparency = 255 - m_iTransparency * 255 / 100
        End Set
    End Property
#End Region
End Class
