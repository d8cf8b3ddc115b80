' Holds the settings and state of a COM-visible map series: the index layer and its page features,
' the data frame, adjacent-page labels, masking, macros, coordinate systems and definition
' queries. The shown part has a constructor that clears the map-frame flag and builds the
' expression evaluator, plus read-only properties over the stored fields. Each property checks
' m_bMapFrameSet first and raises a COM error (vbObjectError + 513) while it is False. Err.Raise
' throws, so nothing after it in a getter runs. PageName goes further than the rest: it fetches
' one page's feature through GetPageFeature and reads the name field from it.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Carto
Imports FENDEVEXExceptionHandler.FENDEVEXExceptionHandler
Imports FENDEVEXLegendLabeler.FENDEVEXLegendLabeler
Imports FENDEVEXExpressions.FENDEVEXExpressions


<ComClass(GarleRenManager.ClassId, GarleRenManager.InterfaceId, GarleRenManager.EventsId), _
 ProgId("GarleRenFrame.GarleRenManager")> _
Partial Public Class GarleRenManager

#Region "COM GUIDs"
    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "13836737-915C-415B-8443-9C1C6F53712E"
    Public Const InterfaceId As String = "8BE988D3-94FD-4983-885D-ABEADDDCF75E"
    Public Const EventsId As String = "7C4CD73C-006B-4B2C-A0E3-378712A286AF"
#End Region

#Region "COM Registration Function(s)"
    ''' <summary>
    ''' Both registration hooks are empty, so registering or unregistering adds nothing beyond the
    ''' standard COM entries. ComVisible(False) keeps them off the class's COM interface.
    ''' </summary>
    <ComRegisterFunction(), ComVisibleAttribute(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
    End Sub

    <ComUnregisterFunction(), ComVisibleAttribute(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
    End Sub
#End Region
#Region "Class Declarations"
    'declare map series variables
    Private m_bMapFrameSet As Boolean
    ''' <summary>
    ''' This is the upper bound that PageName checks page numbers against. The PageCount property
    ''' returns it as stored and does not recount it.
    ''' </summary>
    Private m_lPageCount As Integer
    Private m_pPageFeatures As IPropertySet

    Private MapSeriesProperties As IPropertySet
    'declare data frame variables
    Private m_pMapFrame As IMapFrame
    Private m_pPageShape As IPolygon
    'declare index layer variables
    Private m_pFeatureLayer As IFeatureLayer
    Private m_pFeature As IFeature

    ''' <summary>
    ''' Created in the constructor, so this field holds an evaluator from construction on.
    ''' </summary>
    Private m_pExpressionEvaluator As FENDEVEXExpressionEvaluator
#End Region
#Region "MapSeriesProperties . I did it this way so I could isolate the properties to display properties."

    'properites for the Map Series tab
    Private m_sIndexLayerName As String
    Private m_bSortIndex As Boolean
    Private m_bReverseSort As Boolean
    Private m_sIndexFieldName As String

    'properites for the DataFrame tab
    Private m_lExtentType As Integer
    Private m_sMarginType As String
    Private m_dMarginDistance As Double
    Private m_dFixedScale As Double
    Private m_sScaleFieldName As String
    Private m_bRotatePages As Boolean
    Private m_sRotateFieldName As String
    Private m_bSetReferenceScale As Boolean
    Private m_sReferenceScaleFieldName As String
    Private m_bSetPageName As Boolean
    Private m_sPageNameFieldName As String
    'properites for the Map Series: Labeling tab
    Private m_bLabelAdjacent As Boolean
    Private m_sAdjacentText As String
    Private m_pAdjacentSymbol As ISymbol
    Private m_bUniformAdjacentSymbol As Boolean
    Private m_pAdjacentSymbolTop As ISymbol
    Private m_pAdjacentSymbolBottom As ISymbol
    Private m_pAdjacentSymbolLeft As ISymbol
    Private m_pAdjacentSymbolRight As ISymbol
    Private m_dAdjacentDistance As Double
    Private m_dAdjacentDistanceTop As Double
    Private m_dAdjacentDistanceBottom As Double
    Private m_dAdjacentDistanceLeft As Double
    Private m_dAdjacentDistanceRight As Double
    Private m_bAutoRotateAdjacent As Boolean
    Private m_lRotatateAdjacentTop As Integer
    Private m_lRotatateAdjacentBottom As Integer
    Private m_lRotatateAdjacentLeft As Integer
    Private m_lRotatateAdjacentRight As Integer
    Private m_bListAllAdjacent As Boolean
    'New Scripting functions
    Private m_lDefaultPage As String
    Private m_lStartPage As String

    'new properties
    Private m_bClipFrame As Boolean
    Private m_bLabelTop As Boolean
    Private m_bLabelBottom As Boolean
    Private m_bLabelLeft As Boolean
    Private m_bLabelRight As Boolean
    Private m_bRotateAdjacentCorners As Boolean

    ''' <summary>
    ''' The mask settings pair a symbol with a Short transparency and a reverse flag.
    ''' </summary>
    Private m_bMask As Boolean
    Private m_bMaskWithLayer As Boolean
    Private m_pMaskSymbol As ISymbol
    Private m_iMaskTransparency As Short
    Private m_bReverseMask As Boolean

    Private m_bRunMacroBefore As Boolean
    Private m_sMacroBeforeDocument As String
    Private m_sMacroBeforeModule As String
    Private m_sMacroBeforeMacro As String

    Private m_bRunMacroAfter As Boolean
    Private m_sMacroAfterDocument As String
    Private m_sMacroAfterModule As String
    Private m_sMacroAfterMacro As String

    Private m_sMacroType As String

    Private m_bSetReferenceGrid As Boolean
    Private m_sGridFieldName As String

    Private m_bExpandMask As Boolean
    Private m_dMaskExpansion As Double
    Private m_dRounding As Double
    Private m_bExpandNeighborSearch As Boolean
    Private m_dNeighborSearchExpansion As Double

    Private m_dScaleMinimum As Double
    Private m_dScaleMaximum As Double

    Private m_bCoordianteSystemUpdate As Boolean
    Private m_bCoordianteSystemAddPath As Boolean
    Private m_bCoordianteSystemAddExtension As Boolean
    Private m_sCoordianteSystemField As String
    Private m_sCoordianteSystemPath As String
    Private m_sCoordianteSystemExtension As String

    Private m_pDefinitionQueryLayers As IPropertySet
    Private m_pDefinitionQueryStatus As IPropertySet
    Private m_pDefinitionQueryProperties As IPropertySet

    Private m_bHasJoinedTable As Boolean

    ''' <summary>
    ''' These fields track whether the cached page count is current, when it was last updated and
    ''' its value. The properties shown here read only m_lPageCount.
    ''' </summary>
    Private m_bIsPageCountCurrent As Boolean
    Private m_dLastPageCountUpdate As Date
    Private m_lCurrentPageCount As Integer

    Private m_bCanDrawPages As Boolean

    Private m_pTextSymbolTop As ISimpleTextSymbol
    Private m_pTextSymbolBottom As ISimpleTextSymbol
    Private m_pTextSymbolLeft As ISimpleTextSymbol
    Private m_pTextSymbolRight As ISimpleTextSymbol

    Private m_dPageRotation As Integer
#End Region

    ''' <summary>
    ''' The flag starts False, so every getter below raises "MapFrame has not been set." until the
    ''' flag is changed to True.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        m_bMapFrameSet = False
        m_pExpressionEvaluator = New FENDEVEXExpressionEvaluator
    End Sub

#Region "Geneal Map Series Properites"
    ReadOnly Property DefaultPage() As Object
        Get
            ' Err.Raise throws an exception, so the Else branch is the only path that returns a
            ' value. This same guard pattern repeats in every property below.
            If m_bMapFrameSet = False Then
                Err.Raise(vbObjectError + 513, "GarleRenManager.DefaultPage", "MapFrame has not been set.")
            Else
                DefaultPage = m_lDefaultPage
            End If
        End Get
    End Property

    ''' <summary>
    ''' The count is returned as Object, which with Option Strict Off lets COM and late-bound
    ''' callers receive it as a variant.
    ''' </summary>
    ReadOnly Property PageCount() As Object
        Get
            If m_bMapFrameSet = False Then
                Err.Raise(vbObjectError + 513, "GarleRenManager.PageCount", "MapFrame has not been set.")
            Else
                PageCount = m_lPageCount
            End If
        End Get
    End Property

    ReadOnly Property IndexLayer() As IFeatureLayer
        Get
            If m_bMapFrameSet = False Then
                Err.Raise(vbObjectError + 513, "GarleRenManager.IndexLayer", "MapFrame has not been set.")
            Else
                IndexLayer = m_pFeatureLayer
            End If
        End Get
    End Property
    ReadOnly Property StartingPage() As Object
        Get
            If m_bMapFrameSet = False Then
                Err.Raise(vbObjectError + 513, "GarleRenManager.StartingPage", "MapFrame has not been set.")
            Else
                StartingPage = m_lStartPage
            End If
        End Get
    End Property
    ''' <summary>
    ''' The value returned depends on the page feature's field contents, not on any stored name
    ''' list.
    ''' </summary>
    ReadOnly Property PageName(ByVal PageNumber As Integer) As Object
        Get
            Dim lIndex As Integer
            ' The result starts as an empty string, so every path that does not read the field
            ' returns "" rather than Nothing.
            PageName = ""
            ' This check has no Else, but the raise throws, so the Select below is reached only
            ' when the flag is True.
            If m_bMapFrameSet = False Then
                Err.Raise(vbObjectError + 513, "GarleRenManager.PageName", "MapFrame has not been set.")
            End If
            Select Case PageNumber
                ' The range is inclusive at both ends. With m_lPageCount = 10, page numbers 0
                ' through 10 pass on to GetPageFeature, while -1 and 11 raise "Page number out of
                ' range."
                Case Is < 0, Is > m_lPageCount
                    Err.Raise(vbObjectError + 513, "GarleRenManager.PageName", "Page number out of range.")
                    PageName = ""
                Case Else
                    Dim pFeature As IFeature
                    pFeature = GetPageFeature(PageNumber)
                    ' FindField returns -1 when the layer has no field of that name, for example
                    ' when m_sPageNameFieldName is empty or misspelled. That case falls to the
                    ' empty-string result instead of an error.
                    lIndex = pFeature.Fields.FindField(m_sPageNameFieldName)
                    If lIndex < 0 Then
                        PageName = ""
                    Else
                        ' The raw field value is returned as Object. Its type follows the field's
                        ' type, so callers should not assume a String.
                        PageName = pFeature.Value(lIndex)
                    End If
            End Select
        End Get
    End Property
    ReadOnly Property BeforeMacro() As Object
        Get
            If m_bMapFrameSet = False Then
                Err.Raise(vbObjectError + 513, "GarleRenManager.BeforeMacro", "MapFrame has not been set.")
            Else
                ' The array order is document, module, macro, so callers read index 0 for the
                ' document and index 2 for the macro name.
                BeforeMacro = New Object() {m_sMacroBeforeDocument, m_sMacroBeforeModule, m_sMacroBeforeMacro}
            End If
        End Get
    End Property
    ReadOnly Property AfterMacro() As Object
        Get
            If m_bMapFrameSet = False Then
                Err.Raise(vbObjectError + 513, "GarleRenManager.AfterMacro", "MapFrame has not been set.")
            Else
                ' AfterMacro uses the same three-element layout as BeforeMacro, so the same
                ' index-based code can read either property.
                AfterMacro = New Object() {m_sMacroAfterDocument, m_sMacroAfterModule, m_sMacroAfterMacro}
            End If
        End Get
    End Property
#End Region
End Class
