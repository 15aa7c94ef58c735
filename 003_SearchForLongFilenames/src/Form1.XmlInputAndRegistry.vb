' Lets the user pick a folder of Solid Edge part files, either through Solid Edge's own COM
' dialogs or a standard folder browser, and can instead load the list of files from a Teamcenter
' dry-run XML file. The XML path is found from per-user registry values keyed by the installed
' Solid Edge major version, through RegValue. ReadFilenamesFromXMLFile and
' GetNonStructuredStorageProperty return little themselves. Their real output goes into form-level
' collections (strFileNames, ListFilesThatAreBroken, PropertyValuesInOrder), which later code
' reads. Case-insensitive de-duplication uses parallel upper-cased shadow lists that must be kept
' in step with the real lists.
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Collections.Generic
Imports Microsoft.Win32

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


#Region "Open Directory Dialog"
    ''' <summary>
    ''' Fills TxtFolder by one of two routes chosen by the radio buttons. RBManaged drives a Solid
    ''' Edge instance over COM. RBNonManaged uses a WinForms folder browser and also proposes a log
    ''' file inside the chosen folder.
    ''' </summary>
    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim FileOpenBox As String
        Dim strDummyString As String
        Dim strInitDirectory As String
        Dim strNothing As Object

        strDummyString = New String("")
        strInitDirectory = "Part Files (*.par),*.par"
        Dim theFilter As String

        theFilter = "-"
        If RBManaged.Checked = True Then
            Try
                ' Attaches to a running Solid Edge if there is one. GetActiveObject throws when
                ' none is registered, so the catch starts a new instance from SEType and makes it
                ' visible.
                ObjSEApp = DirectCast(Marshal.GetActiveObject("SolidEdge.Application"), SolidEdge.Framework.Interop.Application)
            Catch ex As Exception
                Dim ErrorException As Exception
                ErrorException = ex
                ObjSEApp = Activator.CreateInstance(SEType)
                ObjSEApp.Visible = True
            End Try

            Try
                ' The three dialog calls run in sequence and each overwrites FileOpenBox, so only
                ' the directory name from GetDirectoryName reaches TxtFolder.
                FileOpenBox = ObjSEApp.GetSaveAsFileName(0, 0, theFilter, strInitDirectory)
                FileOpenBox = ObjSEApp.GetOpenFileName(0, strDummyString, 0, 3, strNothing)
                FileOpenBox = ObjSEApp.GetDirectoryName
            Catch ex As Exception
                Dim ErrorException As Exception
                ErrorException = ex
                ' Any dialog failure shows the message, releases the COM reference and then ends
                ' the whole application with End, not just this handler.
                Call MsgBoxCustom("Errored out with following message " & ErrorException.Message, MsgBoxStyle.OkOnly, "SE file open dialog")
                If Marshal.IsComObject(ObjSEApp) Then Marshal.ReleaseComObject(ObjSEApp)
                ObjSEApp = Nothing
                End
            End Try
            ' Releases the COM reference after each successful run, so the next click attaches or
            ' launches again.
            If Marshal.IsComObject(ObjSEApp) Then Marshal.ReleaseComObject(ObjSEApp)
            ObjSEApp = Nothing
            TxtFolder.Text = FileOpenBox
        End If

        If RBNonManaged.Checked = True Then
            With FolderBrowserDialog2
                If .ShowDialog() <> DialogResult.OK Then Exit Sub
                ' The log path is the selected folder plus a fixed file name, e.g. C:\Parts gives
                ' C:\Parts\AnalysisOfSolidEdgefiles.txt.
                TxtLogFile.Text = .SelectedPath & "\" & "AnalysisOfSolidEdgefiles.txt"
                TxtFolder.Text = .SelectedPath
            End With

            FolderBrowserDialog2.Dispose()
        End If
    End Sub
#End Region


#Region "other methods"
    ''' <summary>
    ''' Returns the text after the last dot, compared as text. For "part.v1.par" InStrRev gives 8,
    ''' so Mid from 9 returns "par". A name with no dot gives "". The value is only computed while
    ''' RBNonManaged is checked.
    ''' </summary>
    Function ParseExtension(ByVal fname As String) As String
        Dim pos As Int64
        Dim extension As String
        If RBNonManaged.Checked = True Then
            pos = InStrRev(fname, ".", , CompareMethod.Text)
            If pos <> 0 Then
                extension = Mid(fname, pos + 1, Len(fname))
            End If
            If pos = 0 Then
                extension = ""
            End If
        End If
        Return extension
    End Function
#End Region

    Private Sub RBSortExcel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub RBSortExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub RBSortExcel_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBSortExcel.CheckedChanged

    End Sub

    ''' <summary>
    ''' Switching to dry-run mode needs Solid Edge V18 or later. It fills TxtXMLFilename with the
    ''' SEECATL.xml in the current Teamcenter cache connection folder and enables only the controls
    ''' that suit reading from XML. Unchecking restores the crawl options.
    ''' </summary>
    Private Sub RBListFromDryRun_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBListFromDryRun.CheckedChanged
        If RBListFromDryRun.Checked = True Then
            'check for V18 or later
            Try
                Dim obj = New SolidEdge.SEInstall.Interop.SEInstallData

                ' strMajorVersion is kept at form level because the registry key paths below embed
                ' it, e.g. "...\Version 20\SolidEdge_TcE\...".
                strMajorVersion = obj.GetMajorVersion
                If obj.GetMajorVersion < 18 Then
                    Call MsgBoxCustom("SolidEdge V18 or later must be installed.", MsgBoxStyle.Critical)
                    Return
                End If
                If Marshal.IsComObject(obj) Then Marshal.ReleaseComObject(obj)

            Catch ex As Exception
                Call MsgBoxCustom("Error creating Solid Edge info object.", MsgBoxStyle.Critical)
                Return
            End Try

            Try
                ' Both values come from the same per-user key. The cache root and the connection
                ' folder name are joined below into the XML path.
                strTCECachePath = RegValue(RegistryHive.CurrentUser, "Software\Unigraphics Solutions\Solid Edge\Version " & strMajorVersion & "\SolidEdge_TcE\EMCacheAssistantDlg\CurrentVersion", "Master Connection Directory")
                strConnectionDirectory = RegValue(RegistryHive.CurrentUser, "Software\Unigraphics Solutions\Solid Edge\Version " & strMajorVersion & "\SolidEdge_TcE\EMCacheAssistantDlg\CurrentVersion", "Current Connection")
            Catch ex As Exception
                Call MsgBoxCustom("Please browse into Teamcenter at least 1 time before trying to bulkload files", MsgBoxStyle.Critical)
                Return
            End Try

            Try
                If fso Is Nothing Then fso = New Scripting.Interop.FileSystemObject
                ' If the file is not found, the box is cleared, so a stale path from an earlier
                ' session is not kept.
                If fso.FileExists(strTCECachePath & "\" & strConnectionDirectory & "\" & "SEECATL.xml") Then
                    TxtXMLFilename.Text = strTCECachePath & "\" & strConnectionDirectory & "\" & "SEECATL.xml"
                End If
                If Not fso.FileExists(strTCECachePath & "\" & strConnectionDirectory & "\" & "SEECATL.xml") Then
                    TxtXMLFilename.Text = ""
                End If
            Catch ex As Exception

            End Try

            ' Link crawling, same-name draft lookup and the broken-link checkbox are turned off in
            ' this mode, because the file list comes from the XML file.
            CBCrawlLinks.Enabled = False
            CBCrawlLinks.Checked = False
            CBLookForDraftWithSameName.Enabled = False
            CBLookForDraftWithSameName.Checked = False
            TxtXMLFilename.Enabled = True
            Button9.Enabled = True
            CHKBXBrokenLink.Enabled = False
        End If

        If RBListFromDryRun.Checked = False Then
            CBCrawlLinks.Enabled = True
            CBLookForDraftWithSameName.Enabled = True
            TxtXMLFilename.Enabled = False
            Button9.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Always returns "". Its results are the names added to strFileNames, DummySpreadsheetList and
    ''' intFileNameCount, and the broken-link sources added to ListFilesThatAreBroken and
    ''' DummyListFilesThatAreBroken.
    ''' </summary>
    Public Function ReadFilenamesFromXMLFile(ByVal xmlFileName As String) As String
        Dim intFileCount As Int64
        Dim mydoc As New Xml.XmlDocument()
        Dim x As Integer
        Dim strObjectName As String
        Dim xx As Int64
        Dim intFileNumber As Int64
        Dim root As Xml.XmlNode = Nothing
        Dim catchildnodes As Xml.XmlNodeList = Nothing
        Dim node As Xml.XmlNode = Nothing
        Dim catnode As Xml.XmlNode = Nothing
        Dim SourceMissingLinkchildnodes As Xml.XmlNodeList
        Dim SourceNode As Xml.XmlNode
        SourceMissingLinkchildnodes = Nothing
        xx = 0
        SourceNode = Nothing

        intFileCount = 0

        LblStatus.Text = "Please wait loading XML file...."
        Me.LblStatus.Refresh()
        ' With no resolver, Load does not fetch external resources such as DTDs that the XML
        ' refers to.
        mydoc.XmlResolver = Nothing
        Try
            ' A file that is missing or not valid XML makes the method return at once with the
            ' lists unchanged.
            mydoc.Load(xmlFileName)
        Catch ex As Exception
            Return ""
        End Try

        Try
            LblStatus.Text = " "
            Me.LblStatus.Refresh()
            ' Only the direct children of the ATLFiles root element are read, in document order. A
            ' missing root makes root Nothing, and the outer catch then ends the scan.
            root = mydoc.SelectSingleNode("/ATLFiles")
            catchildnodes = root.ChildNodes
            For x = 0 To catchildnodes.Count - 1
                strObjectName = catchildnodes.Item(x).Name.ToString

                If strObjectName = "FilesReordered" Then
                    ' A FilesReordered element whose text is FALSE, in any case, stops the scan.
                    ' Entries already added by earlier children stay in the lists.
                    If UCase(catchildnodes.Item(x).InnerText) = "FALSE" Then
                        MessageBox.Show("The XML file does not appear to be ordered by the Add To Teamcenter dry-run command", "Read list of files from SEECATL.XML file", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        If node IsNot Nothing Then node = Nothing
                        If catnode IsNot Nothing Then catnode = Nothing
                        If catchildnodes IsNot Nothing Then catchildnodes = Nothing
                        If root IsNot Nothing Then root = Nothing
                        If mydoc IsNot Nothing Then mydoc = Nothing
                        CleanUpMemory()
                        Return ""
                    End If
                End If

                intFileCount = 0

                If strObjectName = "MissingLinkInfo" Then
                    intFileCount = intFileCount + 1
                    LblStatus.Text = "Found broken link number :" & intFileCount
                    Me.LblStatus.Refresh()
                    catnode = catchildnodes.Item(x)
                    SourceMissingLinkchildnodes = catnode.ChildNodes
                    For xx = 0 To SourceMissingLinkchildnodes.Count - 1
                        ' Each child of MissingLinkInfo is expected to contain a SourceMissingLink
                        ' element. The upper-cased shadow list makes the de-duplication ignore
                        ' case, while the original spelling is kept.
                        SourceNode = SourceMissingLinkchildnodes.Item(xx).SelectSingleNode("./SourceMissingLink")
                        If Not DummyListFilesThatAreBroken.Contains(UCase(SourceNode.InnerText)) Then
                            ListFilesThatAreBroken.Add(SourceNode.InnerText)
                            DummyListFilesThatAreBroken.Add(UCase(SourceNode.InnerText))
                        End If
                    Next
                    If catnode IsNot Nothing Then catnode = Nothing
                    If SourceMissingLinkchildnodes IsNot Nothing Then SourceMissingLinkchildnodes = Nothing
                    If SourceNode IsNot Nothing Then SourceNode = Nothing
                    CleanUpMemory()
                End If

                intFileCount = 0


                If strObjectName = "File" Then
                    intFileCount = intFileCount + 1
                    LblStatus.Text = "Found file number :" & intFileCount
                    Me.LblStatus.Refresh()
                    catnode = catchildnodes.Item(x)
                    node = catchildnodes.Item(x).SelectSingleNode("./Source")
                    ' Only File elements whose ProcessState attribute is exactly "ToBeProcessed"
                    ' are listed. A missing attribute or Source element throws, and the outer
                    ' catch then ends the loop.
                    If catchildnodes.Item(x).Attributes.GetNamedItem("ProcessState").Value = "ToBeProcessed" Then
                        ' Both branches add the name, its upper-cased copy and one to the count.
                        ' The Contains test skips names already seen in any case, e.g. "A.PAR"
                        ' after "a.par".
                        If strFileNames.Count = 0 Then
                            strFileNames.Add(node.InnerText)
                            DummySpreadsheetList.Add(UCase(node.InnerText))
                            intFileNameCount = intFileNameCount + 1
                        ElseIf Not DummySpreadsheetList.Contains(UCase(node.InnerText)) Then
                            strFileNames.Add(node.InnerText)
                            DummySpreadsheetList.Add(UCase(node.InnerText))
                            intFileNameCount = intFileNameCount + 1
                        End If
                    End If
                    intFileNumber = intFileNumber + 1

                End If
                strObjectName = ""
            Next x

        Catch ex As Exception
            ReadFilenamesFromXMLFile = ""
        End Try

        If node IsNot Nothing Then node = Nothing
        If catnode IsNot Nothing Then catnode = Nothing
        If catchildnodes IsNot Nothing Then catchildnodes = Nothing
        If root IsNot Nothing Then root = Nothing
        If mydoc IsNot Nothing Then mydoc = Nothing

        ReadFilenamesFromXMLFile = ""
        CleanUpMemory()
    End Function
#Region "general code"
    ''' <summary>
    ''' The text box takes OpenFileDialog1.FileName whether or not the dialog was confirmed.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        With OpenFileDialog1
            .Filter = "XML Files (*.xml) | *.xml"
            .ShowDialog()
        End With
        Me.TxtXMLFilename.Text = OpenFileDialog1.FileName
    End Sub
#End Region

    ''' <summary>
    ''' Reads a string value under Hive\Key, and can create the key, seed a missing value with
    ''' defaultVal (bCreate) or overwrite it (bSet). Exceptions, such as a lack of write access for
    ''' the writable open, are swallowed. The caller then gets whatever strreturnvalue held,
    ''' possibly Nothing.
    ''' </summary>
    Public Function RegValue(ByVal Hive As RegistryHive, _
 ByVal Key As String, _
 ByVal ValueName As String, _
 Optional ByVal bCreate As Boolean = False, _
 Optional ByVal defaultVal As Object = Nothing, _
 Optional ByVal bSet As Boolean = False) As Object

        Dim strError As String
        Dim objBaseKey As RegistryKey = Nothing
        Dim objSubKey As RegistryKey
        Dim objValue As Object
        Dim strreturnvalue As String

        ''=================================================================
        '' Set Base Key
        ''=================================================================
        Select Case Hive

            Case RegistryHive.ClassesRoot
                objBaseKey = Registry.ClassesRoot
            Case RegistryHive.CurrentConfig
                objBaseKey = Registry.CurrentConfig
            Case RegistryHive.CurrentUser
                objBaseKey = Registry.CurrentUser
            Case RegistryHive.DynData
                objBaseKey = Registry.DynData
            Case RegistryHive.LocalMachine
                objBaseKey = Registry.LocalMachine
            Case RegistryHive.PerformanceData
                objBaseKey = Registry.PerformanceData
            Case RegistryHive.Users
                objBaseKey = Registry.Users

        End Select
        ''=================================================================
        '' Create or Set Subkey and Value
        ''=================================================================

        Try
            ' The subkey is opened writable so the create and set paths below can work on the same
            ' handle.
            objSubKey = objBaseKey.OpenSubKey(Key, True)
            If objSubKey Is Nothing = True And bCreate = True Then
                objSubKey = objBaseKey.CreateSubKey(Key)
            End If
            If objSubKey Is Nothing = False Then
                strreturnvalue = objSubKey.GetValue(ValueName)
                ' Seeding only happens when the value is absent, bCreate is set and a default was
                ' given. The value is then re-read so the return shows what was stored.
                If strreturnvalue Is Nothing = True And bCreate = True And defaultVal Is Nothing = False Then
                    objSubKey.SetValue(ValueName, defaultVal)
                    strreturnvalue = objSubKey.GetValue(ValueName)
                End If
                If bSet Then
                    objSubKey.SetValue(ValueName, defaultVal)
                Else
                    objValue = objSubKey.GetValue(ValueName)
                End If
                objSubKey.Close()
            End If

        Catch ex As Exception
            strError = ex.Message
        Finally
            If strError = "" And strreturnvalue = "" Then
                strError = "No value found for requested registry key"
                objValue = "No value found for requested registry key"
            End If
        End Try

        Return strreturnvalue
    End Function

    ''' <summary>
    ''' Reads the text file named Filename &amp; ".tmp", beside the file. It appends one value per
    ''' requested property, from index 5 of arrayOfprops on, to PropertyValuesInOrder. It returns
    ''' False only when that file does not exist.
    ''' </summary>
    Public Function GetNonStructuredStorageProperty(ByVal arrayOfprops As ArrayList, ByVal Filename As String) As Boolean
        Dim strLine As String
        Dim mycolumns() As String
        Dim dict As New Dictionary(Of String, String)
        Dim lines As Integer
        Dim Myval As String

        If System.IO.File.Exists(Filename & ".tmp") = False Then
            Return False
        End If
        Dim objReader As StreamReader
        objReader = System.IO.File.OpenText(Filename & ".tmp")

        Try
            'Read the document number
            strLine = objReader.ReadLine
            If strLine <> "" Then
                dict.Add("Document Number", strLine)
            End If
            'Read revision
            strLine = objReader.ReadLine
            If strLine <> "" Then
                dict.Add("Revision", strLine)
            End If
            'Read library
            strLine = objReader.ReadLine
            If strLine <> "" Then
                dict.Add("InsightXT_ImportTime", strLine)
            End If

            Do While objReader.Peek() >= 0
                strLine = objReader.ReadLine()
                ' Each remaining line holds a name and a value split on strSeparator. A repeated
                ' name or a line without the separator throws out of the method, after the reader
                ' is closed in Finally.
                mycolumns = strLine.Split(strSeparator, StringSplitOptions.None)
                dict.Add(mycolumns(0), mycolumns(1))
            Loop
        Finally
            objReader.Close()
        End Try

        'start with loop at 5 for the user properties
        For lines = 5 To arrayOfprops.Count - 1

            Try
                ' A name not in the file raises KeyNotFoundException, which is caught and treated
                ' as an empty value.
                Myval = dict(arrayOfprops(lines))
            Catch ex As Exception
                Myval = ""
            End Try
            ' Missing or empty values become "-" so that PropertyValuesInOrder stays aligned with
            ' arrayOfprops. With seven names, where name 5 maps to " Steel " and name 6 is absent,
            ' "Steel" and "-" are appended.
            If Myval <> "" Then
                'Trim whitespace
                PropertyValuesInOrder.Add(Trim(Myval))
            Else : PropertyValuesInOrder.Add("-")

            End If
        Next lines

        Return True

    End Function

End Class
