Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmResources
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents lstSorter As System.Windows.Forms.ListBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmResources))
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lstSorter = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'ToolTip1
        '
        Me.ToolTip1.Active = True
        '
        'frmResources
        '
        Me.Text = "Form1"
        Me.ClientSize = New System.Drawing.Size(312, 213)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultLocation
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.ControlBox = True
        Me.Enabled = True
        Me.KeyPreview = False
        Me.MaximizeBox = True
        Me.MinimizeBox = True
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = True
        Me.HelpButton = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        Me.Name = "frmResources"
        '
        'lstSorter
        '
        Me.lstSorter.Size = New System.Drawing.Size(99, 85)
        Me.lstSorter.Location = New System.Drawing.Point(208, 8)
        Me.lstSorter.Sorted = True
        Me.lstSorter.TabIndex = 0
        Me.lstSorter.Visible = False
        Me.lstSorter.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstSorter.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstSorter.BackColor = System.Drawing.SystemColors.Window
        Me.lstSorter.CausesValidation = True
        Me.lstSorter.Enabled = True
        Me.lstSorter.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstSorter.IntegralHeight = True
        Me.lstSorter.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstSorter.SelectionMode = System.Windows.Forms.SelectionMode.One
        Me.lstSorter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstSorter.TabStop = True
        Me.lstSorter.MultiColumn = False
        Me.lstSorter.Name = "lstSorter"
        Me.Controls.Add(lstSorter)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
#End Region 
End Class
