' Performs the same database-backed assignment as GuidDBAuthority, never in search mode, reporting
' SMAP_ASSIGNMENT as its type.
Imports SMAP6.Document
Namespace Global.SMAP6.GUIDS
Public Class SmapDBAuthority
    Inherits SMAP6.GUIDS.GuidDBAuthority

    Public Overrides ReadOnly Property Type() As Base.GUID_AUTHORITY
        Get
            Return Base.GUID_AUTHORITY.SMAP_ASSIGNMENT
        End Get
    End Property

    Sub New(ByVal gdbc As GuidDBClient)
        MyBase.New(gdbc, False)
    End Sub


End Class
End Namespace
