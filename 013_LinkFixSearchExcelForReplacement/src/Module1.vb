' Shared state and helpers for mapping old file paths to replacement paths listed in an Excel
' sheet, and for locating broken-link log reports. ReadFileNamesFromDirectory gathers candidate
' file paths. ReadSpreadsheetToFindTotal loads sheet rows into the ReplaceFileName hashtable,
' which SearchForOldFileNameInSpreadsheetFaster queries. SearchForOldFileNameInSpreadsheet instead
' reads the active sheet directly, in one of two column layouts chosen by blnNewAtT.
' GetBrokenLinkReport reads a log directory from the registry through RegValue, fills
' listofPossibleLogFiles via ReadLogFileNamesFromDirectory and picks the newest file with
' FindLastLogFile. The spreadsheet routines rely on intStartRow, IntTotalNumberOfFilesToCopy and
' ReplaceFileName being set by the caller first, since nothing in this module assigns them.
Imports System.IO
Imports Microsoft.Office.Interop
Imports Microsoft.Win32
Module Module1
    Public strPath As String
    Public FSO As Scripting.Interop.FileSystemObject
    Public strDate As String
    Public fTextStream As Scripting.Interop.TextStream
    ''' <summary>
    ''' Running count of files seen by both directory readers; it is incremented per matching file
    ''' and never reset in this module, so it accumulates across calls.
    ''' </summary>
    Public intFileNameCount As Long
    Public strDetailedBrokenLinkReport As String = ""
    Public strSummaryBrokenLinkReport As String = ""
    Public strTargetDirectory As String
    Public strFileNames As ArrayList
    Public lngNumberOfFilesWithBrokenLinks As Long = 0
    Public Filter As String
    Public strFilter As String
    Public blnNoRevManRunning As Boolean
    Public blnGetFilesFromLog As Boolean = False
    ''' <summary>
    ''' Chooses the layout SearchForOldFileNameInSpreadsheet reads: False uses columns 1 to 4 over a
    ''' fixed row range, True uses columns 2 and 4 to 7 of a block after a given row.
    ''' </summary>
    Public blnNewAtT As Boolean = False
    '
    Public ExcelType As Type
    Public RevManType As Type
    Public ObjRevMan As SolidEdge.RevisionManager.Interop.Application
    Public objExcel As Excel.Application
    ''' <summary>
    ''' Row just above the first data row; every sheet loop starts at intStartRow + 1.
    ''' </summary>
    Public intStartRow As Long
    Public IntTotalNumberOfFilesToCopy As Long
    ''' <summary>
    ''' Keys are upper-cased column 2 values and values are the column 3 folder plus the column 4
    ''' name; Hashtable keys are case-sensitive, so lookups must upper-case too.
    ''' </summary>
    Public ReplaceFileName As Hashtable
    ''' <summary>
    ''' Rebuilt by GetBrokenLinkReport; ReadLogFileNamesFromDirectory appends matches here directly
    ''' and FindLastLogFile reads from it.
    ''' </summary>
    Public listofPossibleLogFiles As ArrayList
    Public strMajorVersion As String
    Public strtextfile As String
    Public oTextFile As Scripting.Interop.TextStream
    Public LogFileNamesArray As ArrayList
    Public objActiveExcelSheet As Excel.Workbook
    ''' <summary>
    ''' Appends the full path of every file matching filter in sourceDir to strFileNames, visiting
    ''' subdirectories first when fRecursive is set, so deeper files come before the current
    ''' folder's files. The list is never cleared, so repeated calls accumulate.
    ''' </summary>
    Public Function ReadFileNamesFromDirectory(ByVal sourceDir As String, _
                          ByVal fRecursive As Boolean, _
                          ByVal filter As String, ByVal strFileNames As ArrayList)
        Dim lngTotal As Long
        Dim subDir As String
        '
        ' clean up the sourceDir variable
        '
        If Not sourceDir.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()) Then
            sourceDir = sourceDir & System.IO.Path.DirectorySeparatorChar
        End If
        '
        ' process subdirectories and recurse if fRecursive is true
        '
        If fRecursive Then
            For Each subDir In IO.Directory.GetDirectories(sourceDir)
                Dim f As New DirectoryInfo(subDir)
                ReadFileNamesFromDirectory(f.FullName, fRecursive, filter, strFileNames)
                f = Nothing
            Next
        End If
        '
        ' copy files from the current directory
        lngTotal = IO.Directory.GetFiles(sourceDir, filter).Length
        Dim file As String
        For Each file In IO.Directory.GetFiles(sourceDir, filter)
            Dim f As New FileInfo(file)
            intFileNameCount = intFileNameCount + 1
            strFileNames.Add(f.FullName)
            f = Nothing
        Next
        lngTotal = 0
        '
    End Function

    ''' <summary>
    ''' Kills processes named Name, compared case-insensitively. Returns 0 when at least one was
    ''' killed, -2 when none matched, and 1 as soon as a Kill throws, leaving later processes
    ''' untouched; if the first of two kills succeeds and the second throws, the result is 1.
    ''' </summary>
    Public Function KillProcess(ByVal Name As String) As Long
        Dim i As Long
        Dim blnFound As Boolean
        Dim AllProcesses As Process() = System.Diagnostics.Process.GetProcessesByName(Name)
        i = 0
        blnFound = False
        For Each RunningProcess As Process In AllProcesses
            If UCase(RunningProcess.ProcessName) = UCase(Name) Then
                Try
                    RunningProcess.Kill()
                    KillProcess = 0
                    blnFound = True
                Catch e As Exception
                    KillProcess = 1
                    AllProcesses = Nothing
                    GoTo Done
                End Try
            End If
            i = i + 1
        Next
        If blnFound = True Then
            KillProcess = 0
        End If
        '
        If blnFound = False Then
            KillProcess = -2
        End If
Done:
    End Function

    ''' <summary>
    ''' Finds the replacement path for fname by scanning the active sheet, returning an empty string
    ''' when no row matches. Cells are read through both the Excel argument and the objExcel field,
    ''' so both must refer to the same workbook.
    ''' </summary>
    Public Function SearchForOldFileNameInSpreadsheet(ByVal fname As String, ByVal Excel As Object, ByVal rNum As Long) As String
        Dim strOldPath As String
        Dim strNewPath As String
        Dim intRowCount As Long
        Dim intNoMoreRows As Long
        intRowCount = 0
        intNoMoreRows = 0
        ' Fixed-range layout: for rows intStartRow + 1 through intStartRow +
        ' IntTotalNumberOfFilesToCopy, column 1 + separator + column 2 is compared
        ' case-insensitively with fname. For example, A=C:\New, B=part.par, C=D:\Old, D=p1.par
        ' matches C:\new\part.par and returns D:\Old\p1.par.
        If blnNewAtT = False Then
            For intRowCount = intStartRow + 1 To IntTotalNumberOfFilesToCopy + intStartRow
                strNewPath = objExcel.ActiveWorkbook.ActiveSheet.cells(intRowCount, 1).value
                strNewPath = MakeSurePathEndsWithASlash(strNewPath)
                strOldPath = objExcel.ActiveWorkbook.ActiveSheet.cells(intRowCount, 3).value
                strOldPath = MakeSurePathEndsWithASlash(strOldPath)
                If Excel.ActiveSheet.cells(intRowCount, 1).value.toupper + IO.Path.DirectorySeparatorChar + Excel.ActiveSheet.cells(intRowCount, 2).value.toupper = fname.ToUpper Then
                    strOldPath = objExcel.ActiveWorkbook.ActiveSheet.cells(intRowCount, 3).value
                    strOldPath = MakeSurePathEndsWithASlash(strOldPath)
                    SearchForOldFileNameInSpreadsheet = strOldPath + Excel.ActiveSheet.cells(intRowCount, 4).value
                    GoTo Done
                End If
            Next intRowCount
        End If
        ' Block layout: starting below rNum, the block ends at the first row whose column 2
        ' contains a separator, or at the first later row whose column 1 is empty.
        If blnNewAtT = True Then
            intRowCount = rNum
            intRowCount = intRowCount + 1
            Do While InStr(CStr(Excel.ActiveSheet.cells(intRowCount, 2).value), IO.Path.DirectorySeparatorChar, CompareMethod.Text) = 0
                intRowCount = intRowCount + 1
                If CStr(Excel.ActiveSheet.cells(intRowCount, 1).value) = "" Then Exit Do
            Loop
            intNoMoreRows = intRowCount
            ' Column 4 (with a trailing separator) plus column 5 is compared against fname; for
            ' rNum 10 with a separator first appearing in column 2 of row 13, rows 11 to 13 are
            ' checked.
            For intRowCount = rNum + 1 To intNoMoreRows
                strOldPath = Excel.ActiveSheet.cells(intRowCount, 4).value
                ' Rows with no old folder are skipped, which also keeps an empty string away from
                ' MakeSurePathEndsWithASlash.
                If strOldPath <> "" Then
                    strOldPath = MakeSurePathEndsWithASlash(strOldPath)
                    If UCase(strOldPath) + Excel.ActiveSheet.cells(intRowCount, 5).value.toupper = fname.ToUpper Then
                        strNewPath = Excel.ActiveSheet.cells(intRowCount, 6).value
                        strNewPath = MakeSurePathEndsWithASlash(strNewPath)
                        SearchForOldFileNameInSpreadsheet = strNewPath + Excel.ActiveSheet.cells(intRowCount, 7).value
                        ' A column 6 holding only a separator means no new location, so the result
                        ' is cleared to an empty string.
                        If strNewPath = IO.Path.DirectorySeparatorChar Then SearchForOldFileNameInSpreadsheet = ""
                        intRowCount = 0
                        GoTo Done
                    End If
                End If
            Next intRowCount
        End If
        SearchForOldFileNameInSpreadsheet = ""
Done:
    End Function
    ''' <summary>
    ''' Returns everything before the last dot, so a.b.par gives a.b; the name must contain a dot,
    ''' otherwise Mid receives a length of -1 and throws.
    ''' </summary>
    Public Function RemoveFileExtension(ByVal strFname As String) As String
        Dim intL As Long
        Dim intR As Long
        intL = Len(strFname)
        intR = InStrRev(strFname, ".")
        RemoveFileExtension = Mid(strFname, 1, intR - 1)
        Err.Clear()
    End Function
    ''' <summary>
    ''' Returns the part after the last separator, so C:\x\y.par gives y.par. The name must be at
    ''' least four characters long and contain a separator, or the Mid calls before the return
    ''' throw.
    ''' </summary>
    Public Function RemoveFilePath(ByVal strFname As String) As String
        Dim intL As Long
        Dim intR As Long
        Dim strTest As String
        Dim strFilePath As String
        intL = Len(strFname)
        intR = InStrRev(strFname, IO.Path.DirectorySeparatorChar)
        strTest = Mid(strFname, intL - 3, 1)
        strFilePath = Mid(strFname, 1, intR - 1)

        RemoveFilePath = Mid(strFname, intR + 1, Len(strFname))
        Err.Clear()
    End Function

    ''' <summary>
    ''' Loads ReplaceFileName from rows starting at intStartRow + 1 until column 2 is empty, and
    ''' returns how many rows were read. Rows with both column 3 and column 4 empty are counted but
    ''' not stored, and a repeated column 2 value keeps its first mapping. With three filled rows
    ''' the loop stops at i = 4 and returns 3. Any exception is swallowed and the result stays 0,
    ''' though entries added before it remain.
    ''' </summary>
    Public Function ReadSpreadsheetToFindTotal(ByVal Excel) As Long
        Dim i As Long
        Dim strPath As String
        Dim strFname As String
        Dim strLiteral As String
        Try
            i = 1
            Do While Excel.activesheet.cells(intStartRow + i, 2).value <> ""
                strFname = ""
                strPath = ""
                strPath = Excel.activesheet.cells(intStartRow + i, 3).value
                If strPath <> "" Then
                    strPath = MakeSurePathEndsWithASlash(strPath)
                End If
                strFname = Excel.activesheet.cells(intStartRow + i, 4).value
                If (strPath & strFname) <> "" Then
                    If Not ReplaceFileName.Contains(UCase(Excel.activesheet.cells(intStartRow + i, 2).value)) Then
                        ReplaceFileName.Add(UCase(Excel.activesheet.cells(intStartRow + i, 2).value), strPath + strFname)
                    End If
                End If
                i = i + 1
            Loop
            ReadSpreadsheetToFindTotal = i - 1
            ' Forces a collection after the late-bound cell reads so that runtime wrappers created
            ' for the cell objects can be finalized.
            GC.Collect()
            GC.WaitForPendingFinalizers()
        Catch e As Exception
        End Try
    End Function

    ''' <summary>
    ''' Two collect-and-wait passes: objects whose finalizers ran during the first pass are only
    ''' reclaimed by the second.
    ''' </summary>
    Sub ClearOutGarbage()
        ' Collect all generations of memory.
        GC.Collect(GC.MaxGeneration)
        GC.WaitForPendingFinalizers()
        ' explicitly call the garbage collector.
        GC.Collect(GC.MaxGeneration)
        GC.WaitForPendingFinalizers()
    End Sub

    ''' <summary>
    ''' Mid with the full length as its start yields the last character, so C:\a becomes C:\a\ and
    ''' C:\a\ is unchanged. The path must be non-empty, since Mid rejects a start of 0.
    ''' </summary>
    Public Function MakeSurePathEndsWithASlash(ByVal path As String) As String
        Dim intLegnthOfPath As Long
        intLegnthOfPath = Len(path)
        If Mid(path, intLegnthOfPath) <> IO.Path.DirectorySeparatorChar Then
            MakeSurePathEndsWithASlash = path + IO.Path.DirectorySeparatorChar
        Else
            MakeSurePathEndsWithASlash = path
        End If
    End Function

    ''' <summary>
    ''' Looks up fname upper-cased in ReplaceFileName and returns its stored path, or an empty
    ''' string when the key is missing or an exception occurs.
    ''' </summary>
    Function SearchForOldFileNameInSpreadsheetFaster(ByVal fname As String) As String
        Dim myenumerator As IDictionaryEnumerator = ReplaceFileName.GetEnumerator()
        Dim strValue As String = ""
        Dim strKey As String = ""
        SearchForOldFileNameInSpreadsheetFaster = ""
        '
        Try

            ' test the hashtable
            '   Test for key. Test for existing value. Lookup value.
            '
            If ReplaceFileName.ContainsKey(UCase(fname)) Then
                strValue = ReplaceFileName.Item(UCase(fname))
                If strValue <> "" Then
                    SearchForOldFileNameInSpreadsheetFaster = strValue
                    GoTo Done
                End If
                '
                ' this will find clipped file names
                '
                Do While myenumerator.MoveNext()
                    ' Reached only when the key exists with an empty value; every entry's key is
                    ' upper-cased and compared, and the first match's value is returned.
                    strKey = UCase(myenumerator.Key.ToString())
                    If strKey = UCase(fname) Then
                        strValue = myenumerator.Value.ToString()
                        SearchForOldFileNameInSpreadsheetFaster = strValue
                        myenumerator = Nothing
                        GoTo Done
                    End If
                Loop
                '
                SearchForOldFileNameInSpreadsheetFaster = ""
                If Not myenumerator Is Nothing Then myenumerator = Nothing
                GoTo Done
            End If
        Catch ex As Exception
            SearchForOldFileNameInSpreadsheetFaster = ""
        End Try
Done:
    End Function

    ''' <summary>
    ''' Returns the full path of the newest broken-link log of the requested kind, or an empty
    ''' string when the registry value is missing, no file matches, or an exception occurs.
    ''' strReportType must be DETAILED or SUMMARY, the only values ReadLogFileNamesFromDirectory
    ''' matches.
    ''' </summary>
    Function GetBrokenLinkReport(ByVal strReportType As String) As String
        Dim strLogFilePath As String
        Dim strLogfilename As String
        Try
            ' The log directory comes from the LogFileDir value under a current-user key whose
            ' path includes strMajorVersion, so that field must be set first.
            strLogFilePath = RegValue(RegistryHive.CurrentUser, "Software\Unigraphics Solutions\Solid Edge\Version " + strMajorVersion + "\Global", "LogFileDir")
            ' read set of log files
            listofPossibleLogFiles = New ArrayList
            If strLogFilePath = "" Then
            End If
            ' Only the top level of the directory is searched, and only .txt files.
            If strLogFilePath <> "" Then ReadLogFileNamesFromDirectory(strLogFilePath, False, "*.txt", listofPossibleLogFiles, strReportType)
            '
            ' return empty string if there is no log file
            '
            If listofPossibleLogFiles.Count = 0 Then
                GetBrokenLinkReport = ""
                GoTo Done
            End If
            ' FindLastLogFile returns a bare file name, so the directory is joined back on with a
            ' backslash below.
            strLogfilename = FindLastLogFile(listofPossibleLogFiles)

            ' build the path
            GetBrokenLinkReport = strLogFilePath + "\" + strLogfilename
        Catch ex As Exception
            GetBrokenLinkReport = ""
        End Try
Done:
    End Function

    ''' <summary>
    ''' Adds each file matching filter whose full path contains BrokenLinkDetails_ (DETAILED) or
    ''' BrokenLinkFiles_ (SUMMARY), ignoring case, to listofPossibleLogFiles. Because the text is
    ''' tested on the full path, a match in a folder name also counts. Exceptions are swallowed, so
    ''' an unreadable directory keeps whatever was collected before the failure.
    ''' </summary>
    Private Sub ReadLogFileNamesFromDirectory(ByVal sourceDir As String, _
                          ByVal fRecursive As Boolean, _
                          ByVal filter As String, ByVal strFileNames As ArrayList, ByVal type As String)
        Dim lngTotal As Integer
        Dim subDir As String
        Try
            '
            ' clean up the sourceDir variable
            '
            If Not sourceDir.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()) Then
                sourceDir = sourceDir & System.IO.Path.DirectorySeparatorChar
            End If
            '
            ' process subdirectories and recurse if fRecursive is true
            '
            If fRecursive Then
                For Each subDir In IO.Directory.GetDirectories(sourceDir)
                    Dim f As New DirectoryInfo(subDir)
                    ReadLogFileNamesFromDirectory(f.FullName, fRecursive, filter, strFileNames, type)
                    f = Nothing
                Next
            End If
            '
            ' copy files from the current directory
            lngTotal = IO.Directory.GetFiles(sourceDir, filter).Length
            Dim file As String
            For Each file In IO.Directory.GetFiles(sourceDir, filter)
                Dim f As New FileInfo(file)
                intFileNameCount = intFileNameCount + 1
                If type = "DETAILED" Then
                    If InStr(f.FullName, "BrokenLinkDetails_", CompareMethod.Text) <> 0 Then listofPossibleLogFiles.Add(f.FullName)
                End If
                If type = "SUMMARY" Then
                    If InStr(f.FullName, "BrokenLinkFiles_", CompareMethod.Text) <> 0 Then listofPossibleLogFiles.Add(f.FullName)
                End If
                f = Nothing
            Next
            lngTotal = 0
        Catch ex As Exception
            ' resets ok
        End Try
        '
    End Sub

    ''' <summary>
    ''' Returns the name, without folder, of the most recently modified file in
    ''' listofPossibleLogFiles, which must be non-empty. The first entry seeds the comparison and
    ''' the loop checks it again, so a result is always set. Because the test is &gt;=, a later
    ''' entry with an equal time wins: of three files where the second and third share the newest
    ''' time, the third is chosen.
    ''' </summary>
    Function FindLastLogFile(ByVal strfilenames As ArrayList) As String
        Dim i As Long
        Dim strfname As String
        Dim oFILE2 As Scripting.Interop.File
        Dim datLastDate As Date

        ' The FileSystemObject is created once and kept in the shared FSO field.
        If FSO Is Nothing Then
            FSO = New Scripting.Interop.FileSystemObject()
        End If
        '
        oFILE2 = FSO.GetFile(listofPossibleLogFiles.Item(0))
        strfname = oFILE2.Name
        datLastDate = oFILE2.DateLastModified
        For i = 0 To ((listofPossibleLogFiles.Count - 1))
            oFILE2 = FSO.GetFile(CStr(listofPossibleLogFiles.Item(i)))
            If oFILE2.DateLastModified >= datLastDate Then
                strfname = oFILE2.Name()
                datLastDate = oFILE2.DateLastModified
                FindLastLogFile = strfname
            End If
        Next
    End Function
    ''' <summary>
    ''' Reads a value from the given hive and subkey, opened read-only. A missing key or value
    ''' yields Nothing, which VB's = treats as equal to an empty string. Any exception, including
    ''' the one raised when an unmapped hive leaves RegHive as Nothing, is caught, so the caller
    ''' gets an empty value rather than an error.
    ''' </summary>
    Public Function RegValue(ByVal Hive As RegistryHive, ByVal Key As String, ByVal ValueName As String) As String
        Dim RegHive As RegistryKey = Nothing
        Dim SubKey As RegistryKey = Nothing
        Dim Value As String = ""
        Dim strMessage As String = ""
        Dim ReturnValue As String = ""
        '
        Select Case Hive
            Case RegistryHive.ClassesRoot : RegHive = Registry.ClassesRoot
            Case RegistryHive.CurrentConfig : RegHive = Registry.CurrentConfig
            Case RegistryHive.CurrentUser : RegHive = Registry.CurrentUser
            Case RegistryHive.DynData : RegHive = Registry.DynData
            Case RegistryHive.LocalMachine : RegHive = Registry.LocalMachine
            Case RegistryHive.PerformanceData : RegHive = Registry.PerformanceData
            Case RegistryHive.Users : RegHive = Registry.Users
        End Select
        Try
            SubKey = RegHive.OpenSubKey(Key)
            If SubKey IsNot Nothing Then
                Value = SubKey.GetValue(ValueName)
                ReturnValue = SubKey.GetValue(ValueName)
                SubKey.Close()
            End If
        Catch ex As Exception
            strMessage = ex.Message
        Finally
            If strMessage = "" And Value = "" Then
                strMessage = "No value found for requested registry key"
                ReturnValue = "No value found for requested registry key"
            End If
        End Try
        RegValue = Value
        '
    End Function

    Public Function GetPossibleReplacementFileFromReport(ByVal strText As String) As String
        Dim strNewFileName As String = ""
        GetPossibleReplacementFileFromReport = strNewFileName
    End Function
#Region "CustomMsgBox"
    ''' <summary>
    ''' Pads a prompt that is shorter than the title with spaces until it is at least 50 characters
    ''' longer than the title; with an 11-character title and the prompt Done, 57 spaces are added
    ''' to reach 61 characters. When Title is Nothing, the executable's file name is used only for
    ''' this padding, and the caption passed to MsgBox stays the Title argument.
    ''' </summary>
    Public Function MsgBoxCustom(ByVal Prompt As Object, Optional ByVal Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal Title As Object = Nothing) As MsgBoxResult
        Dim title_ As String = Title
        Dim prompt_ As String = Prompt
        If Title Is Nothing Then
            title_ = IO.Path.GetFileName(Application.ExecutablePath)
        End If
        If title_ IsNot Nothing Then
            If prompt_.Length < title_.Length Then
                Do Until prompt_.Length >= title_.Length + 50
                    prompt_ = prompt_ & " "
                Loop
            End If
        End If
        If title_ IsNot Nothing Then
            MsgBox(prompt_, Buttons, Title)
        Else
            MsgBox(prompt_, Buttons)
        End If
    End Function
#End Region

End Module
