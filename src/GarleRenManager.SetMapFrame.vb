' Loads the map-series settings stored on a map frame element into this class's fields, then works
' out which index-layer features become pages and in what order. SetMapFrame first walks the
' element's custom property into the nested "MapLogicProperties" and "MapSeriesProperties" sets.
' It reads the keys every version has, then reads or defaults the rest according to the stored
' "Version". Unless no index layer is chosen, it checks the index layer and either reuses a page
' list cached in the settings for up to ten minutes, or rebuilds it from a feature query and
' writes the new list back to the frame. With Option Strict Off, plain assignments between
' ArcObjects interfaces act as interface casts on the same object, and m_bMapFrameSet turns True
' only when the whole load succeeds.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports System.Windows.Forms
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.esriSystem
Imports FENDEVEXExpressions.General_Functions
Imports FENDEVEXBookLayoutManager
Imports MLCTOCLayoutManager
Imports FENDEVEXLegendLabelItemEnumerator
Imports FENDEVEXLegendLabeler.FENDEVEXLegendItems
Imports FENDEVEXLegendLabeler.General_Functions
Imports FENDEVEXExceptionHandler

Partial Public Class GarleRenManager

    ''' <summary>
    ''' Every setting is read before the index layer is touched, so a frame with no index layer
    ''' still has its full configuration loaded. Any failure, including the Err.Raise checks,
    ''' surfaces as an exception caught by the Catch block at the end, which shows a dialog instead
    ''' of passing the error on; in that case this call does not set m_bMapFrameSet.
    ''' </summary>
    Public Sub SetMapFrame(ByRef MapFrame As IMapFrame)
        ' True when the stored page list was marked current; it is consulted only when no recount
        ' has already been forced.
        Dim bIsPageCountCurrent As Boolean = False
        ' Decides whether the page list is rebuilt from a query (True) or taken from the cached
        ' settings (False).
        Dim bUpdatePageCount As Boolean = False
        ' Time of the last stored page-list rebuild, compared against a ten-minute window below.
        Dim rValue As System.DateTime
        ' Stored format version of the series settings; it picks which keys are read and also
        ' forces a recount when it equals 1.
        Dim lSeriesVersion As Integer
        Try
            ' This guard runs before any field changes, so a frame without series settings leaves
            ' the previous frame and settings in place.
            If Not HasMapSeriesProperties(MapFrame) Then
                Err.Raise(vbObjectError + 513, "GarleRenManager.SetMapFrame", "MapFrame has no series properties.")
            End If

            ' Stored before any lookup below can fail, so if a later step throws, m_pMapFrame
            ' already names the new frame while other fields may still hold values from an earlier
            ' frame.
            m_pMapFrame = MapFrame
            Dim pElement As IElement
            ' IMapFrame, IElement and IElementProperties are views of the same frame object; the
            ' settings live in its custom property.
            pElement = MapFrame
            Dim pElemProps As IElementProperties
            pElemProps = pElement
            Dim pPropSet As IPropertySet
            pPropSet = pElemProps.CustomProperty
            Dim pMapLogicProperties As IPropertySet
            ' The settings are nested: the element's custom property holds "MapLogicProperties",
            ' which holds "MapSeriesProperties".
            pMapLogicProperties = pPropSet.GetProperty("MapLogicProperties")
            ' MapSeriesProperties is a class member, not a local; it is updated further down and
            ' handed back through SetSeriesProperties when the page list is rebuilt.
            MapSeriesProperties = pMapLogicProperties.GetProperty("MapSeriesProperties")
            ' The keys from here to "Version" are read for every version, so each stored settings
            ' set must contain them; GetProperty results are converted to the field types
            ' implicitly under Option Strict Off.
            m_sIndexLayerName = MapSeriesProperties.GetProperty("IndexLayerName")
            ' SortIndex and IndexFieldName decide below whether pages are ordered through the sort
            ' list or follow query order, and ReverseSort flips the sorted order.
            m_bSortIndex = MapSeriesProperties.GetProperty("SortIndex")
            m_bReverseSort = MapSeriesProperties.GetProperty("ReverseSort")
            m_sIndexFieldName = MapSeriesProperties.GetProperty("IndexFieldName")
            m_lExtentType = MapSeriesProperties.GetProperty("ExtentType")
            m_sMarginType = MapSeriesProperties.GetProperty("MarginType")
            m_dMarginDistance = MapSeriesProperties.GetProperty("MarginDistance")
            m_dFixedScale = MapSeriesProperties.GetProperty("FixedScale")
            m_sScaleFieldName = MapSeriesProperties.GetProperty("ScaleFieldName")
            m_bRotatePages = MapSeriesProperties.GetProperty("RotatePages")
            m_sRotateFieldName = MapSeriesProperties.GetProperty("RotateFieldName")
            m_bLabelAdjacent = MapSeriesProperties.GetProperty("LabelAdjacent")
            m_sAdjacentText = MapSeriesProperties.GetProperty("AdjacentText")
            ' This single symbol is what versions 1 and 2 clone for each side further down; later
            ' versions read per-side symbols instead.
            m_pAdjacentSymbol = MapSeriesProperties.GetProperty("AdjacentSymbol")
            m_dAdjacentDistance = MapSeriesProperties.GetProperty("AdjacentDistance")
            m_bAutoRotateAdjacent = MapSeriesProperties.GetProperty("AutoRotateAdjacent")
            m_lRotatateAdjacentTop = MapSeriesProperties.GetProperty("RotatateAdjacentTop")
            m_lRotatateAdjacentBottom = MapSeriesProperties.GetProperty("RotatateAdjacentBottom")
            m_lRotatateAdjacentLeft = MapSeriesProperties.GetProperty("RotatateAdjacentLeft")
            m_lRotatateAdjacentRight = MapSeriesProperties.GetProperty("RotatateAdjacentRight")
            m_bListAllAdjacent = MapSeriesProperties.GetProperty("ListAllAdjacent")
            m_lDefaultPage = MapSeriesProperties.GetProperty("DefaultPage")
            m_lStartPage = MapSeriesProperties.GetProperty("StartPage")
            m_bClipFrame = MapSeriesProperties.GetProperty("ClipFrame")
            m_bCanDrawPages = MapSeriesProperties.GetProperty("CanDrawPages")
            ' Each newer version is the previous one plus extra keys: a branch reads what its
            ' version stores and fills the rest with fixed defaults. For example, a version 5 set
            ' gets macros, grid and mask expansion from storage but Rounding 0, MacroType "VBA"
            ' and empty definition-query sets. A Version below 1 matches no branch, so all
            ' version-dependent fields keep whatever they held before this call.
            lSeriesVersion = MapSeriesProperties.GetProperty("Version")
            If lSeriesVersion = 1 Then
                m_bLabelTop = True
                m_bLabelBottom = True
                m_bLabelLeft = True
                m_bLabelRight = True
                m_bRotateAdjacentCorners = True
                ' Version 1 stores no per-side or mask settings, so all four sides are labelled,
                ' corners rotate, masking is off and masking with the layer is on.
                m_bMask = False
                m_bMaskWithLayer = True
                ' The default mask symbol is a simple fill in gray at level 150, paired with a
                ' transparency value of 75.
                Dim pGrayColor As IGrayColor
                pGrayColor = New GrayColor
                pGrayColor.Level = 150
                Dim pSymbol As ISimpleFillSymbol
                pSymbol = New SimpleFillSymbol
                pSymbol.Color = pGrayColor
                m_pMaskSymbol = pSymbol
                m_iMaskTransparency = 75
                m_bSetReferenceScale = False
                m_sReferenceScaleFieldName = "<None>"
                m_bSetPageName = False
                m_sPageNameFieldName = "<None>"
                m_bUniformAdjacentSymbol = True
                ' Each side gets its own clone of the one stored adjacent symbol, so changing one
                ' side's symbol later does not alter the other sides or m_pAdjacentSymbol.
                Dim pClone As IClone
                pClone = m_pAdjacentSymbol
                m_pAdjacentSymbolTop = pClone.Clone
                m_pAdjacentSymbolBottom = pClone.Clone
                m_pAdjacentSymbolLeft = pClone.Clone
                m_pAdjacentSymbolRight = pClone.Clone
                ' Every side starts with the single stored distance; for example, a stored
                ' AdjacentDistance of 0.5 gives 0.5 on top, bottom, left and right.
                m_dAdjacentDistanceTop = m_dAdjacentDistance
                m_dAdjacentDistanceBottom = m_dAdjacentDistance
                m_dAdjacentDistanceLeft = m_dAdjacentDistance
                m_dAdjacentDistanceRight = m_dAdjacentDistance
                m_bReverseMask = False
                ' Macro hooks, the reference grid, the expansions and the scale limits are absent
                ' from version 1 settings, so they are switched off; "<None>" is the marker this
                ' method also compares the index layer and index field names against to mean none
                ' chosen.
                m_bRunMacroBefore = False
                m_sMacroBeforeDocument = ""
                m_sMacroBeforeModule = ""
                m_sMacroBeforeMacro = ""
                m_bRunMacroAfter = False
                m_sMacroAfterDocument = ""
                m_sMacroAfterModule = ""
                m_sMacroAfterMacro = ""
                m_bSetReferenceGrid = False
                m_sGridFieldName = "<None>"
                m_bExpandMask = False
                m_dMaskExpansion = 0
                m_dRounding = 0
                m_bExpandNeighborSearch = False
                m_dNeighborSearchExpansion = 0
                m_sMacroType = "VBA"
                m_dScaleMinimum = 0
                m_dScaleMaximum = 0
                m_bCoordianteSystemUpdate = False
                m_bCoordianteSystemAddPath = False
                m_bCoordianteSystemAddExtension = False
                m_sCoordianteSystemField = "<None>"
                m_sCoordianteSystemPath = ""
                m_sCoordianteSystemExtension = ".prj"

                'PREPARED ARCGIS 10 MODIFICATIONS
                m_pDefinitionQueryLayers = New PropertySet
                ' Versions before 8 hold no definition-query data, so three new empty property
                ' sets are created for them instead of keeping sets from an earlier call.
                m_pDefinitionQueryStatus = New PropertySet
                m_pDefinitionQueryProperties = New PropertySet
            ElseIf lSeriesVersion = 2 Then
                ' Version 2 adds the per-side label switches and the mask settings, including a
                ' stored mask symbol that replaces the gray default built for version 1.
                m_bLabelTop = MapSeriesProperties.GetProperty("LabelTop")
                m_bLabelBottom = MapSeriesProperties.GetProperty("LabelBottom")
                m_bLabelLeft = MapSeriesProperties.GetProperty("LabelLeft")
                m_bLabelRight = MapSeriesProperties.GetProperty("LabelRight")
                m_bRotateAdjacentCorners = MapSeriesProperties.GetProperty("RotateAdjacentCorners")
                m_bMask = MapSeriesProperties.GetProperty("Mask")
                m_bMaskWithLayer = MapSeriesProperties.GetProperty("MaskWithLayer")
                m_pMaskSymbol = MapSeriesProperties.GetProperty("MaskSymbol")
                m_iMaskTransparency = MapSeriesProperties.GetProperty("MaskTransparency")
                ' The reference scale and page name switches arrive in version 3, so here they are
                ' off with "<None>" fields.
                m_bSetReferenceScale = False
                m_sReferenceScaleFieldName = "<None>"
                m_bSetPageName = False
                m_sPageNameFieldName = "<None>"
                m_bUniformAdjacentSymbol = True
                ' As in version 1, the per-side symbols and distances come from the single stored
                ' values because version 2 has no per-side keys.
                Dim pClone As IClone
                pClone = m_pAdjacentSymbol
                m_pAdjacentSymbolTop = pClone.Clone
                m_pAdjacentSymbolBottom = pClone.Clone
                m_pAdjacentSymbolLeft = pClone.Clone
                m_pAdjacentSymbolRight = pClone.Clone
                m_dAdjacentDistanceTop = m_dAdjacentDistance
                m_dAdjacentDistanceBottom = m_dAdjacentDistance
                m_dAdjacentDistanceLeft = m_dAdjacentDistance
                m_dAdjacentDistanceRight = m_dAdjacentDistance
                m_bReverseMask = False
                m_bRunMacroBefore = False
                m_sMacroBeforeDocument = ""
                m_sMacroBeforeModule = ""
                m_sMacroBeforeMacro = ""
                m_bRunMacroAfter = False
                m_sMacroAfterDocument = ""
                m_sMacroAfterModule = ""
                m_sMacroAfterMacro = ""
                m_bSetReferenceGrid = False
                m_sGridFieldName = "<None>"
                m_bExpandMask = False
                m_dMaskExpansion = 0
                m_dRounding = 0
                m_bExpandNeighborSearch = False
                m_dNeighborSearchExpansion = 0
                m_sMacroType = "VBA"
                m_dScaleMinimum = 0
                m_dScaleMaximum = 0
                m_bCoordianteSystemUpdate = False
                m_bCoordianteSystemAddPath = False
                m_bCoordianteSystemAddExtension = False
                m_sCoordianteSystemField = "<None>"
                m_sCoordianteSystemPath = ""
                m_sCoordianteSystemExtension = ".prj"

                'PREPARED ARCGIS 10 MODIFICATIONS
                m_pDefinitionQueryLayers = New PropertySet
                m_pDefinitionQueryStatus = New PropertySet
                m_pDefinitionQueryProperties = New PropertySet
            ElseIf lSeriesVersion = 3 Then
                ' Version 3 adds reference scale, page name, and per-side symbols and distances;
                ' from here on the per-side values are read instead of copied from
                ' m_pAdjacentSymbol and m_dAdjacentDistance.
                m_bLabelTop = MapSeriesProperties.GetProperty("LabelTop")
                m_bLabelBottom = MapSeriesProperties.GetProperty("LabelBottom")
                m_bLabelLeft = MapSeriesProperties.GetProperty("LabelLeft")
                m_bLabelRight = MapSeriesProperties.GetProperty("LabelRight")
                m_bRotateAdjacentCorners = MapSeriesProperties.GetProperty("RotateAdjacentCorners")
                m_bMask = MapSeriesProperties.GetProperty("Mask")
                m_bMaskWithLayer = MapSeriesProperties.GetProperty("MaskWithLayer")
                m_pMaskSymbol = MapSeriesProperties.GetProperty("MaskSymbol")
                m_iMaskTransparency = MapSeriesProperties.GetProperty("MaskTransparency")
                m_bSetReferenceScale = MapSeriesProperties.GetProperty("SetReferenceScale")
                m_sReferenceScaleFieldName = MapSeriesProperties.GetProperty("ReferenceScaleFieldName")
                m_bSetPageName = MapSeriesProperties.GetProperty("SetPageName")
                m_sPageNameFieldName = MapSeriesProperties.GetProperty("PageNameFieldName")
                m_bUniformAdjacentSymbol = MapSeriesProperties.GetProperty("UniformAdjacentSymbol")
                m_pAdjacentSymbolTop = MapSeriesProperties.GetProperty("AdjacentSymbolTop")
                m_pAdjacentSymbolBottom = MapSeriesProperties.GetProperty("AdjacentSymbolBottom")
                m_pAdjacentSymbolLeft = MapSeriesProperties.GetProperty("AdjacentSymbolLeft")
                m_pAdjacentSymbolRight = MapSeriesProperties.GetProperty("AdjacentSymbolRight")
                m_dAdjacentDistanceTop = MapSeriesProperties.GetProperty("AdjacentDistanceTop")
                m_dAdjacentDistanceBottom = MapSeriesProperties.GetProperty("AdjacentDistanceBottom")
                m_dAdjacentDistanceLeft = MapSeriesProperties.GetProperty("AdjacentDistanceLeft")
                m_dAdjacentDistanceRight = MapSeriesProperties.GetProperty("AdjacentDistanceRight")
                ' ReverseMask first appears in version 4, so it is False here.
                m_bReverseMask = False
                m_bRunMacroBefore = False
                m_sMacroBeforeDocument = ""
                m_sMacroBeforeModule = ""
                m_sMacroBeforeMacro = ""
                m_bRunMacroAfter = False
                m_sMacroAfterDocument = ""
                m_sMacroAfterModule = ""
                m_sMacroAfterMacro = ""
                m_bSetReferenceGrid = False
                m_sGridFieldName = "<None>"
                m_bExpandMask = False
                m_dMaskExpansion = 0
                m_dRounding = 0
                m_bExpandNeighborSearch = False
                m_dNeighborSearchExpansion = 0
                m_sMacroType = "VBA"
                m_dScaleMinimum = 0
                m_dScaleMaximum = 0
                m_bCoordianteSystemUpdate = False
                m_bCoordianteSystemAddPath = False
                m_bCoordianteSystemAddExtension = False
                m_sCoordianteSystemField = "<None>"
                m_sCoordianteSystemPath = ""
                m_sCoordianteSystemExtension = ".prj"

                'PREPARED ARCGIS 10 MODIFICATIONS
                m_pDefinitionQueryLayers = New PropertySet
                m_pDefinitionQueryStatus = New PropertySet
                m_pDefinitionQueryProperties = New PropertySet
            ElseIf lSeriesVersion = 4 Then
                m_bLabelTop = MapSeriesProperties.GetProperty("LabelTop")
                m_bLabelBottom = MapSeriesProperties.GetProperty("LabelBottom")
                m_bLabelLeft = MapSeriesProperties.GetProperty("LabelLeft")
                m_bLabelRight = MapSeriesProperties.GetProperty("LabelRight")
                m_bRotateAdjacentCorners = MapSeriesProperties.GetProperty("RotateAdjacentCorners")
                m_bMask = MapSeriesProperties.GetProperty("Mask")
                m_bMaskWithLayer = MapSeriesProperties.GetProperty("MaskWithLayer")
                m_pMaskSymbol = MapSeriesProperties.GetProperty("MaskSymbol")
                m_iMaskTransparency = MapSeriesProperties.GetProperty("MaskTransparency")
                m_bSetReferenceScale = MapSeriesProperties.GetProperty("SetReferenceScale")
                m_sReferenceScaleFieldName = MapSeriesProperties.GetProperty("ReferenceScaleFieldName")
                m_bSetPageName = MapSeriesProperties.GetProperty("SetPageName")
                m_sPageNameFieldName = MapSeriesProperties.GetProperty("PageNameFieldName")
                m_bUniformAdjacentSymbol = MapSeriesProperties.GetProperty("UniformAdjacentSymbol")
                m_pAdjacentSymbolTop = MapSeriesProperties.GetProperty("AdjacentSymbolTop")
                m_pAdjacentSymbolBottom = MapSeriesProperties.GetProperty("AdjacentSymbolBottom")
                m_pAdjacentSymbolLeft = MapSeriesProperties.GetProperty("AdjacentSymbolLeft")
                m_pAdjacentSymbolRight = MapSeriesProperties.GetProperty("AdjacentSymbolRight")
                m_dAdjacentDistanceTop = MapSeriesProperties.GetProperty("AdjacentDistanceTop")
                m_dAdjacentDistanceBottom = MapSeriesProperties.GetProperty("AdjacentDistanceBottom")
                m_dAdjacentDistanceLeft = MapSeriesProperties.GetProperty("AdjacentDistanceLeft")
                m_dAdjacentDistanceRight = MapSeriesProperties.GetProperty("AdjacentDistanceRight")
                ' Version 4 differs from version 3 only by reading ReverseMask.
                m_bReverseMask = MapSeriesProperties.GetProperty("ReverseMask")
                m_bRunMacroBefore = False
                m_sMacroBeforeDocument = ""
                m_sMacroBeforeModule = ""
                m_sMacroBeforeMacro = ""
                m_bRunMacroAfter = False
                m_sMacroAfterDocument = ""
                m_sMacroAfterModule = ""
                m_sMacroAfterMacro = ""
                m_bSetReferenceGrid = False
                m_sGridFieldName = "<None>"
                m_bExpandMask = False
                m_dMaskExpansion = 0
                m_dRounding = 0
                m_bExpandNeighborSearch = False
                m_dNeighborSearchExpansion = 0
                m_sMacroType = "VBA"
                m_dScaleMinimum = 0
                m_dScaleMaximum = 0
                m_bCoordianteSystemUpdate = False
                m_bCoordianteSystemAddPath = False
                m_bCoordianteSystemAddExtension = False
                m_sCoordianteSystemField = "<None>"
                m_sCoordianteSystemPath = ""
                m_sCoordianteSystemExtension = ".prj"

                'PREPARED ARCGIS 10 MODIFICATIONS
                m_pDefinitionQueryLayers = New PropertySet
                m_pDefinitionQueryStatus = New PropertySet
                m_pDefinitionQueryProperties = New PropertySet
            ElseIf lSeriesVersion = 5 Then
                m_bLabelTop = MapSeriesProperties.GetProperty("LabelTop")
                m_bLabelBottom = MapSeriesProperties.GetProperty("LabelBottom")
                m_bLabelLeft = MapSeriesProperties.GetProperty("LabelLeft")
                m_bLabelRight = MapSeriesProperties.GetProperty("LabelRight")
                m_bRotateAdjacentCorners = MapSeriesProperties.GetProperty("RotateAdjacentCorners")
                m_bMask = MapSeriesProperties.GetProperty("Mask")
                m_bMaskWithLayer = MapSeriesProperties.GetProperty("MaskWithLayer")
                m_pMaskSymbol = MapSeriesProperties.GetProperty("MaskSymbol")
                m_iMaskTransparency = MapSeriesProperties.GetProperty("MaskTransparency")
                m_bSetReferenceScale = MapSeriesProperties.GetProperty("SetReferenceScale")
                m_sReferenceScaleFieldName = MapSeriesProperties.GetProperty("ReferenceScaleFieldName")
                m_bSetPageName = MapSeriesProperties.GetProperty("SetPageName")
                m_sPageNameFieldName = MapSeriesProperties.GetProperty("PageNameFieldName")
                m_bUniformAdjacentSymbol = MapSeriesProperties.GetProperty("UniformAdjacentSymbol")
                m_pAdjacentSymbolTop = MapSeriesProperties.GetProperty("AdjacentSymbolTop")
                m_pAdjacentSymbolBottom = MapSeriesProperties.GetProperty("AdjacentSymbolBottom")
                m_pAdjacentSymbolLeft = MapSeriesProperties.GetProperty("AdjacentSymbolLeft")
                m_pAdjacentSymbolRight = MapSeriesProperties.GetProperty("AdjacentSymbolRight")
                m_dAdjacentDistanceTop = MapSeriesProperties.GetProperty("AdjacentDistanceTop")
                m_dAdjacentDistanceBottom = MapSeriesProperties.GetProperty("AdjacentDistanceBottom")
                m_dAdjacentDistanceLeft = MapSeriesProperties.GetProperty("AdjacentDistanceLeft")
                m_dAdjacentDistanceRight = MapSeriesProperties.GetProperty("AdjacentDistanceRight")
                m_bReverseMask = MapSeriesProperties.GetProperty("ReverseMask")
                ' Version 5 adds the before and after macro settings, the reference grid field and
                ' the mask expansion.
                m_bRunMacroBefore = MapSeriesProperties.GetProperty("RunMacroBefore")
                m_sMacroBeforeDocument = MapSeriesProperties.GetProperty("MacroBeforeDocument")
                m_sMacroBeforeModule = MapSeriesProperties.GetProperty("MacroBeforeModule")
                m_sMacroBeforeMacro = MapSeriesProperties.GetProperty("MacroBeforeMacro")
                m_bRunMacroAfter = MapSeriesProperties.GetProperty("RunMacroAfter")
                m_sMacroAfterDocument = MapSeriesProperties.GetProperty("MacroAfterDocument")
                m_sMacroAfterModule = MapSeriesProperties.GetProperty("MacroAfterModule")
                m_sMacroAfterMacro = MapSeriesProperties.GetProperty("MacroAfterMacro")
                m_bSetReferenceGrid = MapSeriesProperties.GetProperty("SetReferenceGrid")
                m_sGridFieldName = MapSeriesProperties.GetProperty("GridFieldName")
                m_bExpandMask = MapSeriesProperties.GetProperty("ExpandMask")
                m_dMaskExpansion = MapSeriesProperties.GetProperty("MaskExpansion")
                ' Rounding is stored from version 6 on, and the neighbor search settings and
                ' MacroType from version 7, so they get zero, off and "VBA" here.
                m_dRounding = 0
                m_bExpandNeighborSearch = False
                m_dNeighborSearchExpansion = 0
                m_sMacroType = "VBA"
                m_dScaleMinimum = 0
                m_dScaleMaximum = 0
                m_bCoordianteSystemUpdate = False
                m_bCoordianteSystemAddPath = False
                m_bCoordianteSystemAddExtension = False
                m_sCoordianteSystemField = "<None>"
                m_sCoordianteSystemPath = ""
                m_sCoordianteSystemExtension = ".prj"

                'PREPARED ARCGIS 10 MODIFICATIONS
                m_pDefinitionQueryLayers = New PropertySet
                m_pDefinitionQueryStatus = New PropertySet
                m_pDefinitionQueryProperties = New PropertySet
            ElseIf lSeriesVersion = 6 Then
                m_bLabelTop = MapSeriesProperties.GetProperty("LabelTop")
                m_bLabelBottom = MapSeriesProperties.GetProperty("LabelBottom")
                m_bLabelLeft = MapSeriesProperties.GetProperty("LabelLeft")
                m_bLabelRight = MapSeriesProperties.GetProperty("LabelRight")
                m_bRotateAdjacentCorners = MapSeriesProperties.GetProperty("RotateAdjacentCorners")
                m_bMask = MapSeriesProperties.GetProperty("Mask")
                m_bMaskWithLayer = MapSeriesProperties.GetProperty("MaskWithLayer")
                m_pMaskSymbol = MapSeriesProperties.GetProperty("MaskSymbol")
                m_iMaskTransparency = MapSeriesProperties.GetProperty("MaskTransparency")
                m_bSetReferenceScale = MapSeriesProperties.GetProperty("SetReferenceScale")
                m_sReferenceScaleFieldName = MapSeriesProperties.GetProperty("ReferenceScaleFieldName")
                m_bSetPageName = MapSeriesProperties.GetProperty("SetPageName")
                m_sPageNameFieldName = MapSeriesProperties.GetProperty("PageNameFieldName")
                m_bUniformAdjacentSymbol = MapSeriesProperties.GetProperty("UniformAdjacentSymbol")
                m_pAdjacentSymbolTop = MapSeriesProperties.GetProperty("AdjacentSymbolTop")
                m_pAdjacentSymbolBottom = MapSeriesProperties.GetProperty("AdjacentSymbolBottom")
                m_pAdjacentSymbolLeft = MapSeriesProperties.GetProperty("AdjacentSymbolLeft")
                m_pAdjacentSymbolRight = MapSeriesProperties.GetProperty("AdjacentSymbolRight")
                m_dAdjacentDistanceTop = MapSeriesProperties.GetProperty("AdjacentDistanceTop")
                m_dAdjacentDistanceBottom = MapSeriesProperties.GetProperty("AdjacentDistanceBottom")
                m_dAdjacentDistanceLeft = MapSeriesProperties.GetProperty("AdjacentDistanceLeft")
                m_dAdjacentDistanceRight = MapSeriesProperties.GetProperty("AdjacentDistanceRight")
                m_bReverseMask = MapSeriesProperties.GetProperty("ReverseMask")
                m_bRunMacroBefore = MapSeriesProperties.GetProperty("RunMacroBefore")
                m_sMacroBeforeDocument = MapSeriesProperties.GetProperty("MacroBeforeDocument")
                m_sMacroBeforeModule = MapSeriesProperties.GetProperty("MacroBeforeModule")
                m_sMacroBeforeMacro = MapSeriesProperties.GetProperty("MacroBeforeMacro")
                m_bRunMacroAfter = MapSeriesProperties.GetProperty("RunMacroAfter")
                m_sMacroAfterDocument = MapSeriesProperties.GetProperty("MacroAfterDocument")
                m_sMacroAfterModule = MapSeriesProperties.GetProperty("MacroAfterModule")
                m_sMacroAfterMacro = MapSeriesProperties.GetProperty("MacroAfterMacro")
                m_bSetReferenceGrid = MapSeriesProperties.GetProperty("SetReferenceGrid")
                m_sGridFieldName = MapSeriesProperties.GetProperty("GridFieldName")
                m_bExpandMask = MapSeriesProperties.GetProperty("ExpandMask")
                m_dMaskExpansion = MapSeriesProperties.GetProperty("MaskExpansion")
                ' Version 6 adds only Rounding to what version 5 reads.
                m_dRounding = MapSeriesProperties.GetProperty("Rounding")
                m_bExpandNeighborSearch = False
                m_dNeighborSearchExpansion = 0
                m_sMacroType = "VBA"
                m_dScaleMinimum = 0
                m_dScaleMaximum = 0
                m_bCoordianteSystemUpdate = False
                m_bCoordianteSystemAddPath = False
                m_bCoordianteSystemAddExtension = False
                m_sCoordianteSystemField = "<None>"
                m_sCoordianteSystemPath = ""
                m_sCoordianteSystemExtension = ".prj"

                'PREPARED ARCGIS 10 MODIFICATIONS
                m_pDefinitionQueryLayers = New PropertySet
                m_pDefinitionQueryStatus = New PropertySet
                m_pDefinitionQueryProperties = New PropertySet
            ElseIf lSeriesVersion = 7 Then
                m_bLabelTop = MapSeriesProperties.GetProperty("LabelTop")
                m_bLabelBottom = MapSeriesProperties.GetProperty("LabelBottom")
                m_bLabelLeft = MapSeriesProperties.GetProperty("LabelLeft")
                m_bLabelRight = MapSeriesProperties.GetProperty("LabelRight")
                m_bRotateAdjacentCorners = MapSeriesProperties.GetProperty("RotateAdjacentCorners")
                m_bMask = MapSeriesProperties.GetProperty("Mask")
                m_bMaskWithLayer = MapSeriesProperties.GetProperty("MaskWithLayer")
                m_pMaskSymbol = MapSeriesProperties.GetProperty("MaskSymbol")
                m_iMaskTransparency = MapSeriesProperties.GetProperty("MaskTransparency")
                m_bSetReferenceScale = MapSeriesProperties.GetProperty("SetReferenceScale")
                m_sReferenceScaleFieldName = MapSeriesProperties.GetProperty("ReferenceScaleFieldName")
                m_bSetPageName = MapSeriesProperties.GetProperty("SetPageName")
                m_sPageNameFieldName = MapSeriesProperties.GetProperty("PageNameFieldName")
                m_bUniformAdjacentSymbol = MapSeriesProperties.GetProperty("UniformAdjacentSymbol")
                m_pAdjacentSymbolTop = MapSeriesProperties.GetProperty("AdjacentSymbolTop")
                m_pAdjacentSymbolBottom = MapSeriesProperties.GetProperty("AdjacentSymbolBottom")
                m_pAdjacentSymbolLeft = MapSeriesProperties.GetProperty("AdjacentSymbolLeft")
                m_pAdjacentSymbolRight = MapSeriesProperties.GetProperty("AdjacentSymbolRight")
                m_dAdjacentDistanceTop = MapSeriesProperties.GetProperty("AdjacentDistanceTop")
                m_dAdjacentDistanceBottom = MapSeriesProperties.GetProperty("AdjacentDistanceBottom")
                m_dAdjacentDistanceLeft = MapSeriesProperties.GetProperty("AdjacentDistanceLeft")
                m_dAdjacentDistanceRight = MapSeriesProperties.GetProperty("AdjacentDistanceRight")
                m_bReverseMask = MapSeriesProperties.GetProperty("ReverseMask")
                m_bRunMacroBefore = MapSeriesProperties.GetProperty("RunMacroBefore")
                m_sMacroBeforeDocument = MapSeriesProperties.GetProperty("MacroBeforeDocument")
                m_sMacroBeforeModule = MapSeriesProperties.GetProperty("MacroBeforeModule")
                m_sMacroBeforeMacro = MapSeriesProperties.GetProperty("MacroBeforeMacro")
                m_bRunMacroAfter = MapSeriesProperties.GetProperty("RunMacroAfter")
                m_sMacroAfterDocument = MapSeriesProperties.GetProperty("MacroAfterDocument")
                m_sMacroAfterModule = MapSeriesProperties.GetProperty("MacroAfterModule")
                m_sMacroAfterMacro = MapSeriesProperties.GetProperty("MacroAfterMacro")
                m_bSetReferenceGrid = MapSeriesProperties.GetProperty("SetReferenceGrid")
                m_sGridFieldName = MapSeriesProperties.GetProperty("GridFieldName")
                m_bExpandMask = MapSeriesProperties.GetProperty("ExpandMask")
                m_dMaskExpansion = MapSeriesProperties.GetProperty("MaskExpansion")
                m_dRounding = MapSeriesProperties.GetProperty("Rounding")
                ' Version 7 adds the neighbor search expansion and MacroType.
                m_bExpandNeighborSearch = MapSeriesProperties.GetProperty("ExpandNeighborSearch")
                m_dNeighborSearchExpansion = MapSeriesProperties.GetProperty("NeighborSearchExpansion")
                m_sMacroType = MapSeriesProperties.GetProperty("MacroType")
                ' The scale limits and the coordinate-system settings come only with version 8, so
                ' they default to 0, off, "<None>", an empty path and an extension of ".prj".
                m_dScaleMinimum = 0
                m_dScaleMaximum = 0
                m_bCoordianteSystemUpdate = False
                m_bCoordianteSystemAddPath = False
                m_bCoordianteSystemAddExtension = False
                m_sCoordianteSystemField = "<None>"
                m_sCoordianteSystemPath = ""
                m_sCoordianteSystemExtension = ".prj"

                'PREPARED ARCGIS 10 MODIFICATIONS
                m_pDefinitionQueryLayers = New PropertySet
                m_pDefinitionQueryStatus = New PropertySet
                m_pDefinitionQueryProperties = New PropertySet

            ElseIf lSeriesVersion >= 8 Then 'Allow to all future version
                ' Any version of 8 or higher is read with the version 8 key set, so a newer stored
                ' version must still contain every key listed here, and any extra keys it holds
                ' are not read.
                m_bLabelTop = MapSeriesProperties.GetProperty("LabelTop")
                m_bLabelBottom = MapSeriesProperties.GetProperty("LabelBottom")
                m_bLabelLeft = MapSeriesProperties.GetProperty("LabelLeft")
                m_bLabelRight = MapSeriesProperties.GetProperty("LabelRight")
                m_bRotateAdjacentCorners = MapSeriesProperties.GetProperty("RotateAdjacentCorners")
                m_bMask = MapSeriesProperties.GetProperty("Mask")
                m_bMaskWithLayer = MapSeriesProperties.GetProperty("MaskWithLayer")
                m_pMaskSymbol = MapSeriesProperties.GetProperty("MaskSymbol")
                m_iMaskTransparency = MapSeriesProperties.GetProperty("MaskTransparency")
                m_bSetReferenceScale = MapSeriesProperties.GetProperty("SetReferenceScale")
                m_sReferenceScaleFieldName = MapSeriesProperties.GetProperty("ReferenceScaleFieldName")
                m_bSetPageName = MapSeriesProperties.GetProperty("SetPageName")
                m_sPageNameFieldName = MapSeriesProperties.GetProperty("PageNameFieldName")
                m_bUniformAdjacentSymbol = MapSeriesProperties.GetProperty("UniformAdjacentSymbol")
                m_pAdjacentSymbolTop = MapSeriesProperties.GetProperty("AdjacentSymbolTop")
                m_pAdjacentSymbolBottom = MapSeriesProperties.GetProperty("AdjacentSymbolBottom")
                m_pAdjacentSymbolLeft = MapSeriesProperties.GetProperty("AdjacentSymbolLeft")
                m_pAdjacentSymbolRight = MapSeriesProperties.GetProperty("AdjacentSymbolRight")
                m_dAdjacentDistanceTop = MapSeriesProperties.GetProperty("AdjacentDistanceTop")
                m_dAdjacentDistanceBottom = MapSeriesProperties.GetProperty("AdjacentDistanceBottom")
                m_dAdjacentDistanceLeft = MapSeriesProperties.GetProperty("AdjacentDistanceLeft")
                m_dAdjacentDistanceRight = MapSeriesProperties.GetProperty("AdjacentDistanceRight")
                m_bReverseMask = MapSeriesProperties.GetProperty("ReverseMask")
                m_bRunMacroBefore = MapSeriesProperties.GetProperty("RunMacroBefore")
                m_sMacroBeforeDocument = MapSeriesProperties.GetProperty("MacroBeforeDocument")
                m_sMacroBeforeModule = MapSeriesProperties.GetProperty("MacroBeforeModule")
                m_sMacroBeforeMacro = MapSeriesProperties.GetProperty("MacroBeforeMacro")
                m_bRunMacroAfter = MapSeriesProperties.GetProperty("RunMacroAfter")
                m_sMacroAfterDocument = MapSeriesProperties.GetProperty("MacroAfterDocument")
                m_sMacroAfterModule = MapSeriesProperties.GetProperty("MacroAfterModule")
                m_sMacroAfterMacro = MapSeriesProperties.GetProperty("MacroAfterMacro")
                m_bSetReferenceGrid = MapSeriesProperties.GetProperty("SetReferenceGrid")
                m_sGridFieldName = MapSeriesProperties.GetProperty("GridFieldName")
                m_bExpandMask = MapSeriesProperties.GetProperty("ExpandMask")
                m_dMaskExpansion = MapSeriesProperties.GetProperty("MaskExpansion")
                m_dRounding = MapSeriesProperties.GetProperty("Rounding")
                m_bExpandNeighborSearch = MapSeriesProperties.GetProperty("ExpandNeighborSearch")
                m_dNeighborSearchExpansion = MapSeriesProperties.GetProperty("NeighborSearchExpansion")
                m_sMacroType = MapSeriesProperties.GetProperty("MacroType")
                ' ScaleMinimum, ScaleMaximum and the "CoordianteSystem" keys exist only from
                ' version 8, and the key names must match the stored spelling exactly.
                m_dScaleMinimum = MapSeriesProperties.GetProperty("ScaleMinimum")
                m_dScaleMaximum = MapSeriesProperties.GetProperty("ScaleMaximum")
                m_bCoordianteSystemUpdate = MapSeriesProperties.GetProperty("CoordianteSystemUpdate")
                m_bCoordianteSystemAddPath = MapSeriesProperties.GetProperty("CoordianteSystemAddPath")
                m_bCoordianteSystemAddExtension = MapSeriesProperties.GetProperty("CoordianteSystemAddExtension")
                m_sCoordianteSystemField = MapSeriesProperties.GetProperty("CoordianteSystemField")
                m_sCoordianteSystemPath = MapSeriesProperties.GetProperty("CoordianteSystemPath")
                m_sCoordianteSystemExtension = MapSeriesProperties.GetProperty("CoordianteSystemExtension")

                'ADDED ARCGIS 10 MODIFICATIONS
                m_pDefinitionQueryLayers = MapSeriesProperties.GetProperty("DefinitionQueryLayers")
                m_pDefinitionQueryStatus = MapSeriesProperties.GetProperty("DefinitionQueryStatus")
                m_pDefinitionQueryProperties = MapSeriesProperties.GetProperty("DefinitionQueryProperties")
            End If

            ' "<None>" means the series has no index layer: the frame counts as one page and the
            ' method returns before any layer lookup, leaving m_pFeatureLayer, m_pPageFeatures and
            ' the cached page data untouched.
            If m_sIndexLayerName = "<None>" Then
                m_lPageCount = 1
                m_bMapFrameSet = True
                Exit Sub
            End If

            Dim pMap As IMap
            ' The index layer is looked up by name in this frame's own map, so a layer renamed or
            ' removed after the settings were saved fails the check below.
            pMap = m_pMapFrame.Map
            'Determine page count
            Dim pFLayer As IFeatureLayer
            Dim pFClass As IFeatureClass

            pFLayer = FindFeatureLayer(m_sIndexLayerName, pMap)
            If pFLayer Is Nothing Then
                Err.Raise(vbObjectError + 513, "GarleRenManager.SetMapFrame", "Selected index layer no longer exists.")
            End If
            ' Reset before the test so that a join found on an earlier call does not carry over.
            m_bHasJoinedTable = False
            Dim pPosDispTab As IDisplayTable
            pPosDispTab = pFLayer
            ' A display table that is an IRelQueryTable means the layer has a joined table; that
            ' changes which feature class is queried and how the index field is written in the
            ' where clause.
            If TypeOf pPosDispTab.DisplayTable Is IRelQueryTable Then
                m_bHasJoinedTable = True
            End If
            ' Only polygon index layers are accepted; the check uses the layer's base feature
            ' class even when a join is present.
            If pFLayer.FeatureClass.ShapeType <> ESRI.ArcGIS.Geometry.esriGeometryType.esriGeometryPolygon Then
                Err.Raise(vbObjectError + 513, "GarleRenManager.SetMapFrame", "Selected index layer must be a polygon layer.")
            End If
            m_pFeatureLayer = pFLayer

            bUpdatePageCount = False
            ' Version 1 settings hold no page list, so they always rebuild it.
            If lSeriesVersion = 1 Then bUpdatePageCount = True
            If Not bUpdatePageCount Then
                bIsPageCountCurrent = MapSeriesProperties.GetProperty("IsPageCountCurrent")
                If bIsPageCountCurrent Then
                    rValue = MapSeriesProperties.GetProperty("LastPageCountUpdate")
                    ' The cached list is used only within ten minutes: the cutoff is 600 seconds
                    ' before now, so a list saved 5 minutes ago (300 s) is reused and one saved 15
                    ' minutes ago (900 s) triggers a rebuild.
                    If rValue > DateAdd(DateInterval.Second, -600, Now) Then
                        'page collectionproperty exists. Use value
                        'and then update if term is met.
                        m_lPageCount = MapSeriesProperties.GetProperty("CurrentPageCount")
                        ' CurrentPageCount and CurrentPageCollection are written together in the
                        ' rebuild below, so the reused count and collection come from the same
                        ' rebuild.
                        m_pPageFeatures = MapSeriesProperties.GetProperty("CurrentPageCollection")
                    Else
                        bUpdatePageCount = True
                    End If
                Else
                    ' A list never marked current is always rebuilt.
                    bUpdatePageCount = True
                End If
            End If

            If bUpdatePageCount = True Then
                Dim pQFilter As IQueryFilter
                pQFilter = New QueryFilter
                Dim pGeoFLayer As IGeoFeatureLayer
                pGeoFLayer = pFLayer
                If m_bHasJoinedTable Then
                    ' With a join, the display feature class is queried so the index field and the
                    ' where clause can refer to joined fields; otherwise the layer's own feature
                    ' class is used.
                    pFClass = pGeoFLayer.DisplayFeatureClass
                Else
                    pFClass = pFLayer.FeatureClass
                End If
                Dim pFDef As IFeatureLayerDefinition
                pFDef = m_pFeatureLayer
                Dim sWhereClause As String = ""
                ' The layer's definition expression is the base filter, so pages come only from
                ' features that pass the layer's definition query.
                sWhereClause = pFDef.DefinitionExpression
                ' When sorting by an index field, rows with a null index value are excluded, so
                ' every entry placed in the sort list below has a value. For example, a definition
                ' expression "ZONE = 1" with index field PAGE becomes "ZONE = 1 AND PAGE is not
                ' null"; with a join the field name goes through Quoted first.
                If m_bSortIndex And m_sIndexFieldName <> "<None>" Then
                    If Len(sWhereClause) > 0 Then
                        If m_bHasJoinedTable Then
                            sWhereClause = sWhereClause & " AND " & Quoted(m_sIndexFieldName) & " is not null"
                        Else
                            sWhereClause = sWhereClause & " AND " & m_sIndexFieldName & " is not null"
                        End If
                    Else
                        If m_bHasJoinedTable Then
                            sWhereClause = Quoted(m_sIndexFieldName) & " is not null"
                        Else
                            sWhereClause = m_sIndexFieldName & " is not null"
                        End If
                    End If
                End If
                pQFilter.WhereClause = sWhereClause
                m_lPageCount = pFClass.FeatureCount(pQFilter)
                m_pPageFeatures = New PropertySet
                If m_bSortIndex And m_sIndexFieldName <> "<None>" Then
                    Dim frmTempRes As frmResources
                    ' A frmResources instance is created only to use its lstSorter list box; the
                    ' page order is the order in which that list box holds its string items.
                    frmTempRes = New frmResources
                    frmTempRes.lstSorter.Items.Clear()
                    m_pPageFeatures = New PropertySet
                    Dim pFCursor As IFeatureCursor
                    pFCursor = pFClass.Search(pQFilter, True)
                    Dim lFldPos As Integer
                    ' The field is found on the cursor's own field list, which with a join belongs
                    ' to the display feature class.
                    lFldPos = pFCursor.FindField(m_sIndexFieldName)
                    Dim pFld As IField
                    pFld = pFCursor.Fields.Field(lFldPos)
                    Dim sPageNumInFormat As String
                    ' For a numeric index field, the maximum over the filtered rows feeds
                    ' PaddedPageNumberFormatString, and every numeric value is formatted with that
                    ' one string, so all numeric entries share one text layout in the list.
                    If pFld.Type <> ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeString Then
                        Dim pDataStat As IDataStatistics
                        pDataStat = New DataStatistics
                        pDataStat.SampleRate = -1
                        pDataStat.Field = m_sIndexFieldName
                        pDataStat.Cursor = pFCursor
                        Dim pStatRes As IStatisticsResults
                        pStatRes = pDataStat.Statistics
                        Dim dVal As Double
                        dVal = pStatRes.Maximum
                        sPageNumInFormat = PaddedPageNumberFormatString(dVal)
                        ' Computing the statistics reads through the first cursor, so a fresh
                        ' cursor with the same filter is opened before the features are walked;
                        ' string fields skip this and walk the first cursor directly.
                        pFCursor = pFClass.Search(pQFilter, True)
                    End If
                    Dim pFeature As IFeature
                    pFeature = pFCursor.NextFeature
                    Dim vAttribute As Object
                    Dim lOID As Integer
                    Do Until pFeature Is Nothing
                        ' Features with an empty shape are skipped here and in the unsorted path,
                        ' so they never become pages.
                        If Not pFeature.Shape.IsEmpty Then
                            vAttribute = pFeature.Value(lFldPos)
                            If pFld.Type <> ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeString Then
                                vAttribute = VB6.Format(vAttribute, sPageNumInFormat)
                            End If
                            lOID = pFeature.OID
                            ' Each entry is the index value text, the separator "$$", then the
                            ' object ID; for example, a string value "A12" on feature 42 gives
                            ' "A12$$42".
                            frmTempRes.lstSorter.Items.Add(vAttribute & "$$" & CStr(lOID))
                        End If
                        pFeature = pFCursor.NextFeature
                    Loop
                    Dim i As Integer
                    Dim s As String
                    Dim sParts() As String
                    ' Page numbers are 1-based keys "1", "2" and so on, mapped to object IDs. With
                    ' the reverse flag the list is read from the end: for 4 entries, page 1 takes
                    ' entry 3 and page 4 takes entry 0.
                    For i = 0 To frmTempRes.lstSorter.Items.Count - 1
                        If m_bReverseSort Then
                            s = VB6.GetItemString(frmTempRes.lstSorter, frmTempRes.lstSorter.Items.Count - 1 - i)
                        Else
                            s = VB6.GetItemString(frmTempRes.lstSorter, i)
                        End If
                        ' Only the ID after the separator is kept, because the index value text
                        ' was needed only to place the entry in the list.
                        sParts = Split(s, "$$")
                        lOID = CLng(sParts(1))
                        m_pPageFeatures.SetProperty(CStr(i + 1), lOID)
                    Next i
                    ' The list box is emptied and the form reference dropped once the order has
                    ' been copied into m_pPageFeatures.
                    frmTempRes.lstSorter.Items.Clear()
                    frmTempRes = Nothing
                Else
                    ' Without sorting, pages follow the cursor's row order. For example, rows with
                    ' OIDs 10, 12 (empty shape) and 15 give "1" → 10 and "2" → 15.
                    m_pPageFeatures = New PropertySet
                    Dim i As Integer
                    i = 1
                    Dim pFCursor As IFeatureCursor
                    ' Both branches search the same layer object, viewed through IGeoFeatureLayer
                    ' when joined and through m_pFeatureLayer otherwise.
                    If m_bHasJoinedTable Then
                        pFCursor = pGeoFLayer.Search(pQFilter, True)
                    Else
                        pFCursor = m_pFeatureLayer.Search(pQFilter, True)
                    End If

                    Dim pFeature As IFeature
                    pFeature = pFCursor.NextFeature
                    Dim lOID As Integer
                    Do Until pFeature Is Nothing
                        If Not pFeature.Shape.IsEmpty Then
                            lOID = pFeature.OID
                            m_pPageFeatures.SetProperty(CStr(i), lOID)
                            i = i + 1
                        End If
                        pFeature = pFCursor.NextFeature
                    Loop
                End If
                ' Features with an empty shape got no entry, so the count is the number of entries.
                m_lPageCount = m_pPageFeatures.Count
                ' The rebuilt list is stamped as current with the present time, which starts a new
                ' ten-minute reuse window for later calls.
                MapSeriesProperties.SetProperty("IsPageCountCurrent", True)
                MapSeriesProperties.SetProperty("LastPageCountUpdate", Now())
                MapSeriesProperties.SetProperty("CurrentPageCount", m_lPageCount)
                Dim pOCopy As IObjectCopy
                ' The stored collection is an IObjectCopy copy, so m_pPageFeatures and the set
                ' saved in the settings are separate objects.
                pOCopy = New ObjectCopy
                Dim pPSet As IPropertySet
                pPSet = pOCopy.Copy(m_pPageFeatures)
                MapSeriesProperties.SetProperty("CurrentPageCollection", pPSet)
                ' The updated settings go back to the frame only after a rebuild; when the cached
                ' list is reused, nothing is written.
                SetSeriesProperties(MapFrame, MapSeriesProperties)
            End If
            ' This line runs only when no step above threw, so a True m_bMapFrameSet means both
            ' the settings and the page list were loaded on this path.
            m_bMapFrameSet = True
        Catch excep As Exception
            ' The exception is shown to the user and not rethrown, so the call returns normally
            ' after the dialog.
            HandledExceptionManager.ShowDialog("An error has occured while attempting read map series frame properties." & vbCrLf, "", "", excep, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

End Class
