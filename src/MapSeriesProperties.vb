' Loads a stored set of map series settings into the page's fields and then shows them in the
' page's controls. SetupForActivation first reads the keys that every stored version carries from
' m_MapSeriesProperties. It then branches on the stored Version number: each newer version reads
' more keys, and every key that an older version lacks gets a fixed default. For example, version
' 4 reads ReverseMask but still turns both macro hooks off and sets MacroType to "VBA". After the
' fields are filled, PopulateForm writes them to the controls, the first tab is selected, and the
' whole tab control is enabled only when Common_Functions.LicenseLevel returns 1 or more. The
' m_bInitializing flag is True for the whole load and is cleared only as the last step, and Option
' Strict Off lets each value returned by GetProperty be converted implicitly to its field's type
' at runtime.
Option Strict Off
Option Explicit On

Imports ESRI.ArcGIS.ADF
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.esriSystem
<Microsoft.VisualBasic.ComClass("E617E74C-0A0A-4024-8C6B-0F56AB0AEF27", "8E2F0203-D627-4A1E-9E8B-B0AA45DB4BF5", "342C5615-683C-4471-BC1F-8FAE717B87AD"), System.Runtime.InteropServices.ProgId("GarleRenFrame.MapSeriesPropertyPage")> Partial Public Class MapSeriesPropertyPage
    Inherits System.Windows.Forms.UserControl
    Implements ESRI.ArcGIS.Framework.IComPropertyPage
#Region "Interface Members"

    ''' <summary>
    ''' Run on each activation of the page, so every run rebuilds all page fields from
    ''' m_MapSeriesProperties and discards any edits made earlier in the page but not saved back to
    ''' that store.
    ''' </summary>
    Private Sub SetupForActivation()
        Const c_sPROC As String = "MapSeriesPropertyPage_Activated"
        ' pClone makes one copy of the single adjacent symbol for each side when the stored
        ' version is 1 or 2. pGray and pFillSymbol are used only to build the default mask symbol
        ' for version 1.
        Dim pClone As IClone
        Dim pGray As IGrayColor
        Dim pFillSymbol As IFillSymbol

        ' Set before any field or control is touched, because PopulateForm and the tab selection
        ' below write to controls while this flag must already read True. It is cleared only at
        ' the end of the method.
        m_bInitializing = True          ' Don't activate any changed handlers during activation  'Changed 08/31/02
        ' Reset so that loading the stored values is not itself counted as a change to the initial
        ' properties.
        m_bInitialPropertiesChanged = False             'Changed 08/31/02

        'Get properties.
        m_sIndexLayerName = m_MapSeriesProperties.GetProperty("IndexLayerName")
        ' From here on, each key is looked up by its exact string, so a key must match the name it
        ' was stored under. The returned value is converted to the field's type when assigned, and
        ' a value that cannot be converted raises a runtime error.
        m_bSortIndex = m_MapSeriesProperties.GetProperty("SortIndex")
        m_bReverseSort = m_MapSeriesProperties.GetProperty("ReverseSort")
        m_sIndexFieldName = m_MapSeriesProperties.GetProperty("IndexFieldName")
        m_lExtentType = m_MapSeriesProperties.GetProperty("ExtentType")
        m_sMarginType = m_MapSeriesProperties.GetProperty("MarginType")
        m_dMarginDistance = m_MapSeriesProperties.GetProperty("MarginDistance")
        m_dFixedScale = m_MapSeriesProperties.GetProperty("FixedScale")
        m_sScaleFieldName = m_MapSeriesProperties.GetProperty("ScaleFieldName")
        m_bRotatePages = m_MapSeriesProperties.GetProperty("RotatePages")
        m_sRotateFieldName = m_MapSeriesProperties.GetProperty("RotateFieldName")
        m_bLabelAdjacent = m_MapSeriesProperties.GetProperty("LabelAdjacent")
        m_sAdjacentText = m_MapSeriesProperties.GetProperty("AdjacentText")
        ' This is the one symbol object read for every version. In versions 1 and 2 it is the
        ' source that the four per-side symbols are cloned from. From version 3 on, it is left as
        ' read and the per-side symbols come from their own keys.
        m_pAdjacentSymbol = m_MapSeriesProperties.GetProperty("AdjacentSymbol")
        m_dAdjacentDistance = m_MapSeriesProperties.GetProperty("AdjacentDistance")
        m_bAutoRotateAdjacent = m_MapSeriesProperties.GetProperty("AutoRotateAdjacent")
        ' The four rotation values for top, bottom, left and right are read whatever the version,
        ' unlike the per-side symbols and distances, which depend on it.
        m_lRotatateAdjacentTop = m_MapSeriesProperties.GetProperty("RotatateAdjacentTop")
        m_lRotatateAdjacentBottom = m_MapSeriesProperties.GetProperty("RotatateAdjacentBottom")
        m_lRotatateAdjacentLeft = m_MapSeriesProperties.GetProperty("RotatateAdjacentLeft")
        m_lRotatateAdjacentRight = m_MapSeriesProperties.GetProperty("RotatateAdjacentRight")
        m_bListAllAdjacent = m_MapSeriesProperties.GetProperty("ListAllAdjacent")
        m_lDefaultPage = m_MapSeriesProperties.GetProperty("DefaultPage")
        m_lStartPage = m_MapSeriesProperties.GetProperty("StartPage")
        m_bClipFrame = m_MapSeriesProperties.GetProperty("ClipFrame")
        m_bCanDrawPages = m_MapSeriesProperties.GetProperty("CanDrawPages")
        ' CInt turns the stored Version into an Integer before matching. A value below 1 matches
        ' no Case, so all the fields set inside this Select keep whatever values they already held
        ' from an earlier activation or from their declarations.
        Select Case CInt(m_MapSeriesProperties.GetProperty("Version")) '08/14/02
            ' Version 1 stores none of the per-side label, mask or macro keys. All four sides are
            ' labelled, corner rotation is on, masking is off with the with-layer option on, and
            ' the mask gets a newly built fill symbol.
            Case 1
                m_bLabelTop = True
                m_bLabelBottom = True
                m_bLabelLeft = True
                m_bLabelRight = True
                m_bRotateAdjacentCorners = True
                m_bMask = False
                m_bMaskWithLayer = True
                ' A new GrayColor at level 150 and a new SimpleFillSymbol are created on each
                ' activation, so the page's default mask symbol is its own instance and is not
                ' shared with anything else. The transparency default, 75, is set two lines below.
                pGray = New GrayColor
                pGray.Level = 150
                pFillSymbol = New SimpleFillSymbol
                pFillSymbol.Color = pGray
                m_pMaskSymbol = pFillSymbol
                m_iMaskTransparency = 75
                m_bSetReferenceScale = False
                ' The literal "<None>" is the value used here to mean that no field is chosen. The
                ' same text is used for the reference scale, page name and grid field defaults in
                ' every branch that does not read them.
                m_sReferenceScaleFieldName = "<None>"
                m_bSetPageName = False
                m_sPageNameFieldName = "<None>"
                m_bUniformAdjacentSymbol = True
                ' Precondition: the stored AdjacentSymbol must be a non-Nothing object that
                ' implements IClone. The cast is implicit, and the Clone calls below raise an
                ' error otherwise.
                pClone = m_pAdjacentSymbol
                ' Four separate clones are made so that each side's symbol can later be changed on
                ' its own without altering the other sides or m_pAdjacentSymbol itself.
                m_pAdjacentSymbolTop = pClone.Clone
                m_pAdjacentSymbolBottom = pClone.Clone
                m_pAdjacentSymbolLeft = pClone.Clone
                m_pAdjacentSymbolRight = pClone.Clone
                ' Every side starts at the one stored distance. For example, an AdjacentDistance
                ' of 0.5 makes all four per-side distances 0.5.
                m_dAdjacentDistanceTop = m_dAdjacentDistance
                m_dAdjacentDistanceBottom = m_dAdjacentDistance
                m_dAdjacentDistanceLeft = m_dAdjacentDistance
                m_dAdjacentDistanceRight = m_dAdjacentDistance
                m_bReverseMask = False
                ' Both macro hooks are off, and their document, module and macro names are empty,
                ' for every version below 5.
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
                ' MacroType is "VBA" in every branch except the one for version 7 or higher, where
                ' it is read from the store.
                m_sMacroType = "VBA"
            ' Version 2 adds the four label-side flags, corner rotation and the three mask
            ' settings to the stored keys. Every other version-dependent field gets the same
            ' defaults as version 1.
            Case 2
                m_bLabelTop = m_MapSeriesProperties.GetProperty("LabelTop")
                m_bLabelBottom = m_MapSeriesProperties.GetProperty("LabelBottom")
                m_bLabelLeft = m_MapSeriesProperties.GetProperty("LabelLeft")
                m_bLabelRight = m_MapSeriesProperties.GetProperty("LabelRight")
                m_bRotateAdjacentCorners = m_MapSeriesProperties.GetProperty("RotateAdjacentCorners")
                m_bMask = m_MapSeriesProperties.GetProperty("Mask")
                m_bMaskWithLayer = m_MapSeriesProperties.GetProperty("MaskWithLayer")
                m_pMaskSymbol = m_MapSeriesProperties.GetProperty("MaskSymbol")
                m_iMaskTransparency = m_MapSeriesProperties.GetProperty("MaskTransparency")
                ' Reference scale and page name are not stored before version 3, so they are
                ' defaulted to off and "<None>".
                m_bSetReferenceScale = False
                m_sReferenceScaleFieldName = "<None>"
                m_bSetPageName = False
                m_sPageNameFieldName = "<None>"
                m_bUniformAdjacentSymbol = True
                ' The per-side symbols are cloned from the single symbol here for the same reason
                ' as in version 1.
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
                m_bExpandMask = False
                m_dMaskExpansion = 0
                m_sGridFieldName = "<None>"
                m_dRounding = 0
                m_bExpandNeighborSearch = False
                m_dNeighborSearchExpansion = 0
                m_sMacroType = "VBA"
            ' Version 3 adds reference scale, page name, the uniform-symbol flag, and per-side
            ' symbols and distances. No cloning is done here, because each side is read from its
            ' own key.
            Case 3
                m_bLabelTop = m_MapSeriesProperties.GetProperty("LabelTop")
                m_bLabelBottom = m_MapSeriesProperties.GetProperty("LabelBottom")
                m_bLabelLeft = m_MapSeriesProperties.GetProperty("LabelLeft")
                m_bLabelRight = m_MapSeriesProperties.GetProperty("LabelRight")
                m_bRotateAdjacentCorners = m_MapSeriesProperties.GetProperty("RotateAdjacentCorners")
                m_bMask = m_MapSeriesProperties.GetProperty("Mask")
                m_bMaskWithLayer = m_MapSeriesProperties.GetProperty("MaskWithLayer")
                m_pMaskSymbol = m_MapSeriesProperties.GetProperty("MaskSymbol")
                m_iMaskTransparency = m_MapSeriesProperties.GetProperty("MaskTransparency")
                m_bSetReferenceScale = m_MapSeriesProperties.GetProperty("SetReferenceScale")
                m_sReferenceScaleFieldName = m_MapSeriesProperties.GetProperty("ReferenceScaleFieldName")
                m_bSetPageName = m_MapSeriesProperties.GetProperty("SetPageName")
                m_sPageNameFieldName = m_MapSeriesProperties.GetProperty("PageNameFieldName")
                m_bUniformAdjacentSymbol = m_MapSeriesProperties.GetProperty("UniformAdjacentSymbol")
                ' These per-side symbols replace anything cloned on an earlier activation. The
                ' single m_pAdjacentSymbol is not copied into them in this branch.
                m_pAdjacentSymbolTop = m_MapSeriesProperties.GetProperty("AdjacentSymbolTop")
                m_pAdjacentSymbolBottom = m_MapSeriesProperties.GetProperty("AdjacentSymbolBottom")
                m_pAdjacentSymbolLeft = m_MapSeriesProperties.GetProperty("AdjacentSymbolLeft")
                m_pAdjacentSymbolRight = m_MapSeriesProperties.GetProperty("AdjacentSymbolRight")
                m_dAdjacentDistanceTop = m_MapSeriesProperties.GetProperty("AdjacentDistanceTop")
                m_dAdjacentDistanceBottom = m_MapSeriesProperties.GetProperty("AdjacentDistanceBottom")
                m_dAdjacentDistanceLeft = m_MapSeriesProperties.GetProperty("AdjacentDistanceLeft")
                m_dAdjacentDistanceRight = m_MapSeriesProperties.GetProperty("AdjacentDistanceRight")
                ' ReverseMask is first read in version 4, so it is forced off here.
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
            ' Version 4 reads everything that version 3 does plus ReverseMask. The macro, grid,
            ' mask-expansion, rounding and neighbor-search fields still take defaults.
            Case 4
                m_bLabelTop = m_MapSeriesProperties.GetProperty("LabelTop")
                m_bLabelBottom = m_MapSeriesProperties.GetProperty("LabelBottom")
                m_bLabelLeft = m_MapSeriesProperties.GetProperty("LabelLeft")
                m_bLabelRight = m_MapSeriesProperties.GetProperty("LabelRight")
                m_bRotateAdjacentCorners = m_MapSeriesProperties.GetProperty("RotateAdjacentCorners")
                m_bMask = m_MapSeriesProperties.GetProperty("Mask")
                m_bMaskWithLayer = m_MapSeriesProperties.GetProperty("MaskWithLayer")
                m_pMaskSymbol = m_MapSeriesProperties.GetProperty("MaskSymbol")
                m_iMaskTransparency = m_MapSeriesProperties.GetProperty("MaskTransparency")
                m_bSetReferenceScale = m_MapSeriesProperties.GetProperty("SetReferenceScale")
                m_sReferenceScaleFieldName = m_MapSeriesProperties.GetProperty("ReferenceScaleFieldName")
                m_bSetPageName = m_MapSeriesProperties.GetProperty("SetPageName")
                m_sPageNameFieldName = m_MapSeriesProperties.GetProperty("PageNameFieldName")
                m_bUniformAdjacentSymbol = m_MapSeriesProperties.GetProperty("UniformAdjacentSymbol")
                m_pAdjacentSymbolTop = m_MapSeriesProperties.GetProperty("AdjacentSymbolTop")
                m_pAdjacentSymbolBottom = m_MapSeriesProperties.GetProperty("AdjacentSymbolBottom")
                m_pAdjacentSymbolLeft = m_MapSeriesProperties.GetProperty("AdjacentSymbolLeft")
                m_pAdjacentSymbolRight = m_MapSeriesProperties.GetProperty("AdjacentSymbolRight")
                m_dAdjacentDistanceTop = m_MapSeriesProperties.GetProperty("AdjacentDistanceTop")
                m_dAdjacentDistanceBottom = m_MapSeriesProperties.GetProperty("AdjacentDistanceBottom")
                m_dAdjacentDistanceLeft = m_MapSeriesProperties.GetProperty("AdjacentDistanceLeft")
                m_dAdjacentDistanceRight = m_MapSeriesProperties.GetProperty("AdjacentDistanceRight")
                ' This is the only key that version 4 adds over version 3.
                m_bReverseMask = m_MapSeriesProperties.GetProperty("ReverseMask")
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
            ' Version 5 adds both macro hooks with their document, module and macro names, the
            ' reference grid with its field, and mask expansion.
            Case 5
                m_bLabelTop = m_MapSeriesProperties.GetProperty("LabelTop")
                m_bLabelBottom = m_MapSeriesProperties.GetProperty("LabelBottom")
                m_bLabelLeft = m_MapSeriesProperties.GetProperty("LabelLeft")
                m_bLabelRight = m_MapSeriesProperties.GetProperty("LabelRight")
                m_bRotateAdjacentCorners = m_MapSeriesProperties.GetProperty("RotateAdjacentCorners")
                m_bMask = m_MapSeriesProperties.GetProperty("Mask")
                m_bMaskWithLayer = m_MapSeriesProperties.GetProperty("MaskWithLayer")
                m_pMaskSymbol = m_MapSeriesProperties.GetProperty("MaskSymbol")
                m_iMaskTransparency = m_MapSeriesProperties.GetProperty("MaskTransparency")
                m_bSetReferenceScale = m_MapSeriesProperties.GetProperty("SetReferenceScale")
                m_sReferenceScaleFieldName = m_MapSeriesProperties.GetProperty("ReferenceScaleFieldName")
                m_bSetPageName = m_MapSeriesProperties.GetProperty("SetPageName")
                m_sPageNameFieldName = m_MapSeriesProperties.GetProperty("PageNameFieldName")
                m_bUniformAdjacentSymbol = m_MapSeriesProperties.GetProperty("UniformAdjacentSymbol")
                m_pAdjacentSymbolTop = m_MapSeriesProperties.GetProperty("AdjacentSymbolTop")
                m_pAdjacentSymbolBottom = m_MapSeriesProperties.GetProperty("AdjacentSymbolBottom")
                m_pAdjacentSymbolLeft = m_MapSeriesProperties.GetProperty("AdjacentSymbolLeft")
                m_pAdjacentSymbolRight = m_MapSeriesProperties.GetProperty("AdjacentSymbolRight")
                m_dAdjacentDistanceTop = m_MapSeriesProperties.GetProperty("AdjacentDistanceTop")
                m_dAdjacentDistanceBottom = m_MapSeriesProperties.GetProperty("AdjacentDistanceBottom")
                m_dAdjacentDistanceLeft = m_MapSeriesProperties.GetProperty("AdjacentDistanceLeft")
                m_dAdjacentDistanceRight = m_MapSeriesProperties.GetProperty("AdjacentDistanceRight")
                m_bReverseMask = m_MapSeriesProperties.GetProperty("ReverseMask")
                m_bRunMacroBefore = m_MapSeriesProperties.GetProperty("RunMacroBefore")
                m_sMacroBeforeDocument = m_MapSeriesProperties.GetProperty("MacroBeforeDocument")
                m_sMacroBeforeModule = m_MapSeriesProperties.GetProperty("MacroBeforeModule")
                m_sMacroBeforeMacro = m_MapSeriesProperties.GetProperty("MacroBeforeMacro")
                m_bRunMacroAfter = m_MapSeriesProperties.GetProperty("RunMacroAfter")
                m_sMacroAfterDocument = m_MapSeriesProperties.GetProperty("MacroAfterDocument")
                m_sMacroAfterModule = m_MapSeriesProperties.GetProperty("MacroAfterModule")
                m_sMacroAfterMacro = m_MapSeriesProperties.GetProperty("MacroAfterMacro")
                m_bSetReferenceGrid = m_MapSeriesProperties.GetProperty("SetReferenceGrid")
                m_sGridFieldName = m_MapSeriesProperties.GetProperty("GridFieldName")
                m_bExpandMask = m_MapSeriesProperties.GetProperty("ExpandMask")
                m_dMaskExpansion = m_MapSeriesProperties.GetProperty("MaskExpansion")
                ' Rounding is stored only from version 6 on, and neighbor search only from version
                ' 7, so both are defaulted to zero or off here.
                m_dRounding = 0
                m_bExpandNeighborSearch = False
                m_dNeighborSearchExpansion = 0
                m_sMacroType = "VBA"
            ' Version 6 reads everything that version 5 does plus Rounding.
            Case 6
                m_bLabelTop = m_MapSeriesProperties.GetProperty("LabelTop")
                m_bLabelBottom = m_MapSeriesProperties.GetProperty("LabelBottom")
                m_bLabelLeft = m_MapSeriesProperties.GetProperty("LabelLeft")
                m_bLabelRight = m_MapSeriesProperties.GetProperty("LabelRight")
                m_bRotateAdjacentCorners = m_MapSeriesProperties.GetProperty("RotateAdjacentCorners")
                m_bMask = m_MapSeriesProperties.GetProperty("Mask")
                m_bMaskWithLayer = m_MapSeriesProperties.GetProperty("MaskWithLayer")
                m_pMaskSymbol = m_MapSeriesProperties.GetProperty("MaskSymbol")
                m_iMaskTransparency = m_MapSeriesProperties.GetProperty("MaskTransparency")
                m_bSetReferenceScale = m_MapSeriesProperties.GetProperty("SetReferenceScale")
                m_sReferenceScaleFieldName = m_MapSeriesProperties.GetProperty("ReferenceScaleFieldName")
                m_bSetPageName = m_MapSeriesProperties.GetProperty("SetPageName")
                m_sPageNameFieldName = m_MapSeriesProperties.GetProperty("PageNameFieldName")
                m_bUniformAdjacentSymbol = m_MapSeriesProperties.GetProperty("UniformAdjacentSymbol")
                m_pAdjacentSymbolTop = m_MapSeriesProperties.GetProperty("AdjacentSymbolTop")
                m_pAdjacentSymbolBottom = m_MapSeriesProperties.GetProperty("AdjacentSymbolBottom")
                m_pAdjacentSymbolLeft = m_MapSeriesProperties.GetProperty("AdjacentSymbolLeft")
                m_pAdjacentSymbolRight = m_MapSeriesProperties.GetProperty("AdjacentSymbolRight")
                m_dAdjacentDistanceTop = m_MapSeriesProperties.GetProperty("AdjacentDistanceTop")
                m_dAdjacentDistanceBottom = m_MapSeriesProperties.GetProperty("AdjacentDistanceBottom")
                m_dAdjacentDistanceLeft = m_MapSeriesProperties.GetProperty("AdjacentDistanceLeft")
                m_dAdjacentDistanceRight = m_MapSeriesProperties.GetProperty("AdjacentDistanceRight")
                m_bReverseMask = m_MapSeriesProperties.GetProperty("ReverseMask")
                m_bRunMacroBefore = m_MapSeriesProperties.GetProperty("RunMacroBefore")
                m_sMacroBeforeDocument = m_MapSeriesProperties.GetProperty("MacroBeforeDocument")
                m_sMacroBeforeModule = m_MapSeriesProperties.GetProperty("MacroBeforeModule")
                m_sMacroBeforeMacro = m_MapSeriesProperties.GetProperty("MacroBeforeMacro")
                m_bRunMacroAfter = m_MapSeriesProperties.GetProperty("RunMacroAfter")
                m_sMacroAfterDocument = m_MapSeriesProperties.GetProperty("MacroAfterDocument")
                m_sMacroAfterModule = m_MapSeriesProperties.GetProperty("MacroAfterModule")
                m_sMacroAfterMacro = m_MapSeriesProperties.GetProperty("MacroAfterMacro")
                m_bSetReferenceGrid = m_MapSeriesProperties.GetProperty("SetReferenceGrid")
                m_sGridFieldName = m_MapSeriesProperties.GetProperty("GridFieldName")
                m_bExpandMask = m_MapSeriesProperties.GetProperty("ExpandMask")
                m_dMaskExpansion = m_MapSeriesProperties.GetProperty("MaskExpansion")
                m_dRounding = m_MapSeriesProperties.GetProperty("Rounding")
                ' Neighbor search and MacroType are not stored before version 7, so version 6
                ' still uses the off, 0 and "VBA" defaults.
                m_bExpandNeighborSearch = False
                m_dNeighborSearchExpansion = 0
                m_sMacroType = "VBA"
            ' Any version of 7 or more takes this branch and reads the full key set. This is the
            ' only branch that sets every version-dependent field from the store rather than from
            ' a default.
            Case Is >= 7
                m_bLabelTop = m_MapSeriesProperties.GetProperty("LabelTop")
                m_bLabelBottom = m_MapSeriesProperties.GetProperty("LabelBottom")
                m_bLabelLeft = m_MapSeriesProperties.GetProperty("LabelLeft")
                m_bLabelRight = m_MapSeriesProperties.GetProperty("LabelRight")
                m_bRotateAdjacentCorners = m_MapSeriesProperties.GetProperty("RotateAdjacentCorners")
                m_bMask = m_MapSeriesProperties.GetProperty("Mask")
                m_bMaskWithLayer = m_MapSeriesProperties.GetProperty("MaskWithLayer")
                m_pMaskSymbol = m_MapSeriesProperties.GetProperty("MaskSymbol")
                m_iMaskTransparency = m_MapSeriesProperties.GetProperty("MaskTransparency")
                m_bSetReferenceScale = m_MapSeriesProperties.GetProperty("SetReferenceScale")
                m_sReferenceScaleFieldName = m_MapSeriesProperties.GetProperty("ReferenceScaleFieldName")
                m_bSetPageName = m_MapSeriesProperties.GetProperty("SetPageName")
                m_sPageNameFieldName = m_MapSeriesProperties.GetProperty("PageNameFieldName")
                m_bUniformAdjacentSymbol = m_MapSeriesProperties.GetProperty("UniformAdjacentSymbol")
                m_pAdjacentSymbolTop = m_MapSeriesProperties.GetProperty("AdjacentSymbolTop")
                m_pAdjacentSymbolBottom = m_MapSeriesProperties.GetProperty("AdjacentSymbolBottom")
                m_pAdjacentSymbolLeft = m_MapSeriesProperties.GetProperty("AdjacentSymbolLeft")
                m_pAdjacentSymbolRight = m_MapSeriesProperties.GetProperty("AdjacentSymbolRight")
                m_dAdjacentDistanceTop = m_MapSeriesProperties.GetProperty("AdjacentDistanceTop")
                m_dAdjacentDistanceBottom = m_MapSeriesProperties.GetProperty("AdjacentDistanceBottom")
                m_dAdjacentDistanceLeft = m_MapSeriesProperties.GetProperty("AdjacentDistanceLeft")
                m_dAdjacentDistanceRight = m_MapSeriesProperties.GetProperty("AdjacentDistanceRight")
                m_bReverseMask = m_MapSeriesProperties.GetProperty("ReverseMask")
                m_bRunMacroBefore = m_MapSeriesProperties.GetProperty("RunMacroBefore")
                m_sMacroBeforeDocument = m_MapSeriesProperties.GetProperty("MacroBeforeDocument")
                m_sMacroBeforeModule = m_MapSeriesProperties.GetProperty("MacroBeforeModule")
                m_sMacroBeforeMacro = m_MapSeriesProperties.GetProperty("MacroBeforeMacro")
                m_bRunMacroAfter = m_MapSeriesProperties.GetProperty("RunMacroAfter")
                m_sMacroAfterDocument = m_MapSeriesProperties.GetProperty("MacroAfterDocument")
                m_sMacroAfterModule = m_MapSeriesProperties.GetProperty("MacroAfterModule")
                m_sMacroAfterMacro = m_MapSeriesProperties.GetProperty("MacroAfterMacro")
                m_bSetReferenceGrid = m_MapSeriesProperties.GetProperty("SetReferenceGrid")
                m_sGridFieldName = m_MapSeriesProperties.GetProperty("GridFieldName")
                m_bExpandMask = m_MapSeriesProperties.GetProperty("ExpandMask")
                m_dMaskExpansion = m_MapSeriesProperties.GetProperty("MaskExpansion")
                m_dRounding = m_MapSeriesProperties.GetProperty("Rounding")
                m_bExpandNeighborSearch = m_MapSeriesProperties.GetProperty("ExpandNeighborSearch")
                m_dNeighborSearchExpansion = m_MapSeriesProperties.GetProperty("NeighborSearchExpansion")
                ' Only here does MacroType come from the store, so a page loaded from an older
                ' version always shows "VBA".
                m_sMacroType = m_MapSeriesProperties.GetProperty("MacroType")
        End Select

        'Populate form.
        PopulateForm()

        'Active forms to determine size of the form.
        sstabSeriesProperties.SelectedIndex = 0

        'license.state cannot get an official status
        'so must call LicenseLevel as a function
        Dim bAllextensionsAvailable As Boolean    'docs for licensestate were ambiguous.
        'I don't know what it returns as an arguement
        'Changed 8/31/2011 SDSFIE Project to new licensing structure in ArcGIS 10
        If Common_Functions.LicenseLevel(bAllextensionsAvailable) < 1 Then
            'don't allow user to access if less tahn "Standard"
            sstabSeriesProperties.Enabled = False
        Else
            ' The check runs on every activation, so a tab control disabled on an earlier
            ' activation is enabled again whenever LicenseLevel returns 1 or more.
            sstabSeriesProperties.Enabled = True
        End If
        ' Repaints the page after the controls, the selected tab and the enabled state have all
        ' been changed above.
        Me.Refresh()
        ' Cleared only after PopulateForm, the tab selection and the license check have run, so
        ' any control events those steps raise still see the flag as True.
        m_bInitializing = False          ' Don't activate any changed handlers during activation  'Changed 08/31/02

    End Sub
#End Region

End Class
