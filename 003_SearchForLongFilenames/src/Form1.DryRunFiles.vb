' Switches the form between two input modes and reads file lists and broken-link reports for a dry
' run. The CSV and plain-text readers put each distinct path into the shared strFileNames list.
' They use DummySpreadsheetList, an upper-cased copy, to reject paths that differ only in letter
' case, and they raise intFileNameCount once for each path they accept. The XML reader does not
' touch those lists. It writes one worksheet row per file into the BrokenLinks sheet of
' objActiveExcelSheet, numbering rows with a running counter shared across all entries.
Imports System.IO
Imports System.Xml
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Global and shared variables"

#End Region

    ''' <summary>
    ''' Enables the controls for whichever input mode is selected and disables the other mode's
    ''' controls. Folder mode uses Button10, TxtFolder1 and the two crawl checkboxes. Dry-run mode
    ''' uses Button11, Button12 and the XML and CSV filename boxes. If neither radio button is
    ''' checked, no control's Enabled state is changed.
    ''' </summary>
    Private Sub UpdateInputRadio()
        If RBSpecifyFolderNewAtT.Checked Then
            Button10.Enabled = True
            TxtFolder1.Enabled = True
            Button11.Enabled = False
            Button12.Enabled = False
            TxtBrokenLinkXMLFilename.Enabled = False
            TxtCSVFilename.Enabled = False
            CHKBXBrokenLink.Enabled = True
            CBCrawlLinks.Enabled = True
        ElseIf RBDryRunNewAtT.Checked Then
            ' Dry-run mode is the exact inverse of folder mode, so each control below takes the
            ' opposite of its value in the branch above.
            Button10.Enabled = False
            TxtFolder1.Enabled = False
            Button11.Enabled = True
            Button12.Enabled = True
            TxtBrokenLinkXMLFilename.Enabled = True
            TxtCSVFilename.Enabled = True
            CHKBXBrokenLink.Enabled = False
            CBCrawlLinks.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' CheckedChanged fires both for the radio that becomes checked and for the one that becomes
    ''' unchecked, so one switch can call UpdateInputRadio twice. The outcome is the same either
    ''' way, because it reads only the current Checked states.
    ''' </summary>
    Private Sub RBDryRunNewAtT_CheckedChanged(sender As Object, e As EventArgs) Handles RBDryRunNewAtT.CheckedChanged
        UpdateInputRadio()

    End Sub

    Private Sub RBSpecifyFolderNewAtT_CheckedChanged(sender As Object, e As EventArgs) Handles RBSpecifyFolderNewAtT.CheckedChanged
        UpdateInputRadio()
    End Sub

    ''' <summary>
    ''' Reads a quoted CSV export line by line and adds the second quoted field of each qualifying
    ''' row to strFileNames. The header row, section marker lines and ordering rows are skipped. So
    ''' is any row whose third quoted field is not empty.
    ''' </summary>
    Public Sub ReadFilenamesFromCSVFile(strCSVFilename As String)

        Dim lngTagARGType As Integer
        Dim val2 As String
        Dim val6 As String
        Dim myStreamReader As StreamReader = Nothing
        Dim currentLine As String
        Dim strSingleLineString As String
        Dim close_outer As Boolean
        Dim LinesArray() As String
        Dim val3 As String
        Dim val8 As String
        Dim val9 As String
        Dim val12 As String
        Dim attribute1 As String
        Dim attribute2 As String
        Dim ARGStr As String
        Dim TempStr As String
        Dim ARGStr2 As String
        Dim TempStr2 As String
        Dim TempStr3 As String
        Dim closing_slash_pos As Integer

        currentLine = ""
        strSingleLineString = ""
        val2 = ""
        val6 = ""
        val12 = ""
        TempStr = ""
        TempStr2 = ""
        ARGStr = ""
        TempStr3 = ""
        ARGStr2 = ""


        close_outer = False

        If fso IsNot Nothing Then
            fso = New Scripting.Interop.FileSystemObjectClass
        End If

        LblStatus.Text = " "
        LblStatus.Refresh()

        Try
            ' If the file cannot be opened, the error is swallowed and myStreamReader stays
            ' Nothing. The first EndOfStream call below then throws, and the outer Catch ends the
            ' method without adding any names.
            myStreamReader = New StreamReader(strCSVFilename, System.Text.Encoding.UTF8)
        Catch ex As Exception

        End Try

        Try

            Dim IsInputFolder As Boolean
            Dim IsOutputFolder As Boolean

            ' index is raised before each line is tested, so the first line gets 3 and is skipped
            ' as the header. Every later line gets 4 or more and passes both index checks.
            Dim index As Integer = 2

            IsInputFolder = False
            IsOutputFolder = False
            'loop until we have processed every line in the text file

            Do While myStreamReader.EndOfStream = False

                currentLine = myStreamReader.ReadLine()
                index += 1

                LinesArray = Split(currentLine, Chr(34) + "," + Chr(34))
                If (index <> 1) And (index <> 2) And (index <> 3) Then

                    ' In InsightXT mode, the lines between the Start/End Input Folders markers and
                    ' between the Start/End Destination URL markers are skipped, and so are the
                    ' marker lines themselves. For example, a line reading Start-Input Folders
                    ' sets IsInputFolder, and every line after it jumps to Line until End-Input
                    ' Folders clears the flag.
                    If dwMode = dwModeInsightXT Then


                        ' InStr returns the 1-based match position, or 0 when there is no match,
                        ' so any match counts as True here.
                        If InStr(currentLine, "Start-Input Folders") Then
                            IsInputFolder = True
                            GoTo Line
                        ElseIf InStr(currentLine, "End-Input Folders") Then
                            IsInputFolder = False
                            GoTo Line
                        End If

                        If InStr(currentLine, "Start- Destination URL") Then
                            IsInputFolder = True
                            GoTo Line
                        ElseIf InStr(currentLine, "End- Destination URL") Then
                            IsInputFolder = False
                            GoTo Line
                        End If

                        If IsInputFolder Or IsOutputFolder Then
                            GoTo Line
                        End If

                    End If

                    ' Rows that mention Unordered, Ordered, Reverse Link or Order Number are not
                    ' file rows and contribute nothing.
                    If (InStr(currentLine, "Unordered") = 0) Then
                        If (InStr(currentLine, "Ordered") = 0) Then
                            If (InStr(currentLine, "Reverse Link") = 0) Then
                                If (InStr(currentLine, "Order Number") = 0) Then
                                    If (index >= 4) Then
                                        ' The row is cut apart by successive quote characters. For
                                        ' the row "Doc","C:\a\b.txt","", the first quoted field is
                                        ' Doc, the second is C:\a\b.txt and the third is empty.
                                        lngTagARGType = InStr(currentLine, """", CompareMethod.Text)
                                        'GET Name
                                        If (lngTagARGType <> 0) Then
                                            TempStr = Mid(currentLine, (lngTagARGType + 1), Len(currentLine))
                                            closing_slash_pos = InStr(TempStr, """", CompareMethod.Text)
                                            ' If no closing quote follows, closing_slash_pos is 0
                                            ' and Mid receives a length of -1, which throws. The
                                            ' outer Catch then ends the whole read at that row.
                                            val2 = Mid(TempStr, 1, (closing_slash_pos - 1))

                                            'GET Value
                                            TempStr2 = Mid(TempStr, closing_slash_pos + 1, Len(TempStr))
                                            ' The search for the second field starts just after
                                            ' the first field's closing quote, so a comma between
                                            ' fields is passed over.
                                            lngTagARGType = InStr(TempStr2, """", CompareMethod.Text)

                                            If (lngTagARGType <> 0) Then
                                                ARGStr = Mid(TempStr2, (lngTagARGType + 1), Len(TempStr2))

                                                closing_slash_pos = InStr(ARGStr, """", CompareMethod.Text)
                                                val6 = Mid(ARGStr, 1, (closing_slash_pos - 1))

                                                'GET Type
                                                TempStr3 = Mid(ARGStr, (closing_slash_pos + 1), Len(ARGStr))
                                                ' The third field decides whether the row is used,
                                                ' as checked below. If the row has no third quote,
                                                ' val12 keeps the empty value it was reset to, and
                                                ' the row is kept.
                                                lngTagARGType = InStr(TempStr3, """", CompareMethod.Text)
                                                If (lngTagARGType <> 0) Then
                                                    ARGStr2 = Mid(TempStr3, (lngTagARGType + 1), Len(TempStr2))

                                                    closing_slash_pos = InStr(ARGStr2, """", CompareMethod.Text)
                                                    val12 = Mid(ARGStr2, 1, (closing_slash_pos - 1))
                                                End If

                                            End If
                                        End If
                                        ' A non-empty third field marks the row as something other
                                        ' than a plain file entry, so it is dropped.
                                        If (val12 <> "") Then
                                            GoTo Line
                                        End If
                                        attribute2 = val2
                                        attribute1 = val6

                                        ' Both branches do the same thing. The comparison goes
                                        ' through the upper-cased list, so C:\A.txt followed by
                                        ' c:\a.TXT keeps only the first, and intFileNameCount
                                        ' counts only accepted names.
                                        If (strFileNames.Count = 0) Then
                                            strFileNames.Add(attribute1)
                                            DummySpreadsheetList.Add(UCase(attribute1))
                                            intFileNameCount = intFileNameCount + 1
                                        Else
                                            If Not DummySpreadsheetList.Contains(UCase(attribute1)) Then
                                                strFileNames.Add(attribute1)
                                                DummySpreadsheetList.Add(UCase(attribute1))
                                                intFileNameCount = intFileNameCount + 1
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

' Every per-row variable is cleared here, whether a row was used or skipped. This matters most for
' val12: a leftover non-empty value would cause the next row to be dropped.
Line:
                currentLine = ""
                attribute2 = ""
                attribute1 = ""
                val3 = ""
                val8 = ""
                val9 = ""
                lngTagARGType = 0
                closing_slash_pos = 0
                strSingleLineString = ""
                val2 = ""
                val6 = ""
                val12 = ""
                TempStr = ""
                TempStr2 = ""
                ARGStr = ""
                TempStr3 = ""
                ARGStr2 = ""

            Loop
            ' done reading, close the StreamReader object
            myStreamReader.Close()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Treats each non-empty line of a UTF-8 text file as one path. It adds the path to
    ''' strFileNames with the same case-insensitive duplicate check as the CSV reader. A file that
    ''' cannot be opened ends the method silently, just as in the CSV reader.
    ''' </summary>
    Public Sub ReadFilenamesFromTXTFile(strTXTFilename As String)

        Dim myStreamReader As StreamReader = Nothing
        Dim currentLine As String
        Dim close_outer As Boolean


        currentLine = ""


        close_outer = False

        If fso IsNot Nothing Then
            fso = New Scripting.Interop.FileSystemObjectClass
        End If

        LblStatus.Text = " "
        LblStatus.Refresh()

        Try
            myStreamReader = New StreamReader(strTXTFilename, System.Text.Encoding.UTF8)
        Catch ex As Exception
        End Try

        Try

            Dim fullfolder As String
            Dim val3 As String
            Dim mycntr As Integer

            mycntr = 0

            'loop until we have processed every line in the text file
            Do While myStreamReader.EndOfStream = False

                currentLine = myStreamReader.ReadLine()
                ' Blank lines are skipped, so they never add an empty entry or raise the count.
                If (currentLine <> "") Then
                    fullfolder = currentLine

                    mycntr += 1
                    val3 = mycntr

                    If (strFileNames.Count = 0) Then
                        strFileNames.Add(fullfolder)
                        DummySpreadsheetList.Add(UCase(fullfolder))
                        intFileNameCount = intFileNameCount + 1
                    Else
                        If Not DummySpreadsheetList.Contains(UCase(fullfolder)) Then
                            strFileNames.Add(fullfolder)
                            DummySpreadsheetList.Add(UCase(fullfolder))
                            intFileNameCount = intFileNameCount + 1
                        End If
                    End If
                End If
                currentLine = ""
                val3 = ""
                fullfolder = ""
            Loop
            ' done reading, close the StreamReader object
            myStreamReader.Close()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Loads a broken-link report whose root is ParentList and writes one worksheet row for each
    ''' parent file, missing file and alternate path. The result is an empty string on every path,
    ''' so callers get the outcome only through the BrokenLinks sheet.
    ''' </summary>
    Public Function ReadBrokenLinkXMLFile(xmlFileName As String) As String

        Dim i As Integer
        Dim entryCount As Integer

        Dim modelLinkListLength As Long
        Dim parentLinkListLength As Long
        Dim j As Long
        Dim m As Long
        Dim z As Integer
        Dim g As Integer
        Dim x As Integer

        Dim parentNode As XmlNode = Nothing
        Dim propertyNodes As XmlNodeList
        Dim brokenLinkNode As XmlNode
        Dim brokenLinkNodes As XmlNodeList
        Dim singleBrokenLinkFileNodes As XmlNodeList
        Dim singleBrokenLinkFileNode As XmlNode
        Dim singleAlternatePathListNode As XmlNode
        Dim singleParentBrokenLinkFileNode As XmlNode = Nothing
        Dim BrokenLinkFileNodes As XmlNodeList
        Dim BrokenLinkFileNode As XmlNode
        Dim ParentBrokenLinkList As XmlNodeList = Nothing

        brokenLinkNodes = Nothing
        singleBrokenLinkFileNodes = Nothing
        singleBrokenLinkFileNode = Nothing
        propertyNodes = Nothing
        brokenLinkNode = Nothing
        BrokenLinkFileNodes = Nothing
        BrokenLinkFileNode = Nothing

        parentLinkListLength = 0
        singleAlternatePathListNode = Nothing


        modelLinkListLength = 0

        i = 0
        j = 0

        Dim xmlDoc As XmlDocument
        Dim currentLine As String
        Dim l As Integer
        Dim a1 As Integer
        Dim BrokenLinkFileList As ArrayList
        Dim AlternatePathList As ArrayList
        Dim ParentFileList As ArrayList

        entryCount = 0
        j = 0

        xmlDoc = New XmlDocument()

        ' The status text is repainted before the blocking Load call, so the wait message is
        ' visible while the document is parsed.
        LblStatus.Text = "Please wait loading XML file...."
        LblStatus.Refresh()
        Try
            xmlDoc.Load(xmlFileName)

        Catch ex As Exception
            ' An unreadable or malformed XML file returns at once, before any worksheet cell is
            ' written.
            ReadBrokenLinkXMLFile = ""

            Exit Function
        End Try

        Try

            LblStatus.Text = " "
            LblStatus.Refresh()

            ' Each child of ParentList is one entry. Its ParentFile and BrokenLinkFiles children
            ' are handled in document order, so its rows appear in the order they are stored.
            parentNode = xmlDoc.SelectSingleNode("/ParentList")

            brokenLinkNodes = parentNode.ChildNodes
            ' j is the running row number shown in column 1, and it is written to sheet row j + 1,
            ' which leaves row 1 free. For example, an entry with one parent file, one missing
            ' file and two alternates fills rows 2 to 5 with numbers 1 to 4.
            j = 1

            For l = 0 To brokenLinkNodes.Count

                BrokenLinkFileList = New ArrayList
                AlternatePathList = New ArrayList
                ParentFileList = New ArrayList

                singleParentBrokenLinkFileNode = brokenLinkNodes.Item(l)
                singleBrokenLinkFileNodes = singleParentBrokenLinkFileNode.ChildNodes


                For m = 0 To singleBrokenLinkFileNodes.Count - 1

                    If (singleBrokenLinkFileNodes.Item(m).Name = "ParentFile") Then

                        For z = 0 To singleBrokenLinkFileNodes.Item(m).ChildNodes.Count - 1
                            ' Parent-file rows are written in the default colour. Column 2 holds
                            ' the path and column 3 the file name, split by ParsePath and
                            ' ParseFileName.
                            objActiveExcelSheet.Sheets("BrokenLinks").Cells(j + 1, 1).Value = j
                            objActiveExcelSheet.Sheets("BrokenLinks").Cells(j + 1, 2).Value = ParsePath(singleBrokenLinkFileNodes.Item(m).ChildNodes.Item(z).InnerText)
                            objActiveExcelSheet.Sheets("BrokenLinks").Cells(j + 1, 3).Value = ParseFileName(singleBrokenLinkFileNodes.Item(m).ChildNodes.Item(z).InnerText)

                            j = j + 1
                        Next
                    ElseIf (singleBrokenLinkFileNodes.Item(m).Name = "BrokenLinkFiles") Then


                        BrokenLinkFileNodes = singleBrokenLinkFileNodes.Item(m).ChildNodes

                        For g = 0 To BrokenLinkFileNodes.Count - 1

                            ' Only BrokenLink children are read. Other element names under
                            ' BrokenLinkFiles are ignored.
                            If BrokenLinkFileNodes.Item(g).Name = "BrokenLink" Then


                                singleBrokenLinkFileNode = BrokenLinkFileNodes.Item(g)


                                For x = 0 To singleBrokenLinkFileNode.ChildNodes.Count - 1


                                    ' A missing file is written in red. Its path and name go in
                                    ' columns 4 and 5, Missing File goes in column 2, and columns
                                    ' 6 and 7 get a light fill so the absence of an alternate
                                    ' stands out on the same row.
                                    If singleBrokenLinkFileNode.ChildNodes.Item(x).Name = "BrokenLinkFile" Then

                                        BrokenLinkFileList.Add(singleBrokenLinkFileNode.ChildNodes.Item(x).InnerText)

                                        objActiveExcelSheet.Sheets("BrokenLinks").Cells(j + 1, 1).Value = j
                                        objActiveExcelSheet.Sheets("BrokenLinks").Cells(j + 1, 1).font.color = RGB(255, 0, 0)

                                        objActiveExcelSheet.Sheets("BrokenLinks").Cells(j + 1, 4).Value = ParsePath(singleBrokenLinkFileNode.ChildNodes.Item(x).InnerText)
                                        objActiveExcelSheet.Sheets("BrokenLinks").Cells(j + 1, 4).font.color = RGB(255, 0, 0)

                                        objActiveExcelSheet.Sheets("BrokenLinks").Cells(j + 1, 5).Value = ParseFileName(singleBrokenLinkFileNode.ChildNodes.Item(x).InnerText)
                                        objActiveExcelSheet.Sheets("BrokenLinks").Cells(j + 1, 5).font.color = RGB(255, 0, 0)

                                        objActiveExcelSheet.Sheets("BrokenLinks").Cells(j + 1, 2).Value = "Missing File"
                                        objActiveExcelSheet.Sheets("BrokenLinks").Cells(j + 1, 2).font.color = RGB(255, 0, 0)

                                        objActiveExcelSheet.Sheets("BrokenLinks").Cells(j + 1, 6).Interior.Color = RGB(255, 204, 153)
                                        objActiveExcelSheet.Sheets("BrokenLinks").Cells(j + 1, 7).Interior.Color = RGB(255, 204, 153)

                                        j = j + 1
                                    End If


                                    ' Each alternate path gets its own blue row below the missing
                                    ' file. Its path and name go in columns 6 and 7, Alternate
                                    ' File goes in column 2, and j advances once per alternate.
                                    If singleBrokenLinkFileNode.ChildNodes.Item(x).Name = "AlternatePathList" Then
                                        singleAlternatePathListNode = singleBrokenLinkFileNode.ChildNodes.Item(x)


                                        For a1 = 0 To singleAlternatePathListNode.ChildNodes.Count - 1

                                            objActiveExcelSheet.Sheets("BrokenLinks").Cells(j + 1, 1).Value = j
                                            objActiveExcelSheet.Sheets("BrokenLinks").Cells(j + 1, 1).font.color = RGB(100, 100, 255)

                                            AlternatePathList.Add(singleAlternatePathListNode.ChildNodes.Item(a1).InnerText)
                                            objActiveExcelSheet.Sheets("BrokenLinks").Cells(j + 1, 6).Value = ParsePath(singleAlternatePathListNode.ChildNodes.Item(a1).InnerText)
                                            objActiveExcelSheet.Sheets("BrokenLinks").Cells(j + 1, 6).font.color = RGB(100, 100, 255)

                                            objActiveExcelSheet.Sheets("BrokenLinks").Cells(j + 1, 7).Value = ParseFileName(singleAlternatePathListNode.ChildNodes.Item(a1).InnerText)
                                            objActiveExcelSheet.Sheets("BrokenLinks").Cells(j + 1, 7).font.color = RGB(100, 100, 255)

                                            objActiveExcelSheet.Sheets("BrokenLinks").Cells(j + 1, 2).Value = "Alternate File"
                                            objActiveExcelSheet.Sheets("BrokenLinks").Cells(j + 1, 2).font.color = RGB(100, 100, 255)


                                            j = j + 1

                                        Next
                                    End If

                                Next
                            End If

                        Next
                    End If

                Next

                If (singleParentBrokenLinkFileNode IsNot Nothing) Then
                    singleParentBrokenLinkFileNode = Nothing
                End If

                If (singleBrokenLinkFileNodes IsNot Nothing) Then
                    singleBrokenLinkFileNodes = Nothing
                End If

                If (BrokenLinkFileNodes IsNot Nothing) Then
                    BrokenLinkFileNode = Nothing
                End If

                If (singleAlternatePathListNode IsNot Nothing) Then
                    singleAlternatePathListNode = Nothing

                End If

                CleanUpMemory()
                currentLine = ""

            Next l

        Catch ex As Exception
            ' Any error while walking the nodes or writing cells ends the walk. Rows already
            ' written stay in the sheet, and the cleanup below still runs.
            ReadBrokenLinkXMLFile = ""

        End Try

        If (singleParentBrokenLinkFileNode IsNot Nothing) Then
            singleParentBrokenLinkFileNode = Nothing
        End If

        If (singleBrokenLinkFileNodes IsNot Nothing) Then
            singleBrokenLinkFileNodes = Nothing
        End If

        If (BrokenLinkFileNodes IsNot Nothing) Then
            BrokenLinkFileNode = Nothing
        End If

        If (singleAlternatePathListNode IsNot Nothing) Then
            singleAlternatePathListNode = Nothing
        End If

        If (brokenLinkNode IsNot Nothing) Then
            brokenLinkNode = Nothing
        End If

        If (singleParentBrokenLinkFileNode IsNot Nothing) Then
            singleParentBrokenLinkFileNode = Nothing
        End If

        If (brokenLinkNodes IsNot Nothing) Then
            ParentBrokenLinkList = Nothing
        End If

        If (parentNode IsNot Nothing) Then
            parentNode = Nothing
        End If

        If (xmlDoc IsNot Nothing) Then
            xmlDoc = Nothing
        End If


        ' The return value is fixed at an empty string here, whatever happened above.
        ReadBrokenLinkXMLFile = ""

        CleanUpMemory()

    End Function

    Private Sub TxtBrokenLinkXMLFilename_TextChanged(sender As Object, e As EventArgs) Handles TxtBrokenLinkXMLFilename.TextChanged

    End Sub

    Private Sub TxtFolder1_TextChanged(sender As Object, e As EventArgs) Handles TxtFolder1.TextChanged

    End Sub
End Class ' Form1
