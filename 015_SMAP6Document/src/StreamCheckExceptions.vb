' Exception types that stream checks pass to LogMan to report missing parts or languages and empty
' or invalid values. Those deriving from FilterLangException pass a language to the base class;
' those deriving from MultiLangException pass none.
Imports AlleVia
Imports AlleVia.Common
Imports SMAP6.Base

''' <summary>
''' Logged by MultiStream.Check when PartInfo has no rows.
''' </summary>
Public Class NoPartsException : Inherits MultiLangException
    Public Sub New()
    End Sub
End Class

''' <summary>
''' Logged by MultiStream.Check when LangInfo has no rows.
''' </summary>
Public Class NoLangsException : Inherits MultiLangException
    Public Sub New()
    End Sub
End Class

Public Class EmptyFileNameException : Inherits FilterLangException
    ''' <summary>
    ''' The variant number is passed on as text, so the default gives "0".
    ''' </summary>
    Public Sub New(ByVal lang As Common.Language, Optional ByVal nVariant As Integer = 0)
        MyBase.New(nVariant.ToString, lang)
    End Sub
End Class

Public Class EmptyPartNameException : Inherits FilterLangException
    Public Sub New(ByVal lang As Common.Language, Optional ByVal nVariant As Integer = 0)
        MyBase.New(nVariant.ToString, lang)
    End Sub
End Class

Public Class EmptyCategoryException : Inherits FilterLangException
    Public Sub New(ByVal lang As Common.Language)
        MyBase.New(lang)
    End Sub
End Class

Public Class EmptyPartVersionException : Inherits MultiLangException
    Public Sub New()
    End Sub
End Class

Public Class EmptyCatSpecException : Inherits FilterLangException
    Public Sub New(ByVal lang As Common.Language)
        MyBase.New(lang)
    End Sub
End Class

''' <summary>
''' Passes the caller's detail text to the base class.
''' </summary>
Public Class InvalidPriorityException : Inherits MultiLangException
    Public Sub New(ByVal det As String)
        MyBase.New(det)
    End Sub
End Class
