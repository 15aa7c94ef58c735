' Reads a text file line by line into a shared list, opens a log file in Notepad for two buttons,
' and reads Excel header cells into a column-name table and then a trimmed property-name list. For
' the spreadsheet path, ReadCustomPropertiesFromSpreadsheet resets ColumnNames before calling
' ReadColumnNames, which fills it with keys 1 to the column count. The later lookups by index rely
' on that numbering. Form-level fields such as fso, txtStream, ColumnNames and
' intNumberOfColumnsUsedInSpreadsheet carry state between these methods.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The Long count is converted implicitly to the String result. For example, a three-line file
    ''' returns "3" and leaves three entries in strFileswithBrokenLinks. When txtStream is Nothing,
    ''' the read loop throws, the error is discarded and "0" is returned.
    ''' </summary>
    Function CountFilesWithBrokenLinks(ByVal FName As String) As String

        Dim nCount As Long = 0
        Dim LineText As String

        strFileswithBrokenLinks = New ArrayList

        Try
            If fso Is Nothing Then
                fso = New Scripting.Interop.FileSystemObject
            End If

            ' Create is False, so a missing file raises an error that the empty Catch discards.
            txtStream = fso.OpenTextFile(FName, Scripting.Interop.IOMode.ForReading, False, Scripting.Interop.Tristate.TristateUseDefault)
            strFileswithBrokenLinks = New ArrayList
        Catch ex As Exception

        End Try

        Try
            ' Each line read also goes into the list, so the list's Count equals the returned
            ' number.
            Do While (Not txtStream.AtEndOfStream)

                LineText = txtStream.ReadLine
                nCount = nCount + 1
                strFileswithBrokenLinks.Add(LineText)
            Loop
        Catch ex As Exception

        End Try

        ' Clearing the field after closing leaves no stale stream for the next call.
        If txtStream IsNot Nothing Then txtStream.Close()
        txtStream = Nothing

        CountFilesWithBrokenLinks = nCount

    End Function

    Private Sub Button5_Click_1(sender As System.Object, e As System.EventArgs) Handles Button5.Click

        Try
            listofPossibleLogFiles = New ArrayList
            ' An empty directory only shows a message. Execution continues with an empty candidate
            ' list for FindLastLogFile.
            If strLogFileDirectory = "" Then MsgBoxCustom("Error locating Solid Edge log file directory.", MsgBoxStyle.OkOnly, "Teamcenter Express bulkload")
            If strLogFileDirectory <> "" Then ReadFileNamesFromDirectory1(strLogFileDirectory, False, "*.txt", listofPossibleLogFiles, "BrokenLinkDetails")

            Dim strLogFileName As String
            strLogFileName = FindLastLogFile(listofPossibleLogFiles)

            Dim strNotePadLocation As String
            ' GetSpecialFolder(0) gives the Windows folder. Both paths are quoted so that spaces
            ' survive, and Wait is False, so Shell returns without waiting.
            strNotePadLocation = fso.GetSpecialFolder(0).Path & "\notepad.exe"
            Dim reportingapplication As Integer
            ' The directory and file name are joined with no separator, so strLogFileDirectory
            ' must already end with one.
            reportingapplication = Shell("""" & strNotePadLocation & """ """ & strLogFileDirectory & strLogFileName & """", AppWinStyle.NormalFocus, False, -1)

        Catch ex As Exception
            MsgBoxCustom("Error trying to display the log file", MsgBoxStyle.OkOnly, "Teamcenter Express bulkload")
        End Try

    End Sub

    Private Sub Button6_Click(sender As System.Object, e As System.EventArgs) Handles Button6.Click

        Try

            listofPossibleLogFiles = New ArrayList
            If strLogFileDirectory = "" Then MsgBoxCustom("Error locating Solid Edge log file directory.", MsgBoxStyle.OkOnly, "Teamcenter Express bulkload")
            ' This handler matches Button5 except for the filter string passed to
            ' ReadFileNamesFromDirectory1.
            If strLogFileDirectory <> "" Then ReadFileNamesFromDirectory1(strLogFileDirectory, False, "*.txt", listofPossibleLogFiles, "BrokenLinkFiles")

            Dim strLogFileName As String
            strLogFileName = FindLastLogFile(listofPossibleLogFiles)

            Dim strNotePadLocation As String
            strNotePadLocation = fso.GetSpecialFolder(0).Path & "\notepad.exe"
            Dim reportingapplication As Integer
            reportingapplication = Shell("""" & strNotePadLocation & """ """ & strLogFileDirectory & strLogFileName & """", AppWinStyle.NormalFocus, False, -1)

        Catch ex As Exception
            MsgBoxCustom("Error trying to display the log file", MsgBoxStyle.OkOnly, "Teamcenter Express bulkload")
        End Try

    End Sub

    Private Sub Label9_Click(sender As System.Object, e As System.EventArgs) Handles Label9.Click

    End Sub

    Public Sub ReadCustomPropertiesFromSpreadsheet()

        Dim ctr As Long

        Try

            ColumnNames = New Hashtable

            ' ColumnNames must be freshly reset here, because Hashtable.Add throws on a key that
            ' is already present.
            If ReadColumnNames(objActiveExcelSheet.ActiveSheet) Then
                For ctr = 1 To ColumnNames.Count

                Next
            Else
                MsgBoxCustom("Error determining column names from the specified spreadsheet", MsgBoxStyle.OkOnly, Nothing)
                Exit Sub
            End If

            arrayPropertyNames = New ArrayList
            ' Keys were stored as Long by ReadColumnNames, so indexing with the Long ctr returns
            ' the names in column order.
            For ctr = 1 To ColumnNames.Count
                arrayPropertyNames.Add(Trim(ColumnNames(ctr)))
            Next ctr

        Catch ex As Exception
            MsgBoxCustom("Error getting and storing property names", MsgBoxStyle.OkOnly, Nothing)
        End Try


    End Sub

    Public Function ReadColumnNames(ByVal Excel) As Boolean

        Dim intNumberOfColumnsUsedInSpreadsheet1 As Long
        Dim ctr As Long
        ctr = 1
        Try
            ' The scan stops at the first empty header cell. With headers in A to C and D empty,
            ' ctr ends at 4 and the count is 3, and any columns after a gap are ignored.
            While CStr(Excel.cells(intHeaderRow, ctr).value) <> ""
                ctr = ctr + 1
            End While
            intNumberOfColumnsUsedInSpreadsheet1 = ctr - 1
            intNumberOfColumnsUsedInSpreadsheet = intNumberOfColumnsUsedInSpreadsheet1
        Catch ex As Exception
            MsgBoxCustom("Error reading columns in specified spreadsheet", MsgBoxStyle.OkOnly, Nothing)
            ReadColumnNames = False
            Exit Function
        End Try

        Try
            For ctr = 1 To intNumberOfColumnsUsedInSpreadsheet1
                ' A failure in Add or in reading a cell returns False.
                ColumnNames.Add(ctr, Trim(Excel.cells(intHeaderRow, ctr).value))
            Next
            ReadColumnNames = True
        Catch ex As Exception
            MsgBoxCustom("Error storing column information read from spreadsheet", MsgBoxStyle.OkOnly, Nothing)
            ReadColumnNames = False
        End Try

    End Function

End Class
