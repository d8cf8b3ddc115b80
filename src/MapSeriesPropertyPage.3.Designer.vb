<System.Runtime.InteropServices.Guid("E617E74C-0A0A-4024-8C6B-0F56AB0AEF27")> _
<ComClass("E617E74C-0A0A-4024-8C6B-0F56AB0AEF27", "8E2F0203-D627-4A1E-9E8B-B0AA45DB4BF5", "342C5615-683C-4471-BC1F-8FAE717B87AD")> _
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)> _
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.Runtime.InteropServices.ProgId("GarleRenFrame.MapSeriesPropertyPage")> _
Partial Class MapSeriesPropertyPage
    Inherits System.Windows.Forms.UserControl
    Implements ESRI.ArcGIS.Framework.IComPropertyPage

    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label18 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label17 As System.Windows.Forms.Label
    Public WithEvents Label16 As System.Windows.Forms.Label
    Public WithEvents TabPage4 As System.Windows.Forms.TabPage
    Public WithEvents txtMaskExpansion As System.Windows.Forms.TextBox
    Public WithEvents chkExpandMask As System.Windows.Forms.CheckBox
    Public WithEvents Frame4 As System.Windows.Forms.GroupBox
    Public WithEvents txtDefaultPage As System.Windows.Forms.TextBox
    Public WithEvents txtStartPage As System.Windows.Forms.TextBox
    Public WithEvents Label1_1 As System.Windows.Forms.Label
    Public WithEvents Label23 As System.Windows.Forms.Label
    Public WithEvents Label24 As System.Windows.Forms.Label
    Public WithEvents chkReverseMask As System.Windows.Forms.CheckBox
    Public WithEvents Frame1 As System.Windows.Forms.Panel
    Public WithEvents optMaskAsLayer As System.Windows.Forms.RadioButton
    Public WithEvents optMaskAsGraphic As System.Windows.Forms.RadioButton
    Public WithEvents Label26 As System.Windows.Forms.Label
    Public WithEvents Label27 As System.Windows.Forms.Label
    Public WithEvents txtMaskTransparency As System.Windows.Forms.TextBox
    Public WithEvents chkMask As System.Windows.Forms.CheckBox
    Public WithEvents cmdSymbolProps As System.Windows.Forms.Button
    Public WithEvents picMaskSymbol As System.Windows.Forms.PictureBox
    Public WithEvents chkClipFrame As System.Windows.Forms.CheckBox
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label25 As System.Windows.Forms.Label
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents TabPage5 As System.Windows.Forms.TabPage
    Public WithEvents Label19 As System.Windows.Forms.Label
    Public WithEvents lblSampleMacro As System.Windows.Forms.Label
    Public WithEvents fraBefore As System.Windows.Forms.GroupBox
    Public WithEvents chkRunMacroBefore As System.Windows.Forms.CheckBox
    Public WithEvents txtBeforeMacro As System.Windows.Forms.TextBox
    Public WithEvents txtBeforeModule As System.Windows.Forms.TextBox
    Public WithEvents txtBeforeDocument As System.Windows.Forms.TextBox
    Public WithEvents lblBeforeDocumentOptions As System.Windows.Forms.Label
    Public WithEvents lblBeforeMacro As System.Windows.Forms.Label
    Public WithEvents lblBeforeModule As System.Windows.Forms.Label
    Public WithEvents lblBeforeDocument As System.Windows.Forms.Label
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents chkRunMacroAfter As System.Windows.Forms.CheckBox
    Public WithEvents txtAfterDocument As System.Windows.Forms.TextBox
    Public WithEvents txtAfterModule As System.Windows.Forms.TextBox
    Public WithEvents txtAfterMacro As System.Windows.Forms.TextBox
    Public WithEvents lblAfterDocumentOptions As System.Windows.Forms.Label
    Public WithEvents lblAfterDocument As System.Windows.Forms.Label
    Public WithEvents lblAfterModule As System.Windows.Forms.Label
    Public WithEvents lblAfterMacro As System.Windows.Forms.Label
    Public WithEvents cmdSampleMacro As System.Windows.Forms.Button
    Friend WithEvents txtAdjacentRotationTop As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtAdjacentRotationBottom As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtAdjacentRotationRight As System.Windows.Forms.NumericUpDown
End Class
