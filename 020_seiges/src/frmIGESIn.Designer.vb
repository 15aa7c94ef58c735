<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmIGESIn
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
	Public WithEvents btnBrowse As System.Windows.Forms.Button
	Public WithEvents txtConfigFilename As System.Windows.Forms.TextBox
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
	Public cdOpenConfigfileOpen As System.Windows.Forms.OpenFileDialog
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public WithEvents lblWorking As System.Windows.Forms.Label
	Public WithEvents lblFile As System.Windows.Forms.Label
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents Label9 As System.Windows.Forms.Label
	Public WithEvents lblStatus As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents chkConvertBlankSurfaces As System.Windows.Forms.CheckBox
	Public WithEvents FrameOther As System.Windows.Forms.GroupBox
    Public WithEvents _optImportOption_2 As System.Windows.Forms.RadioButton
    Public WithEvents _optImportOption_1 As System.Windows.Forms.RadioButton
    Public WithEvents _optImportOption_0 As System.Windows.Forms.RadioButton
	Public WithEvents Frame6 As System.Windows.Forms.GroupBox
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdProcess As System.Windows.Forms.Button
	Public WithEvents FileMode As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	Public WithEvents optImportOption As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIGESIn))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame4 = New System.Windows.Forms.GroupBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.txtConfigFilename = New System.Windows.Forms.TextBox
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
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.FrameOther = New System.Windows.Forms.GroupBox
        Me.chkConvertBlankSurfaces = New System.Windows.Forms.CheckBox
        Me.Frame6 = New System.Windows.Forms.GroupBox
        Me._optImportOption_2 = New System.Windows.Forms.RadioButton
        Me._optImportOption_1 = New System.Windows.Forms.RadioButton
        Me._optImportOption_0 = New System.Windows.Forms.RadioButton
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdProcess = New System.Windows.Forms.Button
        Me.FileMode = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        Me.optImportOption = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        Me.Frame4.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.FrameOther.SuspendLayout()
        Me.Frame6.SuspendLayout()
        CType(Me.FileMode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optImportOption, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.btnBrowse)
        Me.Frame4.Controls.Add(Me.txtConfigFilename)
        Me.Frame4.Controls.Add(Me.filList)
        Me.Frame4.Controls.Add(Me.txtDirName)
        Me.Frame4.Controls.Add(Me.filDir)
        Me.Frame4.Controls.Add(Me._FileMode_0)
        Me.Frame4.Controls.Add(Me._FileMode_1)
        Me.Frame4.Controls.Add(Me.DriveList)
        Me.Frame4.Controls.Add(Me.Con)
        Me.Frame4.Controls.Add(Me.Label1)
        Me.Frame4.Controls.Add(Me.Label2)
        Me.Frame4.Controls.Add(Me.Label5)
        Me.Frame4.Controls.Add(Me.Label7)
        Me.Frame4.Controls.Add(Me.Label6)
        Me.Frame4.Controls.Add(Me.Label4)
        Me.Frame4.Controls.Add(Me.Label8)
        Me.Frame4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(8, 8)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(478, 427)
        Me.Frame4.TabIndex = 10
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Select Files"
        '
        'btnBrowse
        '
        Me.btnBrowse.BackColor = System.Drawing.SystemColors.Control
        Me.btnBrowse.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnBrowse.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBrowse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnBrowse.Location = New System.Drawing.Point(216, 312)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnBrowse.Size = New System.Drawing.Size(84, 24)
        Me.btnBrowse.TabIndex = 31
        Me.btnBrowse.Text = "Browse"
        Me.btnBrowse.UseVisualStyleBackColor = False
        '
        'txtConfigFilename
        '
        Me.txtConfigFilename.AcceptsReturn = True
        Me.txtConfigFilename.BackColor = System.Drawing.SystemColors.Window
        Me.txtConfigFilename.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtConfigFilename.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtConfigFilename.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtConfigFilename.Location = New System.Drawing.Point(22, 312)
        Me.txtConfigFilename.MaxLength = 0
        Me.txtConfigFilename.Name = "txtConfigFilename"
        Me.txtConfigFilename.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtConfigFilename.Size = New System.Drawing.Size(182, 24)
        Me.txtConfigFilename.TabIndex = 30
        Me.txtConfigFilename.Text = "Text1"
        '
        'filList
        '
        Me.filList.BackColor = System.Drawing.SystemColors.Window
        Me.filList.Cursor = System.Windows.Forms.Cursors.Default
        Me.filList.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.filList.ForeColor = System.Drawing.SystemColors.WindowText
        Me.filList.FormattingEnabled = True
        Me.filList.Location = New System.Drawing.Point(261, 109)
        Me.filList.Name = "filList"
        Me.filList.Pattern = "*.igs"
        Me.filList.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.filList.Size = New System.Drawing.Size(199, 164)
        Me.filList.TabIndex = 16
        '
        'txtDirName
        '
        Me.txtDirName.AcceptsReturn = True
        Me.txtDirName.BackColor = System.Drawing.SystemColors.Window
        Me.txtDirName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDirName.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDirName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDirName.Location = New System.Drawing.Point(23, 372)
        Me.txtDirName.MaxLength = 0
        Me.txtDirName.Name = "txtDirName"
        Me.txtDirName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDirName.Size = New System.Drawing.Size(180, 24)
        Me.txtDirName.TabIndex = 15
        Me.txtDirName.Text = "import"
        '
        'filDir
        '
        Me.filDir.BackColor = System.Drawing.SystemColors.Window
        Me.filDir.Cursor = System.Windows.Forms.Cursors.Default
        Me.filDir.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.filDir.ForeColor = System.Drawing.SystemColors.WindowText
        Me.filDir.FormattingEnabled = True
        Me.filDir.IntegralHeight = False
        Me.filDir.Location = New System.Drawing.Point(21, 109)
        Me.filDir.Name = "filDir"
        Me.filDir.Size = New System.Drawing.Size(222, 164)
        Me.filDir.TabIndex = 14
        '
        '_FileMode_0
        '
        Me._FileMode_0.BackColor = System.Drawing.SystemColors.Control
        Me._FileMode_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._FileMode_0.Enabled = False
        Me._FileMode_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._FileMode_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FileMode.SetIndex(Me._FileMode_0, CType(0, Short))
        Me._FileMode_0.Location = New System.Drawing.Point(306, 60)
        Me._FileMode_0.Name = "_FileMode_0"
        Me._FileMode_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._FileMode_0.Size = New System.Drawing.Size(165, 18)
        Me._FileMode_0.TabIndex = 13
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
        Me._FileMode_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._FileMode_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FileMode.SetIndex(Me._FileMode_1, CType(1, Short))
        Me._FileMode_1.Location = New System.Drawing.Point(306, 38)
        Me._FileMode_1.Name = "_FileMode_1"
        Me._FileMode_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._FileMode_1.Size = New System.Drawing.Size(166, 18)
        Me._FileMode_1.TabIndex = 12
        Me._FileMode_1.TabStop = True
        Me._FileMode_1.Text = "Selected Files"
        Me._FileMode_1.UseVisualStyleBackColor = False
        Me._FileMode_1.Visible = False
        '
        'DriveList
        '
        Me.DriveList.BackColor = System.Drawing.SystemColors.Window
        Me.DriveList.Cursor = System.Windows.Forms.Cursors.Default
        Me.DriveList.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DriveList.ForeColor = System.Drawing.SystemColors.WindowText
        Me.DriveList.FormattingEnabled = True
        Me.DriveList.Location = New System.Drawing.Point(113, 36)
        Me.DriveList.Name = "DriveList"
        Me.DriveList.Size = New System.Drawing.Size(181, 24)
        Me.DriveList.TabIndex = 11
        '
        'Con
        '
        Me.Con.BackColor = System.Drawing.SystemColors.Control
        Me.Con.Cursor = System.Windows.Forms.Cursors.Default
        Me.Con.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Con.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Con.Location = New System.Drawing.Point(21, 292)
        Me.Con.Name = "Con"
        Me.Con.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Con.Size = New System.Drawing.Size(171, 18)
        Me.Con.TabIndex = 32
        Me.Con.Text = "Configuration File"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(21, 351)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(270, 18)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "Target sub-directory for new SAT files:"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(259, 89)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(146, 18)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "IGES files:"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(18, 89)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(192, 18)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "Source Directory:"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(205, 377)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(260, 18)
        Me.Label7.TabIndex = 20
        Me.Label7.Text = "May be new or existing directory"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Enabled = False
        Me.Label6.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(306, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(165, 18)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "File Mode:"
        Me.Label6.Visible = False
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(16, 40)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(100, 18)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "Source Drive:"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(206, 401)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(268, 18)
        Me.Label8.TabIndex = 17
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
        Me.Frame2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(505, 301)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(383, 91)
        Me.Frame2.TabIndex = 3
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Process Status"
        '
        'lblWorking
        '
        Me.lblWorking.BackColor = System.Drawing.SystemColors.Control
        Me.lblWorking.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWorking.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWorking.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWorking.Location = New System.Drawing.Point(95, 67)
        Me.lblWorking.Name = "lblWorking"
        Me.lblWorking.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWorking.Size = New System.Drawing.Size(268, 18)
        Me.lblWorking.TabIndex = 9
        Me.lblWorking.Text = "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX"
        '
        'lblFile
        '
        Me.lblFile.BackColor = System.Drawing.SystemColors.Control
        Me.lblFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFile.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFile.Location = New System.Drawing.Point(94, 22)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFile.Size = New System.Drawing.Size(276, 18)
        Me.lblFile.TabIndex = 8
        Me.lblFile.Text = "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(6, 67)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(83, 18)
        Me.Label10.TabIndex = 7
        Me.Label10.Text = "Working:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(6, 44)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(83, 18)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "Action:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.SystemColors.Control
        Me.lblStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStatus.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStatus.Location = New System.Drawing.Point(95, 44)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStatus.Size = New System.Drawing.Size(268, 18)
        Me.lblStatus.TabIndex = 5
        Me.lblStatus.Text = "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(6, 21)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(83, 18)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "File:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.FrameOther)
        Me.Frame1.Controls.Add(Me.Frame6)
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(505, 9)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(383, 273)
        Me.Frame1.TabIndex = 2
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Import Options"
        '
        'FrameOther
        '
        Me.FrameOther.BackColor = System.Drawing.SystemColors.Control
        Me.FrameOther.Controls.Add(Me.chkConvertBlankSurfaces)
        Me.FrameOther.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrameOther.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrameOther.Location = New System.Drawing.Point(16, 127)
        Me.FrameOther.Name = "FrameOther"
        Me.FrameOther.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrameOther.Size = New System.Drawing.Size(227, 56)
        Me.FrameOther.TabIndex = 28
        Me.FrameOther.TabStop = False
        Me.FrameOther.Text = "Other"
        '
        'chkConvertBlankSurfaces
        '
        Me.chkConvertBlankSurfaces.BackColor = System.Drawing.SystemColors.Control
        Me.chkConvertBlankSurfaces.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkConvertBlankSurfaces.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConvertBlankSurfaces.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConvertBlankSurfaces.Location = New System.Drawing.Point(8, 25)
        Me.chkConvertBlankSurfaces.Name = "chkConvertBlankSurfaces"
        Me.chkConvertBlankSurfaces.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkConvertBlankSurfaces.Size = New System.Drawing.Size(213, 20)
        Me.chkConvertBlankSurfaces.TabIndex = 29
        Me.chkConvertBlankSurfaces.Text = "Convert Blanked Surfaces"
        Me.chkConvertBlankSurfaces.UseVisualStyleBackColor = False
        '
        'Frame6
        '
        Me.Frame6.BackColor = System.Drawing.SystemColors.Control
        Me.Frame6.Controls.Add(Me._optImportOption_2)
        Me.Frame6.Controls.Add(Me._optImportOption_1)
        Me.Frame6.Controls.Add(Me._optImportOption_0)
        Me.Frame6.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame6.Location = New System.Drawing.Point(16, 25)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame6.Size = New System.Drawing.Size(227, 95)
        Me.Frame6.TabIndex = 24
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "Import"
        '
        '_optImportOption_2
        '
        Me._optImportOption_2.BackColor = System.Drawing.SystemColors.Control
        Me._optImportOption_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optImportOption_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optImportOption_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optImportOption.SetIndex(Me._optImportOption_2, CType(2, Short))
        Me._optImportOption_2.Location = New System.Drawing.Point(8, 66)
        Me._optImportOption_2.Name = "_optImportOption_2"
        Me._optImportOption_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optImportOption_2.Size = New System.Drawing.Size(213, 20)
        Me._optImportOption_2.TabIndex = 27
        Me._optImportOption_2.TabStop = True
        Me._optImportOption_2.Text = "Sheet, Solid and Wire Bodies"
        Me._optImportOption_2.UseVisualStyleBackColor = False
        '
        '_optImportOption_1
        '
        Me._optImportOption_1.BackColor = System.Drawing.SystemColors.Control
        Me._optImportOption_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optImportOption_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optImportOption_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optImportOption.SetIndex(Me._optImportOption_1, CType(1, Short))
        Me._optImportOption_1.Location = New System.Drawing.Point(8, 43)
        Me._optImportOption_1.Name = "_optImportOption_1"
        Me._optImportOption_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optImportOption_1.Size = New System.Drawing.Size(213, 20)
        Me._optImportOption_1.TabIndex = 26
        Me._optImportOption_1.TabStop = True
        Me._optImportOption_1.Text = "Wire Bodies Only"
        Me._optImportOption_1.UseVisualStyleBackColor = False
        '
        '_optImportOption_0
        '
        Me._optImportOption_0.BackColor = System.Drawing.SystemColors.Control
        Me._optImportOption_0.Checked = True
        Me._optImportOption_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optImportOption_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optImportOption_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optImportOption.SetIndex(Me._optImportOption_0, CType(0, Short))
        Me._optImportOption_0.Location = New System.Drawing.Point(8, 21)
        Me._optImportOption_0.Name = "_optImportOption_0"
        Me._optImportOption_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optImportOption_0.Size = New System.Drawing.Size(213, 20)
        Me._optImportOption_0.TabIndex = 25
        Me._optImportOption_0.TabStop = True
        Me._optImportOption_0.Text = "Sheet and Solid Bodies Only"
        Me._optImportOption_0.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(703, 406)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(102, 28)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdProcess
        '
        Me.cmdProcess.BackColor = System.Drawing.SystemColors.Control
        Me.cmdProcess.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdProcess.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProcess.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdProcess.Location = New System.Drawing.Point(588, 406)
        Me.cmdProcess.Name = "cmdProcess"
        Me.cmdProcess.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdProcess.Size = New System.Drawing.Size(102, 28)
        Me.cmdProcess.TabIndex = 0
        Me.cmdProcess.Text = "Process"
        Me.cmdProcess.UseVisualStyleBackColor = False
        '
        'frmIGESIn
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(900, 447)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdProcess)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(92, 106)
        Me.MaximizeBox = False
        Me.Name = "frmIGESIn"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Import IGES to SAT"
        Me.Frame4.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.FrameOther.ResumeLayout(False)
        Me.Frame6.ResumeLayout(False)
        CType(Me.FileMode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optImportOption, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
