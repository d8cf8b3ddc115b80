' Answers whether a map frame carries map series settings and whether those settings can actually
' drive page drawing and page naming, moves the managed frame to a given page, and clears the
' manager's cached state. The settings live in the frame element's CustomProperty, nested as
' "MapLogicProperties" then "MapSeriesProperties". The checks build on each other: CanDrawPages
' starts from HasMapSeriesProperties, and HasPageNames requires both. The page methods need a
' frame to have been set first (m_bMapFrameSet) and a page number within m_lPageCount.
Option Strict Off
Option Explicit On

Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Geodatabase

Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.ADF
Imports ESRI.ArcGIS.ArcMapUI

Imports FENDEVEXExceptionHandler

Partial Public Class GarleRenManager
	
	Public Function IsMapSeriesFrame(ByRef MapFrame As IMapFrame) As Boolean
		
		Dim OK As Boolean
		
		OK = False
		' The result is just what HasMapSeriesProperties reports, so no nested property set is
		' read here.
		If HasMapSeriesProperties(MapFrame) Then
			OK = True
		End If
		
		IsMapSeriesFrame = OK
		Exit Function
		
	End Function
	
	Public Function CanDrawPages(ByRef MapFrame As IMapFrame) As Boolean

        Dim bCanDrawPages As Boolean
        Dim bOK As Boolean
		
		Dim pElement As IElement
		Dim pElProp As IElementProperties
		Dim pParentPropSet As IPropertySet
		Dim pMapLogicProps As IPropertySet
        Dim pMapSeriesProps As IPropertySet
		
		Dim pFeatLayer As IFeatureLayer
		
		Dim sIndexLayerName As String
		
		bOK = False
		
		' Returning early keeps the nested GetProperty lookups below from running on a frame that
		' has no series settings.
		If HasMapSeriesProperties(MapFrame) = False Then
			bOK = False
			CanDrawPages = bOK
			Exit Function
		End If
		
		pElement = CType(MapFrame, IElement)
		pElProp = CType(pElement, IElementProperties)
		pParentPropSet = pElProp.CustomProperty
		pMapLogicProps = pParentPropSet.GetProperty("MapLogicProperties")
		pMapSeriesProps = pMapLogicProps.GetProperty("MapSeriesProperties")
		
		' The stored flag is only the first condition: even when it is True, the named index layer
		' must be found in the frame's own map, be valid and hold polygons. For example, a stored
		' True with a line index layer still returns False.
		bCanDrawPages = pMapSeriesProps.GetProperty("CanDrawPages")
		bOK = bCanDrawPages
		
		sIndexLayerName = CStr(pMapSeriesProps.GetProperty("IndexLayerName"))
		
		If bCanDrawPages = True Then
			pFeatLayer = FindFeatureLayer(sIndexLayerName, MapFrame.Map)
			
			If pFeatLayer Is Nothing Then
				bOK = False
			Else
				If pFeatLayer.Valid = False Then
					bOK = False
				Else
					If pFeatLayer.FeatureClass.ShapeType <> esriGeometryType.esriGeometryPolygon Then
						bOK = False
					End If
				End If
			End If
			
			
		End If
		
		CanDrawPages = bOK
		Exit Function
		
	End Function
	Public Function HasPageNames(ByRef MapFrame As IMapFrame) As Boolean
		
		Dim OK As Boolean
		Dim bCanName As Boolean
		
		Dim pElement As IElement
		Dim pElProp As IElementProperties
		Dim pParentPropSet As IPropertySet
		Dim pMapLogicProps As IPropertySet
		Dim pMapSeriesProps As IPropertySet
		
		Dim pFeatLayer As IFeatureLayer
		Dim pGeoFeatLayer As IGeoFeatureLayer
        Dim pDispTable As IDisplayTable
		Dim NameField As String
		Dim pFeatClass As IFeatureClass
		
		Dim sIndexLayerName As String
		
		Dim lVersion As Integer
		
		OK = False
		
		If HasMapSeriesProperties(MapFrame) = False Then
			OK = False
			HasPageNames = OK
			Exit Function
		End If
		
		If CanDrawPages(MapFrame) = False Then
			OK = False
			HasPageNames = OK
			Exit Function
		End If
		
		pElement = CType(MapFrame, IElement)
		pElProp = CType(pElement, IElementProperties)
		pParentPropSet = pElProp.CustomProperty
		pMapLogicProps = pParentPropSet.GetProperty("MapLogicProperties")
		pMapSeriesProps = pMapLogicProps.GetProperty("MapSeriesProperties")
		
		lVersion = pMapSeriesProps.GetProperty("Version")
		
		' Settings with a Version below 3 are treated as having naming switched off, and
		' SetPageName is not read for them.
		If lVersion < 3 Then
			bCanName = False
		Else
			bCanName = pMapSeriesProps.GetProperty("SetPageName")
		End If
		
		If bCanName = False Then
			OK = False
			HasPageNames = OK
			Exit Function
		End If
		
        sIndexLayerName = CStr(pMapSeriesProps.GetProperty("IndexLayerName"))
        NameField = CStr(pMapSeriesProps.GetProperty("PageNameFieldName"))

		' The literal "<None>" stands for no name field chosen, so it is treated the same as
		' naming being off.
		If NameField = "<None>" Then
			OK = False
			HasPageNames = OK
			Exit Function
		End If

        pFeatLayer = FindFeatureLayer(sIndexLayerName, MapFrame.Map)

        If pFeatLayer Is Nothing Then
            OK = False
            HasPageNames = OK
            Exit Function
        End If

        pGeoFeatLayer = pFeatLayer
        pDispTable = pFeatLayer
        ' When the layer's display table is a RelQueryTable, such as a joined layer, the field is
        ' looked up on the display feature class so joined fields count. Otherwise only the base
        ' feature class is checked.
        If TypeOf pDispTable.DisplayTable Is IRelQueryTable Then
            pFeatClass = pGeoFeatLayer.DisplayFeatureClass
        Else
            pFeatClass = pFeatLayer.FeatureClass
        End If

		' FindField gives a negative index when the field is missing, so a renamed or deleted name
		' field makes this False.
		If pFeatClass.FindField(NameField) < 0 Then
			OK = False
			HasPageNames = OK
			Exit Function
		End If
		
		HasPageNames = True
		Exit Function
		
	End Function
	Public Sub SetMapToPageNumber(ByVal PageNumber As Integer, Optional ByVal Key As String = "")
		
		Try
			Dim lPageNumber As Integer
			
			lPageNumber = PageNumber
			
			' These Err.Raise calls sit inside the Try, so they end up in the Catch below. The
			' caller sees a dialog, not an error.
			If m_bMapFrameSet = False Then
				Err.Raise(vbObjectError + 512 + 1, "GarleRenManager.SetMapToPageNumber", "MapFrame has not been set.")
			End If
			
			' Any page from 0 up to and including m_lPageCount passes. With 10 pages, 10 is
			' accepted and 11 is rejected.
			If lPageNumber < 0 Or lPageNumber > m_lPageCount Then
				Err.Raise(vbObjectError + 512 + 1, "GarleRenManager.SetMapToPageNumber", "Page number out of range.")
			End If
			
			' The page feature and a copy of its shape are stored in fields before DrawPage runs
			' for that page.
			m_pFeature = GetPageFeature(lPageNumber)
	        m_pPageShape = m_pFeature.ShapeCopy

			DrawPage(lPageNumber)
			
		Catch ex As Exception
			HandledExceptionManager.ShowDialog("An error has occured while attempting update series frame." & vbNewLine, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
		End Try
		
	End Sub
	''' <summary>
	''' This method has no Try, so the errors raised here go up to the caller. It only records the
	''' default page and does not redraw.
	''' </summary>
	Public Sub SetDefaultPageNumber(ByVal PageNumber As Integer, Optional ByVal Key As String = "")
		
		Dim lPageNumber As Integer
		
		lPageNumber = PageNumber
		
		If m_bMapFrameSet = False Then
			Err.Raise(vbObjectError + 512 + 1, "GarleRenManager.SetDefaultPageNumber", "MapFrame has not been set.")
		End If
		
		If lPageNumber < 0 Or lPageNumber > m_lPageCount Then
			Err.Raise(vbObjectError + 512 + 1, "GarleRenManager.SetDefaultPageNumber", "Page number out of range.")
		End If
		
		MapSeriesProperties.SetProperty("DefaultPage", lPageNumber)
		Exit Sub
		
	End Sub
	
	Public Function MakeSeriesProperties() As IPropertySet
		MakeSeriesProperties = NewSeriesProperties
		Exit Function
		
	End Function
	Public Sub AddSeriesProperties(ByRef MapFrame As IMapFrame, ByRef SeriesProperties As IPropertySet)
		Dim bOK As Object
		
		' A failed SetSeriesProperties is turned into a raised error, so callers must handle an
		' exception instead of a return value.
		bOK = SetSeriesProperties(MapFrame, SeriesProperties)
		
		If Not bOK Then
			Err.Raise(vbObjectError + 512 + 1, "GarleRenManager.AddSeriesProperties", "Error attempting to set series properties.")
		End If
		
		Exit Sub
		
	End Sub
	
	Public Sub RemoveSeriesProperties(ByRef MapFrame As IMapFrame)
		Call DeleteSeriesProperties(MapFrame)
	End Sub
	
	''' <summary>
	''' After this clears the cached frame, feature and layer references, the page methods raise
	''' "MapFrame has not been set" until a frame is set again.
	''' </summary>
	Public Sub Reset()
		
		MapSeriesProperties = Nothing
		m_pMapFrame = Nothing
		m_pAdjacentSymbol = Nothing
		m_pFeature = Nothing
		m_pFeatureLayer = Nothing
		m_pPageFeatures = Nothing
		
		m_bMapFrameSet = False
		
		Exit Sub
		
	End Sub
End Class
