<ComClass("E617E74C-0A0A-4024-8C6B-0F56AB0AEF27", "8E2F0203-D627-4A1E-9E8B-B0AA45DB4BF5", "342C5615-683C-4471-BC1F-8FAE717B87AD")>
<System.Runtime.InteropServices.ProgId("GarleRenFrame.MapSeriesPropertyPage")>
Partial Public Class MapSeriesPropertyPage
    Implements ESRI.ArcGIS.Framework.IComPropertyPage

End Class
