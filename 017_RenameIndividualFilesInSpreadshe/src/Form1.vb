' Drives a spreadsheet-based copy-and-retag job. The user picks an Excel workbook whose rows list
' an old folder and file name, a new folder and file name, a note column, and then one column per
' property. Button3_Click copies each old file to its new location, or leaves it in place when no
' new name is given, and writes the row's property values into the resulting file. It reads the
' header row into arrayPropertyNames, fills PropertyValuesInOrder for each row, and hands both
' lists to one of three writers chosen by extension. Form-level state is shared by all these
' methods, so the header must be read before any row: the log stream, file system object, row
' pointer, mode flag and those two lists. The folder and time stamp in strpath and strdate name
' the log that Button4_Click opens.
Imports System.ComponentModel
Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports Microsoft.Office.Interop
Imports Microsoft.Win32
Imports SolidEdge.SEInstall.Interop

Public Class Form1

    Public objpropertySets As SolidEdge.SolidEdgeFileProperties.Interop.PropertySetsClass
    ''' <summary>
    ''' Current run mode. It starts at 0, the same value as dwModeUnmanaged, and Button3_Click
    ''' switches it to dwModeInsightXT only when the sheet it activates is named "Solid Edge SP".
    ''' The property writers compare it to decide which import-time column to skip:
    ''' InsightXT_ImportTime in that mode, TC_ImportTime otherwise.
    ''' </summary>
    Public dwMode As Integer = 0
    Public dwModeUnmanaged As Integer = 0
    Public dwModeTeamCenter As Integer = 1
    Public dwModeInsightXT As Integer = 2
    ''' <summary>
    ''' Delimiter written between a property name and its value on each name/value line of the side
    ''' file built by AddNonStructuredStorageProperty.
    ''' </summary>
    Public strSeparator As String = "4B592E0A-CB36-480D-884B-A4C9800CF718"
    ''' <summary>
    ''' Major version string read in Form1_Load and spliced into the per-user registry key path used
    ''' by ReadRegistrySettings and WriteRegistrySettings. If Form1_Load failed it stays Nothing,
    ''' and the concatenated key path then contains "Version \DataPrep".
    ''' </summary>
    Public strMajorVersion As String

    ''' <summary>
    ''' Value kinds accepted by WDSetCustomProperty, each mapped there to an Open XML variant type
    ''' element. The callers in this form only pass Text.
    ''' </summary>
    Public Enum PropertyTypes
        YesNo
        Text
        DateTime
        NumberInteger
        NumberDouble
    End Enum

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Lets the user pick the workbook, then derives the folder part of its path into strpath and
    ''' stamps strdate with the current time; together these name the log file written by
    ''' Button3_Click and opened by Button4_Click.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Index As Long
        ' Seeding FileName with the text box value makes the dialog start from the remembered
        ' workbook. If the dialog is cancelled, FileName keeps that value, so the text box is
        ' rewritten unchanged.
        OpenFileDialog1.FileName = TxtExcelSheetName.Text
        With OpenFileDialog1
            .Filter = "Excel Files (*.xlsm;*.xlsx;*.xls) | *.xlsm;*.xlsx;*.xls"
            .ShowDialog()
        End With
        TxtExcelSheetName.Text = OpenFileDialog1.FileName

        ' set the current directory to the file selected
        ' in order to make file copies easier
        Index = InStrRev(TxtExcelSheetName.Text, IO.Path.DirectorySeparatorChar, , CompareMethod.Text)
        ' InStrRev gives the position of the last directory separator and Mid keeps everything up
        ' to and including it. For example, "C:\data\list.xlsx" has its last separator at position
        ' 8, giving "C:\data\"; a path with no separator gives position 0 and an empty folder.
        strpath = Mid(TxtExcelSheetName.Text, 1, Index)
        OpenFileDialog1.Dispose()

        FSO = New Scripting.Interop.FileSystemObjectClass
        ' Stamp format is hour_minute_second, a space, then month-day-year, with no zero padding,
        ' so 9:05:03 gives "9_5_3". The stamp is taken when a workbook is browsed, not when
        ' processing starts, so two runs without browsing in between use the same log name.
        strdate = System.DateTime.Now.Hour.ToString + "_" + System.DateTime.Now.Minute.ToString + "_" + System.DateTime.Now.Second.ToString + " " + System.DateTime.Now.Month.ToString + "-" + System.DateTime.Now.Day.ToString + "-" + System.DateTime.Now.Year.ToString

    End Sub

    ''' <summary>
    ''' The End statement stops the process at once; form closing events do not run.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        End

    End Sub

    ''' <summary>
    ''' Sets the prompt, then asks the installed product for its major version. ReadRegistrySettings
    ''' needs that version to build its key path, so the registry read sits in the same Try and is
    ''' skipped when the install-data object cannot be created.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Const SEINSTALLDATA_CLASS As String = "SolidEdge.InstallData"

        Label1.Text = "Browse to find the spreadsheet containing old and new filenames"

        Dim objInstallData As SEInstallData = Nothing

        Try
            ' Need to have version data to locate debug version correctly
            objInstallData = CType(CreateObject(SEINSTALLDATA_CLASS), SEInstallData)
            strMajorVersion = objInstallData.GetMajorVersion()

            Call ReadRegistrySettings()

        Catch ex As Exception
            MsgBoxCustom("Can not determine what version of Solid Edge is loaded", MsgBoxStyle.ApplicationModal + MsgBoxStyle.OkOnly, "Data Prep - Modify Files")
            Exit Sub

        End Try

    End Sub
    ''' <summary>
    ''' Restores the last workbook path from the per-user DataPrep key into the text box. Any
    ''' exception is swallowed, so a failed read leaves the box as it was. No result is assigned, so
    ''' the function returns False.
    ''' </summary>
    Private Function ReadRegistrySettings() As Boolean

        Dim strResult As String
        Dim strName As String

        Try
            strName = "ModifyFilesDefaultSheet"
            strResult = RegValue(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Unigraphics Solutions\Solid Edge\Version " & strMajorVersion & "\DataPrep", strName)
            TxtExcelSheetName.Text = strResult

        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Stores the workbook path under the same key ReadRegistrySettings reads, creating the key
    ''' when OpenSubKey finds none. Button3_Click calls it only after Workbooks.Open succeeded, so
    ''' only a path Excel could open is remembered. No result is assigned, so it returns False.
    ''' </summary>
    Private Function WriteRegistrySettings() As Boolean

        Dim objKey As Microsoft.Win32.RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Unigraphics Solutions\Solid Edge\Version " & strMajorVersion & "\DataPrep", True)
        If objKey Is Nothing Then
            objKey = Registry.CurrentUser.CreateSubKey("Software\Unigraphics Solutions\Solid Edge\Version " & strMajorVersion & "\DataPrep")
        End If

        If Not objKey Is Nothing Then
            objKey.SetValue("ModifyFilesDefaultSheet", TxtExcelSheetName.Text)

        End If

        objKey.Close()

    End Function

    ''' <summary>
    ''' Runs the whole job. It validates the workbook path, opens a log next to the workbook, starts
    ''' or reuses the hidden Excel instance, picks the sheet, finds the marker row and reads the
    ''' property names. It then walks the rows copying files and writing properties, and finally
    ''' closes Excel and writes the totals. Rows are independent: read, copy and write failures are
    ''' logged and the loop moves to the next row.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Dim Index As Long
        Dim blnFolderExists As Boolean
        Dim blnNewFileExists As Boolean
        Dim blnOldFileExists As Boolean
        Dim dwLocalID As Integer
        Dim objWorksheet As Excel.Worksheet
        Dim LngIndex As Long
        Dim i As Long
        ' Counts rows whose target file exists after the copy step. Rows changed in place leave
        ' through Continue For before reaching the increment, so they are never counted here.
        Dim IntCopyCounter As Long = 0

        Dim strOldFileExtension As String

        Dim blnPropertiesApplied As Boolean
        Dim blnCopyConfigFile As Boolean = False

        ' ReadColumnNames reads property names from this row, so the header holding the property
        ' names is read from the first row regardless of where the "Filename" marker is found
        ' further down.
        intHeaderRow = 1

        Try
            ' A fresh file system object is made on every run because the end of the previous run
            ' sets FSO to Nothing.
            FSO = New Scripting.Interop.FileSystemObjectClass
        Catch e1 As Exception
            MsgBoxCustom("Error creating File System OBJECT to copy files with")
            End
        End Try

        If FSO.FileExists(TxtExcelSheetName.Text) = False Then
            MsgBoxCustom("Invalid file name.")
            Exit Sub
        End If

        ' set the current directory to the file selected
        ' in order to copy the files to the appropriate location
        Index = InStrRev(TxtExcelSheetName.Text, IO.Path.DirectorySeparatorChar, , CompareMethod.Text)
        ' Same folder derivation as Button1_Click, repeated here because the path may have been
        ' typed or restored from the registry rather than browsed.
        strpath = Mid(TxtExcelSheetName.Text, 1, Index)

        ' Create the logfile to track all actions
        Try
            ' The log is created beside the workbook. Overwrite is on, so a run reusing the same
            ' strdate replaces the earlier log instead of failing.
            fTextStream = FSO.CreateTextFile(strpath & "FileRename-" & strdate & ".log", True, False)
        Catch e1 As Exception
            MsgBoxCustom("error creating log file " & strpath & "FileRename-" & strdate & ".log", , "File Rename")
            Exit Sub
        End Try

        fTextStream.WriteLine("Log created " & System.DateTime.Now.ToString)
        fTextStream.WriteLine("   ")
        Label1.Text = "Reading spreadsheet to determine number of files to be copied"

        ' Update and Refresh repaint the label now; the long work below runs on the UI thread and
        ' would otherwise leave the old text showing.
        Me.Update()
        Me.Refresh()

        Try
            'set the regional options to US so everything will be .'s
            dwLocalID = System.Threading.Thread.CurrentThread.CurrentCulture.LCID
            ' The original culture id is saved first so later steps can restore it. en-US is then
            ' forced while Excel cell values are read, so numbers convert with a dot as the
            ' decimal separator.
            Dim uscult As New CultureInfo("en-US")
            System.Threading.Thread.CurrentThread.CurrentCulture = uscult
        Catch e1 As Exception
            MsgBoxCustom("Error setting the regional settings to US", , "Analyze files")
            Exit Sub
        End Try

        ' ExcelType is resolved from the Excel ProgID here and again inside StartExcel.
        ' StartExcel(False) then creates the hidden instance only if objExcel is still Nothing; if
        ' that fails, the application ends after the message.
        ExcelType = CreateObject("Excel.Application").GetType()

        If StartExcel(False) = False Then MsgBoxCustom("Could not create Excel") : End
        ' Open the specified excel file
        Try
            objActiveExcelSheet = objExcel.Workbooks.Open(TxtExcelSheetName.Text)
            ' The registry write follows the successful open, so the remembered default is always
            ' a workbook Excel accepted.
            WriteRegistrySettings()
        Catch e1 As Exception
            MsgBoxCustom("Error opening spreadsheet " & TxtExcelSheetName.Text)
            Exit Sub
        End Try

        ' Picks the first visible sheet whose name is one of the three expected layouts and
        ' activates it, because every later cell read goes through ActiveSheet. Hidden sheets are
        ' ignored. If no name matches, whichever sheet was active on open is used and dwMode keeps
        ' its current value.
        For Each objWorksheet In objExcel.ActiveWorkbook.Sheets

            If objWorksheet.Visible = Excel.XlSheetVisibility.xlSheetVisible Then
                If objWorksheet.Name = "Unmanaged|Insight" Or objWorksheet.Name = "Teamcenter" Or objWorksheet.Name = "Solid Edge SP" Then
                    objWorksheet.Activate()
                    If objWorksheet.Name = "Solid Edge SP" Then
                        dwMode = dwModeInsightXT
                        Exit For
                    End If
                    Exit For
                End If
            End If

        Next

        ' Scans column 2 downward from row 1 for the "Filename" marker. intStartRow ends on that
        ' row and is incremented before each data row is read, so data starts just below it. For
        ' example, a marker in row 4 gives data from row 5. If the marker is not found by row 30,
        ' the run stops.
        intStartRow = 1

        Try
            Do Until objActiveExcelSheet.ActiveSheet.Cells(intStartRow, 2).value = "Filename"
                intStartRow = intStartRow + 1
                If intStartRow > 30 Then
                    MsgBoxCustom("Can not determine start location for old file names from selected spreadsheet")
                    Exit Sub
                End If
            Loop

        Catch e1 As Exception
            MsgBoxCustom("Can not determine start location for old file names from selected spreadsheet")
            Exit Sub

        End Try

        Try
            ' Builds arrayPropertyNames from the header row. Problems are reported inside the
            ' call, and any exception that escapes is ignored here.
            ReadCustomPropertiesFromSpreadsheet()

        Catch e1 As Exception

        End Try

        ' ReadSpreadsheetToFindTotal sets how many rows the loop visits. Rows are taken
        ' consecutively from the one after the marker, so this count, not a blank-row check,
        ' bounds the run.
        IntTotalNumberOfFilesToCopy = ReadSpreadsheetToFindTotal(objActiveExcelSheet)

        Label1.Text = IntTotalNumberOfFilesToCopy.ToString & "Files found to be copied.  Click Proces button to begin copying"

        Me.Update()
        Me.Refresh()

        For i = 1 To IntTotalNumberOfFilesToCopy

            Try
                'set the regional options to US so everything will be .'s
                Dim uscult As New CultureInfo("en-US")
                ' en-US is set again at the top of each row because the previous iteration
                ' restored the user's culture before doing file work.
                System.Threading.Thread.CurrentThread.CurrentCulture = uscult
            Catch e1 As Exception
                MsgBoxCustom("Error setting the regional settings to US", , "Analyze files")
                Exit Sub
            End Try

            ' A new list per row keeps one row's values out of the next. The writers index it from
            ' zero, matching property names from position 5 onward.
            PropertyValuesInOrder = New ArrayList()
            PropertyValuesInOrder.Clear()
            blnCopyConfigFile = False
            strFileNameWithoutExtension = ""
            blnErrorOnIndividualProperty = False
            ' The row pointer advances before any read. Every Continue For below leaves it
            ' advanced, so a skipped row is never retried.
            intStartRow = intStartRow + 1

            Label1.Text = "Processing: " & i.ToString & " out of " & IntTotalNumberOfFilesToCopy.ToString & " files"

            Me.Update()
            Me.Refresh()

            Try
                ' open the OLD filename
                strOldPath = objActiveExcelSheet.ActiveSheet.cells(intStartRow, 1).value

                strOldPath = MakeSurePathEndsWithASlash(strOldPath)

                strOldFileName = objActiveExcelSheet.ActiveSheet.cells(intStartRow, 2).value
                ' The extension test takes the last four characters by starting Mid at Len-3:
                ' "frame.asm" (length 9) starts at 6 and yields ".asm". A name shorter than four
                ' characters gives a start of zero or less, so Mid raises and the row is logged as
                ' unreadable. For assemblies the base name is kept so a matching .cfg file can be
                ' copied alongside.
                If UCase(Mid(strOldFileName, Len(strOldFileName) - 3, Len(strOldFileName))) = ".ASM" Then
                    strFileNameWithoutExtension = Mid(strOldFileName, 1, Len(strOldFileName) - 4)
                    blnCopyConfigFile = True
                End If


                ' open the NEW filename
                strNewPath = objActiveExcelSheet.ActiveSheet.cells(intStartRow, 3).value
                strNewPath = MakeSurePathEndsWithASlash(strNewPath)

                strNewFileName = objActiveExcelSheet.ActiveSheet.cells(intStartRow, 4).value
                ' The new path and new name may both be empty. When their joined text is empty,
                ' the row is handled further down as an in-place property change on the old file.
                strNewFileNameWithPath = strNewPath & strNewFileName

                strOldFileNameWithPath = strOldPath & strOldFileName

                strOldFileExtension = ParseExtension(strOldFileName)

                ' Image-like extensions are rejected before any property column is read. The row
                ' gets a note appended to its fifth column and nothing is copied. The note
                ' persists because the workbook is closed with saving on at the end.
                If IsValdidFileToProcess(strOldFileExtension) = False Then
                    ' Excel file can not  be processed, possible a drawing             
                    objActiveExcelSheet.ActiveSheet.cells(intStartRow, 5).value = objActiveExcelSheet.ActiveSheet.cells(intStartRow, 5).value + " : File does not appear to be a file with editable properties."
                    Continue For
                End If

                ' Columns 6 to 9 are also read into named variables. The property writers called
                ' below take their values from PropertyValuesInOrder instead.
                strDocumentNumber = objActiveExcelSheet.ActiveSheet.cells(intStartRow, 6).value
                strRevisionNumber = objActiveExcelSheet.ActiveSheet.cells(intStartRow, 7).value
                strProjectName = objActiveExcelSheet.ActiveSheet.cells(intStartRow, 8).value
                strItemType = objActiveExcelSheet.ActiveSheet.cells(intStartRow, 9).value


                ' Collects values from column 6 up to the last header column. With ten header
                ' columns, this reads columns 6 to 10 into list positions 0 to 4, which line up
                ' with arrayPropertyNames positions 5 to 9 in the writers. CStr turns an empty
                ' cell into an empty string.
                For LngIndex = 6 To arrayPropertyNames.Count
                    PropertyValuesInOrder.Add(CStr(objActiveExcelSheet.ActiveSheet.cells(intStartRow, LngIndex).Value))
                Next

            Catch e1 As Exception
                ' Any error while reading the row's cells logs the row number and skips to the
                ' next row without touching files.
                fTextStream.WriteLine("Error reading row in spreadsheet - row# " & intStartRow.ToString)
                Continue For
            End Try

            ' FSO is normally already set at the top of the run. It is re-created here only if it
            ' has been cleared, and a failure ends the application.
            If FSO Is Nothing Then

                Try
                    FSO = New Scripting.Interop.FileSystemObjectClass
                Catch e1 As Exception
                    MsgBoxCustom("Error creating File System OBJECT to copy files with")
                    End
                End Try
            End If

            Try
                ' set the regional options back to original so processing will complete normally

                Dim uscult As New CultureInfo(dwLocalID)
                ' The user's original culture is put back before touching files, so the property
                ' writers run under the user's settings rather than en-US.
                System.Threading.Thread.CurrentThread.CurrentCulture = uscult


            Catch e1 As Exception
                MsgBoxCustom("Error resetting the regional settings to original", , "Analyze files")
                Exit Sub
            End Try

            Try
                blnOldFileExists = FSO.FileExists(strOldFileNameWithPath)

                If blnOldFileExists = False Then
                    fTextStream.WriteLine("Could not find the OLD file " & strOldFileNameWithPath.ToString)
                    ' Missing source files are reported both in the log and in the on-screen box,
                    ' and the row is skipped.
                    RichTextBox1.AppendText("Could not find the OLD file " & strOldFileNameWithPath.ToString & vbLf)
                    Continue For

                ElseIf blnOldFileExists = True Then
                    ' test to see if the folder structure is present in the Excel file
                    If strNewFileNameWithPath <> "" Then
                        ' CreateDirectoryStructure is given the full target file path, and the
                        ' copy is attempted only when it reports True. Otherwise the folder error
                        ' is logged and control falls through to the existence check below, which
                        ' also logs a copy error unless the target already exists.
                        blnFolderExists = CreateDirectoryStructure(strNewFileNameWithPath)
                        If blnFolderExists = True Then
                            ' Folders exist, copy the file to the new location
                            FSO.CopyFile(strOldFileNameWithPath, strNewFileNameWithPath)

                            If blnCopyConfigFile = True Then
                                If FSO.FileExists(strOldPath & strFileNameWithoutExtension & ".cfg") = True Then
                                    ' The .cfg target name replaces the last four characters of
                                    ' the new path, e.g. "D:\out\frame2.asm" becomes
                                    ' "D:\out\frame2.cfg". A missing source .cfg is skipped
                                    ' silently.
                                    FSO.CopyFile(strOldPath & strFileNameWithoutExtension & ".cfg", Mid(strNewFileNameWithPath, 1, Len(strNewFileNameWithPath) - 4) & ".cfg")
                                End If
                            End If

                        ElseIf blnFolderExists = False Then
                            fTextStream.WriteLine("Error creating folders for  " & strNewFileNameWithPath.ToString)
                            RichTextBox1.AppendText("Error creating folders for  " & strNewFileNameWithPath.ToString & vbLf)

                        End If
                    ElseIf strNewFileNameWithPath = "" Then ' modifying properties on a file in place
                        ' In-place mode picks a writer by the old name's last four characters.
                        ' Native .asm, .par, .psm, .dft and .pwd files go through AddSEProperty,
                        ' .dwg and .dxf through the side-file writer, and everything else through
                        ' AddNonSEProperty. Continue For then skips the copy check below.
                        If UCase(Mid(strOldFileName, Len(strOldFileName) - 3, Len(strOldFileName))) = ".ASM" Then
                            blnPropertiesApplied = AddSEProperty(arrayPropertyNames, PropertyValuesInOrder, strOldFileNameWithPath)

                        ElseIf UCase(Mid(strOldFileName, Len(strOldFileName) - 3, Len(strOldFileName))) = ".PAR" Then
                            blnPropertiesApplied = AddSEProperty(arrayPropertyNames, PropertyValuesInOrder, strOldFileNameWithPath)

                        ElseIf UCase(Mid(strOldFileName, Len(strOldFileName) - 3, Len(strOldFileName))) = ".PSM" Then
                            blnPropertiesApplied = AddSEProperty(arrayPropertyNames, PropertyValuesInOrder, strOldFileNameWithPath)

                        ElseIf UCase(Mid(strOldFileName, Len(strOldFileName) - 3, Len(strOldFileName))) = ".DFT" Then
                            blnPropertiesApplied = AddSEProperty(arrayPropertyNames, PropertyValuesInOrder, strOldFileNameWithPath)

                        ElseIf UCase(Mid(strOldFileName, Len(strOldFileName) - 3, Len(strOldFileName))) = ".PWD" Then
                            blnPropertiesApplied = AddSEProperty(arrayPropertyNames, PropertyValuesInOrder, strOldFileNameWithPath)
                            ' Tried to implement storage wizard but it every time I add DWG or DXF nothing gets added???
                        ElseIf UCase(Mid(strOldFileName, Len(strOldFileName) - 3, Len(strOldFileName))) = ".DWG" Or UCase(Mid(strOldFileName, Len(strOldFileName) - 3, Len(strOldFileName))) = ".DXF" Then
                            blnPropertiesApplied = AddNonStructuredStorageProperty(arrayPropertyNames, PropertyValuesInOrder, strOldFileNameWithPath)

                        Else
                            blnPropertiesApplied = AddNonSEProperty(arrayPropertyNames, PropertyValuesInOrder, strOldFileNameWithPath)
                        End If
                        If blnPropertiesApplied = False Then
                            fTextStream.WriteLine("Error writing properties to file " & strOldFileNameWithPath.ToString)
                            RichTextBox1.AppendText("Error writing properties to file " & strOldFileNameWithPath.ToString & vbLf)
                        End If

                        ' blnErrorOnIndividualProperty is cleared at the top of each row and set
                        ' only inside AddSEProperty. So it can report one failed property even
                        ' when the call as a whole returned True.
                        If blnErrorOnIndividualProperty = True Then
                            fTextStream.WriteLine("Error writing individual property to file " & strOldFileNameWithPath.ToString)
                            RichTextBox1.AppendText("Error writing individual property to file " & strOldFileNameWithPath.ToString & vbLf)
                        End If

                        Continue For
                    End If
                Else
                End If

                ' The copy is verified by checking that the target exists, so a target that was
                ' already there before this run also counts as copied.
                blnNewFileExists = FSO.FileExists(strNewFileNameWithPath)

                If blnNewFileExists = False Then
                    fTextStream.WriteLine("Error copying file " & strNewFileNameWithPath.ToString)
                    RichTextBox1.AppendText("Error copying file " & strNewFileNameWithPath.ToString & vbLf)

                ElseIf blnNewFileExists = True Then
                    ' adding properties
                    If UCase(Mid(strNewFileNameWithPath, Len(strNewFileNameWithPath) - 3, Len(strNewFileNameWithPath))) = ".ASM" Then
                        ' For copied rows the native-type tests look at the new path, so the
                        ' target's extension chooses the writer. For example, an old .par renamed
                        ' to .psm is still written through AddSEProperty.
                        blnPropertiesApplied = AddSEProperty(arrayPropertyNames, PropertyValuesInOrder, strNewFileNameWithPath)

                    ElseIf UCase(Mid(strNewFileNameWithPath, Len(strNewFileNameWithPath) - 3, Len(strNewFileNameWithPath))) = ".PAR" Then
                        blnPropertiesApplied = AddSEProperty(arrayPropertyNames, PropertyValuesInOrder, strNewFileNameWithPath)


                    ElseIf UCase(Mid(strNewFileNameWithPath, Len(strNewFileNameWithPath) - 3, Len(strNewFileNameWithPath))) = ".PSM" Then
                        blnPropertiesApplied = AddSEProperty(arrayPropertyNames, PropertyValuesInOrder, strNewFileNameWithPath)


                    ElseIf UCase(Mid(strNewFileNameWithPath, Len(strNewFileNameWithPath) - 3, Len(strNewFileNameWithPath))) = ".DFT" Then

                        blnPropertiesApplied = AddSEProperty(arrayPropertyNames, PropertyValuesInOrder, strNewFileNameWithPath)

                    ElseIf UCase(Mid(strNewFileNameWithPath, Len(strNewFileNameWithPath) - 3, Len(strNewFileNameWithPath))) = ".PWD" Then
                        blnPropertiesApplied = AddSEProperty(arrayPropertyNames, PropertyValuesInOrder, strNewFileNameWithPath)

                        ' Tried to implement storage wizard but it every time I add DWG or DXF nothing gets added???
                    ElseIf UCase(Mid(strOldFileName, Len(strOldFileName) - 3, Len(strOldFileName))) = ".DWG" Or UCase(Mid(strOldFileName, Len(strOldFileName) - 3, Len(strOldFileName))) = ".DXF" Then
                        blnPropertiesApplied = AddNonStructuredStorageProperty(arrayPropertyNames, PropertyValuesInOrder, strNewFileNameWithPath)

                    Else
                        blnPropertiesApplied = AddNonSEProperty(arrayPropertyNames, PropertyValuesInOrder, strNewFileNameWithPath)

                    End If

                    If blnPropertiesApplied = False Then
                        fTextStream.WriteLine("Error writing properties to file " & strNewFileNameWithPath.ToString)
                        RichTextBox1.AppendText("Error writing properties to file " & strNewFileNameWithPath.ToString & vbLf)
                    End If

                    If blnErrorOnIndividualProperty = True Then
                        fTextStream.WriteLine("Error writing individual property to file " & strNewFileNameWithPath.ToString)
                        RichTextBox1.AppendText("Error writing individual property to file " & strNewFileNameWithPath.ToString & vbLf)
                    End If

                    IntCopyCounter = IntCopyCounter + 1
                Else

                End If


            Catch e1 As Exception
                ' Any exception during the existence check, copy or property writing lands here
                ' and is logged as a copy error against the new path. For an in-place row that
                ' path is empty, so the message names no file.
                fTextStream.WriteLine("Error copying file " & strNewFileNameWithPath.ToString)
                RichTextBox1.AppendText("Error copying file " & strNewFileNameWithPath.ToString & vbLf)

            End Try

        Next
        fTextStream.WriteLine("    ")
        ' The copied figure comes from IntCopyCounter. The modified line below reports the row
        ' total from IntTotalNumberOfFilesToCopy.
        fTextStream.WriteLine("Copied " & IntCopyCounter.ToString & " out of " & IntTotalNumberOfFilesToCopy.ToString & " total files")
        RichTextBox1.AppendText("Copied " & IntCopyCounter.ToString & " out of " & IntTotalNumberOfFilesToCopy.ToString & " total files" & vbLf)

        fTextStream.WriteLine("    ")
        fTextStream.WriteLine("Modified property information for " & IntTotalNumberOfFilesToCopy.ToString & " total files")
        RichTextBox1.AppendText("Modified property information for " & IntTotalNumberOfFilesToCopy.ToString & " total files" & vbLf)

        fTextStream.WriteLine("    ")
        fTextStream.WriteLine("Finished processing " & System.DateTime.Now.ToString)

        fTextStream.Close()

        ' Clearing the stream and FSO leaves them Nothing, which is why the next run re-creates
        ' FSO at its start.
        fTextStream = Nothing
        FSO = Nothing

        Try
            'set the regional options to US so everything will be .'s
            Dim uscult As New CultureInfo("en-US")
            ' en-US is set again while Excel is shut down, mirroring the reading phase.
            System.Threading.Thread.CurrentThread.CurrentCulture = uscult
        Catch e1 As Exception
            MsgBoxCustom("Error setting the regional settings to US", , "Analyze files")
            Exit Sub
        End Try


        ' Close(True) saves the workbook, keeping any notes added to column 5 during the run. Quit
        ' then shuts down the hidden Excel instance.
        objActiveExcelSheet.Close(True)
        objExcel.Quit()

        Try
            ' set the regional options back to original so processing will complete normally

            Dim uscult As New CultureInfo(dwLocalID)
            System.Threading.Thread.CurrentThread.CurrentCulture = uscult


        Catch e1 As Exception
            MsgBoxCustom("Error resetting the regional settings to original", , "Analyze files")
            Exit Sub
        End Try

        ' Button4 opens the log, so it is enabled only once the log has been written and closed.
        Button4.Enabled = True
        Label1.Text = "Finished processing!!!"

        Me.Update()
        Me.Refresh()


    End Sub

    ''' <summary>
    ''' Opens the log in Notepad from the Windows folder. The log name is rebuilt from strpath and
    ''' strdate, so it matches the file Button3_Click wrote as long as neither has changed since.
    ''' The name is wrapped in quotes so folder names with spaces reach Notepad as one argument.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click

        Dim strTempFolder As String
        Dim oFS
        oFS = New Scripting.Interop.FileSystemObjectClass

        ' GetSpecialFolder returns the Windows directory without a trailing separator, hence the
        ' added backslash.
        strTempFolder = oFS.GetSpecialFolder(Scripting.Interop.SpecialFolderConst.WindowsFolder).Path + "\notepad.exe"
        oFS = Nothing
        Shell(strTempFolder & " """ & strpath & "FileRename-" & strdate & ".log""", AppWinStyle.NormalFocus)


    End Sub

    ''' <summary>
    ''' Turns the active sheet's header row into arrayPropertyNames, ordered by column.
    ''' Button3_Click relies on this running before any row is processed, because both the value
    ''' collection and the writers index by this list's length and positions.
    ''' </summary>
    Public Sub ReadCustomPropertiesFromSpreadsheet()


        ' to get properties and values from the Excel file the
        ' assumption is made in that the default worksheet is what is
        ' to be processed.  The default is set on the exporting side

        Dim lng As Long

        Try
            ' modify existing properties
            ' *********************************************************************************************
            ' first need to determine what columns exist in spreadsheet
            ' *********************************************************************************************
            ColumnNames = New Hashtable()

            If Not ReadColumnNames(objActiveExcelSheet.ActiveSheet) Then
                MsgBoxCustom("Error determining column names from the specified spreadsheet")
                Exit Sub
            End If

            arrayPropertyNames = New ArrayList()
            ' The list is zero-based while columns start at 1, so column n's header lands at index
            ' n-1, and the writers' starting index 5 is column 6. The Hashtable keys were added as
            ' Long, so lng must stay Long here; a boxed Integer key would not match them.
            For lng = 1 To ColumnNames.Count
                arrayPropertyNames.Add(Trim(ColumnNames(lng)))
            Next


        Catch ex As Exception
            MsgBoxCustom("Error getting and storing property names")

        End Try


    End Sub
    ''' <summary>
    ''' Reads the header row of the given sheet into ColumnNames, keyed by column number, and
    ''' records the column count in intNumberOfColumnsUsedInSpreadsheet. The parameter is untyped,
    ''' so cell access is resolved at run time.
    ''' </summary>
    Public Function ReadColumnNames(ByVal Excel) As Boolean

        'purpose: take the spreadsheet data and move it into the hash tables used to find out the information concerning
        'the specific columns that were used in the spreadsheet

        Dim lng As Long
        Dim NumberOfProperties As Long

        Dim intIndex As Long

        ' first need to find the end of the header row
        intIndex = 1
        Try
            ' Stops at the first empty header cell, so a gap in the header cuts off every column
            ' after it. For example, headers in columns 1 to 9 with column 10 empty give nine
            ' properties.
            Do Until CStr(Excel.cells(intHeaderRow, intIndex).value) = ""
                intIndex = intIndex + 1
            Loop

            ' now loop through the columns and read the header to get the column name
            NumberOfProperties = intIndex - 1
            intNumberOfColumnsUsedInSpreadsheet = NumberOfProperties

        Catch ex As Exception
            MsgBoxCustom("Error reading columns in specified spreadsheet")
            ReadColumnNames = False
        End Try


        Try
            For lng = 1 To NumberOfProperties
                ' Adding a key already present raises, which is why the caller creates a new
                ' Hashtable before each call.
                ColumnNames.Add(lng, Trim(Excel.cells(intHeaderRow, lng).value))
            Next
            Return True

        Catch ex As Exception
            MsgBoxCustom("Error storing column information read from spreadsheet")
            Return False

        End Try

    End Function
    ''' <summary>
    ''' Decides whether a file is edited as an Open XML package through WDSetCoreProperty and
    ''' WDSetCustomProperty. The test is a substring match on the upper-cased extension. It is
    ''' case-insensitive and also accepts any longer extension containing one of the four tokens.
    ''' </summary>
    Public Function IsOffice2007(oFileExtension As String) As Boolean

        Dim blnReturn As Boolean = False

        If InStr(UCase(oFileExtension), "XLSX", CompareMethod.Text) <> 0 Then
            blnReturn = True

        ElseIf InStr(UCase(oFileExtension), "XLSM", CompareMethod.Text) <> 0 Then
            blnReturn = True

        ElseIf InStr(UCase(oFileExtension), "DOCX", CompareMethod.Text) <> 0 Then
            blnReturn = True

        ElseIf InStr(UCase(oFileExtension), "DOCM", CompareMethod.Text) <> 0 Then
            blnReturn = True

        Else

        End If

        Return blnReturn

    End Function
    ''' <summary>
    ''' Writes the row's properties into a companion file named after the target with ".tmp"
    ''' appended, replacing any earlier one, rather than into the drawing itself. Document Number,
    ''' Revision and InsightXT_ImportTime fill the first three lines in that order, blank when
    ''' absent. These are followed by one name, separator, value line for every other property whose
    ''' name and value are both non-empty.
    ''' </summary>
    Public Function AddNonStructuredStorageProperty(arrayOfprops As ArrayList, arrayOfPropValues As ArrayList, Filename As String) As Boolean

        Dim lngPropertiesCounter As Integer
        Dim strPropName As String
        Dim strPropValue As String

        Dim strDocumentNumber As String
        Dim strRevisionNumber As String
        Dim strImportTime As String 'this will capture the time of the import of the file into WC - InsightXT workflow

        Dim objPropertiesToWriteToFile As New StringBuilder
        Dim objTempStringHoldingArea As New StringBuilder

        strDocumentNumber = ""
        strRevisionNumber = ""
        strImportTime = ""

        ' With headers Document Number, Revision and Material in columns 6 to 8 and values D-1, B
        ' and Steel, the file holds: D-1, B, an empty line, then Material followed by strSeparator
        ' and Steel. If the value list is shorter than the names, the index error is caught and
        ' that column counts as blank.
        For lngPropertiesCounter = 5 To arrayOfprops.Count - 1
            Try


                ' in order to change the property need to know the name of the property and the value, which ever is
                ' present in the array at that location who s property name is listed below.


                If arrayOfPropValues(lngPropertiesCounter - 5) Is Nothing Then
                    strPropValue = ""
                Else
                    strPropValue = arrayOfPropValues(lngPropertiesCounter - 5)
                End If
                strPropName = arrayOfprops(lngPropertiesCounter)
            Catch E1 As Exception
                strPropValue = ""
                strPropName = ""

            End Try

            ' These three names are pulled out of the general list wherever their columns sit, so
            ' their values always occupy the fixed header lines.
            If strPropName = "Document Number" Then
                strDocumentNumber = strPropValue

            ElseIf strPropName = "Revision" Then
                strRevisionNumber = strPropValue

            ElseIf strPropName = "InsightXT_ImportTime" Then
                strImportTime = strPropValue

            ElseIf strPropValue <> "" And strPropName <> "" Then
                objTempStringHoldingArea.AppendLine(strPropName & strSeparator & strPropValue)

                ' there is no need to check the value since that is handled above.  Add to temp string holding area
                ' in order to keep the number/separator first than the values.  Security stream manager will look for number

            End If

        Next lngPropertiesCounter

        objPropertiesToWriteToFile.AppendLine(strDocumentNumber)
        objPropertiesToWriteToFile.AppendLine(strRevisionNumber)
        objPropertiesToWriteToFile.AppendLine(strImportTime)

        objPropertiesToWriteToFile.Append(objTempStringHoldingArea)

        ' The writer is created outside the Try, so a target that cannot be opened raises to the
        ' caller; in Button3_Click that shows as a logged copy error. Otherwise the method returns
        ' True.
        Dim SW As New StreamWriter(Filename & ".tmp", False)

        Try
            SW.Write(objPropertiesToWriteToFile.ToString)

        Finally
            If SW IsNot Nothing Then
                DirectCast(SW, IDisposable).Dispose()
            End If
        End Try

        Return True

    End Function
    ''' <summary>
    ''' Writes the row's properties into a non-native file. Open XML workbooks and documents are
    ''' edited directly as packages. Any other file is opened in the shared hidden Excel instance,
    ''' written through its document property collections, then saved. The result starts True and
    ''' becomes False on a failed open, a failed custom property or an exception in the loop; a
    ''' failed core property write is ignored.
    ''' </summary>
    Public Function AddNonSEProperty(arrayOfprops As ArrayList, arrayOfPropValues As ArrayList, Filename As String) As Boolean

        Dim lngPropertiesCounter As Integer
        Dim statustext As String
        Dim blnOffice2007 As Boolean
        Dim strPropValue As String = ""
        Dim objSEPropertySets As PropertySets = New PropertySets
        Dim objWorkbook As Excel.Workbook

        blnOffice2007 = False

        blnOffice2007 = IsOffice2007(ParseExtension(Filename))

        If blnOffice2007 = True Then
            AddNonSEProperty = True

            Try
                ' Same column walk as AddSEProperty: names from index 5, values from index 0, and
                ' the current mode's import-time column skipped. A missing or single-space value
                ' becomes "-" so the property is written rather than left empty.
                For lngPropertiesCounter = 5 To arrayOfprops.Count - 1
                    If arrayOfPropValues(lngPropertiesCounter - 5) Is Nothing Then
                        strPropValue = " "
                    Else
                        strPropValue = arrayOfPropValues(lngPropertiesCounter - 5)

                    End If

                    If dwMode = dwModeInsightXT Then
                        If arrayOfprops(lngPropertiesCounter) = "InsightXT_ImportTime" Then
                            Continue For
                        End If
                    Else
                        If arrayOfprops(lngPropertiesCounter) = "TC_ImportTime" Then

                            Continue For
                        End If
                    End If
                    ' see if the value is blank or not
                    If strPropValue = " " Then
                        ' value is blank
                        strPropValue = "-"
                    End If


                    ' Core names go to the core-properties part. On success Continue For moves on;
                    ' if WDSetCoreProperty raises, the empty Catch lets the loop carry on with the
                    ' next column.
                    If arrayOfprops(lngPropertiesCounter).ToUpper = "TITLE" Then
                        Try
                            WDSetCoreProperty(Filename, arrayOfprops(lngPropertiesCounter), strPropValue)
                            Continue For

                        Catch
                        End Try

                    ElseIf arrayOfprops(lngPropertiesCounter).ToUpper = "SUBJECT" Then
                        Try
                            WDSetCoreProperty(Filename, arrayOfprops(lngPropertiesCounter), strPropValue)
                            Continue For

                        Catch
                        End Try

                    ElseIf arrayOfprops(lngPropertiesCounter).ToUpper = "AUTHOR" Then
                        Try
                            WDSetCoreProperty(Filename, arrayOfprops(lngPropertiesCounter), strPropValue)

                            Continue For
                        Catch
                        End Try

                    ElseIf arrayOfprops(lngPropertiesCounter).ToUpper = "CATEGORY" Then

                        Try
                            WDSetCoreProperty(Filename, arrayOfprops(lngPropertiesCounter), strPropValue)
                            Continue For
                        Catch
                        End Try

                    ElseIf arrayOfprops(lngPropertiesCounter).ToUpper = "KEYWORDS" Then
                        Try
                            WDSetCoreProperty(Filename, arrayOfprops(lngPropertiesCounter), strPropValue)
                            Continue For
                        Catch
                        End Try

                    ElseIf arrayOfprops(lngPropertiesCounter).ToUpper = "COMMENTS" Then
                        Try
                            WDSetCoreProperty(Filename, arrayOfprops(lngPropertiesCounter), strPropValue)
                            Continue For
                        Catch
                        End Try

                    Else
                        Try
                            ' Revision is stored as a custom text property named "Revision
                            ' Number", the same name AddSEProperty uses in the ProjectInformation
                            ' set.
                            If arrayOfprops(lngPropertiesCounter).ToUpper = "REVISION" Then
                                WDSetCustomProperty(Filename, "Revision Number", strPropValue, PropertyTypes.Text)
                                Continue For

                            Else
                                WDSetCustomProperty(Filename, arrayOfprops(lngPropertiesCounter), strPropValue, PropertyTypes.Text)

                            End If

                        Catch ex As Exception
                            AddNonSEProperty = False

                        End Try


                    End If


                    strPropValue = " "
                Next lngPropertiesCounter
                ClearOutGarbage()

            Catch ex As Exception
                AddNonSEProperty = False
                ClearOutGarbage()

            End Try
        Else
            Try
                ' Non-package files open in the same Excel instance that holds the job workbook.
                ' The success path saves and closes them again at its end.
                objWorkbook = objExcel.Workbooks.Open(Filename)

                objExcel.Visible = False

                AddNonSEProperty = True
            Catch ex As Exception

                AddNonSEProperty = False
                If objSEPropertySets Is Nothing = False Then
                    objSEPropertySets = Nothing
                End If
                ClearOutGarbage()
                Exit Function
            End Try

            Try

                For lngPropertiesCounter = 5 To arrayOfprops.Count - 1
                    If arrayOfPropValues(lngPropertiesCounter - 5) Is Nothing Then
                        strPropValue = " "
                    Else
                        strPropValue = arrayOfPropValues(lngPropertiesCounter - 5)

                    End If

                    If dwMode = dwModeInsightXT Then
                        If arrayOfprops(lngPropertiesCounter) = "InsightXT_ImportTime" Then
                            Continue For
                        End If
                    Else
                        If arrayOfprops(lngPropertiesCounter) = "TC_ImportTime" Then

                            Continue For
                        End If
                    End If
                    ' see if the value is blank or not
                    If strPropValue = " " Then
                        ' value is blank
                        strPropValue = "-"
                    End If


                    If arrayOfprops(lngPropertiesCounter).ToUpper = "TITLE" Then
                        objWorkbook.BuiltinDocumentProperties(arrayOfprops(lngPropertiesCounter)).Value = strPropValue


                    ElseIf arrayOfprops(lngPropertiesCounter).ToUpper = "SUBJECT" Then
                        objWorkbook.BuiltinDocumentProperties(arrayOfprops(lngPropertiesCounter)).Value = strPropValue


                    ElseIf arrayOfprops(lngPropertiesCounter).ToUpper = "AUTHOR" Then
                        objWorkbook.BuiltinDocumentProperties(arrayOfprops(lngPropertiesCounter)).Value = strPropValue


                    ElseIf arrayOfprops(lngPropertiesCounter).ToUpper = "CATEGORY" Then
                        objWorkbook.BuiltinDocumentProperties(arrayOfprops(lngPropertiesCounter)).Value = strPropValue


                    ElseIf arrayOfprops(lngPropertiesCounter).ToUpper = "KEYWORDS" Then
                        objWorkbook.BuiltinDocumentProperties(arrayOfprops(lngPropertiesCounter)).Value = strPropValue


                    ElseIf arrayOfprops(lngPropertiesCounter).ToUpper = "COMMENTS" Then
                        objWorkbook.BuiltinDocumentProperties(arrayOfprops(lngPropertiesCounter)).Value = strPropValue


                    Else
                        statustext = arrayOfprops(lngPropertiesCounter).ToString
                        If statustext.ToUpper = "REVISION" Then
                            statustext = "Revision Number"
                        End If
                        Try
                            ' Existing custom properties are updated through the indexer. When the
                            ' name is absent the indexer raises, and the property is added as a
                            ' string not linked to content. The last argument fills Add's
                            ' link-source slot.
                            objWorkbook.CustomDocumentProperties(statustext).Value = strPropValue
                        Catch ex As Exception
                            Dim strsomething
                            strsomething = New Object
                            objWorkbook.CustomDocumentProperties.Add(statustext, False, Office.MsoDocProperties.msoPropertyTypeString, strPropValue, strsomething)

                        End Try

                    End If


                    strPropValue = " "
                Next lngPropertiesCounter

                objSEPropertySets.Close()
                If objSEPropertySets Is Nothing = False Then
                    objSEPropertySets = Nothing
                End If

                If objWorkbook Is Nothing = False Then
                    ' Save writes the new property values into the file on disk before Close
                    ' releases it.
                    objWorkbook.Save()
                    objWorkbook.Close()

                    objWorkbook = Nothing
                End If
                ClearOutGarbage()


            Catch ex As Exception
                AddNonSEProperty = False
                Try
                    objSEPropertySets.Close()
                    If objSEPropertySets Is Nothing = False Then
                        objSEPropertySets = Nothing
                    End If
                    ClearOutGarbage()


                Catch E1 As Exception
                    AddNonSEProperty = False
                    If objSEPropertySets Is Nothing = False Then
                        objSEPropertySets = Nothing
                    End If
                    ClearOutGarbage()


                End Try


            End Try
        End If

    End Function

    ''' <summary>
    ''' Writes a row's values into a native file through its property sets. Known names are mapped
    ''' onto their standard sets; everything else goes into the Custom set. Returns True once at
    ''' least one property was written. A file that cannot be opened, or a row where every column
    ''' was skipped, returns False, which Button3_Click logs as a failed write.
    ''' </summary>
    Public Function AddSEProperty(arrayOfprops As ArrayList, arrayOfPropValues As ArrayList, Filename As String) As Boolean
        Dim strPropValue As String
        Dim lngPropertiesCounter As Long
        Dim SEProperties As SolidEdge.SolidEdgeFileProperties.Interop.Properties = Nothing

        Dim SEProperty As SolidEdge.SolidEdgeFileProperties.Interop.[Property] = Nothing
        Dim SEProperties2 As SolidEdge.SolidEdgeFileProperties.Interop.Properties = Nothing
        Dim objFilePropertySets As SolidEdge.SolidEdgeFileProperties.Interop.PropertySets = Nothing
        Dim File As Scripting.Interop.File

        Try
            ' Only the exact attribute values listed produce the write-access message. Either way
            ' execution continues to the property-set open below, and any exception in this block
            ' is ignored.
            If FSO Is Nothing = True Then
                FSO = New Scripting.Interop.FileSystemObjectClass
            Else

                File = FSO.GetFile(Filename)
                If File.Attributes = 1 Or File.Attributes = 33 Or File.Attributes = 2048 Or File.Attributes = 4 Then
                    ' file is marked as Read/Only, Archived and Readonly, Temporary or System
                    File = Nothing
                    fTextStream.WriteLine("Error opening file with write access " & Filename.ToString)
                    RichTextBox1.AppendText("Error opening file with write access " & Filename.ToString & vbLf)

                    ClearOutGarbage()
                End If

            End If
        Catch ex As Exception

        End Try

        ' Both outputs are reset here. blnErrorOnIndividualProperty is shared with Button3_Click,
        ' which reads it after the call returns.
        AddSEProperty = False
        blnErrorOnIndividualProperty = False

        Try
            objFilePropertySets = New SolidEdge.SolidEdgeFileProperties.Interop.PropertySets
            Try
                ' If the file cannot be opened, the method returns False before any property is
                ' touched.
                objFilePropertySets.Open(Filename, False)
            Catch ex As Exception
                AddSEProperty = False
                Exit Function
            End Try

            For lngPropertiesCounter = 5 To arrayOfprops.Count - 1
                If arrayOfPropValues(lngPropertiesCounter - 5) Is Nothing Then
                    strPropValue = " "
                Else
                    strPropValue = arrayOfPropValues(lngPropertiesCounter - 5)

                End If

                ' In InsightXT mode, identity columns whose value is "-" are skipped, leaving the
                ' file's current value. The names are checked against the form-level
                ' arrayPropertyNames, which is the list Button3_Click passes in as arrayOfprops.
                If dwMode = dwModeInsightXT Then
                    If arrayPropertyNames(lngPropertiesCounter) = "Document Number" Or arrayPropertyNames(lngPropertiesCounter) = "Part Content Type" Or arrayPropertyNames(lngPropertiesCounter) = "Revision Content Type" Or arrayPropertyNames(lngPropertiesCounter) = "Content Type" Then
                        If strPropValue = "-" Then
                            Continue For
                        End If
                    End If
                End If
                If dwMode = dwModeInsightXT Then
                    If arrayOfprops(lngPropertiesCounter) = "InsightXT_ImportTime" Then
                        Continue For
                    End If
                Else
                    If arrayOfprops(lngPropertiesCounter) = "TC_ImportTime" Then

                        Continue For
                    End If
                End If

                Try
                    ' Standard names are matched case-insensitively and routed to their sets.
                    ' Title, Subject, Author, Keywords and Comments go to SummaryInformation;
                    ' Category, Manager and Company to DocumentSummaryInformation; Revision (as
                    ' "Revision Number"), Document Number and Project Name to ProjectInformation.
                    ' Material goes to MechanicalModeling and CreationLocale to
                    ' ExtendedSummaryInformation.
                    If arrayOfprops(lngPropertiesCounter).toupper = "TITLE" Then
                        SEProperties2 = DirectCast(objFilePropertySets.Item("SummaryInformation"), SolidEdge.SolidEdgeFileProperties.Interop.Properties)
                        SEProperties2("Title").value = strPropValue
                        AddSEProperty = True

                        Continue For

                    ElseIf arrayOfprops(lngPropertiesCounter).toupper = "SUBJECT" Then

                        SEProperties2 = DirectCast(objFilePropertySets.Item("SummaryInformation"), SolidEdge.SolidEdgeFileProperties.Interop.Properties)
                        SEProperties2("Subject").value = strPropValue
                        AddSEProperty = True

                        Continue For

                    ElseIf arrayOfprops(lngPropertiesCounter).toupper = "AUTHOR" Then
                        SEProperties2 = DirectCast(objFilePropertySets.Item("SummaryInformation"), SolidEdge.SolidEdgeFileProperties.Interop.Properties)
                        SEProperties2("Author").value = strPropValue
                        AddSEProperty = True

                        Continue For

                    ElseIf arrayOfprops(lngPropertiesCounter).toupper = "KEYWORDS" Then

                        SEProperties2 = DirectCast(objFilePropertySets.Item("SummaryInformation"), SolidEdge.SolidEdgeFileProperties.Interop.Properties)

                        SEProperties2("Keywords").value = strPropValue
                        AddSEProperty = True

                        Continue For

                    ElseIf arrayOfprops(lngPropertiesCounter).toupper = "COMMENTS" Then
                        SEProperties2 = DirectCast(objFilePropertySets.Item("SummaryInformation"), SolidEdge.SolidEdgeFileProperties.Interop.Properties)
                        SEProperties2("Comments").value = strPropValue
                        AddSEProperty = True

                        Continue For

                    ElseIf arrayOfprops(lngPropertiesCounter).toupper = "CATEGORY" Then
                        SEProperties2 = DirectCast(objFilePropertySets.Item("DocumentSummaryInformation"), SolidEdge.SolidEdgeFileProperties.Interop.Properties)
                        SEProperties2("Category").value = strPropValue
                        AddSEProperty = True

                        Continue For

                    ElseIf arrayOfprops(lngPropertiesCounter).toupper = "MANAGER" Then
                        SEProperties2 = DirectCast(objFilePropertySets.Item("DocumentSummaryInformation"), SolidEdge.SolidEdgeFileProperties.Interop.Properties)
                        SEProperties2("Manager").value = strPropValue
                        AddSEProperty = True

                        Continue For

                    ElseIf arrayOfprops(lngPropertiesCounter).toupper = "COMPANY" Then
                        SEProperties2 = DirectCast(objFilePropertySets.Item("DocumentSummaryInformation"), SolidEdge.SolidEdgeFileProperties.Interop.Properties)
                        SEProperties2("Company").value = strPropValue
                        AddSEProperty = True

                        Continue For

                    ElseIf arrayOfprops(lngPropertiesCounter).toupper = "MATERIAL" Then
                        Try
                            ' Material, Document Number, CreationLocale and Project Name have
                            ' guarded writes. When the standard set or entry cannot be written,
                            ' they jump to FoundCustomProperty and are stored in the Custom set
                            ' instead.
                            objFilePropertySets.Item("MechanicalModeling").Item("Material").Value = strPropValue
                            AddSEProperty = True
                            Continue For

                        Catch ex As Exception
                            GoTo FoundCustomProperty

                        End Try

                    ElseIf arrayOfprops(lngPropertiesCounter).toupper = "REVISION" Then
                        SEProperties2 = DirectCast(objFilePropertySets.Item("ProjectInformation"), SolidEdge.SolidEdgeFileProperties.Interop.Properties)
                        SEProperties2("Revision Number").Value = strPropValue
                        AddSEProperty = True

                        Continue For

                    ElseIf arrayOfprops(lngPropertiesCounter).toupper = "DOCUMENT NUMBER" Then
                        Try
                            SEProperties2 = DirectCast(objFilePropertySets.Item("ProjectInformation"), SolidEdge.SolidEdgeFileProperties.Interop.Properties)
                            SEProperties2("Document Number").Value = strPropValue
                            AddSEProperty = True

                            Continue For

                        Catch ex As Exception
                            GoTo FoundCustomProperty

                        End Try

                    ElseIf arrayOfprops(lngPropertiesCounter).toupper = "CREATIONLOCALE" Then
                        Try
                            SEProperties2 = DirectCast(objFilePropertySets.Item("ExtendedSummaryInformation"), SolidEdge.SolidEdgeFileProperties.Interop.Properties)
                            SEProperties2("Creationlocale").Value = strPropValue
                            AddSEProperty = True

                            Continue For

                        Catch ex As Exception
                            GoTo FoundCustomProperty

                        End Try

                    ElseIf arrayOfprops(lngPropertiesCounter).toupper = "PROJECT NAME" Then
                        Try
                            SEProperties2 = DirectCast(objFilePropertySets.Item("ProjectInformation"), SolidEdge.SolidEdgeFileProperties.Interop.Properties)
                            SEProperties2("Project Name").Value = strPropValue
                            AddSEProperty = True

                            Continue For

                        Catch ex As Exception
                            GoTo FoundCustomProperty
                        End Try
                    End If

                Catch ex As Exception
                    ' A failure in one of the unguarded standard writes flags an
                    ' individual-property error and jumps past the custom write, so that column is
                    ' not retried as a custom property.
                    blnErrorOnIndividualProperty = True
                    GoTo exitobjroutine
                End Try

' Reached by falling out of the If for any name outside the standard list, or by GoTo from one of
' the guarded fallbacks.
FoundCustomProperty:
                SEProperties = DirectCast(objFilePropertySets.Item("Custom"), SolidEdge.SolidEdgeFileProperties.Interop.Properties)
                ' IXT-STATUSNR is stored as an integer: Convert.ToInt32 turns "12" into 12. A
                ' non-numeric value raises, and the column is skipped without setting the result
                ' True.
                If arrayOfprops(lngPropertiesCounter).toupper = "IXT-STATUSNR" Then
                    Try
                        Dim intidforpropertyadd As Integer
                        intidforpropertyadd = Convert.ToInt32(strPropValue)
                        SEProperties.Add(arrayOfprops(lngPropertiesCounter), intidforpropertyadd)

                    Catch ex As Exception
                        GoTo exitobjroutine
                    End Try

                Else
                    ' A custom property already in the file, as on a rerun, gets the new value;
                    ' reading a missing one throws, and it is added.
                    Try
                        SEProperties(arrayOfprops(lngPropertiesCounter)).Value = strPropValue
                    Catch ex As Exception
                        SEProperties.Add(arrayOfprops(lngPropertiesCounter), strPropValue)
                    End Try

                End If

                ' The result becomes True after any one successful write and is not reset to False
                ' inside the loop.
                AddSEProperty = True

' Every path through a column, including the error jumps, ends here, so the value holder is reset
' before the next column.
exitobjroutine:
                strPropValue = " "
            Next lngPropertiesCounter


            ' Save commits all the edits to the file in one step. If no column was written, the
            ' unchanged sets are still saved and closed.
            objFilePropertySets.Save()
            objFilePropertySets.Close()

            ' Releasing the runtime callable wrappers drops the COM references at once, instead of
            ' waiting for the collector to finalize them, before ClearOutGarbage runs.
            If SEProperties Is Nothing = False Then
                If Marshal.IsComObject(SEProperties) Then Marshal.ReleaseComObject(SEProperties)
            End If
            If SEProperties2 Is Nothing = False Then
                If Marshal.IsComObject(SEProperties2) Then Marshal.ReleaseComObject(SEProperties2)
            End If
            If objFilePropertySets Is Nothing = False Then
                If Marshal.IsComObject(objFilePropertySets) Then Marshal.ReleaseComObject(objFilePropertySets)
            End If

            ClearOutGarbage()


        Catch ex As Exception
            AddSEProperty = False

        End Try

    End Function
    ''' <summary>
    ''' Kills every process whose name matches case-insensitively; process names exclude the .exe
    ''' part. Returns 0 when at least one match was killed and -2 when nothing matched. It returns 1
    ''' as soon as a kill fails, leaving any later matches running.
    ''' </summary>
    Public Function KillProcess(ByVal Name As String) As Long
        Dim Found As Boolean
        Dim Process As System.Diagnostics.Process()
        Dim obj As System.Diagnostics.Process
        Dim ProcessCount As Long

        Found = False

        Process = System.Diagnostics.Process.GetProcesses()

        For Each obj In Process
            If UCase(obj.ProcessName) = UCase(Name) Then
                Try
                    obj.Kill()
                    KillProcess = 0
                    Found = True
                Catch ex As Exception
                    KillProcess = 1
                    Process = Nothing
                    Exit Function
                End Try
            End If
            ProcessCount = ProcessCount + 1

        Next
        If Found = True Then
            KillProcess = 0
        End If
        If Found = False Then
            KillProcess = -2
        End If

    End Function
    ''' <summary>
    ''' Runs two collect-and-wait rounds: the first runs finalizers of unreachable objects, and the
    ''' second collects what those finalizers released. No result is assigned, so it returns
    ''' Nothing.
    ''' </summary>
    Public Function CleanUpMemory()

        System.GC.Collect(System.GC.MaxGeneration)
        System.GC.WaitForPendingFinalizers()
        System.GC.Collect(System.GC.MaxGeneration)
        System.GC.WaitForPendingFinalizers()

    End Function
    ''' <summary>
    ''' Resolves the Excel type from its ProgID and creates a hidden instance into objExcel only
    ''' when none exists yet, so repeated calls reuse one instance. Returns True when an instance is
    ''' available and False when creation raised.
    ''' </summary>
    Public Function StartExcel(ByVal bln2007 As Boolean) As Boolean

        StartExcel = False
        ExcelType = CreateObject("Excel.Application").GetType()
        Try
            If objExcel Is Nothing Then
                objExcel = Activator.CreateInstance(ExcelType)
                objExcel.visible = False
                StartExcel = True
            Else
                StartExcel = True
            End If
        Catch ex As Exception
            If objExcel Is Nothing Then
                MsgBoxCustom("Could not create Excel")
            End If

            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Returns the text after the last dot, e.g. "bracket.v2.par" gives "par", or an empty string
    ''' when there is no dot. For a full path whose folder holds a dot but whose file name does not,
    ''' the result runs from that folder's dot onward.
    ''' </summary>
    Public Function ParseExtension(ByVal fname As String) As String

        'purpose: returns the extension from a file name,

        'check to see if file has extension
        Dim i As Long

        i = InStrRev(fname, ".", , CompareMethod.Text)

        If i <> 0 Then
            ParseExtension = Mid$(fname, (i + 1), Len(fname))
        End If
        If i = 0 Then
            ' no extension
            ParseExtension = ""
        End If

    End Function
    ''' <summary>
    ''' Rejects common raster-image extensions and accepts everything else, including an empty
    ''' extension. The match is a case-insensitive substring test, so "TIF" already catches "tiff",
    ''' and any extension containing one of the tokens is rejected.
    ''' </summary>
    Public Function IsValdidFileToProcess(ByVal oFileExtension As String) As Boolean

        ' purpose is to determine if the file should be processed

        Dim blnReturn As Boolean = True

        If InStr(UCase(oFileExtension), "JPG", CompareMethod.Text) <> 0 Then
            blnReturn = False
        ElseIf InStr(UCase(oFileExtension), "BMP", CompareMethod.Text) <> 0 Then
            blnReturn = False
        ElseIf InStr(UCase(oFileExtension), "TIF", CompareMethod.Text) <> 0 Then
            blnReturn = False
        ElseIf InStr(UCase(oFileExtension), "TIFF", CompareMethod.Text) <> 0 Then
            blnReturn = False
        ElseIf InStr(UCase(oFileExtension), "GIF", CompareMethod.Text) <> 0 Then
            blnReturn = False
        ElseIf InStr(UCase(oFileExtension), "JPEG", CompareMethod.Text) <> 0 Then
            blnReturn = False

        End If

        Return blnReturn


    End Function
    ' *******************************************************
    ' ** Procedure to set a core file property (Office 2007+)
    ' *******************************************************
    Public Function WDSetCoreProperty(ByVal docName As String, _
                       ByVal propertyName As String, _
                       ByVal propertyValue As String) As String

        ' Sets one core property of an Open XML package by name: title, subject, author, category,
        ' keywords or comments. Each value is written twice, through PackageProperties and by
        ' editing the core-properties XML part directly. The package is saved when the Using block
        ' disposes it. Returns the element's previous text, an empty string when the element had
        ' to be created, or Nothing for any other name.
        Dim objPackagePart As System.IO.Packaging.PackagePart = Nothing
        Dim retval As String = Nothing

        ' Open the file as a Package
        Using objPackage As System.IO.Packaging.Package = _
            System.IO.Packaging.Package.Open(docName, System.IO.FileMode.Open, System.IO.FileAccess.ReadWrite)


            ' **********************************************
            ' ** 1. Find the *document* relationship item (like Word's, Excel's or PowerPoint's
            ' **    document stream in structered storage).
            ' **********************************************
            For Each objRelationship As System.IO.Packaging.PackageRelationship In _
                objPackage.GetRelationshipsByType("http://schemas.openxmlformats.org/package/2006/relationships/metadata/core-properties")

                ' Resolve relationship to part
                Dim objUri As Uri = System.IO.Packaging.PackUriHelper.ResolvePartUri(New Uri("/", UriKind.Relative), objRelationship.TargetUri)
                ' Only the first core-properties relationship is used. Its target URI is resolved
                ' against the package root to get the part.
                objPackagePart = objPackage.GetPart(objUri)

                ' Code assumes that the very first item is the one we want.
                Exit For
            Next


            ' Now we're pointing at the part relationship, setup up XML stream to make changes.
            Dim NameTbl As New System.Xml.NameTable()
            Dim nsManager As New System.Xml.XmlNamespaceManager(NameTbl)
            ' These prefixes are the ones the XPath queries below use: cp for the core-properties
            ' namespace and dc for the Dublin Core elements.
            nsManager.AddNamespace("cp", "http://schemas.openxmlformats.org/package/2006/metadata/core-properties")
            nsManager.AddNamespace("dc", "http://purl.org/dc/elements/1.1/")

            ' Load the XML into an XmlDocument object for editing
            Dim objXmlDoc As New System.Xml.XmlDocument(NameTbl)
            Dim objCorePropsItem As System.Xml.XmlNode = Nothing
            ' Clearing XmlResolver stops Load from fetching any external DTD or entity the part
            ' refers to.
            objXmlDoc.XmlResolver = Nothing
            ' If the package has no core-properties relationship, objPackagePart is still Nothing
            ' here, so GetStream raises and the exception goes to the caller.
            objXmlDoc.Load(objPackagePart.GetStream())

            ' Now we have a writable stream and an editable dom tree


            Dim objRoot As System.Xml.XmlNode = objXmlDoc.DocumentElement


            ' Set the property value

            ' The code below shows how more than one namespace may appear in the properties item.

            If propertyName.ToLower = "title" Then
                ' Mono's package rewrites the core part from PackageProperties when it closes, so they are set too.
                objPackage.PackageProperties.Title = propertyValue
                '  handles WordTitleProperty, SETitleProperty
                Try

                    ' Title and subject map to same-named dc elements. The XPath is relative to
                    ' the root, so only a direct child of it is found.
                    Dim xpath As String = String.Format("dc:{0}", propertyName.ToLower)
                    objCorePropsItem = objXmlDoc.DocumentElement.SelectSingleNode(xpath, nsManager)

                    If objCorePropsItem Is Nothing Then

                        ' Property doesn't exist - we should *create* and add it

                        objCorePropsItem = objXmlDoc.CreateElement(xpath, "http://purl.org/dc/elements/1.1/")

                        ' CreateElement with "dc:title" and the Dublin Core namespace gives a
                        ' prefixed element. A fresh element has no text, so retval becomes "" on
                        ' this path.
                        retval = objCorePropsItem.InnerText
                        objCorePropsItem.InnerText = propertyValue
                        objRoot.AppendChild(objCorePropsItem)
                        ' GetStream with FileMode.Create truncates the part before the document is
                        ' written, so shorter XML leaves no stale bytes behind.
                        objXmlDoc.Save(objPackagePart.GetStream(System.IO.FileMode.Create, System.IO.FileAccess.Write))

                    Else
                        retval = objCorePropsItem.InnerText
                        objCorePropsItem.InnerText = propertyValue
                        objXmlDoc.Save(objPackagePart.GetStream(System.IO.FileMode.Create, System.IO.FileAccess.Write))
                    End If
                Catch
                End Try
            Else
            End If


            If propertyName.ToLower = "subject" Then
                objPackage.PackageProperties.Subject = propertyValue
                ' handles WordSubjectProperty
                Try


                    Dim xpath As String = String.Format("dc:{0}", propertyName.ToLower)
                    objCorePropsItem = objXmlDoc.DocumentElement.SelectSingleNode(xpath, nsManager)

                    If objCorePropsItem Is Nothing Then

                        ' Property doesn't exist - we should *create* and add it

                        objCorePropsItem = objXmlDoc.CreateElement(xpath, "http://purl.org/dc/elements/1.1/")

                        retval = objCorePropsItem.InnerText
                        objCorePropsItem.InnerText = propertyValue
                        objRoot.AppendChild(objCorePropsItem)
                        objXmlDoc.Save(objPackagePart.GetStream(System.IO.FileMode.Create, System.IO.FileAccess.Write))

                    Else
                        retval = objCorePropsItem.InnerText
                        objCorePropsItem.InnerText = propertyValue
                        objXmlDoc.Save(objPackagePart.GetStream(System.IO.FileMode.Create, System.IO.FileAccess.Write))
                    End If
                Catch
                End Try
            Else
            End If

            If propertyName.ToLower = "author" Then
                objPackage.PackageProperties.Creator = propertyValue
                ' handles WordAuthorProperty
                Try


                    ' Author is stored in the dc:creator element, the same field
                    ' PackageProperties.Creator sets just above.
                    Dim xpath As String = String.Format("dc:{0}", "creator")
                    objCorePropsItem = objXmlDoc.DocumentElement.SelectSingleNode(xpath, nsManager)

                    If objCorePropsItem Is Nothing Then

                        ' Property doesn't exist - we should *create* and add it

                        objCorePropsItem = objXmlDoc.CreateElement(xpath, "http://purl.org/dc/elements/1.1/")
                        retval = objCorePropsItem.InnerText
                        objCorePropsItem.InnerText = propertyValue
                        objRoot.AppendChild(objCorePropsItem)
                        objXmlDoc.Save(objPackagePart.GetStream(System.IO.FileMode.Create, System.IO.FileAccess.Write))

                    Else
                        retval = objCorePropsItem.InnerText
                        objCorePropsItem.InnerText = propertyValue
                        objXmlDoc.Save(objPackagePart.GetStream(System.IO.FileMode.Create, System.IO.FileAccess.Write))
                    End If

                Catch
                End Try

            Else
            End If

            If propertyName.ToLower = "category" Then
                objPackage.PackageProperties.Category = propertyValue
                Try

                    ' handles WordCategoryProperty, SECategoryProperty
                    Dim xpath As String = String.Format("cp:{0}", propertyName.ToLower)
                    ' Category and keywords live in the cp namespace rather than dc, so both the
                    ' XPath prefix and the namespace for a new element change.
                    objCorePropsItem = objXmlDoc.DocumentElement.SelectSingleNode(xpath, nsManager)

                    If objCorePropsItem Is Nothing Then

                        ' Property doesn't exist - we should *create* and add it

                        objCorePropsItem = objXmlDoc.CreateElement(xpath, "http://schemas.openxmlformats.org/package/2006/metadata/core-properties")

                        retval = objCorePropsItem.InnerText
                        objCorePropsItem.InnerText = propertyValue
                        objRoot.AppendChild(objCorePropsItem)
                        objXmlDoc.Save(objPackagePart.GetStream(System.IO.FileMode.Create, System.IO.FileAccess.Write))

                    Else
                        retval = objCorePropsItem.InnerText
                        objCorePropsItem.InnerText = propertyValue
                        objXmlDoc.Save(objPackagePart.GetStream(System.IO.FileMode.Create, System.IO.FileAccess.Write))
                    End If

                Catch
                End Try

            Else
            End If
            If propertyName.ToLower = "keywords" Then
                objPackage.PackageProperties.Keywords = propertyValue
                Try

                    ' handles WordKeywordsProperty, SEKeywordsProperty
                    Dim xpath As String = String.Format("cp:{0}", propertyName.ToLower)
                    objCorePropsItem = objXmlDoc.DocumentElement.SelectSingleNode(xpath, nsManager)

                    If objCorePropsItem Is Nothing Then

                        ' Property doesn't exist - we should *create* and add it

                        objCorePropsItem = objXmlDoc.CreateElement(xpath, "http://schemas.openxmlformats.org/package/2006/metadata/core-properties")

                        retval = objCorePropsItem.InnerText
                        objCorePropsItem.InnerText = propertyValue
                        objRoot.AppendChild(objCorePropsItem)
                        objXmlDoc.Save(objPackagePart.GetStream(System.IO.FileMode.Create, System.IO.FileAccess.Write))

                    Else
                        retval = objCorePropsItem.InnerText
                        objCorePropsItem.InnerText = propertyValue
                        objXmlDoc.Save(objPackagePart.GetStream(System.IO.FileMode.Create, System.IO.FileAccess.Write))
                    End If
                Catch
                End Try

            Else
            End If
            If propertyName.ToLower = "comments" Then
                objPackage.PackageProperties.Description = propertyValue
                Try

                    ' handles WordCommentsProperty
                    Dim xpath As String = String.Format("dc:{0}", "description")
                    ' Comments are stored in dc:description, the element behind
                    ' PackageProperties.Description.
                    objCorePropsItem = objXmlDoc.DocumentElement.SelectSingleNode(xpath, nsManager)

                    If objCorePropsItem Is Nothing Then

                        ' Property doesn't exist - we should *create* and add it

                        objCorePropsItem = objXmlDoc.CreateElement(xpath, "http://purl.org/dc/elements/1.1/")

                        retval = objCorePropsItem.InnerText
                        objCorePropsItem.InnerText = propertyValue
                        objRoot.AppendChild(objCorePropsItem)
                        objXmlDoc.Save(objPackagePart.GetStream(System.IO.FileMode.Create, System.IO.FileAccess.Write))

                    Else
                        retval = objCorePropsItem.InnerText
                        objCorePropsItem.InnerText = propertyValue
                        objXmlDoc.Save(objPackagePart.GetStream(System.IO.FileMode.Create, System.IO.FileAccess.Write))
                    End If
                Catch
                End Try

            Else

            End If

        End Using ' Package saved when disposed

        Return retval

    End Function

    ' *******************************************************
    ' ** Procedure to set a custom file property (Office 2007)
    ' *******************************************************
    Public Function WDSetCustomProperty(ByVal docName As String, _
                                         ByVal propertyName As String, _
                                         ByVal propertyValue As Object, _
                                         ByVal propertyType As PropertyTypes) As Boolean

        ' Adds or updates one custom property in an Open XML package's custom-properties part,
        ' creating the part and its package relationship when the file has none. The value is
        ' converted to the variant type chosen by propertyType before the package is opened. The
        ' Finally disposes the package, which writes the changes. Returns True when a property was
        ' updated in place or newly added.
        Dim retval As Boolean = False
        Dim objPackagePart As System.IO.Packaging.PackagePart = Nothing

        ' WORKING STORAGE:
        Dim objXmlBaseType As System.Xml.XmlNode

        ' Determine XML property type and assign the base node
        Dim xmlBaseType As String = "vt:lpwstr"

        Dim xmlValue As String = Nothing
        ' Only Text accepts any value. The other kinds need an exact runtime type: an Integer 5
        ' passed as NumberDouble leaves xmlValue Nothing, so the call raises InvalidDataException
        ' before the file is touched. A Nothing value with a non-Text kind raises on GetType
        ' instead.
        Select Case propertyType
            Case PropertyTypes.DateTime
                xmlBaseType = "vt:filetime"
                If propertyValue.[GetType]() Is GetType(DateTime) Then
                    ' Dates use the sortable "s" format with a Z appended, giving
                    ' yyyy-MM-ddTHH:mm:ssZ. No time-zone conversion is applied.
                    xmlValue = String.Format("{0:s}Z", Convert.ToDateTime(propertyValue))
                End If

            Case PropertyTypes.NumberInteger
                xmlBaseType = "vt:i4"
                If propertyValue.[GetType]() Is GetType(Int32) Then
                    xmlValue = Convert.ToInt32(propertyValue).ToString()
                End If

            Case PropertyTypes.NumberDouble
                xmlBaseType = "vt:r8"
                If propertyValue.[GetType]() Is GetType(Double) Then
                    xmlValue = Convert.ToDouble(propertyValue).ToString()
                End If

            Case PropertyTypes.Text
                xmlBaseType = "vt:lpwstr"
                xmlValue = Convert.ToString(propertyValue)

            Case PropertyTypes.YesNo
                xmlBaseType = "vt:bool"
                If propertyValue.[GetType]() Is GetType(Boolean) Then
                    ' Booleans are lower-cased to "true" or "false".
                    xmlValue = Convert.ToBoolean(propertyValue).ToString().ToLower()
                End If

        End Select


        If xmlValue Is Nothing Then
            Throw New IO.InvalidDataException("Invalid parameter value.")
        End If

        ' Open the file as a Package
        Dim objPackage As System.IO.Packaging.Package = System.IO.Packaging.Package.Open(docName, System.IO.FileMode.Open, System.IO.FileAccess.ReadWrite)

        Try

            ' **********************************************
            ' ** 1. Find the *document* relationship item (like Word's, Excel's or PowerPoint's
            ' **    document stream in structered storage).
            ' **********************************************
            For Each objRelationship As System.IO.Packaging.PackageRelationship In _
                objPackage.GetRelationshipsByType("http://schemas.openxmlformats.org/officeDocument/2006/relationships/officeDocument")

                ' Resolve relationship to part
                Dim objUri As Uri = System.IO.Packaging.PackUriHelper.ResolvePartUri(New Uri("/", UriKind.Relative), objRelationship.TargetUri)
                ' The main document part is located here, but the custom-properties part below is
                ' found through package-level relationships, not through this part.
                objPackagePart = objPackage.GetPart(objUri)

                ' Code assumes that the very first item is the one we want.
                Exit For
            Next

            ' **********************************************
            ' ** 2. Find the part relationship item and create if don't exist
            ' **********************************************
            Dim objCustomDocPropertiesPart As System.IO.Packaging.PackagePart = Nothing
            For Each objRelationship As System.IO.Packaging.PackageRelationship In _
                objPackage.GetRelationshipsByType("http://schemas.openxmlformats.org/officeDocument/2006/relationships/custom-properties")

                ' Resolve relationship to part
                Dim objUri As Uri = System.IO.Packaging.PackUriHelper.ResolvePartUri(New Uri("/", UriKind.Relative), objRelationship.TargetUri)
                ' Only the first custom-properties relationship is used. When none exists the part
                ' stays Nothing and is created below at /docProps/custom.xml.
                objCustomDocPropertiesPart = objPackage.GetPart(objUri)

                ' Code assumes that the very first item is the one we want.
                Exit For
            Next


            ' Create XML namespace manager
            Dim NameTbl As New System.Xml.NameTable()
            Dim nsManager As New System.Xml.XmlNamespaceManager(NameTbl)
            nsManager.AddNamespace("nm", "http://schemas.openxmlformats.org/officeDocument/2006/custom-properties")
            nsManager.AddNamespace("vt", "http://schemas.openxmlformats.org/officeDocument/2006/docPropsVTypes")

            ' Now we have a writable stream and an editable dom tree
            ' Load the XML into an XmlDocument object for editing
            Dim uriProperty As New Uri("/docProps/custom.xml", UriKind.Relative)

            Dim objXmlDoc As System.Xml.XmlDocument = Nothing
            Dim objRoot As System.Xml.XmlNode = Nothing

            ' If the part doesn't exist, create it
            If objCustomDocPropertiesPart Is Nothing Then
                objXmlDoc = New System.Xml.XmlDocument(NameTbl)

                ' **********************************************
                ' ** 3A. Create the new part
                ' **********************************************
                objCustomDocPropertiesPart = objPackage.CreatePart(uriProperty, "application/vnd.openxmlformats-officedocument.custom-properties+xml")

                ' Add root node
                objRoot = objXmlDoc.CreateElement("Properties", "http://schemas.openxmlformats.org/officeDocument/2006/custom-properties")
                objRoot.Attributes.Append(objXmlDoc.CreateAttribute("xmlns:vt"))
                ' The vt prefix is declared on the root, so value elements created later with that
                ' prefix find it in scope rather than each carrying its own declaration.
                objRoot.Attributes("xmlns:vt").Value = "http://schemas.openxmlformats.org/officeDocument/2006/docPropsVTypes"
                objXmlDoc.AppendChild(objRoot)

                ' **********************************************
                ' ** 4. Create the relationship between document and part (otherwise the part can't be found by Office).
                ' **********************************************
                objPackage.CreateRelationship(uriProperty, _
                    System.IO.Packaging.TargetMode.Internal, _
                    "http://schemas.openxmlformats.org/officeDocument/2006/relationships/custom-properties")

            Else
                objXmlDoc = New System.Xml.XmlDocument(NameTbl)
                objXmlDoc.XmlResolver = Nothing
                ' An existing part is loaded with external resolution turned off, as in
                ' WDSetCoreProperty.
                objXmlDoc.Load(objCustomDocPropertiesPart.GetStream())

                objRoot = objXmlDoc.DocumentElement
            End If


            ' **********************************************
            ' ** 5. Locate the custom property item within the XML dom tree (if it exists)
            ' **********************************************
            Dim objCustomDocProperty As System.Xml.XmlNode = Nothing
            ' Names are matched exactly and case-sensitively against each property's name
            ' attribute. The query starts at the document, so only property elements directly
            ' under the Properties root are seen.
            For Each objPropertyNode As System.Xml.XmlNode In objXmlDoc.SelectNodes("nm:Properties/nm:property", nsManager)
                Dim objNameAttribute As System.Xml.XmlAttribute = objPropertyNode.Attributes("name")
                If objNameAttribute IsNot Nothing AndAlso objNameAttribute.Value = propertyName Then
                    objCustomDocProperty = objPropertyNode
                    Exit For
                End If
            Next
            objXmlBaseType = Nothing

            ' Look for underlying type identifier
            If (objCustomDocProperty IsNot Nothing) AndAlso _
                objCustomDocProperty.HasChildNodes Then
                ' The type check compares the first child's qualified name, prefix included, e.g.
                ' "vt:lpwstr". Same type: the text is replaced in place. Different type: the
                ' property is removed and rebuilt below with a new pid. A matching property with
                ' no child element is left untouched and the call returns False.
                objXmlBaseType = objCustomDocProperty.ChildNodes(0)
                If objXmlBaseType IsNot Nothing Then
                    ' Get underlying property type
                    Dim xmlExistingType As String = objXmlBaseType.Name
                    If xmlBaseType = xmlExistingType Then
                        ' Keep property type
                        objXmlBaseType.InnerText = xmlValue
                        retval = True
                    Else
                        ' Remove property and value
                        objCustomDocProperty.ParentNode.RemoveChild(objCustomDocProperty)
                        objCustomDocProperty = Nothing
                    End If
                End If
            End If


            ' Create property if it doesn't exist
            If objCustomDocProperty Is Nothing Then
                ' The new pid is one more than the last child's pid: a last pid of "7" gives "8".
                ' With no children or no pid attribute, "2" is used; a non-numeric pid is reused
                ' as it stands. Only the last child is inspected, so the result exceeds every pid
                ' only when pids rise in document order.
                Dim propertyId As String = "2"
                Dim propertyIdValue As Integer

                ' Determine highest property id in use
                Dim docProperties As System.Xml.XmlNode = objXmlDoc.DocumentElement
                If docProperties.HasChildNodes Then
                    Dim docPropertyNode As System.Xml.XmlNode = docProperties.LastChild

                    If docPropertyNode IsNot Nothing Then
                        Dim attributeProperty As System.Xml.XmlAttribute = docPropertyNode.Attributes("pid")

                        If attributeProperty IsNot Nothing Then
                            propertyId = attributeProperty.Value

                            'Increment to get highest property id 
                            If Integer.TryParse(propertyId, propertyIdValue) Then
                                propertyId = Convert.ToString(propertyIdValue + 1)
                            End If
                        End If
                    End If

                End If

                ' Add the new property with unique id number and 'fmtid' (format identifier).
                ' This new item will require a value, and underlying type.
                objCustomDocProperty = objXmlDoc.CreateElement("property", "http://schemas.openxmlformats.org/officeDocument/2006/custom-properties")
                objCustomDocProperty.Attributes.Append(objXmlDoc.CreateAttribute("name"))
                objCustomDocProperty.Attributes("name").Value = propertyName
                objCustomDocProperty.Attributes.Append(objXmlDoc.CreateAttribute("fmtid"))
                objCustomDocProperty.Attributes("fmtid").Value = "{D5CDD505-2E9C-101B-9397-08002B2CF9AE}"
                objCustomDocProperty.Attributes.Append(objXmlDoc.CreateAttribute("pid"))
                objCustomDocProperty.Attributes("pid").Value = propertyId

                objXmlBaseType = objXmlDoc.CreateElement(xmlBaseType, "http://schemas.openxmlformats.org/officeDocument/2006/docPropsVTypes")
                objXmlBaseType.InnerText = xmlValue
                objCustomDocProperty.AppendChild(objXmlBaseType)

                ' New properties go after existing ones, so the next pid lookup finds this one as
                ' the last child.
                objRoot.AppendChild(objCustomDocProperty)
                retval = True
            End If

            ' Truncating Create mode makes the rewritten XML fully replace the part's previous
            ' content.
            objXmlDoc.Save(objCustomDocPropertiesPart.GetStream(System.IO.FileMode.Create, System.IO.FileAccess.Write))

        Finally

            If objPackage IsNot Nothing Then
                ' Disposing the package writes the new or changed parts and relationship to the
                ' file, and it runs even when an earlier step raised.
                DirectCast(objPackage, IDisposable).Dispose()
            End If

        End Try

        Return retval

    End Function
    ''' <summary>
    ''' Opens the compiled help file at a fixed topic id. The locale folder comes from the en-US
    ''' LCID 1033: as four hex digits it is "0409", dropping the first two gives "09", and prefixing
    ''' "00" gives "0009". The path is then StartupPath, ResDLLs, that folder, and sesync.chm. No
    ''' result is assigned, so it returns False.
    ''' </summary>
    Public Function DisplayHelp(ByVal sender) As Boolean

        ' Call the actual HTML Help File for Solid Edge Design Management
        Dim HtmlfileName As String
        Dim lngLocaleID As Integer
        Dim OriginalCultureinfo As CultureInfo

        HtmlfileName = ""


        ' Set Regional Options to English so directory resolves to "enu"
        '(we want to show help files only in English for now)
        OriginalCultureinfo = New CultureInfo("en-US")
        lngLocaleID = OriginalCultureinfo.LCID
        HtmlfileName = String.Format("{0:x4}", lngLocaleID)
        HtmlfileName = HtmlfileName.Remove(0, 2)

        HtmlfileName = "00" & HtmlfileName

        HtmlfileName = Application.StartupPath & "\\ResDLLs\\" & HtmlfileName & "\\sesync.chm"

        System.Windows.Forms.Help.ShowHelp(sender, HtmlfileName, HelpNavigator.TopicId, "100481")

    End Function
    Private Sub Form1_HelpButtonClicked(sender As Object, e As CancelEventArgs) Handles Me.HelpButtonClicked
        ' Cancelling the event after showing help stops the form from switching to the
        ' context-help cursor.
        DisplayHelp(sender)
        e.Cancel = True
    End Sub


    Private Sub Form1_HelpRequested(sender As Object, hlpevent As HelpEventArgs) Handles Me.HelpRequested
        ' F1 presses routed to the form open the same help file and topic as the title-bar help
        ' button.
        DisplayHelp(sender)

    End Sub

End Class
