' Converts one Solid Edge document into another format from the command line by driving Solid Edge
' over COM. Main parses -i, -o, -t and the image switches into module fields through
' ParseCommandlineInput. It classifies the target with DetermineTypeOfTranslation and checks it
' against the input extension with IsExportAsValid. It then attaches to or starts Solid Edge
' through ConnectToSolidEdge, opens the file, and writes the output with SaveAs or SaveAsImage.
' Each step goes to the console and to a log in the Windows temporary folder, so GetTmpFolder and
' CreateLogFile must run before anything writes to LogFiletxtStream; an ini file in the install
' folder, found through getSolidEdgeVersion, decides whether 3D files export a 3D PDF.
Imports SolidEdge.Framework.Interop
Imports SolidEdge.Draft.Interop
Imports SolidEdge.Assembly.Interop
Imports SolidEdge.Part.Interop
Imports Scripting.Interop
Imports MyMessageFilter
Imports System.Runtime.InteropServices

''' <summary>
''' All state lives in public module fields, so the helper functions below read and set it without
''' parameters. Main resets only the three translator flags, so every other field starts at its
''' default once per process run.
''' </summary>
Module Module1

    'Module wide variables used in calling subroutines and functions
    Public SEType As System.Type
    ''' <summary>
    ''' Set only by ConnectToSolidEdge. Main and DetermineNumberOfSheets read ActiveDocument and
    ''' ActiveWindow from it, and the exit path calls Quit on it when it was set.
    ''' </summary>
    Public objSEApp As SolidEdge.Framework.Interop.Application
    Public objPartDoc As SolidEdge.Part.Interop.PartDocument
    Public objAssemblyDoc As SolidEdge.Assembly.Interop.AssemblyDocument
    Public objDraftDoc As SolidEdge.Draft.Interop.DraftDocument
    ''' <summary>
    ''' Filled with the install folder by getSolidEdgeVersion, and the ini file path is built from
    ''' it. It stays empty if that lookup throws.
    ''' </summary>
    Public strSEPath As String = String.Empty
    ''' <summary>
    ''' Full path taken from -i=. Both the existence check before opening and the extension test
    ''' read it.
    ''' </summary>
    Public strInputFilename As String
    ''' <summary>
    ''' Taken from -o=. When it is absent, Main fills it with the input's base name plus the target
    ''' extension, with no folder.
    ''' </summary>
    Public strOutputFilename As String
    ''' <summary>
    ''' Target format from -t=, with no dot, such as STP or jpg. Every comparison upper-cases it
    ''' first, so its case on the command line does not matter.
    ''' </summary>
    Public strExportAs As String
    Public strOutPutFolder As String
    ''' <summary>
    ''' Solid Edge is shown only when this reads TRUE in any case. Any other value, or no -v= at
    ''' all, keeps it hidden.
    ''' </summary>
    Public strSolidEdgeIsVisible As String
    ''' <summary>
    ''' Raw text of -w=, -h=, -r=, -c= and -q=. Main converts each one into its numeric field below
    ''' and blanks the text on a bad value, so the format-specific default applies instead.
    ''' </summary>
    Public strWidth As String
    Public strHeight As String
    Public strResolution As String
    Public strColorDepth As String
    Public strImageQuality As String
    Public strLogFile As String
    ''' <summary>
    ''' Input file name with its folder removed and its extension replaced by strExportAs. It serves
    ''' as the default output name.
    ''' </summary>
    Public strTranslatedFilename As String
    ''' <summary>
    ''' Main sets at most one of these three from DetermineTypeOfTranslation. An unknown format
    ''' leaves all three False.
    ''' </summary>
    Public bln3DTranslator As Boolean
    Public bln2DTranslator As Boolean
    Public blnImageTranslator As Boolean
    ''' <summary>
    ''' The last three characters of the input path, such as par, dft or asm. IsExportAsValid keys
    ''' its rules on it.
    ''' </summary>
    Public strExtension As String
    ''' <summary>
    ''' Numeric settings passed to SaveAsImage. Each keeps its zero default unless it is parsed from
    ''' the command line, taken from a draft sheet size, or set to a per-format default in Main.
    ''' </summary>
    Public dblWidth As Double
    Public dblHeight As Double
    Public lngResolution As Integer
    Public intColorDepth As Integer
    ''' <summary>
    ''' Chosen from -q= LOW, MEDIUM or HIGH. Only the JPG export passes it, and it defaults to
    ''' medium there.
    ''' </summary>
    Public objImageQuality As SolidEdge.Framework.Interop.SeImageQualityType
    ''' <summary>
    ''' Version strings read from SEInstallData. The PDF path converts strMajorVersion and
    ''' strServicePackVersion with CInt, so by then they must hold digits.
    ''' </summary>
    Public strSEVersion As String
    Public strMajorVersion As String
    Public strMinorVersion As String
    Public strServicePackVersion As String
    Public strBuildNumber As String
    Public strLogFilename As String
    Public strTmpFolder As String
    ''' <summary>
    ''' Created lazily by whichever of GetTmpFolder, Main or MakeEachWorkingSheetActiveAndConvertIt
    ''' reaches it first. CreateLogFile uses it without a check, so GetTmpFolder must run before
    ''' CreateLogFile.
    ''' </summary>
    Public FSO As FileSystemObject
    ''' <summary>
    ''' Open text stream for the session log. It is closed and released once, on the exit path.
    ''' </summary>
    Public LogFiletxtStream As TextStream
    ''' <summary>
    ''' Taken from -m=. Only the text TRUE, in any case, turns on one output file per sheet for DXF
    ''' and DWG.
    ''' </summary>
    Public strMultipleSheet As String
    ''' <summary>
    ''' Set from the ini key. When True, a part or assembly PDF export passes True as the third
    ''' SaveAs argument.
    ''' </summary>
    Public strOutPut3DPDF As Boolean = False


    ''' <summary>
    ''' Solid Edge and Scripting COM objects are created and used on this thread. STAThread makes it
    ''' a single-threaded apartment before any of them exists.
    ''' </summary>
    <STAThread()>
    Sub Main()
        ' Declared at method level rather than in the image branch, so the exit path can release
        ' the sheet taken from a draft.
        Dim objSheet As Sheet = Nothing
        Dim objView As Object
        Dim lngNumCommandlineArgs As Integer
        Dim oCommandlineArguments As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
        Dim lngCount As Long
        Dim i As Integer
        Dim blnMultiSheet As Boolean
        ' Looked up in the Solid Edge install folder, not in the working folder.
        Dim strIniFilename As String = "Define_SolidEdge_Properties_ForWorkflow_ToSync.ini"
        Dim strExport3DPDFFromAPart As String
        bln3DTranslator = False
        bln2DTranslator = False
        blnImageTranslator = False


        ' determine temporary folder location this app can use
        If GetTmpFolder() <> "" Then
            ' GetTmpFolder also creates FSO, which CreateLogFile needs next.
            strTmpFolder = GetTmpFolder()
        Else
            'No need to write to Log file since log file writing requires something in the temporary folder
            Console.WriteLine("Error determining windows temporary folder location")
        End If
        'Log file name is the same thing for all input files
        strLogFilename = "TranslationServicesForSolidEdge.log"
        'Set the entire path and filename for the log file
        strLogFilename = strTmpFolder & "\" & strLogFilename
        'Create the log file, which will be a text stream until the session is closed
        CreateLogFile(strLogFilename)
        'write to the log file that we created it
        LogFiletxtStream.WriteLine("SolidEdgeTranslationsServices V " + My.Application.Info.Version.ToString)
        Console.WriteLine("SolidEdgeTranslationsServices V " + My.Application.Info.Version.ToString)
        'Register message filter.
        Try
            ' Registered before the first Solid Edge call and revoked on the exit path. A failure
            ' is only logged, and the run continues.
            MessageFilter.Register()
        Catch ex As Exception
            Console.WriteLine("Error registering message filter.")
            LogFiletxtStream.WriteLine("Error registering message filter.")
        End Try
        'get command line arguments
        Try
            ' FSO is normally already created by GetTmpFolder. This covers the case where that
            ' lookup failed.
            If FSO Is Nothing Then FSO = New Scripting.Interop.FileSystemObject
            Console.Title = "Solid Edge Translation Services"
            ' CommandLineArgs excludes the program path, so a call with only -i= gives a count of
            ' 1.
            oCommandlineArguments = My.Application.CommandLineArgs
            lngNumCommandlineArgs = oCommandlineArguments.Count
            Console.WriteLine(" ")
            LogFiletxtStream.WriteLine(" ")

            Console.WriteLine(" ")
            LogFiletxtStream.WriteLine(" ")

            Console.WriteLine(" number of input commandline arguments is: " + oCommandlineArguments.Count.ToString)
            LogFiletxtStream.WriteLine("number of input commandline arguments is: " + oCommandlineArguments.Count.ToString)
            ' With no arguments there is nothing to translate. The delay loop keeps the message on
            ' screen, and End stops the process without closing the log or releasing objects.
            If lngNumCommandlineArgs = 0 Then
                Console.WriteLine("Error getting command line arguments")
                LogFiletxtStream.WriteLine("Error getting command line arguments")
                For lngCount = 1 To 1000000000     'program halt delay
                Next
                End
            Else
                'Process each commandline inputs
                For lngCount = 0 To lngNumCommandlineArgs - 1
                    Console.WriteLine(oCommandlineArguments.Item(lngCount).ToString())
                    LogFiletxtStream.WriteLine(oCommandlineArguments.Item(lngCount).ToString())
                    ' Arguments may come in any order. A later repeat of the same switch
                    ' overwrites the earlier value, and an argument with no known switch leaves
                    ' every field unchanged.
                    ParseCommandlineInput(oCommandlineArguments.Item(lngCount))   'process each argument
                Next lngCount   'argument
            End If  'no arguments error
        Catch ex As Exception
            End
        End Try

        Console.WriteLine(" ")
        LogFiletxtStream.WriteLine(" ")

        Console.WriteLine(" ")
        LogFiletxtStream.WriteLine(" ")
        'Determine if 3D,2D,image translator is being used
        If DetermineTypeOfTranslation(strExportAs) = "3DTranslator" Then
            bln3DTranslator = True
        ElseIf DetermineTypeOfTranslation(strExportAs) = "2DTranslator" Then
            bln2DTranslator = True
        ElseIf DetermineTypeOfTranslation(strExportAs) = "ImageTranslator" Then
            blnImageTranslator = True
        Else
            Console.WriteLine("Error determining type of translation")
            LogFiletxtStream.WriteLine("Error determining type of translation")
        End If
        'Get the output filename and the input extension
        strTranslatedFilename = RemoveFilePath(strInputFilename)
        i = 0
        ' Example: -i=C:\work\bracket.par with -t=stp gives bracket.stp. If no -o= was given, that
        ' bare name becomes the output, so SaveAs receives it without a folder. A name with no dot
        ' leaves the output unset and logs an error.
        i = InStrRev(strTranslatedFilename, ".")
        If i <> 0 Then
            strTranslatedFilename = Mid(strTranslatedFilename, 1, i - 1) & "." & strExportAs
            If strOutputFilename = "" Then strOutputFilename = strTranslatedFilename
            ' Takes the last three characters. For C:\work\bracket.par the length is 19, and Mid
            ' from 17 gives par.
            strExtension = Mid(strInputFilename, Len(strInputFilename) - 2, Len(strInputFilename))
        Else
            Console.WriteLine("Error : Can not determine the name of the converted file")
            LogFiletxtStream.WriteLine("Error : Can not determine the name of the converted file")
        End If
        ' The call fills the version fields and strSEPath. The ini lookup below and the PDF
        ' version check rely on them, so this call must come before both.
        If getSolidEdgeVersion() Then
        End If
        ' oReadIniFile returns Nothing when the file or the key is missing. In Visual Basic,
        ' Nothing compares equal to String.Empty, so both cases take the default branch.
        strExport3DPDFFromAPart = oReadIniFile(strSEPath & "\" & strIniFilename, "Export 3D PDF from part  or Assembly")
        If strExport3DPDFFromAPart = String.Empty Then
            Try
                strOutPut3DPDF = False   'default is False because it is not set
                ' Appends the key with the value 0, so the setting is present in the ini file on
                ' later runs. A failure here is logged, and the run goes on with False.
                Call WriteToLogFile(strSEPath & "\" & strIniFilename, "Export 3D PDF from part  or Assembly=0")
            Catch ex As Exception
                Console.WriteLine("Error updating  : " & strSEPath & "\" & strIniFilename)
                LogFiletxtStream.WriteLine("Error updating  : " & strSEPath & "\" & strIniFilename)
            End Try
        Else
            ' Any value other than exactly 0 or 1 leaves strOutPut3DPDF at its initial False.
            If strExport3DPDFFromAPart = "0" Then
                strOutPut3DPDF = False

            ElseIf strExport3DPDFFromAPart = "1" Then
                strOutPut3DPDF = True
            End If

        End If
        'test for input file
        Console.WriteLine("Input File name is : " & strInputFilename)
        Console.WriteLine("OutPut File name is : " & strOutputFilename)
        Console.WriteLine("Translate to : " & strExportAs)
        Console.WriteLine("Make Solid Edge Visible : " & strSolidEdgeIsVisible)

        Console.WriteLine("Image Width : " & strWidth)
        Console.WriteLine("Image Height : " & strHeight)
        Console.WriteLine("Image Resolution : " & strResolution)
        Console.WriteLine("Image Color Depth : " & strColorDepth)
        Console.WriteLine("Image Quality : " & strImageQuality)
        Console.WriteLine("Multiple Sheet Draft : " & strMultipleSheet)
        Console.WriteLine("Export 3D PDF from 3D file types : " & strOutPut3DPDF.ToString)
        LogFiletxtStream.WriteLine("Input File name is : " & strInputFilename)
        LogFiletxtStream.WriteLine("OutPut File name is : " & strOutputFilename)
        LogFiletxtStream.WriteLine("Translate to : " & strExportAs)
        LogFiletxtStream.WriteLine("Make Solid Edge Visible : " & strSolidEdgeIsVisible)

        LogFiletxtStream.WriteLine("Image Width : " & strWidth)
        LogFiletxtStream.WriteLine("Image Height : " & strHeight)
        LogFiletxtStream.WriteLine("Image Resolution : " & strResolution)
        LogFiletxtStream.WriteLine("Image Color Depth : " & strColorDepth)
        LogFiletxtStream.WriteLine("Image Quality : " & strImageQuality)
        LogFiletxtStream.WriteLine("Multiple Sheet Draft : " & strMultipleSheet)
        LogFiletxtStream.WriteLine("Export 3D PDF from 3D file types : " & strOutPut3DPDF.ToString)
        'test for variable type for numeric inputs for image conversion
        If strWidth <> "" Then
            Try
                dblWidth = CDbl(strWidth)
            Catch ex As Exception
                Console.WriteLine("Error input width MUST be numeric : " & strWidth)
                LogFiletxtStream.WriteLine("Error input width MUST be numeric : " & strWidth)
                strWidth = ""
            End Try
        End If
        If strHeight <> "" Then
            Try
                dblHeight = CDbl(strHeight)
            Catch ex As Exception
                Console.WriteLine("Error input height MUST be numeric : " & strHeight)
                LogFiletxtStream.WriteLine("Error input height MUST be numeric : " & strHeight)
                strHeight = ""
            End Try
        End If
        If strResolution <> "" Then
            Try
                lngResolution = CInt(strResolution)
            Catch ex As Exception
                Console.WriteLine("Error input resolution MUST be numeric : " & strResolution)
                LogFiletxtStream.WriteLine("Error input resolution MUST be numeric : " & strResolution)
                strResolution = ""
            End Try
        End If
        If strColorDepth <> "" Then
            Try
                intColorDepth = CInt(strColorDepth)
            Catch ex As Exception
                Console.WriteLine("Error input color depth MUST be numeric : " & strColorDepth)
                LogFiletxtStream.WriteLine("Error input color depth MUST be numeric : " & strColorDepth)
                strColorDepth = ""
            End Try
        End If
        ' Matching ignores case. An unknown quality blanks the text, so the JPG export falls back
        ' to medium.
        If strImageQuality <> "" Then
            If UCase(strImageQuality) = "LOW" Then
                objImageQuality = SolidEdge.Framework.Interop.SeImageQualityType.seImageQualityLow
            ElseIf UCase(strImageQuality) = "MEDIUM" Then
                objImageQuality = SolidEdge.Framework.Interop.SeImageQualityType.seImageQualityMedium
            ElseIf UCase(strImageQuality) = "HIGH" Then
                objImageQuality = SolidEdge.Framework.Interop.SeImageQualityType.seImageQualityHigh
            Else
                strImageQuality = ""
            End If
        End If
        'Test for valid export as
        'Is the exportas value allowed for the file input type
        If IsExportAsValid(strExportAs, UCase(strExtension)) Then
            Console.WriteLine("Passed validate input tests based on file type to be exported.")
            LogFiletxtStream.WriteLine("Passed validate input tests based on file type to be exported.")
            'Connect to Solid Edge
            If ConnectToSolidEdge() Then
                Console.WriteLine("Successfully called function to connect to or start new Solid Edge.")
                LogFiletxtStream.WriteLine("Successfully called function to connect to or start new Solid Edge.")
                'Open document
                Try
                    ' A missing input jumps straight to the exit path, skipping the close step,
                    ' since no document was opened.
                    If (FSO.FileExists(strInputFilename)) Then
                        ' Main treats the opened file as ActiveDocument from here on, and every
                        ' later export step reads it from there.
                        objSEApp.Documents.Open(strInputFilename)
                    Else
                        Console.WriteLine("Input File can not be found : " & strInputFilename)
                        LogFiletxtStream.WriteLine("Input File can not be found : " & strInputFilename)
                        GoTo exit_program
                    End If

                Catch ex As Exception
                    Console.WriteLine("Error : opening file > " & strInputFilename & "->" & ex.Message)
                    LogFiletxtStream.WriteLine("Error : opening file > " & strInputFilename & "->" & ex.Message)
                    GoTo exit_program
                End Try

                ' 3D and 2D formats come from SaveAs on the active document, given the output path
                ' whose extension names the target. Image formats need a window or view and go
                ' through SaveAsImage, or through the separate PDF branch.
                If bln3DTranslator Or bln2DTranslator Then
                    Try
                        'Does output file already exist from other translation, if so delete it
                        Try
                            ' The existing output is removed first, so a stale file from an
                            ' earlier run cannot pass for this run's result. If it cannot be
                            ' removed, the export is skipped and the document is closed.
                            If (FSO.FileExists(strOutputFilename)) Then
                                FSO.DeleteFile(strOutputFilename, True)
                            End If
                        Catch ex As Exception
                            Console.WriteLine("Error deleting existing file : " & strOutputFilename & "->" & ex.Message)
                            LogFiletxtStream.WriteLine("Error deleting existing file : " & strOutputFilename & "->" & ex.Message)
                            GoTo close_document
                        End Try
                        If UCase(strExportAs) = "DXF" Or UCase(strExportAs) = "DWG" Then

                            ' handle case for multiple sheet drafts
                            If DetermineNumberOfSheets() > 1 Then
                                blnMultiSheet = True
                            Else
                                blnMultiSheet = False
                            End If
                            ' Both conditions are needed. -m=TRUE on a one-sheet draft, or several
                            ' sheets without -m=TRUE, falls through to the single SaveAs below.
                            If (UCase(strMultipleSheet) = "TRUE") And blnMultiSheet Then
                                ' Convert each sheet to DXF/DWG.
                                If Not MakeEachWorkingSheetActiveAndConvertIt(objSEApp.ActiveDocument) Then
                                    Console.WriteLine("Error translating file : " & strOutputFilename)
                                    LogFiletxtStream.WriteLine("Error translating file : " & strOutputFilename)
                                End If
                                ' Jumps to the close step inside the image branch, skipping both
                                ' the single-file SaveAs and the close just below.
                                GoTo close_document
                            End If
                        End If
                        'translate the file
                        objSEApp.ActiveDocument.saveas(strOutputFilename)
                        ' Written after SaveAs returns, so the message appears only when the call
                        ' did not throw.
                        Console.WriteLine("Argument to SE Save As API: " & strOutputFilename)
                        LogFiletxtStream.WriteLine("Argument to SE Save As API: " & strOutputFilename)

                    Catch ex As Exception
                        Console.WriteLine("Error translating file : " & strOutputFilename & "->" & ex.Message)
                        LogFiletxtStream.WriteLine("Error translating file : " & strOutputFilename & "->" & ex.Message)
                    End Try
                    ' close the document
                    Try
                        ' Closed with False, so changes are not saved back into the input file.
                        objSEApp.ActiveDocument.close(False)
                    Catch ex As Exception
                        Console.WriteLine("Error closing file : " & strInputFilename & "->" & ex.Message)
                        LogFiletxtStream.WriteLine("Error closing file : " & strInputFilename & "->" & ex.Message)
                    End Try
                ElseIf blnImageTranslator Then
                    Try
                        'Does output file already exist from other translation, if so delete it
                        Try
                            If (FSO.FileExists(strOutputFilename)) Then
                                FSO.DeleteFile(strOutputFilename, True)
                            End If
                        Catch ex As Exception
                            Console.WriteLine("Error deleting existing file : " & strOutputFilename & "->" & ex.Message)
                            LogFiletxtStream.WriteLine("Error deleting existing file : " & strOutputFilename & "->" & ex.Message)
                            GoTo close_document
                        End Try
                        ' The type-2 case is handled as a draft: the window is fitted to the
                        ' sheet, and the sheet size replaces any -w=/-h= values. Example: a sheet
                        ' 0.2794 by 0.2159 gives 0.2794 × 1000 / 25.4 = 11 and 0.2159 × 1000 /
                        ' 25.4 = 8.5.
                        If objSEApp.ActiveDocumentType = 2 Then
                            objView = objSEApp.ActiveWindow
                            objView.FitEx(SolidEdge.Draft.Interop.SheetFitConstants.igFitSheet)
                            objSheet = objSEApp.ActiveDocument.activesheet
                            dblHeight = objSheet.SheetSetup.SheetHeight * 1000 / 25.4
                            dblWidth = objSheet.SheetSetup.SheetWidth * 1000 / 25.4
                        Else
                            ' For other documents the window's view is fitted and later receives
                            ' SaveAsImage. dblWidth and dblHeight keep the command-line values.
                            objView = objSEApp.ActiveWindow.view
                            objView.Fit()
                        End If
                        ' For TIF and BMP, an empty width or height leaves dblWidth and dblHeight
                        ' as they are. That is the draft sheet size, or zero for a 3D document
                        ' without -w=/-h=. Resolution defaults to 300 and colour depth to 24.
                        If UCase(strExportAs) = "TIF" Or UCase(strExportAs) = "BMP" Then
                            'set settings
                            If strWidth = "" Then
                            End If
                            If strHeight = "" Then

                            End If
                            If strResolution = "" Then
                                lngResolution = 300
                            End If
                            If strColorDepth = "" Then
                                intColorDepth = 24
                            End If
                            objView.SaveAsImage(Filename:=strOutputFilename, Width:=dblWidth, Height:=dblHeight, Resolution:=lngResolution, ColorDepth:=intColorDepth)
                            Console.WriteLine("Arguments to SE Save As Image API: " & strOutputFilename & "," & dblWidth.ToString & "," & dblHeight.ToString & "," & lngResolution.ToString & "," & intColorDepth.ToString)
                            LogFiletxtStream.WriteLine("Arguments to SE Save As Image API: " & strOutputFilename & "," & dblWidth.ToString & "," & dblHeight.ToString & "," & lngResolution.ToString & "," & intColorDepth.ToString)
                        ElseIf UCase(strExportAs) = "JPG" Then
                            'set settings
                            If strWidth = "" Then
                                ' JPG sets width 11 and height 8.5 whenever the text is empty.
                                ' This also replaces a draft sheet size taken above.
                                dblWidth = 11
                            End If
                            If strHeight = "" Then
                                dblHeight = 8.5
                            End If
                            If strResolution = "" Then
                                lngResolution = 300
                            End If
                            If strImageQuality = "" Then
                                objImageQuality = SolidEdge.Framework.Interop.SeImageQualityType.seImageQualityMedium
                            End If
                            ' ImageQuality is passed instead of ColorDepth for JPG.
                            objView.SaveAsImage(Filename:=strOutputFilename, Width:=dblWidth, Height:=dblHeight, Resolution:=lngResolution, ImageQuality:=objImageQuality)
                            Console.WriteLine("Arguments to SE Save As Image API: " & strOutputFilename & "," & dblWidth.ToString & "," & dblHeight.ToString & "," & lngResolution.ToString & "," & objImageQuality.ToString)
                            LogFiletxtStream.WriteLine("Arguments to SE Save As Image API: " & strOutputFilename & "," & dblWidth.ToString & "," & dblHeight.ToString & "," & lngResolution.ToString & "," & objImageQuality.ToString)
                        ElseIf UCase(strExportAs) = "PDF" Then

                            ' Requires V19 SP2 or later: a major version below 19 fails, and major
                            ' 19 with service pack 0 or 1 fails. So 19 SP1 is refused, while 19
                            ' SP2 and 20 SP0 pass. Empty version text makes CInt throw, and the
                            ' outer Catch logs that before closing.
                            If CInt(strMajorVersion) < 19 Then
                                Console.WriteLine("Error: In order to save PDF SE version must be V19 SP2 or later " & strInputFilename)
                                LogFiletxtStream.WriteLine("Error: In order to save PDF SE version must be V19 SP2 or later " & strInputFilename)
                                GoTo close_document
                            ElseIf CInt(strServicePackVersion) <= 1 And CInt(strMajorVersion) = 19 Then
                                Console.WriteLine("Error: In order to save PDF SE version must be V19 SP2 or later " & strInputFilename)
                                LogFiletxtStream.WriteLine("Error: In order to save PDF SE version must be V19 SP2 or later " & strInputFilename)
                                GoTo close_document
                            End If

                            Try
                                'Does output file already exist from other translation, if so delete it
                                Try
                                    If (FSO.FileExists(strOutputFilename)) Then
                                        FSO.DeleteFile(strOutputFilename, True)
                                    End If
                                Catch ex As Exception
                                    Console.WriteLine("Error deleting existing file : " & strOutputFilename & "->" & ex.Message)
                                    LogFiletxtStream.WriteLine("Error deleting existing file : " & strOutputFilename & "->" & ex.Message)
                                    GoTo close_document
                                End Try
                                ' A draft always gets a plain SaveAs. Parts and assemblies pass
                                ' True as the third argument only when the ini setting is 1.
                                If objSEApp.ActiveDocumentType = 2 Then
                                    objSEApp.ActiveDocument.saveas(strOutputFilename)
                                Else
                                    If Not strOutPut3DPDF Then
                                        objSEApp.ActiveDocument.saveas(strOutputFilename)
                                    Else
                                        objSEApp.ActiveDocument.saveas(strOutputFilename, , True)
                                    End If
                                End If
                                Console.WriteLine("Argument to SE Save As API: " & strOutputFilename)
                                LogFiletxtStream.WriteLine("Argument to SE Save As API: " & strOutputFilename)

                                GoTo close_document
                            Catch ex As Exception
                                Console.WriteLine("Error translating file : " & strOutputFilename & "->" & ex.Message)
                                LogFiletxtStream.WriteLine("Error translating file : " & strOutputFilename & "->" & ex.Message)
                                GoTo close_document
                            End Try
                        ElseIf UCase(strExportAs) = "WRL" Then

                            'Does output file already exist from other translation, if so delete it
                            Try
                                If (FSO.FileExists(strOutputFilename)) Then
                                    FSO.DeleteFile(strOutputFilename, True)
                                End If
                            Catch ex As Exception
                                Console.WriteLine("Error deleting existing file : " & strOutputFilename)
                                LogFiletxtStream.WriteLine("Error deleting existing file : " & strOutputFilename)
                                GoTo close_document
                            End Try
                            Try
                                ' WRL is written through SaveAsImage with only a file name, so no
                                ' size, resolution or quality is applied.
                                objView.SaveAsImage(Filename:=strOutputFilename)
                                Console.WriteLine("Argument to SE Save As Image API: " & strOutputFilename)
                                LogFiletxtStream.WriteLine("Argument to SE Save As Image API: " & strOutputFilename)
                                GoTo close_document
                            Catch ex As Exception
                                Console.WriteLine("Error translating file : " & strOutputFilename & "->" & ex.Message)
                                LogFiletxtStream.WriteLine("Error translating file : " & strOutputFilename & "->" & ex.Message)
                                GoTo close_document
                            End Try
                        ElseIf UCase(strExportAs) = "EMF" Then

                            'Does output file already exist from other translation, if so delete it
                            Try
                                If (FSO.FileExists(strOutputFilename)) Then
                                    FSO.DeleteFile(strOutputFilename, True)
                                End If
                            Catch ex As Exception
                                Console.WriteLine("Error deleting existing file : " & strOutputFilename)
                                LogFiletxtStream.WriteLine("Error deleting existing file : " & strOutputFilename)
                                GoTo close_document
                            End Try
                            ' Unlike the WRL case, success here falls through to close_document
                            ' without a jump and reaches the same close step.
                            Try
                                objView.SaveAsImage(Filename:=strOutputFilename)
                                Console.WriteLine("Argument to SE Save As Image API: " & strOutputFilename)
                                LogFiletxtStream.WriteLine("Argument to SE Save As Image API: " & strOutputFilename)
                            Catch ex As Exception
                                Console.WriteLine("Error translating file : " & strOutputFilename & "->" & ex.Message)
                                LogFiletxtStream.WriteLine("Error translating file : " & strOutputFilename & "->" & ex.Message)
                                GoTo close_document
                            End Try
                        End If
                    Catch ex As Exception
                        Console.WriteLine("Error translating file : " & strOutputFilename & "->" & ex.Message)
                        LogFiletxtStream.WriteLine("Error translating file : " & strOutputFilename & "->" & ex.Message)
                    End Try
' Reached from the image branch by falling through or by jumps, and from the 3D/2D branch only by
' jumps that skip its own close. On every route the document is closed once.
close_document:     ' close the document
                    Try
                        objSEApp.ActiveDocument.close(False)
                    Catch ex As Exception
                        Console.WriteLine("Error closing file : " & strInputFilename & "->" & ex.Message)
                        LogFiletxtStream.WriteLine("Error closing file : " & strInputFilename & "->" & ex.Message)
                    End Try
                End If
            Else
                ' Reached only when Solid Edge could not be attached or started. The flags are
                ' printed to help check the inputs, and the delay keeps the console visible.
                Console.WriteLine("Use 3D translator :" & bln3DTranslator.ToString)
                LogFiletxtStream.WriteLine("Use 3D translator :" & bln3DTranslator.ToString)
                Console.WriteLine("Use 2D translator :" & bln2DTranslator.ToString)
                LogFiletxtStream.WriteLine("Use 2D translator :" & bln2DTranslator.ToString)
                Console.WriteLine("Convert to image :" & blnImageTranslator.ToString)
                LogFiletxtStream.WriteLine("Convert to image :" & blnImageTranslator.ToString)
                Console.WriteLine("Error:  check to make sure inputs are correct.")
                LogFiletxtStream.WriteLine("Error:  check to make sure inputs are correct.")
                For lngCount = 1 To 100000000     'program halt delay
                Next

            End If 'send translation service  

        Else
            Console.WriteLine("Error : Please input valid translate to format based on input file type")
            LogFiletxtStream.WriteLine("Error : Please input valid translate to format based on input file type")
        End If 'IsExportAsValid
exit_program:
        'Release COM objects and quit Solid Edge
        LogFiletxtStream.Close()
        ' Each object is released only if it was created and is a COM object. The same exit path
        ' therefore works whether the run stopped early or finished.
        If Not LogFiletxtStream Is Nothing AndAlso Marshal.IsComObject(LogFiletxtStream) Then Marshal.ReleaseComObject(LogFiletxtStream)
        If Not FSO Is Nothing AndAlso Marshal.IsComObject(FSO) Then Marshal.ReleaseComObject(FSO)
        If Not objSheet Is Nothing AndAlso Marshal.IsComObject(objSheet) Then Marshal.ReleaseComObject(objSheet)
        If Not objView Is Nothing AndAlso Marshal.IsComObject(objView) Then Marshal.ReleaseComObject(objView)
        If Not objSEApp Is Nothing Then
            ' Quit is called whether this run started Solid Edge or attached to a session that was
            ' already running.
            objSEApp.Quit()
            If Marshal.IsComObject(objSEApp) Then Marshal.ReleaseComObject(objSEApp)
        End If
        'Revoke message filter.
        Try
            MessageFilter.Revoke()
        Catch ex As Exception
        End Try
        ' Runs after the releases above, so the collector can finalize wrappers still holding
        ' Solid Edge or Scripting objects.
        CleanUpMemory()
        'Release the memory associated with this application
        End
    End Sub

    ''' <summary>
    ''' Returns True once objSEApp holds a live session: either the running one from GetActiveObject
    ''' or a new one from CreateObject with the same ProgID. In both cases alerts are turned off and
    ''' visibility follows strSolidEdgeIsVisible. It returns False only when both attempts throw.
    ''' </summary>
    Public Function ConnectToSolidEdge() As Boolean
        'Connect to or Start Solid Edge
        Try
            ' GetActiveObject throws when no session is running. The Catch then starts a new one
            ' from the ProgID.
            objSEApp = Marshal.GetActiveObject("SolidEdge.Application")
            objSEApp.DisplayAlerts = False
            If UCase(strSolidEdgeIsVisible) = "TRUE" Then
                objSEApp.Visible = True
            Else
                objSEApp.Visible = False
            End If
            objSEApp.DisplayAlerts = False
            ConnectToSolidEdge = True
            Console.WriteLine("*** Solid Edge already running just use existing session.")
            LogFiletxtStream.WriteLine("*** Solid Edge already running just use existing session.")
        Catch ex As Exception
            Try
                objSEApp = CreateObject("SolidEdge.Application")
                objSEApp.DisplayAlerts = False
                If UCase(strSolidEdgeIsVisible) = "TRUE" Then
                    objSEApp.Visible = True
                Else
                    objSEApp.Visible = False
                End If
                objSEApp.DisplayAlerts = False
                ConnectToSolidEdge = True
                Console.WriteLine("*** Solid Edge NOT running so must start Solid Edge session.")
                LogFiletxtStream.WriteLine("*** Solid Edge NOT running so must start Solid Edge session.")
            Catch ex1 As Exception
                If objSEApp Is Nothing Then
                    Console.WriteLine("Error:  Could not start Solid Edge ->" & ex1.Message)
                    LogFiletxtStream.WriteLine("Error:  Could not start Solid Edge ->" & ex1.Message)
                End If
                ConnectToSolidEdge = False
            End Try
        End Try
    End Function
    ''' <summary>
    ''' Returns the text after the last backslash. C:\work\bracket.par has its last backslash at 8,
    ''' so Mid from 9 gives bracket.par. A name with no backslash gives position 0 and comes back
    ''' whole; a path ending in a backslash gives an empty string.
    ''' </summary>
    Public Function RemoveFilePath(ByVal strFname As String) As String
        'returns the file name without its folder
        Dim lngLen As Integer = Len(strFname)
        Dim strOnlyFilename As String
        Dim intPos As Integer = InStrRev(strFname, "\")
        Dim strPath As String
        Dim strChar As String = String.Empty
        If lngLen > 3 Then strChar = Mid(strFname, lngLen - 3, 1)
        If intPos > 0 Then strPath = Mid(strFname, 1, intPos - 1)
        strOnlyFilename = Mid(strFname, intPos + 1, Len(strFname))
        Return strOnlyFilename
    End Function
    ''' <summary>
    ''' Maps a target extension, in any case, to one of three category strings that Main compares
    ''' literally. Anything unlisted, including a missing -t=, returns an empty string. Because the
    ''' 3D list is tested first, IGS never reaches the 2D list.
    ''' </summary>
    Public Function DetermineTypeOfTranslation(ByVal strtype As String) As String
        If UCase(strtype) = "IGS" Or UCase(strtype) = "JT" Or UCase(strtype) = "SAT" Or UCase(strtype) = "STL" Or UCase(strtype) = "STP" Or UCase(strtype) = "X_B" Or UCase(strtype) = "X_T" Or UCase(strtype) = "XGL" Or UCase(strtype) = "PLMXML" Or UCase(strtype) = "MODEL" Or UCase(strtype) = "EMS" Then
            DetermineTypeOfTranslation = "3DTranslator"
        ElseIf UCase(strtype) = "IGS" Or UCase(strtype) = "DGN" Or UCase(strtype) = "DWG" Or UCase(strtype) = "DXF" Then
            DetermineTypeOfTranslation = "2DTranslator"
        ElseIf UCase(strtype) = "BMP" Or UCase(strtype) = "JPG" Or UCase(strtype) = "TIF" Or UCase(strtype) = "PDF" Or UCase(strtype) = "EMF" Or UCase(strtype) = "WRL" Then
            DetermineTypeOfTranslation = "ImageTranslator"
        Else
            DetermineTypeOfTranslation = ""
        End If
    End Function
    ''' <summary>
    ''' Returns True only when the target is in the list for the input extension. DFT allows 2D
    ''' formats plus BMP, JPG, TIF, EMF and PDF. PAR and PSM allow 3D formats plus BMP, JPG, TIF,
    ''' WRL and PDF; ASM drops EMS from that list, and PWD drops both EMS and STL. Any other
    ''' extension returns the default False.
    ''' </summary>
    Public Function IsExportAsValid(ByVal strString As String, ByVal strDocType As String) As Boolean
        If UCase(strDocType) = "DFT" Then
            If UCase(strString) = "BMP" Or UCase(strString) = "JPG" Or UCase(strString) = "TIF" Or UCase(strString) = "EMF" Or UCase(strString) = "PDF" Or UCase(strString) = "IGS" Or UCase(strString) = "DGN" Or UCase(strString) = "DWG" Or UCase(strString) = "DXF" Then
                IsExportAsValid = True
            Else
                IsExportAsValid = False
            End If
        ElseIf UCase(strDocType) = "PAR" Or UCase(strDocType) = "PSM" Then
            If UCase(strString) = "BMP" Or UCase(strString) = "JPG" Or UCase(strString) = "TIF" Or UCase(strString) = "WRL" Or UCase(strString) = "PDF" Or UCase(strString) = "IGS" Or UCase(strString) = "JT" Or UCase(strString) = "SAT" Or _
            UCase(strString) = "STL" Or UCase(strString) = "STP" Or UCase(strString) = "X_B" Or UCase(strString) = "X_T" Or UCase(strString) = "XGL" Or UCase(strString) = "PLMXML" Or UCase(strString) = "MODEL" Or UCase(strString) = "EMS" Then
                IsExportAsValid = True
            Else
                IsExportAsValid = False
            End If
        ElseIf UCase(strDocType) = "ASM" Then
            If UCase(strString) = "BMP" Or UCase(strString) = "JPG" Or UCase(strString) = "TIF" Or UCase(strString) = "WRL" Or UCase(strString) = "PDF" Or UCase(strString) = "IGS" Or UCase(strString) = "JT" Or UCase(strString) = "SAT" Or _
            UCase(strString) = "STL" Or UCase(strString) = "STP" Or UCase(strString) = "X_B" Or UCase(strString) = "X_T" Or UCase(strString) = "XGL" Or UCase(strString) = "PLMXML" Or UCase(strString) = "MODEL" Then
                IsExportAsValid = True
            Else
                IsExportAsValid = False
            End If
        ElseIf UCase(strDocType) = "PWD" Then
            If UCase(strString) = "BMP" Or UCase(strString) = "JPG" Or UCase(strString) = "TIF" Or UCase(strString) = "WRL" Or UCase(strString) = "PDF" Or UCase(strString) = "IGS" Or UCase(strString) = "JT" Or UCase(strString) = "SAT" Or _
            UCase(strString) = "STP" Or UCase(strString) = "X_B" Or UCase(strString) = "X_T" Or UCase(strString) = "XGL" Or UCase(strString) = "PLMXML" Or UCase(strString) = "MODEL" Then
                IsExportAsValid = True
            Else
                IsExportAsValid = False
            End If
        End If
    End Function
    ''' <summary>
    ''' Tests the argument for -i= first, then -o= and so on, and takes everything after the first
    ''' known switch's three characters as its value. For example, -o=C:\out\b.stp sets
    ''' strOutputFilename to C:\out\b.stp. Only one switch is taken per argument; the value is also
    ''' returned, or an empty string when none matches.
    ''' </summary>
    Public Function ParseCommandlineInput(strCmdLine As String) As String
        'function takes the commandline argument string as the input to be parsed
        Dim intPos As Integer
        Dim strInputArgument As String
        If InStr(strCmdLine, "-i=") <> 0 Then
            intPos = InStr(strCmdLine, "-i=")
            strInputArgument = Mid(strCmdLine, intPos + 3, Len(strCmdLine))
            strInputFilename = Mid(strCmdLine, intPos + 3, Len(strCmdLine))
            intPos = 0
        ElseIf InStr(strCmdLine, "-o=") <> 0 Then
            intPos = InStr(strCmdLine, "-o=")
            strInputArgument = Mid(strCmdLine, intPos + 3, Len(strCmdLine))
            strOutputFilename = Mid(strCmdLine, intPos + 3, Len(strCmdLine))
            intPos = 0
        ElseIf InStr(strCmdLine, "-t=") <> 0 Then
            intPos = InStr(strCmdLine, "-t=")
            strInputArgument = Mid(strCmdLine, intPos + 3, Len(strCmdLine))
            strExportAs = Mid(strCmdLine, intPos + 3, Len(strCmdLine))
            intPos = 0
        ElseIf InStr(strCmdLine, "-w=") <> 0 Then
            intPos = InStr(strCmdLine, "-w=")
            strInputArgument = Mid(strCmdLine, intPos + 3, Len(strCmdLine))
            strWidth = Mid(strCmdLine, intPos + 3, Len(strCmdLine))
            intPos = 0
        ElseIf InStr(strCmdLine, "-h=") <> 0 Then
            intPos = InStr(strCmdLine, "-h=")
            strInputArgument = Mid(strCmdLine, intPos + 3, Len(strCmdLine))
            strHeight = Mid(strCmdLine, intPos + 3, Len(strCmdLine))
            intPos = 0
        ElseIf InStr(strCmdLine, "-r=") <> 0 Then
            intPos = InStr(strCmdLine, "-r=")
            strInputArgument = Mid(strCmdLine, intPos + 3, Len(strCmdLine))
            strResolution = Mid(strCmdLine, intPos + 3, Len(strCmdLine))
            intPos = 0
        ElseIf InStr(strCmdLine, "-c=") <> 0 Then
            intPos = InStr(strCmdLine, "-c=")
            strInputArgument = Mid(strCmdLine, intPos + 3, Len(strCmdLine))
            strColorDepth = Mid(strCmdLine, intPos + 3, Len(strCmdLine))
            intPos = 0
        ElseIf InStr(strCmdLine, "-v=") <> 0 Then
            intPos = InStr(strCmdLine, "-v=")
            strInputArgument = Mid(strCmdLine, intPos + 3, Len(strCmdLine))
            strSolidEdgeIsVisible = Mid(strCmdLine, intPos + 3, Len(strCmdLine))
            intPos = 0
        ElseIf InStr(strCmdLine, "-q=") <> 0 Then
            intPos = InStr(strCmdLine, "-q=")
            strInputArgument = Mid(strCmdLine, intPos + 3, Len(strCmdLine))
            strImageQuality = Mid(strCmdLine, intPos + 3, Len(strCmdLine))
            intPos = 0
        ElseIf InStr(strCmdLine, "-m=") <> 0 Then
            intPos = InStr(strCmdLine, "-m=")
            strInputArgument = Mid(strCmdLine, intPos + 3, Len(strCmdLine))
            strMultipleSheet = Mid(strCmdLine, intPos + 3, Len(strCmdLine))
            intPos = 0
        Else
            strInputArgument = ""
        End If
        Return strInputArgument
    End Function
    ''' <summary>
    ''' Reads the version parts and the install folder from the SEInstallData COM class into module
    ''' fields, logs the full version and releases the object. If the class cannot be created, these
    ''' fields keep their previous values and only a message is written.
    ''' </summary>
    Public Function getSolidEdgeVersion() As Boolean
        ' test SE version

        Try
            'Gets the Solid Edge version by using SEInstallData
            Dim objFile As SolidEdge.SEInstall.Interop.SEInstallData
            objFile = New SolidEdge.SEInstall.Interop.SEInstallDataClass
            strSEVersion = objFile.GetVersion
            strServicePackVersion = objFile.GetServicePackVersion
            strMajorVersion = objFile.GetMajorVersion
            strMinorVersion = objFile.GetMinorVersion
            strBuildNumber = objFile.GetBuildNumber
            strSEPath = objFile.GetInstalledPath
            Console.WriteLine("Solid Edge Version information")
            LogFiletxtStream.WriteLine("Solid Edge Version information")
            Console.WriteLine("Solid Edge Version : " & strSEVersion)
            LogFiletxtStream.WriteLine("Solid Edge Version : " & strSEVersion)
            If Not objFile Is Nothing AndAlso Marshal.IsComObject(objFile) Then Marshal.ReleaseComObject(objFile)

        Catch Ex As System.Exception
            Console.WriteLine("Solid Edge not installed on this machine.")
            LogFiletxtStream.WriteLine("Solid Edge not installed on this machine.")
        End Try

    End Function
    ''' <summary>
    ''' Returns the Windows temporary folder path from the Scripting FileSystemObject, or an empty
    ''' string on failure. Creating FSO here is what lets CreateLogFile run right after it.
    ''' </summary>
    Public Function GetTmpFolder() As String
        Try
            If FSO Is Nothing Then FSO = New Scripting.Interop.FileSystemObject
            GetTmpFolder = FSO.GetSpecialFolder(Scripting.Interop.SpecialFolderConst.TemporaryFolder).Path
        Catch ex As Exception
            Console.WriteLine("Error determining windows temporary folder location")
            LogFiletxtStream.WriteLine("Error determining windows temporary folder location")
            GoTo exit_function
        End Try
        Exit Function
exit_function:
        GetTmpFolder = ""
    End Function
    ''' <summary>
    ''' Two collect-and-wait rounds: objects freed by finalizers in the first round can only be
    ''' collected in the second.
    ''' </summary>
    Public Function CleanUpMemory()
        ' added GC.Collect() method to dispose of unused vb.net objects that are sometimes .png, .jpg files etc.
        ' wanted delete would not work.
        GC.Collect(System.GC.MaxGeneration)
        GC.WaitForPendingFinalizers()
        GC.Collect(System.GC.MaxGeneration)
        GC.WaitForPendingFinalizers()
    End Function
    Public Function CreateLogFile(fname As String) As Boolean
        '-------------------------------------------------------------------------------
        ' Purpose:      creates text file that will serves as the log file 
        ' Inputs:       fname  is the complete path and filename for the log file
        ' Outputs:      commits TextStream object and Scripting.FileSystemObject Object
        ' to the module wide variables so they can be used throughout the
        ' app.
        ' Returns:      true/false #success
        '-------------------------------------------------------------------------------
        If FSO.FileExists(fname) Then
            'log file exists, clear it and reinitialize it
            Try
                ' A failed delete is ignored because CreateTextFile below overwrites an existing
                ' file anyway. If that also fails, the process ends with only a console message.
                FSO.DeleteFile(fname, True)
            Catch ex As Exception
            End Try
        End If
        Try
            ' Overwrite is True and unicode is False, so the log is written as an ASCII text file.
            LogFiletxtStream = FSO.CreateTextFile(fname, True, False)
            CreateLogFile = True
        Catch ex As Exception
            Console.WriteLine("Error creating log file " & fname)
            End
        End Try
    End Function
    ''' <summary>
    ''' Walks the draft's sheets in order, activates each sheet whose SectionType is 0, and saves
    ''' the document once under a per-sheet name while that sheet is active. The first failed delete
    ''' or save releases the sheet objects and returns False, leaving earlier sheet files in place.
    ''' It returns True after the loop completes.
    ''' </summary>
    Public Function MakeEachWorkingSheetActiveAndConvertIt(objdoc As SolidEdge.Draft.Interop.DraftDocument) As Boolean
        Dim objSheet As SolidEdge.Draft.Interop.Sheet
        Dim colSheet As SolidEdge.Draft.Interop.Sheets
        Dim i As Integer
        Dim strfname As String
        Dim strOnlyFilename As String
        Dim strSheet As String

        ' Convert each sheet to DXF/DWG.
        Try
            colSheet = objdoc.Sheets
            For i = 1 To colSheet.Count
                objSheet = colSheet.Item(i)
                If objSheet.SectionType = 0 Then
                    objSheet.Activate()
                    ' Create an sequentially number our file names.
                    ' Solid Edge requires full path names to the output file.
                    ' My code change filenames to reflect the original filename and sheet name. 
                    'Get the name with out the extension
                    strOnlyFilename = Mid(strOutputFilename, 1, Len(strOutputFilename) - 4)
                    strSheet = objdoc.ActiveSheet.Name
                    ' Example: C:\out\plate.dxf loses its last four characters to become
                    ' C:\out\plate, and a sheet named Sheet2 gives C:\out\plate_Sheet2.dxf. The
                    ' cut assumes a three-letter extension.
                    strfname = strOnlyFilename & "_" & strSheet & "." & LCase(strExportAs)

                    ' Does the output DXF/DWG file already exist? It should
                    ' not, but may if we are testing, so remove it.
                    Try
                        If FSO Is Nothing Then FSO = New Scripting.Interop.FileSystemObject
                        If FSO.FileExists(strfname) Then
                            FSO.DeleteFile(strfname, True)
                        End If
                    Catch ex As Exception
                        MakeEachWorkingSheetActiveAndConvertIt = False
                        If Not objSheet Is Nothing AndAlso Marshal.IsComObject(objSheet) Then Marshal.ReleaseComObject(objSheet)
                        If Not colSheet Is Nothing AndAlso Marshal.IsComObject(colSheet) Then Marshal.ReleaseComObject(colSheet)
                        GoTo exit_function
                    End Try

                    ' Save the document.
                    Try
                        objdoc.SaveAs(strfname)
                        Console.WriteLine("Argument to SE Save As API: " & strfname)
                        LogFiletxtStream.WriteLine("Argument to SE Save As API: " & strfname)
                    Catch ex As Exception
                        MakeEachWorkingSheetActiveAndConvertIt = False
                        If Not objSheet Is Nothing AndAlso Marshal.IsComObject(objSheet) Then Marshal.ReleaseComObject(objSheet)
                        If Not colSheet Is Nothing AndAlso Marshal.IsComObject(colSheet) Then Marshal.ReleaseComObject(colSheet)
                        GoTo exit_function
                    End Try
                End If
            Next
            If Not objSheet Is Nothing AndAlso Marshal.IsComObject(objSheet) Then Marshal.ReleaseComObject(objSheet)
            If Not colSheet Is Nothing AndAlso Marshal.IsComObject(colSheet) Then Marshal.ReleaseComObject(colSheet)
            MakeEachWorkingSheetActiveAndConvertIt = True
        Catch ex As Exception
            MakeEachWorkingSheetActiveAndConvertIt = False
            If Not objSheet Is Nothing AndAlso Marshal.IsComObject(objSheet) Then Marshal.ReleaseComObject(objSheet)
            If Not colSheet Is Nothing AndAlso Marshal.IsComObject(colSheet) Then Marshal.ReleaseComObject(colSheet)
        End Try
exit_function:
    End Function
    ''' <summary>
    ''' Returns the sheet count of the first section whose Type is 0 and that has any sheets,
    ''' releasing the section and document objects before leaving. If no such section exists, the
    ''' function returns its default 0, and any exception also returns 0.
    ''' </summary>
    Public Function DetermineNumberOfSheets() As Integer
        ' Initialize.
        Dim objdoc As SolidEdge.Draft.Interop.DraftDocument
        Dim objSections As SolidEdge.Draft.Interop.Sections
        Dim i As Integer
        Dim iSheets As Integer
        Try
            objdoc = objSEApp.ActiveDocument
            objSections = objdoc.Sections

            ' Check for Sheets.
            ' Use For loop to make sure we catch the
            ' sheets collection.
            For i = 1 To objSections.Count
                If objSections.Item(i).Type = 0 Then
                    iSheets = objSections.Item(i).Sheets.Count
                    If iSheets > 0 Then
                        DetermineNumberOfSheets = iSheets
                        If Not objSections Is Nothing AndAlso Marshal.IsComObject(objSections) Then Marshal.ReleaseComObject(objSections)
                        If Not objdoc Is Nothing AndAlso Marshal.IsComObject(objdoc) Then Marshal.ReleaseComObject(objdoc)
                        GoTo exit_function
                    End If
                End If
            Next
        Catch ex As Exception
            DetermineNumberOfSheets = 0
            If Not objSections Is Nothing AndAlso Marshal.IsComObject(objSections) Then Marshal.ReleaseComObject(objSections)
            If Not objdoc Is Nothing AndAlso Marshal.IsComObject(objdoc) Then Marshal.ReleaseComObject(objdoc)
        End Try
exit_function:
    End Function
    ''' <summary>
    ''' Returns the text after the first = on the first non-blank line that has no # and contains
    ''' strLineContaining, ignoring case. The key must appear exactly, including its double space.
    ''' The result is Nothing when the file cannot be read, no line matches, or a matching line has
    ''' no =.
    ''' </summary>
    Public Function oReadIniFile(ByVal oFilename As String, ByVal strLineContaining As String) As String
        Dim oLines() As String
        Dim oLine As String
        Dim sLoOrS() As String

        Try
            oLines = System.IO.File.ReadAllLines(oFilename)
            For Each oLine In oLines
                If (oLine = "") Then
                    Continue For
                End If
                If InStr(oLine.ToUpper, "#", CompareMethod.Text) = 0 Then
                    If InStr(oLine.ToUpper, strLineContaining.ToUpper, CompareMethod.Text) <> 0 Then
                        sLoOrS = oLine.Split("=")
                        Return sLoOrS(1)
                    End If
                End If
            Next

        Catch ex As Exception
            Return Nothing
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Appends a line break and then the text to the named file, creating the file if it is
    ''' missing. Main uses it to add the default key to the ini file, not to write the session log
    ''' stream.
    ''' </summary>
    Public Sub WriteToLogFile(oLogFileName As String, oStringToWrite As String)
        IO.File.AppendAllText(oLogFileName, System.Environment.NewLine & oStringToWrite)
    End Sub

    End Module
