' Wraps native conversion and startup libraries around one shared module-level options structure.
' LoadDefaults seeds the import drive and path, then lets ReadOptions fill in the structure.
' ConvertInventorFile and SaveDefaults pass that same structure by reference to the native side.
' Native status codes are reduced to VB True/False.
Option Explicit On
Imports System.Runtime.InteropServices

Module CallDLL

    ''' <summary>
    ''' The ".\" library paths resolve against the process's current directory, so these calls fail
    ''' to load if that directory changes.
    ''' </summary>
    Declare Function ConvertFile Lib ".\seinventor.dll" (ByRef ProcessOptions As InventorOptions_s) As Short
    Declare Function CheckSolidEdgeAdvancedParLicense Lib ".\TranUtl.dll" () As Short
    Declare Function ReadOptions Lib ".\seinventor.dll" (ByRef ProcessOptions As InventorOptions_s) As Short
    Declare Function WriteOptions Lib ".\seinventor.dll" (ByRef ProcessOptions As InventorOptions_s) As Short
    Declare Function JInitializeSEData Lib ".\sestartup.dll" () As Short

    Public newFilePath As String
    Public string260 As String
    Public string3 As String

    ''' <summary>
    ''' Sequential Unicode layout gives the native side an int, two IDispatch pointers, then ten
    ''' wide-string pointers in declaration order. Reordering fields breaks that layout.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)> _
    Public Structure InventorOptions_s

        <MarshalAs(UnmanagedType.I4)> Public action As Integer
        <MarshalAs(UnmanagedType.IDispatch)> Public lpStatusControl As Object
        <MarshalAs(UnmanagedType.IDispatch)> Public lpWorkingControl As Object

        <MarshalAs(UnmanagedType.LPWStr)> Public InputFile As String
        <MarshalAs(UnmanagedType.LPWStr)> Public OutputFile As String
        <MarshalAs(UnmanagedType.LPWStr)> Public LogFile As String
        <MarshalAs(UnmanagedType.LPWStr)> Public SchemaDir As String
        <MarshalAs(UnmanagedType.LPWStr)> Public InventorTransPath As String
        <MarshalAs(UnmanagedType.LPWStr)> Public ErrorMsg As String

        <MarshalAs(UnmanagedType.LPWStr)> Public ImportDrive As String
        <MarshalAs(UnmanagedType.LPWStr)> Public ImportPath As String
        <MarshalAs(UnmanagedType.LPWStr)> Public ExportDrive As String
        <MarshalAs(UnmanagedType.LPWStr)> Public ExportPath As String

    End Structure

    ''' <summary>
    ''' ByRef passing lets the native functions update this shared structure in place.
    ''' </summary>
    Public Options As InventorOptions_s

    Public Function HasAdvancedParLicense() As Short
        Dim retval As Short
        Dim rcode As Short

        ' Any nonzero code becomes True (-1 as Short) and zero becomes False. For example, rcode 1
        ' gives -1.
        rcode = CheckSolidEdgeAdvancedParLicense()
        If rcode Then
            retval = True
        Else
            retval = False
        End If
        HasAdvancedParLicense = retval
    End Function
    Public Function ConvertInventorFile() As Short
        Dim retval As Short
        Dim rcode As Short
        rcode = True
        rcode = ConvertFile(Options)
        If rcode Then
            retval = True
        Else
            retval = False
        End If
        ConvertInventorFile = retval
    End Function

    Public Sub LoadDefaults()
        Dim rcode As Short
        SetFileDefaults()
        ' Called after SetFileDefaults, so whatever ReadOptions writes replaces the drive and path
        ' defaults; its status is ignored.
        rcode = ReadOptions(Options)
    End Sub

    Public Sub SaveDefaults()
        Dim rcode As Short
        rcode = WriteOptions(Options)
    End Sub
    Private Sub SetFileDefaults()
        Options.ImportDrive = "c:"
        ' Dir returns "" when c:\temp does not exist, so the import path falls back to the drive
        ' root.
        If Dir("c:\temp", vbDirectory) = "" Then
            Options.ImportPath = "c:\"
        Else
            Options.ImportPath = "c:\temp"
        End If
    End Sub

End Module
