Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility

''' <summary>
''' Imports the selected Inventor files (*.ipt, *.iam) of the source folder to X_T files in a sub-folder of it,
''' one ConvertInventorFile call per file.
''' </summary>
Partial Friend Class frmINVENTORIn
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Holds the code returned by the last ProcessFile call in cmdProcess_Click; ProcessFile has
	''' its own local of the same name.
	''' </summary>
	Dim result As Short

	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Hide()
		Me.Close()
	End Sub

	Private Sub cmdProcess_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdProcess.Click

		Dim i As Short
		' With an empty list the loop never runs, so the "No files selected" message is shown; one
		' selected item jumps past it.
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
		' MkDir runs only when Dir finds nothing at that path, so an existing sub-folder is reused
		' and its files may be overwritten.
		If Dir(newFilePath, FileAttribute.Directory) = "" Then MkDir(newFilePath)

		For i = 0 To filList.Items.Count - 1
			If filList.GetSelected(i) Then
				lblFile.Text = filList.Items(i)
				result = ProcessFile(filDir.Path, newFilePath, filList.Items(i))
				' A nonzero result stops the run; later selected files are skipped.
				If result Then Exit Sub
			End If
		Next i
		' Reached only when every selected file returned zero, so the status clear, folder refresh
		' and beep are skipped after a failure.
		lblWorking.Text = ""
		filDir.Refresh()
		filList.Refresh()
		VB.Beep()

	End Sub

	''' <summary>
	''' Fills the shared Options for one file, then calls ConvertInventorFile, which reads them; the
	''' call's code is returned unchanged. The name must end in a dot and three letters, as ".ipt"
	''' and ".iam" do.
	''' </summary>
	Private Function ProcessFile(ByRef SourceFilePath As String, ByRef TargetFilePath As String, ByRef FileName As String) As Short
		Dim NewFileName As String
		' Drops the dot and extension: "shaft 1.ipt" gives "shaft 1", then "shaft_1" for the output and log.
		NewFileName = VB.Left(FileName, Len(FileName) - 4)

		' Cleared first so a message left by the previous file is not shown for this one.
		Options.ErrorMsg = ""
		Options.lpStatusControl = lblStatus
		Options.lpWorkingControl = lblWorking

		' Each path ends in a Chr(0) terminator; output and log get the same base path.
		Options.InputFile = SourceFilePath & "\" & FileName & Chr(0)
		NewFileName = RemoveSpaces(NewFileName)
		Options.OutputFile = TargetFilePath & "\" & NewFileName & Chr(0)
		Options.LogFile = TargetFilePath & "\" & NewFileName & Chr(0)
		Options.action = 0

		Dim result As Short
		result = ConvertInventorFile()
		If result Then
			If Options.ErrorMsg <> "" Then ErrMessage(Options.ErrorMsg)
		End If

		ProcessFile = result

	End Function

	Private Sub DriveList_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DriveList.SelectedIndexChanged
		' Keeps only the drive letter and colon, so "c: [System]" gives "c:".
		Options.ImportDrive = VB.Left(DriveList.Drive, 2)
		filDir.Path = VB.Left(DriveList.Drive, 2)
	End Sub

	Private Sub filDir_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles filDir.Change
		' Saving the path here lets the next load reopen the same folder.
		Options.ImportPath = filDir.Path
		filList.Path = filDir.Path
	End Sub

	Private Sub frmINVENTORIn_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		Dim PathName As String
		With Me
			' Centres the form: a 1080-pixel screen and a 480-pixel form give a top of 300.
			.Top = VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) / 2)
			.Left = VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) / 2)
		End With

		Me.Text = "Import INVENTOR"

		' The drive is set first: its change moves the folder list to the drive's root.
		PathName = Options.ImportPath
		DriveList.Drive = Options.ImportDrive
		filDir.Path = PathName
		filList.Path = filDir.Path
		lblStatus.Text = ""
		lblFile.Text = ""
		lblWorking.Text = ""

	End Sub

	Private Sub frmINVENTORIn_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		' Closing this form always brings the main form back.
		frmMain.Show()
	End Sub

	Private Sub txtDirName_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDirName.Enter
		' Selecting the whole name on entry lets typing replace it.
		txtDirName.SelectionStart = 0
		txtDirName.SelectionLength = Len(txtDirName.Text)
	End Sub
End Class
