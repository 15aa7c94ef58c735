<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class frmINVENTORIn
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
		Me.components = New System.ComponentModel.Container()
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
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Text = "Import INVENTOR to Parasolid"
		Me.ClientSize = New System.Drawing.Size(448, 520)
		Me.Location = New System.Drawing.Point(92, 106)
		Me.MaximizeBox = False
		Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.Name = "frmINVENTORIn"
		Me.Frame4.Text = "Select Files"
		Me.Frame4.Size = New System.Drawing.Size(417, 377)
		Me.Frame4.Location = New System.Drawing.Point(16, 8)
		Me.Frame4.TabIndex = 9
		Me.Frame4.Name = "Frame4"
		Me.filList.Size = New System.Drawing.Size(200, 201)
		Me.filList.Location = New System.Drawing.Point(200, 88)
		Me.filList.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
		Me.filList.Pattern = "*.ipt;*.iam"
		Me.filList.TabIndex = 13
		Me.filList.Name = "filList"
		Me.txtDirName.Size = New System.Drawing.Size(171, 19)
		Me.txtDirName.Location = New System.Drawing.Point(19, 322)
		Me.txtDirName.TabIndex = 12
		Me.txtDirName.Text = "import"
		Me.txtDirName.Name = "txtDirName"
		Me.filDir.Size = New System.Drawing.Size(169, 201)
		Me.filDir.Location = New System.Drawing.Point(20, 88)
		Me.filDir.TabIndex = 11
		Me.filDir.Name = "filDir"
		Me.DriveList.Size = New System.Drawing.Size(181, 21)
		Me.DriveList.Location = New System.Drawing.Point(88, 32)
		Me.DriveList.TabIndex = 10
		Me.DriveList.Name = "DriveList"
		Me.Label1.Text = "Sub-directory for imported X_T files:"
		Me.Label1.Size = New System.Drawing.Size(254, 16)
		Me.Label1.Location = New System.Drawing.Point(19, 305)
		Me.Label1.TabIndex = 19
		Me.Label1.Name = "Label1"
		Me.Label2.Text = "INVENTOR files:"
		Me.Label2.Size = New System.Drawing.Size(146, 16)
		Me.Label2.Location = New System.Drawing.Point(200, 70)
		Me.Label2.TabIndex = 18
		Me.Label2.Name = "Label2"
		Me.Label5.Text = "Source Directory:"
		Me.Label5.Size = New System.Drawing.Size(146, 16)
		Me.Label5.Location = New System.Drawing.Point(20, 70)
		Me.Label5.TabIndex = 17
		Me.Label5.Name = "Label5"
		Me.Label7.Text = "May be new or existing directory"
		Me.Label7.Size = New System.Drawing.Size(167, 16)
		Me.Label7.Location = New System.Drawing.Point(194, 325)
		Me.Label7.TabIndex = 16
		Me.Label7.Name = "Label7"
		Me.Label4.Text = "Source Drive:"
		Me.Label4.Size = New System.Drawing.Size(74, 16)
		Me.Label4.Location = New System.Drawing.Point(16, 35)
		Me.Label4.TabIndex = 15
		Me.Label4.Name = "Label4"
		Me.Label8.Text = "Note: Existing X_T files will be overwritten"
		Me.Label8.Size = New System.Drawing.Size(209, 16)
		Me.Label8.Location = New System.Drawing.Point(194, 347)
		Me.Label8.TabIndex = 14
		Me.Label8.Name = "Label8"
		Me.Frame2.Text = "Process Status"
		Me.Frame2.Size = New System.Drawing.Size(417, 73)
		Me.Frame2.Location = New System.Drawing.Point(16, 392)
		Me.Frame2.TabIndex = 2
		Me.Frame2.Name = "Frame2"
		Me.lblWorking.Size = New System.Drawing.Size(300, 17)
		Me.lblWorking.Location = New System.Drawing.Point(74, 48)
		Me.lblWorking.TabIndex = 8
		Me.lblWorking.Name = "lblWorking"
		Me.lblFile.Size = New System.Drawing.Size(300, 17)
		Me.lblFile.Location = New System.Drawing.Point(74, 16)
		Me.lblFile.TabIndex = 7
		Me.lblFile.Name = "lblFile"
		Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.Label10.Text = "Working:"
		Me.Label10.Size = New System.Drawing.Size(60, 16)
		Me.Label10.Location = New System.Drawing.Point(8, 48)
		Me.Label10.TabIndex = 6
		Me.Label10.Name = "Label10"
		Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.Label9.Text = "Action:"
		Me.Label9.Size = New System.Drawing.Size(60, 16)
		Me.Label9.Location = New System.Drawing.Point(8, 32)
		Me.Label9.TabIndex = 5
		Me.Label9.Name = "Label9"
		Me.lblStatus.Size = New System.Drawing.Size(300, 17)
		Me.lblStatus.Location = New System.Drawing.Point(74, 32)
		Me.lblStatus.TabIndex = 4
		Me.lblStatus.Name = "lblStatus"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.Label3.Text = "File:"
		Me.Label3.Size = New System.Drawing.Size(60, 16)
		Me.Label3.Location = New System.Drawing.Point(8, 16)
		Me.Label3.TabIndex = 3
		Me.Label3.Name = "Label3"
		Me.cmdCancel.Text = "Cancel"
		Me.cmdCancel.Size = New System.Drawing.Size(102, 31)
		Me.cmdCancel.Location = New System.Drawing.Point(232, 480)
		Me.cmdCancel.TabIndex = 1
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdProcess.Text = "Process"
		Me.cmdProcess.Size = New System.Drawing.Size(102, 31)
		Me.cmdProcess.Location = New System.Drawing.Point(104, 480)
		Me.cmdProcess.TabIndex = 0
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
