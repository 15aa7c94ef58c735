' Batch-converts model files from a chosen folder into IGES files written to a sub-directory of
' that folder. The form mirrors the shared Options structure. The Load handler copies settings
' into the controls, the option-button handlers write choices back as soon as they change, and
' FormClosed stores the rest before showing frmMain again. Process checks the selection and target
' name, creates the sub-directory if needed, then calls ProcessFile for each chosen file, which
' fills the per-file fields of Options and calls ConvertFile.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Friend Class frmIGESOut
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' These values double as the FileMode control-array indexes, so FileMode_CheckedChanged can
	''' match an index directly against them.
	''' </summary>
	Const AllFiles As Short = 0
	Const SelectedFiles As Short = 1
	Dim result As Short
	Dim FileProcessMode As Short
	
	Private Sub btnBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnBrowse.Click
		cdOpenConfigfileOpen.FileName = txtConfigFilename.Text
		If cdOpenConfigfileOpen.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
		Options.TemplateFile = cdOpenConfigfileOpen.FileName
		result = GetIgesOptions(Options)
		' Rerunning the Load handler refreshes every control from the options just read from the
		' template. It also re-centres the form and resets the sub-directory name to "export".
		Call frmIGESOut_Load(Me, New System.EventArgs())
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Hide()
		Close()
	End Sub
	
	Private Sub cmdProcess_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdProcess.Click
		
		Dim f, p As Short
		
		' The loop ends early at the first file that qualifies. If none qualifies, f finishes at
		' Items.Count: with 3 unselected files, f is 3. An empty list in AllFiles mode also gives
		' f = 0 = Count and reports the error.
		For f = 0 To filList.Items.Count - 1
			If FileProcessMode = AllFiles Or filList.GetSelected(f) = True Then Exit For
		Next f
		If f = filList.Items.Count Then
			ErrMessage("No files selected")
			Exit Sub
		End If
		
		If txtDirName.Text = "" Then
			ErrMessage("Invalid target Sub-Directory Name")
			txtDirName.Focus()
			Exit Sub
		End If

      ' The target folder sits inside the folder being browsed: "C:\models" with "export" gives
      ' "C:\models\export".
      newFilePath = filDir.Path & "\" & txtDirName.Text

		' Dir returns "" when the directory does not exist. MkDir creates only the last path
		' level.
		If Dir(newFilePath, vbDirectory) = "" Then MkDir((newFilePath))
		
		For p = 0 To filList.Items.Count - 1
			If FileProcessMode = AllFiles Or filList.GetSelected(p) = True Then
				lblFile.Text = filList.Items(p)
				
				' The first nonzero result stops the batch. In that case the working label is not
				' cleared, the lists are not refreshed and no beep sounds.
				If ProcessFile(filDir.Path, newFilePath, CStr(filList.Items(p))) <> 0 Then
					Exit Sub
				End If
			End If
		Next p
		lblWorking.Text = ""
		filDir.Refresh()
		filList.Refresh()
		Beep()
	End Sub
	
	Private Function ProcessFile(ByRef SourceFilePath As String, ByRef TargetFilePath As String, ByRef FileName As String) As Short
		
		Dim i, UnitIndex As Short
		Dim FileExt, FileNameWoExt As String
		Dim OKMsg, tmpMsg As String
		
		' The name is split at its last dot. "part.v2.x_t" gives i = 8, base "part.v2" and
		' extension "X_T". Upper-casing the extension makes the tests below case-insensitive.
		i = InStrRev(FileName, ".", , CompareMethod.Text)
		FileNameWoExt = Strings.Left(FileName, i - 1)
		FileExt = UCase(Strings.Right(FileName, Len(FileName) - i))
		
		Options.status = 0
		Options.exportJamaFlavor = chkJamaFlavor.CheckState
		Options.lpStatusControl = lblStatus
		Options.lpWorkingControl = lblWorking
      ' The outputs reuse the source base name, so part.x_t becomes part.igs and part.log in the
      ' target folder.
      Options.IgesFile = TargetFilePath & "\" & FileNameWoExt & ".igs" & vbNullChar
      Options.LogFile = TargetFilePath & "\" & FileNameWoExt & ".log" & vbNullChar

		Options.exportAuthor = TextAuthor.Text
		Options.exportOrganization = TextOrganization.Text
		Options.exportOriginatingSystem = TextOriginatingSystem.Text
		Options.exportReceivingSystem = TextReceivingSystem.Text
		
		' X_T and XMT_TXT files use conversion type 2, and PAR and PSM files use type 3. Any other
		' extension only shows a message and leaves the result at 0, so the batch goes on.
		If FileExt = "X_T" Or FileExt = "XMT_TXT" Then
			Options.conversionType = 2
         Options.PSFile = SourceFilePath & "\" & FileName & vbNullChar
         ProcessFile = ConvertFile()
		Else : If FileExt = "PAR" Or FileExt = "PSM" Then
			Options.conversionType = 3
         Options.PSFile = SourceFilePath & "\" & FileName & vbNullChar
         ProcessFile = ConvertFile()
			Else
				MsgBox("Filenames with a " & FileExt & " extension cannot be exported")
			End If
		End If
		
		' An error text is shown only when the conversion failed and it supplied a message.
		If ProcessFile <> 0 Then
			If Options.ErrorMsg <> "" Then ErrMessage(Options.ErrorMsg)
		End If
		
	End Function
	
	Private Sub DriveList_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DriveList.SelectedIndexChanged
		
		' Keeping the first two characters leaves the drive letter and colon, for example "c:".
		Options.ExportDrive = Strings.Left(DriveList.Drive, 2)
		filDir.Path = Strings.Left(DriveList.Drive, 2)
		
	End Sub
	
	Private Sub filDir_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles filDir.Change
		
		' Storing the path here lets the Load handler reopen the same folder next time.
		Options.ExportPath = filDir.Path
		filList.Path = filDir.Path
		
	End Sub
	
	Private Sub FileMode_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FileMode.CheckedChanged
		' CheckedChanged fires both for the button being cleared and for the one being checked.
		' Only the newly checked button acts.
		If eventSender.Checked Then
			Dim Index As Short = FileMode.GetIndex(eventSender)
			Dim f As Short
			
			Select Case Index
				' The list is cleared and disabled; processing then converts every listed file.
				Case AllFiles
					FileProcessMode = AllFiles
					For f = 0 To filList.Items.Count - 1
						filList.SetSelected(f, False)
					Next f
					filList.Enabled = False
				Case SelectedFiles
					FileProcessMode = SelectedFiles
					filList.Enabled = True
			End Select
		End If
	End Sub
	
	Private Sub frmIGESOut_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim path As String
		
		' This centres the form on the primary screen. A 1080-pixel-high screen and a
		' 400-pixel-high form give Top 340.
		Top = VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Height)) / 2)
		Left = VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Width)) / 2)
		
		Label2.Text = "*.X_T, *.XMT_TXT, *.PAR, *.PSM files:"
		Label1.Text = "Sub-directory for exported IGES files:"
		Label8.Text = "Note: Existing IGES files will be overwritten"
		' The pattern matches exactly the extensions that ProcessFile accepts.
		filList.Pattern = "*.x_t;*.xmt_txt;*.par;*.psm"
		txtDirName.Text = "export"
		FileProcessMode = SelectedFiles
		Me.Text = "Export to IGES"
		
		' The path is saved first because setting DriveList.Drive can move filDir to the drive
		' root. Through filDir_Change, that move overwrites Options.ExportPath.
		path = Options.ExportPath
		DriveList.Drive = Options.ExportDrive
		filDir.Path = path
		filList.Path = filDir.Path
		
		lblStatus.Text = ""
		lblFile.Text = ""
		lblWorking.Text = ""

      ' Get current option settings for "Export as" BREP Option
      Select Case Options.exportBodyExportOption

         ' Stored values 1, 3 and 4 map to buttons 0, 1 and 2. Any other value leaves the buttons
         ' as designed.
         Case 1
            optSolidsSurf(0).Checked = True
            optSolidsSurf(1).Checked = False
            optSolidsSurf(2).Checked = False

         Case 3
            optSolidsSurf(0).Checked = False
            optSolidsSurf(1).Checked = True
            optSolidsSurf(2).Checked = False

         Case 4
            optSolidsSurf(0).Checked = False
            optSolidsSurf(1).Checked = False
            optSolidsSurf(2).Checked = True

      End Select

		Select Case Options.exportOutputUnits
			Case 0
				optOutUnit(0).Checked = True
				optOutUnit(1).Checked = False
			Case 1
				optOutUnit(0).Checked = False
				optOutUnit(1).Checked = True
		End Select
		
		' The check state is stored as its numeric value and copied straight back.
		chkJamaFlavor.CheckState = Options.exportJamaFlavor
		
		TextAuthor.Text = Options.exportAuthor
		TextOrganization.Text = Options.exportOrganization
		TextOriginatingSystem.Text = Options.exportOriginatingSystem
		TextReceivingSystem.Text = Options.exportReceivingSystem
		
		txtConfigFilename.Text = Options.TemplateFile
	End Sub
	
	''' <summary>
	''' Cancel also closes the form, so this handler runs on Cancel too and keeps whatever the
	''' controls show. The text fields are saved only here and in ProcessFile.
	''' </summary>
	Private Sub frmIGESOut_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
      Call frmMain.Show()

      ' Get current option settings for "Export as" BREP Option
      If optSolidsSurf(0).Checked = True Then _
          Options.exportBodyExportOption = 1
      If optSolidsSurf(1).Checked = True Then _
          Options.exportBodyExportOption = 3
      If optSolidsSurf(2).Checked = True Then _
          Options.exportBodyExportOption = 4

		If optOutUnit(0).Checked = True Then Options.exportOutputUnits = 0
		If optOutUnit(1).Checked = True Then Options.exportOutputUnits = 1
		
		Options.exportJamaFlavor = chkJamaFlavor.CheckState
		
		Options.exportAuthor = TextAuthor.Text
		Options.exportOrganization = TextOrganization.Text
		Options.exportOriginatingSystem = TextOriginatingSystem.Text
		Options.exportReceivingSystem = TextReceivingSystem.Text
		
	End Sub
	
	
	Private Sub optOutUnit_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optOutUnit.CheckedChanged
		If eventSender.Checked Then
			Dim Index As Short = optOutUnit.GetIndex(eventSender)
			Select Case Index
				Case 0
					Options.exportOutputUnits = 0
				Case 1
					Options.exportOutputUnits = 1
			End Select
		End If
	End Sub
	
	''' <summary>
	''' This handler must keep the same button-to-value mapping (0→1, 1→3, 2→4) as the Load and
	''' FormClosed handlers.
	''' </summary>
	Private Sub optSolidsSurf_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optSolidsSurf.CheckedChanged
      If eventSender.Checked Then
         Dim Index As Short = optSolidsSurf.GetIndex(eventSender)
         Select Case Index
            Case 0
               Options.exportBodyExportOption = 1
            Case 1
               Options.exportBodyExportOption = 3
            Case 2
               Options.exportBodyExportOption = 4
         End Select
      End If
	End Sub
	
	Private Sub txtDirName_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDirName.Enter
		' Selecting the whole name means typing replaces it instead of appending to it.
		txtDirName.SelectionStart = 0
		txtDirName.SelectionLength = Len(txtDirName.Text)
	End Sub
End Class
