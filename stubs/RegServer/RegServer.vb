' Stand-in for the registry helpers of SMAP6 (RegServer): the machine settings of SMAP6 under
' HKLM\SOFTWARE\SMAP6 and keys opened in a chosen registry view, over Microsoft.Win32.Registry.
Imports Microsoft.Win32

Namespace SMAP6.Base

    Public NotInheritable Class RegServer
        Private Const TOP_KEY As String = "SOFTWARE\SMAP6"

        ''' <summary>The registry views of a 64-bit system; here there is one view.</summary>
        Public Enum RegWow64Options
            KEY_WOW64_64KEY = &H100
        End Enum

        Public Shared Function OpenSubKey(ByVal baseKey As RegistryKey, ByVal name As String, ByVal writable As Boolean, ByVal options As RegWow64Options) As RegistryKey
            Return baseKey.OpenSubKey(name, writable)
        End Function

        Public Shared Sub SaveMachineTopSetting(ByVal name As String, ByVal value As String)
            Using k As RegistryKey = Registry.LocalMachine.CreateSubKey(TOP_KEY)
                k.SetValue(name, value)
            End Using
        End Sub

        Private Shared Function MachineTopSetting(ByVal name As String) As String
            Using k As RegistryKey = Registry.LocalMachine.OpenSubKey(TOP_KEY)
                If k Is Nothing Then Return Nothing
                Return CStr(k.GetValue(name, Nothing))
            End Using
        End Function

        ''' <summary>The wrapper assembly of the SmapX program to use instead of SMAP6; Nothing for none.</summary>
        Public Shared ReadOnly Property UseSmapX() As String
            Get
                Return MachineTopSetting("UseSmapX")
            End Get
        End Property

        ''' <summary>True when the SMAP 9 wrapper is to be used instead of SMAP6.</summary>
        Public Shared ReadOnly Property UseSmap9() As Boolean
            Get
                Return MachineTopSetting("UseSmap9") = "1"
            End Get
        End Property

        Public Shared ReadOnly Property InstallPathSMAP() As String
            Get
                Return MachineTopSetting("InstallPathSMAP")
            End Get
        End Property
    End Class
End Namespace
