Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.esriSystem

''' <summary>
''' COM-visible helper that shows the definition-query dialog. Results are read back through
''' LayerName and DefinitionQueryProperties, not through the ByRef arguments.
''' </summary>
<ComClass(FENDEVEXDefinitionQueryEditor.ClassId, FENDEVEXDefinitionQueryEditor.InterfaceId, FENDEVEXDefinitionQueryEditor.EventsId), ProgId("GarleRenFrame.FENDEVEXDefinitionQueryEditor")> Public Class FENDEVEXDefinitionQueryEditor

#Region "GUIDs"
    Public Const ClassId As String = "7B0BAF6B-395C-4F43-A216-1A8D2D4A01E0"
    Public Const InterfaceId As String = "C48EA7BC-891F-44E9-8E46-E8D8B330C6AD"
    Public Const EventsId As String = "EE8A2C5B-6EBD-4B7D-852F-F72939C22C10"
#End Region

    Private m_pDefinitionQueryProperties As IPropertySet
    Private m_pMapFrame As IMapFrame
    Private m_pIndexLayer As IFeatureLayer
    Private m_sLayerName As String

#Region "Component Category Registration"
    <ComRegisterFunction()> <ComVisible(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
    End Sub

    <ComUnregisterFunction()> <ComVisible(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)

    End Sub
#End Region
    ''' <summary>
    ''' Bring up the definition query editor dialog for the map layers.
    ''' </summary>
    Public Function EditDefinitionQuery(ByRef pMapFrame As IMapFrame, ByRef pIndexLayer As IFeatureLayer, ByRef pDefinitionQueryProperties As IPropertySet, ByRef sLayerName As String) As Boolean
        'Assign class variables
        m_pMapFrame = pMapFrame
        ' The ByRef arguments are only read in this method and are never assigned back to the
        ' caller.
        m_pIndexLayer = pIndexLayer
        m_pDefinitionQueryProperties = pDefinitionQueryProperties
        m_sLayerName = sLayerName
        'Create a new instance of the definition query dialog
        Dim frmDefQuery As New DefinitionQueryProperties
        frmDefQuery.m_pMapFrame = m_pMapFrame
        frmDefQuery.m_pIndexLayer = m_pIndexLayer
        frmDefQuery.m_pDefinitionQueryProperties = m_pDefinitionQueryProperties
        ' The dialog's Load replaces this name with the one stored under "LayerName".
        frmDefQuery.m_sLayerName = sLayerName

        ' ShowDialog is modal, so the code below only runs after the dialog has closed.
        frmDefQuery.ShowDialog()

        If frmDefQuery.m_bOKClicked Then
            m_sLayerName = frmDefQuery.m_sLayerName
            'Place a copy of the properties in class variables for user access
            Dim pCopy As IObjectCopy = New ObjectCopy
            ' The dialog's property set is copied, so later changes to it do not reach what
            ' DefinitionQueryProperties returns. On cancel, the properties keep the caller's own
            ' set and the name passed in.
            m_pDefinitionQueryProperties = pCopy.Copy(frmDefQuery.m_pDefinitionQueryProperties)
            frmDefQuery.Dispose()
            Return True
        Else
            frmDefQuery.Dispose()
            Return False
        End If

    End Function
    ''' <summary>
    ''' Return the layer name of edited layer
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property LayerName() As String
        Get
            LayerName = m_sLayerName
        End Get
    End Property
    ''' <summary>
    ''' Return the definition query properties property set for the layer.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property DefinitionQueryProperties() As IPropertySet
        Get
            DefinitionQueryProperties = m_pDefinitionQueryProperties
        End Get
    End Property
End Class
