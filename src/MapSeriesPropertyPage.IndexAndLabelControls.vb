' Declares the Windows Forms controls of the map series property page as WithEvents fields, so any
' method in the class can attach to their events with a Handles clause. The controls include a tab
' control with three tab pages, combo boxes and check boxes for the index layer, fields, sorting,
' rotation and grid options, and radio buttons, text boxes, buttons and a picture box for
' adjacent-map labels. Option Strict Off allows late binding and implicit narrowing conversions,
' which code in this class can use on COM objects and control values.
Option Strict Off
Option Explicit On

Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.CartoUI
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.DisplayUI
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Geometry
Imports System.Runtime.InteropServices

Partial Public Class MapSeriesPropertyPage
    Inherits System.Windows.Forms.UserControl
    'MapSeriesPropertyPage is the property page that is displayed by the Map Series
    'package.  It inherits from the "UserControl" class, which provides it with its
    'visual appearance.  It also implements the IComPropertyPage interface, so it can
    'be used by ArcMap as a property page.
    Implements IComPropertyPage

    ''' <summary>
    ''' Friend limits TabPage2 to this assembly, while every other control here is Public and can be
    ''' reached by any caller that holds the page.
    ''' </summary>
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Image2 As System.Windows.Forms.PictureBox
    Public WithEvents lblTitle2 As System.Windows.Forms.Label
    Public WithEvents lblTitle As System.Windows.Forms.Label
    ''' <summary>
    ''' A TabControl shows one TabPage at a time, so controls placed on a hidden tab still exist and
    ''' keep their values.
    ''' </summary>
    Public WithEvents sstabSeriesProperties As System.Windows.Forms.TabControl
    Public WithEvents TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents Label1_2 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents lblMapSheet_3 As System.Windows.Forms.Label
    Public WithEvents Label30 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents chkRotatePages As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Reverse sorting is a separate check box, so it can be checked even while index sorting is
    ''' off; code reading both must decide how that pair is handled.
    ''' </summary>
    Public WithEvents chkSortIndex As System.Windows.Forms.CheckBox
    Public WithEvents chkReverseSort As System.Windows.Forms.CheckBox
    Public WithEvents cmbIndexLayer As System.Windows.Forms.ComboBox
    Public WithEvents cmbIndexField As System.Windows.Forms.ComboBox
    Public WithEvents chkPageName As System.Windows.Forms.CheckBox
    Public WithEvents cmbPageNameField As System.Windows.Forms.ComboBox
    Public WithEvents cmbRotateField As System.Windows.Forms.ComboBox
    Public WithEvents chkReferenceGrid As System.Windows.Forms.CheckBox
    Public WithEvents cmbGridField As System.Windows.Forms.ComboBox
    Public WithEvents TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents chkUniformAdjacentSymbol As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' RadioButtons that share a container exclude each other, so the container holding the four
    ''' optAdjacentSymbol buttons decides whether only one of them can be checked.
    ''' </summary>
    Public WithEvents Frame2 As System.Windows.Forms.Panel
    Public WithEvents optAdjacentSymbolRight As System.Windows.Forms.RadioButton
    Public WithEvents optAdjacentSymbolLeft As System.Windows.Forms.RadioButton
    Public WithEvents optAdjacentSymbolBottom As System.Windows.Forms.RadioButton
    Public WithEvents optAdjacentSymbolTop As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' The adjacent distance boxes hold plain text, so any numeric use must convert it, and empty
    ''' or non-numeric input can fail during that conversion.
    ''' </summary>
    Public WithEvents txtAdjacentDistanceRight As System.Windows.Forms.TextBox
    Public WithEvents txtAdjacentDistanceLeft As System.Windows.Forms.TextBox
    Public WithEvents txtAdjacentDistanceBottom As System.Windows.Forms.TextBox
    Public WithEvents chkRotateAdjacentCorners As System.Windows.Forms.CheckBox
    Public WithEvents ChkLabelRight As System.Windows.Forms.CheckBox
    Public WithEvents ChkLabelLeft As System.Windows.Forms.CheckBox
    Public WithEvents chkLabelBottom As System.Windows.Forms.CheckBox
    Public WithEvents chkLabelTop As System.Windows.Forms.CheckBox
    Public WithEvents chkAdjacentAutomaticRotation As System.Windows.Forms.CheckBox
    Public WithEvents txtAdjacentText As System.Windows.Forms.TextBox
    Public WithEvents txtAdjacentDistanceTop As System.Windows.Forms.TextBox
    Public WithEvents cmdAdjacentText As System.Windows.Forms.Button
    Public WithEvents chkListAllAdjacent As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' A PictureBox only shows an Image assigned to it and draws nothing by itself.
    ''' </summary>
    Public WithEvents picAdjacentSymbol As System.Windows.Forms.PictureBox
    Public WithEvents cmdLabelProps As System.Windows.Forms.Button
    Public WithEvents chkLabelAdjacent As System.Windows.Forms.CheckBox
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label28 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
End Class
