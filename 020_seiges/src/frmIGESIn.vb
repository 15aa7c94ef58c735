' Lets the user pick IGES files from a drive, directory and file browser and converts each one
' into a sub-directory beside them, through the shared Options record and ConvertFile. Load fills
' the controls from Options, and the drive and directory handlers write the chosen location back
' into Options. Process checks the selection and the target name, creates the sub-directory, then
' calls ProcessFile for each chosen file, stopping at the first nonzero result. Browse passes
' Options with the chosen template file to CallDLL.GetIgesOptions, then reruns Load so the
' controls are refilled from Options. Closing copies the checkbox and radio choices back into
' Options and shows frmMain again.
Option Strict Off
Option Explicit On

Imports seiges.CallDLL
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Friend Class frmIGESIn
    Inherits System.Windows.Forms.Form

    ' modules for the Import IGES Form

    Dim result As Short

    ''' <summary>
    ''' These match the FileMode radio button indices and are the two values FileProcessMode takes.
    ''' </summary>
    Private Const AllFiles As Short = 0
    Private Const SelectedFiles As Short = 1

    ''' <summary>
    ''' Load sets this to SelectedFiles. In AllFiles mode the list is cleared and disabled, and
    ''' every listed file is processed.
    ''' </summary>
    Private FileProcessMode As Short

    Private Sub btnBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnBrowse.Click
        Dim result As Short
        cdOpenConfigfileOpen.FileName = txtConfigFilename.Text
        If cdOpenConfigfileOpen.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        Options.TemplateFile = cdOpenConfigfileOpen.FileName
        result = CallDLL.GetIgesOptions(Options)
        ' Rerunning Load also recentres the form, resets the sub-directory name to "import" and
        ' sets FileProcessMode back to SelectedFiles.
        frmIGESIn_Load(Me, New System.EventArgs())
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Hide()
        Me.Close()
    End Sub

    Private Sub cmdProcess_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdProcess.Click
        Dim i As Short
        Dim ErrMsg As String

        'Make sure something is selected in the filList list
        For i = 0 To filList.Items.Count - 1 Step 1
            ' The loop leaves at the first file that would be processed. In AllFiles mode item 0
            ' already qualifies, so only an empty list gets past this check.
            If FileProcessMode = AllFiles OrElse filList.GetSelected(i) = True Then Exit For
        Next i
        ' When no item qualified, the For loop ends with i equal to Count. For example, with 3
        ' files and none selected, i is 3, which is greater than 2.
        If i > filList.Items.Count - 1 Then
            ErrMsg = "No files selected"
            Utils.ErrMessage(ErrMsg)
            Exit Sub
        End If

        'Need to make sure a sub-directory name has been entered
        If txtDirName.Text = "" Then
            ErrMsg = "Invalid target Sub-Directory Name"
            Utils.ErrMessage(ErrMsg)
            txtDirName.Focus()
            Exit Sub
        End If

        'Check the output sub-directory exists and if not create it
        newFilePath = filDir.Path & "\" & txtDirName.Text
        ' Dir returns an empty string when no directory of that name exists, so an existing
        ' directory is reused.
        If Dir(newFilePath, FileAttribute.Directory) = "" Then
            MkDir(newFilePath)
        End If

        'Process the selected files
        For i = 0 To filList.Items.Count - 1 Step 1
            If FileProcessMode = AllFiles OrElse filList.GetSelected(i) = True Then
                lblFile.Text = filList.Items.Item(i)

                ' ProcessFile has already shown any error message. A nonzero result leaves the
                ' remaining files unprocessed.
                If ProcessFile(filDir.Path, newFilePath, filList.Items.Item(i)) <> 0 Then Exit For
            End If
        Next i

        lblWorking.Text = ""
        filDir.Refresh()
        filList.Refresh()
        Beep()

        Exit Sub

    End Sub

    Private Function ProcessFile(ByRef SourceFilePath As String, ByRef TargetFilePath As String, ByRef FileName As String) As Short
        Dim BaseFilename As String

        ' This drops the last four characters, assuming an ".igs" extension as the list pattern
        ' requires. For example, "part a.igs" becomes "part a".
        BaseFilename = VB.Left(FileName, VB.Len(FileName) - 4)

        'Set up the options required
        Options.conversionType = 1
        ' Status and ErrorMsg are cleared for every file so that a message from the previous file
        ' is not reported again.
        Options.status = 0
        Options.ErrorMsg = ""

        'Initialise the blanked surface import indicator
        Options.importConvertBlankSurfaces = chkConvertBlankSurfaces.CheckState
        ' The three radio buttons map to process option codes 3, 4 and 7. Load and FormClosed use
        ' the same mapping, so the three places must stay in step.
        If Me.optImportOption.Item(0).Checked = True Then Options.importProcessOption = 3
        If Me.optImportOption.Item(1).Checked = True Then Options.importProcessOption = 4
        If Me.optImportOption.Item(2).Checked = True Then Options.importProcessOption = 7
        Options.lpStatusControl = lblStatus
        Options.lpWorkingControl = lblWorking

        ' Each path passed to the DLL ends with Chr(0). The source name keeps its spaces, because
        ' spaces are only removed for the output names.
        Options.IgesFile = SourceFilePath & "\" & BaseFilename & ".igs" & Chr(0)

        'Remove spaces from the output file name
        BaseFilename = RemoveSpaces(BaseFilename)

        ' The output file name is given with no extension, unlike the log file.
        Options.PSFile = TargetFilePath & "\" & BaseFilename & Chr(0)
        Options.LogFile = TargetFilePath & "\" & BaseFilename & ".log" & Chr(0)

        Dim result As Short

        result = ConvertFile()

        If result <> 0 Then
            If Options.ErrorMsg <> "" Then
                ErrMessage(Options.ErrorMsg)
            End If
        End If

        ProcessFile = result

    End Function

    Private Sub DriveList_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DriveList.SelectedIndexChanged
        ' The first two characters of the drive string give the drive letter and colon, such as
        ' "c:".
        Options.ImportDrive = VB.Left(DriveList.Drive, 2)
        filDir.Path = VB.Left(DriveList.Drive, 2)
    End Sub

    Private Sub filDir_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles filDir.Change
        Options.ImportPath = filDir.Path
        filList.Path = filDir.Path
    End Sub

    Private Sub FileMode_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FileMode.CheckedChanged
        ' CheckedChanged fires for the button being cleared as well as the one being set, so only
        ' the newly checked button acts.
        If eventSender.Checked Then

            Dim Index As Short = FileMode.GetIndex(eventSender)

            Select Case Index
                Case AllFiles
                    FileProcessMode = AllFiles
                    Dim i As Short
                    For i = 0 To filList.Items.Count - 1 Step 1
                        filList.SetSelected(i, False)
                    Next i
                    filList.Enabled = False
                Case SelectedFiles
                    FileProcessMode = SelectedFiles
                    filList.Enabled = True
                Case Else

            End Select
        End If
    End Sub

    Private Sub frmIGESIn_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        'Set the dialog box position
        Me.Top = VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) / 2)
        Me.Left = VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) / 2)

        Label2.Text = "IGES files:"
        Label1.Text = "Sub-directory for imported X_T files:"
        Label8.Text = "Note: Existing X_T files will be overwritten"

        filList.Pattern = "*.igs"
        txtDirName.Text = "import"

        FileProcessMode = SelectedFiles

        Me.Text = "Import IGES"

        Dim InDir As String
        InDir = Options.ImportPath
        DriveList.Drive = Options.ImportDrive
        filDir.Path = InDir
        filList.Path = filDir.Path

        lblStatus.Text = ""
        lblFile.Text = ""
        lblWorking.Text = ""

        'Initialise the blanked surface import indicator
        chkConvertBlankSurfaces.CheckState = Options.importConvertBlankSurfaces

        ' Any other stored code leaves the radio buttons as they were.
        Select Case Options.importProcessOption
            Case 3
                Me.optImportOption.Item(0).Checked = True
                Me.optImportOption.Item(1).Checked = False
                Me.optImportOption.Item(2).Checked = False
            Case 4
                Me.optImportOption.Item(0).Checked = False
                Me.optImportOption.Item(1).Checked = True
                Me.optImportOption.Item(2).Checked = False
            Case 7
                Me.optImportOption.Item(0).Checked = False
                Me.optImportOption.Item(1).Checked = False
                Me.optImportOption.Item(2).Checked = True
            Case Else
        End Select

        txtConfigFilename.Text = Options.TemplateFile

    End Sub

    Private Sub frmIGESIn_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Cancel also passes through here, so the current choices are kept in Options for the next
        ' time the form opens.
        Options.importConvertBlankSurfaces = chkConvertBlankSurfaces.CheckState

        If Me.optImportOption.Item(0).Checked = True Then Options.importProcessOption = 3
        If Me.optImportOption.Item(1).Checked = True Then Options.importProcessOption = 4
        If Me.optImportOption.Item(2).Checked = True Then Options.importProcessOption = 7

        My.Forms.frmMain.Show()

    End Sub

    Private Sub txtDirName_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDirName.Enter
        txtDirName.SelectionStart = 0
        ' All the text is selected on entry, so typing replaces the whole name.
        txtDirName.SelectionLength = Len(txtDirName.Text)
    End Sub

End Class
