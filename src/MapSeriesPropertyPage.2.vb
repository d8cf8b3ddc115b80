Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.CartoUI
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.DisplayUI
Imports stdole
Imports FENDEVEXExpressions
Imports FENDEVEXBookLayouts
Imports FENDEVEXLegendLabeler

<ComClass("E617E74C-0A0A-4024-8C6B-0F56AB0AEF27", "8E2F0203-D627-4A1E-9E8B-B0AA45DB4BF5", "342C5615-683C-4471-BC1F-8FAE717B87AD")> _
<ProgId("GarleRenFrame.MapSeriesPropertyPage")> _
Partial Public Class MapSeriesPropertyPage
    Inherits System.Windows.Forms.UserControl
    Implements ESRI.ArcGIS.Framework.IComPropertyPage

End Class
