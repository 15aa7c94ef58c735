<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmMain
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
	Public WithEvents _Command1_500 As System.Windows.Forms.Button
	Public WithEvents _Command1_0 As System.Windows.Forms.Button
	Public WithEvents LicenseMessage As System.Windows.Forms.Label
	Public WithEvents Command1 As Microsoft.VisualBasic.Compatibility.VB6.ButtonArray
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
Me.components = New System.ComponentModel.Container
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
Me._Command1_500 = New System.Windows.Forms.Button
Me._Command1_0 = New System.Windows.Forms.Button
Me.LicenseMessage = New System.Windows.Forms.Label
Me.Command1 = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(components)
CType(Me.Command1, System.ComponentModel.ISupportInitialize).BeginInit()
Me.SuspendLayout
Me._Command1_500.BackColor = System.Drawing.SystemColors.Control
Me._Command1_500.Cursor = System.Windows.Forms.Cursors.Default
Me._Command1_500.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me._Command1_500.ForeColor = System.Drawing.SystemColors.ControlText
Me.Command1.SetIndex(Me._Command1_500, CType(500, Short))
Me._Command1_500.Location = New System.Drawing.Point(25, 144)
Me._Command1_500.Name = "_Command1_500"
Me._Command1_500.RightToLeft = System.Windows.Forms.RightToLeft.No
Me._Command1_500.Size = New System.Drawing.Size(187, 44)
Me._Command1_500.TabIndex = 2
Me._Command1_500.Text = "Exit"
Me._Command1_500.UseVisualStyleBackColor = false
Me._Command1_0.BackColor = System.Drawing.SystemColors.Control
Me._Command1_0.Cursor = System.Windows.Forms.Cursors.Default
Me._Command1_0.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me._Command1_0.ForeColor = System.Drawing.SystemColors.ControlText
Me.Command1.SetIndex(Me._Command1_0, CType(0, Short))
Me._Command1_0.Location = New System.Drawing.Point(25, 16)
Me._Command1_0.Name = "_Command1_0"
Me._Command1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
Me._Command1_0.Size = New System.Drawing.Size(187, 44)
Me._Command1_0.TabIndex = 0
Me._Command1_0.Text = "Import from INVENTOR"
Me._Command1_0.UseVisualStyleBackColor = false
Me.LicenseMessage.BackColor = System.Drawing.SystemColors.Control
Me.LicenseMessage.Cursor = System.Windows.Forms.Cursors.Default
Me.LicenseMessage.Enabled = false
Me.LicenseMessage.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.LicenseMessage.ForeColor = System.Drawing.SystemColors.ControlText
Me.LicenseMessage.Location = New System.Drawing.Point(14, 32)
Me.LicenseMessage.Name = "LicenseMessage"
Me.LicenseMessage.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.LicenseMessage.Size = New System.Drawing.Size(217, 17)
Me.LicenseMessage.TabIndex = 3
Me.LicenseMessage.Text = "You are not licensed to run this application"
Me.LicenseMessage.Visible = false
Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 14!)
Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
Me.BackColor = System.Drawing.SystemColors.Control
Me.ClientSize = New System.Drawing.Size(237, 203)
Me.Controls.Add(Me._Command1_500)
Me.Controls.Add(Me._Command1_0)
Me.Controls.Add(Me.LicenseMessage)
Me.Cursor = System.Windows.Forms.Cursors.Default
Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
Me.Location = New System.Drawing.Point(637, 415)
Me.MaximizeBox = false
Me.Name = "frmMain"
Me.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
Me.Text = "Solid Edge Conversion"
CType(Me.Command1, System.ComponentModel.ISupportInitialize).EndInit
Me.ResumeLayout(false)

End Sub
#End Region 
End Class
