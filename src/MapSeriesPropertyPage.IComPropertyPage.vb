' Edits the map series settings stored on a layout map frame as a property page that the host
' application drives through IComPropertyPage. SetObjects picks the map frame, keeps a private
' copy of its series properties and records whether it was clipping; the page's edits then change
' only that copy until Apply writes it back. Apply pushes the copy to the frame, removes clipping
' if it was switched off, and either hands the frame to GarleRenManager and runs the layout and
' TOC refresh commands or warns that pages cannot be drawn. Deactivate releases every reference
' and disposes the control, so Apply has no frame to work on after it.
Option Strict Off
Option Explicit On

Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Framework

Partial Public Class MapSeriesPropertyPage
    Inherits System.Windows.Forms.UserControl
    Implements ESRI.ArcGIS.Framework.IComPropertyPage

    ''' <summary>
    ''' Does nothing unless the page has been edited.
    ''' </summary>
    Public Sub Apply() Implements ESRI.ArcGIS.Framework.IComPropertyPage.Apply
        If m_dirtyFlag Then
            Dim pProps As ESRI.ArcGIS.esriSystem.IPropertySet
            Dim pObjCopy As ESRI.ArcGIS.esriSystem.IObjectCopy
            pObjCopy = New ESRI.ArcGIS.esriSystem.ObjectCopyClass
            ' The frame is given a fresh copy, so later edits on the page cannot reach the stored
            ' properties without another Apply.
            pProps = pObjCopy.Copy(m_MapSeriesProperties)

            General_Functions.SetSeriesProperties(m_MapFrame, pProps)

            Dim pMapSeriesManager As GarleRenManager
            pMapSeriesManager = New GarleRenManager

            Dim bClipping As Boolean
            bClipping = m_MapSeriesProperties.GetProperty("ClipFrame")

            ' Clipping is cleared only when it was on at load time or at the last Apply and is
            ' now off; turning it on, or leaving it on, changes nothing here.
            If m_bWasClipping = True And bClipping = False Then
                m_MapFrame.Map.ClipGeometry = Nothing
                Dim pMapClipOptions As IMapClipOptions
                pMapClipOptions = m_MapFrame.Map
                pMapClipOptions.ClipType = esriMapClipType.esriMapClipNone
            End If
            m_bWasClipping = bClipping

            Dim pApp As IApplication
            ' Reaches the running application, which is needed to find the refresh commands by
            ' their UID.
            pApp = CType(CreateObject("esriFramework.AppRef"), IApplication)
            Dim pUID As ESRI.ArcGIS.esriSystem.IUID
            pUID = New ESRI.ArcGIS.esriSystem.UIDClass


            If pMapSeriesManager.CanDrawPages(m_MapFrame) = True Then
                pMapSeriesManager.SetMapFrame(m_MapFrame)

                pUID.Value = "FENDEVEXLayoutsCmds.RefreshLayout"
                Dim pCmd As ICommandItem
                pCmd = pApp.Document.CommandBars.Find(pUID)
                ' Find returns Nothing when no such command is loaded, and the refresh is then
                ' skipped without an error.
                If Not pCmd Is Nothing Then pCmd.Execute()
                pUID.Value = "FENDEVEXLayoutsCmds.RefreshTOC"
                pCmd = pApp.Document.CommandBars.Find(pUID)
                If Not pCmd Is Nothing Then pCmd.Execute()

            Else
                MsgBox("Map Series can not be drawn with current properties.", MsgBoxStyle.Information, "Properties Incomplete")

                pUID.Value = "FENDEVEXLayoutsCmds.RefreshTOC"
                Dim pCmd As ICommandItem
                pCmd = pApp.Document.CommandBars.Find(pUID)
                If Not pCmd Is Nothing Then pCmd.Execute()

            End If

            Call Me.SetPageDirty(False)

        End If
    End Sub

    Public Sub Cancel() Implements ESRI.ArcGIS.Framework.IComPropertyPage.Cancel
        If m_dirtyFlag Then
            ' Only the dirty state is reset; nothing is written to the frame.
            Me.SetPageDirty(False)
        End If
    End Sub

    Public Sub Deactivate() Implements ESRI.ArcGIS.Framework.IComPropertyPage.Deactivate
        m_pExpressionBuilder = Nothing
        m_MapFrame = Nothing
        m_MapSeriesProperties = Nothing

        m_pAdjacentSymbol = Nothing
        m_pAdjacentSymbolTop = Nothing
        m_pAdjacentSymbolBottom = Nothing
        m_pAdjacentSymbolLeft = Nothing
        m_pAdjacentSymbolRight = Nothing
        m_pMaskSymbol = Nothing

        ' Runs after the references are released, so this page instance is not meant to be used
        ' again.
        Dispose(True)
    End Sub

    Public ReadOnly Property Height1() As Integer Implements ESRI.ArcGIS.Framework.IComPropertyPage.Height
        Get
            ' Reports the control's own size so the host can lay out its property sheet.
            Return Me.Height
        End Get
    End Property

    Public ReadOnly Property HelpContextID(ByVal controlID As Integer) As Integer Implements ESRI.ArcGIS.Framework.IComPropertyPage.HelpContextID
        Get
            HelpContextID = 0
        End Get
    End Property

    Public ReadOnly Property HelpFile() As String Implements ESRI.ArcGIS.Framework.IComPropertyPage.HelpFile
        Get
            HelpFile = ""
        End Get
    End Property

    Public Sub Hide1() Implements ESRI.ArcGIS.Framework.IComPropertyPage.Hide

    End Sub

    Public ReadOnly Property IsPageDirty() As Boolean Implements ESRI.ArcGIS.Framework.IComPropertyPage.IsPageDirty
        Get
            IsPageDirty = m_dirtyFlag
        End Get
    End Property

    Public WriteOnly Property PageSite() As ESRI.ArcGIS.Framework.IComPropertyPageSite Implements ESRI.ArcGIS.Framework.IComPropertyPage.PageSite
        Set(ByVal value As ESRI.ArcGIS.Framework.IComPropertyPageSite)
            m_pageSite = value
        End Set
    End Property

    Public Property Priority() As Integer Implements ESRI.ArcGIS.Framework.IComPropertyPage.Priority
        Get
            ' Always 0; the setter ignores the value it is given.
            Priority = 0
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property

    Public Sub SetObjects(ByVal objects As ESRI.ArcGIS.esriSystem.ISet) Implements ESRI.ArcGIS.Framework.IComPropertyPage.SetObjects
        ' A null or empty set returns early and keeps whatever frame and properties were held
        ' before.
        If objects Is Nothing Then Exit Sub
        If objects.Count = 0 Then Exit Sub

        'get only the necessary objects and put them in the class level collection
        objects.Reset()
        Dim obj As Object
        obj = objects.Next
        ' Each map frame with series properties overwrites the previous one, so when several are
        ' passed, the last one in the set is the one edited.
        While Not obj Is Nothing


            If TypeOf obj Is ESRI.ArcGIS.Carto.IMapFrame Then

                If General_Functions.HasMapSeriesProperties(obj) = True Then


                    m_MapFrame = CType(obj, IMapFrame)
                    Dim pPS As ESRI.ArcGIS.esriSystem.IPropertySet = General_Functions.GetSeriesProperties(obj)
                    'make a copy of the properties
                    Dim pOC As ESRI.ArcGIS.esriSystem.IObjectCopy = New ESRI.ArcGIS.esriSystem.ObjectCopyClass
                    ' Edits made on the page go to this copy, and the frame keeps its own
                    ' properties until Apply.
                    m_MapSeriesProperties = pOC.Copy(pPS)
                    'find out if this mapseries has a clipped maskframe
                    m_bWasClipping = pPS.GetProperty("ClipFrame")

                End If
            End If
            obj = objects.Next
        End While

    End Sub

    Public Sub Show1() Implements ESRI.ArcGIS.Framework.IComPropertyPage.Show

    End Sub

    Public Property Title() As String Implements ESRI.ArcGIS.Framework.IComPropertyPage.Title
        Get
            ' The setter below ignores the value, so the title shown is always m_pageTitle.
            Title = Me.m_pageTitle
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Public ReadOnly Property Width1() As Integer Implements ESRI.ArcGIS.Framework.IComPropertyPage.Width
        Get
            Return Me.Width
        End Get
    End Property
End Class
