' Repairs broken links inside CAD documents by reading old-to-new file name mappings from an Excel
' workbook and replacing each missing link target through the Revision Manager automation object.
' The button handlers collect the inputs: the mapping workbook and sheet, a target folder or a
' text list of documents, and the folder for the log. Button2_Click then drives the run: it
' switches the thread culture to en-US, starts Excel, finds the header row, builds the document
' list and calls ProcessFile once per document. ProcessFile checks part links and reference-plane
' links, looks up replacements in the sheet and writes each outcome to the shared stream
' fTextStream. blnNewAtT, set in Form1_Load from the installed major version, chooses between the
' row-driven analyze-sheet path and the file-list path, and shared fields such as objExcel,
' ObjRevMan, FSO, strPath and strDate carry state between the handlers.
Imports System.IO
Imports System.Globalization
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

Public Class Form1

    '' a program to open solid Edge files in the directory selected and change the links in the specified part

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        'Get Excel spreadsheet
        'open excel spreadsheet
        'read the titles
        'find the column for the old name
        'replace the old name with the new name in the part link

        Dim oFileLocation As Long
        ' Picks the mapping workbook and opens a timestamped log in the workbook's folder. strPath
        ' and strDate stay in shared fields, so Button2_Click writes to this log and Button5_Click
        ' can open it in Notepad.
        Label1.Text = ""
        With OpenFileDialog1
            .Filter = "Excel Files (*.xlsx;*.xlsm*.xls;) | *.xls;*.xlsm;*.xlsx"
            .ShowDialog()
        End With
        ' Cancelling the dialog leaves FileName empty, so nothing else changes.
        If OpenFileDialog1.FileName.Length = 0 Then Exit Sub
        TxtExcelSheetName.Text = OpenFileDialog1.FileName

        ' InStrRev gives the position of the last separator and Mid keeps everything up to and
        ' including it. C:\Data\map.xlsx gives position 8 and strPath C:\Data\, with the trailing
        ' separator ready for the log name to be appended.
        oFileLocation = InStrRev(OpenFileDialog1.FileName, IO.Path.DirectorySeparatorChar, -1, CompareMethod.Text)
        strPath = Mid(OpenFileDialog1.FileName, 1, oFileLocation)
        OpenFileDialog1.Dispose()

        FSO = New Scripting.Interop.FileSystemObjectClass
        ' The stamp is hour_minute_second followed by month-day-year with no zero padding, so
        ' 9:05:07 gives 9_5_7 before the date part. It contains no characters that are illegal in
        ' file names.
        strDate = DateTime.Now.Hour.ToString + "_" + _
                DateTime.Now.Minute.ToString + "_" + _
                DateTime.Now.Second.ToString + " " + _
                DateTime.Now.Month.ToString + "-" + _
                DateTime.Now.Day.ToString + "-" + _
                DateTime.Now.Year.ToString

        Try
            ' If creation throws while a stream from an earlier pick is still open, the handler
            ' keeps that older stream and writes the header into it.
            fTextStream = FSO.CreateTextFile(strPath & "LinkFixupAfterRename-" & strDate & ".log")
        Catch ex As Exception
            MsgBoxCustom("error creating log file " & strPath & "LinkFixupAfterRename-" & strDate & ".log", , "Link Fix-up")
            If fTextStream Is Nothing Then Exit Sub
        End Try

        fTextStream.WriteLine("Log created " + DateTime.Now.ToString)
        fTextStream.WriteLine("   ")

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtExcelSheetName.TextChanged

    End Sub

    Private Sub optAllInDirectory_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAllInDirectory.CheckedChanged

    End Sub
    ''' <summary>
    ''' Restores the last-used sheet name into CBXLSSheet from the DataPrep key for the current
    ''' major version. It needs strMajorVersion to be set already, and any read error leaves the
    ''' combo box unchanged.
    ''' </summary>
    Private Function ReadRegistrySettings() As Boolean
        Try
            Dim strValue As String
            strValue = RegValue(RegistryHive.CurrentUser, "Software\Unigraphics Solutions\Solid Edge\Version " & _
                                strMajorVersion & "\DataPrep", "LinkFixUpDefaultSheet")
            CBXLSSheet.Text = strValue
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Counterpart of ReadRegistrySettings: it stores CBXLSSheet.Text under the same per-version
    ''' key, so the next start preselects the same sheet.
    ''' </summary>
    Private Function WriteRegistrySettings() As Boolean

        Dim SubKey As RegistryKey
        ' Opened writable because the second argument is True. When the key does not exist yet
        ' OpenSubKey returns Nothing, and the key is created instead, which also returns a
        ' writable key.
        SubKey = Registry.CurrentUser.OpenSubKey("Software\Unigraphics Solutions\Solid Edge\Version " & _
                                                  strMajorVersion & "\DataPrep", True)
        If SubKey Is Nothing Then
            SubKey = Registry.CurrentUser.CreateSubKey("Software\Unigraphics Solutions\Solid Edge\Version " & _
                                                     strMajorVersion & "\DataPrep")
        End If


        If Not SubKey Is Nothing Then

            SubKey.SetValue("LinkFixUpDefaultSheet", CBXLSSheet.Text)
        End If
        SubKey.Close()


    End Function
    ''' <summary>
    ''' Runs the link repair. With blnNewAtT set, it walks the rows of the chosen analyze sheet and
    ''' repairs the document named on each row. Otherwise it builds a document list from the list
    ''' box, a folder scan or a text file, can narrow that list to files Revision Manager reports as
    ''' broken, and repairs each one. Both paths switch the thread culture to en-US around the Excel
    ''' work, restore the saved LCID afterwards, close the log and quit Excel.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        'check radio buttons, for if selected files only, or all fileds (done) in selected directory
        'set regional settings to US
        Dim lc As Integer
        Dim intMsgBoxReturn As Long
        ' Starts at 0 and only grows inside this handler, so once it reaches 50 the Revision
        ' Manager recycling step runs before every later document.
        Dim intFileCounter As Integer = 0
        Dim strFullOldSEFileName As String = ""
        Dim strOFFName As String = ""
        Dim strFOFileName As String = ""
        blnNoRevManRunning = False
        If blnNewAtT = True Then
            ' The analyze workbook path comes from Button7_Click; without it there is no sheet to
            ' walk.
            If TxtAnalyzeXLS.Text = "" Then
                MsgBoxCustom("Please select the appropriate " & Chr(34) & "Analyze" & Chr(34) & " spreadsheet that contains the broken\replacement link information.", , "Link Fix-Up")
                Exit Sub
            End If
            Try
                ' The current LCID is saved in lc before the switch to en-US, so the same culture
                ' can be rebuilt with new CultureInfo(lc) after processing.
                lc = System.Threading.Thread.CurrentThread.CurrentCulture.LCID
                Dim ci As New CultureInfo("en-US")

                System.Threading.Thread.CurrentThread.CurrentCulture = ci
            Catch ex As Exception
                MsgBoxCustom("Error setting the regional settings to US", , "Analyze files")
                Exit Sub

            End Try
            'Find start row for old filaname-not sure why this should change between version of Solid Edge
            Try
                ' Excel is started and the workbook opened only when objExcel is Nothing. If an
                ' Excel object already exists, no workbook is opened here and that object's
                ' current ActiveWorkbook is used.
                If objExcel Is Nothing Then
                    If StartExcel(False) = False Then
                        MsgBoxCustom("Could not create Excel")
                        Exit Sub
                    End If
                    objExcel.Workbooks.Open(TxtAnalyzeXLS.Text)
                End If

                ' A log normally exists already from Button7_Click. One is created here only when
                ' fTextStream is Nothing, in strPath and with the same naming pattern.
                If fTextStream Is Nothing Then
                    strDate = DateTime.Now.Hour.ToString + "_" + _
                            DateTime.Now.Minute.ToString + "_" + _
                            DateTime.Now.Second.ToString + " " + _
                            DateTime.Now.Month.ToString + "-" + _
                            DateTime.Now.Day.ToString + "-" + _
                            DateTime.Now.Year.ToString

                    Try
                        FSO = New Scripting.Interop.FileSystemObjectClass
                        fTextStream = FSO.CreateTextFile(strPath & "LinkFixupAfterRename-" & strDate & ".log")
                    Catch ex As Exception
                        MsgBoxCustom("error creating log file " & strPath & "LinkFixupAfterRename-" & strDate & ".log", , "Link Fix-up")
                        Exit Sub
                    End Try
                End If
                ' Saving the selected sheet name now lets ReadRegistrySettings restore it in the
                ' next session.
                WriteRegistrySettings()
                ' Activates the sheet whose name equals CBXLSSheet.Text; if no sheet matches, the
                ' workbook's current active sheet is used.
                For lngSheets As Long = 1 To objExcel.ActiveWorkbook.Sheets.Count
                    If objExcel.ActiveWorkbook.Sheets(lngSheets).name = CBXLSSheet.Text Then
                        objExcel.ActiveWorkbook.Sheets(lngSheets).activate()
                        Exit For
                    End If
                Next
                ' The header row is found by scanning column B from row 1 for PARENT FILE PATH.
                ' The cell is upper-cased first, so any letter case matches. The run stops if the
                ' header is not found within the first 30 rows; a header in row 4 leaves
                ' intStartRow at 4.
                intStartRow = 1
                Do While UCase(objExcel.ActiveSheet.Cells(intStartRow, 2).value) <> "PARENT FILE PATH"
                    intStartRow = intStartRow + 1
                    If intStartRow > 30 Then
                        MsgBoxCustom("Can not determine start location for old file names from selected spreadsheet")
                        Exit Sub
                    End If
                Loop

            Catch ex As Exception
                MsgBoxCustom("Error opening spreadsheet " & TxtAnalyzeXLS.Text)
                Exit Sub

            End Try
            ' Data starts on the row after the header and ends at the first row whose column A is
            ' empty.
            intStartRow = intStartRow + 1
            Do While CStr(objExcel.ActiveSheet.Cells(intStartRow, 1).value) <> ""
                ' Rows whose column B holds no directory separator jump to BN, which still
                ' advances the row and the counter. For the same reason makeSureEndsWithSlash
                ' never receives an empty folder from this loop.
                If InStr(CStr(objExcel.ActiveSheet.Cells(intStartRow, 2).value), IO.Path.DirectorySeparatorChar, CompareMethod.Text) = 0 Then GoTo BN

                ' The row number is kept so that ProcessFile can pass it to
                ' SearchForOldFileNameInSpreadsheet as currentRow.
                Dim oldfilnameLocation As Long = intStartRow
                ' Column B holds the parent folder and column C the file name. The folder gets a
                ' trailing separator, so C:\Parts plus a.par becomes C:\Parts\a.par.
                strFOFileName = objExcel.ActiveSheet.Cells(intStartRow, 2).value
                strOFFName = makeSureEndsWithSlash(strFOFileName)
                strFOFileName = objExcel.ActiveSheet.Cells(intStartRow, 3).value
                strFullOldSEFileName = strOFFName + strFOFileName


                ' The count shown is the row minus one, so row 5 appears as processing : 4.
                Label4.Text = "processing : " + (intStartRow - 1).ToString
                Label4.Update()
                Label4.Refresh()
                ' Recycles Revision Manager: it is quit, its COM reference is released and
                ' ClearOutGarbage runs, so ProcessFile has to attach to or create a new instance.
                ' If quitting throws, the iCnct process is ended through KillProcess instead.
                If intFileCounter >= 50 Then
                    intFileCounter += 1
                    Try
                        If ObjRevMan IsNot Nothing Then
                            ObjRevMan.Quit()
                            If Marshal.IsComObject(ObjRevMan) Then Marshal.ReleaseComObject(ObjRevMan)
                            ObjRevMan = Nothing

                            ClearOutGarbage()
                        End If
                    Catch ex As Exception
                        intMsgBoxReturn = KillProcess("iCnct")
                    End Try


                End If
                ProcessFile(strFullOldSEFileName, oldfilnameLocation)
' Skipped rows land here, so the variable reset, the row advance and the counter increment still
' happen.
BN:
                strFullOldSEFileName = ""
                strOFFName = ""
                strFOFileName = ""
                intStartRow = intStartRow + 1
                intFileCounter += 1
            Loop
            'restore regional settings
            Try
                ' Rebuilds the culture from the LCID saved before the run; a failure here leaves
                ' the log open and Excel running.
                Dim ci As New CultureInfo(lc)

                System.Threading.Thread.CurrentThread.CurrentCulture = ci
            Catch ex As Exception
                MsgBoxCustom("Error resetting the regional settings to original", , "Analyze files")
                Exit Sub

            End Try
            ' Log stream and FSO are closed, released and set to Nothing, so the next run has to
            ' create new ones.
            fTextStream.WriteLine("    ")
            fTextStream.WriteLine("Finished processing " + DateTime.Now.ToString)
            fTextStream.Close()
            fTextStream = Nothing
            If Marshal.IsComObject(FSO) Then Marshal.ReleaseComObject(FSO)
            FSO = Nothing

            ' Quit is called before the reference is released and objExcel cleared, so the next
            ' StartExcel call creates a fresh instance.
            objExcel.Quit()
            If objExcel IsNot Nothing Then
                If Marshal.IsComObject(objExcel) Then Marshal.ReleaseComObject(objExcel)
                objExcel = Nothing
            End If

            Label3.Text = "Finished processing !!!!"
            Label3.Refresh()

            Exit Sub
        End If
        ' This path needs at least one document type, the mapping workbook from Button1_Click, and
        ' either a target folder or a text file of document names.
        If blnNewAtT = False Then
            If chkPart.Checked = False And chkassy.Checked = False And chkDraft.Checked = False Then
                MsgBoxCustom("No files to Process, Select a doc type to process", , "Open Save")
                Exit Sub
            End If


            If TxtExcelSheetName.Text = "" Then
                MsgBoxCustom("Please select the appropriate " & Chr(34) & "Analyze" & Chr(34) & " spreadsheet that contains the broken\replacement link information.", , "Open Save")
                Exit Sub
            End If

            If TxtTargetDirectory.Text = "" And TxtBrokenLinkSimpleFile.Text = "" Then
                MsgBoxCustom("Please select folder containing files to check for broken links or Broken links report SUMMARY file.", , "Open Save")
                Exit Sub
            End If
            intFileNameCount = 0
            LogFileNamesArray = New ArrayList
            ' blnGetFilesFromLog is set by Button6_Click. While it is False, the document list
            ' comes from the form.
            If blnGetFilesFromLog = False Then
                Label3.Text = "Building list of SE files"

                Label3.Update()
                Label3.Refresh()
                ' There are three sources: only the selected list box entries, every list box
                ' entry, or a recursive scan of TxtTargetDirectory by ReadFileNamesFromDirectory
                ' for each checked type. Both .par and .psm count as parts.
                If ListBox1.Items.Count > 0 Or optAllFiles.Checked = True Then
                    If optSelected.Checked Then
                        For I As Long = 0 To ListBox1.SelectedItems.Count - 1
                            intFileNameCount += 1
                            strFileNames.Add(ListBox1.SelectedItems(I))

                        Next
                    ElseIf optAllInDirectory.Checked Then
                        For I As Long = 0 To ListBox1.Items.Count - 1
                            intFileNameCount += 1
                            strFileNames.Add(ListBox1.Items(I))

                        Next
                    ElseIf optAllFiles.Checked Then
                        Filter = ""
                        If chkPart.Checked Then
                            ReadFileNamesFromDirectory(TxtTargetDirectory.Text, True, "*.par", strFileNames)
                            ReadFileNamesFromDirectory(TxtTargetDirectory.Text, True, "*.psm", strFileNames)
                        End If

                        If chkassy.Checked Then
                            ReadFileNamesFromDirectory(TxtTargetDirectory.Text, True, "*.asm", strFileNames)
                        End If
                        If chkDraft.Checked Then
                            ReadFileNamesFromDirectory(TxtTargetDirectory.Text, True, "*.dft", strFileNames)
                        End If
                        If CbWeldments.Checked Then
                            ReadFileNamesFromDirectory(TxtTargetDirectory.Text, True, "*.pwd", strFileNames)
                        End If
                        Label3.Text = ""
                        Label3.Update()
                        Label3.Refresh()

                    End If
                End If

                ' intFileNameCount is recomputed from the finished list, replacing the per-item
                ' counts above.
                intFileNameCount = strFileNames.Count
                ' The list is written one path per line to ListOfFiles.txt in the target folder,
                ' replacing any earlier copy. This file is the input FindBrokenLinks reads below,
                ' and errors while writing it are ignored.
                strtextfile = TxtTargetDirectory.Text + "\ListOfFiles.txt"


                Try

                    If FSO Is Nothing Then
                        FSO = New Scripting.Interop.FileSystemObjectClass
                    End If
                    If FSO.FileExists(TxtTargetDirectory.Text + "\ListOfFiles.txt") Then FSO.DeleteFile(TxtTargetDirectory.Text + "\ListOfFiles.txt", True)
                    oTextFile = FSO.CreateTextFile((TxtTargetDirectory.Text + "\ListOfFiles.txt"), True)
                    For I As Long = 0 To strFileNames.Count - 1
                        oTextFile.WriteLine(strFileNames(I))
                    Next
                    oTextFile.Close()
                Catch ex As Exception

                End Try

                ' Optional pre-filter: Revision Manager scans ListOfFiles.txt, and only the
                ' documents in its summary report are processed.
                If CBUseRevManToFindBrokenLinks.Checked = True Then
                    'going to assume you do not have revision manager running, and suck it up if you do

                    intMsgBoxReturn = KillProcess("iCnct")
                    ' KillProcess results map to blnNoRevManRunning: 0 or -2 set it True, -1 sets
                    ' it False, and any other value leaves it unchanged. The IConnect call that
                    ' follows decides the outcome whenever it returns one of these codes.
                    If intMsgBoxReturn = 0 Then
                        blnNoRevManRunning = True
                    ElseIf intMsgBoxReturn = -1 Then
                        blnNoRevManRunning = False
                    ElseIf intMsgBoxReturn = -2 Then
                        blnNoRevManRunning = True
                    End If
                    intMsgBoxReturn = KillProcess("IConnect")
                    If intMsgBoxReturn = 0 Then
                        blnNoRevManRunning = True
                    ElseIf intMsgBoxReturn = -1 Then
                        blnNoRevManRunning = False
                    ElseIf intMsgBoxReturn = -2 Then
                        blnNoRevManRunning = True
                    End If
                    ' Any running EXCEL process is ended before StartExcel creates the instance
                    ' used here.
                    intMsgBoxReturn = KillProcess("EXCEL")
                    Try
                        lc = System.Threading.Thread.CurrentThread.CurrentCulture.LCID
                        Dim ci As New CultureInfo("en-US")

                        System.Threading.Thread.CurrentThread.CurrentCulture = ci
                    Catch ex As Exception
                        MsgBoxCustom("Error setting the regional settings to US", , "Analyze files")
                        Exit Sub

                    End Try
                    ' If Excel cannot be started, the application ends at once through End.
                    If StartExcel(False) = False Then
                        MsgBoxCustom("Could not create Excel")
                        End
                    End If
                    Try
                        objExcel.Workbooks.Open(TxtExcelSheetName.Text)
                        intStartRow = 1
                        ' On this path the header is the cell Filename in column B, searched in
                        ' rows 1 to 30 of whichever sheet is active after opening. A failure to
                        ' open the workbook is only reported, and execution continues.
                        Do While objExcel.ActiveSheet.Cells(intStartRow, 2).value <> "Filename"
                            intStartRow = intStartRow + 1
                            If intStartRow > 30 Then
                                MsgBoxCustom("Can not determine start location for old file names from selected spreadsheet")
                                Exit Sub
                            End If
                        Loop
                    Catch ex As Exception
                        MsgBoxCustom("Error opening spreadsheet " & TxtExcelSheetName.Text)
                    End Try
                    If objExcel Is Nothing Then
                        MsgBoxCustom("Could not create Excel")
                    End If
                    ' Revision Manager work happens only when blnNoRevManRunning is True.
                    ' Otherwise control falls through to the Excel release and culture restore
                    ' below.
                    If blnNoRevManRunning = True Then
                        ' Each CreateObject call here only captures the runtime COM type, which
                        ' the Activator.CreateInstance calls use to start new instances.
                        RevManType = CreateObject("RevisionManager.Application").GetType()
                        ExcelType = CreateObject("Excel.Application").GetType()
                        Try
                            ' Activator.CreateInstance is tried first, with CreateObject by ProgID
                            ' as the fallback; either way the window is hidden.
                            ObjRevMan = CType(System.Activator.CreateInstance(RevManType), SolidEdge.RevisionManager.Interop.Application)
                            ObjRevMan.Visible = False
                        Catch ex As Exception
                            ObjRevMan = CType(CreateObject("RevisionManager.Application"), SolidEdge.RevisionManager.Interop.Application)
                            ObjRevMan.Visible = False
                        End Try
                        Dim blnRMRxEx As Long = 0
                        Label3.Text = "Finding files with broken links."
                        Label3.Refresh()
                        Try
                            ' FindBrokenLinks reads the list file written above. Any exception is
                            ' swallowed, so what follows depends only on the report path returned
                            ' by GetBrokenLinkReport.
                            blnRMRxEx = ObjRevMan.FindBrokenLinks(Missing.Value, TxtTargetDirectory.Text + "\ListOfFiles.txt", _
                                                                  Missing.Value, True, True, _
                                                                  True, True, True, _
                                                                  Missing.Value, Missing.Value)
                        Catch ex As Exception

                        End Try
                        Label3.Text = " "
                        Label3.Refresh()

                        strSummaryBrokenLinkReport = GetBrokenLinkReport("SUMMARY")

                        ' When a summary path comes back, the working list is replaced by the
                        ' lines of that report.
                        If strSummaryBrokenLinkReport <> "" Then
                            strFileNames.Clear()
                            Try
                                If FSO Is Nothing Then
                                    FSO = New Scripting.Interop.FileSystemObjectClass
                                End If

                                ' OpenTextFile mode 1 opens the file for reading. Blank lines are
                                ' skipped, and each path is added to strFileNames only once.
                                oTextFile = FSO.OpenTextFile(strSummaryBrokenLinkReport, 1)
                                Do Until oTextFile.AtEndOfStream
                                    Dim strLine As String

                                    strLine = oTextFile.ReadLine
                                    If strLine <> "" Then
                                        If Not strFileNames.Contains(strLine) Then strFileNames.Add(strLine)
                                        lngNumberOfFilesWithBrokenLinks += 1
                                        strLine = ""

                                    End If
                                Loop


                            Catch ex As Exception
                                MsgBoxCustom(ex.Message)
                            End Try
                        End If
                        ' With no broken-link files counted, the processing loop and the log
                        ' closing are skipped, and control jumps straight to the Excel release.
                        If lngNumberOfFilesWithBrokenLinks = 0 Then GoTo lablifiles
                        ' ReplaceFileName starts empty for each run and is cleared again at the
                        ' end.
                        ReplaceFileName = New Hashtable
                        IntTotalNumberOfFilesToCopy = ReadSpreadsheetToFindTotal(objExcel.ActiveWorkbook)
                        ' Each listed document is processed with I + 1 as currentRow. The same
                        ' recycling step as in the analyze-sheet path runs once intFileCounter
                        ' reaches 50.
                        For I As Long = 0 To lngNumberOfFilesWithBrokenLinks - 1
                            Label4.Text = "processing : " + (I + 1).ToString + " of " + lngNumberOfFilesWithBrokenLinks.ToString
                            Label3.Update()
                            Label3.Refresh()

                            If intFileCounter >= 50 Then
                                intFileCounter += 1
                                Try
                                    If ObjRevMan IsNot Nothing Then
                                        ObjRevMan.Quit()
                                        If Marshal.IsComObject(ObjRevMan) Then Marshal.ReleaseComObject(ObjRevMan)
                                        ObjRevMan = Nothing

                                        ClearOutGarbage()
                                    End If
                                Catch ex As Exception
                                    intMsgBoxReturn = KillProcess("iCnct")
                                End Try


                            End If

                            ProcessFile(strFileNames(I), I + 1)
                            intFileCounter += 1
                        Next I

                        fTextStream.WriteLine("    ")
                        fTextStream.WriteLine("Finished processing " + DateTime.Now.ToString)
                        fTextStream.Close()
                        fTextStream = Nothing
                        If Marshal.IsComObject(FSO) Then Marshal.ReleaseComObject(FSO)
                        FSO = Nothing
                        listofPossibleLogFiles.Clear()
                        objExcel.Quit()
                    End If
' Reached both after processing and from the no-broken-links jump, so the Excel release and the
' culture restore happen in either case.
lablifiles:
                    If objExcel IsNot Nothing Then
                        If Marshal.IsComObject(objExcel) Then Marshal.ReleaseComObject(objExcel)
                        objExcel = Nothing
                    End If

                    Label1.Text = "Finished processing !!!!"
                    Label1.Update()
                    Label1.Refresh()
                    Try
                        Dim ci As New CultureInfo(lc)

                        System.Threading.Thread.CurrentThread.CurrentCulture = ci
                    Catch ex As Exception
                        MsgBoxCustom("Error resetting the regional settings to original", , "Analyze files")
                        Exit Sub

                    End Try

                    ' Wrapped in Try because the no-broken-links jump skips the Hashtable creation
                    ' above, so ReplaceFileName may not have been set in this run.
                    Try
                        ReplaceFileName.Clear()

                    Catch ex As Exception

                    End Try

                End If
            End If
            Dim oStream As Scripting.Interop.TextStream = Nothing
            Dim FName As String = ""

            ' For the text-file source chosen through Button6_Click, a line is kept when its last
            ' three characters, upper-cased, match a checked type; C:\x\a.psm passes when Parts is
            ' checked. Kept names are added to ListBox1 every time but to strFileNames only once.
            If blnGetFilesFromLog = True Then
                'get names from file
                Try

                    ' Relies on FSO already existing, as Button6_Click creates it. A reading error
                    ' is swallowed, and whatever was read so far is used.
                    oStream = FSO.OpenTextFile(TxtBrokenLinkSimpleFile.Text, 1)
                    Do Until oStream.AtEndOfStream
                        FName = oStream.ReadLine
                        Dim strExtension As String
                        strExtension = Strings.Right(FName, 3)
                        If chkPart.Checked And UCase(strExtension) = "PAR" Then
                            ListBox1.Items.Add(FName)
                            If strFileNames.Contains(FName) = False Then strFileNames.Add(FName)
                        End If
                        If chkPart.Checked And UCase(strExtension) = "PSM" Then
                            ListBox1.Items.Add(FName)
                            If strFileNames.Contains(FName) = False Then strFileNames.Add(FName)
                        End If
                        If chkassy.Checked And UCase(strExtension) = "ASM" Then
                            ListBox1.Items.Add(FName)
                            If strFileNames.Contains(FName) = False Then strFileNames.Add(FName)
                        End If
                        If chkDraft.Checked And UCase(strExtension) = "DFT" Then
                            ListBox1.Items.Add(FName)
                            If strFileNames.Contains(FName) = False Then strFileNames.Add(FName)
                        End If
                        If CbWeldments.Checked And UCase(strExtension) = "PWD" Then
                            ListBox1.Items.Add(FName)
                            If strFileNames.Contains(FName) = False Then strFileNames.Add(FName)
                        End If
                        FName = ""
                        strExtension = ""
                    Loop
                    oStream.Close()
                    oStream = Nothing
                Catch ex As Exception

                End Try

                intFileNameCount = strFileNames.Count
                ReplaceFileName = New Hashtable
                ' An empty list stops the run before any process is ended or Excel is started.
                If intFileNameCount = 0 Then
                    MsgBoxCustom("No files to process", , "Link Fix-Up Utility")
                    Exit Sub
                End If
                ' Same KillProcess mapping as the folder path; Revision Manager type capture, the
                ' culture switch and Excel start-up happen only when blnNoRevManRunning ends up
                ' True.
                intMsgBoxReturn = KillProcess("iCnct")
                If intMsgBoxReturn = 0 Then
                    blnNoRevManRunning = True
                ElseIf intMsgBoxReturn = -1 Then
                    blnNoRevManRunning = False
                ElseIf intMsgBoxReturn = -2 Then
                    blnNoRevManRunning = True
                End If
                intMsgBoxReturn = KillProcess("IConnect")
                If intMsgBoxReturn = 0 Then
                    blnNoRevManRunning = True
                ElseIf intMsgBoxReturn = -1 Then
                    blnNoRevManRunning = False
                ElseIf intMsgBoxReturn = -2 Then
                    blnNoRevManRunning = True
                End If

                intMsgBoxReturn = KillProcess("EXCEL")
                If blnNoRevManRunning = True Then
                    RevManType = CreateObject("RevisionManager.Application").GetType()
                    ExcelType = CreateObject("Excel.Application").GetType()
                    'get the local regional settings so that they can be reset after processing
                    Try
                        lc = System.Threading.Thread.CurrentThread.CurrentCulture.LCID
                        Dim ci As New CultureInfo("en-US")

                        System.Threading.Thread.CurrentThread.CurrentCulture = ci
                    Catch ex As Exception
                        MsgBoxCustom("Error setting the regional settings to US", , "Analyze files")
                        Exit Sub

                    End Try
                    If StartExcel(False) = False Then
                        MsgBoxCustom("Could not create Excel")
                        End
                    End If
                    Try
                        objExcel.Workbooks.Open(TxtExcelSheetName.Text)

                    Catch ex As Exception
                        MsgBoxCustom("Error opening spreadsheet " & TxtExcelSheetName.Text)
                    End Try
                    If objExcel Is Nothing Then
                        MsgBoxCustom("Could not create Excel")
                    End If
                End If


                ' Searches column B of the active sheet for Filename, limited to rows 1 to 30. Any
                ' exception here, such as objExcel not having been created, stops the run.
                intStartRow = 1
                Try
                    Do While objExcel.ActiveSheet.Cells(intStartRow, 2).value <> "Filename"
                        intStartRow = intStartRow + 1
                        If intStartRow > 30 Then
                            MsgBoxCustom("Can not determine start location for old file names from selected spreadsheet")
                            Exit Sub
                        End If
                    Loop
                Catch ex As Exception
                    MsgBoxCustom("Can not determine start location for old file names from selected spreadsheet")
                    Exit Sub
                End Try
                IntTotalNumberOfFilesToCopy = ReadSpreadsheetToFindTotal(objExcel.ActiveWorkbook)
                ' Processes each name with I + 1 as currentRow, recycling Revision Manager from
                ' the 50th document on as in the other paths.
                For I As Long = 0 To intFileNameCount - 1
                    Label4.Text = "processing : " + (I + 1).ToString + " of " + intFileNameCount.ToString
                    Label3.Update()
                    Label3.Refresh()


                    If intFileCounter >= 50 Then
                        intFileCounter += 1
                        Try
                            If ObjRevMan IsNot Nothing Then
                                ObjRevMan.Quit()
                                If Marshal.IsComObject(ObjRevMan) Then Marshal.ReleaseComObject(ObjRevMan)
                                ObjRevMan = Nothing

                                ClearOutGarbage()
                            End If
                        Catch ex As Exception
                            intMsgBoxReturn = KillProcess("iCnct")
                        End Try


                    End If

                    ProcessFile(strFileNames(I), I + 1)
                    intFileCounter += 1
                Next I
                ' Cleanup follows the same order as the other paths: log and FSO first, then
                ' Excel, then the culture, and ReplaceFileName last.
                fTextStream.WriteLine("    ")
                fTextStream.WriteLine("Finished processing " + DateTime.Now.ToString)
                fTextStream.Close()
                fTextStream = Nothing
                If Marshal.IsComObject(FSO) Then Marshal.ReleaseComObject(FSO)
                FSO = Nothing
                objExcel.Quit()
                If objExcel IsNot Nothing Then
                    If Marshal.IsComObject(objExcel) Then Marshal.ReleaseComObject(objExcel)
                    objExcel = Nothing
                End If

                Label3.Text = "Finished processing !!!!"
                Label3.Update()
                Label3.Refresh()
                Try
                    Dim ci As New CultureInfo(lc)

                    System.Threading.Thread.CurrentThread.CurrentCulture = ci
                Catch ex As Exception
                    MsgBoxCustom("Error resetting the regional settings to original", , "Analyze files")
                    Exit Sub

                End Try
                ReplaceFileName.Clear()
            End If
            ' Button2 is left disabled once this path completes.
            Label4.Text = ""
            Button2.Enabled = False
            Label3.Text = "Finished processing !!!!"
            Label3.Update()
            Label3.Refresh()
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        ' The chosen folder goes into both the text box and strTargetDirectory. Setting the text
        ' box also disables the text-file source through TxtTargetDirectory_TextChanged.
        With FolderBrowserDialog1
            .ShowDialog()
            TxtTargetDirectory.Text = .SelectedPath
            strTargetDirectory = .SelectedPath

        End With
        FolderBrowserDialog1.Dispose()

    End Sub
    ''' <summary>
    ''' Rebuilds ListBox1 from the top level of TxtTargetDirectory, without subfolders, for each
    ''' checked type, and stores a pattern string in strFilter. With Parts and Assemblies checked it
    ''' gives "*.par","*.ASM", and Drafts then appends ,*.DFT. With nothing checked strFilter
    ''' becomes XXXX.XXXXXXX.
    ''' </summary>
    Private Sub setfilter()
        ListBox1.Items.Clear()
        Dim Filter As String = ""
        If chkPart.Checked Then
            Filter = "*.par"
            RecursiveDirectoryList(TxtTargetDirectory.Text, False, "*.par")
            RecursiveDirectoryList(TxtTargetDirectory.Text, False, "*.psm")

        End If

        If chkassy.Checked Then
            If Filter <> "" Then Filter = Chr(34) & Filter & Chr(34) & ","
            Filter = Filter & Chr(34) & "*.ASM" & Chr(34)
            RecursiveDirectoryList(TxtTargetDirectory.Text, False, "*.asm")
        End If
        If chkDraft.Checked Then
            If Filter <> "" Then Filter = Filter & ","
            Filter = Filter & "*.DFT"
            RecursiveDirectoryList(TxtTargetDirectory.Text, False, "*.dft")
        End If
        If CbWeldments.Checked Then
            If Filter <> "" Then Filter = Filter & ","
            Filter = Filter & "*.pwd"
            RecursiveDirectoryList(TxtTargetDirectory.Text, False, "*.pwd")
        End If
        If Filter = "" Then Filter = "XXXX.XXXXXXX"
        strFilter = Filter
    End Sub
    ''' <summary>
    ''' Adds the full paths of files matching filter in sourceDir to ListBox1, appending a separator
    ''' to sourceDir when it is missing. With fRecursive it descends into each subfolder first, so
    ''' subfolder files appear before the folder's own files. With a three-letter extension pattern
    ''' such as *.par, Directory.GetFiles also matches longer extensions that begin with it.
    ''' </summary>
    Private Sub RecursiveDirectoryList(ByVal sourceDir As String, ByVal fRecursive As Boolean, ByVal filter As String)

        If Not sourceDir.EndsWith(Path.DirectorySeparatorChar.ToString) Then
            sourceDir += Path.DirectorySeparatorChar
        End If

        If fRecursive Then

            For Each dir As String In Directory.GetDirectories(sourceDir)

                Dim diDir As New DirectoryInfo(dir)
                RecursiveDirectoryList(diDir.FullName, fRecursive, filter)
                diDir = Nothing

            Next
        End If


        For Each file As String In Directory.GetFiles(sourceDir, filter)
            Dim fiFile As New FileInfo(file)
            ListBox1.Items.Add(fiFile.FullName)
            fiFile = Nothing
        Next
    End Sub

    ''' <summary>
    ''' Each document-type checkbox rebuilds the list box through setfilter.
    ''' </summary>
    Private Sub chkPart_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPart.CheckedChanged
        setfilter()
    End Sub

    Private Sub chkassy_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkassy.CheckedChanged
        setfilter()
    End Sub

    Private Sub chkDraft_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDraft.CheckedChanged
        setfilter()
    End Sub

    ''' <summary>
    ''' Repairs one document in two passes, first its part links and then its reference-plane links.
    ''' For each link whose target file is missing, a replacement is looked up: by full path through
    ''' SearchForOldFileNameInSpreadsheet with currentRow when blnNewAtT is set or RBFullPath is
    ''' checked, or by file name only through SearchForOldFileNameInSpreadsheetFaster with
    ''' RBNameOnly. A replacement is applied only when that file exists, and each check, replacement
    ''' or failure is logged.
    ''' </summary>
    Public Sub ProcessFile(ByVal fname As String, ByVal currentRow As Long)
        'open file
        'loop through links until link = originfilename
        'do replace

        Dim oldLinkName As String
        Dim links As Object
        Dim linkIdx As Long
        Dim ret As Long
        Dim objRevmgr As Object
        Dim blnfileExists As Boolean
        Try
            ' Attaches to a running Revision Manager first, then tries the captured RevManType,
            ' and finally creation by ProgID.
            ObjRevMan = CType(GetObject("RevisionManager.Application"), SolidEdge.RevisionManager.Interop.Application)
        Catch ex As Exception
            Try
                ObjRevMan = CType(System.Activator.CreateInstance(RevManType), SolidEdge.RevisionManager.Interop.Application)
                ObjRevMan.Visible = False
                ObjRevMan.DisplayAlerts = False
            Catch ex2 As Exception
                ObjRevMan = CType(CreateObject("RevisionManager.Application"), SolidEdge.RevisionManager.Interop.Application)
                ObjRevMan.Visible = False
                ObjRevMan.DisplayAlerts = False
            End Try

        End Try
        Try
            ' If the document cannot be opened, the error is logged and neither pass runs.
            objRevmgr = ObjRevMan.Open(fname)
        Catch ex As Exception
            fTextStream.WriteLine("Error creating Revision Manager object")
            Exit Sub

        End Try

        ' The first pass covers only links of the part-link type.
        links = objRevmgr.LinkedDocuments(SolidEdge.RevisionManager.Interop.LinkTypeConstants.igPartLink)

        For linkIdx = 1 To links.Count
            oldLinkName = links(linkIdx).fullname
            Label3.Text = "Checking interpart link: " & oldLinkName
            Label3.Refresh()
            fTextStream.WriteLine("Checking interpart link: " & oldLinkName)
            If FSO Is Nothing Then
                FSO = New Scripting.Interop.FileSystemObjectClass
            Else
                blnfileExists = FSO.FileExists(oldLinkName)
            End If
            ' With RBNameOnly, and blnNewAtT False, the lookup uses only the file name from
            ' RemoveFilePath; the existence check above has already used the full path.
            If blnNewAtT = False Then
                If RBNameOnly.Checked = True Then
                    oldLinkName = RemoveFilePath(oldLinkName)
                End If
            End If
            ' Links whose target still exists are left untouched.
            If blnfileExists = False Then
                Dim tempstring As String = ""
                If blnNewAtT = False Then
                    If RBFullPath.Checked Then
                        tempstring = SearchForOldFileNameInSpreadsheet(oldLinkName, objExcel, currentRow)
                    End If
                    If RBNameOnly.Checked Then
                        tempstring = SearchForOldFileNameInSpreadsheetFaster(oldLinkName)
                    End If


                End If
                If blnNewAtT = True Then
                    tempstring = SearchForOldFileNameInSpreadsheet(oldLinkName, objExcel, currentRow)
                End If
                If tempstring = "" Then
                    fTextStream.WriteLine("Could not find in spreadsheet: " & oldLinkName.ToString)
                ElseIf tempstring <> "" Then
                    ' A replacement name from the sheet is applied only if that file exists;
                    ' otherwise the missing replacement is logged.
                    Dim blnReplacementExists As Boolean = FSO.FileExists(tempstring)
                    If blnReplacementExists = True Then
                        Try
                            ' Replace is called late-bound on the link. A failure is logged with
                            ' the document name, and the loop continues with the next link.
                            ret = links(linkIdx).Replace(tempstring)
                            fTextStream.WriteLine("Replaced " & oldLinkName.ToString & " with " & tempstring.ToString)
                        Catch ex As Exception
                            fTextStream.WriteLine(fname & ": errored out replacing " & oldLinkName.ToString)
                        End Try
                    End If
                    If blnReplacementExists = False Then fTextStream.WriteLine("Can not find replacement part pulled from spreadsheet) " & tempstring.ToString)
                End If


            End If
        Next
        ' The link collection and the document are released before the document is opened again
        ' for the reference-plane pass.
        If Marshal.IsComObject(links) Then Marshal.ReleaseComObject(links)
        links = Nothing
        If Marshal.IsComObject(objRevmgr) Then Marshal.ReleaseComObject(objRevmgr)
        objRevmgr = Nothing
        ClearOutGarbage()

        Try
            ' Marshal.GetActiveObject attaches to the registered running instance; if there is
            ' none, a new one is created from RevManType.
            ObjRevMan = CType(Marshal.GetActiveObject("RevisionManager.Application"), SolidEdge.RevisionManager.Interop.Application)

        Catch ex As Exception


            ObjRevMan = CType(System.Activator.CreateInstance(RevManType), SolidEdge.RevisionManager.Interop.Application)
            ObjRevMan.Visible = False
            ObjRevMan.DisplayAlerts = False
        End Try

        Try
            objRevmgr = ObjRevMan.Open(fname)

        Catch ex As Exception
            fTextStream.WriteLine("Error creating Revision Manager object")
            Exit Sub

        End Try

        ' The second pass covers reference-plane links, and their count is logged under the
        ' document name.
        links = objRevmgr.LinkedDocuments(SolidEdge.RevisionManager.Interop.LinkTypeConstants.igRefPlaneLink)

        linkIdx = 0

        fTextStream.WriteLine("Processing file:  " & fname)
        fTextStream.WriteLine("Number Of Links:  " & links.Count.ToString)
        For linkIdx = 1 To links.Count

            oldLinkName = links(linkIdx).fullname
            ' Reference-plane link names can carry text after a '!'. Only the part before the
            ' first '!' is checked and looked up, so C:\p\a.par!x becomes C:\p\a.par.
            If InStr(oldLinkName, "!", CompareMethod.Text) <> 0 Then oldLinkName = Mid(oldLinkName, 1, InStr(oldLinkName, "!", CompareMethod.Text) - 1)
            Label3.Text = "Checking link: " & oldLinkName
            Label3.Refresh()

            fTextStream.WriteLine("Checking link: " & oldLinkName)
            If FSO Is Nothing Then
                FSO = New Scripting.Interop.FileSystemObjectClass
            Else
                blnfileExists = FSO.FileExists(oldLinkName)
            End If
            If blnNewAtT = False Then
                If RBNameOnly.Checked = True Then
                    oldLinkName = RemoveFilePath(oldLinkName)
                End If
            End If
            If blnfileExists = False Then
                Dim tempstring As String = ""
                If blnNewAtT = False Then
                    If RBFullPath.Checked Then
                        tempstring = SearchForOldFileNameInSpreadsheet(oldLinkName, objExcel, currentRow)
                    End If
                    If RBNameOnly.Checked Then
                        tempstring = SearchForOldFileNameInSpreadsheetFaster(oldLinkName)
                    End If


                End If
                If blnNewAtT = True Then
                    tempstring = SearchForOldFileNameInSpreadsheet(oldLinkName, objExcel, currentRow)
                End If
                If tempstring = "" Then
                    fTextStream.WriteLine("Could not find in spreadsheet: " & oldLinkName.ToString)
                ElseIf tempstring <> "" Then
                    Dim blnReplacementExists As Boolean = FSO.FileExists(tempstring)
                    If blnReplacementExists = True Then
                        Try
                            ret = links(linkIdx).Replace(tempstring)
                            fTextStream.WriteLine("Replaced " & oldLinkName.ToString & " with " & tempstring.ToString)
                        Catch ex As Exception
                            fTextStream.WriteLine(fname & ": errored out replacing " & oldLinkName.ToString)
                        End Try
                    End If
                    If blnReplacementExists = False Then fTextStream.WriteLine("Can not find replacement part(pulled from spreadsheet) " & tempstring.ToString)
                End If


            End If

        Next

        Label3.Text = ""
        Label3.Refresh()
        ' ObjRevMan is released too, so the next call starts again by attaching to or creating an
        ' instance.
        If Marshal.IsComObject(links) Then Marshal.ReleaseComObject(links)
        links = Nothing
        If Marshal.IsComObject(objRevmgr) Then Marshal.ReleaseComObject(objRevmgr)
        objRevmgr = Nothing
        If Marshal.IsComObject(ObjRevMan) Then Marshal.ReleaseComObject(ObjRevMan)
        ObjRevMan = Nothing

        ClearOutGarbage()
    End Sub

    ''' <summary>
    ''' Ends the iCnct, IConnect and EXCEL processes and then terminates the application with End.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim lngKill As Long
        lngKill = KillProcess("iCnct")
        lngKill = KillProcess("IConnect")
        lngKill = KillProcess("EXCEL")

        End
    End Sub

    ''' <summary>
    ''' Captures the COM types later used to start Revision Manager and Excel, and ends the
    ''' application when Excel cannot be created. It then reads the installed version to set
    ''' blnNewAtT, which decides whether GBPreST or GBST is shown. strFileNames is created and the
    ''' saved sheet name restored inside the same Try, so a failure reading the version skips both.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Create Revision Manager object

        RevManType = CreateObject("RevisionManager.Application").GetType()
        ExcelType = CreateObject("Excel.Application").GetType()
        Label4.Text = ""
        Label4.Refresh()
        Label3.Text = ""
        Label3.Refresh()
        Label1.Text = ""
        Label1.Refresh()
        Dim oSeInstallData As SolidEdge.SEInstall.Interop.SEInstallData = Nothing
        Dim installedPath As String
        Dim versionMajor As String
        Dim versionMinor As String
        Dim servicepackversion As String
        Dim versionString As String
        Dim blnExcel As Boolean
        Try
            Dim objExcel As Object = CreateObject("Excel.Application")
            blnExcel = True
        Catch
            blnExcel = False
            MessageBox.Show("Office Application not installed!", "Office Installed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End

        End Try
        Try
            oSeInstallData = CType(CreateObject("SolidEdge.InstallData"), SolidEdge.SEInstall.Interop.SEInstallData)

            installedPath = oSeInstallData.GetInstalledPath()

            versionMajor = oSeInstallData.GetMajorVersion()
            versionMinor = oSeInstallData.GetParasolidMinorVersion()
            servicepackversion = oSeInstallData.GetServicePackVersion()
            versionString = oSeInstallData.GetVersion()
            strMajorVersion = oSeInstallData.GetMajorVersion
            strFileNames = New ArrayList
            ' Version rules: major 102 or higher sets blnNewAtT. Major 100 sets it only when the
            ' service pack number is above 1, so SP 2 gives True and SP 1 gives False. Major 20 or
            ' lower clears it, and other majors leave it unchanged.
            If CInt(versionMajor) >= 102 Then blnNewAtT = True
            If CInt(versionMajor) = 100 Then
                'get minor and see if it is 0
                If CInt(servicepackversion) <= 1 Then
                    'ST amd no service pack
                    blnNewAtT = False
                Else
                    blnNewAtT = True
                End If
            End If
            If CInt(versionMajor) <= 20 Then blnNewAtT = False


            ReadRegistrySettings()

            If Marshal.IsComObject(oSeInstallData) Then Marshal.ReleaseComObject(oSeInstallData)
            oSeInstallData = Nothing
        Catch ex As Exception
            MsgBoxCustom("Can not determine what version of Solid Edge is loaded", , "Data Prep - Link Fix-Up")
        End Try
        Try
            If blnNewAtT = False Then
                GBPreST.Visible = True
            End If
            If blnNewAtT = True Then
                GBST.Visible = True
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Opens the most recent log in Notepad from the Windows folder, rebuilding the log path from
    ''' strPath and strDate. Shell with Wait set to False returns at once.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim oFSO As Object = New Scripting.Interop.FileSystemObjectClass
        Dim strWinDir As String
        Try
            strWinDir = oFSO.GetSpecialFolder(Scripting.Interop.SpecialFolderConst.WindowsFolder).Path + "\notepad.exe"
            If Marshal.IsComObject(oFSO) Then Marshal.ReleaseComObject(oFSO)
            Shell(strWinDir & " " & strPath & "LinkFixupAfterRename-" & strDate & ".log", AppWinStyle.NormalFocus, False, -1)
        Catch ex As Exception
            MsgBoxCustom("Error displaying log file : " & ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Creates a hidden Excel instance from ExcelType only when objExcel is Nothing. It returns
    ''' True when an instance already exists or was just created, and False when creation threw.
    ''' </summary>
    Public Function StartExcel(ByVal bln2007 As Boolean) As Boolean
        Dim blnStartExcel As Boolean = False
        Try
            If objExcel Is Nothing Then
                objExcel = CType(Activator.CreateInstance(ExcelType), Microsoft.Office.Interop.Excel.Application)
                objExcel.Visible = False
                blnStartExcel = True
            Else
                blnStartExcel = True
                Exit Try

            End If
        Catch ex As Exception
            If objExcel Is Nothing Then MsgBoxCustom("Could not create Excel")

        End Try

        Return blnStartExcel

    End Function
    ''' <summary>
    ''' Single-pass variant of ProcessFile: it ends iCnct and IConnect, creates its own Revision
    ''' Manager instance when blnNoRevManRunning comes out True, and checks only reference-plane
    ''' links. When blnNoRevManRunning stays False, nothing is processed.
    ''' </summary>
    Public Sub ProcessFileNew(ByVal fname As String)
        Dim oldLinkName As String
        Dim links As Object
        Dim linkIdx As Long
        Dim ret As Long
        Dim blnfileExists As Boolean
        Dim intMsgBoxReturn As Long
        intMsgBoxReturn = KillProcess("iCnct")
        If intMsgBoxReturn = 0 Then
            blnNoRevManRunning = True
        ElseIf intMsgBoxReturn = -1 Then
            blnNoRevManRunning = False
        ElseIf intMsgBoxReturn = -2 Then
            blnNoRevManRunning = True
        End If
        intMsgBoxReturn = KillProcess("IConnect")
        If intMsgBoxReturn = 0 Then
            blnNoRevManRunning = True
        ElseIf intMsgBoxReturn = -1 Then
            blnNoRevManRunning = False
        ElseIf intMsgBoxReturn = -2 Then
            blnNoRevManRunning = True
        End If
        If blnNoRevManRunning = True Then
            ObjRevMan = CType(System.Activator.CreateInstance(RevManType), SolidEdge.RevisionManager.Interop.Application)
            ObjRevMan.Visible = False
            ObjRevMan.DisplayAlerts = False
            Dim objRevmgr As Object
            Try
                objRevmgr = ObjRevMan.Open(fname)
            Catch ex As Exception
                fTextStream.WriteLine("Error creating Revision Manager object")
                Exit Sub

            End Try

            links = objRevmgr.LinkedDocuments(SolidEdge.RevisionManager.Interop.LinkTypeConstants.igRefPlaneLink)

            fTextStream.WriteLine("Processing file:  " & fname)
            fTextStream.WriteLine("Number Of Links:  " & links.Count.ToString)
            For linkIdx = 1 To links.Count

                oldLinkName = links(linkIdx).fullname
                Label3.Text = "Checking link: " & oldLinkName
                Label3.Refresh()

                fTextStream.WriteLine("Checking link: " & oldLinkName)
                If FSO Is Nothing Then
                    FSO = New Scripting.Interop.FileSystemObjectClass
                Else
                    blnfileExists = FSO.FileExists(oldLinkName)
                End If
                ' The lookup here always uses the bare file name, whatever the radio buttons say.
                oldLinkName = RemoveFilePath(oldLinkName)
                If blnfileExists = False Then
                    Dim tempstring As String = ""
                    tempstring = SearchForOldFileNameInSpreadsheetFaster(oldLinkName)

                    If tempstring = "" Then
                        fTextStream.WriteLine("Could not find in spreadsheet: " & oldLinkName.ToString)
                    ElseIf tempstring <> "" Then
                        Dim blnReplacementExists As Boolean = FSO.FileExists(tempstring)
                        If blnReplacementExists = True Then
                            Try
                                ret = links(linkIdx).Replace(tempstring)
                                fTextStream.WriteLine("Replaced " & oldLinkName.ToString & " with " & tempstring.ToString)
                            Catch ex As Exception
                                fTextStream.WriteLine(fname & ": errored out replacing " & oldLinkName.ToString)
                            End Try
                        End If
                        If blnReplacementExists = False Then fTextStream.WriteLine("Can not find replacement part(pulled from spreadsheet) " & tempstring.ToString)
                    End If


                End If
            Next

            Label3.Text = ""
            Label3.Refresh()
            objRevmgr = Nothing
            links = Nothing
            ObjRevMan = Nothing

            ClearOutGarbage()
        End If
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click

    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged

    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click

    End Sub

    Private Sub GroupBox2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox2.Enter

    End Sub

    Private Sub CBUseRevManToFindBrokenLinks_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBUseRevManToFindBrokenLinks.CheckedChanged

    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        'Get Excel spreadsheet
        'open excel spreadsheet
        'read the titles
        'find the column for the old name
        'replace the old name with the new name in the part link

        Dim oFileLocation As Long
        ' Picks a plain text list of documents and creates the log next to it. It then sets
        ' blnGetFilesFromLog, so Button2_Click reads document names from that file instead of the
        ' form.
        Label1.Text = ""
        With OpenFileDialog2
            .Filter = "Text Files (*.txt) | *.txt"
            .ShowDialog()
        End With
        TxtBrokenLinkSimpleFile.Text = OpenFileDialog2.FileName

        oFileLocation = InStrRev(OpenFileDialog2.FileName, IO.Path.DirectorySeparatorChar, -1, CompareMethod.Text)
        strPath = Mid(OpenFileDialog2.FileName, 1, oFileLocation)
        OpenFileDialog2.Dispose()

        FSO = New Scripting.Interop.FileSystemObjectClass
        strDate = DateTime.Now.Hour.ToString + "_" + _
                DateTime.Now.Minute.ToString + "_" + _
                DateTime.Now.Second.ToString + " " + _
                DateTime.Now.Month.ToString + "-" + _
                DateTime.Now.Day.ToString + "-" + _
                DateTime.Now.Year.ToString

        Try
            fTextStream = FSO.CreateTextFile(strPath & "LinkFixupAfterRename-" & strDate & ".log")
        Catch ex As Exception
            MsgBoxCustom("error creating log file " & strPath & "LinkFixupAfterRename-" & strDate & ".log", , "Link Fix-up")
            If fTextStream Is Nothing Then Exit Sub
        End Try

        fTextStream.WriteLine("Log created " + DateTime.Now.ToString)
        fTextStream.WriteLine("   ")
        blnGetFilesFromLog = True
        GroupBox2.Enabled = False
    End Sub

    ''' <summary>
    ''' The folder source and the text-file source exclude each other. Filling this box disables the
    ''' folder picker and folder box, and clearing it enables them again.
    ''' </summary>
    Private Sub TxtBrokenLinkSimpleFile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBrokenLinkSimpleFile.TextChanged
        If TxtBrokenLinkSimpleFile.Text <> "" Then
            Button3.Enabled = False
            TxtTargetDirectory.Enabled = False
        Else
            Button3.Enabled = True
            TxtTargetDirectory.Enabled = True
        End If

    End Sub

    Private Sub TxtTargetDirectory_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtTargetDirectory.TextChanged
        ' Mirror of the text-file handler: a non-empty folder disables the text-file picker and
        ' box.
        If TxtTargetDirectory.Text <> "" Then
            Button6.Enabled = False
            TxtBrokenLinkSimpleFile.Enabled = False
        Else
            Button6.Enabled = True
            TxtBrokenLinkSimpleFile.Enabled = True
        End If
    End Sub

    Private Sub CbWeldments_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbWeldments.CheckedChanged

    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        ' Picks the analyze workbook, creates the log beside it, and opens the workbook under the
        ' en-US culture to fill CBXLSSheet with its sheet names. A sheet named BROKENLINKS in any
        ' letter case is preselected, replacing the name restored from the registry. Excel is quit
        ' afterwards.
        Dim lc As Integer
        Dim blnC As Boolean

        Dim oFileLocation As Long

        With OpenFileDialog3
            .Filter = "Excel Files (*.xlsx;*.xlsm;*.xls) | *.xlsx;*.xlsm;*.xls"
            .ShowDialog()

        End With
        If OpenFileDialog3.FileName.Length = 0 Then Exit Sub
        blnC = False
        TxtAnalyzeXLS.Text = OpenFileDialog3.FileName
        oFileLocation = InStrRev(OpenFileDialog3.FileName, IO.Path.DirectorySeparatorChar, -1, CompareMethod.Text)
        strPath = Mid(OpenFileDialog3.FileName, 1, oFileLocation)

        OpenFileDialog3.Dispose()

        FSO = New Scripting.Interop.FileSystemObjectClass
        strDate = DateTime.Now.Hour.ToString + "_" + _
                DateTime.Now.Minute.ToString + "_" + _
                DateTime.Now.Second.ToString + " " + _
                DateTime.Now.Month.ToString + "-" + _
                DateTime.Now.Day.ToString + "-" + _
                DateTime.Now.Year.ToString

        Try
            fTextStream = FSO.CreateTextFile(strPath & "LinkFixupAfterRename-" & strDate & ".log")
        Catch ex As Exception
            MsgBoxCustom("error creating log file " & strPath & "LinkFixupAfterRename-" & strDate & ".log", , "Link Fix-up")
            If fTextStream Is Nothing Then Exit Sub
        End Try

        fTextStream.WriteLine("Log created " + DateTime.Now.ToString)
        fTextStream.WriteLine("   ")
        'get name of sheets in XL
        Label3.Text = "Please wait....  scanning selected draft for existing sheets"
        Label3.Refresh()
        Try

            lc = System.Threading.Thread.CurrentThread.CurrentCulture.LCID
            Dim ci As New CultureInfo("en-US")

            System.Threading.Thread.CurrentThread.CurrentCulture = ci
            ' blnC records that the culture was changed, so the restore below runs only in that
            ' case.
            blnC = True
        Catch ex As Exception
            MsgBoxCustom("Error setting the regional settings to US", , "Link Fix-up")
            Exit Sub

        End Try
        Try

            ' The result of StartExcel is not used. If objExcel is still Nothing, the next line
            ' throws, and the message box shows the exception text.
            StartExcel(False)
            objExcel.Visible = False
            objExcel.Workbooks.Open(TxtAnalyzeXLS.Text)

            CBXLSSheet.Items.Clear()
            For I As Integer = 1 To objExcel.ActiveWorkbook.Sheets.Count

                CBXLSSheet.Items.Add(objExcel.ActiveWorkbook.Sheets(I).name)

                If UCase(objExcel.ActiveWorkbook.Sheets(I).name) = "BROKENLINKS" Then
                    CBXLSSheet.Text = objExcel.ActiveWorkbook.Sheets(I).name
                    CBXLSSheet.Refresh()

                End If

            Next I
            ' Quitting and clearing objExcel means Button2_Click starts a new Excel and opens the
            ' workbook itself.
            objExcel.Quit()
            If objExcel IsNot Nothing Then
                If Marshal.IsComObject(objExcel) Then Marshal.ReleaseComObject(objExcel)
                objExcel = Nothing
            End If


        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        Label3.Text = " "
        Label3.Refresh()
        If blnC = True Then
            Try
                Dim ci As New CultureInfo(lc)

                System.Threading.Thread.CurrentThread.CurrentCulture = ci
            Catch ex As Exception
                MsgBoxCustom("Error resetting the regional settings to original", , "Link Fix-up")
                Exit Sub

            End Try
        End If

    End Sub


    ''' <summary>
    ''' Returns the string with a trailing directory separator, added only when missing. C:\Parts
    ''' gives C:\Parts\, and C:\Parts\ is returned as is. An empty string, or any exception, gives
    ''' the text error.
    ''' </summary>
    Public Function makeSureEndsWithSlash(ByVal oString As String) As String
        Try
            Dim lngLength As Long = Len(oString)
            If lngLength = 0 Then Return "error"
            If Mid(oString, lngLength) = IO.Path.DirectorySeparatorChar Then
                Return oString

            Else
                Return oString & IO.Path.DirectorySeparatorChar

            End If

        Catch ex As Exception
            Return "error"

        End Try
        Return "error"
    End Function

    ''' <summary>
    ''' Switches the form to the GBPreST options and clears blnNewAtT, so Button2_Click then takes
    ''' the file-list path.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        GBST.Visible = False
        GBPreST.Visible = True
        blnNewAtT = False
        Me.Refresh()

    End Sub
    ''' <summary>
    ''' Builds the help file path from the en-US language ID and opens a fixed topic. 1033 formats
    ''' as 0409, the first two digits are dropped to give 09, and 00 is prefixed, so the folder is
    ''' ResDLLs\0009.
    ''' </summary>
    Public Function DisplayHelp(ByVal sender As Object) As Boolean

        Dim strHelpFile As String

        Dim ci As New CultureInfo("en-US")
        Dim strLCID As String = ""


        Dim lngLCID As Integer = ci.LCID 'this function will return 1033 for U.S. English

        strLCID = String.Format("{0:x4}", lngLCID)
        'Remove first two digits of Language ID string.  This is needed to
        'find the correct subfolder name that contains the localized resource DLL.
        strLCID = strLCID.Remove(0, 2)
        strLCID = "00" & strLCID

        'Build the path to the .chm help file
        strHelpFile = System.Windows.Forms.Application.StartupPath & "\\" & "ResDLLs\\" & strLCID & "\\" & "sesync.chm"

        Help.ShowHelp(sender, strHelpFile, HelpNavigator.TopicId, "100481")

        Return Nothing

    End Function

    Private Sub Form1_HelpRequested(ByVal sender As System.Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        DisplayHelp(sender)
    End Sub

    Private Sub Form1_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        DisplayHelp(sender)
        ' Setting Cancel stops the form from switching to its context-help cursor after the topic
        ' opens.
        e.Cancel = True
    End Sub
End Class
