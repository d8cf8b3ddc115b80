Imports ESRI.ArcGIS.Framework
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.esriSystem
Imports GarleRen.MapSeries
Imports System.Windows.Forms
<Guid("E617E74C-0A0A-4024-8C6B-0F56AB0AEF27"), _
 ComClass("E617E74C-0A0A-4024-8C6B-0F56AB0AEF27", "8E2F0203-D627-4A1E-9E8B-B0AA45DB4BF5", "342C5615-683C-4471-BC1F-8FAE717B87AD"), _
 ClassInterface(ClassInterfaceType.None), _
 ProgId("GarleRenFrame.MapSeriesPropertyPage")> _
Partial Public Class MapSeriesPropertyPage
    Inherits System.Windows.Forms.UserControl
    Implements IComPropertyPage

End Class
