' Helper routines for the main form: they gather files from folders, read one named property from
' each file through the SolidEdgeFileProperties interop, and write and check results in an Excel
' worksheet through late binding. Folder scanning appends to the caller's list, the class-level
' DummySpreadsheetList and the intFileNameCount counter. These methods only add to that state and
' never clear it. The path helpers split names on "/" when RBManaged is checked and on the
' platform separator when RBNonManaged is checked, so the radio buttons steer parsing as well as
' which controls are enabled. StartExcel must set objExcel before SearchForDuplicatesInSpreadsheet
' uses it, and the log-file helpers share the class-level fso FileSystemObject.
Imports System.IO
Imports Scripting.Interop
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop


Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns the text after the last separator: "C:\a\b.par" gives InStrRev 5, so Mid from 6
    ''' yields "b.par", and a length of Len(fname) just runs to the end. With no separator the
    ''' result is an empty string. If neither radio button is checked, nothing is assigned and the
    ''' function returns Nothing.
    ''' </summary>
    Function ParseFileName(ByVal fname As String) As String
        'This function will parse out the filename from the path.
        Dim intstartposit As Long


        If RBManaged.Checked = True Then
            ' Managed names use forward slashes, so only "/" is searched here and a backslash is
            ' never treated as a separator.
            intstartposit = InStrRev(fname, "/", , CompareMethod.Text)

            If intstartposit <> 0 Then
                ParseFileName = Mid(fname, intstartposit + 1, Len(fname))
            End If

            If intstartposit = 0 Then
                ParseFileName = ""
            End If

        End If

        If RBNonManaged.Checked = True Then
            intstartposit = InStrRev(fname, IO.Path.DirectorySeparatorChar, , CompareMethod.Text)

            If intstartposit <> 0 Then
                ParseFileName = Mid(fname, intstartposit + 1, Len(fname))
            End If

            If intstartposit = 0 Then
                ParseFileName = ""
            End If

        End If

    End Function

    ''' <summary>
    ''' The End statement stops the whole process at once, without raising the form's closing
    ''' events.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
        'closes the application

        End
    End Sub

    Private Sub Button4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.Click
        'find folder to place logfile in
        With FolderBrowserDialog1
            If .ShowDialog() = DialogResult.OK Then
                ' The log file always gets this fixed name inside the chosen folder; if the dialog
                ' is cancelled, the text box keeps its earlier value.
                TxtLogFile.Text = .SelectedPath & "\" & "AnalysisOfSolidEdgefiles.txt"
            End If
        End With
        FolderBrowserDialog1.Dispose()

    End Sub

    ''' <summary>
    ''' Any existing file of this name is deleted first, with deletion errors ignored, and then
    ''' recreated. In CreateTextFile, True overwrites and False writes ASCII rather than Unicode.
    ''' The stream is kept in LogFiletxtStream for other methods to write to. On failure the user is
    ''' told and End terminates the application, so the function only ever returns True.
    ''' </summary>
    Function CreateLogFile(ByVal fname As String) As Boolean

        If fso.FileExists(fname) = True Then
            Try
                fso.DeleteFile(fname, True)
            Catch ex As Exception

            End Try
        End If

        Try
            LogFiletxtStream = fso.CreateTextFile(fname, True, False)
            CreateLogFile = True
        Catch ex As Exception
            MsgBoxCustom("Error opening file " & fname, , "Analyze Solid Edge files for " & strPreMsg & " import")
            End
        End Try

    End Function

    Private Sub Button8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button8.Click
        'launch notepad
        Dim objFSO As Object = New FileSystemObject()
        Dim strNotePadCmd As String
        ' The program is located under the Windows folder reported by the FileSystemObject rather
        ' than through the search path.
        strNotePadCmd = objFSO.GetSpecialFolder(SpecialFolderConst.WindowsFolder).Path + "\notepad.exe"
        objFSO = Nothing
        ' The log path is wrapped in double quotes so that a folder with spaces reaches Notepad as
        ' one argument; style 1 shows the window normally and gives it focus.
        Shell(strNotePadCmd + " """ + TxtLogFile.Text + """", 1)

    End Sub

    ''' <summary>
    ''' The insight details can only be edited while managed mode is selected.
    ''' </summary>
    Private Sub RBManaged_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBManaged.CheckedChanged
        If RBManaged.Checked = True Then
            GBInsightInformation.Enabled = True
        End If
        If RBManaged.Checked = False Then
            GBInsightInformation.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Subfolders are searched before the current folder's own files are listed, so files from
    ''' subfolders land in strFileNames ahead of their parent's files. CleanUpMemory forces a
    ''' garbage collection on every call, including each recursive one.
    ''' </summary>
    Private Sub ReadFileNamesFromDirectory(ByVal sourceDir As String, _
     ByVal fRecursive As Boolean, ByVal filter As String, ByVal strFileNames As System.Collections.ArrayList)
        'This recursively searches through subdirectories and fills the strfilenames collection with all the files in the directory that match the filter


        CleanUpMemory()
        ' Returns the number of items found.
        Dim lngItemCount As Long


        ' Recurse into subdirectories of this directory.
        Dim di As System.IO.DirectoryInfo

        ' Make sure the directory name ends with a '\'
        Dim subDir As String
        ' A trailing separator is appended so that the folder path always ends with one before it
        ' is searched.
        If sourceDir.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString) = False Then _
          sourceDir += System.IO.Path.DirectorySeparatorChar

        If fRecursive = True Then

            ' Each subfolder is searched with the same filter and the same list, so a deep tree is
            ' flattened into one list.
            For Each subDir In Directory.GetDirectories(sourceDir)

                di = New DirectoryInfo(subDir)

                ReadFileNamesFromDirectory(di.FullName, fRecursive, filter, strFileNames)
                di = Nothing

            Next
        End If

        ' Returns the number of items found.

        lngItemCount = Directory.GetFiles(sourceDir, filter).Length

        ' Process the list of files found in the directory.
        Dim strFileName As String
        Dim fi As FileInfo

        For Each strFileName In Directory.GetFiles(sourceDir, filter)
            fi = New FileInfo(strFileName)

            ' Duplicates are detected through DummySpreadsheetList, which holds upper-cased
            ' copies, so "C:\A.par" and "c:\a.par" count as one file while strFileNames keeps the
            ' original casing. The first file added to an empty list skips both the lookup and the
            ' status label update.
            If strFileNames.Count = 0 Then
                strFileNames.Add(fi.FullName)
                DummySpreadsheetList.Add(UCase(fi.FullName))
                'increment the counter 
                intFileNameCount = intFileNameCount + 1
            Else
                If DummySpreadsheetList.Contains(UCase(fi.FullName)) = True Then
                    'we won't add an entry if it is already in the list
                Else
                    strFileNames.Add(fi.FullName)
                    DummySpreadsheetList.Add(UCase(fi.FullName))
                    'increment the counter 
                    intFileNameCount = intFileNameCount + 1
                End If
                ' Refresh repaints the form so the running count shows while the scan is still in
                ' progress.
                LblStatus.Text = "Processing folders  !!!! ..... number of files found -> " & strFileNames.Count.ToString
                Me.Refresh()

            End If
            ' Link checking runs for every matched file, including ones skipped as duplicates,
            ' except those whose extension is XLS in any letter case.
            If CBCrawlLinks.Checked = True Then
                If UCase(ParseExtension(fi.FullName)) <> "XLS" Then
                    CheckForLinks(fi.FullName)
                End If

            End If
            fi = Nothing

        Next

        lngItemCount = 0

    End Sub

    ''' <summary>
    ''' Cuts the name at its first "!", dropping that character and everything after it:
    ''' "book.xls!Sheet1" has "!" at position 9, so Mid(...,1,8) gives "book.xls". Names without "!"
    ''' come back unchanged.
    ''' </summary>
    Function RemoveBangFromFilename(ByVal oFName As String) As String
        Dim i As Integer = 0

        i = InStr(oFName, "!", CompareMethod.Text)

        If i = 0 Then
            RemoveBangFromFilename = oFName
        Else
            RemoveBangFromFilename = Mid(oFName, 1, i - 1) '20120831
        End If
    End Function

    ''' <summary>
    ''' Button1 and TxtFolder follow the state of whichever of this handler and
    ''' RBNonManaged_CheckedChanged ran last.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked = True Then
            Button1.Enabled = True
            TxtFolder.Enabled = True
        End If
        If RadioButton1.Checked = False Then
            Button1.Enabled = False
            TxtFolder.Enabled = False
        End If
    End Sub

    Private Sub RBNonManaged_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBNonManaged.CheckedChanged
        If RBNonManaged.Checked = True Then
            Button1.Enabled = True
            TxtFolder.Enabled = True
        End If
        If RBNonManaged.Checked = False Then
            Button1.Enabled = False
            TxtFolder.Enabled = False
        End If
    End Sub

    Private Sub Button7_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Button5_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Label2_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Label8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label8.Click

    End Sub

    Private Sub Label7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label7.Click

    End Sub

    Private Sub Label6_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Opens the file's property sets, walks every set and property, compares each name with
    ''' PropName ignoring case, and returns the value of the first match. If nothing matches, the
    ''' result stays Nothing; a failure outside the property loop gives "ERROR". propertySets is a
    ''' class-level field, so it is replaced and released on every call.
    ''' </summary>
    Function PullSEPropertyFromFile(ByVal name As String, ByVal PropName As String) As String
        Dim oProperty As SolidEdge.SolidEdgeFileProperties.Interop.Property  'Property
        Dim oPropSet As SolidEdge.SolidEdgeFileProperties.Interop.Properties ' Property Set

        CleanUpMemory()

        Try
            propertySets = New SolidEdge.SolidEdgeFileProperties.Interop.PropertySetsClass

            propertySets.Open(name, True)
            If propertySets Is Nothing Then
                PullSEPropertyFromFile = ("ERROR opening file property stream")
                Exit Function
            End If
            ' A Nothing entry ends the search over the sets, so any sets after it are not read.
            For Each oPropSet In propertySets
                ' Process property sets.
                If oPropSet Is Nothing Then
                    Exit For
                Else

                    For Each oProperty In oPropSet
                        ' Process properties.
                        Try
                            If Not oProperty Is Nothing Then
                                ' Display property name and value.
                                If oProperty.Name.ToUpper = PropName.ToUpper Then
                                    PullSEPropertyFromFile = oProperty.Value

                                    If Not oProperty Is Nothing Then
                                        ' ReleaseComObject returns the remaining reference count,
                                        ' so looping until it reaches zero drops every reference
                                        ' held by this runtime wrapper. Each variable is then
                                        ' cleared, so the later blocks and the Finally find
                                        ' Nothing and skip it.
                                        While Marshal.IsComObject(oProperty) AndAlso System.Runtime.InteropServices.Marshal.ReleaseComObject( _
                                            oProperty) > 0
                                        End While
                                        oProperty = Nothing
                                    End If

                                    If Not oPropSet Is Nothing Then
                                        While Marshal.IsComObject(oPropSet) AndAlso System.Runtime.InteropServices.Marshal.ReleaseComObject( _
                                            oPropSet) > 0
                                        End While
                                        oPropSet = Nothing
                                    End If

                                    If Not propertySets Is Nothing Then
                                        While Marshal.IsComObject(propertySets) AndAlso System.Runtime.InteropServices.Marshal.ReleaseComObject( _
                                            propertySets) > 0
                                        End While
                                        propertySets = Nothing
                                    End If

                                    If Not oProperty Is Nothing Then
                                        If Marshal.IsComObject(oProperty) Then Marshal.ReleaseComObject(oProperty)
                                        oProperty = Nothing
                                    End If


                                    If Not oPropSet Is Nothing Then
                                        If Marshal.IsComObject(oPropSet) Then Marshal.ReleaseComObject(oPropSet)
                                        oPropSet = Nothing
                                    End If

                                    If Not propertySets Is Nothing Then
                                        If Marshal.IsComObject(propertySets) Then Marshal.ReleaseComObject(propertySets)
                                        propertySets = Nothing
                                    End If

                                    CleanUpMemory()


                                    ' Exit Function still runs the Finally blocks, which by now
                                    ' find all three variables cleared.
                                    Exit Function
                                End If
                            End If
                        Catch ex As System.Exception

                            ' A failure on one property sets the result to "ERROR" unless its set
                            ' is MECHANICALMODELING. The loop then continues, so a later matching
                            ' property can still overwrite that "ERROR".
                            If oPropSet.Name.ToUpper <> "MECHANICALMODELING" Then
                                PullSEPropertyFromFile = ("ERROR")
                            End If
                        Finally
                            ' The current property's wrapper is released after every iteration,
                            ' match or not, before the enumerator moves on.
                            If Not oProperty Is Nothing Then
                                While Marshal.IsComObject(oProperty) AndAlso System.Runtime.InteropServices.Marshal.ReleaseComObject( _
                                    oProperty) > 0
                                End While
                                oProperty = Nothing
                            End If
                        End Try
                    Next
                End If
            Next
        Catch ex As System.Exception
            PullSEPropertyFromFile = ("ERROR")
        Finally
            ' Releases whatever the loops still hold when an exception, or a search that ended
            ' without a match, leaves the Try.
            If Not oProperty Is Nothing Then
                While Marshal.IsComObject(oProperty) AndAlso System.Runtime.InteropServices.Marshal.ReleaseComObject( _
                    oProperty) > 0
                End While
                oProperty = Nothing
            End If
            If Not oPropSet Is Nothing Then
                While Marshal.IsComObject(oPropSet) AndAlso System.Runtime.InteropServices.Marshal.ReleaseComObject( _
                    oPropSet) > 0
                End While
                oPropSet = Nothing
            End If

            If Not propertySets Is Nothing Then
                While Marshal.IsComObject(propertySets) AndAlso System.Runtime.InteropServices.Marshal.ReleaseComObject( _
                    propertySets) > 0
                End While
                propertySets = Nothing
            End If

            If Not oProperty Is Nothing Then
                If Marshal.IsComObject(oProperty) Then Marshal.ReleaseComObject(oProperty)
                oProperty = Nothing
            End If


            If Not oPropSet Is Nothing Then
                If Marshal.IsComObject(oPropSet) Then Marshal.ReleaseComObject(oPropSet)
                oPropSet = Nothing
            End If

            If Not propertySets Is Nothing Then
                If Marshal.IsComObject(propertySets) Then Marshal.ReleaseComObject(propertySets)
                propertySets = Nothing
            End If
        End Try
        CleanUpMemory()

    End Function

    ''' <summary>
    ''' Collecting, waiting for finalizers and then collecting again lets objects that only become
    ''' free once their finalizers have run, such as released COM wrappers, be reclaimed in the
    ''' second pass. Declared without a return type, the function returns Nothing.
    ''' </summary>
    Public Function CleanUpMemory()

        GC.Collect(GC.MaxGeneration)
        GC.WaitForPendingFinalizers()
        GC.Collect(GC.MaxGeneration)
        GC.WaitForPendingFinalizers()
    End Function

    ''' <summary>
    ''' The Excel type comes from an object made by CreateObject, which runs before the Try, so a
    ''' failure there reaches the caller instead of the message below. An existing objExcel is
    ''' reused, and a new instance is kept hidden. The result is never assigned, so the function
    ''' returns False.
    ''' </summary>
    Function StartExcel(ByVal bln2007 As Boolean) As Boolean
        'This function creates an instance of excel

        'make early binding a little cleaner
        ExcelType = CreateObject("Excel.Application").GetType()

        Try
            If objExcel Is Nothing Then
                objExcel = Activator.CreateInstance(ExcelType)
                objExcel.Visible = False
            End If
        Catch ex As Exception

            If objExcel Is Nothing Then
                MsgBoxCustom("Could not create Excel")
            End If
        End Try

    End Function

    ''' <summary>
    ''' excelsheet is late bound, so it must expose ActiveSheet, as the Excel application object
    ''' does. Columns 1 to 7 of row 1 receive the headings, overwriting any values already there.
    ''' Column 2 is read back by SearchForDuplicatesInSpreadsheet to get each row's file extension.
    ''' </summary>
    Function AddColumnHeadings(ByRef excelsheet) As Object
        'This function is used to add column headings to the excel spreadsheet

        'Column 1 contains the filename and path (there might be a replications with the first 3 columns)
        excelsheet.ActiveSheet.Cells(1, 1).Value = "Path"
        'Column 2 contains just the file name (sans path)
        excelsheet.ActiveSheet.Cells(1, 2).Value = "Filename"

        excelsheet.ActiveSheet.Cells(1, 3).Value = "New Path (if necessary)"
        excelsheet.ActiveSheet.Cells(1, 4).Value = "New Filename (if necessary)"
        excelsheet.ActiveSheet.Cells(1, 5).Value = "Document Number"
        excelsheet.ActiveSheet.Cells(1, 6).Value = "Revision"
        excelsheet.ActiveSheet.Cells(1, 7).Value = "Project Name"

    End Function

    ''' <summary>
    ''' Returns the part before the last separator, without the separator itself: "C:\a\b.par" gives
    ''' position 5, so Mid(...,1,4) yields "C:\a". With no separator the result is an empty string,
    ''' and with neither radio button checked it is Nothing.
    ''' </summary>
    Function ParsePath(ByVal fname As String) As String
        'This function will parse out the path from the filename.
        Dim intstartposit As Long

        If RBManaged.Checked = True Then

            intstartposit = InStrRev(fname, "/", , CompareMethod.Text)

            If intstartposit <> 0 Then
                ParsePath = Mid(fname, 1, intstartposit - 1)
            End If

            If intstartposit = 0 Then
                ParsePath = ""
            End If
        End If

        If RBNonManaged.Checked = True Then

            intstartposit = InStrRev(fname, IO.Path.DirectorySeparatorChar, , CompareMethod.Text)

            If intstartposit <> 0 Then
                ParsePath = Mid(fname, 1, intstartposit - 1)
            End If

            If intstartposit = 0 Then
                ParsePath = ""
            End If

        End If

    End Function

    ''' <summary>
    ''' CountIf first counts the cells in the active sheet's used range that equal fname, across all
    ''' columns and ignoring case. Find and FindNext then visit that many matches, and only those in
    ''' column colnumber are coloured. For example, three matches, two in colnumber and one in
    ''' column 1, give three steps and two highlighted cells. The function returns no value, and
    ''' errors are shown in a message box.
    ''' </summary>
    Function SearchForDuplicatesInSpreadsheet(ByVal fname As String, ByVal PropName As String, ByVal colnumber As Long) As String

        'This function will search the spreadsheet column for duplicate names.  If the names exist, then it will hightlight the latest cell as the one to change
        Dim rng As Microsoft.Office.Interop.Excel.Range
        Dim lookInRange As Object
        'find the usedrange
        Dim vntNamecount As Double

        Dim i As Long
        Dim rowid As Long = 1
        Dim rowidstart As Long = 0
        Dim strDocType As String

        Try
            vntNamecount = objExcel.WorksheetFunction.CountIf(objExcel.ActiveSheet.usedrange, fname)


            If vntNamecount <> 0 Then

                lookInRange = objExcel.ActiveSheet.usedrange

                ' Find matches the whole cell text, ignoring case. The search starts after the
                ' active cell and goes column by column.
                rng = lookInRange.Find(What:=fname, _
                                       After:=objExcel.ActiveCell, _
                                       LookIn:=Excel.XlFindLookIn.xlValues, _
                                       LookAt:=Excel.XlLookAt.xlWhole, _
                                       SearchOrder:=Excel.XlSearchOrder.xlByColumns, _
                                       SearchDirection:=Excel.XlSearchDirection.xlNext, _
                                       MatchCase:=False, _
                                       SearchFormat:=False)

                If Not rng Is Nothing Then
                    For i = 1 To vntNamecount
                        If rng.Column = colnumber Then
                            ' With "Document Number", a cell turns yellow unless column 2 of its
                            ' row holds a name with a DFT extension in any letter case.
                            If PropName = "Document Number" Then
                                'highlight the 3rd column as yellow if the document number are duplicated to highlight the issue
                                rowidstart = rng.Row
                                strDocType = ParseExtension(objExcel.ActiveSheet.cells(rowidstart, 2).value)
                                If UCase(strDocType) <> "DFT" Then
                                    rng.Interior.Color = RGB(255, 255, 0)
                                End If

                            ElseIf PropName = "Filename" Then
                                'highlight the 4rd column as RED if the document number are duplicated to highlight the issue
                                rng.Interior.Color = RGB(255, 0, 0)
                            End If
                        End If
                        ' FindNext continues from the last hit and wraps to the start of the
                        ' range, so stepping vntNamecount times visits each counted match once.
                        rng = lookInRange.FindNext(rng)
                    Next


                    rng = Nothing
                End If


                lookInRange = Nothing


            End If
        Catch ex As Exception
            MsgBoxCustom("Error searching for duplicate filename in the Excel spreadsheet with " & ex.Message & " " & " The probable fix for this issue is to upgrade to a newer version of EXCEL!")
        End Try


    End Function

    ''' <summary>
    ''' Returns the executable's folder with its trailing separator: "C:\Tools\App.exe" has its last
    ''' "\" at position 9 and gives "C:\Tools\". The function is Shared, so it needs no form
    ''' instance.
    ''' </summary>
    Public Shared Function GetAppPath() As String
        Dim sPath As String = Application.ExecutablePath
        Dim i As Integer = 0
        i = InStrRev(sPath, IO.Path.DirectorySeparatorChar, , CompareMethod.Text)
        If i <> 0 Then
            sPath = Mid(sPath, 1, i)
        End If
        GetAppPath = sPath
    End Function
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Lists only the .txt files directly inside strLogFileDirectory whose full path contains
    ''' "BrokenLinkFiles", then stores the newest one's name in strLogFileName. When the directory
    ''' string is empty, the list stays empty, FindLastLogFile fails on its first item and the Catch
    ''' shows its message. The result is never assigned, so the function returns False.
    ''' </summary>
    Function ReadBrokenAnalysisFiles() As Boolean

        Try

            listofPossibleLogFiles = New ArrayList
            If strLogFileDirectory = "" Then MsgBoxCustom("Error locating the default log file directory") Else ReadFileNamesFromDirectory1(strLogFileDirectory, False, "*.txt", listofPossibleLogFiles, "BrokenLinkFiles")
            'find the latest log file

            strLogFileName = FindLastLogFile(listofPossibleLogFiles)


        Catch ex As Exception
            MsgBoxCustom("Error trying to display the log file", , "Teamcenter Express bulkload")

        End Try

    End Function

    ''' <summary>
    ''' The list must hold at least one path, because Item(0) is read before the loop. The
    ''' comparison is &gt;=, so a later entry with the same timestamp wins, and the first pass
    ''' compares item 0 with itself, which makes sure a result is set. Only the name is returned,
    ''' not the folder: "C:\logs\x.txt" yields "x.txt".
    ''' </summary>
    Public Function FindLastLogFile(strfilenames As ArrayList) As String
        'returns the name of the most recently modified file in the list
        Dim file As Scripting.Interop.File
        Dim i As Long
        Dim timeofLastFile As Date

        ' fso is shared with other methods, so it is created here only if it does not exist yet.
        If fso Is Nothing Then fso = New FileSystemObject()
        file = fso.GetFile(strfilenames.Item(0))

        Dim fileName As String
        fileName = file.Name

        timeofLastFile = file.DateLastModified

        For i = 0 To strfilenames.Count - 1
            file = fso.GetFile(strfilenames(i))
            If file.DateLastModified >= timeofLastFile Then
                fileName = file.Name
                timeofLastFile = file.DateLastModified


                FindLastLogFile = fileName
            End If
        Next

    End Function

    ''' <summary>
    ''' Unlike ReadFileNamesFromDirectory, this keeps no duplicate list and forces no garbage
    ''' collection. It adds only the files whose full path contains strToCheck, ignoring case.
    ''' </summary>
    Public Sub ReadFileNamesFromDirectory1(ByVal sourceDir As String, _
     ByVal fRecursive As Boolean, ByVal filter As String, ByVal strFileNames As System.Collections.ArrayList, ByVal strToCheck As String)
        'This searches through the directory (and subdirectories if requested) and fills the strfilenames collection with the files matching the filter whose name contains strToCheck

        ' Returns the number of items found.
        Dim lngItemCount As Long


        ' Recurse into subdirectories of this directory.
        Dim di As System.IO.DirectoryInfo

        ' Make sure the directory name ends with a '\'
        Dim subDir As String
        If sourceDir.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString) = False Then _
          sourceDir += System.IO.Path.DirectorySeparatorChar

        If fRecursive = True Then

            For Each subDir In Directory.GetDirectories(sourceDir)

                di = New DirectoryInfo(subDir)

                ReadFileNamesFromDirectory1(di.FullName, fRecursive, filter, strFileNames, strToCheck)
                di = Nothing

            Next
        End If

        ' Returns the number of items found.

        lngItemCount = Directory.GetFiles(sourceDir, filter).Length

        ' Process the list of files found in the directory.
        Dim strFileName As String
        Dim fi As FileInfo

        For Each strFileName In Directory.GetFiles(sourceDir, filter)
            fi = New FileInfo(strFileName)


            ' intFileNameCount counts every file that matches the filter, including ones rejected
            ' by the strToCheck test below.
            intFileNameCount = intFileNameCount + 1
            ' The test searches the whole path, so a folder whose name contains strToCheck lets
            ' every file in it through.
            If InStr(fi.FullName, strToCheck, CompareMethod.Text) <> 0 Then
                strFileNames.Add(fi.FullName)
            End If

            fi = Nothing

        Next

        lngItemCount = 0

    End Sub


End Class
