' Runs the analysis behind Button2: it checks the form's inputs, gathers file paths from a folder
' scan, a spreadsheet, an XML, CSV or TXT list, or a broken-link file, reads each file's
' properties and writes one row per file into a workbook created from a template. While it does
' this, it counts over-long names, empty properties, invalid characters, duplicates, read-only
' files and files whose properties could not be read. The counts and lists are written both to
' RichTextBox1 and to the log stream opened by CreateLogFile. The thread culture is set to en-US
' while the workbook is filled, switched back to the saved LCID around each property read, and
' restored near the end. An optional broken-link pass calls FindBrokenLinks on a COM object and
' reports its results, and the Excel references are released last.
Imports System.Runtime.InteropServices
Imports EX = Microsoft.Office.Interop.Excel
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Gets called when the button named Button2 is clicked
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' intNumberOfCharactersInFilename limits the length of the bare file name.
        ' intNumberOfCharacterDocNumPlusRev limits the combined document number, revision and, in
        ' dwModeInsightXT, the extension. Both are Long, although the text boxes are parsed with
        ' CInt.
        Dim intNumberOfCharactersInFilename As Long
        Dim intNumberOfCharacterDocNumPlusRev As Long
        Dim strFilename As String
        Dim strFileEnd As String
        Dim blnSpreadsheetSetup As Boolean
        Dim blnReportOnly As Boolean
        Dim ValidSheetName As String
        Dim intTempLCID As Integer
        Dim ThisCulture As Globalization.CultureInfo
        Dim temp6(3) As Object
        Dim Temp7(3) As Object
        Dim temp8(3) As Object
        ' strEnd has two slots. Only index 1 is filled with a folder path before the array is
        ' handed to FindBrokenLinks; index 0 is never assigned in this method.
        Dim strEnd(1) As String
        ' Row offset that moves the per-file rows below the rows already written for entries in
        ' ListFilesThatAreBroken.
        Dim lngStartFileIndex As Long = 0
        Dim strFilePath As String
        Dim strVariable As String
        Dim temp2 As String
        Dim temp3 As String
        Dim temp4 As String
        Dim temp5 As String
        Dim strInvalidCharacters As String
        Dim strNumberOfFilesWithBrokenLinks As String
        Dim lngFileDirectoryIndex As Long
        Dim lngFileCount As Long
        Dim lngErrorReturn As Long
        Dim fsoDocumentNumers As Scripting.Interop.File
        Dim lngPCNTCount As Long
        Dim blnErrorExists As Boolean
        Dim blnReadOnlyFile As Boolean
        Dim lngIndex As Long
        ParsePath("gg")
        Me.RichTextBox1.Clear()
        ' Stays True unless the used-column count falls outside 9 to 40 in the sorting block; a
        ' False value there skips the sort.
        blnSpreadsheetSetup = True
        blnReadOnlyFile = False
        blnReportOnly = False
        ' The wait cursor is set back to Cursors.Default on the last line of the method.
        Cursor.Current = Cursors.WaitCursor
        strAppPath = GetAppPath()
        LblStatus.Text = "Processing folders  !!!!"
        Me.Refresh()
        ' Recreated here and again for each file, so the property getters start each file with an
        ' empty ordered list.
        PropertyValuesInOrder = New System.Collections.ArrayList
        PropertyValuesInOrder.Clear()
        ' strPreMsg only feeds the titles of the message boxes. Any dwMode other than
        ' dwModeInsightXT or dwModeTeamCenter falls through to strPreUM.
        If dwMode = dwModeInsightXT Then
            strPreMsg = strPreXT
        ElseIf dwMode = dwModeTeamCenter Then
            strPreMsg = strPreTC

        Else
            strPreMsg = strPreUM
        End If
        ' Runs before any input is validated, so the settings are saved even when one of the
        ' checks below ends the run early.
        WriteRegistrySettings()
        ' Judged by the summary lines, lngMissingProjectName counts empty document numbers,
        ' lngMissingPartNumber counts empty revisions and lngMissingRevNumber counts empty project
        ' names.
        Dim lngMissingPartNumber As Long = 0
        Dim lngMissingProjectName As Long = 0
        Dim lngMissingRevNumber As Long = 0
        ' These module-level counters are zeroed at the start of each run, so totals from an
        ' earlier click do not carry over.
        NumberOfFilesCanNotPullProperties = 0
        Dim lngNumberOfLongFilesNVP As Long = 0
        Dim lngNumberOfLongFiles As Long = 0
        Dim lngNumberOfFileNameDuplicates As Long = 0
        Dim lngErrorCount As Long = 0
        intFileNameCount = 0
        iInvalidFileNameCount = 0
        iInvalidDocNoCount = 0
        iInvalidRevNoCount = 0
        Try
            ' In dwModeInsightXT the text boxes are ignored: both limits are fixed at 128, and the
            ' document-number and revision column indices used by the duplicate search are set to
            ' 8 and 9. Other modes leave iDocNoIndex and iRevNoIndex at whatever they held before.
            If dwMode = dwModeInsightXT Then
                intNumberOfCharactersInFilename = 128

                intNumberOfCharacterDocNumPlusRev = 128
                iDocNoIndex = 8
                iRevNoIndex = 9

            Else
                ' CInt throws on empty or non-numeric text such as "abc", which lands in the Catch
                ' below and ends the run. Text such as "31.6" is rounded to 32 instead of being
                ' rejected.
                intNumberOfCharactersInFilename = CInt(TxtNumberOfCharactersInFilename.Text)
                intNumberOfCharacterDocNumPlusRev = CInt(TxtDocNumPlusRev.Text)
            End If
        Catch exc As Exception
            MsgBoxCustom("Please enter valid character limit numbers", MsgBoxStyle.OkOnly + MsgBoxStyle.OkOnly, "Analyze Solid Edge files for " & strPreMsg & " import")
            Exit Sub
        End Try
        ' The run is refused only when both limits are 1 or less. For example, a filename limit of
        ' 0 together with a document-plus-revision limit of 32 passes this check.
        If intNumberOfCharactersInFilename <= 1 And _
           intNumberOfCharacterDocNumPlusRev <= 1 Then
            MsgBoxCustom("Please enter poistive number greater than 1", MsgBoxStyle.OkOnly + MsgBoxStyle.OkOnly, "Analyze Solid Edge files for " & strPreMsg & " import")
            Exit Sub
        End If

        ' These checks all run before the log is created, so leaving here has nothing to close.
        If TxtLogFile.Text = "" Then
            MsgBoxCustom("Please specify folder to save report file", MsgBoxStyle.OkOnly + MsgBoxStyle.OkOnly, "Analyze Solid Edge files for " & strPreMsg & " import")
            Exit Sub
        End If
        ' Each folder check applies only when its radio button is selected; TxtFolder1 is checked
        ' only when blnNewAtT is also set.
        If RBSpecifyFolder.Checked = True Then
            If TxtFolder.Text = "" Then
                MsgBoxCustom("Please specify folder containing Solid Edge files to analyze.", MsgBoxStyle.OkOnly + _
                      MsgBoxStyle.OkOnly, "Analyze Solid Edge files for " & strPreMsg & " import")
                Exit Sub
            End If
        End If
        If blnNewAtT And RBSpecifyFolderNewAtT.Checked = True Then
            If TxtFolder1.Text = "" Then
                MsgBoxCustom("Please specify folder containing Solid Edge files to analyze.", MsgBoxStyle.OkOnly + _
                      MsgBoxStyle.OkOnly, "Analyze Solid Edge files for " & strPreMsg & " import")
                Exit Sub
            End If
        End If
        ' Either file is enough. The run stops here only when both the broken-link XML name and
        ' the CSV name are empty.
        If RBDryRunNewAtT.Checked = True Then
            If (TxtBrokenLinkXMLFilename.Text = "" And _
                TxtCSVFilename.Text = "") Then
                MsgBoxCustom("Make sure to specify either/both the CSV or broken link file from dry run.", MsgBoxStyle.OkOnly + _
                     MsgBoxStyle.OkOnly, "Analyze Solid Edge files for " & strPreMsg & " import")
                Exit Sub
            End If
        End If
        If RBListFromDryRun.Checked = True Then
            If TxtXMLFilename.Text = "" Then
                MsgBoxCustom("Please specify SEECATL.xml file.", MsgBoxStyle.OkOnly + MsgBoxStyle.OkOnly, "Analyze Solid Edge files for " & strPreMsg & " import")
                Exit Sub
            End If
        End If
        ' A FileSystemObject is created before the file loop, so the attribute check inside the
        ' loop takes its GetFile branch rather than the branch that recreates fso.
        fso = New Scripting.Interop.FileSystemObject
        ' The log is created before the mode-specific checks. The missing-starting-file check
        ' below therefore closes LogFiletxtStream and sets it to Nothing before exiting.
        CreateLogFile(TxtLogFile.Text)

        ' The header sits in row 1, so the sort range below starts at row intHeaderRow + 1.
        intHeaderRow = CLng(1)

        ' If we want to generate the report only then we will not hit the issues with the spreadsheet. 
        If CBCreateSpreadsheet.Checked = False And _
           CBCrawlLinks.Checked = False And _
           CHKBXBrokenLink.Checked = True Then
            blnReportOnly = True
        End If
        ' The file loop, the summary and the sorting all run inside this block, and only for
        ' RBNonManaged when the run is not report-only.
        If RBNonManaged.Checked = True And _
           blnReportOnly = False Then
            If RBStartWithFile.Checked = True And _
               TxtStartingFile.Text = "" Then
                MsgBoxCustom("Please enter spreadsheet containing filenames including path in the first column", _
                             MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
                LogFiletxtStream.Close()
                LogFiletxtStream = Nothing
                Exit Sub
            End If
            If CBCreateSpreadsheet.Checked = True Then
                StartExcel(False)
            End If
            ' Next create new workbook using template
            Try
                ' The user's LCID is saved before switching. It is reused to switch back around
                ' each property read and to restore the culture at the end.
                intTempLCID = System.Threading.Thread.CurrentThread.CurrentCulture.LCID
                ' Set CurrentCulture to en-US
                ThisCulture = New Globalization.CultureInfo("en-US")
                System.Threading.Thread.CurrentThread.CurrentCulture = ThisCulture
            Catch exc As Exception
                MsgBoxCustom("Error setting the regional settings to US", MsgBoxStyle.OkOnly + MsgBoxStyle.OkOnly, "Analyze Solid Edge files for " & strPreMsg & " import")
                Exit Sub
            End Try
            Try
                ' strAppPath is joined directly to the template name, so it needs to end in a path
                ' separator. Workbooks.Add returns a Workbook, so objActiveExcelSheet holds the
                ' whole workbook, and cell writes go through its ActiveSheet.
                objActiveExcelSheet = objExcel.Workbooks.Add(strAppPath & "DataPrepUtilitiesTemplate.xlsm")
                objExcel.Visible = False

            Catch exc As Exception
                ' End, unlike Exit Sub, stops the whole application here.
                MsgBoxCustom("Error opening spreadsheet!", MsgBoxStyle.OkOnly + MsgBoxStyle.OkOnly, "Analyze Solid Edge files for " & strPreMsg & " import")
                End
            End Try
            ' New code to hide the worksheets that we will not be using. 
            Dim ValidSheetNames As New List(Of String)
            Dim objSheet1 As EX.Worksheet
            Dim strSheetName As String
            ' Create list of valid worksheet.  The intent is to hide the worksheet that we will not be using 
            ' to reduce confusion on which worksheet to use for a particular PDM system. 
            ValidSheetName = ""
            ' Unmanaged mode keeps one sheet; TeamCenter also keeps BrokenLinks, and InsightXT
            ' keeps three. With any other dwMode the list is empty and ValidSheetName stays empty,
            ' so no sheet is activated.
            If dwMode = dwModeUnmanaged Then
                ValidSheetNames.Add("Unmanaged|Insight")
                ValidSheetName = "Unmanaged|Insight"
            ElseIf dwMode = dwModeTeamCenter Then
                ValidSheetName = "Teamcenter"
                ValidSheetNames.Add("Teamcenter")
                ValidSheetNames.Add("BrokenLinks")
            ElseIf dwMode = dwModeInsightXT Then
                ValidSheetName = "Solid Edge SP"
                ValidSheetNames.Add("Solid Edge SP")
                ValidSheetNames.Add("BrokenLinks")
                ValidSheetNames.Add("Content Types - Solid Edge SP")
            End If
            ' Loop thru the sheets.  If the sheet is not a valid sheet then hide it. 
            For Each objSheet1 In objExcel.ActiveWorkbook.Sheets
                strSheetName = objSheet1.Name
                If FindInStrinArray(ValidSheetNames, strSheetName) = False Then
                    objSheet1.Visible = EX.XlSheetVisibility.xlSheetHidden
                Else
                    ' We found a valid sheet then let's activate it. 
                    If ValidSheetName = strSheetName Then
                        objSheet1.Activate()
                    End If
                End If
            Next
            Try

                ' Every list is recreated per run, so file names, duplicates and corrupt-file
                ' entries from an earlier click are dropped. If creation fails, the Catch only
                ' shows a message and the run continues.
                strFilesCheckedForLinks = New System.Collections.ArrayList
                strFileNames = New System.Collections.ArrayList
                strDocumentNumberDupToCheck = New System.Collections.ArrayList
                strFileNameDupToCheck = New System.Collections.ArrayList
                strDocumentNumberDuplicates = New System.Collections.ArrayList
                strFileNameDuplicates = New System.Collections.ArrayList
                CorruptFiles = New System.Collections.ArrayList
                DummySpreadsheetList = New System.Collections.ArrayList

                ListFilesThatAreBroken = New System.Collections.ArrayList
                DummyListFilesThatAreBroken = New System.Collections.ArrayList


            Catch exc As Exception
                MsgBoxCustom("Error creating array to store filenames", MsgBoxStyle.OkOnly + MsgBoxStyle.OkOnly, "Analyze Solid Edge files for " & strPreMsg & " import")
            End Try
            ' The branches are exclusive and checked in this order. In the folder modes, each
            ' extension is scanned in turn, so strFileNames holds files grouped by extension in
            ' the order listed. The dwg and dxf files are added only in dwModeInsightXT.
            If RBSpecifyFolder.Checked = True Then
                ReadFileNamesFromDirectory(TxtFolder.Text, True, "*.asm", strFileNames)
                ReadFileNamesFromDirectory(TxtFolder.Text, True, "*.par", strFileNames)
                ReadFileNamesFromDirectory(TxtFolder.Text, True, "*.psm", strFileNames)
                ReadFileNamesFromDirectory(TxtFolder.Text, True, "*.pwd", strFileNames)
                ReadFileNamesFromDirectory(TxtFolder.Text, True, "*.dft", strFileNames)
                ReadFileNamesFromDirectory(TxtFolder.Text, True, "*.pcf", strFileNames)
                ReadFileNamesFromDirectory(TxtFolder.Text, True, "*.xls", strFileNames)
                If dwMode = dwModeInsightXT Then
                    ReadFileNamesFromDirectory(TxtFolder.Text, True, "*.dwg", strFileNames)
                    ReadFileNamesFromDirectory(TxtFolder.Text, True, "*.dxf", strFileNames)
                End If
                Me.Refresh()
            ElseIf blnNewAtT And RBSpecifyFolderNewAtT.Checked = True Then
                ReadFileNamesFromDirectory(TxtFolder1.Text, True, "*.asm", strFileNames)
                ReadFileNamesFromDirectory(TxtFolder1.Text, True, "*.par", strFileNames)
                ReadFileNamesFromDirectory(TxtFolder1.Text, True, "*.psm", strFileNames)
                ReadFileNamesFromDirectory(TxtFolder1.Text, True, "*.pwd", strFileNames)
                ReadFileNamesFromDirectory(TxtFolder1.Text, True, "*.dft", strFileNames)
                ReadFileNamesFromDirectory(TxtFolder1.Text, True, "*.pcf", strFileNames)
                ReadFileNamesFromDirectory(TxtFolder1.Text, True, "*.xls", strFileNames)
                If dwMode = dwModeInsightXT Then
                    ReadFileNamesFromDirectory(TxtFolder1.Text, True, "*.dwg", strFileNames)
                    ReadFileNamesFromDirectory(TxtFolder1.Text, True, "*.dxf", strFileNames)
                End If

            ElseIf RBStartWithFile.Checked = True Then
                ' The remaining readers are not passed strFileNames; the loop below reads
                ' strFileNames and ListFilesThatAreBroken after they return.
                ReadFileNamesFromSpreadsheet(TxtStartingFile.Text)
            ElseIf RBListFromDryRun.Checked = True Then
                ReadFilenamesFromXMLFile(TxtXMLFilename.Text)
            ElseIf RBDryRunNewAtT.Checked = True Then
                If TxtBrokenLinkXMLFilename.Text <> "" Then
                    ReadBrokenLinkXMLFile(TxtBrokenLinkXMLFilename.Text)
                End If
                If TxtCSVFilename.Text <> "" Then
                    Dim strFileExt As String = ""
                    ' The comparison uses UCase, so "csv" and "CSV" both select the CSV reader.
                    ' Any extension other than CSV or TXT reads nothing from this file.
                    strFileExt = ParseExtension(TxtCSVFilename.Text)
                    If UCase(strFileExt) = "CSV" Then

                        ReadFilenamesFromCSVFile(TxtCSVFilename.Text)
                    ElseIf UCase(strFileExt) = "TXT" Then
                        ReadFilenamesFromTXTFile(TxtCSVFilename.Text)
                    End If
                End If
            End If
            ' Any exception from reading the custom properties is swallowed, and the run goes on
            ' with whatever was loaded.
            Try
                ReadCustomPropertiesFromSpreadsheet()
            Catch exc As Exception
            End Try
            LblStatus.Refresh()
            ' ReadOnlyList holds upper-cased paths so the duplicate test ignores case.
            ' readonlyNaturalList holds the same paths in their original case for the report, and
            ' both grow together.
            ReadOnlyList = New System.Collections.ArrayList
            readonlyNaturalList = New System.Collections.ArrayList
            ' Broken-link entries fill rows 2 to Count + 1, with the path in column A, the name in
            ' column B and a note in column E. For example, three broken links use rows 2, 3 and
            ' 4.
            If ListFilesThatAreBroken.Count > 0 Then
                For lngFileDirectoryIndex = 0 To ListFilesThatAreBroken.Count - 1
                    LblStatus.Text = "Processing files with broken links " & lngFileDirectoryIndex.ToString & " of " & ListFilesThatAreBroken.Count.ToString & " files"
                    LblStatus.Refresh()
                    strFilename = ParseFileName(ListFilesThatAreBroken.Item(lngFileDirectoryIndex))
                    strFilePath = ParsePath(ListFilesThatAreBroken.Item(lngFileDirectoryIndex))
                    objActiveExcelSheet.ActiveSheet.Cells(lngFileDirectoryIndex + 2, 1).Value = strFilePath
                    objActiveExcelSheet.ActiveSheet.Cells(lngFileDirectoryIndex + 2, 2).Value = strFilename
                    objActiveExcelSheet.ActiveSheet.Cells(lngFileDirectoryIndex + 2, 5).Value = "Missing Link.  Replace with valid file."
                    strFilePath = ""
                    strFilename = ""
                Next
            End If
            strFilePath = ""
            strFilename = ""
            ' Both branches give lngStartFileIndex the value of ListFilesThatAreBroken.Count. With
            ' three broken links, file 0 goes to row 0 + 2 + 3 = 5, the first row after them.
            If ListFilesThatAreBroken.Count = 0 Then
                lngStartFileIndex = 0
            Else
                lngStartFileIndex = ListFilesThatAreBroken.Count
            End If
            ' Each file gets its own Try, so an error on one file is logged and the loop moves on.
            ' Exit Try jumps to the per-file reset after End Try.
            For lngFileCount = 0 To strFileNames.Count - 1
                Try
                    blnReadOnlyFile = False
                    ' The hashtable and the ordered list are recreated for each file, so nothing
                    ' left from the previous file remains when the getters run.
                    PropertyAndValue = New System.Collections.Hashtable
                    PropertyAndValue.Clear()
                    PropertyValuesInOrder = New System.Collections.ArrayList
                    PropertyValuesInOrder.Clear()
                    ' lngFileCount is zero-based while intFileNameCount is a total, so the first
                    ' file shows as "0 of N".
                    LblStatus.Text = "Processing file " & lngFileCount.ToString & " of " & intFileNameCount.ToString & " files"
                    LblStatus.Refresh()

                    strFilename = ParseFileName(CStr(strFileNames(lngFileCount)))
                    strFilePath = ParsePath(strFileNames(lngFileCount))
                    strFileEnd = ParseExtension(strFilename)
                    ' Files with extensions that are not processable get their path, their name
                    ' and an appended note in column E. Exit Try then skips every count and check
                    ' for them.
                    If IsValdidFileToProcess(strFileEnd) = False Then
                        RichTextBox1.AppendText("File does not appear to have editable file properties: " + strFileNames(lngFileCount) + vbLf)
                        LogFiletxtStream.WriteLine("File does not appear to have editable file properties " + strFileNames(lngFileCount))
                        objActiveExcelSheet.ActiveSheet.Cells(lngFileCount + 2 + lngStartFileIndex, 5).Value = objActiveExcelSheet.ActiveSheet.Cells(lngFileCount + 2 + lngStartFileIndex, 5).Value + " :File does not appear to have editable file properties: "
                        objActiveExcelSheet.ActiveSheet.Cells(lngFileCount + 2 + lngStartFileIndex, 1).Value = strFilePath
                        objActiveExcelSheet.ActiveSheet.Cells(lngFileCount + 2 + lngStartFileIndex, 2).Value = strFilename
                        Exit Try
                    End If
                    ' An over-long name is only counted and logged; the file is still processed.
                    If Len(strFilename) > intNumberOfCharactersInFilename Then
                        lngNumberOfLongFilesNVP = lngNumberOfLongFilesNVP + 1
                        RichTextBox1.AppendText("FileName Too Long more then 128 characters: " + strFileNames(lngFileCount) + vbLf)
                        LogFiletxtStream.WriteLine("FileName Too Long more than 128 characters: " + strFileNames(lngFileCount))
                    End If
                    ' Let's check the file name for invalid characters. 
                    If dwMode = dwModeInsightXT Then
                        blnErrorExists = False
                        strInvalidCharacters = ""
                        If IsValdidFileName(strFilename, strInvalidCharacters, True, blnErrorExists) = False Then
                            RichTextBox1.AppendText("File name does not appear to have valid characters: " + strFileNames(lngFileCount) + vbLf)
                            LogFiletxtStream.WriteLine("File name does not appear to have valid characters " + strFileNames(lngFileCount))
                            If blnErrorExists = True Then
                                objActiveExcelSheet.ActiveSheet.Cells(lngFileCount + 2 + lngStartFileIndex, 5).Value = "Invalid Filename, Please check period character."
                            Else
                                objActiveExcelSheet.ActiveSheet.Cells(lngFileCount + 2 + lngStartFileIndex, 5).Value += "Invalid Filename, check for invalid characters."
                            End If
                            iInvalidFileNameCount = iInvalidFileNameCount + 1
                        End If
                    End If

                    Try

                        ' When fso is Nothing, it is recreated, but the read-only test is skipped
                        ' for this file.
                        If IsNothing(fso) = True Then

                            fso = New Scripting.Interop.FileSystemObject
                        Else


                            fsoDocumentNumers = fso.GetFile(strFileNames(lngFileCount))

                            ' The attributes are compared for exact equality, so a file matches
                            ' only when its attributes are exactly ReadOnly, ReadOnly with
                            ' Archive, 2048, or System. For example, ReadOnly plus Hidden (1 + 2 =
                            ' 3) matches none of these.
                            If fsoDocumentNumers.Attributes = Scripting.Interop.FileAttribute.ReadOnly Or _
                               fsoDocumentNumers.Attributes = (Scripting.Interop.FileAttribute.ReadOnly Or Scripting.Interop.FileAttribute.Archive) Or _
                                fsoDocumentNumers.Attributes = 2048 Or _
                                fsoDocumentNumers.Attributes = Scripting.Interop.FileAttribute.System Then

                                ' The test uses the upper-cased path, so the same file listed
                                ' twice with different casing is recorded once.
                                If Not ReadOnlyList.Contains(UCase(strFileNames.Item(lngFileCount))) Then
                                    ReadOnlyList.Add(UCase(strFileNames.Item(lngFileCount)))
                                    readonlyNaturalList.Add(strFileNames(lngFileCount))
                                End If

                                fsoDocumentNumers = Nothing
                                CleanUpMemory()

                            End If



                        End If

                    Catch exc As Exception
                    End Try
                    ' The property getters run under the user's own culture, and en-US is set
                    ' again right after them for the spreadsheet writes.
                    ThisCulture = New Globalization.CultureInfo(intTempLCID)
                    System.Threading.Thread.CurrentThread.CurrentCulture = ThisCulture
                    ' Native part, assembly, sheet-metal, draft and weldment files go through
                    ' GetSEProperty followed by CheckSEProperty. The dwg and dxf files in
                    ' dwModeInsightXT use GetNonStructuredStorageProperty, and every other
                    ' extension uses GetNonSEProperty.
                    If UCase(strFileEnd) = "ASM" Or _
                        UCase(strFileEnd) = "PAR" Or _
                        UCase(strFileEnd) = "PSM" Or _
                        UCase(strFileEnd) = "DFT" Or _
                        UCase(strFileEnd) = "PWD" Then
                        blnReadOnlyFile = GetSEProperty(arrayPropertyNames, strFileNames(lngFileCount))

                        ' A file that fails CheckSEProperty is added to CorruptFiles, and its
                        ' column E is overwritten. The same path can be added again by the ERROR
                        ' check further down, and the summary reports CorruptFiles.Count.
                        If CheckSEProperty(strFileNames(lngFileCount)) = False Then
                            RichTextBox1.AppendText("File properties appear to be corrupt (property exists with no name) see column E in spreadsheet: " + strFileNames(lngFileCount) + vbLf)
                            LogFiletxtStream.WriteLine("File properties appear to be corrupt (property exists with no name) see column E in spreadsheet: " + strFileNames(lngFileCount))

                            CorruptFiles.Add(strFileNames(lngFileCount))
                            objActiveExcelSheet.ActiveSheet.Cells(lngFileCount + 2 + lngStartFileIndex, 5).Value = "File contains property without valid name."
                        End If

                    Else

                        If dwMode = dwModeInsightXT And (UCase(strFileEnd) = "DWG" Or UCase(strFileEnd) = "DXF") Then
                            blnReadOnlyFile = GetNonStructuredStorageProperty(arrayPropertyNames, strFileNames(lngFileCount))
                        Else
                            blnReadOnlyFile = GetNonSEProperty(arrayPropertyNames, strFileNames(lngFileCount))

                        End If
                    End If

                    ThisCulture = New Globalization.CultureInfo("en-US")
                    ' Set CurrentCulture to en-US
                    System.Threading.Thread.CurrentThread.CurrentCulture = ThisCulture
                    ' Despite its name, blnReadOnlyFile holds the getter's success flag here. When
                    ' it is False, only the path and name are written for the row, and the rest of
                    ' the file's checks are skipped.
                    If blnReadOnlyFile = False Then
                        RichTextBox1.AppendText("Error pulling SE properties from: " + strFileNames(lngFileCount) + vbLf)
                        LogFiletxtStream.WriteLine("Error pulling SE properties from: " + strFileNames(lngFileCount))
                        objActiveExcelSheet.ActiveSheet.Cells(lngFileCount + 2 + lngStartFileIndex, 1).Value = strFilePath
                        objActiveExcelSheet.ActiveSheet.Cells(lngFileCount + 2 + lngStartFileIndex, 2).Value = strFilename
                        Exit Try
                    End If


                    ' In dwModeInsightXT, positions 2 and 3 of PropertyValuesInOrder are the
                    ' document number and revision. Other modes read the document number,
                    ' revision, project name and a fourth value from positions 0 to 3. A list
                    ' shorter than the index throws, which the outer Catch logs as an error
                    ' processing the file.
                    If dwMode = dwModeInsightXT Then
                        strVariable = PropertyValuesInOrder(2)
                        temp3 = PropertyValuesInOrder(3)

                    Else
                        strVariable = PropertyValuesInOrder(0)
                        temp3 = PropertyValuesInOrder(1)
                        temp4 = PropertyValuesInOrder(2)
                        temp5 = PropertyValuesInOrder(3)
                    End If
                    ' "ERROR" is the value the getters leave in a slot they could not read. Any
                    ' such slot counts the file as unreadable and adds it to CorruptFiles.
                    If strVariable = "ERROR" Or temp3 = "ERROR" Or temp4 = "ERROR" Then
                        NumberOfFilesCanNotPullProperties = NumberOfFilesCanNotPullProperties + 1
                        CorruptFiles.Add(strFileNames(lngFileCount))
                    End If

                    ' Column A gets the path and column B the name, and property value n goes to
                    ' column n + 6. For example, PropertyValuesInOrder(2) lands in column H. Notes
                    ' in column E are written whether or not this box is ticked.
                    If CBCreateSpreadsheet.Checked = True Then
                        'Write filepath and filename to spreadsheet
                        objActiveExcelSheet.ActiveSheet.Cells(lngFileCount + 2 + lngStartFileIndex, 1).Value = strFilePath
                        objActiveExcelSheet.ActiveSheet.Cells(lngFileCount + 2 + lngStartFileIndex, 2).Value = strFilename
                        'Write out values of the props
                        For lngIndex = 0 To PropertyValuesInOrder.Count - 1

                            objActiveExcelSheet.ActiveSheet.Cells(lngFileCount + 2 + lngStartFileIndex, lngIndex + 6).Value = PropertyValuesInOrder(lngIndex)
                        Next

                    End If
                    ' An empty document number is counted and logged. The character check runs
                    ' only when the number is present and the mode is dwModeInsightXT.
                    If strVariable = "" Then

                        lngMissingProjectName = lngMissingProjectName + 1

                        RichTextBox1.AppendText("Document Number Property is empty: " + strFileNames(lngFileCount) + vbLf)
                        LogFiletxtStream.WriteLine("Document Number Property is empty: " + strFileNames(lngFileCount))
                    Else
                        ' Check for invalid characters in the file name, document number and revision.  
                        If dwMode = dwModeInsightXT Then
                            blnErrorExists = False
                            strInvalidCharacters = ""
                            If IsValdidFileName(strVariable, strInvalidCharacters, True, blnErrorExists) = False Then
                                RichTextBox1.AppendText("Document Number does not appear to have valid characters: " + strFileNames(lngFileCount) + vbLf)
                                LogFiletxtStream.WriteLine("Document Number does not appear to have valid characters " + strFileNames(lngFileCount))
                                ' This uses the same pattern as the file-name check: a period
                                ' problem replaces column E, and any other invalid character
                                ' appends to it.
                                If blnErrorExists = True Then
                                    objActiveExcelSheet.ActiveSheet.Cells(lngFileCount + 2 + lngStartFileIndex, 5).Value = "Invalid Document Number, Please check period character"
                                Else
                                    objActiveExcelSheet.ActiveSheet.Cells(lngFileCount + 2 + lngStartFileIndex, 5).Value += "Invalid Document Number, check for invalid characters"

                                End If
                                iInvalidDocNoCount = iInvalidDocNoCount + 1
                            End If
                        End If
                    End If
                    ' An empty revision is counted and logged before it is replaced by the default
                    ' further down.
                    If temp3 = "" Then
                        lngMissingPartNumber = lngMissingPartNumber + 1

                        RichTextBox1.AppendText("Revision Property is empty: " + strFileNames(lngFileCount) + vbLf)
                        LogFiletxtStream.WriteLine("Revision Property is empty: " + strFileNames(lngFileCount))

                    Else
                        If dwMode = dwModeInsightXT Then
                            blnErrorExists = False
                            strInvalidCharacters = ""
                            ' When blnErrorExists is True, the message written to column E
                            ' mentions invalid characters, and the appended message mentions
                            ' periods. This is the reverse of the pairing used for file names and
                            ' document numbers.
                            If IsValdidFileName(temp3, strInvalidCharacters, True, blnErrorExists) = False Then

                                RichTextBox1.AppendText("Revision Number does not appear to have valid characters: " + strFileNames(lngFileCount) + vbLf)
                                LogFiletxtStream.WriteLine("Revision Number does not appear to have valid characters " + strFileNames(lngFileCount))

                                If blnErrorExists = True Then
                                    objActiveExcelSheet.ActiveSheet.Cells(lngFileCount + 2 + lngStartFileIndex, 5).Value = "Invalid Revision, check for invalid characters."

                                Else
                                    objActiveExcelSheet.ActiveSheet.Cells(lngFileCount + 2 + lngStartFileIndex, 5).Value += "Invalid Revision, check for period characters."

                                End If
                                iInvalidRevNoCount = iInvalidRevNoCount + 1
                            End If
                        End If

                    End If
                    ' The defaults are applied before the length and duplicate checks. A file with
                    ' no document number is therefore checked and de-duplicated under its own file
                    ' name, with revision "A".
                    If strVariable = "" Then strVariable = strFilename
                    If temp3 = "" Then temp3 = "A"
                    Dim strExtension As String = ""
                    If dwMode = dwModeInsightXT Then
                        strExtension = strFileEnd
                    Else
                        strExtension = ""
                    End If
                    ' The test uses >=, so a length equal to the limit is flagged. For example, in
                    ' dwModeInsightXT, the name "bracket.par" with an empty revision and extension
                    ' "par" gives 11 + 1 + 3 = 15 characters, which is compared against 128.
                    If Len(strVariable & temp3 & strExtension) >= intNumberOfCharacterDocNumPlusRev Then

                        lngNumberOfLongFiles = lngNumberOfLongFiles + 1
                        RichTextBox1.AppendText("Document Number + Revision Property MUST be less than 32 characters: " + strFileNames(lngFileCount) + vbLf)
                        LogFiletxtStream.WriteLine("Document Number + Revision Property MUST be less than 32 characters: " + strFileNames(lngFileCount))

                    End If
                    ' The comparison uses upper-cased numbers, so the check ignores case. Draft
                    ' files are neither added nor counted, and "-" is never added, so it is never
                    ' reported. The first occurrence is not listed; three files sharing a number
                    ' add two entries to strDocumentNumberDuplicates.
                    If Not strDocumentNumberDupToCheck.Contains(UCase(strVariable)) Then
                        If UCase(strFileEnd) <> "DFT" And strVariable <> "-" Then
                            strDocumentNumberDupToCheck.Add(UCase(strVariable))
                        End If
                    Else
                        If UCase(strFileEnd) <> "DFT" Then
                            lngErrorCount = lngErrorCount + 1
                            strDocumentNumberDuplicates.Add(strVariable)
                        End If
                    End If
                    ' The file name includes its extension and no type is excluded. Two files
                    ' named "a.par" in different folders count as one duplicate, while "a.par" and
                    ' "a.dft" do not.
                    If Not strFileNameDupToCheck.Contains(UCase(strFilename)) Then
                        strFileNameDupToCheck.Add(UCase(strFilename))
                    Else
                        lngNumberOfFileNameDuplicates = lngNumberOfFileNameDuplicates + 1
                        strFileNameDuplicates.Add(strFilename)
                    End If
                    ' Project name is read only outside dwModeInsightXT, so an empty one is
                    ' checked only there.
                    If temp4 = "" And dwMode <> dwModeInsightXT Then
                        lngMissingRevNumber = lngMissingRevNumber + 1

                        RichTextBox1.AppendText("Project Name Property is empty: " + strFileNames(lngFileCount) + vbLf)
                        LogFiletxtStream.WriteLine("Project Name Property is empty: " + strFileNames(lngFileCount))
                    End If
                Catch exc As Exception
                    RichTextBox1.AppendText("Error processing file: " + strFileNames(lngFileCount) + vbLf)
                    LogFiletxtStream.WriteLine("Error processing file: " + strFileNames(lngFileCount))
                End Try
                ' These per-file strings are cleared so that a file that exits early does not
                ' inherit the previous file's name or values.
                strFilePath = ""
                strFilename = ""
                strFileEnd = ""
                strVariable = ""
                strVariable = ""
                temp4 = ""
                temp5 = " "
                temp2 = " "
            Next
            LblStatus.Text = "Analyzing file information...."

            Me.Refresh()

            RichTextBox1.AppendText(vbLf)
            RichTextBox1.AppendText(vbLf)
            ' The summary reports the counters and list sizes, and each line is written to both
            ' the text box and the log.
            RichTextBox1.AppendText("Number of filenames found with > 128 characters is " & lngNumberOfLongFilesNVP.ToString & vbLf)
            LogFiletxtStream.WriteLine("Number of filenames found with > 128 characters is " & lngNumberOfLongFilesNVP.ToString)
            ' This counter is the same in every mode; only the wording of the line changes with
            ' dwMode.
            If dwMode = dwModeInsightXT Then
                RichTextBox1.AppendText("Number of files found where Document Number + Revision Property + File Extension > 128 characters: " & lngNumberOfLongFiles.ToString & vbLf)
                LogFiletxtStream.WriteLine("Number of files found where Document Number + Revision Property + File Extension > 128 characters: " & lngNumberOfLongFiles.ToString)
            Else
                RichTextBox1.AppendText("Number of files found where Document Number + Revision Property NOT less than 32 characters: " & lngNumberOfLongFiles.ToString & vbLf)
                LogFiletxtStream.WriteLine("Number of files found where Document Number + Revision Property NOT less than 32 characters: " & lngNumberOfLongFiles.ToString)
            End If

            RichTextBox1.AppendText("Number of files found where Document Number Property is empty: " & lngMissingProjectName.ToString & vbLf)
            LogFiletxtStream.WriteLine("Number of files found where Document Number Property is empty: " & lngMissingProjectName.ToString)

            RichTextBox1.AppendText("Number of files found where Revision Property is empty: " & lngMissingPartNumber.ToString & vbLf)
            LogFiletxtStream.WriteLine("Number of files found where Revision Property is empty: " & lngMissingPartNumber.ToString)

            RichTextBox1.AppendText("Number of files found where Project Name Property is empty: " & lngMissingRevNumber.ToString & vbLf)
            LogFiletxtStream.WriteLine("Number of files found where Project Name Property is empty: " & lngMissingRevNumber.ToString)

            ' The duplicate totals are the list sizes, which equal the number of repeat
            ' occurrences and not the number of distinct duplicated values.
            RichTextBox1.AppendText("Number of files found with duplicate Document Numbers: " & strDocumentNumberDuplicates.Count.ToString & vbLf)
            LogFiletxtStream.WriteLine("Number of files found with duplicate Document Numbers: " & strDocumentNumberDuplicates.Count.ToString)


            RichTextBox1.AppendText("Number of files found with duplicate filenames: " & strFileNameDuplicates.Count.ToString & vbLf)
            LogFiletxtStream.WriteLine("Number of files found with duplicate filenames: " & strFileNameDuplicates.Count.ToString)

            RichTextBox1.AppendText("Number of files found with invalid characters in Filename: " & iInvalidFileNameCount.ToString & vbLf)
            LogFiletxtStream.WriteLine("Number of files found with invalid characters in Filename: " & iInvalidFileNameCount.ToString)


            RichTextBox1.AppendText("Number of files found with invalid characters in Document Number: " & iInvalidDocNoCount.ToString & vbLf)
            LogFiletxtStream.WriteLine("Number of files found with invalid characters in Document Number: " & iInvalidDocNoCount.ToString)

            RichTextBox1.AppendText("Number of files found with invalid characters in Revision: " & iInvalidRevNoCount.ToString & vbLf)
            LogFiletxtStream.WriteLine("Number of files found with invalid characters in Revision: " & iInvalidRevNoCount.ToString)

            RichTextBox1.AppendText("Number of files where could not pull property information: " & CorruptFiles.Count.ToString & vbLf)
            LogFiletxtStream.WriteLine("Number of files where could not pull property information: " & CorruptFiles.Count.ToString)


            RichTextBox1.AppendText("Number of files that are READ ONLY : " & readonlyNaturalList.Count.ToString & vbLf)
            LogFiletxtStream.WriteLine("Number of files that are READ ONLY : " & readonlyNaturalList.Count.ToString)

            RichTextBox1.AppendText("List of READ ONLY files:" & vbLf)
            LogFiletxtStream.WriteLine("List of READ ONLY files:")

            For lngPCNTCount = 0 To readonlyNaturalList.Count - 1
                RichTextBox1.AppendText(readonlyNaturalList(lngPCNTCount).ToString & vbLf)
                LogFiletxtStream.WriteLine(readonlyNaturalList(lngPCNTCount).ToString)
            Next

            ' When RBSortExcel is ticked, the detailed lists, the spreadsheet duplicate search and
            ' the on-screen total are all skipped. The log total below is written in either case.
            If RBSortExcel.Checked = False Then
                RichTextBox1.AppendText("List of Duplicate Document Numbers:" & vbLf)
                LogFiletxtStream.WriteLine("List of Duplicate Document Numbers:")
                For lngPCNTCount = 0 To strDocumentNumberDuplicates.Count - 1
                    RichTextBox1.AppendText(strDocumentNumberDuplicates(lngPCNTCount).ToString & vbLf)
                    LogFiletxtStream.WriteLine(strDocumentNumberDuplicates(lngPCNTCount).ToString)
                    ' Document numbers are looked up in column iDocNoIndex and file names in
                    ' column 2, which is column B, where the file name is written.
                    SearchForDuplicatesInSpreadsheet(strDocumentNumberDuplicates(lngPCNTCount), "Document Number", iDocNoIndex)
                Next

                RichTextBox1.AppendText("List of Duplicate Filenames:" & vbLf)
                LogFiletxtStream.WriteLine("List of Duplicate Filenames:")
                For lngPCNTCount = 0 To strFileNameDuplicates.Count - 1
                    RichTextBox1.AppendText(strFileNameDuplicates(lngPCNTCount).ToString & vbLf)
                    LogFiletxtStream.WriteLine(strFileNameDuplicates(lngPCNTCount).ToString)
                    SearchForDuplicatesInSpreadsheet(strFileNameDuplicates(lngPCNTCount), "Filename", 2)
                Next


                RichTextBox1.AppendText("List of files where could not pull property info :" & vbLf)
                LogFiletxtStream.WriteLine("List of files where could not pull property info :")
                For lngIndex = 0 To CorruptFiles.Count - 1
                    RichTextBox1.AppendText(CorruptFiles(lngIndex).ToString & vbLf)
                    LogFiletxtStream.WriteLine(CorruptFiles(lngIndex).ToString)
                Next
                RichTextBox1.AppendText(vbLf)
                RichTextBox1.AppendText("Total Files Processed: " & intFileNameCount.ToString)
            End If
            LogFiletxtStream.WriteLine("")
            LogFiletxtStream.WriteLine("Total Files Processed: " & intFileNameCount.ToString)

            ' Without broken-link analysis the log is closed here. With it, the log stays open for
            ' the broken-link section and is closed there, whatever FindBrokenLinks returns.
            If CHKBXBrokenLink.Checked = False Then
                LogFiletxtStream.Close()
                LogFiletxtStream = Nothing

                Button8.Enabled = True
            End If
            ' This is the broken-link pass that runs after the spreadsheet. It searches
            ' TxtFolder1, whereas the report-only branch below searches TxtFolder.
            If CHKBXBrokenLink.Checked = True Then
                LblStatus.Text = "Processing broken link analysis.  This may take significant time depending on number of files that are being checked"
                Me.Refresh()
                Try
                    ' The Catch shows a message only when objRevMgr is Nothing. The
                    ' FindBrokenLinks call below is attempted either way, and an error there ends
                    ' in the second Catch.
                    objRevMgr = Activator.CreateInstance(RevMgrType)
                    objRevMgr.Visible = vbFalse
                    strLogFileDirectory = objRevMgr.LogFilesDirectory
                    ' The trailing backslash lets strLogFileName be appended directly when the
                    ' result file is counted.
                    strLogFileDirectory = strLogFileDirectory & "\"
                Catch exc As Exception
                    If objRevMgr Is Nothing Then
                        MsgBoxCustom("Could not create Revision Manager object", MsgBoxStyle.OkOnly)
                    End If
                End Try
                strEnd(1) = TxtFolder1.Text
                Try

                    lngErrorReturn = objRevMgr.FindBrokenLinks(strEnd)
                    ' The COM object is quit and dropped right after the call, before its result
                    ' is examined.
                    objRevMgr.Quit()
                    objRevMgr = Nothing

                    ' A return of 0 is the only case that reads the results and sets Button5 and
                    ' Button6. Any other value leaves these as they were; the log is closed either way.
                    If lngErrorReturn = 0 Then
                        ReadBrokenAnalysisFiles()
                        strNumberOfFilesWithBrokenLinks = CountFilesWithBrokenLinks(strLogFileDirectory & strLogFileName)
                        LogFiletxtStream.WriteLine("")
                        LogFiletxtStream.WriteLine("")
                        LogFiletxtStream.WriteLine("Broken Link Analysis: ")
                        LogFiletxtStream.WriteLine("Total Files With Broken Link " & strFileswithBrokenLinks.Count.ToString)
                        For lngPCNTCount = 0 To strFileswithBrokenLinks.Count - 1
                            LogFiletxtStream.WriteLine(strFileswithBrokenLinks(lngPCNTCount).ToString & vbLf)

                        Next
                        RichTextBox1.AppendText(vbLf)
                        RichTextBox1.AppendText(vbLf)
                        RichTextBox1.AppendText("Broken Link Analysis: " & vbLf)
                        RichTextBox1.AppendText("Total Files With Broken Link " & strFileswithBrokenLinks.Count.ToString & vbLf)
                        For lngPCNTCount = 0 To strFileswithBrokenLinks.Count - 1
                            RichTextBox1.AppendText(strFileswithBrokenLinks(lngPCNTCount).ToString & vbLf)

                        Next
                        LogFiletxtStream.Close()
                        LogFiletxtStream = Nothing
                        Button8.Enabled = True
                        LblStatus.Text = "Finished processing."
                        Me.Refresh()
                        ' Button5 and Button6 are enabled only when at least one file with a
                        ' broken link was found.
                        If strFileswithBrokenLinks.Count > 0 Then
                            Button5.Enabled = True
                            Button6.Enabled = True
                        Else
                            Button5.Enabled = False
                            Button6.Enabled = False
                        End If

                    End If
                Catch exc As Exception
                    MsgBoxCustom("Error performing broken link analysis " & exc.Message, MsgBoxStyle.OkOnly, "AnalyzeAndBuildSpreadsheet")


                End Try
                ' This closes the log when it is still open, that is, after a nonzero return or an
                ' exception.
                If Not LogFiletxtStream Is Nothing Then
                    LogFiletxtStream.Close()
                    LogFiletxtStream = Nothing
                End If
            End If
            LblStatus.Text = "Sorting and formatting the spreadsheet"
            Try
                ' The selected range runs from row 2 to row intFileNameCount + 2 and from column A
                ' to the letter that matches the used-column count. For example, 12 columns and 50
                ' files give A2:L52. Counts outside 9 to 40 select nothing and turn off the sort.
                If intNumberOfColumnsUsedInSpreadsheet = 9 Then
                    objExcel.Range("A" & CStr(intHeaderRow + 1) & ":" &
                        "I" & CStr(intFileNameCount + 2)).Select()
                ElseIf intNumberOfColumnsUsedInSpreadsheet = 10 Then
                    objExcel.Range("A" & CStr(intHeaderRow + 1) & ":" &
                        "J" & CStr(intFileNameCount + 2)).Select()
                ElseIf intNumberOfColumnsUsedInSpreadsheet = 11 Then
                    objExcel.Range("A" & CStr(intHeaderRow + 1) & ":" &
                        "K" & CStr(intFileNameCount + 2)).Select()
                ElseIf intNumberOfColumnsUsedInSpreadsheet = 12 Then
                    objExcel.Range("A" & CStr(intHeaderRow + 1) & ":" &
                        "L" & CStr(intFileNameCount + 2)).Select()
                ElseIf intNumberOfColumnsUsedInSpreadsheet = 13 Then
                    objExcel.Range("A" & CStr(intHeaderRow + 1) & ":" &
                        "M" & CStr(intFileNameCount + 2)).Select()
                ElseIf intNumberOfColumnsUsedInSpreadsheet = 14 Then
                    objExcel.Range("A" & CStr(intHeaderRow + 1) & ":" &
                        "N" & CStr(intFileNameCount + 2)).Select()
                ElseIf intNumberOfColumnsUsedInSpreadsheet = 15 Then
                    objExcel.Range("A" & CStr(intHeaderRow + 1) & ":" &
                        "O" & CStr(intFileNameCount + 2)).Select()
                ElseIf intNumberOfColumnsUsedInSpreadsheet = 16 Then
                    objExcel.Range("A" & CStr(intHeaderRow + 1) & ":" &
                        "P" & CStr(intFileNameCount + 2)).Select()
                ElseIf intNumberOfColumnsUsedInSpreadsheet = 17 Then
                    objExcel.Range("A" & CStr(intHeaderRow + 1) & ":" &
                        "Q" & CStr(intFileNameCount + 2)).Select()
                ElseIf intNumberOfColumnsUsedInSpreadsheet = 18 Then
                    objExcel.Range("A" & CStr(intHeaderRow + 1) & ":" &
                        "R" & CStr(intFileNameCount + 2)).Select()
                ElseIf intNumberOfColumnsUsedInSpreadsheet = 19 Then
                    objExcel.Range("A" & CStr(intHeaderRow + 1) & ":" &
                        "S" & CStr(intFileNameCount + 2)).Select()
                ElseIf intNumberOfColumnsUsedInSpreadsheet = 20 Then
                    objExcel.Range("A" & CStr(intHeaderRow + 1) & ":" &
                        "T" & CStr(intFileNameCount + 2)).Select()
                ElseIf intNumberOfColumnsUsedInSpreadsheet = 21 Then
                    objExcel.Range("A" & CStr(intHeaderRow + 1) & ":" &
                        "U" & CStr(intFileNameCount + 2)).Select()
                ElseIf intNumberOfColumnsUsedInSpreadsheet = 22 Then
                    objExcel.Range("A" & CStr(intHeaderRow + 1) & ":" &
                        "V" & CStr(intFileNameCount + 2)).Select()
                ElseIf intNumberOfColumnsUsedInSpreadsheet = 23 Then
                    objExcel.Range("A" & CStr(intHeaderRow + 1) & ":" &
                        "W" & CStr(intFileNameCount + 2)).Select()
                ElseIf intNumberOfColumnsUsedInSpreadsheet = 24 Then
                    objExcel.Range("A" & CStr(intHeaderRow + 1) & ":" &
                        "X" & CStr(intFileNameCount + 2)).Select()
                ElseIf intNumberOfColumnsUsedInSpreadsheet = 25 Then
                    objExcel.Range("A" & CStr(intHeaderRow + 1) & ":" &
                        "Y" & CStr(intFileNameCount + 2)).Select()
                ElseIf intNumberOfColumnsUsedInSpreadsheet = 26 Then
                    objExcel.Range("A" & CStr(intHeaderRow + 1) & ":" &
                        "Z" & CStr(intFileNameCount + 2)).Select()
                ElseIf intNumberOfColumnsUsedInSpreadsheet = 27 Then
                    objExcel.Range("A" & CStr(intHeaderRow + 1) & ":" &
                        "AA" & CStr(intFileNameCount + 2)).Select()
                ElseIf intNumberOfColumnsUsedInSpreadsheet = 28 Then
                    objExcel.Range("A" & CStr(intHeaderRow + 1) & ":" &
                        "AB" & CStr(intFileNameCount + 2)).Select()
                ElseIf intNumberOfColumnsUsedInSpreadsheet = 28 Then
                    objExcel.Range("A" & CStr(intHeaderRow + 1) & ":" &
                        "AC" & CStr(intFileNameCount + 2)).Select()
                ElseIf intNumberOfColumnsUsedInSpreadsheet = 29 Then
                    objExcel.Range("A" & CStr(intHeaderRow + 1) & ":" &
                        "AC" & CStr(intFileNameCount + 2)).Select()
                ElseIf intNumberOfColumnsUsedInSpreadsheet = 30 Then
                    objExcel.Range("A" & CStr(intHeaderRow + 1) & ":" &
                        "AD" & CStr(intFileNameCount + 2)).Select()
                ElseIf intNumberOfColumnsUsedInSpreadsheet = 31 Then
                    objExcel.Range("A" & CStr(intHeaderRow + 1) & ":" &
                        "AE" & CStr(intFileNameCount + 2)).Select()
                ElseIf intNumberOfColumnsUsedInSpreadsheet = 32 Then
                    objExcel.Range("A" & CStr(intHeaderRow + 1) & ":" &
                        "AF" & CStr(intFileNameCount + 2)).Select()
                ElseIf intNumberOfColumnsUsedInSpreadsheet = 33 Then
                    objExcel.Range("A" & CStr(intHeaderRow + 1) & ":" &
                        "AG" & CStr(intFileNameCount + 2)).Select()
                ElseIf intNumberOfColumnsUsedInSpreadsheet = 34 Then
                    objExcel.Range("A" & CStr(intHeaderRow + 1) & ":" &
                        "AH" & CStr(intFileNameCount + 2)).Select()
                ElseIf intNumberOfColumnsUsedInSpreadsheet = 35 Then
                    objExcel.Range("A" & CStr(intHeaderRow + 1) & ":" &
                        "AI" & CStr(intFileNameCount + 2)).Select()
                ElseIf intNumberOfColumnsUsedInSpreadsheet = 36 Then
                    objExcel.Range("A" & CStr(intHeaderRow + 1) & ":" &
                        "AJ" & CStr(intFileNameCount + 2)).Select()
                ElseIf intNumberOfColumnsUsedInSpreadsheet = 37 Then
                    objExcel.Range("A" & CStr(intHeaderRow + 1) & ":" &
                        "AK" & CStr(intFileNameCount + 2)).Select()
                ElseIf intNumberOfColumnsUsedInSpreadsheet = 38 Then
                    objExcel.Range("A" & CStr(intHeaderRow + 1) & ":" &
                        "AL" & CStr(intFileNameCount + 2)).Select()
                ElseIf intNumberOfColumnsUsedInSpreadsheet = 39 Then
                    objExcel.Range("A" & CStr(intHeaderRow + 1) & ":" &
                        "AM" & CStr(intFileNameCount + 2)).Select()

                ElseIf intNumberOfColumnsUsedInSpreadsheet = 40 Then
                    objExcel.Range("A" & CStr(intHeaderRow + 1) & ":" &
                        "AN" & CStr(intFileNameCount + 2)).Select()
                Else
                    blnSpreadsheetSetup = False
                End If

                If blnSpreadsheetSetup = True And RBSortExcel.Checked = False Then
                    ' Key cells B8 and F8 choose columns B and F, so the rows are ordered by file
                    ' name and then by the first property value. xlGuess lets Excel decide whether
                    ' the top row of the selection is a header.
                    objExcel.Selection.Sort(Key1:=objExcel.Range("B8"), Order1:=EX.XlSortOrder.xlAscending, Key2:=objExcel.Range("F8"), Order2:=EX.XlSortOrder.xlAscending, Header:=EX.XlYesNoGuess.xlGuess, OrderCustom:=1, MatchCase:=False, Orientation:=EX.Constants.xlBoth, SortMethod:=EX.XlSortMethod.xlPinYin)

                End If
                ' AutoFit runs first, and the fixed widths below then override it for columns A to
                ' D. Any error in the selection, sort or autofit is swallowed.
                objExcel.Columns.AutoFit()
            Catch exc As Exception
            End Try
            objExcel.ActiveSheet.Columns("A").ColumnWidth = 26.43
            objExcel.ActiveSheet.Columns("B").ColumnWidth = 28.57
            objExcel.ActiveSheet.Columns("C").ColumnWidth = 20.29
            objExcel.ActiveSheet.Columns("D").ColumnWidth = 28
            ' The workbook is built while Excel is hidden and is shown here once formatting is
            ' done.
            objExcel.Visible = True
            Try
                ' If the culture cannot be restored, the method exits before the COM references
                ' below are released.
                ThisCulture = New Globalization.CultureInfo(intTempLCID)
                System.Threading.Thread.CurrentThread.CurrentCulture = ThisCulture
            Catch exc As Exception
                MsgBoxCustom("Error resetting the regional settings to original", MsgBoxStyle.OkOnly + MsgBoxStyle.OkOnly, "Analyze files")


                Exit Sub
            End Try

        End If


        ' Report-only runs create no workbook. They run the broken-link analysis on TxtFolder,
        ' write to the same log and close it in the same way as the pass above.
        If blnReportOnly = True Then


            LblStatus.Text = "Processing broken link analysis.  This may take significant time depending on number of files that are being checked"
            Me.Refresh()
            Try
                objRevMgr = Activator.CreateInstance(RevMgrType)
                objRevMgr.Visible = vbFalse
                strLogFileDirectory = objRevMgr.LogFilesDirectory
                strLogFileDirectory = strLogFileDirectory & "\"
            Catch exc As Exception
                If objRevMgr Is Nothing Then
                    MsgBoxCustom("Could not create Revision Manager object", MsgBoxStyle.OkOnly)
                End If
            End Try
            strEnd(1) = TxtFolder.Text
            Try

                lngErrorReturn = objRevMgr.FindBrokenLinks(strEnd)
                objRevMgr.Quit()
                objRevMgr = Nothing

                ' As in the pass above, only a return of 0 reads the results and updates Button5
                ' and Button6. The log is closed just after this Try in every case.
                If lngErrorReturn = 0 Then
                    ReadBrokenAnalysisFiles()
                    strNumberOfFilesWithBrokenLinks = CountFilesWithBrokenLinks(strLogFileDirectory & strLogFileName)
                    LogFiletxtStream.WriteLine("")
                    LogFiletxtStream.WriteLine("")
                    LogFiletxtStream.WriteLine("Broken Link Analysis: ")
                    LogFiletxtStream.WriteLine("Total Files With Broken Link " & strFileswithBrokenLinks.Count.ToString)
                    For lngPCNTCount = 0 To strFileswithBrokenLinks.Count - 1
                        LogFiletxtStream.WriteLine(strFileswithBrokenLinks(lngPCNTCount).ToString & vbLf)

                    Next
                    RichTextBox1.AppendText(vbLf)
                    RichTextBox1.AppendText(vbLf)
                    RichTextBox1.AppendText("Broken Link Analysis: " & vbLf)
                    RichTextBox1.AppendText("Total Files With Broken Link " & strFileswithBrokenLinks.Count.ToString & vbLf)
                    For lngPCNTCount = 0 To strFileswithBrokenLinks.Count - 1
                        RichTextBox1.AppendText(strFileswithBrokenLinks(lngPCNTCount).ToString & vbLf)

                    Next
                    LogFiletxtStream.Close()
                    LogFiletxtStream = Nothing

                    Button8.Enabled = True
                    LblStatus.Text = "Finished processing."
                    Me.Refresh()
                    If strFileswithBrokenLinks.Count > 0 Then
                        Button5.Enabled = True
                        Button6.Enabled = True
                    Else
                        Button5.Enabled = False
                        Button6.Enabled = False
                    End If

                End If
            Catch exc As Exception
                MsgBoxCustom("Error performing broken link analysis " & exc.Message, MsgBoxStyle.OkOnly, "AnalyzeAndBuildSpreadsheet")


            End Try
            If Not LogFiletxtStream Is Nothing Then
                LogFiletxtStream.Close()
                LogFiletxtStream = Nothing
            End If
        End If
        ' Activating sheet 2 and then sheet 1 leaves the first sheet active. Any error here is
        ' ignored, for example when no workbook was created.
        Try
            objActiveExcelSheet.Sheets(2).activate()
            objActiveExcelSheet.Sheets(1).activate()

        Catch exc As Exception

        End Try

        ' The workbook and application references are handed back with Marshal.ReleaseComObject
        ' and then set to Nothing, before CleanUpMemory runs.
        If Not objActiveExcelSheet Is Nothing Then
            If Marshal.IsComObject(objActiveExcelSheet) Then Marshal.ReleaseComObject(objActiveExcelSheet)
            objActiveExcelSheet = Nothing
        End If
        If Not objExcel Is Nothing Then
            If Marshal.IsComObject(objExcel) Then Marshal.ReleaseComObject(objExcel)
            objExcel = Nothing
        End If
        CleanUpMemory()

        LblStatus.Text = "Finished processing."
        Me.Refresh()
        Cursor.Current = Cursors.Default
    End Sub
End Class
