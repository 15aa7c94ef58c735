' Holds the module-level state shared across the program (a FileSystemObject, an Excel application
' and workbook, path and file-name strings, and hashtables and lists of column and property names)
' together with the helper routines that use it. The helpers read a registry value, count filled
' rows in a spreadsheet, split a file path into folder, name and extension, create missing
' folders, write file properties through the Solid Edge file-properties COM library, and show
' message boxes. The path splitters feed CreateDirectoryStructure, so their input rules also apply
' to it. Each property writer opens a file's property sets, scans every set and property by name
' without regard to case, saves, then releases every COM reference and forces garbage collection.
' FSO must be assigned before CreateDirectoryStructure runs, and intStartRow before
' ReadSpreadsheetToFindTotal.
Imports Scripting.Interop
Imports SolidEdge.SolidEdgeFileProperties.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop.Excel.XlPageBreakExtent
Imports System.Runtime.CompilerServices

Module Module1
    ''' <summary>
    ''' Shared FileSystemObject that CreateDirectoryStructure dereferences directly, so it must be
    ''' created before that call.
    ''' </summary>
    Public FSO As FileSystemObject
    Public strpath As String
    Public strdate As String
    Public ExcelType As Type
    Public SEFilePropObjectType As Type
    Public objExcel As Microsoft.Office.Interop.Excel.Application
    Public strOldPath As String
    Public strOldFileName As String
    Public strNewPath As String
    Public strNewFileName As String
    ''' <summary>
    ''' First spreadsheet row that ReadSpreadsheetToFindTotal examines in column 2.
    ''' </summary>
    Public intStartRow As Long
    Public intExcelRowNumber As Long
    Public FinishedReadingSpreadsheet As Boolean
    Public IntTotalNumberOfFilesToCopy As Long
    Public strNewFileNameWithPath As String
    Public strOldFileNameWithPath As String
    Public fTextStream As TextStream
    Public objActiveExcelSheet As Workbook
    Public strRevisionNumber As String
    Public strDocumentNumber As String
    Public strProjectName As String
    Public strItemType As String
    Public SEFilePropertiesType As Type
    ''' <summary>
    ''' Module-level collection that both property writers assign, and then set to Nothing before
    ''' they return, so it holds nothing usable between calls.
    ''' </summary>
    Public propertySets As PropertySetsClass
    Public ColumnNames As Hashtable
    Public arrayPropertyNames As ArrayList
    Public intHeaderRow As Long
    Public PropertyAndValue As Hashtable
    Public PropertyValuesInOrder As ArrayList
    Public lngNumberOfFilesFound As Double
    Public intNumberOfColumnsUsedInSpreadsheet As Long
    Public strExtension As String
    Public strFileNameWithoutExtension As String
    Public blnErrorOnIndividualProperty As Boolean

    ''' <summary>
    ''' Maps the hive enum to its root key, opens Key with the one-argument OpenSubKey (read-only),
    ''' and reads ValueName, which VB converts to String. A missing subkey, a missing value or any
    ''' exception all leave the result empty (or Nothing). The error text collected locally is not
    ''' passed back.
    ''' </summary>
    Public Function RegValue(ByVal Hive As Microsoft.Win32.RegistryHive, _
                             ByVal Key As String, _
                             ByVal ValueName As String) As String

        Dim retKey As Microsoft.Win32.RegistryKey = _
            Nothing, subKey As Microsoft.Win32.RegistryKey = _
            Nothing, RootKey As Microsoft.Win32.RegistryHive, retKey1 As Microsoft.Win32.RegistryKey = Nothing

        Dim lsvalue As String = "", lsError As String
        Dim lsKey1 As String = ""

        lsError = ""

        ' A hive outside these cases leaves retKey as Nothing, so OpenSubKey throws and the Catch
        ' below swallows it.
        Select Case Hive
            Case Microsoft.Win32.RegistryHive.ClassesRoot
                retKey = Microsoft.Win32.Registry.ClassesRoot
            Case Microsoft.Win32.RegistryHive.CurrentConfig
                retKey = Microsoft.Win32.Registry.CurrentConfig
            Case Microsoft.Win32.RegistryHive.CurrentUser
                retKey = Microsoft.Win32.Registry.CurrentUser
            Case Microsoft.Win32.RegistryHive.DynData
                retKey = Microsoft.Win32.Registry.DynData
            Case Microsoft.Win32.RegistryHive.LocalMachine
                retKey = Microsoft.Win32.Registry.LocalMachine
            Case Microsoft.Win32.RegistryHive.PerformanceData
                retKey = Microsoft.Win32.Registry.PerformanceData
            Case Microsoft.Win32.RegistryHive.Users
                retKey = Microsoft.Win32.Registry.Users
        End Select

        Try
            'Grab the value from ValueName and check its value
            '
            retKey1 = retKey.OpenSubKey(Key)

            If retKey1 IsNot Nothing Then

                lsvalue = retKey1.GetValue(ValueName)

                lsKey1 = retKey1.GetValue(ValueName)

                'Close the key
                '
                retKey1.Close()
            End If

        Catch ex As Exception

            lsError = ex.Message

        Finally
            ' Runs on every path, but it only records a message locally and does not change the
            ' returned value.
            If lsError = "" And lsvalue = "" Then
                lsError = "No value found for requested registry key"
                lsKey1 = "No value found for requested registry key"
            End If
        End Try

        Return lsvalue

    End Function

    ''' <summary>
    ''' Late-bound walk down column 2 from intStartRow that stops at the first empty cell, then
    ''' returns one less than the count of filled cells. For example, with intStartRow = 5 and B5,
    ''' B6 and B7 filled but B8 empty, i ends at 3 and the result is 2.
    ''' </summary>
    Public Function ReadSpreadsheetToFindTotal(ByVal Excel As Object) As Long

        Dim i As Long
        i = 0
        While Excel.activesheet.cells(intStartRow + i, 2).value <> ""
            i = i + 1
        End While

        ReadSpreadsheetToFindTotal = i - 1

        ' Collecting and waiting for finalizers lets the runtime wrappers created by each
        ' late-bound cell lookup be finalized.
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Function
    ''' <summary>
    ''' Adds the platform separator only when it is missing, and leaves an empty path empty. For
    ''' example, "C:\Data" becomes "C:\Data\", while "C:\Data\" is returned unchanged.
    ''' </summary>
    Function MakeSurePathEndsWithASlash(path As String) As String
        Dim lngPathLength As Long

        If path = "" Then
            MakeSurePathEndsWithASlash = ""
        Else
            lngPathLength = Len(path)
            If Mid(path, lngPathLength) <> IO.Path.DirectorySeparatorChar Then
                MakeSurePathEndsWithASlash = path & IO.Path.DirectorySeparatorChar
            Else
                MakeSurePathEndsWithASlash = path
            End If
        End If
    End Function

    ''' <summary>
    ''' Creates every missing folder on the path of the given file name, one level at a time from
    ''' the drive root. Returns True when the folder already existed or once the loop finishes. The
    ''' path root ("X:\" or "/") is taken as the starting point.
    ''' </summary>
    Public Function CreateDirectoryStructure(ByVal filename As String) As Boolean
        Dim intIndent As Integer
        Dim strNewPath As String
        Dim intElapsedTime As Long
        Dim strTemp As String
        Dim lngLength As Long
        Dim lngStartPos As Long
        Dim lngEndPos As Long
        Dim strPath As String
        Dim strTempString As String
        Dim strExtension As String
        Dim strCADfilenameWithoutExtension As String

        Dim strCADfilename As String
        Dim lngLength1 As Long

        Dim strFileName2 As String
        Dim strFolderName As String

        strExtension = DetermineFileExtension(filename)

        ' strPath is the text before the last separator, so filename must contain one;
        ' DetermineFileExtension above also shows a warning unless the fourth-from-last character
        ' is a period.
        strPath = DetermineFilePath(filename)

        strCADfilenameWithoutExtension = RemoveFileExtension(filename)
        strFileName2 = RemoveFilePath(filename)
        strFileName2 = RemoveFileExtension(strFileName2)

        If FSO.FolderExists(strPath) Then
            CreateDirectoryStructure = True
        Else
            If Not FSO.FolderExists(strPath) Then
                ' A trailing separator is appended so that every folder name, including the last
                ' one, is followed by a separator that the loop can search for.
                strTemp = strPath
                strTemp = strTemp & IO.Path.DirectorySeparatorChar
                strTempString = strTemp
                ' Finds a separator in strTemp, which is always non-zero here, so the loop body
                ' runs at least once; inside the loop the position is recomputed on the remaining
                ' text.
                lngStartPos = InStr(1, strTempString, IO.Path.DirectorySeparatorChar, CompareMethod.Text)
                strTempString = strTemp
                ' Splits the path into its root, which becomes the growing strPath, and the
                ' folders after it. For example, "C:\A\B\" gives strPath "C:\" and remainder
                ' "A\B\".
                strTempString = Mid(strTempString, Len(IO.Path.GetPathRoot(strTemp)) + 1, Len(strTempString))
                strPath = Mid(strTemp, 1, Len(IO.Path.GetPathRoot(strTemp)))
                If Not (FSO.FolderExists(Mid(strTemp, 1, Len(strTemp) - 1))) Then
                    ' Trace for "C:\A\B\": first pass takes "A", creates C:\A, leaves "B\"; second
                    ' pass takes "B", creates C:\A\B, leaves "", and the position drops to 0,
                    ' ending the loop.
                    While Not lngStartPos = 0
                        lngStartPos = InStr(1, strTempString, IO.Path.DirectorySeparatorChar, CompareMethod.Text)
                        If lngStartPos = 0 Then
                            strFolderName = strTempString

                            If Not FSO.FolderExists(strPath & strFolderName) Then
                                FSO.CreateFolder(strPath & strFolderName)
                                Exit While
                            End If
                        End If
                        strFolderName = Mid(strTempString, 1, lngStartPos - 1)
                        strTempString = Mid(strTempString, lngStartPos + 1, Len(strTempString))
                        If Not FSO.FolderExists(strPath & strFolderName) Then
                            FSO.CreateFolder(strPath & strFolderName)
                        End If
                        ' A folder that still does not exist only produces a message, and the loop
                        ' carries on to deeper levels.
                        If Not FSO.FolderExists(strPath & strFolderName) Then
                            MsgBoxCustom("could not create folder " & strTemp)
                        End If
                        If Not FSO.FolderExists(strPath & strFolderName) Then
                            strPath = strPath & strFolderName & IO.Path.DirectorySeparatorChar

                        Else
                            strPath = strPath & strFolderName & IO.Path.DirectorySeparatorChar
                        End If
                        lngStartPos = InStr(1, strTempString, IO.Path.DirectorySeparatorChar, CompareMethod.Text)
                        strFolderName = ""
                    End While
                End If
                CreateDirectoryStructure = True
            Else
                CreateDirectoryStructure = False
                Exit Function
            End If
        End If
    End Function

    ''' <summary>
    ''' Assumes a three-character extension; the input needs at least four characters for Mid's
    ''' start position to be valid. "part.par" (length 8) takes ".par" from position 5 and returns
    ''' "par"; "file.step" shows the warning because position 6 holds "t", and returns "tep".
    ''' </summary>
    Public Function DetermineFileExtension(ByVal strFileName As String)
        Dim lngLength As Long
        Dim strLast3Characters As String

        lngLength = Len(strFileName)
        strLast3Characters = Mid(strFileName, lngLength - 3, lngLength)
        If Not Mid(strFileName, lngLength - 3, 1) = "." Then
            MsgBoxCustom("Filename does not have a  extension")


        End If

        DetermineFileExtension = Right(strLast3Characters, 3)
    End Function
    ''' <summary>
    ''' Returns everything before the last separator, without that separator, so "C:\A\B\f.txt"
    ''' gives "C:\A\B". With no separator the length passed to Mid is -1 and an exception is raised,
    ''' which Err.Clear does not intercept.
    ''' </summary>
    Public Function DetermineFilePath(ByVal strFname As String) As String
        Dim lngLength As Long
        Dim strTemp As String
        Dim strTempString As String
        Dim lngEndPosition As Long
        Dim lngStartPos As Long
        Dim strTempString2 As String
        Dim strPeriod As String

        lngLength = Len(strFname)
        lngEndPosition = InStrRev(strFname, IO.Path.DirectorySeparatorChar)
        strTempString = Mid(strFname, 1, lngEndPosition - 1)
        DetermineFilePath = Mid(strFname, 1, lngEndPosition - 1)
        Err.Clear()
    End Function
    ''' <summary>
    ''' Returns everything before the last period, without looking at separators, so "C:\A\f.txt"
    ''' gives "C:\A\f". The input must contain a period, or Mid receives a length of -1.
    ''' </summary>
    Public Function RemoveFileExtension(ByVal strFname As String) As String
        Dim lngLength As Long
        Dim lngEndPosition As Long
        Dim strTempString As String


        lngLength = Len(strFname)
        lngEndPosition = InStrRev(strFname, ".")
        strTempString = Mid(strFname, 1, lngEndPosition - 1)
        RemoveFileExtension = Mid(strFname, 1, lngEndPosition - 1)
        Err.Clear()
    End Function

    ''' <summary>
    ''' Returns the text after the last separator, so "C:\A\f.txt" gives "f.txt". The input needs a
    ''' separator and at least four characters, or one of the Mid calls raises an exception first.
    ''' </summary>
    Public Function RemoveFilePath(ByVal strFname As String) As String
        Dim lngLength As Long
        Dim lngEndPosition As Long
        Dim strTempString As String
        Dim strPeriod As String

        lngLength = Len(strFname)
        lngEndPosition = InStrRev(strFname, IO.Path.DirectorySeparatorChar)
        strPeriod = Mid(strFname, lngLength - 3, 1)
        strTempString = Mid(strFname, 1, lngEndPosition - 1)
        RemoveFilePath = Mid(strFname, lngEndPosition + 1, Len(strFname))
        Err.Clear()
    End Function

    Function ClearOutGarbage()
        ' Two collect-and-wait passes are used because the first runs finalizers, such as those of
        ' released COM wrappers, and the second reclaims objects those finalizers freed.
        GC.Collect(GC.MaxGeneration)
        GC.WaitForPendingFinalizers()
        GC.Collect(GC.MaxGeneration)
        GC.WaitForPendingFinalizers()

    End Function

    'Writes Document properties to file passed.
    'Returns true if successful.
    Public Function WriteSEPropertyToFileOriginal(ByVal name As String, ByVal PropName As String, ByVal PropValue As String) As Boolean
        ' Sets only the first property, in any set, whose name matches PropName; it saves and
        ' returns True at once. If nothing matches, it adds PropName to the "Custom" set and
        ' saves. Any error shows a message box and returns False.
        Dim propertySet As SolidEdge.SolidEdgeFileProperties.Interop.Properties = Nothing
        Dim prop As SolidEdge.SolidEdgeFileProperties.Interop.Property = Nothing
        SEFilePropertiesType = Type.GetTypeFromProgID("SolidEdge.FileProperties")
        Try
            WriteSEPropertyToFileOriginal = False ' presume function will fail
            Try
                ' Assigns the shared module field rather than a local, so a nested or concurrent
                ' call would replace the same reference.
                propertySets = New PropertySetsClass
                ' Open the property sets of the document.
                propertySets.Open(name, False)
                For Each propertySet In propertySets
                    For Each prop In propertySet
                        'Look for property matching PropName parameter
                        Try

                            ' Case-insensitive comparison, so "author" matches the built-in
                            ' "Author" as well as any custom property with that name.
                            If prop.Name.ToUpper = PropName.ToUpper Then
                                'Matching property found.  Assign value
                                'assigns value to property prop since prop refers to property object 
                                prop.Value = PropValue
                                propertySets.Save()
                                WriteSEPropertyToFileOriginal = True
                                If Not prop Is Nothing Then
                                    ' ReleaseComObject returns the remaining reference count;
                                    ' looping until it reaches zero drops every reference the
                                    ' runtime wrapper holds.
                                    Do While Marshal.ReleaseComObject(prop) > 0
                                    Loop
                                    prop = Nothing
                                End If
                                ' Release the COM object.
                                If Not propertySet Is Nothing Then
                                    Do While Marshal.ReleaseComObject(propertySet) > 0
                                    Loop
                                    propertySet = Nothing
                                End If
                                ' Release the COM object.
                                If Not propertySets Is Nothing Then
                                    Do While Marshal.ReleaseComObject(propertySets) > 0
                                    Loop
                                    propertySets = Nothing
                                End If
                                If Not prop Is Nothing Then
                                    Marshal.ReleaseComObject(prop)
                                    prop = Nothing
                                End If
                                ' Release the COM object.
                                If Not propertySet Is Nothing Then
                                    Marshal.ReleaseComObject(propertySet)
                                    propertySet = Nothing
                                End If
                                ' Release the COM object.
                                If Not propertySets Is Nothing Then
                                    Marshal.ReleaseComObject(propertySets)
                                    propertySets = Nothing
                                End If
                                Call ClearOutGarbage()
                                ' Leaving the function here still runs the outer Finally, but the
                                ' references are already Nothing, so its release blocks are
                                ' skipped.
                                Exit Function
                            End If

                        Catch generatedExceptionName As Exception
                            ' Rethrown to the outer Catch, which shows the error message and
                            ' returns False.
                            Throw
                        End Try
                    Next prop
                Next propertySet
                ' Reached only when no property in any set matched PropName.
                If Not WriteSEPropertyToFileOriginal Then
                    'Custom property not found so add it to custom prop collection
                    propertySets.Item("Custom").add(PropName, PropValue)
                    propertySets.Save()
                    WriteSEPropertyToFileOriginal = True
                End If
            Catch generatedExceptionName As Exception

                MsgBoxCustom("Error in function to write property values to linked file")
                WriteSEPropertyToFileOriginal = False
            End Try
        Finally
            ' Releases whatever is still held when the scan fails or the function ends without an
            ' early exit.
            If Not prop Is Nothing Then
                Do While Marshal.ReleaseComObject(prop) > 0
                Loop

                prop = Nothing
            End If

            ' Release the COM object.
            If Not propertySet Is Nothing Then
                Do While Marshal.ReleaseComObject(propertySet) > 0
                Loop

                propertySet = Nothing
            End If

            ' Release the COM object.
            If Not propertySets Is Nothing Then
                Do While Marshal.ReleaseComObject(propertySets) > 0
                Loop

                propertySets = Nothing
            End If


            If Not prop Is Nothing Then
                Marshal.ReleaseComObject(prop)
                prop = Nothing
            End If

            ' Release the COM object.
            If Not propertySet Is Nothing Then
                Marshal.ReleaseComObject(propertySet)
                propertySet = Nothing
            End If

        End Try
        Call ClearOutGarbage()

    End Function
    ''' <summary>
    ''' Three-name variant that sets every matching property rather than only the first, saves once
    ''' at the end, and returns False if any assignment threw. Names that are not found are not
    ''' added. Failures while opening or saving return False without a message.
    ''' </summary>
    Public Function WriteSEPropertyToFileOriginal(ByVal name As String, ByVal PropName1 As String, ByVal PropValue1 As String, ByVal PropName2 As String, ByVal PropValue2 As String _
                                             , ByVal PropName3 As String, ByVal PropValue3 As String) As Boolean
        Dim propertySet As SolidEdge.SolidEdgeFileProperties.Interop.Properties = Nothing
        Dim prop As SolidEdge.SolidEdgeFileProperties.Interop.Property = Nothing
        Dim blnPropertyFailed As Boolean = False

        SEFilePropertiesType = Type.GetTypeFromProgID("SolidEdge.FileProperties")

        WriteSEPropertyToFileOriginal = False ' presume function will fail
        Try
            propertySets = New PropertySetsClass
            ' Open the property sets of the document.
            propertySets.Open(name, False)
            For Each propertySet In propertySets
                For Each prop In propertySet
                    'Look for property matching PropName parameter
                    Try

                        ' The ElseIf order means a property matching more than one name takes the
                        ' earliest value; if PropName1 and PropName2 are both "Title", Title
                        ' receives PropValue1.
                        If prop.Name.ToUpper = PropName1.ToUpper Then
                            'Matching property found.  Assign value
                            'assigns value to property prop since prop refers to property object 
                            prop.Value = PropValue1
                        ElseIf prop.Name.ToUpper = PropName2.ToUpper Then
                            prop.Value = PropValue2
                        ElseIf prop.Name.ToUpper = PropName3.ToUpper Then
                            prop.Value = PropValue3
                        End If

                    Catch ex As Exception
                        ' Recorded so the result after Save reports the failed assignment.
                        blnPropertyFailed = True
                    End Try
                Next prop
            Next propertySet

            ' A single Save after the full scan, so successful assignments are kept even when
            ' another assignment failed.
            propertySets.Save()
            WriteSEPropertyToFileOriginal = Not blnPropertyFailed
            If Not prop Is Nothing Then
                Do While Marshal.ReleaseComObject(prop) > 0
                Loop

                prop = Nothing
            End If

            ' Release the COM object.
            If Not propertySet Is Nothing Then
                Do While Marshal.ReleaseComObject(propertySet) > 0
                Loop

                propertySet = Nothing
            End If

            ' Release the COM object.
            If Not propertySets Is Nothing Then
                Do While Marshal.ReleaseComObject(propertySets) > 0
                Loop

                propertySets = Nothing
            End If


            If Not prop Is Nothing Then
                Marshal.ReleaseComObject(prop)
                prop = Nothing
            End If

            ' Release the COM object.
            If Not propertySet Is Nothing Then
                Marshal.ReleaseComObject(propertySet)
                propertySet = Nothing
            End If

            ' Release the COM object.
            If Not propertySets Is Nothing Then
                Marshal.ReleaseComObject(propertySets)
                propertySets = Nothing
            End If

            Call ClearOutGarbage()

            ' Exiting here runs the Finally, but it skips the ClearOutGarbage call after the Try,
            ' which has already run above.
            Exit Function

        Catch generatedExceptionName As Exception

            WriteSEPropertyToFileOriginal = False
        Finally
            If Not prop Is Nothing Then
                Do While Marshal.ReleaseComObject(prop) > 0
                Loop

                prop = Nothing
            End If

            ' Release the COM object.
            If Not propertySet Is Nothing Then
                Do While Marshal.ReleaseComObject(propertySet) > 0
                Loop

                propertySet = Nothing
            End If

            ' Release the COM object.
            If Not propertySets Is Nothing Then
                Do While Marshal.ReleaseComObject(propertySets) > 0
                Loop

                propertySets = Nothing
            End If


            If Not prop Is Nothing Then
                Marshal.ReleaseComObject(prop)
                prop = Nothing
            End If

            ' Release the COM object.
            If Not propertySet Is Nothing Then
                Marshal.ReleaseComObject(propertySet)
                propertySet = Nothing
            End If

        End Try
        Call ClearOutGarbage()
    End Function
    ''' <summary>
    ''' Shows a message box titled with the executable's file name when no title is given. When the
    ''' prompt is shorter than the title, the prompt is padded with spaces to 50 characters beyond
    ''' the title's length, which widens the box. For example, title "App.exe" (7 characters) and
    ''' prompt "Done" give a 57-character prompt.
    ''' </summary>
    Public Function MsgBoxCustom(ByVal Prompt As Object, Optional ByVal Buttons As MsgBoxStyle = vbOKOnly, Optional Title As Object = Nothing) As MsgBoxResult
        Dim lngLength As Long
        Dim lngLengthTitle As Long
        Dim lngLengthText As Long
        Dim lngCount As Long
        Dim lngDifference As Long
        Dim strTitle As String

        Dim strText As String
        strTitle = Title
        strText = Prompt
        If Title Is Nothing Then
            strTitle = Path.GetFileName(System.Windows.Forms.Application.ExecutablePath)
        End If

        lngLengthTitle = 0
        lngLengthText = 0
        If Not strTitle Is Nothing Then
            If strText.Length < strTitle.Length Then
                lngDifference = strTitle.Length - strText.Length
                While strText.Length < strTitle.Length + 50
                    strText = strText & " "
                End While
            End If
        End If
        If Not strTitle Is Nothing Then
            MsgBox(strText, Buttons, Title)
        Else
            MsgBox(strText, Buttons)
        End If
    End Function

End Module
