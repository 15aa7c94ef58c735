Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        Me.Button2 = New System.Windows.Forms.Button
        Me.LblStatus = New System.Windows.Forms.Label
        Me.Button3 = New System.Windows.Forms.Button
        Me.TxtLogFile = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Button4 = New System.Windows.Forms.Button
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.Button8 = New System.Windows.Forms.Button
        Me.GBInsightInformation = New System.Windows.Forms.GroupBox
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.RBEntireDB = New System.Windows.Forms.RadioButton
        Me.RBManaged = New System.Windows.Forms.RadioButton
        Me.RBNonManaged = New System.Windows.Forms.RadioButton
        Me.Label7 = New System.Windows.Forms.Label
        Me.TxtNumberOfCharactersInFilename = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.TxtDocNumPlusRev = New System.Windows.Forms.TextBox
        Me.CBCreateSpreadsheet = New System.Windows.Forms.CheckBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.FolderBrowserDialog2 = New System.Windows.Forms.FolderBrowserDialog
        Me.Button5 = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.CBLookForDraftWithSameName = New System.Windows.Forms.CheckBox
        Me.GBOldAtT = New System.Windows.Forms.GroupBox
        Me.Button9 = New System.Windows.Forms.Button
        Me.TxtXMLFilename = New System.Windows.Forms.TextBox
        Me.RBListFromDryRun = New System.Windows.Forms.RadioButton
        Me.Button7 = New System.Windows.Forms.Button
        Me.TxtStartingFile = New System.Windows.Forms.TextBox
        Me.RBSpecifyFolder = New System.Windows.Forms.RadioButton
        Me.TxtFolder = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.RBStartWithFile = New System.Windows.Forms.RadioButton
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.RBSortExcel = New System.Windows.Forms.CheckBox
        Me.GBNewAtT = New System.Windows.Forms.GroupBox
        Me.Button10 = New System.Windows.Forms.Button
        Me.TxtFolder1 = New System.Windows.Forms.TextBox
        Me.RBSpecifyFolderNewAtT = New System.Windows.Forms.RadioButton
        Me.Button11 = New System.Windows.Forms.Button
        Me.TxtBrokenLinkXMLFilename = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Button12 = New System.Windows.Forms.Button
        Me.TxtCSVFilename = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.RBDryRunNewAtT = New System.Windows.Forms.RadioButton
        Me.OpenFileDialog2 = New System.Windows.Forms.OpenFileDialog
        Me.OpenFileDialog3 = New System.Windows.Forms.OpenFileDialog
        Me.CHKBXBrokenLink = New System.Windows.Forms.CheckBox
        Me.CBCrawlLinks = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.ModeUM = New System.Windows.Forms.RadioButton
        Me.ModeXT = New System.Windows.Forms.RadioButton
        Me.ModeTC = New System.Windows.Forms.RadioButton
        Me.GBInsightInformation.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GBOldAtT.SuspendLayout()
        Me.GBNewAtT.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Location = New System.Drawing.Point(7, 351)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(849, 216)
        Me.RichTextBox1.TabIndex = 5
        Me.RichTextBox1.Text = ""
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(760, 683)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(48, 24)
        Me.Button2.TabIndex = 7
        Me.Button2.Text = "OK"
        '
        'LblStatus
        '
        Me.LblStatus.Location = New System.Drawing.Point(5, 660)
        Me.LblStatus.Name = "LblStatus"
        Me.LblStatus.Size = New System.Drawing.Size(712, 23)
        Me.LblStatus.TabIndex = 10
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(814, 684)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(48, 23)
        Me.Button3.TabIndex = 11
        Me.Button3.Text = "Cancel"
        '
        'TxtLogFile
        '
        Me.TxtLogFile.Location = New System.Drawing.Point(8, 309)
        Me.TxtLogFile.Name = "TxtLogFile"
        Me.TxtLogFile.Size = New System.Drawing.Size(760, 20)
        Me.TxtLogFile.TabIndex = 12
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(5, 287)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 16)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Report file:"
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(774, 309)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(75, 23)
        Me.Button4.TabIndex = 14
        Me.Button4.Text = "Browse ..."
        '
        'Button8
        '
        Me.Button8.Enabled = False
        Me.Button8.Location = New System.Drawing.Point(16, 16)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(112, 21)
        Me.Button8.TabIndex = 23
        Me.Button8.Text = "View report text file"
        '
        'GBInsightInformation
        '
        Me.GBInsightInformation.Controls.Add(Me.RadioButton1)
        Me.GBInsightInformation.Controls.Add(Me.Label4)
        Me.GBInsightInformation.Controls.Add(Me.Label3)
        Me.GBInsightInformation.Controls.Add(Me.RBEntireDB)
        Me.GBInsightInformation.Enabled = False
        Me.GBInsightInformation.Location = New System.Drawing.Point(1064, 472)
        Me.GBInsightInformation.Name = "GBInsightInformation"
        Me.GBInsightInformation.Size = New System.Drawing.Size(536, 136)
        Me.GBInsightInformation.TabIndex = 26
        Me.GBInsightInformation.TabStop = False
        Me.GBInsightInformation.Text = "Insight Information"
        Me.GBInsightInformation.Visible = False
        '
        'RadioButton1
        '
        Me.RadioButton1.Location = New System.Drawing.Point(216, 16)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(224, 32)
        Me.RadioButton1.TabIndex = 28
        Me.RadioButton1.Text = "Search only under specified folder"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 64)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(392, 16)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Local machine must contain valid searchscope.txt file"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(488, 40)
        Me.Label3.TabIndex = 12
        '
        'RBEntireDB
        '
        Me.RBEntireDB.Checked = True
        Me.RBEntireDB.Location = New System.Drawing.Point(8, 24)
        Me.RBEntireDB.Name = "RBEntireDB"
        Me.RBEntireDB.Size = New System.Drawing.Size(200, 24)
        Me.RBEntireDB.TabIndex = 10
        Me.RBEntireDB.TabStop = True
        Me.RBEntireDB.Text = "Search entire Insight database"
        '
        'RBManaged
        '
        Me.RBManaged.Location = New System.Drawing.Point(912, 472)
        Me.RBManaged.Name = "RBManaged"
        Me.RBManaged.Size = New System.Drawing.Size(136, 24)
        Me.RBManaged.TabIndex = 27
        Me.RBManaged.Text = "Insight managed data"
        Me.RBManaged.Visible = False
        '
        'RBNonManaged
        '
        Me.RBNonManaged.Checked = True
        Me.RBNonManaged.Location = New System.Drawing.Point(896, 64)
        Me.RBNonManaged.Name = "RBNonManaged"
        Me.RBNonManaged.Size = New System.Drawing.Size(152, 24)
        Me.RBNonManaged.TabIndex = 28
        Me.RBNonManaged.TabStop = True
        Me.RBNonManaged.Text = "Non Managed Data"
        Me.RBNonManaged.Visible = False
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(909, 96)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(296, 24)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "Number of characters in FILENAME including extension <"
        Me.Label7.Visible = False
        '
        'TxtNumberOfCharactersInFilename
        '
        Me.TxtNumberOfCharactersInFilename.Location = New System.Drawing.Point(895, 38)
        Me.TxtNumberOfCharactersInFilename.Name = "TxtNumberOfCharactersInFilename"
        Me.TxtNumberOfCharactersInFilename.Size = New System.Drawing.Size(40, 20)
        Me.TxtNumberOfCharactersInFilename.TabIndex = 25
        Me.TxtNumberOfCharactersInFilename.Text = "124"
        Me.TxtNumberOfCharactersInFilename.Visible = False
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 332)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(72, 16)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "Reports:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(417, 591)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(432, 40)
        Me.Label2.TabIndex = 29
        Me.Label2.Text = "Checks for duplicate Document Number values, Duplicate filenames, files with Revi" & _
            "sion empty, files with Project name empty, broken links"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(909, 120)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(240, 24)
        Me.Label6.TabIndex = 30
        Me.Label6.Text = "Check for values of Doc Number + Revision <"
        Me.Label6.Visible = False
        '
        'TxtDocNumPlusRev
        '
        Me.TxtDocNumPlusRev.Location = New System.Drawing.Point(1088, 120)
        Me.TxtDocNumPlusRev.Name = "TxtDocNumPlusRev"
        Me.TxtDocNumPlusRev.Size = New System.Drawing.Size(32, 20)
        Me.TxtDocNumPlusRev.TabIndex = 31
        Me.TxtDocNumPlusRev.Text = "32"
        Me.TxtDocNumPlusRev.Visible = False
        '
        'CBCreateSpreadsheet
        '
        Me.CBCreateSpreadsheet.Checked = True
        Me.CBCreateSpreadsheet.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CBCreateSpreadsheet.Location = New System.Drawing.Point(920, 162)
        Me.CBCreateSpreadsheet.Name = "CBCreateSpreadsheet"
        Me.CBCreateSpreadsheet.Size = New System.Drawing.Size(280, 24)
        Me.CBCreateSpreadsheet.TabIndex = 32
        Me.CBCreateSpreadsheet.Text = "Create spreadsheet containing complete list of files"
        Me.CBCreateSpreadsheet.Visible = False
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(538, 634)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(112, 23)
        Me.Label9.TabIndex = 33
        Me.Label9.Text = "Version 2.00.00.32"
        '
        'Button5
        '
        Me.Button5.Enabled = False
        Me.Button5.Location = New System.Drawing.Point(184, 48)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(192, 23)
        Me.Button5.TabIndex = 36
        Me.Button5.Text = "View Detailed Broken Links Report"
        '
        'Button6
        '
        Me.Button6.Enabled = False
        Me.Button6.Location = New System.Drawing.Point(184, 16)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(184, 23)
        Me.Button6.TabIndex = 37
        Me.Button6.Text = "View Simple Broken Links Report"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Button8)
        Me.GroupBox1.Controls.Add(Me.Button6)
        Me.GroupBox1.Controls.Add(Me.Button5)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 573)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(392, 84)
        Me.GroupBox1.TabIndex = 38
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select report log files to view"
        '
        'CBLookForDraftWithSameName
        '
        Me.CBLookForDraftWithSameName.Enabled = False
        Me.CBLookForDraftWithSameName.Location = New System.Drawing.Point(920, 192)
        Me.CBLookForDraftWithSameName.Name = "CBLookForDraftWithSameName"
        Me.CBLookForDraftWithSameName.Size = New System.Drawing.Size(424, 24)
        Me.CBLookForDraftWithSameName.TabIndex = 40
        Me.CBLookForDraftWithSameName.Text = "Add draft file if found in same folder with same name  ex. test.par and test.dft"
        Me.CBLookForDraftWithSameName.Visible = False
        '
        'GBOldAtT
        '
        Me.GBOldAtT.Controls.Add(Me.Button9)
        Me.GBOldAtT.Controls.Add(Me.TxtXMLFilename)
        Me.GBOldAtT.Controls.Add(Me.RBListFromDryRun)
        Me.GBOldAtT.Controls.Add(Me.Button7)
        Me.GBOldAtT.Controls.Add(Me.TxtStartingFile)
        Me.GBOldAtT.Controls.Add(Me.RBSpecifyFolder)
        Me.GBOldAtT.Controls.Add(Me.TxtFolder)
        Me.GBOldAtT.Controls.Add(Me.Button1)
        Me.GBOldAtT.Location = New System.Drawing.Point(17, 84)
        Me.GBOldAtT.Name = "GBOldAtT"
        Me.GBOldAtT.Size = New System.Drawing.Size(824, 159)
        Me.GBOldAtT.TabIndex = 41
        Me.GBOldAtT.TabStop = False
        Me.GBOldAtT.Text = "Specify options to locate files to process"
        '
        'Button9
        '
        Me.Button9.Enabled = False
        Me.Button9.Location = New System.Drawing.Point(758, 124)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(64, 23)
        Me.Button9.TabIndex = 11
        Me.Button9.Text = "Browse"
        '
        'TxtXMLFilename
        '
        Me.TxtXMLFilename.Enabled = False
        Me.TxtXMLFilename.Location = New System.Drawing.Point(24, 124)
        Me.TxtXMLFilename.Name = "TxtXMLFilename"
        Me.TxtXMLFilename.Size = New System.Drawing.Size(728, 20)
        Me.TxtXMLFilename.TabIndex = 10
        '
        'RBListFromDryRun
        '
        Me.RBListFromDryRun.Location = New System.Drawing.Point(10, 83)
        Me.RBListFromDryRun.Name = "RBListFromDryRun"
        Me.RBListFromDryRun.Size = New System.Drawing.Size(816, 32)
        Me.RBListFromDryRun.TabIndex = 9
        Me.RBListFromDryRun.Text = resources.GetString("RBListFromDryRun.Text")
        '
        'Button7
        '
        Me.Button7.Enabled = False
        Me.Button7.Location = New System.Drawing.Point(737, 211)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(64, 23)
        Me.Button7.TabIndex = 8
        Me.Button7.Text = "Browse..."
        '
        'TxtStartingFile
        '
        Me.TxtStartingFile.Enabled = False
        Me.TxtStartingFile.Location = New System.Drawing.Point(3, 214)
        Me.TxtStartingFile.Name = "TxtStartingFile"
        Me.TxtStartingFile.Size = New System.Drawing.Size(728, 20)
        Me.TxtStartingFile.TabIndex = 7
        '
        'RBSpecifyFolder
        '
        Me.RBSpecifyFolder.Location = New System.Drawing.Point(8, 19)
        Me.RBSpecifyFolder.Name = "RBSpecifyFolder"
        Me.RBSpecifyFolder.Size = New System.Drawing.Size(384, 24)
        Me.RBSpecifyFolder.TabIndex = 6
        Me.RBSpecifyFolder.Text = "Specify top level folder containing Solid Edge files to be imported:"
        '
        'TxtFolder
        '
        Me.TxtFolder.Enabled = False
        Me.TxtFolder.Location = New System.Drawing.Point(24, 43)
        Me.TxtFolder.Name = "TxtFolder"
        Me.TxtFolder.Size = New System.Drawing.Size(728, 20)
        Me.TxtFolder.TabIndex = 4
        '
        'Button1
        '
        Me.Button1.Enabled = False
        Me.Button1.Location = New System.Drawing.Point(760, 43)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(64, 24)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "Browse..."
        '
        'RBStartWithFile
        '
        Me.RBStartWithFile.Location = New System.Drawing.Point(886, 194)
        Me.RBStartWithFile.Name = "RBStartWithFile"
        Me.RBStartWithFile.Size = New System.Drawing.Size(296, 24)
        Me.RBStartWithFile.TabIndex = 0
        Me.RBStartWithFile.Text = "Specify spreadsheet containing list of files to process"
        Me.RBStartWithFile.Visible = False
        '
        'RBSortExcel
        '
        Me.RBSortExcel.Checked = True
        Me.RBSortExcel.CheckState = System.Windows.Forms.CheckState.Checked
        Me.RBSortExcel.Location = New System.Drawing.Point(942, 364)
        Me.RBSortExcel.Name = "RBSortExcel"
        Me.RBSortExcel.Size = New System.Drawing.Size(312, 24)
        Me.RBSortExcel.TabIndex = 43
        Me.RBSortExcel.Text = "Do not sort the Excel spreadsheet"
        '
        'GBNewAtT
        '
        Me.GBNewAtT.Controls.Add(Me.Button10)
        Me.GBNewAtT.Controls.Add(Me.TxtFolder1)
        Me.GBNewAtT.Controls.Add(Me.RBSpecifyFolderNewAtT)
        Me.GBNewAtT.Controls.Add(Me.Button11)
        Me.GBNewAtT.Controls.Add(Me.TxtBrokenLinkXMLFilename)
        Me.GBNewAtT.Controls.Add(Me.Label1)
        Me.GBNewAtT.Controls.Add(Me.Button12)
        Me.GBNewAtT.Controls.Add(Me.TxtCSVFilename)
        Me.GBNewAtT.Controls.Add(Me.Label10)
        Me.GBNewAtT.Controls.Add(Me.RBDryRunNewAtT)
        Me.GBNewAtT.Location = New System.Drawing.Point(19, 83)
        Me.GBNewAtT.Name = "GBNewAtT"
        Me.GBNewAtT.Size = New System.Drawing.Size(832, 160)
        Me.GBNewAtT.TabIndex = 45
        Me.GBNewAtT.TabStop = False
        Me.GBNewAtT.Text = "Specify options to locate files to process"
        '
        'Button10
        '
        Me.Button10.Enabled = False
        Me.Button10.Location = New System.Drawing.Point(745, 122)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(59, 23)
        Me.Button10.TabIndex = 9
        Me.Button10.Text = "Browse"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'TxtFolder1
        '
        Me.TxtFolder1.Enabled = False
        Me.TxtFolder1.Location = New System.Drawing.Point(40, 122)
        Me.TxtFolder1.Name = "TxtFolder1"
        Me.TxtFolder1.Size = New System.Drawing.Size(699, 20)
        Me.TxtFolder1.TabIndex = 8
        '
        'RBSpecifyFolderNewAtT
        '
        Me.RBSpecifyFolderNewAtT.AutoSize = True
        Me.RBSpecifyFolderNewAtT.Location = New System.Drawing.Point(7, 99)
        Me.RBSpecifyFolderNewAtT.Name = "RBSpecifyFolderNewAtT"
        Me.RBSpecifyFolderNewAtT.Size = New System.Drawing.Size(180, 17)
        Me.RBSpecifyFolderNewAtT.TabIndex = 7
        Me.RBSpecifyFolderNewAtT.TabStop = True
        Me.RBSpecifyFolderNewAtT.Text = "Analyze files from specified folder"
        Me.RBSpecifyFolderNewAtT.UseVisualStyleBackColor = True
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(745, 33)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(59, 23)
        Me.Button11.TabIndex = 6
        Me.Button11.Text = "Browse"
        Me.Button11.UseVisualStyleBackColor = True
        '
        'TxtBrokenLinkXMLFilename
        '
        Me.TxtBrokenLinkXMLFilename.Location = New System.Drawing.Point(156, 37)
        Me.TxtBrokenLinkXMLFilename.Name = "TxtBrokenLinkXMLFilename"
        Me.TxtBrokenLinkXMLFilename.Size = New System.Drawing.Size(582, 20)
        Me.TxtBrokenLinkXMLFilename.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(36, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Broken Links XML file"
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(744, 62)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(60, 23)
        Me.Button12.TabIndex = 3
        Me.Button12.Text = "Browse"
        Me.Button12.UseVisualStyleBackColor = True
        '
        'TxtCSVFilename
        '
        Me.TxtCSVFilename.Location = New System.Drawing.Point(235, 63)
        Me.TxtCSVFilename.Name = "TxtCSVFilename"
        Me.TxtCSVFilename.Size = New System.Drawing.Size(503, 20)
        Me.TxtCSVFilename.TabIndex = 2
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(36, 67)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(187, 13)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "Ordered/Un-Ordered CSV file/Text file"
        '
        'RBDryRunNewAtT
        '
        Me.RBDryRunNewAtT.AutoSize = True
        Me.RBDryRunNewAtT.Location = New System.Drawing.Point(7, 20)
        Me.RBDryRunNewAtT.Name = "RBDryRunNewAtT"
        Me.RBDryRunNewAtT.Size = New System.Drawing.Size(252, 17)
        Me.RBDryRunNewAtT.TabIndex = 0
        Me.RBDryRunNewAtT.TabStop = True
        Me.RBDryRunNewAtT.Text = "Analyze output from AddToTeamcenter Dry-Run"
        Me.RBDryRunNewAtT.UseVisualStyleBackColor = True
        '
        'OpenFileDialog2
        '
        Me.OpenFileDialog2.FileName = "OpenFileDialog2"
        '
        'OpenFileDialog3
        '
        Me.OpenFileDialog3.FileName = "OpenFileDialog3"
        '
        'CHKBXBrokenLink
        '
        Me.CHKBXBrokenLink.Enabled = False
        Me.CHKBXBrokenLink.Location = New System.Drawing.Point(12, 260)
        Me.CHKBXBrokenLink.Name = "CHKBXBrokenLink"
        Me.CHKBXBrokenLink.Size = New System.Drawing.Size(176, 24)
        Me.CHKBXBrokenLink.TabIndex = 46
        Me.CHKBXBrokenLink.Text = "Perform broken links analysis"
        '
        'CBCrawlLinks
        '
        Me.CBCrawlLinks.Enabled = False
        Me.CBCrawlLinks.Location = New System.Drawing.Point(194, 259)
        Me.CBCrawlLinks.Name = "CBCrawlLinks"
        Me.CBCrawlLinks.Size = New System.Drawing.Size(352, 24)
        Me.CBCrawlLinks.TabIndex = 47
        Me.CBCrawlLinks.Text = "Crawl links to build complete list of Solid Edge files to be imported"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ModeUM)
        Me.GroupBox2.Controls.Add(Me.ModeXT)
        Me.GroupBox2.Controls.Add(Me.ModeTC)
        Me.GroupBox2.Location = New System.Drawing.Point(17, 15)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(831, 44)
        Me.GroupBox2.TabIndex = 48
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Prepare data for"
        '
        'ModeUM
        '
        Me.ModeUM.AutoSize = True
        Me.ModeUM.Location = New System.Drawing.Point(515, 18)
        Me.ModeUM.Name = "ModeUM"
        Me.ModeUM.Size = New System.Drawing.Size(119, 17)
        Me.ModeUM.TabIndex = 2
        Me.ModeUM.TabStop = True
        Me.ModeUM.Text = "Unmanaged/Insight"
        Me.ModeUM.UseVisualStyleBackColor = True
        '
        'ModeXT
        '
        Me.ModeXT.AutoSize = True
        Me.ModeXT.Location = New System.Drawing.Point(268, 18)
        Me.ModeXT.Name = "ModeXT"
        Me.ModeXT.Size = New System.Drawing.Size(73, 17)
        Me.ModeXT.TabIndex = 1
        Me.ModeXT.TabStop = True
        Me.ModeXT.Text = "Solid Edge SP"
        Me.ModeXT.UseVisualStyleBackColor = True
        '
        'ModeTC
        '
        Me.ModeTC.AutoSize = True
        Me.ModeTC.Location = New System.Drawing.Point(40, 18)
        Me.ModeTC.Name = "ModeTC"
        Me.ModeTC.Size = New System.Drawing.Size(82, 17)
        Me.ModeTC.TabIndex = 0
        Me.ModeTC.TabStop = True
        Me.ModeTC.Text = "Teamcenter"
        Me.ModeTC.UseVisualStyleBackColor = True
        InitInvalidChars()
        ReadRegistrySettings()
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(868, 719)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GBNewAtT)
        Me.Controls.Add(Me.GBOldAtT)
        Me.Controls.Add(Me.CBCrawlLinks)
        Me.Controls.Add(Me.CHKBXBrokenLink)
        Me.Controls.Add(Me.RBSortExcel)
        Me.Controls.Add(Me.CBLookForDraftWithSameName)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.CBCreateSpreadsheet)
        Me.Controls.Add(Me.TxtDocNumPlusRev)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.RBNonManaged)
        Me.Controls.Add(Me.RBStartWithFile)
        Me.Controls.Add(Me.RBManaged)
        Me.Controls.Add(Me.GBInsightInformation)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TxtLogFile)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.LblStatus)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.TxtNumberOfCharactersInFilename)
        Me.Controls.Add(Me.Label8)
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.Text = "Solid Edge Data Prep Utilities- Analyze Files"
        Me.GBInsightInformation.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GBOldAtT.ResumeLayout(False)
        Me.GBOldAtT.PerformLayout()
        Me.GBNewAtT.ResumeLayout(False)
        Me.GBNewAtT.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
