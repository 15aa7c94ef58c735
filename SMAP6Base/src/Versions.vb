Imports System.Globalization

''' <summary>
''' A part version "major.minor" with a two-digit minor: "2.05" is major 2, minor 5, and its
''' integer form is major * 100 + minor (205). A text without a dot is a major alone.
''' </summary>
Public Class SmapVersion
    Implements IComparable(Of SmapVersion)

    ''' <summary>
    ''' Equality, hashing and ordering all go through ToInteger, so two versions with the same Major
    ''' * 100 + Minor count as the same version.
    ''' </summary>
    Public Major As Integer
    Public Minor As Integer

    ''' <summary>
    ''' Leaves both fields at zero, version 0.00, which GUIDVer also uses when it is given no
    ''' version.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal nMajor As Integer, ByVal nMinor As Integer)
        Major = nMajor
        Minor = nMinor
    End Sub

    ''' <summary>
    ''' Splits an integer form back into the two fields, e.g. 205 into major 2 and minor 5.
    ''' </summary>
    Public Sub New(ByVal nVersion As Integer)
        FromInteger(nVersion)
    End Sub

    ''' <summary>Reads "major[.minor]"; an empty text is version 0.00.</summary>
    Public Sub New(ByVal strVersion As String)
        ' Nothing and whitespace-only text both reduce to "" and leave version 0.00.
        Dim s As String = If(strVersion, "").Trim
        If s = "" Then Return
        Dim parts() As String = s.Split("."c)
        ' NumberStyles.None accepts digits only, so a sign, an empty major as in ".5", or a third
        ' part as in "1.2.3" throws.
        If parts.Length > 2 OrElse Not Integer.TryParse(parts(0), NumberStyles.None, CultureInfo.InvariantCulture, Major) Then
            Throw New InvalidVersionException(strVersion)
        End If
        If parts.Length = 2 Then
            ' An empty minor, as in "1.", or one of three or more digits is rejected before
            ' parsing.
            If parts(1).Length = 0 OrElse parts(1).Length > 2 OrElse _
               Not Integer.TryParse(parts(1), NumberStyles.None, CultureInfo.InvariantCulture, Minor) Then
                Throw New InvalidVersionException(strVersion)
            End If
            ' A one-digit minor is read as tenths: "2.5" gives minor 50, the same as "2.50", while
            ' "2.05" gives minor 5.
            If parts(1).Length = 1 Then Minor *= 10
        End If
    End Sub

    Public Function ToInteger() As Integer
        Return Major * 100 + Minor
    End Function

    Public Sub FromInteger(ByVal nVersion As Integer)
        ' Integer division and Mod split the number: 1234 gives major 12 and minor 34.
        Major = nVersion \ 100
        Minor = nVersion Mod 100
    End Sub

    Public Overrides Function ToString() As String
        ' The minor is padded to two digits so the text reads back unchanged: minor 5 prints
        ' "2.05", whereas "2.5" would read back as minor 50.
        Return Major.ToString(CultureInfo.InvariantCulture) & "." & Minor.ToString("00", CultureInfo.InvariantCulture)
    End Function

    Public Function CompareTo(ByVal other As SmapVersion) As Integer Implements IComparable(Of SmapVersion).CompareTo
        ' A missing version sorts before every version.
        If other Is Nothing Then Return 1
        Return ToInteger.CompareTo(other.ToInteger)
    End Function

    Public Overloads Function Equals(ByVal other As SmapVersion) As Boolean
        Return other IsNot Nothing AndAlso ToInteger() = other.ToInteger()
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' An object that is not a SmapVersion becomes Nothing here and so compares unequal.
        Return Equals(TryCast(obj, SmapVersion))
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' The hash comes from the same integer that Equals compares, so equal versions hash alike.
        Return ToInteger()
    End Function
End Class

''' <summary>A GUID together with a version: the identity of a part or category version.</summary>
Public Class GUIDVer
    ''' <summary>A new empty GUID with version 0.00 on each read, so no caller shares its version.</summary>
    Public Shared ReadOnly Property EMPTY() As GUIDVer
        Get
            Return New GUIDVer([Global].EMPTY_GUID, New SmapVersion)
        End Get
    End Property

    Protected m_GUID As String
    Protected m_Version As SmapVersion

    Public Sub New(ByVal aGUID As String, ByVal aVersion As SmapVersion)
        m_GUID = aGUID
        ' A missing version becomes 0.00, so ToInteger and ToString never meet Nothing.
        m_Version = If(aVersion, New SmapVersion)
    End Sub

    Public Sub New(ByVal aGUID As String, ByVal nVersion As Integer)
        Me.New(aGUID, New SmapVersion(nVersion))
    End Sub

    Public Sub New(ByVal aGUID As String, ByVal strVersion As String)
        ' Bad version text throws InvalidVersionException from the SmapVersion parser.
        Me.New(aGUID, New SmapVersion(strVersion))
    End Sub

    Public ReadOnly Property GUID() As String
        Get
            Return m_GUID
        End Get
    End Property

    Public ReadOnly Property Version() As SmapVersion
        Get
            Return m_Version
        End Get
    End Property

    Public Function ToInteger() As Integer
        Return m_Version.ToInteger
    End Function

    ''' <summary>"guid;version", e.g. "8d404aa55b144590b1c9d9791face516;1.00".</summary>
    Public Overrides Function ToString() As String
        Return m_GUID & ";" & m_Version.ToString
    End Function
End Class
