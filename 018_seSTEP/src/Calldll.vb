' Wraps native translator DLLs for STEP file processing around one shared Options record that
' every routine reads or fills. LoadDefaults seeds drive and path defaults and asks the DLL to
' read stored options. SaveDefaults writes the options back. ProcessStepFile writes the options
' before handing the same record to ProcessFile. The Short results from the DLLs are collapsed by
' the wrappers to -1 for nonzero and 0 for zero.
Imports Microsoft.VisualBasic
Imports System
Imports System.Runtime.InteropServices

Module CallDLL
    ''' <summary>
    ''' Sequential layout makes the native field order match the declaration order, so adding,
    ''' removing or reordering fields changes what the DLLs read at each offset.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
    Public Structure Options_s
        <MarshalAs(UnmanagedType.I4)> Public action As Integer
        <MarshalAs(UnmanagedType.I4)> Public status As Integer
        <MarshalAs(UnmanagedType.I4)> Public OutputUnits As Integer
        <MarshalAs(UnmanagedType.I4)> Public ImportOptions As Integer
        <MarshalAs(UnmanagedType.I4)> Public SolidBody As Integer
        ''' <summary>
        ''' These two fields go to native code as IDispatch interface pointers rather than as
        ''' managed references.
        ''' </summary>
        <MarshalAs(UnmanagedType.IDispatch)> Public lpStatusControl As Object
        <MarshalAs(UnmanagedType.IDispatch)> Public lpWorkingControl As Object
        ''' <summary>
        ''' Each string field crosses to the DLL as a pointer to a null-terminated UTF-16 string.
        ''' </summary>
        <MarshalAs(UnmanagedType.LPWStr)> Public InputFile As String
        <MarshalAs(UnmanagedType.LPWStr)> Public OutputFile As String
        <MarshalAs(UnmanagedType.LPWStr)> Public LogFile As String
        <MarshalAs(UnmanagedType.LPWStr)> Public SchemaDir As String
        <MarshalAs(UnmanagedType.LPWStr)> Public StepTransPath As String
        <MarshalAs(UnmanagedType.LPWStr)> Public ErrorMsg As String
        <MarshalAs(UnmanagedType.LPWStr)> Public Author As String
        <MarshalAs(UnmanagedType.LPWStr)> Public Organization As String
        <MarshalAs(UnmanagedType.LPWStr)> Public ProgramName As String
        <MarshalAs(UnmanagedType.LPWStr)> Public TimeStamp As String
        <MarshalAs(UnmanagedType.LPWStr)> Public Description As String
        <MarshalAs(UnmanagedType.LPWStr)> Public ImportDrive As String
        <MarshalAs(UnmanagedType.LPWStr)> Public ImportPath As String
        <MarshalAs(UnmanagedType.LPWStr)> Public ExportDrive As String
        <MarshalAs(UnmanagedType.LPWStr)> Public ExportPath As String
    End Structure

    ''' <summary>
    ''' This single module-wide record is shared by every wrapper and is passed ByRef to each DLL
    ''' call.
    ''' </summary>
    Public Options As Options_s

    ' The model class of a STEP export; the values are the indices of the optSolidBody buttons.
    Public Enum ModelClass
        WIREFRAME = 0
        SURFACE_MODEL = 1
        MANIFOLD_SOLID = 2
    End Enum

    ' The units of a STEP export; MILLIMETERS and INCHES are the indices of the optOutUnits buttons.
    Public Enum ModelUnits
        UNKNOWN = 0
        MILLIMETERS = 1
        METERS = 2
        INCHES = 3
    End Enum

    ' DLL-level functions
    Declare Function ProcessFile Lib ".\sestep.dll" (ByRef ProcessOptions As Options_s) As Short
    ''' <summary>
    ''' Like the other Lib paths, this one starts with .\, so the DLL is looked up relative to the
    ''' process's current directory, which need not be the program folder.
    ''' </summary>
    Declare Function CheckSolidEdgeAdvancedParLicense Lib ".\TranUtl.dll" () As Short

    ' Initialization and input-output
    Declare Function ReadOptions Lib ".\sestep.dll" (ByRef ProcessOptions As Options_s) As Short
    Declare Function WriteOptions Lib ".\sestep.dll" (ByRef ProcessOptions As Options_s) As Short
    Declare Function JInitializeSEData Lib ".\sestartup.dll" () As Short

    Public newFilePath As String
    Public string260 As String
    Public string3 As String

    Public Function HasAdvancedParLicense() As Short
        Dim retval As Short

        retval = CheckSolidEdgeAdvancedParLicense()
        ' Any nonzero result counts as licensed and becomes -1, the Visual Basic True value; zero
        ' stays 0.
        If retval Then
            HasAdvancedParLicense = -1
        Else
            HasAdvancedParLicense = 0
        End If
    End Function

    Public Function ProcessStepFile() As Short
        Dim retval As Short

        retval = -1 'An impossible value in case  if others yield zero

        ' The options are written first. If WriteOptions returns 0, ProcessFile is never called
        ' and the result is 0; only both calls returning nonzero yields -1.
        retval = WriteOptions(Options)
        If retval Then
            retval = ProcessFile(Options)
            If retval Then
                ProcessStepFile = -1
            Else
                ProcessStepFile = 0
            End If
        Else
            ProcessStepFile = 0
        End If
    End Function

    Public Sub LoadDefaults()
        Dim retval As Short

        ' The drive and path values set here are overwritten just below, and they come back only
        ' through the second call when ReadOptions returns 0.
        SetFileDefaults()

        ' Each string field is preset from the module-level string260 or string3 before
        ' ReadOptions receives the record.
        Options.Author = string260
        Options.Organization = string260
        Options.ProgramName = string260
        Options.TimeStamp = string260
        Options.Description = string260
        Options.ImportDrive = string3
        Options.ImportPath = string260
        Options.ExportDrive = string3
        Options.ExportPath = string260

        retval = ReadOptions(Options)
        ' A zero result from ReadOptions restores the c: drives and the temp-or-root paths.
        If retval = 0 Then
            SetFileDefaults()
        End If

    End Sub
    Public Sub SaveDefaults()
        ' The WriteOptions result is ignored, so a failed save is not reported to the caller.
        WriteOptions(Options)
    End Sub
    Private Sub SetFileDefaults()

        Options.ImportDrive = "c:"
        Options.ExportDrive = "c:"

        ' Dir returns an empty string when c:\temp is not an existing directory, so both paths
        ' then fall back to the root of c:.
        If Dir("c:\temp", vbDirectory) = "" Then
            Options.ImportPath = "c:\"
            Options.ExportPath = "c:\"
        Else
            Options.ImportPath = "c:\temp"
            Options.ExportPath = "c:\temp"
        End If

    End Sub


    ' The translator folder is the folder holding this program. (Module Utils comes from 001's Utils.vb.)
    Function Get_StepTrans_Path() As String
        ' Gives the folder of the running application, whatever the current directory is.
        Get_StepTrans_Path = My.Application.Info.DirectoryPath
    End Function

End Module
