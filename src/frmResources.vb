Option Strict Off
Option Explicit On
Partial Friend Class frmResources
	''' <summary>
	''' lstSorter and ToolTip1 exist only after InitializeComponent runs below.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
End Class
