' The stream library: named streams inside a CAD file and the binary serializer that reads or
' writes them field by field. The members are declared with the forms their callers use; their
' bodies (over a compound-file package) belong to the issue of the stream library.

''' <summary>Opens, closes and deletes the named streams of a file.</summary>
Public Class StreamLib
    ''' <summary>Character set of the strings of the open stream.</summary>
    Public Shared Property nCharSet() As CHAR_SET
        Get
            Throw New NotImplementedException
        End Get
        Set(ByVal value As CHAR_SET)
            Throw New NotImplementedException
        End Set
    End Property

    ''' <summary>Opens the named stream of a file; 0 when it exists.</summary>
    Public Shared Function Open(ByVal file As String, ByVal streamName As String) As Integer
        Throw New NotImplementedException
    End Function

    Public Shared Sub Close()
        Throw New NotImplementedException
    End Sub

    Public Shared Sub Delete(ByVal file As String, ByVal streamName As String)
        Throw New NotImplementedException
    End Sub
End Class

''' <summary>
''' Reads (nFetch) or writes (nStore) the fields of a stream in order: each Access call fetches
''' a value into its argument or stores the argument.
''' </summary>
Public Class StreamMan
    Implements IDisposable

    Public Enum MAN_TYPE
        nFetch = 0
        nStore = 1
    End Enum

    Public ReadOnly Property nType() As MAN_TYPE
        Get
            Throw New NotImplementedException
        End Get
    End Property

    Public Property StreamVersion() As Version
        Get
            Throw New NotImplementedException
        End Get
        Set(ByVal value As Version)
            Throw New NotImplementedException
        End Set
    End Property

    Public Property nCharSet() As CHAR_SET
        Get
            Throw New NotImplementedException
        End Get
        Set(ByVal value As CHAR_SET)
            Throw New NotImplementedException
        End Set
    End Property

    Public Sub Access(ByRef value As String)
        Throw New NotImplementedException
    End Sub
    ''' <summary>A string of a fixed length.</summary>
    Public Sub Access(ByRef value As String, ByVal length As Integer)
        Throw New NotImplementedException
    End Sub
    ''' <summary>A string, in the wide form when bWide.</summary>
    Public Sub Access(ByRef value As String, ByVal bWide As Boolean)
        Throw New NotImplementedException
    End Sub
    Public Sub Access(ByRef value As Integer)
        Throw New NotImplementedException
    End Sub
    Public Sub Access(ByRef value As Byte)
        Throw New NotImplementedException
    End Sub
    Public Sub Access(ByRef value As Boolean)
        Throw New NotImplementedException
    End Sub
    Public Sub Access(ByRef value As Date)
        Throw New NotImplementedException
    End Sub
    Public Sub Access(ByRef value As Version)
        Throw New NotImplementedException
    End Sub

    ''' <summary>Passes over bytes; with bItems over that many items instead.</summary>
    Public Sub Skip(ByVal count As Integer, Optional ByVal bItems As Boolean = True)
        Throw New NotImplementedException
    End Sub

    ''' <summary>Back to the start of the stream.</summary>
    Public Sub Reset()
        Throw New NotImplementedException
    End Sub

    Public Sub StartTypeStore()
        Throw New NotImplementedException
    End Sub

    Public Sub EndTypeStore()
        Throw New NotImplementedException
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Throw New NotImplementedException
    End Sub
End Class

''' <summary>Reads the named stream of a file.</summary>
Public Class StreamReader
    Inherits StreamMan
    Public Sub New(ByVal file As String, ByVal streamName As String)
        Throw New NotImplementedException
    End Sub
End Class

''' <summary>Writes the named stream of a file.</summary>
Public Class StreamWriter
    Inherits StreamMan
    Public Sub New(ByVal file As String, ByVal streamName As String)
        Throw New NotImplementedException
    End Sub
End Class

''' <summary>Reads or writes the tables of a data set through a StreamMan, in one layout version.</summary>
Public Interface I_Serialization
    Sub SerializeDataSet(ByVal ds As DataSet, ByVal sm As StreamMan, ByVal ParamArray tableNames() As String)
End Interface

''' <summary>The table layout of the streams of version 5.0.</summary>
Public Class Serialization50
    Implements I_Serialization
    Public Sub SerializeDataSet(ByVal ds As DataSet, ByVal sm As StreamMan, ByVal ParamArray tableNames() As String) Implements I_Serialization.SerializeDataSet
        Throw New NotImplementedException
    End Sub
    Public Sub SerializeDataTable(ByVal dt As DataTable, ByVal sm As StreamMan)
        Throw New NotImplementedException
    End Sub
    Public Sub SkipDataTable(ByVal dt As DataTable, ByVal sm As StreamMan)
        Throw New NotImplementedException
    End Sub
    Public Sub SkipDataTable(ByVal sm As StreamMan)
        Throw New NotImplementedException
    End Sub
End Class

''' <summary>The table layout of the streams of version 5.5.</summary>
Public Class Serialization55
    Inherits Serialization50
End Class

''' <summary>The table layout of the streams of version 6.0 and later.</summary>
Public Class Serialization60
    Inherits Serialization55
End Class
