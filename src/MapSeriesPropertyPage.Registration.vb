' Hosts a Windows Forms user control as an ArcGIS COM property page for map series settings on map
' frame elements. When the type is registered for COM, it is also added to the element property
' page category, so the host can offer it for elements. The host site is told of changes through
' SetPageDirty. Activate prepares the page and hands back its window handle. Applies lets the host
' ask whether the page fits the current selection.
Option Explicit On

Imports System
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Framework
Imports FENDEVEXExceptionHandler.ErrorHandler
Imports MLCTOCLayouts.clsMXDLayerAdder
Imports FENDEVEXBookLayouts.clsBookLayoutClass

Imports ESRI.ArcGIS.Display

Imports ESRI.ArcGIS.Carto

Partial Public Class MapSeriesPropertyPage
    Inherits System.Windows.Forms.UserControl
    Implements IComPropertyPage


#Region "COM Category, Registration and Unregistration"
    ''' <summary>
    ''' Run by COM registration tooling when the assembly is registered. ComVisible(False) keeps
    ''' this helper out of the exposed COM surface.
    ''' </summary>
    <System.Runtime.InteropServices.ComRegisterFunction(), ComVisible(False)> Public Shared Sub RegisterFunction(ByVal registerType As Type)
        ArcGISCategoryRegistration(registerType)
    End Sub

    ''' <summary>
    ''' Mirrors RegisterFunction when the assembly is unregistered, so the category entry is removed
    ''' along with the class.
    ''' </summary>
    <System.Runtime.InteropServices.ComUnregisterFunction(), ComVisible(False)> Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        ArcGISCategoryUnregistration(registerType)
    End Sub

    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        ' The tripled braces escape to literal braces around the GUID, giving a key such as
        ' HKEY_CLASSES_ROOT\CLSID\{guid}. This matches the CLSID key format that COM registration
        ' uses.
        Dim sKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ESRI.ArcGIS.ADF.CATIDs.ElementPropertyPages.Register(sKey)
    End Sub

    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        ' Builds the same key as registration, so the entry that was added is the one removed.
        Dim sKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ESRI.ArcGIS.ADF.CATIDs.ElementPropertyPages.Unregister(sKey)
    End Sub

#End Region

#Region "Class Member Variables"
    Friend WithEvents txtAdjacentRotationLeft As System.Windows.Forms.NumericUpDown
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents chkReferenceScale As System.Windows.Forms.CheckBox
    Public WithEvents cmbReferenceScaleField As System.Windows.Forms.ComboBox
    Public WithEvents optExtentAutomatic As System.Windows.Forms.RadioButton
    Public WithEvents OptExtentFixed As System.Windows.Forms.RadioButton
    Public WithEvents optExtentField As System.Windows.Forms.RadioButton
    Public WithEvents txtFixedScale As System.Windows.Forms.TextBox
    Public WithEvents cmbMarginType As System.Windows.Forms.ComboBox
    Public WithEvents txtMarginDistance As System.Windows.Forms.TextBox
    Public WithEvents cmbScaleField As System.Windows.Forms.ComboBox
    Public WithEvents Label4_3 As System.Windows.Forms.Label
    Public WithEvents Label4_2 As System.Windows.Forms.Label
    Public WithEvents txtRounding As System.Windows.Forms.TextBox
    Public WithEvents Label29 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label31 As System.Windows.Forms.Label
    Public WithEvents txtNeighborSearchExpansion As System.Windows.Forms.TextBox
    Public WithEvents chkExpandNeighborSearch As System.Windows.Forms.CheckBox
    Public WithEvents Label32 As System.Windows.Forms.Label
    Public WithEvents Label33 As System.Windows.Forms.Label
    Public WithEvents chkMacroTypeVBA As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Public WithEvents Label21 As System.Windows.Forms.Label
    Public WithEvents cmbCoordinateSystemField As System.Windows.Forms.ComboBox
    Public WithEvents chkCoordianteSystem As System.Windows.Forms.CheckBox
    Public WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Public WithEvents txtCoordinateSystemExtension As System.Windows.Forms.TextBox
    Public WithEvents txtCoordinateSystemPath As System.Windows.Forms.TextBox
    Public WithEvents chkCoordinateSystemAddExtension As System.Windows.Forms.CheckBox
    Public WithEvents chkCoordinateSystemAddPath As System.Windows.Forms.CheckBox
    Public WithEvents Label22 As System.Windows.Forms.Label
    Public WithEvents cmdDefinitionQueryAdd As System.Windows.Forms.Button
    Public WithEvents cmdDefinitionQueryEdit As System.Windows.Forms.Button
    Public WithEvents cmdDefinitionQueryDelete As System.Windows.Forms.Button
    Public WithEvents tvwDefinitionQueryLayers As System.Windows.Forms.TreeView
    Public WithEvents Label34 As System.Windows.Forms.Label
    Public WithEvents lblDefinitionQueryDescription As System.Windows.Forms.Label
    Public WithEvents Label37 As System.Windows.Forms.Label
    Public WithEvents txtMaximumScale As System.Windows.Forms.TextBox
    Public WithEvents Label36 As System.Windows.Forms.Label
    Public WithEvents txtMinimumScale As System.Windows.Forms.TextBox
    Public WithEvents Label35 As System.Windows.Forms.Label

    ''' <summary>
    ''' Site supplied by the host. It stays Nothing until the host provides one, so every use must
    ''' check for it.
    ''' </summary>
    Private m_pageSite As IComPropertyPageSite
    ''' <summary>
    ''' Starts False, so a first SetPageDirty(False) changes nothing and sends no notification.
    ''' </summary>
    Private m_dirtyFlag As Boolean = False
    Private m_pageTitle As String
    Private m_bInitializing As Boolean = True
#End Region

#Region "Class Construction & Destruction"
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Runs after InitializeComponent, so visual styles are enabled only once the controls
        ' already exist.
        System.Windows.Forms.Application.EnableVisualStyles()
        m_pageTitle = "Map Series"
    End Sub

#End Region

#Region "IComPropertyPage Implementations"
    ''' <summary>
    ''' Notifies the site only when the flag actually changes. Repeated calls with the same value
    ''' therefore raise no extra PageChanged events.
    ''' </summary>
    Private Sub SetPageDirty(ByVal dirty As Boolean)
        If m_dirtyFlag <> dirty Then
            m_dirtyFlag = dirty
            If Not m_pageSite Is Nothing Then
                m_pageSite.PageChanged()
            End If
        End If
    End Sub
    Public Function Activate() As Integer Implements ESRI.ArcGIS.Framework.IComPropertyPage.Activate
        Call SetupForActivation()

        ' Clears any dirty state left from setup, so the page opens as unchanged before properties
        ' may be refreshed.
        Call SetPageDirty(False)

        ' UpdateProperties runs only when m_bInitialPropertiesChanged is set, and only after the
        ' dirty flag has been cleared.
        If m_bInitialPropertiesChanged = True Then
            Call UpdateProperties()
        End If

        ' Hands the host the control's window handle as an Integer so it can embed the page.
        Return Me.Handle.ToInt32
    End Function

    Public Function Applies(ByVal objects As ESRI.ArcGIS.esriSystem.ISet) As Boolean Implements ESRI.ArcGIS.Framework.IComPropertyPage.Applies
        'Return only True if the ISet contains one of our elements
        If objects Is Nothing Then
            Return False
        Else
            If objects.Count = 0 Then Return False
        End If

        Dim bOK As Boolean
        bOK = False

        ' Rewinds the set's cursor so the scan starts at the first element, whatever an earlier
        ' enumeration left behind.
        objects.Reset()
        Dim pObj As Object
        pObj = objects.Next
        Do While Not pObj Is Nothing
            ' Objects that are not map frames are skipped. The page applies as soon as one map
            ' frame reports map series properties. For example, in a set of a text element
            ' followed by a qualifying map frame, the loop ends on the second object with True.
            If TypeOf pObj Is ESRI.ArcGIS.Carto.IMapFrame Then
                If General_Functions.HasMapSeriesProperties(pObj) = True Then
                    bOK = True
                    Exit Do
                End If
            End If
            pObj = objects.Next
        Loop

        'no need to delete objects

        Return bOK
    End Function
#End Region

End Class
