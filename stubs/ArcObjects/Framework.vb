' Stand-in for the host application (ArcMap's Framework and ArcMapUI libraries, not to be had
' here): the running application, its macro modules and commands, its property sheet site, and its
' document. AppRef (ProgId esriFramework.AppRef) hands on to the application the host registered
' in AppRef.Running. ADF.CATIDs keeps the class keys registered in the element property page
' category.
Imports System.Collections.Generic
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.Carto

Namespace ESRI.ArcGIS.Framework
    Public Interface IDocument
        ReadOnly Property CommandBars As ICommandBars
    End Interface

    Public Interface IApplication
        ReadOnly Property Document As IDocument
        ReadOnly Property hWnd As Integer
    End Interface

    Public Interface ICommandItem
        Sub Execute()
    End Interface

    Public Interface ICommandBars
        Function Find(ByVal identifier As Object, Optional ByVal noRecurse As Boolean = False, Optional ByVal noCreate As Boolean = False) As ICommandItem
    End Interface

    ''' <summary>A command the host offers; it counts how often it ran.</summary>
    Public Class CommandItem
        Implements ICommandItem
        Public ExecuteCount As Integer
        Public Sub Execute() Implements ICommandItem.Execute
            ' In this stub, running a command only raises ExecuteCount. The host's command item
            ' runs the command itself.
            ExecuteCount += 1
        End Sub
    End Class

    ''' <summary>The commands the host registered, found by the UID's value (a ProgID).</summary>
    Public Class CommandBars
        Implements ICommandBars
        Public ReadOnly Commands As New Dictionary(Of String, ICommandItem)(StringComparer.OrdinalIgnoreCase)
        Public Function Find(ByVal identifier As Object, Optional ByVal noRecurse As Boolean = False, Optional ByVal noCreate As Boolean = False) As ICommandItem Implements ICommandBars.Find
            Dim key = CStr(If(TypeOf identifier Is ESRI.ArcGIS.esriSystem.IUID, CType(identifier, ESRI.ArcGIS.esriSystem.IUID).Value, identifier))
            Dim cmd As ICommandItem = Nothing
            Commands.TryGetValue(key, cmd)
            Return cmd
        End Function
    End Class

    Public Interface IVbaApplication
        Sub CreateCodeModule(ByVal projectName As String, ByVal moduleName As String)
        Sub InsertCode(ByVal projectName As String, ByVal moduleName As String, ByVal code As String)
    End Interface

    Public Interface IComPropertyPageSite
        Sub PageChanged()
    End Interface

    ''' <summary>The host's property sheet: it is told when a page changes.</summary>
    Public Class ComPropertyPageSite
        Implements IComPropertyPageSite
        Public ChangeCount As Integer
        Public Sub PageChanged() Implements IComPropertyPageSite.PageChanged
            ' In this stub, PageChanged only raises ChangeCount. The host's property sheet
            ' responds by marking the page as changed, which enables its Apply button.
            ChangeCount += 1
        End Sub
    End Class

    ''' <summary>A page of the host's property sheet.</summary>
    Public Interface IComPropertyPage
        Function Activate() As Integer
        Function Applies(ByVal objects As ESRI.ArcGIS.esriSystem.ISet) As Boolean
        Sub Apply()
        Sub Cancel()
        Sub Deactivate()
        ReadOnly Property Height As Integer
        ReadOnly Property HelpContextID(ByVal controlID As Integer) As Integer
        ReadOnly Property HelpFile As String
        Sub Hide()
        ReadOnly Property IsPageDirty As Boolean
        WriteOnly Property PageSite As IComPropertyPageSite
        Property Priority As Integer
        Sub SetObjects(ByVal objects As ESRI.ArcGIS.esriSystem.ISet)
        Sub Show()
        Property Title As String
        ReadOnly Property Width As Integer
    End Interface

    ''' <summary>The running application: its document, window handle and the code of its macro
    ''' modules, keyed "project.module".</summary>
    Public Class Application
        Implements IApplication, IVbaApplication
        Public ReadOnly CodeModules As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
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
                ' This stub always gives 0 here. The host application gives the handle of its main
                ' window.
                Return 0
            End Get
        End Property
        Public Sub CreateCodeModule(ByVal projectName As String, ByVal moduleName As String) Implements IVbaApplication.CreateCodeModule
            If Not CodeModules.ContainsKey(projectName & "." & moduleName) Then CodeModules(projectName & "." & moduleName) = ""
        End Sub
        Public Sub InsertCode(ByVal projectName As String, ByVal moduleName As String, ByVal code As String) Implements IVbaApplication.InsertCode
            CodeModules(projectName & "." & moduleName) &= code & vbCrLf
        End Sub
    End Class

    <ProgId("esriFramework.AppRef")>
    Public Class AppRef
        Implements IApplication, IVbaApplication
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
        Public Sub CreateCodeModule(ByVal projectName As String, ByVal moduleName As String) Implements IVbaApplication.CreateCodeModule
            CType(Running, IVbaApplication).CreateCodeModule(projectName, moduleName)
        End Sub
        Public Sub InsertCode(ByVal projectName As String, ByVal moduleName As String, ByVal code As String) Implements IVbaApplication.InsertCode
            CType(Running, IVbaApplication).InsertCode(projectName, moduleName, code)
        End Sub
    End Class
End Namespace

Namespace ESRI.ArcGIS.ADF.CATIDs
    Public Class ElementPropertyPages
        ''' <summary>The class keys registered in the category, in registration order.</summary>
        Public Shared ReadOnly Keys As New List(Of String)
        Public Shared Sub Register(ByVal CLSID As String)
            ' In this stub, registration lives only in this in-memory list for the life of the
            ' process. The library's class writes the category entry into the Windows registry.
            If Not Keys.Contains(CLSID) Then Keys.Add(CLSID)
        End Sub
        Public Shared Sub Unregister(ByVal CLSID As String)
            Keys.Remove(CLSID)
        End Sub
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
            ' In this stub, Refresh only raises RefreshCount and redraws nothing. The host's table
            ' of contents redraws itself.
            RefreshCount += 1
        End Sub
    End Class

    Public Interface IMxDocument
        Property ActiveView As IActiveView
        ReadOnly Property PageLayout As IPageLayout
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
        Private ReadOnly m_commands As New ESRI.ArcGIS.Framework.CommandBars()
        Public UpdateContentsCount As Integer
        Public Property ActiveView As IActiveView Implements IMxDocument.ActiveView
        Public Sub New()
            ActiveView = m_layout
        End Sub
        Public ReadOnly Property CommandBars As ESRI.ArcGIS.Framework.ICommandBars Implements ESRI.ArcGIS.Framework.IDocument.CommandBars
            Get
                Return m_commands
            End Get
        End Property
        Public ReadOnly Property PageLayout As IPageLayout Implements IMxDocument.PageLayout
            Get
                Return m_layout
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
            ' In this stub, UpdateContents only raises UpdateContentsCount. The host's document
            ' refreshes its table of contents.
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
