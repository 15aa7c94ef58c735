<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIGESOut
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
	Public WithEvents chkJamaFlavor As System.Windows.Forms.CheckBox
	Public WithEvents Frame6 As System.Windows.Forms.GroupBox
	Public WithEvents TextReceivingSystem As System.Windows.Forms.TextBox
	Public WithEvents TextOriginatingSystem As System.Windows.Forms.TextBox
	Public WithEvents TextOrganization As System.Windows.Forms.TextBox
	Public WithEvents TextAuthor As System.Windows.Forms.TextBox
	Public WithEvents LabelReceivingSystem As System.Windows.Forms.Label
	Public WithEvents LabelOriginatingSystem As System.Windows.Forms.Label
	Public WithEvents LabelOrganization As System.Windows.Forms.Label
	Public WithEvents LabelAuthor As System.Windows.Forms.Label
	Public WithEvents FrameUserInfo As System.Windows.Forms.GroupBox
	Public WithEvents _optOutUnit_0 As System.Windows.Forms.RadioButton
	Public WithEvents _optOutUnit_1 As System.Windows.Forms.RadioButton
	Public WithEvents frame4 As System.Windows.Forms.GroupBox
	Public WithEvents _optSolidsSurf_2 As System.Windows.Forms.RadioButton
	Public WithEvents _optSolidsSurf_1 As System.Windows.Forms.RadioButton
	Public WithEvents _optSolidsSurf_0 As System.Windows.Forms.RadioButton
	Public WithEvents Frame5 As System.Windows.Forms.GroupBox
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents txtConfigFilename As System.Windows.Forms.TextBox
    Public WithEvents btnBrowse As System.Windows.Forms.Button
    Public WithEvents filList As Microsoft.VisualBasic.Compatibility.VB6.FileListBox
	Public WithEvents txtDirName As System.Windows.Forms.TextBox
    Public WithEvents filDir As Microsoft.VisualBasic.Compatibility.VB6.DirListBox
	Public WithEvents _FileMode_0 As System.Windows.Forms.RadioButton
	Public WithEvents _FileMode_1 As System.Windows.Forms.RadioButton
    Public WithEvents DriveList As Microsoft.VisualBasic.Compatibility.VB6.DriveListBox
	Public WithEvents Con As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public cdOpenConfigfileOpen As System.Windows.Forms.OpenFileDialog
	Public WithEvents lblWorking As System.Windows.Forms.Label
	Public WithEvents lblFile As System.Windows.Forms.Label
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents Label9 As System.Windows.Forms.Label
	Public WithEvents lblStatus As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents FileMode As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	Public WithEvents optOutUnit As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	Public WithEvents optSolidsSurf As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIGESOut))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdProcess = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.Frame6 = New System.Windows.Forms.GroupBox
		Me.chkJamaFlavor = New System.Windows.Forms.CheckBox
		Me.FrameUserInfo = New System.Windows.Forms.GroupBox
		Me.TextReceivingSystem = New System.Windows.Forms.TextBox
		Me.TextOriginatingSystem = New System.Windows.Forms.TextBox
		Me.TextOrganization = New System.Windows.Forms.TextBox
		Me.TextAuthor = New System.Windows.Forms.TextBox
		Me.LabelReceivingSystem = New System.Windows.Forms.Label
		Me.LabelOriginatingSystem = New System.Windows.Forms.Label
		Me.LabelOrganization = New System.Windows.Forms.Label
		Me.LabelAuthor = New System.Windows.Forms.Label
		Me.frame4 = New System.Windows.Forms.GroupBox
		Me._optOutUnit_0 = New System.Windows.Forms.RadioButton
		Me._optOutUnit_1 = New System.Windows.Forms.RadioButton
		Me.Frame5 = New System.Windows.Forms.GroupBox
		Me._optSolidsSurf_2 = New System.Windows.Forms.RadioButton
		Me._optSolidsSurf_1 = New System.Windows.Forms.RadioButton
		Me._optSolidsSurf_0 = New System.Windows.Forms.RadioButton
		Me.Frame3 = New System.Windows.Forms.GroupBox
		Me.txtConfigFilename = New System.Windows.Forms.TextBox
		Me.btnBrowse = New System.Windows.Forms.Button
		Me.filList = New Microsoft.VisualBasic.Compatibility.VB6.FileListBox
		Me.txtDirName = New System.Windows.Forms.TextBox
		Me.filDir = New Microsoft.VisualBasic.Compatibility.VB6.DirListBox
		Me._FileMode_0 = New System.Windows.Forms.RadioButton
		Me._FileMode_1 = New System.Windows.Forms.RadioButton
		Me.DriveList = New Microsoft.VisualBasic.Compatibility.VB6.DriveListBox
		Me.Con = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label5 = New System.Windows.Forms.Label
		Me.Label7 = New System.Windows.Forms.Label
		Me.Label6 = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.Label8 = New System.Windows.Forms.Label
		Me.cdOpenConfigfileOpen = New System.Windows.Forms.OpenFileDialog
		Me.Frame2 = New System.Windows.Forms.GroupBox
		Me.lblWorking = New System.Windows.Forms.Label
		Me.lblFile = New System.Windows.Forms.Label
		Me.Label10 = New System.Windows.Forms.Label
		Me.Label9 = New System.Windows.Forms.Label
		Me.lblStatus = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.FileMode = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.optOutUnit = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.optSolidsSurf = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.Frame1.SuspendLayout()
		Me.Frame6.SuspendLayout()
		Me.FrameUserInfo.SuspendLayout()
		Me.frame4.SuspendLayout()
		Me.Frame5.SuspendLayout()
		Me.Frame3.SuspendLayout()
		Me.Frame2.SuspendLayout()
		CType(Me.FileMode, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optOutUnit, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optSolidsSurf, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cmdProcess
		'
		Me.cmdProcess.BackColor = System.Drawing.SystemColors.Control
		Me.cmdProcess.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdProcess.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdProcess.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdProcess.Location = New System.Drawing.Point(628, 418)
		Me.cmdProcess.Name = "cmdProcess"
		Me.cmdProcess.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdProcess.Size = New System.Drawing.Size(102, 28)
		Me.cmdProcess.TabIndex = 25
		Me.cmdProcess.Text = "Process"
		Me.cmdProcess.UseVisualStyleBackColor = False
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(740, 418)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(102, 28)
		Me.cmdCancel.TabIndex = 24
		Me.cmdCancel.Text = "Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.Frame6)
		Me.Frame1.Controls.Add(Me.FrameUserInfo)
		Me.Frame1.Controls.Add(Me.frame4)
		Me.Frame1.Controls.Add(Me.Frame5)
		Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(505, 9)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(458, 293)
		Me.Frame1.TabIndex = 21
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Export Options"
		'
		'Frame6
		'
		Me.Frame6.BackColor = System.Drawing.SystemColors.Control
		Me.Frame6.Controls.Add(Me.chkJamaFlavor)
		Me.Frame6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame6.Location = New System.Drawing.Point(311, 96)
		Me.Frame6.Name = "Frame6"
		Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame6.Size = New System.Drawing.Size(129, 45)
		Me.Frame6.TabIndex = 40
		Me.Frame6.TabStop = False
		Me.Frame6.Text = "Export Flavor"
		'
		'chkJamaFlavor
		'
		Me.chkJamaFlavor.BackColor = System.Drawing.SystemColors.Control
		Me.chkJamaFlavor.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkJamaFlavor.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkJamaFlavor.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkJamaFlavor.Location = New System.Drawing.Point(8, 21)
		Me.chkJamaFlavor.Name = "chkJamaFlavor"
		Me.chkJamaFlavor.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkJamaFlavor.Size = New System.Drawing.Size(113, 20)
		Me.chkJamaFlavor.TabIndex = 41
		Me.chkJamaFlavor.Text = "Jama"
		Me.chkJamaFlavor.UseVisualStyleBackColor = False
		'
		'FrameUserInfo
		'
		Me.FrameUserInfo.BackColor = System.Drawing.SystemColors.Control
		Me.FrameUserInfo.Controls.Add(Me.TextReceivingSystem)
		Me.FrameUserInfo.Controls.Add(Me.TextOriginatingSystem)
		Me.FrameUserInfo.Controls.Add(Me.TextOrganization)
		Me.FrameUserInfo.Controls.Add(Me.TextAuthor)
		Me.FrameUserInfo.Controls.Add(Me.LabelReceivingSystem)
		Me.FrameUserInfo.Controls.Add(Me.LabelOriginatingSystem)
		Me.FrameUserInfo.Controls.Add(Me.LabelOrganization)
		Me.FrameUserInfo.Controls.Add(Me.LabelAuthor)
		Me.FrameUserInfo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FrameUserInfo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FrameUserInfo.Location = New System.Drawing.Point(18, 151)
		Me.FrameUserInfo.Name = "FrameUserInfo"
		Me.FrameUserInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FrameUserInfo.Size = New System.Drawing.Size(422, 127)
		Me.FrameUserInfo.TabIndex = 31
		Me.FrameUserInfo.TabStop = False
		Me.FrameUserInfo.Text = "User Info"
		'
		'TextReceivingSystem
		'
		Me.TextReceivingSystem.AcceptsReturn = True
		Me.TextReceivingSystem.BackColor = System.Drawing.SystemColors.Window
		Me.TextReceivingSystem.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TextReceivingSystem.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TextReceivingSystem.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TextReceivingSystem.Location = New System.Drawing.Point(158, 97)
		Me.TextReceivingSystem.MaxLength = 0
		Me.TextReceivingSystem.Name = "TextReceivingSystem"
		Me.TextReceivingSystem.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TextReceivingSystem.Size = New System.Drawing.Size(225, 20)
		Me.TextReceivingSystem.TabIndex = 39
		Me.TextReceivingSystem.Text = "Receiving System"
		'
		'TextOriginatingSystem
		'
		Me.TextOriginatingSystem.AcceptsReturn = True
		Me.TextOriginatingSystem.BackColor = System.Drawing.SystemColors.Window
		Me.TextOriginatingSystem.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TextOriginatingSystem.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TextOriginatingSystem.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TextOriginatingSystem.Location = New System.Drawing.Point(158, 72)
		Me.TextOriginatingSystem.MaxLength = 0
		Me.TextOriginatingSystem.Name = "TextOriginatingSystem"
		Me.TextOriginatingSystem.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TextOriginatingSystem.Size = New System.Drawing.Size(225, 20)
		Me.TextOriginatingSystem.TabIndex = 38
		Me.TextOriginatingSystem.Text = "Originating System"
		'
		'TextOrganization
		'
		Me.TextOrganization.AcceptsReturn = True
		Me.TextOrganization.BackColor = System.Drawing.SystemColors.Window
		Me.TextOrganization.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TextOrganization.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TextOrganization.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TextOrganization.Location = New System.Drawing.Point(158, 47)
		Me.TextOrganization.MaxLength = 0
		Me.TextOrganization.Name = "TextOrganization"
		Me.TextOrganization.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TextOrganization.Size = New System.Drawing.Size(225, 20)
		Me.TextOrganization.TabIndex = 37
		Me.TextOrganization.Text = "Organization"
		'
		'TextAuthor
		'
		Me.TextAuthor.AcceptsReturn = True
		Me.TextAuthor.BackColor = System.Drawing.SystemColors.Window
		Me.TextAuthor.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TextAuthor.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TextAuthor.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TextAuthor.Location = New System.Drawing.Point(158, 22)
		Me.TextAuthor.MaxLength = 0
		Me.TextAuthor.Name = "TextAuthor"
		Me.TextAuthor.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TextAuthor.Size = New System.Drawing.Size(225, 20)
		Me.TextAuthor.TabIndex = 36
		Me.TextAuthor.Text = "Author"
		'
		'LabelReceivingSystem
		'
		Me.LabelReceivingSystem.BackColor = System.Drawing.SystemColors.Control
		Me.LabelReceivingSystem.Cursor = System.Windows.Forms.Cursors.Default
		Me.LabelReceivingSystem.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LabelReceivingSystem.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelReceivingSystem.Location = New System.Drawing.Point(8, 98)
		Me.LabelReceivingSystem.Name = "LabelReceivingSystem"
		Me.LabelReceivingSystem.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LabelReceivingSystem.Size = New System.Drawing.Size(144, 20)
		Me.LabelReceivingSystem.TabIndex = 35
		Me.LabelReceivingSystem.Text = "Receiving System"
		'
		'LabelOriginatingSystem
		'
		Me.LabelOriginatingSystem.BackColor = System.Drawing.SystemColors.Control
		Me.LabelOriginatingSystem.Cursor = System.Windows.Forms.Cursors.Default
		Me.LabelOriginatingSystem.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LabelOriginatingSystem.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelOriginatingSystem.Location = New System.Drawing.Point(8, 74)
		Me.LabelOriginatingSystem.Name = "LabelOriginatingSystem"
		Me.LabelOriginatingSystem.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LabelOriginatingSystem.Size = New System.Drawing.Size(144, 20)
		Me.LabelOriginatingSystem.TabIndex = 34
		Me.LabelOriginatingSystem.Text = "Originating System"
		'
		'LabelOrganization
		'
		Me.LabelOrganization.BackColor = System.Drawing.SystemColors.Control
		Me.LabelOrganization.Cursor = System.Windows.Forms.Cursors.Default
		Me.LabelOrganization.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LabelOrganization.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelOrganization.Location = New System.Drawing.Point(8, 50)
		Me.LabelOrganization.Name = "LabelOrganization"
		Me.LabelOrganization.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LabelOrganization.Size = New System.Drawing.Size(144, 20)
		Me.LabelOrganization.TabIndex = 33
		Me.LabelOrganization.Text = "Organization"
		'
		'LabelAuthor
		'
		Me.LabelAuthor.BackColor = System.Drawing.SystemColors.Control
		Me.LabelAuthor.Cursor = System.Windows.Forms.Cursors.Default
		Me.LabelAuthor.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LabelAuthor.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelAuthor.Location = New System.Drawing.Point(8, 25)
		Me.LabelAuthor.Name = "LabelAuthor"
		Me.LabelAuthor.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LabelAuthor.Size = New System.Drawing.Size(144, 20)
		Me.LabelAuthor.TabIndex = 32
		Me.LabelAuthor.Text = "Author"
		'
		'frame4
		'
		Me.frame4.BackColor = System.Drawing.SystemColors.Control
		Me.frame4.Controls.Add(Me._optOutUnit_0)
		Me.frame4.Controls.Add(Me._optOutUnit_1)
		Me.frame4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frame4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frame4.Location = New System.Drawing.Point(311, 24)
		Me.frame4.Name = "frame4"
		Me.frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.frame4.Size = New System.Drawing.Size(129, 65)
		Me.frame4.TabIndex = 26
		Me.frame4.TabStop = False
		Me.frame4.Text = "Output Units"
		'
		'_optOutUnit_0
		'
		Me._optOutUnit_0.BackColor = System.Drawing.SystemColors.Control
		Me._optOutUnit_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._optOutUnit_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optOutUnit_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optOutUnit.SetIndex(Me._optOutUnit_0, CType(0, Short))
		Me._optOutUnit_0.Location = New System.Drawing.Point(8, 18)
		Me._optOutUnit_0.Name = "_optOutUnit_0"
		Me._optOutUnit_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optOutUnit_0.Size = New System.Drawing.Size(113, 20)
		Me._optOutUnit_0.TabIndex = 28
		Me._optOutUnit_0.TabStop = True
		Me._optOutUnit_0.Text = "Inches"
		Me._optOutUnit_0.UseVisualStyleBackColor = False
		'
		'_optOutUnit_1
		'
		Me._optOutUnit_1.BackColor = System.Drawing.SystemColors.Control
		Me._optOutUnit_1.Checked = True
		Me._optOutUnit_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._optOutUnit_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optOutUnit_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optOutUnit.SetIndex(Me._optOutUnit_1, CType(1, Short))
		Me._optOutUnit_1.Location = New System.Drawing.Point(8, 40)
		Me._optOutUnit_1.Name = "_optOutUnit_1"
		Me._optOutUnit_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optOutUnit_1.Size = New System.Drawing.Size(115, 20)
		Me._optOutUnit_1.TabIndex = 27
		Me._optOutUnit_1.TabStop = True
		Me._optOutUnit_1.Text = "Millimeters"
		Me._optOutUnit_1.UseVisualStyleBackColor = False
		'
		'Frame5
		'
		Me.Frame5.BackColor = System.Drawing.SystemColors.Control
		Me.Frame5.Controls.Add(Me._optSolidsSurf_2)
		Me.Frame5.Controls.Add(Me._optSolidsSurf_1)
		Me.Frame5.Controls.Add(Me._optSolidsSurf_0)
		Me.Frame5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame5.Location = New System.Drawing.Point(18, 24)
		Me.Frame5.Name = "Frame5"
		Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame5.Size = New System.Drawing.Size(287, 117)
		Me.Frame5.TabIndex = 22
		Me.Frame5.TabStop = False
		Me.Frame5.Text = "Export as"
		'
		'_optSolidsSurf_2
		'
		Me._optSolidsSurf_2.BackColor = System.Drawing.SystemColors.Control
		Me._optSolidsSurf_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._optSolidsSurf_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optSolidsSurf_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optSolidsSurf.SetIndex(Me._optSolidsSurf_2, CType(2, Short))
		Me._optSolidsSurf_2.Location = New System.Drawing.Point(8, 73)
		Me._optSolidsSurf_2.Name = "_optSolidsSurf_2"
		Me._optSolidsSurf_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optSolidsSurf_2.Size = New System.Drawing.Size(273, 20)
		Me._optSolidsSurf_2.TabIndex = 30
		Me._optSolidsSurf_2.TabStop = True
		Me._optSolidsSurf_2.Text = "Wireframe"
		Me._optSolidsSurf_2.UseVisualStyleBackColor = False
		'
		'_optSolidsSurf_1
		'
		Me._optSolidsSurf_1.BackColor = System.Drawing.SystemColors.Control
		Me._optSolidsSurf_1.Checked = True
		Me._optSolidsSurf_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._optSolidsSurf_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optSolidsSurf_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optSolidsSurf.SetIndex(Me._optSolidsSurf_1, CType(1, Short))
		Me._optSolidsSurf_1.Location = New System.Drawing.Point(8, 49)
		Me._optSolidsSurf_1.Name = "_optSolidsSurf_1"
		Me._optSolidsSurf_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optSolidsSurf_1.Size = New System.Drawing.Size(273, 20)
		Me._optSolidsSurf_1.TabIndex = 29
		Me._optSolidsSurf_1.TabStop = True
		Me._optSolidsSurf_1.Text = "Trim Surfaces as NURBS (Type 128)"
		Me._optSolidsSurf_1.UseVisualStyleBackColor = False
		'
		'_optSolidsSurf_0
		'
		Me._optSolidsSurf_0.BackColor = System.Drawing.SystemColors.Control
		Me._optSolidsSurf_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._optSolidsSurf_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optSolidsSurf_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optSolidsSurf.SetIndex(Me._optSolidsSurf_0, CType(0, Short))
		Me._optSolidsSurf_0.Location = New System.Drawing.Point(8, 24)
		Me._optSolidsSurf_0.Name = "_optSolidsSurf_0"
		Me._optSolidsSurf_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optSolidsSurf_0.Size = New System.Drawing.Size(273, 20)
		Me._optSolidsSurf_0.TabIndex = 23
		Me._optSolidsSurf_0.TabStop = True
		Me._optSolidsSurf_0.Text = "Brep Solid As NURBS (Type 128)"
		Me._optSolidsSurf_0.UseVisualStyleBackColor = False
		'
		'Frame3
		'
		Me.Frame3.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3.Controls.Add(Me.txtConfigFilename)
		Me.Frame3.Controls.Add(Me.btnBrowse)
		Me.Frame3.Controls.Add(Me.filList)
		Me.Frame3.Controls.Add(Me.txtDirName)
		Me.Frame3.Controls.Add(Me.filDir)
		Me.Frame3.Controls.Add(Me._FileMode_0)
		Me.Frame3.Controls.Add(Me._FileMode_1)
		Me.Frame3.Controls.Add(Me.DriveList)
		Me.Frame3.Controls.Add(Me.Con)
		Me.Frame3.Controls.Add(Me.Label1)
		Me.Frame3.Controls.Add(Me.Label2)
		Me.Frame3.Controls.Add(Me.Label5)
		Me.Frame3.Controls.Add(Me.Label7)
		Me.Frame3.Controls.Add(Me.Label6)
		Me.Frame3.Controls.Add(Me.Label4)
		Me.Frame3.Controls.Add(Me.Label8)
		Me.Frame3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3.Location = New System.Drawing.Point(8, 8)
		Me.Frame3.Name = "Frame3"
		Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame3.Size = New System.Drawing.Size(478, 437)
		Me.Frame3.TabIndex = 7
		Me.Frame3.TabStop = False
		Me.Frame3.Text = "Select Files"
		'
		'txtConfigFilename
		'
		Me.txtConfigFilename.AcceptsReturn = True
		Me.txtConfigFilename.BackColor = System.Drawing.SystemColors.Window
		Me.txtConfigFilename.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtConfigFilename.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtConfigFilename.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtConfigFilename.Location = New System.Drawing.Point(19, 309)
		Me.txtConfigFilename.MaxLength = 0
		Me.txtConfigFilename.Name = "txtConfigFilename"
		Me.txtConfigFilename.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtConfigFilename.Size = New System.Drawing.Size(187, 24)
		Me.txtConfigFilename.TabIndex = 43
		Me.txtConfigFilename.Text = "Text1"
		'
		'btnBrowse
		'
		Me.btnBrowse.BackColor = System.Drawing.SystemColors.Control
		Me.btnBrowse.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnBrowse.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnBrowse.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnBrowse.Location = New System.Drawing.Point(212, 309)
		Me.btnBrowse.Name = "btnBrowse"
		Me.btnBrowse.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnBrowse.Size = New System.Drawing.Size(84, 24)
		Me.btnBrowse.TabIndex = 42
		Me.btnBrowse.Text = "Browse"
		Me.btnBrowse.UseVisualStyleBackColor = False
		'
		'filList
		'
		Me.filList.BackColor = System.Drawing.SystemColors.Window
		Me.filList.Cursor = System.Windows.Forms.Cursors.Default
		Me.filList.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.filList.ForeColor = System.Drawing.SystemColors.WindowText
		Me.filList.FormattingEnabled = True
		Me.filList.Location = New System.Drawing.Point(261, 109)
		Me.filList.Name = "filList"
		Me.filList.Pattern = "*.igs"
		Me.filList.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
		Me.filList.Size = New System.Drawing.Size(200, 164)
		Me.filList.TabIndex = 13
		'
		'txtDirName
		'
		Me.txtDirName.AcceptsReturn = True
		Me.txtDirName.BackColor = System.Drawing.SystemColors.Window
		Me.txtDirName.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtDirName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtDirName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtDirName.Location = New System.Drawing.Point(20, 374)
		Me.txtDirName.MaxLength = 0
		Me.txtDirName.Name = "txtDirName"
		Me.txtDirName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtDirName.Size = New System.Drawing.Size(186, 24)
		Me.txtDirName.TabIndex = 12
		Me.txtDirName.Text = "export"
		'
		'filDir
		'
		Me.filDir.BackColor = System.Drawing.SystemColors.Window
		Me.filDir.Cursor = System.Windows.Forms.Cursors.Default
		Me.filDir.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.filDir.ForeColor = System.Drawing.SystemColors.WindowText
		Me.filDir.FormattingEnabled = True
		Me.filDir.IntegralHeight = False
		Me.filDir.Location = New System.Drawing.Point(20, 108)
		Me.filDir.Name = "filDir"
		Me.filDir.Size = New System.Drawing.Size(217, 164)
		Me.filDir.TabIndex = 11
		'
		'_FileMode_0
		'
		Me._FileMode_0.BackColor = System.Drawing.SystemColors.Control
		Me._FileMode_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._FileMode_0.Enabled = False
		Me._FileMode_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._FileMode_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FileMode.SetIndex(Me._FileMode_0, CType(0, Short))
		Me._FileMode_0.Location = New System.Drawing.Point(306, 56)
		Me._FileMode_0.Name = "_FileMode_0"
		Me._FileMode_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._FileMode_0.Size = New System.Drawing.Size(166, 18)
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
		Me._FileMode_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._FileMode_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FileMode.SetIndex(Me._FileMode_1, CType(1, Short))
		Me._FileMode_1.Location = New System.Drawing.Point(306, 35)
		Me._FileMode_1.Name = "_FileMode_1"
		Me._FileMode_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._FileMode_1.Size = New System.Drawing.Size(166, 18)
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
		Me.DriveList.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.DriveList.ForeColor = System.Drawing.SystemColors.WindowText
		Me.DriveList.FormattingEnabled = True
		Me.DriveList.Location = New System.Drawing.Point(116, 32)
		Me.DriveList.Name = "DriveList"
		Me.DriveList.Size = New System.Drawing.Size(181, 24)
		Me.DriveList.TabIndex = 8
		'
		'Con
		'
		Me.Con.BackColor = System.Drawing.SystemColors.Control
		Me.Con.Cursor = System.Windows.Forms.Cursors.Default
		Me.Con.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Con.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Con.Location = New System.Drawing.Point(18, 288)
		Me.Con.Name = "Con"
		Me.Con.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Con.Size = New System.Drawing.Size(188, 18)
		Me.Con.TabIndex = 44
		Me.Con.Text = "Configuration File"
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(18, 352)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(284, 18)
		Me.Label1.TabIndex = 20
		Me.Label1.Text = "Target sub-directory for new SAT files:"
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(261, 89)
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
		Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(18, 87)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(219, 18)
		Me.Label5.TabIndex = 18
		Me.Label5.Text = "Source Directory:"
		'
		'Label7
		'
		Me.Label7.BackColor = System.Drawing.SystemColors.Control
		Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label7.Location = New System.Drawing.Point(208, 378)
		Me.Label7.Name = "Label7"
		Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label7.Size = New System.Drawing.Size(260, 18)
		Me.Label7.TabIndex = 17
		Me.Label7.Text = "May be new or existing directory"
		'
		'Label6
		'
		Me.Label6.BackColor = System.Drawing.SystemColors.Control
		Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label6.Enabled = False
		Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(306, 16)
		Me.Label6.Name = "Label6"
		Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label6.Size = New System.Drawing.Size(166, 18)
		Me.Label6.TabIndex = 16
		Me.Label6.Text = "File Mode:"
		Me.Label6.Visible = False
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(16, 35)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(100, 18)
		Me.Label4.TabIndex = 15
		Me.Label4.Text = "Source Drive:"
		'
		'Label8
		'
		Me.Label8.BackColor = System.Drawing.SystemColors.Control
		Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label8.Location = New System.Drawing.Point(208, 402)
		Me.Label8.Name = "Label8"
		Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label8.Size = New System.Drawing.Size(268, 18)
		Me.Label8.TabIndex = 14
		Me.Label8.Text = "Note: Existing SAT files will be overwritten"
		'
		'cdOpenConfigfileOpen
		'
		Me.cdOpenConfigfileOpen.DefaultExt = "ini"
		Me.cdOpenConfigfileOpen.FileName = "seiges.ini"
		Me.cdOpenConfigfileOpen.Filter = "Configuration file (*.ini)|*.ini||"
		Me.cdOpenConfigfileOpen.Title = "Select Configuration File"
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
		Me.Frame2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(505, 319)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Size = New System.Drawing.Size(458, 90)
		Me.Frame2.TabIndex = 0
		Me.Frame2.TabStop = False
		Me.Frame2.Text = "Process Status"
		'
		'lblWorking
		'
		Me.lblWorking.BackColor = System.Drawing.SystemColors.Control
		Me.lblWorking.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblWorking.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblWorking.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblWorking.Location = New System.Drawing.Point(100, 65)
		Me.lblWorking.Name = "lblWorking"
		Me.lblWorking.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblWorking.Size = New System.Drawing.Size(338, 18)
		Me.lblWorking.TabIndex = 6
		Me.lblWorking.Text = "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX"
		'
		'lblFile
		'
		Me.lblFile.BackColor = System.Drawing.SystemColors.Control
		Me.lblFile.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblFile.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblFile.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblFile.Location = New System.Drawing.Point(100, 22)
		Me.lblFile.Name = "lblFile"
		Me.lblFile.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblFile.Size = New System.Drawing.Size(338, 18)
		Me.lblFile.TabIndex = 5
		Me.lblFile.Text = "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX"
		'
		'Label10
		'
		Me.Label10.BackColor = System.Drawing.SystemColors.Control
		Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label10.Location = New System.Drawing.Point(6, 65)
		Me.Label10.Name = "Label10"
		Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label10.Size = New System.Drawing.Size(86, 18)
		Me.Label10.TabIndex = 4
		Me.Label10.Text = "Working:"
		Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label9
		'
		Me.Label9.BackColor = System.Drawing.SystemColors.Control
		Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label9.Location = New System.Drawing.Point(6, 43)
		Me.Label9.Name = "Label9"
		Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label9.Size = New System.Drawing.Size(86, 18)
		Me.Label9.TabIndex = 3
		Me.Label9.Text = "Action:"
		Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblStatus
		'
		Me.lblStatus.BackColor = System.Drawing.SystemColors.Control
		Me.lblStatus.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblStatus.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblStatus.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblStatus.Location = New System.Drawing.Point(100, 44)
		Me.lblStatus.Name = "lblStatus"
		Me.lblStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblStatus.Size = New System.Drawing.Size(338, 18)
		Me.lblStatus.TabIndex = 2
		Me.lblStatus.Text = "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX"
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(6, 22)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(86, 18)
		Me.Label3.TabIndex = 1
		Me.Label3.Text = "File:"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'FileMode
		'
		'
		'optOutUnit
		'
		'
		'optSolidsSurf
		'
		'
		'frmIGESOut
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(975, 457)
		Me.Controls.Add(Me.cmdProcess)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.Frame3)
		Me.Controls.Add(Me.Frame2)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(110, 186)
		Me.MaximizeBox = False
		Me.Name = "frmIGESOut"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Export SAT to IGES"
		Me.Frame1.ResumeLayout(False)
		Me.Frame6.ResumeLayout(False)
		Me.FrameUserInfo.ResumeLayout(False)
		Me.frame4.ResumeLayout(False)
		Me.Frame5.ResumeLayout(False)
		Me.Frame3.ResumeLayout(False)
		Me.Frame2.ResumeLayout(False)
		CType(Me.FileMode, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.optOutUnit, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.optSolidsSurf, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
