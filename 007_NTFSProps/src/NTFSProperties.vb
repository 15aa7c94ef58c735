' Reads the document properties stored with a file on an NTFS volume, using the COM
' structured-storage property interfaces. Each public reader first checks the volume's format. It
' then opens the file with StgOpenStorageEx to get an IPropertySetStorage and opens one property
' set by its format id. Next it walks an IEnumStatPropStg one entry at a time, reading each
' entry's value through ReadMultiple into a Variant. GetFileSummaryInfo copies each recognized
' summary value into an NTFSFileInfo, while GetFileCustomInfo looks up one user-defined property
' by its name. On a normal return, both release the enumerator, the property storage and the set
' storage in that order.
Imports System.Runtime.InteropServices

Public Class NTFSProperties

    ''' <summary>
    ''' Stored in PropSpec.ulKind so that a spec selects a property by the numeric id from
    ''' enumeration, not by its name.
    ''' </summary>
    Private Const PRSPEC_PROPID As Integer = 1

    ''' <summary>
    ''' A new Guid is built from the fixed string on every access; GetFileSummaryInfo opens the set
    ''' with this id.
    ''' </summary>
    Private Shared ReadOnly Property FmtID_SummaryInformation() As System.Guid
        Get
            Dim result As New System.Guid("F29F85E0-4FF9-1068-AB91-08002B27B3D9")
            Return result
        End Get
    End Property

    Private Shared ReadOnly Property FMTID_DocSummaryInformation() As System.Guid
        Get
            Dim result As New System.Guid("D5CDD502-2E9C-101B-9397-08002B2CF9AE")
            Return result
        End Get
    End Property

    ''' <summary>
    ''' GetFileCustomInfo opens the set with this id and searches it by property name.
    ''' </summary>
    Private Shared ReadOnly Property FMTID_UserDefinedProperties() As System.Guid
        Get
            Dim result As New System.Guid("D5CDD505-2E9C-101B-9397-08002B2CF9AE")
            Return result
        End Get
    End Property

    ''' <summary>
    ''' Holds the same value as the GuidAttribute on IPropertySetStorage, and is passed as riid so
    ''' StgOpenStorageEx hands back that interface.
    ''' </summary>
    Private Shared ReadOnly Property IID_IPropertySetStorage() As System.Guid
        Get
            Dim result As New System.Guid("0000013A-0000-0000-C000-000000000046")
            Return result
        End Get
    End Property

    ''' <summary>
    ''' Takes only the path's root, for example "C:\" from "C:\docs\a.doc", and compares DriveFormat
    ''' exactly with "NTFS". A relative path has an empty root, which DriveInfo rejects with an
    ''' exception.
    ''' </summary>
    Public Shared Function IsNTFS(ByVal filename As String) As Boolean
        Dim volume = New System.IO.DriveInfo(System.IO.Path.GetPathRoot(filename))

        Return volume.DriveFormat = "NTFS"
    End Function

    ''' <summary>
    ''' Fills an NTFSFileInfo from the summary property set. It reads every enumerated entry by id
    ''' and stores the ones the Select Case recognizes, converting each as a string, integer, date
    ''' or raw value. Failures throw, except that a missing set returns an all-default result.
    ''' </summary>
    Public Shared Function GetFileSummaryInfo(ByVal filename As String) As NTFSFileInfo

        If IsNTFS(filename) = False Then
            Throw New Exception("not an ntfs volume")
        End If

        ' The result is created before any COM call, so the early return below yields an object
        ' whose properties all hold their defaults.
        Dim result As New NTFSFileInfo

        Dim iReturn As Integer
        Dim pCeltFetched As Integer
        Dim hRslt As Integer

        Dim iPropertySetStorage As IPropertySetStorage = Nothing

        Dim iTargetProperty As IPropertyStorage

        ' The numeric mode and format arguments are passed through unchanged, and riid chooses
        ' which interface comes back in iPropertySetStorage.
        hRslt = NativeMethods.StgOpenStorageEx(filename, _
                                            16, _
                                            CType(4, StgFmt), 0, 0, 0, _
                                            IID_IPropertySetStorage, _
                                            iPropertySetStorage)

        ' Any nonzero HRESULT throws, including positive success codes. The message shows the code
        ' in decimal, in hex, and as a StorageHResults name.
        If hRslt <> 0 Then
            Throw New Exception(String.Format("StgOpenStorageEx failed with {0} &H{1}: {2}", hRslt, Convert.ToString(hRslt, 16), CType(hRslt, StorageHResults).ToString))
        End If

        iTargetProperty = Nothing

        hRslt = iPropertySetStorage.Open(FmtID_SummaryInformation, STGM.ShareExclusive, iTargetProperty)

        ' VB treats any nonzero Integer as True here. The set storage is released before either
        ' the return or the throw, so this path keeps no reference.
        If hRslt Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(iPropertySetStorage)
            ' In VB, &H80030002 is a negative Integer literal, so it compares directly with hRslt.
            ' This one code is taken as "nothing to read" and does not throw.
            If hRslt = &H80030002 Then
                Return result
            Else
                Throw New Exception(String.Format("IPropertySetStorage.Open failed with {0} &H{1}: {2}", hRslt, Convert.ToString(hRslt, 16), CType(hRslt, StorageHResults).ToString))
            End If

        End If

        Dim iEnumSTATPROPSTG As IEnumStatPropStg = Nothing

        hRslt = iTargetProperty.Enum(iEnumSTATPROPSTG)

        ' On failure, both objects obtained so far are released before the throw.
        If hRslt <> 0 Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(iTargetProperty)
            System.Runtime.InteropServices.Marshal.ReleaseComObject(iPropertySetStorage)
            Throw New Exception(String.Format("IPropertyStorage.Enum failed with {0} &H{1}: {2}", hRslt, Convert.ToString(hRslt, 16), CType(hRslt, StorageHResults).ToString))
        End If

        Dim iFirstStatPROPSTG As New StatPropStg
        Dim iNextStatPROPSTG As StatPropStg

        ' loop through each property.
        iReturn = 0
        pCeltFetched = 0
        ' Each pass asks for one entry. The HRESULT from Next is not tested, so the loop ends only
        ' when pCeltFetched comes back as 0.
        Do
            iNextStatPROPSTG = New StatPropStg

            hRslt = iEnumSTATPROPSTG.Next(1, iNextStatPROPSTG, pCeltFetched)

            If pCeltFetched > 0 Then
                ' set the property id we want to read
                Dim iPROPSPEC As New PropSpec
                ' The spec names the property by the numeric id that enumeration just reported.
                iPROPSPEC.propertyID = iNextStatPROPSTG.propid
                iPROPSPEC.ulKind = PRSPEC_PROPID
                Dim tagPROPVARIANT As [Variant]

                ' set local vars to something that will make thinking about what
                ' we are doing easier
                Dim propertyID As SummaryInfo = iNextStatPROPSTG.propid

                hRslt = iTargetProperty.ReadMultiple(1, iPROPSPEC, tagPROPVARIANT)

                ' String ids go through GetString, which also frees the native buffer. Counts keep
                ' the low 32 bits through GetInteger, and times are converted as FILETIME values
                ' through GetDate. Ids not listed fall to Case Else and are skipped.
                Select Case propertyID
                    Case SummaryInfo.PID_APPNAME
                        result.CreatingApplication = tagPROPVARIANT.GetString
                    Case SummaryInfo.PID_AUTHOR
                        result.Author = tagPROPVARIANT.GetString
                    Case SummaryInfo.PID_COMMENTS
                        result.Comments = tagPROPVARIANT.GetString
                    Case SummaryInfo.PID_KEYWORDS
                        result.Keywords = tagPROPVARIANT.GetString
                    Case SummaryInfo.PID_LASTAUTHOR
                        result.LastAuthor = tagPROPVARIANT.GetString
                    Case SummaryInfo.PID_REVNUMBER
                        result.RevisionNumber = tagPROPVARIANT.GetString
                    Case SummaryInfo.PID_SUBJECT
                        result.Subject = tagPROPVARIANT.GetString
                    Case SummaryInfo.PID_TEMPLATE
                        result.Template = tagPROPVARIANT.GetString
                    Case SummaryInfo.PID_TITLE
                        result.Title = tagPROPVARIANT.GetString
                    Case SummaryInfo.PID_CHARCOUNT
                        result.CharCount = tagPROPVARIANT.GetInteger
                    Case SummaryInfo.PID_PAGECOUNT
                        result.PageCount = tagPROPVARIANT.GetInteger
                    Case SummaryInfo.PID_WORDCOUNT
                        result.WordCount = tagPROPVARIANT.GetInteger
                    Case SummaryInfo.PID_CREATE_DTM
                        result.CreationTime = tagPROPVARIANT.GetDate
                    Case SummaryInfo.PID_EDITTIME
                        result.TotalEditingTime = tagPROPVARIANT.GetDate
                    Case SummaryInfo.PID_LASTPRINTED
                        result.LastPrintedTime = tagPROPVARIANT.GetDate
                    Case SummaryInfo.PID_LASTSAVE_DTM
                        result.LastSaveTime = tagPROPVARIANT.GetDate
                    ' Stores the Variant structure boxed into Object, without converting it.
                    Case SummaryInfo.PID_THUMBNAIL
                        result.Thumbnail = tagPROPVARIANT
                    Case SummaryInfo.PID_SECURITY
                        result.Security = tagPROPVARIANT.GetInteger
                    Case Else


                End Select

            End If
        Loop Until pCeltFetched = 0

        ' Release runs in reverse order of acquisition: enumerator, then property storage, then
        ' set storage.
        System.Runtime.InteropServices.Marshal.ReleaseComObject(iEnumSTATPROPSTG)
        System.Runtime.InteropServices.Marshal.ReleaseComObject(iTargetProperty)
        System.Runtime.InteropServices.Marshal.ReleaseComObject(iPropertySetStorage)

        Return result
    End Function

    ''' <summary>
    ''' Returns the string value of the user-defined property whose enumerated name equals oString,
    ''' but only for the three names tested below. Any other name, a missing set, or any exception
    ''' gives "". For example, "Document Number" with a matching entry returns its text, while a
    ''' name outside the three reads the value, keeps looping and ends with "".
    ''' </summary>
    Public Shared Function GetFileCustomInfo(ByVal filename As String, ByVal oString As String) As String

        Try
            If IsNTFS(filename) = False Then
                Throw New Exception("not an ntfs volume")
            End If

            Dim result As New NTFSFileInfo

            Dim iReturn As Integer
            Dim pCeltFetched As Integer
            Dim hRslt As Integer

            Dim iPropertySetStorage As IPropertySetStorage = Nothing

            Dim iTargetProperty As IPropertyStorage

            hRslt = NativeMethods.StgOpenStorageEx(filename, _
                                                16, _
                                                CType(4, StgFmt), 0, 0, 0, _
                                                IID_IPropertySetStorage, _
                                                iPropertySetStorage)

            If hRslt <> 0 Then
                Throw New Exception(String.Format("StgOpenStorageEx failed with {0} &H{1}: {2}", hRslt, Convert.ToString(hRslt, 16), CType(hRslt, StorageHResults).ToString))
            End If

            iTargetProperty = Nothing

            ' This opens the user-defined set, not the summary set.
            hRslt = iPropertySetStorage.Open(FMTID_UserDefinedProperties, STGM.ShareExclusive, iTargetProperty)

            If hRslt Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(iPropertySetStorage)
                ' The same negative Integer code as in GetFileSummaryInfo means an empty answer
                ' here instead of an empty object.
                If hRslt = &H80030002 Then
                    Return ""
                Else
                    Throw New Exception(String.Format("IPropertySetStorage.Open failed with {0} &H{1}: {2}", hRslt, Convert.ToString(hRslt, 16), CType(hRslt, StorageHResults).ToString))
                End If
            End If

            Dim iEnumSTATPROPSTG As IEnumStatPropStg = Nothing

            hRslt = iTargetProperty.Enum(iEnumSTATPROPSTG)

            If hRslt <> 0 Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(iTargetProperty)
                System.Runtime.InteropServices.Marshal.ReleaseComObject(iPropertySetStorage)
                Throw New Exception(String.Format("IPropertyStorage.Enum failed with {0} &H{1}: {2}", hRslt, Convert.ToString(hRslt, 16), CType(hRslt, StorageHResults).ToString))
            End If

            Dim iFirstStatPROPSTG As New StatPropStg
            Dim iNextStatPROPSTG As StatPropStg


            ' loop through each property.
            iReturn = 0
            pCeltFetched = 0
            Do
                iNextStatPROPSTG = New StatPropStg

                hRslt = iEnumSTATPROPSTG.Next(1, iNextStatPROPSTG, pCeltFetched)

                If pCeltFetched > 0 Then
                    ' set the property id we want to read
                    Dim iPROPSPEC As New PropSpec
                    iPROPSPEC.propertyID = iNextStatPROPSTG.propid
                    iPROPSPEC.ulKind = PRSPEC_PROPID
                    Dim tagPROPVARIANT As [Variant]

                    ' The value is read only once the name matches, so GetString, and the buffer
                    ' free inside it, runs at most once per matching entry.
                    If iNextStatPROPSTG.lpwstrName = oString Then
                        hRslt = iTargetProperty.ReadMultiple(1, iPROPSPEC, tagPROPVARIANT)
                        ' All three branches are identical: copy the string, release the three COM
                        ' objects, and return at once, which leaves the loop.
                        If oString = "Document Number" Then
                            Dim oword As String = tagPROPVARIANT.GetString
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(iEnumSTATPROPSTG)
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(iTargetProperty)
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(iPropertySetStorage)
                            Return oword
                        End If
                        If oString = "Revision Number" Then
                            Dim oword As String = tagPROPVARIANT.GetString
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(iEnumSTATPROPSTG)
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(iTargetProperty)
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(iPropertySetStorage)
                            Return oword
                        End If
                        If oString = "Teamcenter Item Type" Then
                            Dim oword As String = tagPROPVARIANT.GetString
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(iEnumSTATPROPSTG)
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(iTargetProperty)
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(iPropertySetStorage)
                            Return oword
                        End If
                    End If

                End If
            Loop Until pCeltFetched = 0

            System.Runtime.InteropServices.Marshal.ReleaseComObject(iEnumSTATPROPSTG)
            System.Runtime.InteropServices.Marshal.ReleaseComObject(iTargetProperty)
            System.Runtime.InteropServices.Marshal.ReleaseComObject(iPropertySetStorage)

        Catch ex As Exception
            ' Every exception in the Try block, including the non-NTFS and open failures thrown
            ' above, is swallowed here and becomes "".
            Return ""
        End Try
        ' Reached after the loop ends without a returning match.
        Return ""

    End Function

End Class
