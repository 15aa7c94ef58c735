Imports System.Globalization

''' <summary>Constants and GUID helpers shared by all SMAP6 parts.</summary>
Public Module [Global]

    ''' <summary>GUIDs are kept as 32 lower-case hex digits without braces or dashes.</summary>
    Public Const EMPTY_GUID As String = "00000000000000000000000000000000"

    ''' <summary>Marks a missing file name, as the document rows keep it ("#").</summary>
    Public Const INVALID_FILENAME_CHAR As String = "#"

    ''' <summary>Separates the levels of a category path.</summary>
    Public Const CATEGORY_SEPARATOR As String = "\"

    ''' <summary>Registry key of the CAD system (below HKLM).</summary>
    Public Const SE_KEY As String = "SOFTWARE\SMAP6\CAD"

    ''' <summary>File property slots of the old (5.0) streams.</summary>
    Public Enum OLD_FILE_ID
        NONE = 0
        MAT = 9
        DOC_REV = 10
        PROJ_NUM = 11
        DOC_NUM = 12
    End Enum

    ''' <summary>Every attribute of a document record.</summary>
    Public ReadOnly Property DocAll() As DOCATTRIB()
        Get
            Return New DOCATTRIB() {DOCATTRIB.FILEPATH, DOCATTRIB.PARTNAME, DOCATTRIB.atGUID, DOCATTRIB.SOURCEFILEPATH, _
                                    DOCATTRIB.REVISION, DOCATTRIB.VERSION, DOCATTRIB.STATUSID, DOCATTRIB.PRIORITY, _
                                    DOCATTRIB.ID_Cat, DOCATTRIB.ID_DOC, DOCATTRIB.VARIANT_ID, DOCATTRIB.o_ID_doc_orig, _
                                    DOCATTRIB.o_ID_doc_parent, DOCATTRIB.DM_LinkFileName, DOCATTRIB.LAS_REV, DOCATTRIB.m_state}
        End Get
    End Property

    Public Function GuidToString(ByVal g As Guid) As String
        Return g.ToString("N")
    End Function

    ''' <summary>Reads a GUID in any of the usual forms (with or without braces and dashes).</summary>
    Public Function GuidFromString(ByVal s As String) As Guid
        Return New Guid(s.Trim)
    End Function

    ''' <summary>True for Nothing, an empty text and the all-zero GUID.</summary>
    Public Function IsEmptyGuid(ByVal s As String) As Boolean
        If s Is Nothing OrElse s.Trim = "" Then Return True
        Dim g As Guid
        If Not Guid.TryParse(s.Trim, g) Then Return False
        Return g = Guid.Empty
    End Function

    ''' <summary>Throws FormatException unless the text is a GUID in the 32-digit form.</summary>
    Public Sub CheckGuid(ByVal s As String)
        Dim g As Guid
        If s Is Nothing OrElse Not Guid.TryParseExact(s, "N", g) Then
            Throw New FormatException("GUID='" & s & "'")
        End If
    End Sub

    ''' <summary>True for a value the DB stores as empty: Nothing, DBNull, "" or "#".</summary>
    Public Function IsDBEmpty(ByVal v As Object) As Boolean
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return True
        Dim s As String = CStr(v)
        Return s = "" OrElse s = "#"
    End Function

    ''' <summary>Removes every character of chars from s.</summary>
    Public Function RemoveWhiteSpace(ByVal s As String, ByVal chars As String) As String
        Dim sb As New System.Text.StringBuilder
        For Each c As Char In s
            If chars.IndexOf(c) < 0 Then sb.Append(c)
        Next
        Return sb.ToString
    End Function

    ''' <summary>True for a path inside one of the SMAP folders of the settings.</summary>
    Public Function IsInSMAPflds(ByVal path As String) As Boolean
        For Each f As String In New String() {Settings.SMAPFolder, Settings.StandardFolder, Settings.GenFolder, Settings.WorkingFolder}
            If Len(f) > 0 AndAlso FileServer.IsInFolder(path, f) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Maps an old file property slot to a property class and id: slots 1 to 8 are the standard
    ''' file properties of the same number, the document slots become the CAD properties, and
    ''' NONE a custom property (id 0).
    ''' </summary>
    Public Sub OldFileToNew(ByVal oldID As OLD_FILE_ID, ByRef nClass As PROP_CLASS, ByRef fileID As Integer)
        Select Case oldID
            Case 1 To 8
                nClass = PROP_CLASS.STD_FILE : fileID = oldID
            Case OLD_FILE_ID.DOC_NUM
                nClass = PROP_CLASS.CAD_FILE : fileID = CAD_ID.ITEM
            Case OLD_FILE_ID.DOC_REV
                nClass = PROP_CLASS.CAD_FILE : fileID = CAD_ID.ITEMREV
            Case OLD_FILE_ID.MAT
                nClass = PROP_CLASS.CAD_FILE : fileID = CAD_ID.ITEMTITLE
            Case OLD_FILE_ID.PROJ_NUM
                nClass = PROP_CLASS.CAD_FILE : fileID = CAD_ID.ITEMSECTION
            Case Else
                nClass = PROP_CLASS.CUSTOM : fileID = 0
        End Select
    End Sub

    Public Function OldFileToNew(ByVal oldID As OLD_FILE_ID, ByRef fileID As Integer) As PROP_CLASS
        Dim nClass As PROP_CLASS
        OldFileToNew(oldID, nClass, fileID)
        Return nClass
    End Function
End Module
