Imports ESRI.ArcGIS.Framework
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.esriSystem
Imports System.Windows.Forms
<ComClass("E617E74C-0A0A-4024-8C6B-0F56AB0AEF27", "8E2F0203-D627-4A1E-9E8B-B0AA45DB4BF5", "342C5615-683C-4471-BC1F-8FAE717B87AD"), _
 ProgId("GarleRenFrame.MapSeriesPropertyPage")> _
Partial Public Class MapSeriesPropertyPage
    Inherits System.Windows.Forms.UserControl
    Implements IComPropertyPage

    'page state
    Private m_MapFrame As IMapFrame
    ''' <summary>
    ''' Settings kept as an IPropertySet, a store of named values that are read and written by
    ''' property name rather than through typed fields.
    ''' </summary>
    Private m_MapSeriesProperties As IPropertySet
    Private m_pIndexLayer As IFeatureLayer
    ''' <summary>
    ''' Four separate text symbols, named Top, Bottom, Left and Right, so each side can carry its
    ''' own font settings; each is Nothing until assigned.
    ''' </summary>
    Private m_pTextSymTop As ESRI.ArcGIS.Display.ISimpleTextSymbol
    Private m_pTextSymBottom As ESRI.ArcGIS.Display.ISimpleTextSymbol
    Private m_pTextSymLeft As ESRI.ArcGIS.Display.ISimpleTextSymbol
    Private m_pTextSymRight As ESRI.ArcGIS.Display.ISimpleTextSymbol
    Private m_pSymbol As ESRI.ArcGIS.Display.ISymbol
    Private m_pExpressionBuilder As FENDEVEXExpressions.FENDEVEXExpressionEvaluator
    ''' <summary>
    ''' Both flags start False, as every Boolean field here does, until code assigns them.
    ''' </summary>
    Private m_bInitialPropertiesChanged As Boolean
    Private m_bWasClipping As Boolean

    'the series settings SetupForActivation fills, as GarleRenManager declares them
    Private m_sIndexLayerName As String
    ''' <summary>
    ''' Until assigned, each String field here is Nothing, each number 0 and each Boolean False, so
    ''' code reading a setting before it is filled sees those defaults, for example a fixed scale of
    ''' 0.
    ''' </summary>
    Private m_bSortIndex As Boolean
    Private m_bReverseSort As Boolean
    Private m_sIndexFieldName As String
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
    Private m_bLabelAdjacent As Boolean
    Private m_sAdjacentText As String
    ''' <summary>
    ''' Adjacent-label settings come in two forms side by side: one shared symbol and distance, and
    ''' four per-side symbols and distances, with a Boolean between them for the uniform case.
    ''' </summary>
    Private m_pAdjacentSymbol As ESRI.ArcGIS.Display.ISymbol
    Private m_bUniformAdjacentSymbol As Boolean
    Private m_pAdjacentSymbolTop As ESRI.ArcGIS.Display.ISymbol
    Private m_pAdjacentSymbolBottom As ESRI.ArcGIS.Display.ISymbol
    Private m_pAdjacentSymbolLeft As ESRI.ArcGIS.Display.ISymbol
    Private m_pAdjacentSymbolRight As ESRI.ArcGIS.Display.ISymbol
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
    ''' <summary>
    ''' Declared as String, so these page values are held as text and any numeric use needs a
    ''' conversion.
    ''' </summary>
    Private m_lDefaultPage As String
    Private m_lStartPage As String
    Private m_bClipFrame As Boolean
    Private m_bLabelTop As Boolean
    Private m_bLabelBottom As Boolean
    Private m_bLabelLeft As Boolean
    Private m_bLabelRight As Boolean
    Private m_bRotateAdjacentCorners As Boolean
    Private m_bMask As Boolean
    Private m_bMaskWithLayer As Boolean
    Private m_pMaskSymbol As ESRI.ArcGIS.Display.ISymbol
    ''' <summary>
    ''' A Short, so the stored value must fit the 16-bit range of -32768 to 32767.
    ''' </summary>
    Private m_iMaskTransparency As Short
    Private m_bReverseMask As Boolean
    ''' <summary>
    ''' Two parallel groups, each a flag plus document, module and macro names, one for before and
    ''' one for after; m_sMacroType stands apart and is shared by both.
    ''' </summary>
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
    ''' <summary>
    ''' Three more property sets, each keeping its values by name; they are Nothing until created or
    ''' assigned.
    ''' </summary>
    Private m_pDefinitionQueryLayers As IPropertySet
    Private m_pDefinitionQueryStatus As IPropertySet
    Private m_pDefinitionQueryProperties As IPropertySet
    ''' <summary>
    ''' Starts False, like every Boolean field, until code sets it.
    ''' </summary>
    Private m_bCanDrawPages As Boolean
End Class
