' Imports STEP files into a chosen sub-directory, one selected file at a time. The drive and
' directory lists keep the shared Options import drive and path current, and the load handler
' reads them back, so the last location is reused next time. Process checks that something is
' selected and a sub-directory is named, then creates the directory if needed. It fills Options
' for each file and calls ProcessStepFile, stopping at the first nonzero result. Closing the form
' shows frmMain again.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class frmSTEPIn
	Inherits System.Windows.Forms.Form
	
	Dim result As Short
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Hide()
		Me.Close()
	End Sub
	
	Private Sub cmdProcess_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdProcess.Click
		
		Dim i As Short
		' Jumps to FilesSelected at the first selected item; the error is reached only when
		' nothing is selected.
		For i = 0 To filList.Items.Count - 1
			If filList.GetSelected(i) Then GoTo FilesSelected
		Next i
		ErrMessage("No files selected")
		Exit Sub
		
FilesSelected: 
		If txtDirName.Text = "" Then
			ErrMessage("Invalid target Sub-Directory Name")
			txtDirName.Focus()
			Exit Sub
		End If
		
		newFilePath = filDir.Path & "\" & txtDirName.Text
		' Dir returns an empty string when the directory does not exist, so MkDir runs only then.
		If Dir(newFilePath, FileAttribute.Directory) = "" Then MkDir(newFilePath)
		
		For i = 0 To filList.Items.Count - 1
			If filList.GetSelected(i) Then
				lblFile.Text = filList.Items(i)
				result = ProcessFile(filDir.Path, newFilePath, filList.Items(i))
				' A nonzero result skips the remaining files and the final label reset and list
				' refresh.
				If result Then Exit Sub
			End If
		Next i
		lblWorking.Text = ""
		filDir.Refresh()
		filList.Refresh()
		VB.Beep()
		
	End Sub
	
	Private Function ProcessFile(ByRef SourceFilePath As String, ByRef TargetFilePath As String, ByRef FileName As String) As Short
		Dim NewFileName As String
		' Drops the last four characters, the extension, e.g. "part.stp" gives "part".
		NewFileName = VB.Left(FileName, Len(FileName) - 4)
		
		' Clears the status and message so an error left by a previous file is not shown again.
		Options.status = 0
		Options.ErrorMsg = ""
		Options.lpStatusControl = lblStatus
		Options.lpWorkingControl = lblWorking
		
		Options.InputFile = SourceFilePath & "\" & NewFileName & ".stp" & Chr(0)
		' Only the output and log names lose their spaces; the input keeps the real file name.
		NewFileName = RemoveSpaces(NewFileName)
		Options.OutputFile = TargetFilePath & "\" & NewFileName & Chr(0)
		Options.LogFile = TargetFilePath & "\" & NewFileName & Chr(0)
		Options.action = 0
		
		Dim result As Short
		result = ProcessStepFile()
		If result Then
			If Options.ErrorMsg <> "" Then ErrMessage(Options.ErrorMsg)
		End If
		
		
		ProcessFile = result
		
	End Function
	
	Private Sub DriveList_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DriveList.SelectedIndexChanged
		' Keeps the first two characters, the drive letter and colon, e.g. "c:".
		Options.ImportDrive = VB.Left(DriveList.Drive, 2)
		filDir.Path = VB.Left(DriveList.Drive, 2)
	End Sub
	
	Private Sub filDir_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles filDir.Change
		Options.ImportPath = filDir.Path
		filList.Path = filDir.Path
	End Sub
	
	Private Sub frmSTEPIn_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		Dim PathName As String
		With Me
			.Top = VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) / 2)
			.Left = VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) / 2)
		End With
		
		Label2.Text = "STEP files:"
		Label1.Text = "Sub-directory for imported X_T files:"
		Label8.Text = "Note: Existing X_T files will be overwritten"
		
		filList.Pattern = "*.stp"
		txtDirName.Text = "import"
		Me.Text = "Import STEP"
		
		PathName = Options.ImportPath
		DriveList.Drive = Options.ImportDrive
		filDir.Path = PathName
		filList.Path = filDir.Path
		lblStatus.Text = ""
		lblFile.Text = ""
		lblWorking.Text = ""
		
	End Sub
	
	Private Sub frmSTEPIn_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		frmMain.Show()
	End Sub
	
	Private Sub txtDirName_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDirName.Enter
		txtDirName.SelectionStart = 0
		' Selects all the text so typing replaces the default name.
		txtDirName.SelectionLength = Len(txtDirName.Text)
	End Sub
End Class
