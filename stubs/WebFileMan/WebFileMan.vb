' Stand-in for the web file manager of the managed store (SMAP6.Base.ConnectWebFileMan,
' ManagedFileMan): it keeps the unique ids (library, library type, group) the store gives the
' files it manages, for the life of the program.
Namespace SMAP6.Base

    ''' <summary>The path of a file in the managed store.</summary>
    Public Class UriPath
        Public ReadOnly Path As String
        Public Sub New(ByVal p As String)
            Path = p
        End Sub
    End Class

    Public NotInheritable Class ManagedFileMan
        Friend Shared ReadOnly UIDs As New Dictionary(Of String, String())(StringComparer.OrdinalIgnoreCase)

        ''' <summary>The unique ids the store keeps for a file; empty texts for a file it has none of.</summary>
        Public Shared Sub ReadUIDFromFileProps(ByVal path As String, ByRef sLib As String, ByRef sLibType As String, ByRef sGroup As String)
            Dim ids() As String = Nothing
            If Not UIDs.TryGetValue(path, ids) Then ids = New String() {"", "", ""}
            sLib = ids(0) : sLibType = ids(1) : sGroup = ids(2)
        End Sub

        ''' <summary>Drops the unique ids of a file (a copy is a new file to the store).</summary>
        Public Shared Sub ClearUID(ByVal p As UriPath, ByVal bSave As Boolean)
            UIDs.Remove(p.Path)
        End Sub
    End Class

    Public NotInheritable Class ConnectWebFileMan
        ''' <summary>Ends the connection to the store: what it kept is dropped.</summary>
        Public Shared Sub DestoryResources()
            ManagedFileMan.UIDs.Clear()
        End Sub
    End Class
End Namespace
