''' <summary>
''' An error that belongs to one language of a document; a log manager with FilterLang set
''' drops those of the other languages.
''' </summary>
Public Class FilterLangException
    Inherits MultiLangException
    Protected m_Lang As Language

    Public Sub New(ByVal lang As Language)
        MyBase.New(lang.ToString)
        m_Lang = lang
    End Sub

    Public Sub New(ByVal det As String, ByVal lang As Language)
        MyBase.New(det & " (" & lang.ToString & ")")
        m_Lang = lang
    End Sub

    Public ReadOnly Property Lang() As Language
        Get
            Return m_Lang
        End Get
    End Property
End Class

''' <summary>A value text names a unit of another unit class than the one expected.</summary>
Public Class UnitClassMismatchException
    Inherits MultiLangException
    Protected m_ucWant As UNIT_CLASS

    Public Sub New(ByVal strVal As String, ByVal ucHave As UNIT_CLASS, ByVal ucWant As UNIT_CLASS)
        MyBase.New(strVal & ": " & ucHave.ToString & " / " & ucWant.ToString)
        m_ucWant = ucWant
    End Sub

    ''' <summary>The unit class the value needs.</summary>
    Public ReadOnly Property ucWant() As UNIT_CLASS
        Get
            Return m_ucWant
        End Get
    End Property
End Class

''' <summary>A value text names another unit of the expected class than the one expected.</summary>
Public Class UnitMismatchException
    Inherits MultiLangException
    Protected m_uWant As UNIT

    Public Sub New(ByVal strVal As String, ByVal uHave As UNIT, ByVal uWant As UNIT)
        MyBase.New(strVal & ": " & uHave.ToString & " / " & uWant.ToString)
        m_uWant = uWant
    End Sub

    ''' <summary>The unit the value is given in.</summary>
    Public ReadOnly Property uWant() As UNIT
        Get
            Return m_uWant
        End Get
    End Property
End Class

''' <summary>A text that should be a number, a fraction or a unit and is none.</summary>
Public Class InvalidFractionException
    Inherits MultiLangException
    Public Sub New(ByVal strVal As String)
        MyBase.New(strVal)
    End Sub
End Class

''' <summary>A unit text that no unit class knows.</summary>
Public Class UnknownUnitException
    Inherits InvalidFractionException
    Public Sub New(ByVal strUnit As String)
        MyBase.New(strUnit)
    End Sub
End Class

''' <summary>A version text that is not of the form major[.minor].</summary>
Public Class InvalidVersionException
    Inherits MultiLangException
    Public Sub New(ByVal strVersion As String)
        MyBase.New(strVersion)
    End Sub
End Class

''' <summary>A stream of a file cannot be opened, read or written.</summary>
Public Class StreamAccessException
    Inherits MultiLangException
    Public Sub New(ByVal det As String)
        MyBase.New(det)
    End Sub
End Class

''' <summary>A file is locked by another user or program.</summary>
Public Class AccessDeniedException
    Inherits MultiLangException
    Public Sub New(ByVal path As String)
        MyBase.New(path)
    End Sub
End Class

Namespace Global.SMAP6
    ''' <summary>
    ''' The multi-language exceptions of the SMAP6 parts, with the severity a log manager shows
    ''' them with (message box style; 0 means critical).
    ''' </summary>
    Public MustInherit Class MultiLangException
        Inherits AlleVia.Common.MultiLangException

        Public Severity As MsgBoxStyle

        Public Sub New()
        End Sub

        Public Sub New(ByVal details As String)
            MyBase.New(details)
        End Sub
    End Class
End Namespace
