' Loads a map series' saved settings from the property set m_MapSeriesProperties into the page's
' private fields each time the page is activated, then fills the form from those fields. The
' stored "Version" number decides which keys are read: each higher version reads every key of the
' one below plus its own new keys. Settings that an older version never stored get fixed defaults
' instead. The m_bInitializing flag stays raised for the whole load and is only cleared after
' PopulateForm, the tab reset, the license check and the repaint have run. Because all
' version-dependent fields are overwritten here, the form always reflects the stored set rather
' than any earlier edits.
Imports VB = Microsoft.VisualBasic

Imports ESRI.ArcGIS.ADF
Imports ESRI.ArcGIS.ArcMapUI

Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.CartoUI
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.DisplayUI
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry


Partial Public Class MapSeriesPropertyPage
    Inherits System.Windows.Forms.UserControl
    Implements IComPropertyPage

    ''' <summary>
    ''' Reads the settings in two passes: first the keys every version stores, then a Select Case on
    ''' the stored version for the keys that came later. It must run before PopulateForm, which it
    ''' calls near the end, because the form is filled from these fields and not from the property
    ''' set. Each GetProperty returns an Object that is converted late-bound into the field's type.
    ''' A stored value that cannot convert raises a runtime cast error at that line, and the fields
    ''' after it are not loaded.
    ''' </summary>
    Private Sub SetupForActivation()
        ' Raised first and lowered only on the last line, so PopulateForm and the repaint both run
        ' while the page still counts as initializing.
        m_bInitializing = True
        ' Cleared on every activation, so a change flag set during an earlier activation does not
        ' carry over into this load.
        m_bInitialPropertiesChanged = False

        ' The keys from here to CanDrawPages are read with no version check, so every stored set,
        ' whatever its version, is expected to contain each of them.
        m_sIndexLayerName = m_MapSeriesProperties.GetProperty("IndexLayerName")
        m_bSortIndex = m_MapSeriesProperties.GetProperty("SortIndex")
        m_bReverseSort = m_MapSeriesProperties.GetProperty("ReverseSort")
        m_sIndexFieldName = m_MapSeriesProperties.GetProperty("IndexFieldName")
        m_lExtentType = m_MapSeriesProperties.GetProperty("ExtentType")
        ' CStr is applied here and on the later string keys, so the stored value becomes a String
        ' before it reaches the field rather than relying on an implicit conversion.
        m_sMarginType = CStr(m_MapSeriesProperties.GetProperty("MarginType"))
        m_dMarginDistance = m_MapSeriesProperties.GetProperty("MarginDistance")
        m_dFixedScale = m_MapSeriesProperties.GetProperty("FixedScale")
        m_sScaleFieldName = m_MapSeriesProperties.GetProperty("ScaleFieldName")
        m_bRotatePages = m_MapSeriesProperties.GetProperty("RotatePages")
        m_sRotateFieldName = m_MapSeriesProperties.GetProperty("RotateFieldName")
        m_bLabelAdjacent = m_MapSeriesProperties.GetProperty("LabelAdjacent")
        m_sAdjacentText = m_MapSeriesProperties.GetProperty("AdjacentText")
        ' m_pAdjacentSymbol is needed below: versions 1 and 2 clone it into all four per-side
        ' symbols. If it comes back as Nothing there, the Clone call fails.
        m_pAdjacentSymbol = m_MapSeriesProperties.GetProperty("AdjacentSymbol")
        ' This single distance is also copied into the four per-side distances for versions 1 and
        ' 2, so it must be loaded before the Select Case.
        m_dAdjacentDistance = m_MapSeriesProperties.GetProperty("AdjacentDistance")
        m_bAutoRotateAdjacent = m_MapSeriesProperties.GetProperty("AutoRotateAdjacent")
        ' The four "RotatateAdjacent…" keys are read under exactly these spellings. Renaming a
        ' field or key here without also changing the code that writes the set would break loading
        ' of existing data.
        m_lRotatateAdjacentTop = m_MapSeriesProperties.GetProperty("RotatateAdjacentTop")
        m_lRotatateAdjacentBottom = m_MapSeriesProperties.GetProperty("RotatateAdjacentBottom")
        m_lRotatateAdjacentLeft = m_MapSeriesProperties.GetProperty("RotatateAdjacentLeft")
        m_lRotatateAdjacentRight = m_MapSeriesProperties.GetProperty("RotatateAdjacentRight")
        m_bListAllAdjacent = m_MapSeriesProperties.GetProperty("ListAllAdjacent")
        ' DefaultPage and StartPage are read as stored, with no range check against the number of
        ' pages.
        m_lDefaultPage = m_MapSeriesProperties.GetProperty("DefaultPage")
        m_lStartPage = m_MapSeriesProperties.GetProperty("StartPage")
        m_bClipFrame = m_MapSeriesProperties.GetProperty("ClipFrame")
        m_bCanDrawPages = m_MapSeriesProperties.GetProperty("CanDrawPages")

        ' CInt turns the stored version into an Integer before matching. A non-numeric value
        ' throws here. A value of 0 or below matches no Case, and there is no Case Else, so every
        ' version-dependent field keeps whatever it held before this call. Example: version 5 runs
        ' the Case 5 branch, which reads keys up to MaskExpansion and defaults Rounding, the
        ' neighbour search, the macro type, the scale limits, the coordinate-system settings and
        ' the definition queries.
        Select Case CInt(m_MapSeriesProperties.GetProperty("Version"))
            ' Version 1 stores none of the later keys, so every field below gets a hard-coded
            ' default. That gives the form complete, valid values even for the oldest sets.
            Case 1
                ' Labels on all four sides and corner rotation are switched on by default. Masking
                ' is off, but masking with a layer is pre-selected for when masking is later
                ' turned on.
                m_bLabelTop = True
                m_bLabelBottom = True
                m_bLabelLeft = True
                m_bLabelRight = True
                m_bRotateAdjacentCorners = True
                m_bMask = False
                m_bMaskWithLayer = True
                ' Builds a fresh default mask symbol: a SimpleFillSymbol coloured with a GrayColor
                ' at level 150. It is a new object on each activation, so it is never shared with
                ' another page.
                Dim pGrayColor As IGrayColor
                pGrayColor = New GrayColor
                pGrayColor.Level = 150
                Dim pFillSymbol As IFillSymbol
                pFillSymbol = New SimpleFillSymbol
                pFillSymbol.Color = pGrayColor
                m_pMaskSymbol = pFillSymbol
                ' Default mask transparency for sets that do not store MaskTransparency. Versions
                ' 2 and above read it from the set instead.
                m_iMaskTransparency = 75
                m_bSetReferenceScale = False
                ' Field-name defaults in this method use the literal text "<None>" rather than an
                ' empty string. Code that checks whether a field was chosen has to compare against
                ' that text.
                m_sReferenceScaleFieldName = "<None>"
                m_bSetPageName = False
                m_sPageNameFieldName = "<None>"
                m_bUniformAdjacentSymbol = True
                ' IClone.Clone returns a separate copy each time. The four sides therefore start
                ' equal to the shared adjacent symbol but can later be edited independently
                ' without changing each other or m_pAdjacentSymbol.
                Dim pClone As IClone
                pClone = m_pAdjacentSymbol
                m_pAdjacentSymbolTop = pClone.Clone
                m_pAdjacentSymbolBottom = pClone.Clone
                m_pAdjacentSymbolLeft = pClone.Clone
                m_pAdjacentSymbolRight = pClone.Clone
                ' Without stored per-side distances, every side takes the single adjacent
                ' distance. Example: a stored AdjacentDistance of 0.5 gives 0.5 for the top,
                ' bottom, left and right.
                m_dAdjacentDistanceTop = m_dAdjacentDistance
                m_dAdjacentDistanceBottom = m_dAdjacentDistance
                m_dAdjacentDistanceLeft = m_dAdjacentDistance
                m_dAdjacentDistanceRight = m_dAdjacentDistance
                ' The mask-reversal, macro, grid, expansion, rounding, scale-limit and
                ' coordinate-system defaults that follow are repeated word for word in later
                ' branches, up to the version where the set begins to store each key.
                m_bReverseMask = False
                ' Both macro hooks are switched off, and their document, module and macro names
                ' are empty strings rather than "<None>".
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
                ' The macro type defaults to "VBA" in every branch below version 7, the first
                ' version that stores MacroType.
                m_sMacroType = "VBA"
                ' A minimum and maximum of 0 are the default scale limits until version 8 stores
                ' ScaleMinimum and ScaleMaximum.
                m_dScaleMinimum = 0
                m_dScaleMaximum = 0
                ' The coordinate-system fields keep their misspelled "Coordiante" names, and the
                ' version 8 keys use the same spelling, so field and key names line up.
                m_bCoordianteSystemUpdate = False
                m_bCoordianteSystemAddPath = False
                m_bCoordianteSystemAddExtension = False
                m_sCoordianteSystemField = "<None>"
                m_sCoordianteSystemPath = ""
                ' The default extension includes its leading dot, ".prj", so any code that joins
                ' it to a file name should not add another dot.
                m_sCoordianteSystemExtension = ".prj"
                ' New, empty PropertySets are created so that the three definition-query fields
                ' are never Nothing for versions before 8. Code that enumerates them then simply
                ' finds no entries.
                m_pDefinitionQueryLayers = New PropertySet
                m_pDefinitionQueryStatus = New PropertySet
                m_pDefinitionQueryProperties = New PropertySet
            ' Version 2 adds the per-side label switches, corner rotation and the mask settings,
            ' including a stored mask symbol. Everything newer still falls back to the version 1
            ' defaults.
            Case 2
                m_bLabelTop = m_MapSeriesProperties.GetProperty("LabelTop")
                m_bLabelBottom = m_MapSeriesProperties.GetProperty("LabelBottom")
                m_bLabelLeft = m_MapSeriesProperties.GetProperty("LabelLeft")
                m_bLabelRight = m_MapSeriesProperties.GetProperty("LabelRight")
                m_bRotateAdjacentCorners = m_MapSeriesProperties.GetProperty("RotateAdjacentCorners")
                m_bMask = m_MapSeriesProperties.GetProperty("Mask")
                m_bMaskWithLayer = m_MapSeriesProperties.GetProperty("MaskWithLayer")
                ' The mask symbol is taken as stored, with no copy, unlike the version 1 branch,
                ' which builds a new gray symbol.
                m_pMaskSymbol = m_MapSeriesProperties.GetProperty("MaskSymbol")
                m_iMaskTransparency = m_MapSeriesProperties.GetProperty("MaskTransparency")
                m_bSetReferenceScale = False
                m_sReferenceScaleFieldName = "<None>"
                m_bSetPageName = False
                m_sPageNameFieldName = "<None>"
                ' Version 2 still has no per-side adjacent symbols, so it uses the same uniform
                ' default and the same cloning of the shared symbol as version 1.
                m_bUniformAdjacentSymbol = True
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
                m_bExpandMask = False
                m_dMaskExpansion = 0
                m_sGridFieldName = "<None>"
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
                m_pDefinitionQueryLayers = New PropertySet
                m_pDefinitionQueryStatus = New PropertySet
                m_pDefinitionQueryProperties = New PropertySet
            ' Version 3 adds the reference-scale and page-name settings, plus stored per-side
            ' adjacent symbols and distances, which replace the cloning done for versions 1 and 2.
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
                ' Field names from version 3 on are passed through CStr, so a stored value arrives
                ' as a String even if it was saved as some other type.
                m_sReferenceScaleFieldName = CStr(m_MapSeriesProperties.GetProperty("ReferenceScaleFieldName"))
                m_bSetPageName = m_MapSeriesProperties.GetProperty("SetPageName")
                m_sPageNameFieldName = CStr(m_MapSeriesProperties.GetProperty("PageNameFieldName"))
                ' From version 3 on the uniform flag is read from the set and the four side
                ' symbols are loaded directly. The shared m_pAdjacentSymbol read earlier is then
                ' no longer the source of the side symbols here.
                m_bUniformAdjacentSymbol = m_MapSeriesProperties.GetProperty("UniformAdjacentSymbol")
                m_pAdjacentSymbolTop = m_MapSeriesProperties.GetProperty("AdjacentSymbolTop")
                m_pAdjacentSymbolBottom = m_MapSeriesProperties.GetProperty("AdjacentSymbolBottom")
                m_pAdjacentSymbolLeft = m_MapSeriesProperties.GetProperty("AdjacentSymbolLeft")
                m_pAdjacentSymbolRight = m_MapSeriesProperties.GetProperty("AdjacentSymbolRight")
                ' Per-side distances are read independently, so the four sides may differ. The
                ' shared m_dAdjacentDistance loaded above is not used to fill them in this branch.
                m_dAdjacentDistanceTop = m_MapSeriesProperties.GetProperty("AdjacentDistanceTop")
                m_dAdjacentDistanceBottom = m_MapSeriesProperties.GetProperty("AdjacentDistanceBottom")
                m_dAdjacentDistanceLeft = m_MapSeriesProperties.GetProperty("AdjacentDistanceLeft")
                m_dAdjacentDistanceRight = m_MapSeriesProperties.GetProperty("AdjacentDistanceRight")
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
                m_pDefinitionQueryLayers = New PropertySet
                m_pDefinitionQueryStatus = New PropertySet
                m_pDefinitionQueryProperties = New PropertySet
            ' Version 4 differs from version 3 only by reading ReverseMask. The rest of this
            ' branch matches the version 3 branch key for key.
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
                m_sReferenceScaleFieldName = CStr(m_MapSeriesProperties.GetProperty("ReferenceScaleFieldName"))
                m_bSetPageName = m_MapSeriesProperties.GetProperty("SetPageName")
                m_sPageNameFieldName = CStr(m_MapSeriesProperties.GetProperty("PageNameFieldName"))
                m_bUniformAdjacentSymbol = m_MapSeriesProperties.GetProperty("UniformAdjacentSymbol")
                m_pAdjacentSymbolTop = m_MapSeriesProperties.GetProperty("AdjacentSymbolTop")
                m_pAdjacentSymbolBottom = m_MapSeriesProperties.GetProperty("AdjacentSymbolBottom")
                m_pAdjacentSymbolLeft = m_MapSeriesProperties.GetProperty("AdjacentSymbolLeft")
                m_pAdjacentSymbolRight = m_MapSeriesProperties.GetProperty("AdjacentSymbolRight")
                m_dAdjacentDistanceTop = m_MapSeriesProperties.GetProperty("AdjacentDistanceTop")
                m_dAdjacentDistanceBottom = m_MapSeriesProperties.GetProperty("AdjacentDistanceBottom")
                m_dAdjacentDistanceLeft = m_MapSeriesProperties.GetProperty("AdjacentDistanceLeft")
                m_dAdjacentDistanceRight = m_MapSeriesProperties.GetProperty("AdjacentDistanceRight")
                ' ReverseMask is first read at version 4. Every branch below version 4 forces it
                ' to False.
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
                m_dScaleMinimum = 0
                m_dScaleMaximum = 0
                m_bCoordianteSystemUpdate = False
                m_bCoordianteSystemAddPath = False
                m_bCoordianteSystemAddExtension = False
                m_sCoordianteSystemField = "<None>"
                m_sCoordianteSystemPath = ""
                m_sCoordianteSystemExtension = ".prj"
                m_pDefinitionQueryLayers = New PropertySet
                m_pDefinitionQueryStatus = New PropertySet
                m_pDefinitionQueryProperties = New PropertySet
            ' Version 5 adds the before and after macro hooks, the reference-grid field and mask
            ' expansion on top of everything version 4 reads.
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
                m_sReferenceScaleFieldName = CStr(m_MapSeriesProperties.GetProperty("ReferenceScaleFieldName"))
                m_bSetPageName = m_MapSeriesProperties.GetProperty("SetPageName")
                m_sPageNameFieldName = CStr(m_MapSeriesProperties.GetProperty("PageNameFieldName"))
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
                ' Each macro hook is stored as a switch plus three strings: document, module and
                ' macro name. All three strings go through CStr.
                m_bRunMacroBefore = m_MapSeriesProperties.GetProperty("RunMacroBefore")
                m_sMacroBeforeDocument = CStr(m_MapSeriesProperties.GetProperty("MacroBeforeDocument"))
                m_sMacroBeforeModule = CStr(m_MapSeriesProperties.GetProperty("MacroBeforeModule"))
                m_sMacroBeforeMacro = CStr(m_MapSeriesProperties.GetProperty("MacroBeforeMacro"))
                m_bRunMacroAfter = m_MapSeriesProperties.GetProperty("RunMacroAfter")
                m_sMacroAfterDocument = CStr(m_MapSeriesProperties.GetProperty("MacroAfterDocument"))
                m_sMacroAfterModule = CStr(m_MapSeriesProperties.GetProperty("MacroAfterModule"))
                m_sMacroAfterMacro = CStr(m_MapSeriesProperties.GetProperty("MacroAfterMacro"))
                ' The grid switch and its field name arrive together from version 5 on. Older sets
                ' get False and "<None>".
                m_bSetReferenceGrid = m_MapSeriesProperties.GetProperty("SetReferenceGrid")
                m_sGridFieldName = CStr(m_MapSeriesProperties.GetProperty("GridFieldName"))
                m_bExpandMask = m_MapSeriesProperties.GetProperty("ExpandMask")
                m_dMaskExpansion = m_MapSeriesProperties.GetProperty("MaskExpansion")
                ' Rounding is not stored until version 6, so version 5 sets still get 0.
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
                m_pDefinitionQueryLayers = New PropertySet
                m_pDefinitionQueryStatus = New PropertySet
                m_pDefinitionQueryProperties = New PropertySet
            ' Version 6 adds only Rounding. Every other key it reads matches the version 5 branch.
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
                m_sReferenceScaleFieldName = CStr(m_MapSeriesProperties.GetProperty("ReferenceScaleFieldName"))
                m_bSetPageName = m_MapSeriesProperties.GetProperty("SetPageName")
                m_sPageNameFieldName = CStr(m_MapSeriesProperties.GetProperty("PageNameFieldName"))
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
                m_sMacroBeforeDocument = CStr(m_MapSeriesProperties.GetProperty("MacroBeforeDocument"))
                m_sMacroBeforeModule = CStr(m_MapSeriesProperties.GetProperty("MacroBeforeModule"))
                m_sMacroBeforeMacro = CStr(m_MapSeriesProperties.GetProperty("MacroBeforeMacro"))
                m_bRunMacroAfter = m_MapSeriesProperties.GetProperty("RunMacroAfter")
                m_sMacroAfterDocument = CStr(m_MapSeriesProperties.GetProperty("MacroAfterDocument"))
                m_sMacroAfterModule = CStr(m_MapSeriesProperties.GetProperty("MacroAfterModule"))
                m_sMacroAfterMacro = CStr(m_MapSeriesProperties.GetProperty("MacroAfterMacro"))
                m_bSetReferenceGrid = m_MapSeriesProperties.GetProperty("SetReferenceGrid")
                m_sGridFieldName = CStr(m_MapSeriesProperties.GetProperty("GridFieldName"))
                m_bExpandMask = m_MapSeriesProperties.GetProperty("ExpandMask")
                m_dMaskExpansion = m_MapSeriesProperties.GetProperty("MaskExpansion")
                ' Rounding is read as stored, with no range check.
                m_dRounding = m_MapSeriesProperties.GetProperty("Rounding")
                ' The neighbour-search expansion and the macro type remain defaults until version
                ' 7.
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
                m_pDefinitionQueryLayers = New PropertySet
                m_pDefinitionQueryStatus = New PropertySet
                m_pDefinitionQueryProperties = New PropertySet
            ' Version 7 adds the neighbour-search expansion switch and distance and reads
            ' MacroType instead of assuming "VBA".
            Case 7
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
                m_sReferenceScaleFieldName = CStr(m_MapSeriesProperties.GetProperty("ReferenceScaleFieldName"))
                m_bSetPageName = m_MapSeriesProperties.GetProperty("SetPageName")
                m_sPageNameFieldName = CStr(m_MapSeriesProperties.GetProperty("PageNameFieldName"))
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
                m_sMacroBeforeDocument = CStr(m_MapSeriesProperties.GetProperty("MacroBeforeDocument"))
                m_sMacroBeforeModule = CStr(m_MapSeriesProperties.GetProperty("MacroBeforeModule"))
                m_sMacroBeforeMacro = CStr(m_MapSeriesProperties.GetProperty("MacroBeforeMacro"))
                m_bRunMacroAfter = m_MapSeriesProperties.GetProperty("RunMacroAfter")
                m_sMacroAfterDocument = CStr(m_MapSeriesProperties.GetProperty("MacroAfterDocument"))
                m_sMacroAfterModule = CStr(m_MapSeriesProperties.GetProperty("MacroAfterModule"))
                m_sMacroAfterMacro = CStr(m_MapSeriesProperties.GetProperty("MacroAfterMacro"))
                m_bSetReferenceGrid = m_MapSeriesProperties.GetProperty("SetReferenceGrid")
                m_sGridFieldName = CStr(m_MapSeriesProperties.GetProperty("GridFieldName"))
                m_bExpandMask = m_MapSeriesProperties.GetProperty("ExpandMask")
                m_dMaskExpansion = m_MapSeriesProperties.GetProperty("MaskExpansion")
                m_dRounding = m_MapSeriesProperties.GetProperty("Rounding")
                m_bExpandNeighborSearch = m_MapSeriesProperties.GetProperty("ExpandNeighborSearch")
                m_dNeighborSearchExpansion = m_MapSeriesProperties.GetProperty("NeighborSearchExpansion")
                ' The macro type now comes from the set, so sets saved from version 7 on may hold
                ' a type other than the "VBA" that older versions assume.
                m_sMacroType = CStr(m_MapSeriesProperties.GetProperty("MacroType"))
                ' The scale limits, coordinate-system settings and definition queries are still
                ' defaults at version 7 and are first read by the version 8 branch.
                m_dScaleMinimum = 0
                m_dScaleMaximum = 0
                m_bCoordianteSystemUpdate = False
                m_bCoordianteSystemAddPath = False
                m_bCoordianteSystemAddExtension = False
                m_sCoordianteSystemField = "<None>"
                m_sCoordianteSystemPath = ""
                m_sCoordianteSystemExtension = ".prj"
                m_pDefinitionQueryLayers = New PropertySet
                m_pDefinitionQueryStatus = New PropertySet
                m_pDefinitionQueryProperties = New PropertySet
            ' Case Is >= 8 catches version 8 and every higher number. A set with a later version
            ' number is therefore loaded with the version 8 key list, and any keys it added beyond
            ' that are not read.
            Case Is >= 8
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
                m_sReferenceScaleFieldName = CStr(m_MapSeriesProperties.GetProperty("ReferenceScaleFieldName"))
                m_bSetPageName = m_MapSeriesProperties.GetProperty("SetPageName")
                m_sPageNameFieldName = CStr(m_MapSeriesProperties.GetProperty("PageNameFieldName"))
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
                m_sMacroBeforeDocument = CStr(m_MapSeriesProperties.GetProperty("MacroBeforeDocument"))
                m_sMacroBeforeModule = CStr(m_MapSeriesProperties.GetProperty("MacroBeforeModule"))
                m_sMacroBeforeMacro = CStr(m_MapSeriesProperties.GetProperty("MacroBeforeMacro"))
                m_bRunMacroAfter = m_MapSeriesProperties.GetProperty("RunMacroAfter")
                m_sMacroAfterDocument = CStr(m_MapSeriesProperties.GetProperty("MacroAfterDocument"))
                m_sMacroAfterModule = CStr(m_MapSeriesProperties.GetProperty("MacroAfterModule"))
                m_sMacroAfterMacro = CStr(m_MapSeriesProperties.GetProperty("MacroAfterMacro"))
                m_bSetReferenceGrid = m_MapSeriesProperties.GetProperty("SetReferenceGrid")
                m_sGridFieldName = CStr(m_MapSeriesProperties.GetProperty("GridFieldName"))
                m_bExpandMask = m_MapSeriesProperties.GetProperty("ExpandMask")
                m_dMaskExpansion = m_MapSeriesProperties.GetProperty("MaskExpansion")
                m_dRounding = m_MapSeriesProperties.GetProperty("Rounding")
                m_bExpandNeighborSearch = m_MapSeriesProperties.GetProperty("ExpandNeighborSearch")
                m_dNeighborSearchExpansion = m_MapSeriesProperties.GetProperty("NeighborSearchExpansion")
                m_sMacroType = CStr(m_MapSeriesProperties.GetProperty("MacroType"))
                ' Scale minimum and maximum are read as stored. Nothing here checks that the
                ' minimum is below the maximum.
                m_dScaleMinimum = m_MapSeriesProperties.GetProperty("ScaleMinimum")
                m_dScaleMaximum = m_MapSeriesProperties.GetProperty("ScaleMaximum")
                ' The six coordinate-system keys are read together. The path and extension come
                ' back as strings through CStr, in place of the empty path and ".prj" defaults
                ' used below version 8.
                m_bCoordianteSystemUpdate = m_MapSeriesProperties.GetProperty("CoordianteSystemUpdate")
                m_bCoordianteSystemAddPath = m_MapSeriesProperties.GetProperty("CoordianteSystemAddPath")
                m_bCoordianteSystemAddExtension = m_MapSeriesProperties.GetProperty("CoordianteSystemAddExtension")
                m_sCoordianteSystemField = CStr(m_MapSeriesProperties.GetProperty("CoordianteSystemField"))
                m_sCoordianteSystemPath = CStr(m_MapSeriesProperties.GetProperty("CoordianteSystemPath"))
                m_sCoordianteSystemExtension = CStr(m_MapSeriesProperties.GetProperty("CoordianteSystemExtension"))
                ' The three definition-query sets are assigned as stored, with no copy, so the
                ' page holds the same objects that the property set returns.
                m_pDefinitionQueryLayers = m_MapSeriesProperties.GetProperty("DefinitionQueryLayers")
                m_pDefinitionQueryStatus = m_MapSeriesProperties.GetProperty("DefinitionQueryStatus")
                m_pDefinitionQueryProperties = m_MapSeriesProperties.GetProperty("DefinitionQueryProperties")
        End Select

        'Show the Select Series Properties Tab
        PopulateForm()
        ' Always returns to the first tab on activation, whatever tab was showing when the page
        ' was last used.
        sstabSeriesProperties.SelectedIndex = 0

        ' bCancel is passed into LicenseLevel, but its value is not examined afterwards. Only the
        ' returned level decides the next step.
        Dim bCancel As Boolean = False
        ' A level below 1 disables the whole tab control, which blocks every setting at once. A
        ' level of 1 or more enables it again, so a page disabled earlier recovers on the next
        ' activation.
        If Common_Functions.LicenseLevel(bCancel) < 1 Then
            sstabSeriesProperties.Enabled = False
        Else
            sstabSeriesProperties.Enabled = True
        End If

        ' Control.Refresh invalidates the page and repaints it with its children at once, so the
        ' newly loaded values are drawn while m_bInitializing is still True.
        Me.Refresh()

        ' Lowered only after the load, form fill, license check and repaint are all done. From
        ' here on, changes to the form are treated as user edits rather than loading.
        m_bInitializing = False
    End Sub

End Class
