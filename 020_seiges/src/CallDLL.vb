' Drives an external IGES conversion library through one shared Options value. LoadDefaults fills
' Options, with SetFileDefaults as a fallback, before asking the library for stored settings.
' SaveDefaults hands Options back to the library to store. ConvertFile passes the same Options to
' the converter, so fields must be set before it is called. HasAdvancedParLicense asks a separate
' library for a license check.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Module CallDLL
    ''' <summary>
    ''' A fixed-length string always holds exactly 260 characters, padding shorter assignments with
    ''' spaces, so readers may need to trim it.
    ''' </summary>
    Public sTemplateFile As New VB6.FixedLengthString(260)

    ''' <summary>
    ''' Field order, types and sizes must match the native structure exactly, because sequential
    ''' layout marshals fields in declaration order. Strings travel as pointers to wide-character
    ''' text.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, CharSet:=Runtime.InteropServices.CharSet.Unicode)> _
    Public Structure Options_S
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.I4)> Dim conversionType As Integer
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.I4)> Dim importProcessOption As Integer
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.I4)> Dim importConvertBlankSurfaces As Integer
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> Dim ImportDrive As String
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> Dim ImportPath As String
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.I4)> Dim exportBodyExportOption As Integer
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.I4)> Dim exportOutputUnits As Integer
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.I4)> Dim exportJamaFlavor As Integer
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> Dim exportAuthor As String
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> Dim exportOrganization As String
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> Dim exportOriginatingSystem As String
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> Dim exportReceivingSystem As String
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> Dim ExportDrive As String
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> Dim ExportPath As String
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.I4)> Dim status As Integer
        ''' <summary>
        ''' These two control references are marshaled as IDispatch interfaces, so the native side
        ''' can call back into the objects.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.IDispatch)> Dim lpStatusControl As Object
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.IDispatch)> Dim lpWorkingControl As Object
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> Dim IgesFile As String
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> Dim PSFile As String
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> Dim LogFile As String
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> Dim SchemaDir As String
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> Dim TemplateFile As String
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> Dim ErrorMsg As String
    End Structure

    Public newFilePath As String
    ''' <summary>
    ''' LoadDefaults copies whatever these hold at call time into the drive, path and export text
    ''' fields.
    ''' </summary>
    Public string260, string3 As String

    ''' <summary>
    ''' The relative Lib path is resolved when the function is first called, so the DLL must be
    ''' findable from the process's current directory at that time.
    ''' </summary>
    Declare Function IgesConvert Lib ".\seiges.dll" (ByRef ProcessOptions As Options_S) As Short
    Declare Function CheckSolidEdgeAdvancedParLicense Lib ".\TranUtl.dll" () As Short

    Declare Function GetIgesOptions Lib ".\seiges.dll" (ByRef Options As Options_S) As Short

    Declare Function SetIgesOptions Lib ".\seiges.dll" (ByRef Options As Options_S) As Short

    Public Declare Function JInitializeSEData Lib ".\sestartup.dll" () As Short

    '
    ' Initializes the options to some defaults. The calling program needs to eventually
    ' populate these values to be meaningful.
    '
    Public Sub LoadDefaults()
        Dim Status As Short

        'call the file defaults to get to the correct path for the scheme files
        SetFileDefaults()

        ' These assignments replace the drive and path that SetFileDefaults just set.
        Options.ImportDrive = string3
        Options.ImportPath = string260

        Options.ExportDrive = string3
        Options.ExportPath = string260

        Options.exportAuthor = string260
        Options.exportOrganization = string260
        Options.exportOriginatingSystem = string260
        Options.exportReceivingSystem = string260

        Options.exportBodyExportOption = 2001

        ' Options goes ByRef, so the library may replace any field set above. A zero status
        ' (nothing read) puts the file defaults back.
        Status = GetIgesOptions(Options)
        If Status = 0 Then
            ' This rewrites only the drive, path and four export text fields.
            ' exportBodyExportOption and any other field keep whatever value they held after the
            ' library call.
            SetFileDefaults()
        End If

    End Sub
    Public Sub SaveDefaults()
        Dim Status As Short
        ' The returned status is discarded, so a failed save goes unreported to the caller.
        Status = SetIgesOptions(Options)

    End Sub
    '
    ' Sets the initial values for import of a file. The calling program can set these values
    ' from the saved program defaults.
    '
    Public Sub SetFileDefaults()

        Options.ImportDrive = "c:"

        Options.ExportDrive = "c:"

        ' Dir returns an empty string when no c:\temp directory exists, so both paths fall back to
        ' "c:\". When the folder exists, Dir returns "temp" and both paths become "c:\temp".
        If VB.Dir("c:\temp", FileAttribute.Directory) = "" Then
            Options.ImportPath = "c:\"

            Options.ExportPath = "c:\"
        Else
            Options.ImportPath = "c:\temp"

            Options.ExportPath = "c:\temp"
        End If

        Options.exportAuthor = "nobody"
        Options.exportOrganization = "nobody"
        Options.exportOriginatingSystem = "nobody"
        Options.exportReceivingSystem = "nobody"

    End Sub
    Function HasAdvancedParLicense() As Short
        '
        '   Function:       HasAdvancedParLicense
        '
        '   Description:    This function determines if the user has an Advanced Parasolid License
        '
        '   Inputs:         None
        '
        '   Returns:        TRUE if user has advanced parasolid license,
        '                   FALSE otherwise
        '
        Dim Status As Short

        Status = CheckSolidEdgeAdvancedParLicense()


        ' Under Option Strict Off the Boolean converts to Short, so a zero status returns 0 and
        ' any other status returns -1.
        If Status = 0 Then
            HasAdvancedParLicense = False
        Else
            HasAdvancedParLicense = True
        End If

    End Function
    '
    ' Converts the file in the convert struct
    '
    Public Function ConvertFile() As Short
        Dim Status As Short
        Dim ret As Short

        ConvertFile = False

        Status = -1

        ' Options is passed by reference, so the library can write fields such as status or
        ' ErrorMsg back into the shared value.
        ret = IgesConvert(Options)


        ' The library's zero return is turned into True, which is -1 as a Short. Any other code
        ' becomes 0, so callers test the result as a truth value rather than an error code.
        If ret = 0 Then
            ConvertFile = True
        Else
            ConvertFile = False
        End If
    End Function
End Module
