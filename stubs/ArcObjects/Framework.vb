' Stand-in for the host application (ArcMap's Framework and ArcMapUI libraries, not to be had
' here): the running application and its document. AppRef (ProgId esriFramework.AppRef) hands
' on to the application the host registered in AppRef.Running.
Imports System.Collections.Generic
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.Carto

Namespace ESRI.ArcGIS.Framework
    Public Interface IDocument
        ReadOnly Property Title As String
    End Interface

    Public Interface IApplication
        ReadOnly Property Document As IDocument
        ReadOnly Property hWnd As Integer
    End Interface

    ''' <summary>The running application: its document and window handle.</summary>
    Public Class Application
        Implements IApplication
        Private ReadOnly m_doc As IDocument
        Public Sub New(ByVal doc As IDocument)
            m_doc = doc
        End Sub
        Public ReadOnly Property Document As IDocument Implements IApplication.Document
            Get
                Return m_doc
            End Get
        End Property
        Public ReadOnly Property hWnd As Integer Implements IApplication.hWnd
            Get
                Return 0
            End Get
        End Property
    End Class

    <ProgId("esriFramework.AppRef")>
    Public Class AppRef
        Implements IApplication
        ''' <summary>The application the host registered as running.</summary>
        Public Shared Property Running As IApplication
        Public ReadOnly Property Document As IDocument Implements IApplication.Document
            Get
                Return Running.Document
            End Get
        End Property
        Public ReadOnly Property hWnd As Integer Implements IApplication.hWnd
            Get
                Return Running.hWnd
            End Get
        End Property
    End Class
End Namespace

Namespace ESRI.ArcGIS.ArcMapUI
    Public Interface IContentsView
        Sub Refresh(ByVal Item As Object)
    End Interface

    ''' <summary>The table of contents; it counts its refreshes.</summary>
    Public Class ContentsView
        Implements IContentsView
        Public RefreshCount As Integer
        Public Sub Refresh(ByVal Item As Object) Implements IContentsView.Refresh
            RefreshCount += 1
        End Sub
    End Class

    Public Interface IMxDocument
        Property ActiveView As IActiveView
        ReadOnly Property PageLayout As IPageLayout
        ReadOnly Property FocusMap As IMap
        ReadOnly Property Maps As IMaps
        ReadOnly Property CurrentContentsView As IContentsView
        Sub UpdateContents()
    End Interface

    ''' <summary>The map document: its page layout, maps and table of contents.</summary>
    Public Class MxDocument
        Implements IMxDocument, ESRI.ArcGIS.Framework.IDocument
        Private ReadOnly m_layout As New PageLayout()
        Private ReadOnly m_maps As New Maps()
        Private ReadOnly m_toc As New ContentsView()
        Public UpdateContentsCount As Integer
        Public Property ActiveView As IActiveView Implements IMxDocument.ActiveView
        Public Sub New()
            ActiveView = m_layout
        End Sub
        Public ReadOnly Property Title As String Implements ESRI.ArcGIS.Framework.IDocument.Title
            Get
                Return "Untitled"
            End Get
        End Property
        Public ReadOnly Property PageLayout As IPageLayout Implements IMxDocument.PageLayout
            Get
                Return m_layout
            End Get
        End Property
        Public ReadOnly Property FocusMap As IMap Implements IMxDocument.FocusMap
            Get
                Return If(m_maps.Count > 0, m_maps(0), Nothing)
            End Get
        End Property
        Public ReadOnly Property Maps As IMaps Implements IMxDocument.Maps
            Get
                Return m_maps
            End Get
        End Property
        Public ReadOnly Property CurrentContentsView As IContentsView Implements IMxDocument.CurrentContentsView
            Get
                Return m_toc
            End Get
        End Property
        Public Sub UpdateContents() Implements IMxDocument.UpdateContents
            UpdateContentsCount += 1
        End Sub
        ''' <summary>Adds a map and its frame (page inches) to the layout.</summary>
        Public Function AddMap(ByVal map As Map, ByVal xmin As Double, ByVal ymin As Double, ByVal xmax As Double, ByVal ymax As Double) As MapFrame
            Dim f As New MapFrame(map, xmin, ymin, xmax, ymax)
            m_maps.Add(map)
            m_layout.AddElement(f, 0)
            Return f
        End Function
    End Class
End Namespace
