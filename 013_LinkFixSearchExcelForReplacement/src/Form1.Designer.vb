<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Button1 = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.Label1 = New System.Windows.Forms.Label
        Me.TxtExcelSheetName = New System.Windows.Forms.TextBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.optAllFiles = New System.Windows.Forms.RadioButton
        Me.optSelected = New System.Windows.Forms.RadioButton
        Me.optAllInDirectory = New System.Windows.Forms.RadioButton
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.CbWeldments = New System.Windows.Forms.CheckBox
        Me.chkDraft = New System.Windows.Forms.CheckBox
        Me.chkassy = New System.Windows.Forms.CheckBox
        Me.chkPart = New System.Windows.Forms.CheckBox
        Me.Button2 = New System.Windows.Forms.Button
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.Button3 = New System.Windows.Forms.Button
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.TxtTargetDirectory = New System.Windows.Forms.TextBox
        Me.Button4 = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Button5 = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.CBUseRevManToFindBrokenLinks = New System.Windows.Forms.CheckBox
        Me.Button6 = New System.Windows.Forms.Button
        Me.TxtBrokenLinkSimpleFile = New System.Windows.Forms.TextBox
        Me.OpenFileDialog2 = New System.Windows.Forms.OpenFileDialog
        Me.Label4 = New System.Windows.Forms.Label
        Me.RBNameOnly = New System.Windows.Forms.RadioButton
        Me.RBFullPath = New System.Windows.Forms.RadioButton
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.GBPreST = New System.Windows.Forms.GroupBox
        Me.GBST = New System.Windows.Forms.GroupBox
        Me.Button8 = New System.Windows.Forms.Button
        Me.CBXLSSheet = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.TxtAnalyzeXLS = New System.Windows.Forms.TextBox
        Me.Button7 = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.OpenFileDialog3 = New System.Windows.Forms.OpenFileDialog
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GBPreST.SuspendLayout()
        Me.GBST.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.AutoSize = True
        Me.Button1.Location = New System.Drawing.Point(18, 24)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(164, 27)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Browse for spreadsheet"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 185)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(767, 24)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "label1"
        '
        'TxtExcelSheetName
        '
        Me.TxtExcelSheetName.Location = New System.Drawing.Point(188, 26)
        Me.TxtExcelSheetName.Name = "TxtExcelSheetName"
        Me.TxtExcelSheetName.Size = New System.Drawing.Size(594, 20)
        Me.TxtExcelSheetName.TabIndex = 2
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.optAllFiles)
        Me.GroupBox2.Controls.Add(Me.optSelected)
        Me.GroupBox2.Controls.Add(Me.optAllInDirectory)
        Me.GroupBox2.Location = New System.Drawing.Point(468, 423)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(273, 90)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Define scope"
        Me.GroupBox2.Visible = False
        '
        'optAllFiles
        '
        Me.optAllFiles.Checked = True
        Me.optAllFiles.Location = New System.Drawing.Point(7, 62)
        Me.optAllFiles.Name = "optAllFiles"
        Me.optAllFiles.Size = New System.Drawing.Size(233, 21)
        Me.optAllFiles.TabIndex = 2
        Me.optAllFiles.TabStop = True
        Me.optAllFiles.Text = "All files in selected folder and sub-folders"
        '
        'optSelected
        '
        Me.optSelected.Location = New System.Drawing.Point(7, 42)
        Me.optSelected.Name = "optSelected"
        Me.optSelected.Size = New System.Drawing.Size(240, 20)
        Me.optSelected.TabIndex = 1
        Me.optSelected.Text = "Selected files ONLY"
        '
        'optAllInDirectory
        '
        Me.optAllInDirectory.Location = New System.Drawing.Point(7, 21)
        Me.optAllInDirectory.Name = "optAllInDirectory"
        Me.optAllInDirectory.Size = New System.Drawing.Size(220, 21)
        Me.optAllInDirectory.TabIndex = 0
        Me.optAllInDirectory.Text = "All files in selected folder ONLY"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CbWeldments)
        Me.GroupBox1.Controls.Add(Me.chkDraft)
        Me.GroupBox1.Controls.Add(Me.chkassy)
        Me.GroupBox1.Controls.Add(Me.chkPart)
        Me.GroupBox1.Location = New System.Drawing.Point(795, 23)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(139, 89)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Doc types "
        '
        'CbWeldments
        '
        Me.CbWeldments.AutoSize = True
        Me.CbWeldments.Location = New System.Drawing.Point(13, 68)
        Me.CbWeldments.Name = "CbWeldments"
        Me.CbWeldments.Size = New System.Drawing.Size(79, 17)
        Me.CbWeldments.TabIndex = 3
        Me.CbWeldments.Text = "Weldments"
        Me.CbWeldments.UseVisualStyleBackColor = True
        '
        'chkDraft
        '
        Me.chkDraft.Location = New System.Drawing.Point(13, 50)
        Me.chkDraft.Name = "chkDraft"
        Me.chkDraft.Size = New System.Drawing.Size(79, 21)
        Me.chkDraft.TabIndex = 2
        Me.chkDraft.Text = "Drawings"
        '
        'chkassy
        '
        Me.chkassy.Checked = True
        Me.chkassy.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkassy.Location = New System.Drawing.Point(13, 33)
        Me.chkassy.Name = "chkassy"
        Me.chkassy.Size = New System.Drawing.Size(101, 20)
        Me.chkassy.TabIndex = 1
        Me.chkassy.Text = "Assemblies"
        '
        'chkPart
        '
        Me.chkPart.Location = New System.Drawing.Point(13, 19)
        Me.chkPart.Name = "chkPart"
        Me.chkPart.Size = New System.Drawing.Size(87, 15)
        Me.chkPart.TabIndex = 0
        Me.chkPart.Text = "Parts"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(857, 234)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(40, 23)
        Me.Button2.TabIndex = 10
        Me.Button2.Text = "OK"
        '
        'ListBox1
        '
        Me.ListBox1.HorizontalScrollbar = True
        Me.ListBox1.Location = New System.Drawing.Point(129, 465)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(296, 95)
        Me.ListBox1.TabIndex = 11
        Me.ListBox1.Visible = False
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(18, 59)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(110, 42)
        Me.Button3.TabIndex = 12
        Me.Button3.Text = "Locate folder containg SE files"
        '
        'TxtTargetDirectory
        '
        Me.TxtTargetDirectory.Location = New System.Drawing.Point(134, 77)
        Me.TxtTargetDirectory.Name = "TxtTargetDirectory"
        Me.TxtTargetDirectory.Size = New System.Drawing.Size(648, 20)
        Me.TxtTargetDirectory.TabIndex = 13
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(903, 234)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(56, 23)
        Me.Button4.TabIndex = 14
        Me.Button4.Text = "Cancel"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(816, 213)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(128, 16)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Version 02.00.00.17"
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(818, 188)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(88, 23)
        Me.Button5.TabIndex = 16
        Me.Button5.Text = "View LogFile"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 209)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(747, 22)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "Label3"
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(212, 54)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(81, 17)
        Me.CheckBox1.TabIndex = 18
        Me.CheckBox1.Text = "CheckBox1"
        Me.CheckBox1.UseVisualStyleBackColor = True
        Me.CheckBox1.Visible = False
        '
        'CBUseRevManToFindBrokenLinks
        '
        Me.CBUseRevManToFindBrokenLinks.AutoSize = True
        Me.CBUseRevManToFindBrokenLinks.Checked = True
        Me.CBUseRevManToFindBrokenLinks.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CBUseRevManToFindBrokenLinks.Location = New System.Drawing.Point(299, 53)
        Me.CBUseRevManToFindBrokenLinks.Name = "CBUseRevManToFindBrokenLinks"
        Me.CBUseRevManToFindBrokenLinks.Size = New System.Drawing.Size(162, 17)
        Me.CBUseRevManToFindBrokenLinks.TabIndex = 19
        Me.CBUseRevManToFindBrokenLinks.Text = "Perform broken links anaylsis"
        Me.CBUseRevManToFindBrokenLinks.UseVisualStyleBackColor = True
        Me.CBUseRevManToFindBrokenLinks.Visible = False
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(22, 112)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(91, 57)
        Me.Button6.TabIndex = 20
        Me.Button6.Text = "Locate Broken Links Report File - Summary"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'TxtBrokenLinkSimpleFile
        '
        Me.TxtBrokenLinkSimpleFile.Location = New System.Drawing.Point(119, 149)
        Me.TxtBrokenLinkSimpleFile.Name = "TxtBrokenLinkSimpleFile"
        Me.TxtBrokenLinkSimpleFile.Size = New System.Drawing.Size(663, 20)
        Me.TxtBrokenLinkSimpleFile.TabIndex = 21
        '
        'OpenFileDialog2
        '
        Me.OpenFileDialog2.FileName = "OpenFileDialog2"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 231)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(35, 13)
        Me.Label4.TabIndex = 22
        Me.Label4.Text = "label4"
        '
        'RBNameOnly
        '
        Me.RBNameOnly.AutoSize = True
        Me.RBNameOnly.Checked = True
        Me.RBNameOnly.Location = New System.Drawing.Point(18, 15)
        Me.RBNameOnly.Name = "RBNameOnly"
        Me.RBNameOnly.Size = New System.Drawing.Size(91, 17)
        Me.RBNameOnly.TabIndex = 23
        Me.RBNameOnly.TabStop = True
        Me.RBNameOnly.Text = "Filename Only"
        Me.RBNameOnly.UseVisualStyleBackColor = True
        '
        'RBFullPath
        '
        Me.RBFullPath.AutoSize = True
        Me.RBFullPath.Location = New System.Drawing.Point(18, 36)
        Me.RBFullPath.Name = "RBFullPath"
        Me.RBFullPath.Size = New System.Drawing.Size(91, 17)
        Me.RBFullPath.TabIndex = 24
        Me.RBFullPath.Text = "Full pathname"
        Me.RBFullPath.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.RBNameOnly)
        Me.GroupBox3.Controls.Add(Me.RBFullPath)
        Me.GroupBox3.Location = New System.Drawing.Point(790, 117)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(144, 59)
        Me.GroupBox3.TabIndex = 25
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Excel Search based on"
        '
        'GBPreST
        '
        Me.GBPreST.Controls.Add(Me.TxtExcelSheetName)
        Me.GBPreST.Controls.Add(Me.GroupBox3)
        Me.GBPreST.Controls.Add(Me.Button1)
        Me.GBPreST.Controls.Add(Me.GroupBox1)
        Me.GBPreST.Controls.Add(Me.TxtBrokenLinkSimpleFile)
        Me.GBPreST.Controls.Add(Me.Button3)
        Me.GBPreST.Controls.Add(Me.Button6)
        Me.GBPreST.Controls.Add(Me.TxtTargetDirectory)
        Me.GBPreST.Controls.Add(Me.CBUseRevManToFindBrokenLinks)
        Me.GBPreST.Controls.Add(Me.CheckBox1)
        Me.GBPreST.Location = New System.Drawing.Point(10, 1)
        Me.GBPreST.Name = "GBPreST"
        Me.GBPreST.Size = New System.Drawing.Size(962, 182)
        Me.GBPreST.TabIndex = 26
        Me.GBPreST.TabStop = False
        Me.GBPreST.Text = "Pre Solid Edge ST Link Fix-Up"
        Me.GBPreST.Visible = False
        '
        'GBST
        '
        Me.GBST.Controls.Add(Me.Button8)
        Me.GBST.Controls.Add(Me.CBXLSSheet)
        Me.GBST.Controls.Add(Me.Label6)
        Me.GBST.Controls.Add(Me.TxtAnalyzeXLS)
        Me.GBST.Controls.Add(Me.Button7)
        Me.GBST.Controls.Add(Me.Label5)
        Me.GBST.Location = New System.Drawing.Point(6, 4)
        Me.GBST.Name = "GBST"
        Me.GBST.Size = New System.Drawing.Size(952, 147)
        Me.GBST.TabIndex = 27
        Me.GBST.TabStop = False
        Me.GBST.Text = "Solid Edge ST Link Fix-Up"
        Me.GBST.Visible = False
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(686, 16)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(155, 21)
        Me.Button8.TabIndex = 5
        Me.Button8.Text = "Activate Pre-ST Link Fix-Up "
        Me.Button8.UseVisualStyleBackColor = True
        '
        'CBXLSSheet
        '
        Me.CBXLSSheet.FormattingEnabled = True
        Me.CBXLSSheet.Location = New System.Drawing.Point(20, 107)
        Me.CBXLSSheet.Name = "CBXLSSheet"
        Me.CBXLSSheet.Size = New System.Drawing.Size(267, 21)
        Me.CBXLSSheet.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(11, 88)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(435, 13)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Select the sheet in the specified spreadsheet that contains the link replacement " & _
            "information"
        '
        'TxtAnalyzeXLS
        '
        Me.TxtAnalyzeXLS.Location = New System.Drawing.Point(79, 54)
        Me.TxtAnalyzeXLS.Name = "TxtAnalyzeXLS"
        Me.TxtAnalyzeXLS.Size = New System.Drawing.Size(859, 20)
        Me.TxtAnalyzeXLS.TabIndex = 2
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(13, 53)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(57, 20)
        Me.Button7.TabIndex = 1
        Me.Button7.Text = "Browse"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(11, 26)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(385, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Specify the Analyze spreadsheet containing broken\replacement link information"
        '
        'OpenFileDialog3
        '
        Me.OpenFileDialog3.FileName = ""
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(984, 269)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GBST)
        Me.Controls.Add(Me.GBPreST)
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.Text = "Solid Edge Data Prep Utilities - Link Fix-Up"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GBPreST.ResumeLayout(False)
        Me.GBPreST.PerformLayout()
        Me.GBST.ResumeLayout(False)
        Me.GBST.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtExcelSheetName As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents optAllFiles As System.Windows.Forms.RadioButton
    Friend WithEvents optSelected As System.Windows.Forms.RadioButton
    Friend WithEvents optAllInDirectory As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkDraft As System.Windows.Forms.CheckBox
    Friend WithEvents chkassy As System.Windows.Forms.CheckBox
    Friend WithEvents chkPart As System.Windows.Forms.CheckBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents TxtTargetDirectory As System.Windows.Forms.TextBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CBUseRevManToFindBrokenLinks As System.Windows.Forms.CheckBox
    Friend WithEvents CbWeldments As System.Windows.Forms.CheckBox
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents TxtBrokenLinkSimpleFile As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog2 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents RBNameOnly As System.Windows.Forms.RadioButton
    Friend WithEvents RBFullPath As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GBPreST As System.Windows.Forms.GroupBox
    Friend WithEvents GBST As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TxtAnalyzeXLS As System.Windows.Forms.TextBox
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog3 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents CBXLSSheet As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
