<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class frmSTEPIn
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
	Public WithEvents filList As Microsoft.VisualBasic.Compatibility.VB6.FileListBox
	Public WithEvents txtDirName As System.Windows.Forms.TextBox
	Public WithEvents filDir As Microsoft.VisualBasic.Compatibility.VB6.DirListBox
	Public WithEvents DriveList As Microsoft.VisualBasic.Compatibility.VB6.DriveListBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public WithEvents lblWorking As System.Windows.Forms.Label
	Public WithEvents lblFile As System.Windows.Forms.Label
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents Label9 As System.Windows.Forms.Label
	Public WithEvents lblStatus As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdProcess As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSTEPIn))
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.Frame4 = New System.Windows.Forms.GroupBox()
		Me.filList = New Microsoft.VisualBasic.Compatibility.VB6.FileListBox()
		Me.txtDirName = New System.Windows.Forms.TextBox()
		Me.filDir = New Microsoft.VisualBasic.Compatibility.VB6.DirListBox()
		Me.DriveList = New Microsoft.VisualBasic.Compatibility.VB6.DriveListBox()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.Label7 = New System.Windows.Forms.Label()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.Label8 = New System.Windows.Forms.Label()
		Me.Frame2 = New System.Windows.Forms.GroupBox()
		Me.lblWorking = New System.Windows.Forms.Label()
		Me.lblFile = New System.Windows.Forms.Label()
		Me.Label10 = New System.Windows.Forms.Label()
		Me.Label9 = New System.Windows.Forms.Label()
		Me.lblStatus = New System.Windows.Forms.Label()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.cmdProcess = New System.Windows.Forms.Button()
		Me.Frame4.SuspendLayout()
		Me.Frame2.SuspendLayout()
		Me.SuspendLayout()
		Me.ToolTip1.Active = True
		Me.StartPosition = FormStartPosition.Manual
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Text = "Import STEP to Parasolid"
		Me.ClientSize = New System.Drawing.Size(448, 520)
		Me.Location = New System.Drawing.Point(92, 106)
		Me.Icon = CType(resources.GetObject("frmSTEPIn.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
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
		Me.Name = "frmSTEPIn"
		Me.Frame4.Text = "Select Files"
		Me.Frame4.Size = New System.Drawing.Size(417, 377)
		Me.Frame4.Location = New System.Drawing.Point(16, 8)
		Me.Frame4.TabIndex = 9
		Me.Frame4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame4.BackColor = System.Drawing.SystemColors.Control
		Me.Frame4.Enabled = True
		Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame4.Visible = True
		Me.Frame4.Name = "Frame4"
		Me.filList.Size = New System.Drawing.Size(200, 201)
		Me.filList.Location = New System.Drawing.Point(200, 88)
		Me.filList.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
		Me.filList.Pattern = "*.igs"
		Me.filList.TabIndex = 13
		Me.filList.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.filList.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.filList.Archive = True
		Me.filList.BackColor = System.Drawing.SystemColors.Window
		Me.filList.CausesValidation = True
		Me.filList.Enabled = True
		Me.filList.ForeColor = System.Drawing.SystemColors.WindowText
		Me.filList.Hidden = False
		Me.filList.Cursor = System.Windows.Forms.Cursors.Default
		Me.filList.Normal = True
		Me.filList.ReadOnly = True
		Me.filList.System = False
		Me.filList.TabStop = True
		Me.filList.TopIndex = 0
		Me.filList.Visible = True
		Me.filList.Name = "filList"
		Me.txtDirName.AutoSize = False
		Me.txtDirName.Size = New System.Drawing.Size(171, 19)
		Me.txtDirName.Location = New System.Drawing.Point(19, 322)
		Me.txtDirName.TabIndex = 12
		Me.txtDirName.Text = "import"
		Me.txtDirName.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtDirName.AcceptsReturn = True
		Me.txtDirName.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		Me.txtDirName.BackColor = System.Drawing.SystemColors.Window
		Me.txtDirName.CausesValidation = True
		Me.txtDirName.Enabled = True
		Me.txtDirName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtDirName.HideSelection = True
		Me.txtDirName.ReadOnly = False
		Me.txtDirName.Maxlength = 0
		Me.txtDirName.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtDirName.MultiLine = False
		Me.txtDirName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtDirName.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.txtDirName.TabStop = True
		Me.txtDirName.Visible = True
		Me.txtDirName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtDirName.Name = "txtDirName"
		Me.filDir.Size = New System.Drawing.Size(169, 201)
		Me.filDir.Location = New System.Drawing.Point(20, 88)
		Me.filDir.TabIndex = 11
		Me.filDir.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.filDir.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.filDir.BackColor = System.Drawing.SystemColors.Window
		Me.filDir.CausesValidation = True
		Me.filDir.Enabled = True
		Me.filDir.ForeColor = System.Drawing.SystemColors.WindowText
		Me.filDir.Cursor = System.Windows.Forms.Cursors.Default
		Me.filDir.TabStop = True
		Me.filDir.Visible = True
		Me.filDir.Name = "filDir"
		Me.DriveList.Size = New System.Drawing.Size(181, 21)
		Me.DriveList.Location = New System.Drawing.Point(88, 32)
		Me.DriveList.TabIndex = 10
		Me.DriveList.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.DriveList.BackColor = System.Drawing.SystemColors.Window
		Me.DriveList.CausesValidation = True
		Me.DriveList.Enabled = True
		Me.DriveList.ForeColor = System.Drawing.SystemColors.WindowText
		Me.DriveList.Cursor = System.Windows.Forms.Cursors.Default
		Me.DriveList.TabStop = True
		Me.DriveList.Visible = True
		Me.DriveList.Name = "DriveList"
		Me.Label1.Text = "Target sub-directory for new SAT files:"
		Me.Label1.Size = New System.Drawing.Size(254, 16)
		Me.Label1.Location = New System.Drawing.Point(19, 305)
		Me.Label1.TabIndex = 19
		Me.Label1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Enabled = True
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.UseMnemonic = True
		Me.Label1.Visible = True
		Me.Label1.AutoSize = False
		Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.Label1.Name = "Label1"
		Me.Label2.Text = "IGES files:"
		Me.Label2.Size = New System.Drawing.Size(146, 16)
		Me.Label2.Location = New System.Drawing.Point(200, 70)
		Me.Label2.TabIndex = 18
		Me.Label2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Enabled = True
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.UseMnemonic = True
		Me.Label2.Visible = True
		Me.Label2.AutoSize = False
		Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.Label2.Name = "Label2"
		Me.Label5.Text = "Source Directory:"
		Me.Label5.Size = New System.Drawing.Size(146, 16)
		Me.Label5.Location = New System.Drawing.Point(20, 70)
		Me.Label5.TabIndex = 17
		Me.Label5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.Enabled = True
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.UseMnemonic = True
		Me.Label5.Visible = True
		Me.Label5.AutoSize = False
		Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.Label5.Name = "Label5"
		Me.Label7.Text = "May be new or existing directory"
		Me.Label7.Size = New System.Drawing.Size(167, 16)
		Me.Label7.Location = New System.Drawing.Point(194, 325)
		Me.Label7.TabIndex = 16
		Me.Label7.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.Label7.BackColor = System.Drawing.SystemColors.Control
		Me.Label7.Enabled = True
		Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label7.UseMnemonic = True
		Me.Label7.Visible = True
		Me.Label7.AutoSize = False
		Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.Label7.Name = "Label7"
		Me.Label4.Text = "Source Drive:"
		Me.Label4.Size = New System.Drawing.Size(74, 16)
		Me.Label4.Location = New System.Drawing.Point(16, 35)
		Me.Label4.TabIndex = 15
		Me.Label4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.Enabled = True
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.UseMnemonic = True
		Me.Label4.Visible = True
		Me.Label4.AutoSize = False
		Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.Label4.Name = "Label4"
		Me.Label8.Text = "Note: Existing STEP files will be overwritten"
		Me.Label8.Size = New System.Drawing.Size(209, 16)
		Me.Label8.Location = New System.Drawing.Point(194, 347)
		Me.Label8.TabIndex = 14
		Me.Label8.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.Label8.BackColor = System.Drawing.SystemColors.Control
		Me.Label8.Enabled = True
		Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label8.UseMnemonic = True
		Me.Label8.Visible = True
		Me.Label8.AutoSize = False
		Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.Label8.Name = "Label8"
		Me.Frame2.Text = "Process Status"
		Me.Frame2.Size = New System.Drawing.Size(417, 73)
		Me.Frame2.Location = New System.Drawing.Point(16, 392)
		Me.Frame2.TabIndex = 2
		Me.Frame2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Enabled = True
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Visible = True
		Me.Frame2.Name = "Frame2"
		Me.lblWorking.Text = "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX"
		Me.lblWorking.Size = New System.Drawing.Size(300, 17)
		Me.lblWorking.Location = New System.Drawing.Point(74, 48)
		Me.lblWorking.TabIndex = 8
		Me.lblWorking.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblWorking.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.lblWorking.BackColor = System.Drawing.SystemColors.Control
		Me.lblWorking.Enabled = True
		Me.lblWorking.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblWorking.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblWorking.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblWorking.UseMnemonic = True
		Me.lblWorking.Visible = True
		Me.lblWorking.AutoSize = False
		Me.lblWorking.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.lblWorking.Name = "lblWorking"
		Me.lblFile.Text = "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX"
		Me.lblFile.Size = New System.Drawing.Size(300, 17)
		Me.lblFile.Location = New System.Drawing.Point(74, 16)
		Me.lblFile.TabIndex = 7
		Me.lblFile.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblFile.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.lblFile.BackColor = System.Drawing.SystemColors.Control
		Me.lblFile.Enabled = True
		Me.lblFile.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblFile.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblFile.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblFile.UseMnemonic = True
		Me.lblFile.Visible = True
		Me.lblFile.AutoSize = False
		Me.lblFile.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.lblFile.Name = "lblFile"
		Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.Label10.Text = "Working:"
		Me.Label10.Size = New System.Drawing.Size(60, 16)
		Me.Label10.Location = New System.Drawing.Point(8, 48)
		Me.Label10.TabIndex = 6
		Me.Label10.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label10.BackColor = System.Drawing.SystemColors.Control
		Me.Label10.Enabled = True
		Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label10.UseMnemonic = True
		Me.Label10.Visible = True
		Me.Label10.AutoSize = False
		Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.Label10.Name = "Label10"
		Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.Label9.Text = "Action:"
		Me.Label9.Size = New System.Drawing.Size(60, 16)
		Me.Label9.Location = New System.Drawing.Point(8, 32)
		Me.Label9.TabIndex = 5
		Me.Label9.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label9.BackColor = System.Drawing.SystemColors.Control
		Me.Label9.Enabled = True
		Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label9.UseMnemonic = True
		Me.Label9.Visible = True
		Me.Label9.AutoSize = False
		Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.Label9.Name = "Label9"
		Me.lblStatus.Text = "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX"
		Me.lblStatus.Size = New System.Drawing.Size(300, 17)
		Me.lblStatus.Location = New System.Drawing.Point(74, 32)
		Me.lblStatus.TabIndex = 4
		Me.lblStatus.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.lblStatus.BackColor = System.Drawing.SystemColors.Control
		Me.lblStatus.Enabled = True
		Me.lblStatus.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblStatus.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblStatus.UseMnemonic = True
		Me.lblStatus.Visible = True
		Me.lblStatus.AutoSize = False
		Me.lblStatus.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.lblStatus.Name = "lblStatus"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.Label3.Text = "File:"
		Me.Label3.Size = New System.Drawing.Size(60, 16)
		Me.Label3.Location = New System.Drawing.Point(8, 16)
		Me.Label3.TabIndex = 3
		Me.Label3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Enabled = True
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.UseMnemonic = True
		Me.Label3.Visible = True
		Me.Label3.AutoSize = False
		Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.Label3.Name = "Label3"
		Me.cmdCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.cmdCancel.Text = "Cancel"
		Me.cmdCancel.Size = New System.Drawing.Size(102, 31)
		Me.cmdCancel.Location = New System.Drawing.Point(232, 480)
		Me.cmdCancel.TabIndex = 1
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.CausesValidation = True
		Me.cmdCancel.Enabled = True
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.TabStop = True
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdProcess.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.cmdProcess.Text = "Process"
		Me.cmdProcess.Size = New System.Drawing.Size(102, 31)
		Me.cmdProcess.Location = New System.Drawing.Point(104, 480)
		Me.cmdProcess.TabIndex = 0
		Me.cmdProcess.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdProcess.BackColor = System.Drawing.SystemColors.Control
		Me.cmdProcess.CausesValidation = True
		Me.cmdProcess.Enabled = True
		Me.cmdProcess.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdProcess.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdProcess.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdProcess.TabStop = True
		Me.cmdProcess.Name = "cmdProcess"
		Me.Controls.Add(Frame4)
		Me.Controls.Add(Frame2)
		Me.Controls.Add(cmdCancel)
		Me.Controls.Add(cmdProcess)
		Me.Frame4.Controls.Add(filList)
		Me.Frame4.Controls.Add(txtDirName)
		Me.Frame4.Controls.Add(filDir)
		Me.Frame4.Controls.Add(DriveList)
		Me.Frame4.Controls.Add(Label1)
		Me.Frame4.Controls.Add(Label2)
		Me.Frame4.Controls.Add(Label5)
		Me.Frame4.Controls.Add(Label7)
		Me.Frame4.Controls.Add(Label4)
		Me.Frame4.Controls.Add(Label8)
		Me.Frame2.Controls.Add(lblWorking)
		Me.Frame2.Controls.Add(lblFile)
		Me.Frame2.Controls.Add(Label10)
		Me.Frame2.Controls.Add(Label9)
		Me.Frame2.Controls.Add(lblStatus)
		Me.Frame2.Controls.Add(Label3)
		Me.Frame4.ResumeLayout(False)
		Me.Frame2.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
#End Region 
End Class
