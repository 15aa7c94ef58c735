' Exports user-selected model files to STEP format, one output per file, into a sub-directory of
' the browsed folder. All settings live in the shared Options structure. The load handler copies
' Options into the controls. The option buttons and the drive and directory lists write changes
' back at once, and closing the form saves the text fields. Processing checks the selection and
' target name, creates the directory, then runs ProcessFile for each selected file. ProcessFile
' fills Options with paths and metadata before calling ProcessStepFile.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Friend Class frmSTEPOut
	Inherits System.Windows.Forms.Form
	Dim result As Short

	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		' Close raises FormClosed, which shows frmMain again and saves the text fields, so
		' cancelling still keeps edits.
		Me.Hide()
		Me.Close()
	End Sub
	
	Private Sub cmdProcess_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdProcess.Click
		Dim i As Short
		
		'Exit if no files are selected
		'
		For i = 0 To filList.Items.Count - 1
			' Only one selected item is needed; the jump skips the "No files selected" error.
			If filList.GetSelected(i) Then
				GoTo _1
			End If
		Next i
		ErrMessage("No files selected")
		Exit Sub
		
_1: 
		
		'Check for valid destination directory
		'
		If txtDirName.Text = "" Then
			ErrMessage("Invalid target Sub-Directory Name")
			txtDirName.Focus()
			Exit Sub
		End If
		
		'Form complete path name of destination directory
		'
		newFilePath = filDir.Path & "\" & txtDirName.Text
		
		'Creat destination directory if it does not already exist
		
		If Dir(newFilePath, FileAttribute.Directory) = "" Then
			' The directory is created only when Dir finds nothing at that path, so an existing
			' export folder is reused and its STEP files overwritten.
			MkDir(newFilePath)
		End If
		
		For i = 0 To filList.Items.Count - 1
			
			'If file is selected then process it
			'
			If filList.GetSelected(i) Then
				lblFile.Text = filList.Items(i)
				' The first file returning nonzero stops the batch; later files are skipped,
				' lblWorking is not cleared and there is no beep.
				If ProcessFile(filDir.Path, newFilePath, filList.Items(i)) <> 0 Then
					Exit Sub
				End If
			End If
		Next i
		
		'All files have been successfully processed,
		'ring the terminal bell
		'
		lblWorking.Text = ""
		filDir.Refresh()
		filList.Refresh()
		
		Beep()
	End Sub
	
	Private Function ProcessFile(ByRef SourceFilePath As String, ByRef TargetFilePath As String, ByRef FileName As String) As Short
		Dim PFile As String
		Dim Ext As String
		Dim DotPos As Short
		
		Dim RetCode As Short
		
		' The last dot splits name and extension, e.g. "a.b.xmt_txt" gives DotPos 4, PFile "a.b",
		' Ext "XMT_TXT".
		DotPos = InStrRev(FileName, ".", -1, CompareMethod.Text)
		PFile = VB.Left(FileName, DotPos - 1)
		Ext = UCase(VB.Right(FileName, Len(FileName) - DotPos))
		
		'Set default options
		'
		Options.status = 0
		Options.ErrorMsg = ""
		Options.Author = TextAuthor.Text
		Options.Organization = TextOrganization.Text
		Options.ProgramName = TextProgramName.Text
		Options.TimeStamp = TextTimeStamp.Text
		Options.Description = TextDescription.Text
		Options.lpStatusControl = lblStatus
		Options.lpWorkingControl = lblWorking
		' Both output paths are built from the target folder and base name, e.g. "export\part.stp"
		' for "part.x_t", and end in vbNullChar like InputFile.
		Options.OutputFile = TargetFilePath & "\" & PFile & ".stp" & vbNullChar
		Options.LogFile = TargetFilePath & "\" & PFile & vbNullChar
		
		'Process the file
		'
		If Ext = "X_T" Or Ext = "XMT_TXT" Then
			' ProcessStepFile takes its inputs from Options; action 1 is used for X_T/XMT_TXT and
			' 2 for PAR/PSM.
			Options.action = 1
			Options.InputFile = SourceFilePath & "\" & FileName & vbNullChar
			RetCode = ProcessStepFile()
		ElseIf Ext = "PAR" Or Ext = "PSM" Then 
			Options.action = 2
			Options.InputFile = SourceFilePath & "\" & FileName & vbNullChar
			RetCode = ProcessStepFile()
		Else
			' RetCode stays 0 here, so an unsupported file does not stop the batch.
			MsgBox("Filenames with a " & Ext & " extension cannot be exported.")
		End If
			
		' Any nonzero code counts as failure; ErrorMsg was cleared above, so only a message set by
		' this call is shown.
		If RetCode Then
			If Options.ErrorMsg <> "" Then
				ErrMessage(Options.ErrorMsg)
			End If
		End If
		ProcessFile = RetCode
	End Function
	
	Private Sub DriveList_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DriveList.SelectedIndexChanged
		' The first two characters give the drive letter and colon, e.g. "c:".
		Options.ExportDrive = VB.Left(DriveList.Drive, 2)
		filDir.Path = VB.Left(DriveList.Drive, 2)
	End Sub
	
	Private Sub filDir_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles filDir.Change
		' Storing the path lets the next load reopen the same folder.
		Options.ExportPath = filDir.Path
		filList.Path = filDir.Path
	End Sub
	
	Private Sub frmSTEPOut_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim DefaultPath As String
		' Centres the form on the primary screen, e.g. height 1080 and form 400 give a top of
		' about 340 pixels.
		Me.Top = VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) / 2)
		Me.Left = VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) / 2)
		Label2.Text = "*.X_T, *.XMT_TXT, *.PAR, *.PSM files:"
		filList.Pattern = "*.x_t;*.xmt_txt;*.par;*.psm"
		Label1.Text = "Sub-directory for exported STEP files:"
		Label8.Text = "Note: Existing STEP files will be overwritten"
		txtDirName.Text = "export"
		Frame1.Visible = True
		Me.Text = "Export to STEP"
		'Set Drive and Directory pathnames
		'
		DefaultPath = Options.ExportPath
		' ExportPath is copied first because setting the drive can fire the drive and directory
		' handlers, which overwrite Options.ExportPath with the drive root.
		DriveList.Drive = Options.ExportDrive
		filDir.Path = DefaultPath
		filList.Path = filDir.Path
		
		'Initialize file to empty string
		'
		lblStatus.Text = ""
		lblFile.Text = ""
		lblWorking.Text = ""
		
		'User settings
		'
		TextAuthor.Text = Options.Author
		TextOrganization.Text = Options.Organization
		TextProgramName.Text = Options.ProgramName
		TextTimeStamp.Text = Options.TimeStamp
		TextDescription.Text = Options.Description
		
		' Values outside these three cases leave the buttons as designed.
		Select Case Options.SolidBody
			Case ModelClass.WIREFRAME
				optSolidBody(ModelClass.WIREFRAME).Checked = True
				optSolidBody(ModelClass.SURFACE_MODEL).Checked = False
				optSolidBody(ModelClass.MANIFOLD_SOLID).Checked = False
			Case ModelClass.SURFACE_MODEL
				optSolidBody(ModelClass.WIREFRAME).Checked = False
				optSolidBody(ModelClass.SURFACE_MODEL).Checked = True
				optSolidBody(ModelClass.MANIFOLD_SOLID).Checked = False
			Case ModelClass.MANIFOLD_SOLID
				optSolidBody(ModelClass.WIREFRAME).Checked = False
				optSolidBody(ModelClass.SURFACE_MODEL).Checked = False
				optSolidBody(ModelClass.MANIFOLD_SOLID).Checked = True
		End Select
		' Only millimetres and inches are set here, although the units handler also accepts
		' UNKNOWN and METERS.
		Select Case Options.OutputUnits
			Case ModelUnits.MILLIMETERS
				optOutUnits(ModelUnits.INCHES).Checked = False
				optOutUnits(ModelUnits.MILLIMETERS).Checked = True
			Case ModelUnits.INCHES
				optOutUnits(ModelUnits.INCHES).Checked = True
				optOutUnits(ModelUnits.MILLIMETERS).Checked = False
		End Select
	End Sub
	
	Private Sub frmSTEPOut_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
		My.Forms.frmMain.Show()
		
		'Save user settings
		'
		Options.Author = TextAuthor.Text
		Options.Organization = TextOrganization.Text
		Options.ProgramName = TextProgramName.Text
		Options.TimeStamp = TextTimeStamp.Text
		Options.Description = TextDescription.Text
	End Sub
	
	Private Sub optOutUnits_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optOutUnits.CheckedChanged
		' CheckedChanged fires for the button being cleared too; only the newly checked one
		' updates Options.
		If eventSender.Checked Then
			Dim Index As Short = optOutUnits.GetIndex(eventSender)
			Select Case Index
				Case ModelUnits.UNKNOWN
					Options.OutputUnits = ModelUnits.UNKNOWN
				Case ModelUnits.MILLIMETERS
					Options.OutputUnits = ModelUnits.MILLIMETERS
				Case ModelUnits.METERS
					Options.OutputUnits = ModelUnits.METERS
				Case ModelUnits.INCHES
					Options.OutputUnits = ModelUnits.INCHES
			End Select
		End If
	End Sub
	
	Private Sub optSolidBody_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optSolidBody.CheckedChanged
		If eventSender.Checked Then
			Dim Index As Short = optSolidBody.GetIndex(eventSender)
			Select Case Index
				Case ModelClass.WIREFRAME
					Options.SolidBody = ModelClass.WIREFRAME
				Case ModelClass.SURFACE_MODEL
					Options.SolidBody = ModelClass.SURFACE_MODEL
				Case ModelClass.MANIFOLD_SOLID
					Options.SolidBody = ModelClass.MANIFOLD_SOLID
			End Select
		End If
	End Sub
	
	Private Sub txtDirName_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDirName.Enter
		txtDirName.SelectionStart = 0
		' Selecting the whole name on entry lets typing replace it.
		txtDirName.SelectionLength = Len(txtDirName.Text)
	End Sub
End Class
