' Builds the list of files to process. File names are read from column A of an Excel sheet, then
' optionally followed through their links and paired with same-named .dft drawings. Every name
' goes into strFileNames, and upper-cased twin lists are used only for duplicate checks.
' CheckForLinks opens each file through an object created from RevMgrType, records every link
' target, reports targets that do not exist and recurses into those that do, with
' strFilesCheckedForLinks stopping repeat visits. CheckSEProperty opens a file's property sets on
' its own and flags any property without a name, while the control handlers keep the option
' checkboxes consistent.
Imports System.Resources
Imports System.Reflection

Imports System.IO
Imports System.Collections

Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Imports SolidEdge.RevisionManager.Interop
Imports SolidEdge.SolidEdgeFileProperties.Interop


Partial Public Class Form1
    Inherits System.Windows.Forms.Form
















    ''' <summary>
    ''' Check that no property of a Solid Edge file has an empty name
    ''' </summary>
    ''' <param name="Filename"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CheckSEProperty(ByVal Filename As String) As Boolean

        Dim my_properties As SolidEdge.SolidEdgeFileProperties.Interop.PropertySets = Nothing
        Dim setCounter As Integer
        Dim propertySetName As SolidEdge.SolidEdgeFileProperties.Interop.Properties = Nothing

        Dim propertiesOfSet As SolidEdge.SolidEdgeFileProperties.Interop.Properties = Nothing

        Dim propCounter As Integer
        Dim theProp As SolidEdge.SolidEdgeFileProperties.Interop.Property = Nothing

        ' Starts as True; only an unnamed property or an exception during opening or enumeration
        ' turns it False.
        CheckSEProperty = True

        Try

            ' PropertySets is a COM object, so on every path it must be closed and its reference
            ' count released, which the Finally block handles.
            my_properties = New SolidEdge.SolidEdgeFileProperties.Interop.PropertySets

            Call my_properties.Open(Filename, True)


            ' Property sets and their properties are indexed from zero to Count - 1; a file with
            ' no sets or no properties falls through and returns True.
            For setCounter = 0 To my_properties.Count - 1

                For propCounter = 0 To my_properties.Item(setCounter).Count - 1

                    If my_properties.Item(setCounter).Item(propCounter).Name = "" Then
                        CheckSEProperty = False
                        ' The first unnamed property decides the result, so the file is closed and
                        ' released here before leaving.
                        my_properties.Close()
                        If Not my_properties Is Nothing Then
                            While System.Runtime.InteropServices.Marshal.IsComObject(my_properties) AndAlso System.Runtime.InteropServices.Marshal.ReleaseComObject(my_properties) > 0
                            End While

                            ' Clearing the reference before Exit Function makes the Finally
                            ' block's Nothing test fail, so Close and release are not repeated
                            ' there.
                            my_properties = Nothing
                            CleanUpMemory()
                        End If


                        Exit Function

                    End If
                Next
            Next

        Catch ex As Exception
            ' Any exception counts as a failed check.
            CheckSEProperty = False
        Finally
            If Not my_properties Is Nothing Then
                ' Close is wrapped on its own so that a failure there does not skip the COM
                ' release below.
                Try
                    my_properties.Close()
                Catch
                End Try
                ' ReleaseComObject returns the remaining reference count, so the empty loop
                ' repeats until that count reaches zero and the object is fully released.
                While System.Runtime.InteropServices.Marshal.IsComObject(my_properties) AndAlso System.Runtime.InteropServices.Marshal.ReleaseComObject(my_properties) > 0
                End While

                my_properties = Nothing
                CleanUpMemory()
            End If
        End Try

    End Function


    ''' <summary>
    ''' Determine if file has missing links.
    ''' </summary>
    ''' <param name="strFname"></param>
    ''' <remarks></remarks>
    Public Function CheckForLinks(ByVal strFname As String)

        ' Paths are compared upper-cased, so "C:\A.PAR" and "c:\a.par" are the same file; marking
        ' the file before following its links stops files that link to each other from recursing
        ' forever.
        If strFilesCheckedForLinks.Contains(UCase(strFname)) Then
            Exit Function
        Else
            strFilesCheckedForLinks.Add(UCase(strFname))
        End If

        Dim test As Boolean = False
        Dim SolidEdgeTextStream As Scripting.Interop.TextStream
        Dim SolidEdgeLinks As Object
        Dim OccSEL As Object
        Dim SolidEdgeDoc As Object
        Dim SEDString As String


        ' Refresh repaints the label now rather than waiting for the message loop.
        LblStatus.Text = "Checking for links in : " + strFname.ToString
        LblStatus.Refresh()

        'Make the connection

        Try

            ' A new object is created for each file, with one retry after a 1 ms pause; if both
            ' fail, SolidEdgeDoc stays Nothing, the link loop below throws, and the empty Catch
            ' leaves this file with no links recorded.
            objRevMgrApp = Activator.CreateInstance(RevMgrType)

            SolidEdgeDoc = objRevMgrApp.Open(strFname)
        Catch ex As Exception

            Try

                'try again
                Threading.Thread.Sleep(1)


                objRevMgrApp = Activator.CreateInstance(RevMgrType)

                SolidEdgeDoc = objRevMgrApp.Open(strFname)
            Catch ex2 As Exception

            End Try

        End Try




        'Add up the links from the files
        Try

            ' The links collection is late bound and indexed from 1 to Count.
            SolidEdgeLinks = SolidEdgeDoc.LinkedDocuments(LinkTypeConstants.igLinkedDocumentsAll)


            For z As Long = 1 To SolidEdgeLinks.Count


                ' only parts this path needs to be run
                If InStr(SolidEdgeLinks.Item(z).FullName, "!", CompareMethod.Text) Then
                    ' For a link name containing "!", only the text before it is kept as the path:
                    ' for "C:\p\a.par!1" InStr gives 11, so Mid takes 10 characters, "C:\p\a.par".
                    SEDString = Mid(SolidEdgeLinks.Item(z).FullName, 1, InStr(SolidEdgeLinks.Item(z).FullName, "!", CompareMethod.Text) - 1)
                Else

                    SEDString = SolidEdgeLinks.Item(z).FullName
                End If

                'add in the filename
                If Not DummySpreadsheetList.Contains(UCase(SEDString)) Then
                    ' strFileNames keeps the original spelling for later processing,
                    ' DummySpreadsheetList holds the upper-cased copy used only for this test, and
                    ' intFileNameCount counts each addition.
                    strFileNames.Add(SEDString)
                    DummySpreadsheetList.Add(UCase(SEDString))

                    If CBLookForDraftWithSameName.Checked Then
                        LookForCompanionDrafts(SEDString)
                    End If

                    intFileNameCount += 1
                End If


                If fso Is Nothing Then
                    fso = New Scripting.Interop.FileSystemObject
                End If

                ' Existing targets are crawled even when already listed, because the visited check
                ' at the top of CheckForLinks is separate from the list check above.
                If fso.FileExists(SEDString) Then
                    CheckForLinks(SEDString)
                Else
                    ' A missing target is reported once for every file that links to it, but
                    ' enters ListFilesThatAreBroken only once.
                    RichTextBox1.AppendText("File has missing link: " & strFname.ToString & " ----> the missing link is " & SEDString & Chr(10))
                    LogFiletxtStream.WriteLine("File has missing link: " & strFname.ToString & " ----> the missing link is " & SEDString)

                    If Not DummyListFilesThatAreBroken.Contains(UCase(SEDString)) Then
                        ListFilesThatAreBroken.Add(SEDString)
                        DummyListFilesThatAreBroken.Add(UCase(SEDString))
                    End If
                End If

                SEDString = ""

            Next

            SolidEdgeLinks = Nothing
            SolidEdgeDoc = Nothing
            objRevMgrApp = Nothing

        Catch

        End Try


        ' Runs whether or not the link loop succeeded, since the empty Catch above lets control
        ' fall through.
        CleanUpMemory()

    End Function

    ''' <summary>
    ''' Kill Solid Edge Revision Manager
    ''' </summary>
    ''' <returns>Status</returns>
    ''' <remarks>Note:  Need to find automation key for 64 bit machine
    ''' See Q173532
    ''' Verify the CLSID for your 32-bit system:
    ''' On the [Run] line, type regedit.exe, and then click [OK].
    ''' Locate and then click the following key in the registry:
    ''' HKEY_LOCAL_MACHINE\SOFTWARE\Classes\AppID\iCnct.exe
    ''' Right click iCnct.exe, right click Permissions..., and then click Advanced.
    ''' Click the certificate and click View/Edit to view the access permissions for the selected user account. If the user account does not have this permission, click Add to add the user account privilege
    ''' Privilege
    ''' https://msdn.microsoft.com/en-us/library/bb428211.aspx
    ''' </remarks>
    Public Function KillProcess(ByVal Name As String) As Long
        ' GetProcessesByName already filters by name; the UCase test below compares the names
        ' again without regard to case.
        Dim Procs() As Process = Process.GetProcessesByName(Name)
        Dim proc As Process
        Dim KilledProc As Boolean = False

        ' Result codes: 0 when at least one matching process was killed, 1 as soon as any Kill
        ' throws (later processes are left running), and -2 when no process matched, for example
        ' when none is running.
        For Each proc In Procs


            If UCase(proc.ProcessName) = UCase(Name) Then
                Try
                    proc.Kill()
                    KillProcess = 0
                    KilledProc = True
                Catch ex As Exception
                    KillProcess = 1
                    Procs = Nothing
                    Exit Function

                End Try
            End If


        Next

        If KilledProc Then
            KillProcess = 0
        End If

        If Not KilledProc Then


            KillProcess = -2
        End If

    End Function


    Private Sub CBCrawlLinks_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBCrawlLinks.CheckedChanged

        ' Looking for companion drawings is only offered while link crawling is on.
        If CBCrawlLinks.Checked Then
            CBLookForDraftWithSameName.Enabled = True
        Else
            CBLookForDraftWithSameName.Enabled = False

        End If

    End Sub

    Private Sub RBSpecifyFolder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBSpecifyFolder.CheckedChanged

        ' Folder mode enables the folder box, Button1, the broken-link checkbox and the crawl
        ' option; leaving folder mode disables all four.
        If RBSpecifyFolder.Checked Then

            TxtFolder.Enabled = True

            Button1.Enabled = True
            CHKBXBrokenLink.Enabled = True

            CBCrawlLinks.Enabled = True

        Else

            TxtFolder.Enabled = False

            Button1.Enabled = False
            CHKBXBrokenLink.Enabled = False

            CBCrawlLinks.Enabled = False

        End If

    End Sub

    Private Sub RBStartWithFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBStartWithFile.CheckedChanged

        ' Starting from a file forces link crawling on and leaving this mode forces it off, which
        ' through CBCrawlLinks_CheckedChanged also enables or disables the companion-drawing
        ' option.
        If RBStartWithFile.Checked Then
            Button7.Enabled = True
            TxtStartingFile.Enabled = True
            CBCrawlLinks.Checked = True
        Else
            Button7.Enabled = False
            TxtStartingFile.Enabled = False
            CBCrawlLinks.Checked = False

        End If

    End Sub

    Private Sub Button7_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click

        ' Only .xls workbooks are offered, and FileName is copied into the text box however the
        ' dialog was closed.
        With OpenFileDialog1
            .Filter = "Excel Files (*.xls) | *.xls"
            .ShowDialog()
        End With

        TxtStartingFile.Text = OpenFileDialog1.FileName
        OpenFileDialog1.Dispose()

    End Sub


    ''' <summary>
    ''' Read file names from spreadsheet
    ''' </summary>
    ''' <param name="xlsName"></param>
    ''' <remarks>
    ''' Idea from
    ''' http://www.bigresource.com/Tracker/Track-excel-vba-c5BLpqio/
    ''' Note:  Need to select specific sheet if more than one exists</remarks>
    Public Sub ReadFileNamesFromSpreadsheet(ByVal xlsName As String)



        Try
            ' Holds the workbook returned by Open; cells are read from its active sheet below.
            objActiveExcelSheet = objExcel.Workbooks.Open(xlsName)
            objExcel.Visible = False
        Catch ex As Exception
            ' End stops the whole application at once when the workbook cannot be opened.
            MsgBoxCustom("Error opening spreadsheet!", MsgBoxStyle.OkOnly, "Analyze Solid Edge files for " & strPreMsg & " import")
            End

        End Try

        ' Despite its type and name, this is the 1-based row number in column A; reading stops at
        ' the first empty cell, so rows 1 to 3 filled and row 4 blank yields three names.
        Dim boolFirstPass As Long = 1

        Try

            Do Until CStr(objActiveExcelSheet.ActiveSheet.cells(boolFirstPass, 1).value) = ""


                If strFileNames.Count = 0 Then
                    strFileNames.Add(objActiveExcelSheet.ActiveSheet.cells(boolFirstPass, 1).value)
                    DummySpreadsheetList.Add(UCase(objActiveExcelSheet.ActiveSheet.cells(boolFirstPass, 1).value))


                    intFileNameCount += 1
                Else

                    ' Each name enters strFileNames once, compared upper-cased; the first row
                    ' skips this test because the list is still empty then.
                    If Not DummySpreadsheetList.Contains(UCase(objActiveExcelSheet.ActiveSheet.cells(boolFirstPass, 1).value)) Then
                        strFileNames.Add(objActiveExcelSheet.ActiveSheet.cells(boolFirstPass, 1).value)
                        DummySpreadsheetList.Add(UCase(objActiveExcelSheet.ActiveSheet.cells(boolFirstPass, 1).value))

                        intFileNameCount += 1

                    End If
                End If


                'Kill usused iCnct.exe processes that are dangling
                KillProcess("iCnct")

                ' Crawling and companion lookups run for every row, duplicates included, and
                ' CheckForLinks itself skips files it has already visited.
                If CBCrawlLinks.Checked Then
                    CheckForLinks(objActiveExcelSheet.ActiveSheet.cells(boolFirstPass, 1).value)
                End If

                If CBLookForDraftWithSameName.Checked Then
                    LookForCompanionDrafts(objActiveExcelSheet.ActiveSheet.cells(boolFirstPass, 1).value)
                End If


                boolFirstPass += 1


            Loop

        Catch ex As Exception

            ' An error stops reading at that row, and names gathered before it stay in the lists.
            MsgBoxCustom("Error reading filenames in specified spreadsheet")

        End Try

    End Sub

    Public Sub LookForCompanionDrafts(ByVal SFilename As String)

        Dim strCompanionName As String

        ' Drops the last four characters, taking the extension as a dot plus three letters:
        ' "C:\p\a.par" becomes "C:\p\a", and "C:\p\a.dft" is then looked for.
        strCompanionName = Mid(SFilename, 1, Len(SFilename) - 4)

        If fso Is Nothing Then
            fso = New Scripting.Interop.FileSystemObject

        End If

        ' Only a drawing that exists on disk and is not already listed is added, so calling this
        ' again for the same part changes nothing.
        If fso.FileExists(strCompanionName & ".dft") Then
            If Not DummySpreadsheetList.Contains(UCase(strCompanionName & ".dft")) Then
                strFileNames.Add(strCompanionName & ".dft")

                DummySpreadsheetList.Add(UCase(strCompanionName & ".dft"))
                intFileNameCount += 1
            End If
        End If

    End Sub

End Class
