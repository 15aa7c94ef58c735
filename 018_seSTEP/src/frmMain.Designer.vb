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
	Public WithEvents _Command1_1 As System.Windows.Forms.Button
	Public WithEvents _Command1_0 As System.Windows.Forms.Button
    Public WithEvents LicenseMessage As System.Windows.Forms.Label
	Public WithEvents Command1 As Microsoft.VisualBasic.Compatibility.VB6.ButtonArray
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me._Command1_500 = New System.Windows.Forms.Button
        Me._Command1_1 = New System.Windows.Forms.Button
        Me._Command1_0 = New System.Windows.Forms.Button
        Me.LicenseMessage = New System.Windows.Forms.Label
        Me.Command1 = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(Me.components)
        Me.SuspendLayout()
        '
        'ToolTip1
        '
        Me.ToolTip1.Active = True
        CType(Me.Command1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Text = "Solid Edge Conversion"
        Me.ClientSize = New System.Drawing.Size(237, 203)
        Me.Location = New System.Drawing.Point(637, 415)
        Me.Icon = CType(resources.GetObject("frmMain.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ControlBox = True
        Me.Enabled = True
        Me.KeyPreview = False
        Me.MinimizeBox = True
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = True
        Me.HelpButton = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        Me.Name = "frmMain"
        '
        '_Command1_500
        '
        Me._Command1_500.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me._Command1_500.Text = "Exit"
        Me._Command1_500.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Command1_500.Size = New System.Drawing.Size(187, 44)
        Me._Command1_500.Location = New System.Drawing.Point(25, 144)
        Me._Command1_500.TabIndex = 2
        Me._Command1_500.BackColor = System.Drawing.SystemColors.Control
        Me._Command1_500.CausesValidation = True
        Me._Command1_500.Enabled = True
        Me._Command1_500.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Command1_500.Cursor = System.Windows.Forms.Cursors.Default
        Me._Command1_500.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Command1_500.TabStop = True
        Me._Command1_500.Name = "_Command1_500"
        '
        '_Command1_1
        '
        Me._Command1_1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me._Command1_1.Text = "Export to STEP"
        Me._Command1_1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Command1_1.Size = New System.Drawing.Size(187, 44)
        Me._Command1_1.Location = New System.Drawing.Point(25, 72)
        Me._Command1_1.TabIndex = 1
        Me._Command1_1.BackColor = System.Drawing.SystemColors.Control
        Me._Command1_1.CausesValidation = True
        Me._Command1_1.Enabled = True
        Me._Command1_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Command1_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Command1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Command1_1.TabStop = True
        Me._Command1_1.Name = "_Command1_1"
        '
        '_Command1_0
        '
        Me._Command1_0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me._Command1_0.Text = "Import from STEP"
        Me._Command1_0.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Command1_0.Size = New System.Drawing.Size(187, 44)
        Me._Command1_0.Location = New System.Drawing.Point(25, 24)
        Me._Command1_0.TabIndex = 0
        Me._Command1_0.BackColor = System.Drawing.SystemColors.Control
        Me._Command1_0.CausesValidation = True
        Me._Command1_0.Enabled = True
        Me._Command1_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Command1_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Command1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Command1_0.TabStop = True
        Me._Command1_0.Name = "_Command1_0"
        '
        'LicenseMessage
        '
        Me.LicenseMessage.Text = "You are not licensed to run this application"
        Me.LicenseMessage.Enabled = False
        Me.LicenseMessage.Size = New System.Drawing.Size(217, 17)
        Me.LicenseMessage.Location = New System.Drawing.Point(14, 32)
        Me.LicenseMessage.TabIndex = 3
        Me.LicenseMessage.Visible = False
        Me.LicenseMessage.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LicenseMessage.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.LicenseMessage.BackColor = System.Drawing.SystemColors.Control
        Me.LicenseMessage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LicenseMessage.Cursor = System.Windows.Forms.Cursors.Default
        Me.LicenseMessage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LicenseMessage.UseMnemonic = True
        Me.LicenseMessage.AutoSize = False
        Me.LicenseMessage.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LicenseMessage.Name = "LicenseMessage"
        '
        'frmMain
        '
        Me.Controls.Add(_Command1_500)
        Me.Controls.Add(_Command1_1)
        Me.Controls.Add(_Command1_0)
        Me.Controls.Add(LicenseMessage)
        Me.Command1.SetIndex(_Command1_500, CType(500, Short))
        Me.Command1.SetIndex(_Command1_1, CType(1, Short))
        Me.Command1.SetIndex(_Command1_0, CType(0, Short))
        CType(Me.Command1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
#End Region 
End Class
