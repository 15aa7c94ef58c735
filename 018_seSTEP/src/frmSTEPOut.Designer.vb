<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class frmSTEPOut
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
	Public WithEvents cmdProcess As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents _optOutUnits_1 As System.Windows.Forms.RadioButton
	Public WithEvents _optOutUnits_3 As System.Windows.Forms.RadioButton
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public WithEvents _optSolidBody_2 As System.Windows.Forms.RadioButton
	Public WithEvents _optSolidBody_1 As System.Windows.Forms.RadioButton
	Public WithEvents _optSolidBody_0 As System.Windows.Forms.RadioButton
	Public WithEvents FrameSolidBody As System.Windows.Forms.GroupBox
	Public WithEvents TextDescription As System.Windows.Forms.TextBox
	Public WithEvents TextTimeStamp As System.Windows.Forms.TextBox
	Public WithEvents TextProgramName As System.Windows.Forms.TextBox
	Public WithEvents TextOrganization As System.Windows.Forms.TextBox
	Public WithEvents TextAuthor As System.Windows.Forms.TextBox
	Public WithEvents LabelDescription As System.Windows.Forms.Label
	Public WithEvents LabelTimeStamp As System.Windows.Forms.Label
	Public WithEvents LabelOriginatingSystem As System.Windows.Forms.Label
	Public WithEvents LabelOrganization As System.Windows.Forms.Label
	Public WithEvents LabelAuthor As System.Windows.Forms.Label
	Public WithEvents FrameUserInfo As System.Windows.Forms.GroupBox
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents filList As Microsoft.VisualBasic.Compatibility.VB6.FileListBox
	Public WithEvents txtDirName As System.Windows.Forms.TextBox
	Public WithEvents filDir As Microsoft.VisualBasic.Compatibility.VB6.DirListBox
	Public WithEvents _FileMode_0 As System.Windows.Forms.RadioButton
	Public WithEvents _FileMode_1 As System.Windows.Forms.RadioButton
	Public WithEvents DriveList As Microsoft.VisualBasic.Compatibility.VB6.DriveListBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents lblWorking As System.Windows.Forms.Label
	Public WithEvents lblFile As System.Windows.Forms.Label
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents Label9 As System.Windows.Forms.Label
	Public WithEvents lblStatus As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents FileMode As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	Public WithEvents optOutUnits As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	Public WithEvents optSolidBody As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSTEPOut))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdProcess = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.Frame4 = New System.Windows.Forms.GroupBox
		Me._optOutUnits_1 = New System.Windows.Forms.RadioButton
		Me._optOutUnits_3 = New System.Windows.Forms.RadioButton
		Me.FrameSolidBody = New System.Windows.Forms.GroupBox
		Me._optSolidBody_2 = New System.Windows.Forms.RadioButton
		Me._optSolidBody_1 = New System.Windows.Forms.RadioButton
		Me._optSolidBody_0 = New System.Windows.Forms.RadioButton
		Me.FrameUserInfo = New System.Windows.Forms.GroupBox
		Me.TextDescription = New System.Windows.Forms.TextBox
		Me.TextTimeStamp = New System.Windows.Forms.TextBox
		Me.TextProgramName = New System.Windows.Forms.TextBox
		Me.TextOrganization = New System.Windows.Forms.TextBox
		Me.TextAuthor = New System.Windows.Forms.TextBox
		Me.LabelDescription = New System.Windows.Forms.Label
		Me.LabelTimeStamp = New System.Windows.Forms.Label
		Me.LabelOriginatingSystem = New System.Windows.Forms.Label
		Me.LabelOrganization = New System.Windows.Forms.Label
		Me.LabelAuthor = New System.Windows.Forms.Label
		Me.Frame3 = New System.Windows.Forms.GroupBox
		Me.filList = New Microsoft.VisualBasic.Compatibility.VB6.FileListBox
		Me.txtDirName = New System.Windows.Forms.TextBox
		Me.filDir = New Microsoft.VisualBasic.Compatibility.VB6.DirListBox
		Me._FileMode_0 = New System.Windows.Forms.RadioButton
		Me._FileMode_1 = New System.Windows.Forms.RadioButton
		Me.DriveList = New Microsoft.VisualBasic.Compatibility.VB6.DriveListBox
		Me.Label1 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label5 = New System.Windows.Forms.Label
		Me.Label7 = New System.Windows.Forms.Label
		Me.Label6 = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.Label8 = New System.Windows.Forms.Label
		Me.Frame2 = New System.Windows.Forms.GroupBox
		Me.lblWorking = New System.Windows.Forms.Label
		Me.lblFile = New System.Windows.Forms.Label
		Me.Label10 = New System.Windows.Forms.Label
		Me.Label9 = New System.Windows.Forms.Label
		Me.lblStatus = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.FileMode = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.optOutUnits = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.optSolidBody = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.Frame1.SuspendLayout()
		Me.Frame4.SuspendLayout()
		Me.FrameSolidBody.SuspendLayout()
		Me.FrameUserInfo.SuspendLayout()
		Me.Frame3.SuspendLayout()
		Me.Frame2.SuspendLayout()
		CType(Me.FileMode, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optOutUnits, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optSolidBody, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cmdProcess
		'
		Me.cmdProcess.BackColor = System.Drawing.SystemColors.Control
		Me.cmdProcess.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdProcess.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdProcess.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdProcess.Location = New System.Drawing.Point(512, 352)
		Me.cmdProcess.Name = "cmdProcess"
		Me.cmdProcess.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdProcess.Size = New System.Drawing.Size(102, 31)
		Me.cmdProcess.TabIndex = 23
		Me.cmdProcess.Text = "Process"
		Me.cmdProcess.UseVisualStyleBackColor = False
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(632, 352)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(102, 31)
		Me.cmdCancel.TabIndex = 22
		Me.cmdCancel.Text = "Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.Frame4)
		Me.Frame1.Controls.Add(Me.FrameSolidBody)
		Me.Frame1.Controls.Add(Me.FrameUserInfo)
		Me.Frame1.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(440, 8)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(353, 257)
		Me.Frame1.TabIndex = 21
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Export Options"
		'
		'Frame4
		'
		Me.Frame4.BackColor = System.Drawing.SystemColors.Control
		Me.Frame4.Controls.Add(Me._optOutUnits_1)
		Me.Frame4.Controls.Add(Me._optOutUnits_3)
		Me.Frame4.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame4.Location = New System.Drawing.Point(16, 24)
		Me.Frame4.Name = "Frame4"
		Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame4.Size = New System.Drawing.Size(105, 73)
		Me.Frame4.TabIndex = 39
		Me.Frame4.TabStop = False
		Me.Frame4.Text = "Output Units"
		'
		'_optOutUnits_1
		'
		Me._optOutUnits_1.BackColor = System.Drawing.SystemColors.Control
		Me._optOutUnits_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._optOutUnits_1.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optOutUnits_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optOutUnits.SetIndex(Me._optOutUnits_1, CType(1, Short))
		Me._optOutUnits_1.Location = New System.Drawing.Point(8, 40)
		Me._optOutUnits_1.Name = "_optOutUnits_1"
		Me._optOutUnits_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optOutUnits_1.Size = New System.Drawing.Size(81, 17)
		Me._optOutUnits_1.TabIndex = 41
		Me._optOutUnits_1.TabStop = True
		Me._optOutUnits_1.Text = "Millimeters"
		Me._optOutUnits_1.UseVisualStyleBackColor = False
		'
		'_optOutUnits_3
		'
		Me._optOutUnits_3.BackColor = System.Drawing.SystemColors.Control
		Me._optOutUnits_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._optOutUnits_3.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optOutUnits_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optOutUnits.SetIndex(Me._optOutUnits_3, CType(3, Short))
		Me._optOutUnits_3.Location = New System.Drawing.Point(8, 24)
		Me._optOutUnits_3.Name = "_optOutUnits_3"
		Me._optOutUnits_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optOutUnits_3.Size = New System.Drawing.Size(81, 17)
		Me._optOutUnits_3.TabIndex = 40
		Me._optOutUnits_3.TabStop = True
		Me._optOutUnits_3.Text = "Inches"
		Me._optOutUnits_3.UseVisualStyleBackColor = False
		'
		'FrameSolidBody
		'
		Me.FrameSolidBody.BackColor = System.Drawing.SystemColors.Control
		Me.FrameSolidBody.Controls.Add(Me._optSolidBody_2)
		Me.FrameSolidBody.Controls.Add(Me._optSolidBody_1)
		Me.FrameSolidBody.Controls.Add(Me._optSolidBody_0)
		Me.FrameSolidBody.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FrameSolidBody.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FrameSolidBody.Location = New System.Drawing.Point(144, 24)
		Me.FrameSolidBody.Name = "FrameSolidBody"
		Me.FrameSolidBody.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FrameSolidBody.Size = New System.Drawing.Size(150, 73)
		Me.FrameSolidBody.TabIndex = 31
		Me.FrameSolidBody.TabStop = False
		Me.FrameSolidBody.Text = "Solid Bodies, Export To"
		'
		'_optSolidBody_2
		'
		Me._optSolidBody_2.BackColor = System.Drawing.SystemColors.Control
		Me._optSolidBody_2.Checked = True
		Me._optSolidBody_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._optSolidBody_2.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optSolidBody_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optSolidBody.SetIndex(Me._optSolidBody_2, CType(2, Short))
		Me._optSolidBody_2.Location = New System.Drawing.Point(8, 48)
		Me._optSolidBody_2.Name = "_optSolidBody_2"
		Me._optSolidBody_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optSolidBody_2.Size = New System.Drawing.Size(137, 17)
		Me._optSolidBody_2.TabIndex = 34
		Me._optSolidBody_2.TabStop = True
		Me._optSolidBody_2.Text = "Class VI Manifold Solids"
		Me._optSolidBody_2.UseVisualStyleBackColor = False
		'
		'_optSolidBody_1
		'
		Me._optSolidBody_1.BackColor = System.Drawing.SystemColors.Control
		Me._optSolidBody_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._optSolidBody_1.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optSolidBody_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optSolidBody.SetIndex(Me._optSolidBody_1, CType(1, Short))
		Me._optSolidBody_1.Location = New System.Drawing.Point(8, 32)
		Me._optSolidBody_1.Name = "_optSolidBody_1"
		Me._optSolidBody_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optSolidBody_1.Size = New System.Drawing.Size(137, 17)
		Me._optSolidBody_1.TabIndex = 33
		Me._optSolidBody_1.TabStop = True
		Me._optSolidBody_1.Text = "Class IV Surface Models"
		Me._optSolidBody_1.UseVisualStyleBackColor = False
		'
		'_optSolidBody_0
		'
		Me._optSolidBody_0.BackColor = System.Drawing.SystemColors.Control
		Me._optSolidBody_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._optSolidBody_0.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optSolidBody_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optSolidBody.SetIndex(Me._optSolidBody_0, CType(0, Short))
		Me._optSolidBody_0.Location = New System.Drawing.Point(8, 16)
		Me._optSolidBody_0.Name = "_optSolidBody_0"
		Me._optSolidBody_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optSolidBody_0.Size = New System.Drawing.Size(137, 17)
		Me._optSolidBody_0.TabIndex = 32
		Me._optSolidBody_0.TabStop = True
		Me._optSolidBody_0.Text = "Class II Wireframe"
		Me._optSolidBody_0.UseVisualStyleBackColor = False
		'
		'FrameUserInfo
		'
		Me.FrameUserInfo.BackColor = System.Drawing.SystemColors.Control
		Me.FrameUserInfo.Controls.Add(Me.TextDescription)
		Me.FrameUserInfo.Controls.Add(Me.TextTimeStamp)
		Me.FrameUserInfo.Controls.Add(Me.TextProgramName)
		Me.FrameUserInfo.Controls.Add(Me.TextOrganization)
		Me.FrameUserInfo.Controls.Add(Me.TextAuthor)
		Me.FrameUserInfo.Controls.Add(Me.LabelDescription)
		Me.FrameUserInfo.Controls.Add(Me.LabelTimeStamp)
		Me.FrameUserInfo.Controls.Add(Me.LabelOriginatingSystem)
		Me.FrameUserInfo.Controls.Add(Me.LabelOrganization)
		Me.FrameUserInfo.Controls.Add(Me.LabelAuthor)
		Me.FrameUserInfo.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FrameUserInfo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FrameUserInfo.Location = New System.Drawing.Point(16, 104)
		Me.FrameUserInfo.Name = "FrameUserInfo"
		Me.FrameUserInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FrameUserInfo.Size = New System.Drawing.Size(321, 141)
		Me.FrameUserInfo.TabIndex = 24
		Me.FrameUserInfo.TabStop = False
		Me.FrameUserInfo.Text = "User Info"
		'
		'TextDescription
		'
		Me.TextDescription.AcceptsReturn = True
		Me.TextDescription.BackColor = System.Drawing.SystemColors.Window
		Me.TextDescription.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TextDescription.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TextDescription.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TextDescription.Location = New System.Drawing.Point(88, 88)
		Me.TextDescription.MaxLength = 0
		Me.TextDescription.Name = "TextDescription"
		Me.TextDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TextDescription.Size = New System.Drawing.Size(217, 20)
		Me.TextDescription.TabIndex = 36
		Me.TextDescription.Text = "Description"
		'
		'TextTimeStamp
		'
		Me.TextTimeStamp.AcceptsReturn = True
		Me.TextTimeStamp.BackColor = System.Drawing.SystemColors.Window
		Me.TextTimeStamp.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TextTimeStamp.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TextTimeStamp.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TextTimeStamp.Location = New System.Drawing.Point(88, 113)
		Me.TextTimeStamp.MaxLength = 0
		Me.TextTimeStamp.Name = "TextTimeStamp"
		Me.TextTimeStamp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TextTimeStamp.Size = New System.Drawing.Size(217, 20)
		Me.TextTimeStamp.TabIndex = 35
		Me.TextTimeStamp.Text = "Time Stamp"
		'
		'TextProgramName
		'
		Me.TextProgramName.AcceptsReturn = True
		Me.TextProgramName.BackColor = System.Drawing.SystemColors.Window
		Me.TextProgramName.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TextProgramName.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TextProgramName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TextProgramName.Location = New System.Drawing.Point(88, 62)
		Me.TextProgramName.MaxLength = 0
		Me.TextProgramName.Name = "TextProgramName"
		Me.TextProgramName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TextProgramName.Size = New System.Drawing.Size(217, 20)
		Me.TextProgramName.TabIndex = 30
		Me.TextProgramName.Text = "Program Name"
		'
		'TextOrganization
		'
		Me.TextOrganization.AcceptsReturn = True
		Me.TextOrganization.BackColor = System.Drawing.SystemColors.Window
		Me.TextOrganization.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TextOrganization.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TextOrganization.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TextOrganization.Location = New System.Drawing.Point(88, 38)
		Me.TextOrganization.MaxLength = 0
		Me.TextOrganization.Name = "TextOrganization"
		Me.TextOrganization.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TextOrganization.Size = New System.Drawing.Size(217, 20)
		Me.TextOrganization.TabIndex = 29
		Me.TextOrganization.Text = "Organization"
		'
		'TextAuthor
		'
		Me.TextAuthor.AcceptsReturn = True
		Me.TextAuthor.BackColor = System.Drawing.SystemColors.Window
		Me.TextAuthor.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TextAuthor.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TextAuthor.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TextAuthor.Location = New System.Drawing.Point(88, 14)
		Me.TextAuthor.MaxLength = 0
		Me.TextAuthor.Name = "TextAuthor"
		Me.TextAuthor.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TextAuthor.Size = New System.Drawing.Size(217, 20)
		Me.TextAuthor.TabIndex = 28
		Me.TextAuthor.Text = "Author"
		'
		'LabelDescription
		'
		Me.LabelDescription.BackColor = System.Drawing.SystemColors.Control
		Me.LabelDescription.Cursor = System.Windows.Forms.Cursors.Default
		Me.LabelDescription.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LabelDescription.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelDescription.Location = New System.Drawing.Point(8, 88)
		Me.LabelDescription.Name = "LabelDescription"
		Me.LabelDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LabelDescription.Size = New System.Drawing.Size(65, 17)
		Me.LabelDescription.TabIndex = 38
		Me.LabelDescription.Text = "Description"
		Me.LabelDescription.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'LabelTimeStamp
		'
		Me.LabelTimeStamp.BackColor = System.Drawing.SystemColors.Control
		Me.LabelTimeStamp.Cursor = System.Windows.Forms.Cursors.Default
		Me.LabelTimeStamp.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LabelTimeStamp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelTimeStamp.Location = New System.Drawing.Point(8, 113)
		Me.LabelTimeStamp.Name = "LabelTimeStamp"
		Me.LabelTimeStamp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LabelTimeStamp.Size = New System.Drawing.Size(65, 17)
		Me.LabelTimeStamp.TabIndex = 37
		Me.LabelTimeStamp.Text = "Time Stamp"
		Me.LabelTimeStamp.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'LabelOriginatingSystem
		'
		Me.LabelOriginatingSystem.BackColor = System.Drawing.SystemColors.Control
		Me.LabelOriginatingSystem.Cursor = System.Windows.Forms.Cursors.Default
		Me.LabelOriginatingSystem.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LabelOriginatingSystem.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelOriginatingSystem.Location = New System.Drawing.Point(5, 62)
		Me.LabelOriginatingSystem.Name = "LabelOriginatingSystem"
		Me.LabelOriginatingSystem.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LabelOriginatingSystem.Size = New System.Drawing.Size(68, 17)
		Me.LabelOriginatingSystem.TabIndex = 27
		Me.LabelOriginatingSystem.Text = "Program"
		Me.LabelOriginatingSystem.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'LabelOrganization
		'
		Me.LabelOrganization.BackColor = System.Drawing.SystemColors.Control
		Me.LabelOrganization.Cursor = System.Windows.Forms.Cursors.Default
		Me.LabelOrganization.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LabelOrganization.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelOrganization.Location = New System.Drawing.Point(5, 38)
		Me.LabelOrganization.Name = "LabelOrganization"
		Me.LabelOrganization.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LabelOrganization.Size = New System.Drawing.Size(68, 17)
		Me.LabelOrganization.TabIndex = 26
		Me.LabelOrganization.Text = "Organization"
		Me.LabelOrganization.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'LabelAuthor
		'
		Me.LabelAuthor.BackColor = System.Drawing.SystemColors.Control
		Me.LabelAuthor.Cursor = System.Windows.Forms.Cursors.Default
		Me.LabelAuthor.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LabelAuthor.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelAuthor.Location = New System.Drawing.Point(4, 16)
		Me.LabelAuthor.Name = "LabelAuthor"
		Me.LabelAuthor.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LabelAuthor.Size = New System.Drawing.Size(69, 17)
		Me.LabelAuthor.TabIndex = 25
		Me.LabelAuthor.Text = "Author"
		Me.LabelAuthor.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Frame3
		'
		Me.Frame3.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3.Controls.Add(Me.filList)
		Me.Frame3.Controls.Add(Me.txtDirName)
		Me.Frame3.Controls.Add(Me.filDir)
		Me.Frame3.Controls.Add(Me._FileMode_0)
		Me.Frame3.Controls.Add(Me._FileMode_1)
		Me.Frame3.Controls.Add(Me.DriveList)
		Me.Frame3.Controls.Add(Me.Label1)
		Me.Frame3.Controls.Add(Me.Label2)
		Me.Frame3.Controls.Add(Me.Label5)
		Me.Frame3.Controls.Add(Me.Label7)
		Me.Frame3.Controls.Add(Me.Label6)
		Me.Frame3.Controls.Add(Me.Label4)
		Me.Frame3.Controls.Add(Me.Label8)
		Me.Frame3.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3.Location = New System.Drawing.Point(8, 8)
		Me.Frame3.Name = "Frame3"
		Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame3.Size = New System.Drawing.Size(417, 377)
		Me.Frame3.TabIndex = 7
		Me.Frame3.TabStop = False
		Me.Frame3.Text = "Select Files"
		'
		'filList
		'
		Me.filList.BackColor = System.Drawing.SystemColors.Window
		Me.filList.Cursor = System.Windows.Forms.Cursors.Default
		Me.filList.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.filList.ForeColor = System.Drawing.SystemColors.WindowText
		Me.filList.FormattingEnabled = True
		Me.filList.Location = New System.Drawing.Point(200, 88)
		Me.filList.Name = "filList"
		Me.filList.Pattern = "*.igs"
		Me.filList.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
		Me.filList.Size = New System.Drawing.Size(200, 200)
		Me.filList.TabIndex = 13
		'
		'txtDirName
		'
		Me.txtDirName.AcceptsReturn = True
		Me.txtDirName.BackColor = System.Drawing.SystemColors.Window
		Me.txtDirName.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtDirName.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtDirName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtDirName.Location = New System.Drawing.Point(19, 322)
		Me.txtDirName.MaxLength = 0
		Me.txtDirName.Name = "txtDirName"
		Me.txtDirName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtDirName.Size = New System.Drawing.Size(171, 20)
		Me.txtDirName.TabIndex = 12
		Me.txtDirName.Text = "export"
		'
		'filDir
		'
		Me.filDir.BackColor = System.Drawing.SystemColors.Window
		Me.filDir.Cursor = System.Windows.Forms.Cursors.Default
		Me.filDir.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.filDir.ForeColor = System.Drawing.SystemColors.WindowText
		Me.filDir.FormattingEnabled = True
		Me.filDir.IntegralHeight = False
		Me.filDir.Location = New System.Drawing.Point(20, 88)
		Me.filDir.Name = "filDir"
		Me.filDir.Size = New System.Drawing.Size(169, 201)
		Me.filDir.TabIndex = 11
		'
		'_FileMode_0
		'
		Me._FileMode_0.BackColor = System.Drawing.SystemColors.Control
		Me._FileMode_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._FileMode_0.Enabled = False
		Me._FileMode_0.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._FileMode_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FileMode.SetIndex(Me._FileMode_0, CType(0, Short))
		Me._FileMode_0.Location = New System.Drawing.Point(278, 48)
		Me._FileMode_0.Name = "_FileMode_0"
		Me._FileMode_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._FileMode_0.Size = New System.Drawing.Size(121, 25)
		Me._FileMode_0.TabIndex = 10
		Me._FileMode_0.TabStop = True
		Me._FileMode_0.Text = "All Files in Directory"
		Me._FileMode_0.UseVisualStyleBackColor = False
		Me._FileMode_0.Visible = False
		'
		'_FileMode_1
		'
		Me._FileMode_1.BackColor = System.Drawing.SystemColors.Control
		Me._FileMode_1.Checked = True
		Me._FileMode_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._FileMode_1.Enabled = False
		Me._FileMode_1.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._FileMode_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FileMode.SetIndex(Me._FileMode_1, CType(1, Short))
		Me._FileMode_1.Location = New System.Drawing.Point(278, 29)
		Me._FileMode_1.Name = "_FileMode_1"
		Me._FileMode_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._FileMode_1.Size = New System.Drawing.Size(121, 25)
		Me._FileMode_1.TabIndex = 9
		Me._FileMode_1.TabStop = True
		Me._FileMode_1.Text = "Selected Files"
		Me._FileMode_1.UseVisualStyleBackColor = False
		Me._FileMode_1.Visible = False
		'
		'DriveList
		'
		Me.DriveList.BackColor = System.Drawing.SystemColors.Window
		Me.DriveList.Cursor = System.Windows.Forms.Cursors.Default
		Me.DriveList.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.DriveList.ForeColor = System.Drawing.SystemColors.WindowText
		Me.DriveList.FormattingEnabled = True
		Me.DriveList.Location = New System.Drawing.Point(88, 32)
		Me.DriveList.Name = "DriveList"
		Me.DriveList.Size = New System.Drawing.Size(181, 21)
		Me.DriveList.TabIndex = 8
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(19, 305)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(230, 16)
		Me.Label1.TabIndex = 20
		Me.Label1.Text = "Target sub-directory for new SAT files:"
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(200, 70)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(201, 16)
		Me.Label2.TabIndex = 19
		Me.Label2.Text = "IGES files:"
		'
		'Label5
		'
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(20, 70)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(146, 16)
		Me.Label5.TabIndex = 18
		Me.Label5.Text = "Source Directory:"
		'
		'Label7
		'
		Me.Label7.BackColor = System.Drawing.SystemColors.Control
		Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label7.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label7.Location = New System.Drawing.Point(194, 325)
		Me.Label7.Name = "Label7"
		Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label7.Size = New System.Drawing.Size(167, 16)
		Me.Label7.TabIndex = 17
		Me.Label7.Text = "May be new or existing directory"
		'
		'Label6
		'
		Me.Label6.BackColor = System.Drawing.SystemColors.Control
		Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label6.Enabled = False
		Me.Label6.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(281, 16)
		Me.Label6.Name = "Label6"
		Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label6.Size = New System.Drawing.Size(104, 16)
		Me.Label6.TabIndex = 16
		Me.Label6.Text = "File Mode:"
		Me.Label6.Visible = False
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(16, 35)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(74, 16)
		Me.Label4.TabIndex = 15
		Me.Label4.Text = "Source Drive:"
		'
		'Label8
		'
		Me.Label8.BackColor = System.Drawing.SystemColors.Control
		Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label8.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label8.Location = New System.Drawing.Point(194, 347)
		Me.Label8.Name = "Label8"
		Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label8.Size = New System.Drawing.Size(217, 16)
		Me.Label8.TabIndex = 14
		Me.Label8.Text = "Note: Existing STEP files will be overwritten"
		'
		'Frame2
		'
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Me.lblWorking)
		Me.Frame2.Controls.Add(Me.lblFile)
		Me.Frame2.Controls.Add(Me.Label10)
		Me.Frame2.Controls.Add(Me.Label9)
		Me.Frame2.Controls.Add(Me.lblStatus)
		Me.Frame2.Controls.Add(Me.Label3)
		Me.Frame2.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(440, 272)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Size = New System.Drawing.Size(353, 72)
		Me.Frame2.TabIndex = 0
		Me.Frame2.TabStop = False
		Me.Frame2.Text = "Process Status"
		'
		'lblWorking
		'
		Me.lblWorking.BackColor = System.Drawing.SystemColors.Control
		Me.lblWorking.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblWorking.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblWorking.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblWorking.Location = New System.Drawing.Point(73, 48)
		Me.lblWorking.Name = "lblWorking"
		Me.lblWorking.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblWorking.Size = New System.Drawing.Size(268, 17)
		Me.lblWorking.TabIndex = 6
		Me.lblWorking.Text = "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX"
		'
		'lblFile
		'
		Me.lblFile.BackColor = System.Drawing.SystemColors.Control
		Me.lblFile.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblFile.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblFile.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblFile.Location = New System.Drawing.Point(73, 16)
		Me.lblFile.Name = "lblFile"
		Me.lblFile.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblFile.Size = New System.Drawing.Size(268, 17)
		Me.lblFile.TabIndex = 5
		Me.lblFile.Text = "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX"
		'
		'Label10
		'
		Me.Label10.BackColor = System.Drawing.SystemColors.Control
		Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label10.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label10.Location = New System.Drawing.Point(8, 48)
		Me.Label10.Name = "Label10"
		Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label10.Size = New System.Drawing.Size(60, 16)
		Me.Label10.TabIndex = 4
		Me.Label10.Text = "Working:"
		Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label9
		'
		Me.Label9.BackColor = System.Drawing.SystemColors.Control
		Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label9.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label9.Location = New System.Drawing.Point(8, 32)
		Me.Label9.Name = "Label9"
		Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label9.Size = New System.Drawing.Size(60, 16)
		Me.Label9.TabIndex = 3
		Me.Label9.Text = "Action:"
		Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblStatus
		'
		Me.lblStatus.BackColor = System.Drawing.SystemColors.Control
		Me.lblStatus.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblStatus.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblStatus.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblStatus.Location = New System.Drawing.Point(73, 32)
		Me.lblStatus.Name = "lblStatus"
		Me.lblStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblStatus.Size = New System.Drawing.Size(268, 17)
		Me.lblStatus.TabIndex = 2
		Me.lblStatus.Text = "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX"
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(8, 16)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(60, 16)
		Me.Label3.TabIndex = 1
		Me.Label3.Text = "File:"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'frmSTEPOut
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6, 14)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(805, 390)
		Me.Controls.Add(Me.cmdProcess)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.Frame3)
		Me.Controls.Add(Me.Frame2)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(110, 186)
		Me.MaximizeBox = False
		Me.Name = "frmSTEPOut"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Export Parasolid to STEP"
		Me.Frame1.ResumeLayout(False)
		Me.Frame4.ResumeLayout(False)
		Me.FrameSolidBody.ResumeLayout(False)
		Me.FrameUserInfo.ResumeLayout(False)
		Me.FrameUserInfo.PerformLayout()
		Me.Frame3.ResumeLayout(False)
		Me.Frame3.PerformLayout()
		Me.Frame2.ResumeLayout(False)
		CType(Me.FileMode, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.optOutUnits, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.optSolidBody, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
