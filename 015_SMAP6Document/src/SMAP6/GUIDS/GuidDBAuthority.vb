' Resolves GUIDs for categories, properties, parts and custom names through a GuidDBClient, and
' hands each final value to the inherited CheckAndAssign. Lookups that fail or find nothing leave
' the marker "#". A "#" result then leads to either a reused incoming GUID, a freshly generated
' one, or a GuidNotFoundException in search mode. Category resolution checks the stored property
' list of the category against the property GUIDs passed in as guidChar, so property GUIDs are
' expected to be resolved before categories. Found or created mappings are written back through
' the client.
Imports SMAP6.Document
Namespace Global.SMAP6.GUIDS
Public Class GuidDBAuthority
    Inherits GuidAuthority

    ''' <summary>
    ''' Database client used for every lookup and write. It is supplied by the constructor and
    ''' shared with subclasses.
    ''' </summary>
    Protected gdbc As GuidDBClient

    Public Overrides ReadOnly Property Type() As Base.GUID_AUTHORITY
        Get
            Return Base.GUID_AUTHORITY.SMAP_CHECKING
        End Get
    End Property

    Sub New(ByVal gdbc As GuidDBClient, Optional ByVal bSearchMode As Boolean = False)
        Me.gdbc = gdbc
        ' When the inherited flag is true, a missing category or property GUID raises
        ' GuidNotFoundException, and category paths are not written back.
        Me.bSearchMode = bSearchMode
    End Sub
    ''' <summary>
    ''' Example of the property check: a stored list {A,B} matches guidChar {B,A}. With guidChar
    ''' {A,C}, IndexOf(C) is -1, so the write to propValue(-1) throws and check becomes "!C".
    ''' </summary>
    Public Overrides Function AssignCatGUID(ByVal lang As Document.InfoDataSet.LangInfoDataTable, _
   ByVal guidChar() As String, _
   ByVal partVer As Base.SmapVersion, _
   ByRef guidCat As String) As Boolean

        Dim s, nam, check, delta As String
        Dim id As Integer
        Dim row As Document.InfoDataSet.LangInfoRow
        Dim langDoc As String = ""

        'checking if there is a name provided for this category
        s = "#"
        For Each row In lang
            ' langDoc keeps the first path, replaced by the path in the current UI language; it is
            ' only used in the event and exception texts.
            If Len(langDoc) < 1 Or row.iLangID = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance.Language Then langDoc = row.strCatPath
            Try
                ' Only the first language whose lookup does not throw is used; if every lookup
                ' throws, s stays "#".
                s = gdbc.GetCatGUID(Base.FileServer.TrimSlash(row.strCatPath), row.iLangID)
                Exit For
            Catch
            End Try
        Next
        ' delta keeps the looked-up value for the ChangeCatNameGuidException message.
        delta = s
        id = -1

        'name is not available
        If s = "#" Then

            If bSearchMode Then Throw New GuidNotFoundException(Base.GUID_TYPE.CATEGORY_GUID)
            'search mode: name is not available and name is required for the category
            'issue event asking name and cancel
            If Base.[Global].IsEmptyGuid(guidCat) Then
                nam = Base.[Global].GuidToString(Guid.NewGuid)
            Else
                ' The incoming GUID already belongs to a category that none of the paths matched,
                ' so NewCatName is raised and cancelling aborts.
                If gdbc.HasCatGUID(guidCat) Then
                    Dim e As New CatNameEventArgs(langDoc, guidCat)
                    MyBase.NewCatName(e)
                    If e.Cancel Then Throw New NewCatNameException("'" & langDoc & "' [" & guidCat & "]")
                End If
                nam = guidCat
            End If

            ' s becomes a fallback GUID, taken as nam if the candidate's stored properties do not
            ' match.
            s = Base.[Global].GuidToString(Guid.NewGuid)
        Else
            nam = s
            ' Found by path, so there is no fallback: a mismatch makes nam Nothing and raises
            ' ChangeCatNameGuidException below.
            s = Nothing
        End If

        'check if the id retreived belongs to an existing category

        'no category was found
        check = ""

        'category is found but do not match in all parts
        id = gdbc.GetCatID(nam, partVer.ToInteger)
        If id >= 0 Then

            Dim propValue As String() = gdbc.GetCatProps(id)

            If propValue.Length <> guidChar.Length Then
                check = "#" & propValue.Length & " x " & guidChar.Length
                nam = s
                id = -1
            End If

            If id >= 0 Then
                For i As Integer = 0 To guidChar.Length - 1
                    Try
                        ' Blanking each matched entry makes every guidChar item consume its own
                        ' stored entry: stored {A,B} against guidChar {A,A} fails on the second A.
                        propValue(Array.IndexOf(propValue, guidChar(i))) = ""
                    Catch ex As Exception
                        check = "!" & guidChar(i)
                        nam = s
                        Exit For
                    End Try
                Next
            End If


            If nam Is Nothing Then
                Throw New ChangeCatNameGuidException(Base.GUID_TYPE.CATEGORY_GUID, delta & "; " & check)
            Else
                'new name (nam) is already in use so try to get it again with the updated guid again
                id = gdbc.GetCatID(nam, partVer.ToInteger)
                If id >= 0 Then

                    propValue = gdbc.GetCatProps(id)
                    If id >= 0 Then
                        If propValue.Length <> guidChar.Length Then
                            check = "#" & propValue.Length & " x " & guidChar.Length
                            nam = Base.[Global].GuidToString(Guid.NewGuid)
                            id = -1
                        End If

                        If id >= 0 Then
                            For i As Integer = 0 To guidChar.Length - 1
                                Try
                                    propValue(Array.IndexOf(propValue, guidChar(i))) = ""
                                Catch ex As Exception
                                    check = "!" & guidChar(i)
                                    nam = Base.[Global].GuidToString(Guid.NewGuid)
                                    id = -1
                                    Exit For
                                End Try
                            Next
                        End If
                    End If
                End If
            End If

        End If


        'do not assign names in search mode
        If Not bSearchMode Then
            ' Every non-blank path in each language is bound to nam, together with the property
            ' GUIDs and the version number.
            For Each row In lang
                If Trim(row.strCatPath) <> "" Then
                    gdbc.SetCategory(guidChar, Base.FileServer.TrimSlash(row.strCatPath), row.iLangID, nam, partVer.ToInteger)
                End If
            Next
        End If

        ' check is empty on a match, "#stored x given" on a count mismatch, or "!guid" for the
        ' first property not found.
        Return CheckAndAssign(guidCat, nam, Base.GUID_TYPE.CATEGORY_GUID, check)

    End Function
    ''' <summary>
    ''' The language-2 name is tried first. The result is kept only if it is not found and guidChar
    ''' is standard, or if it maps to a standard ID. Otherwise the names in all languages of iProp
    ''' are looked up and must agree.
    ''' </summary>
    Public Overrides Function AssignCharGUID(ByVal lang As Document.PropertyDataSet.LangDataTable, _
                                     ByVal iProp As Integer, _
                                     ByVal nPropClass As Base.PROP_CLASS, _
                                     ByVal nUnitClass As Base.UNIT_CLASS, _
                                     ByRef guidChar As String) As Boolean

        Dim s, nam, strType As String
        Dim row As Document.PropertyDataSet.LangRow
        Dim propID As Integer
        Dim langDoc As String = ""
        Dim e As Exception

        s = "#"

        'if lang does not contain language 2, then an exception is thrown
        Try : row = lang.FindByiPropiLangID(iProp, 2)
        Catch e : row = Nothing : End Try
    
        'assign the name obtained from the row
        If Not row Is Nothing Then

            If Len(langDoc) < 1 Or row.iLangID = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance.Language Then langDoc = row.strName

            'lookup for the guid of that name
            Try
                s = gdbc.GetPropGUID(row.strName, nPropClass, row.iLangID, nUnitClass)
            Catch
            End Try

            'if a guid is found and it's NOT of a standard property, then continue the search with that name, different language
            If Len(s) > 1 AndAlso Not GuidDBClient.IsStdID(gdbc.GetPropID(s)) Then row = Nothing

        End If

        'no row has been defined yet or it's assogned to a standard ID and no guid is assigned
        If row Is Nothing OrElse (s = "#" AndAlso Not GuidDBClient.IsStdID(gdbc.GetPropID(guidChar))) Then

            Dim r As Data.DataRow
            For Each r In lang.Select("iProp=" & iProp)
                row = r
                If Len(langDoc) < 1 Or row.iLangID = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance.Language Then langDoc = row.strName
                strType = "#"
                Try
                    strType = gdbc.GetPropGUID(row.strName, nPropClass, row.iLangID, nUnitClass)
                Catch
                End Try
                ' The first GUID found becomes s; later hits must equal it, and lookups returning
                ' "#" (length 1) are ignored.
                If s = "#" Then
                    s = strType
                ElseIf Len(strType) > 1 Then
                    If strType <> s Then Throw New GuidMergeException(Base.GUID_TYPE.PROPERTY_GUID, s & " x " & strType & " [" & AlleVia.Common.LRS.LangToSymbol(row.iLangID) & ": " & row.strName & "]")
                End If
            Next
        End If

        nam = s

        If s = "#" Then
            Dim e1 As New GuidAuthority.NewCharEventArgs(langDoc)
            MyBase.NewChar(e1)
            ' NewChar is raised before the search-mode check, so handlers run even in search mode.
            If e1.Cancel Or bSearchMode Then Throw New GuidNotFoundException(Base.GUID_TYPE.PROPERTY_GUID)
            If Base.[Global].IsEmptyGuid(guidChar) Then
                s = Base.[Global].GuidToString(Guid.NewGuid)
            Else
                s = guidChar
            End If
        Else
            s = nam
        End If

        'assign all names that match
        propID = gdbc.GetPropID(s)
        'dont assign guid on standard characteristics
        If Not GuidDBClient.IsStdID(propID) Then

            Dim r As Data.DataRow
            For Each r In lang.Select("iProp=" & iProp)
                row = r
                If Trim(row.strName) <> "" Then gdbc.SetProperty(row.strName, row.iLangID, s, nUnitClass, nPropClass)
            Next

        End If

        ' "#" & iProp identifies the property in CheckAndAssign's check text.
        Return CheckAndAssign(guidChar, s, Base.GUID_TYPE.PROPERTY_GUID, "#" & iProp)

    End Function

    ''' <summary>
    ''' No database lookup is made; guidCat and partVer are unused, and the incoming GUID is reused
    ''' unless empty.
    ''' </summary>
    Public Overrides Function AssignPartGUID(ByVal guidCat As String, ByVal partVer As Base.SmapVersion, ByRef guidPart As String) As Boolean
        Dim s, check As String

        If Base.[Global].IsEmptyGuid(guidPart) Then
            s = Base.[Global].GuidToString(Guid.NewGuid)
        Else
            s = guidPart
        End If

        check = ""

        Return CheckAndAssign(guidPart, s, Base.GUID_TYPE.PART_GUID, check)
    End Function

    Public Overrides Function AssignCustomGUID(ByVal strName As String, ByRef guidCustom As String) As Boolean

        Dim s As String = "#"

        ' A throwing lookup leaves s as "#", which is then treated as not found.
        Try : s = gdbc.GetCustomGUID(strName)
        Catch ex As Exception
        End Try

        If s = "#" Then
            If Base.[Global].IsEmptyGuid(guidCustom) Then
                s = Base.[Global].GuidToString(Guid.NewGuid)
            Else
                s = guidCustom
            End If
        End If

        ' The name mapping is written in every case, search mode included.
        gdbc.SetCustom(strName, s)

        Return CheckAndAssign(guidCustom, s, Base.GUID_TYPE.CUSTOM_GUID, "")

    End Function

End Class
''' <summary>
''' Raised when a NewCatName handler cancels; the detail holds the quoted path and bracketed GUID.
''' </summary>
Public Class NewCatNameException
    Inherits AlleVia.Common.MultiLangException
    Public Sub New(ByVal det As String)
        MyBase.New(det)
    End Sub
End Class
End Namespace
