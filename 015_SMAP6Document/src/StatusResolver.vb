' Translates document status values into display texts in the available languages, and translates
' texts back into status values. On first use, Init walks every STATUS value except NONE. It pairs
' each distinct value, in the order the enum yields them, with the next resource key in lrStStr,
' so that list must follow the enum's order. The resulting shared table feeds both GetStatus
' overloads, GetStatusID and GetStatusTable. Review statuses occupy a block of seventeen values
' starting at IsReviewed. They share one text followed by a number.
#Region "Imports"

Imports SMAP6.Base
Imports AlleVia.Common
Imports C1.Win.C1FlexGrid

#End Region

Public Class StatusResolver

    ''' <summary>
    ''' Holds one status's text for each language, in the order of LRS.Languages. Language values
    ''' are taken to count from 1, so language n reads element n-1.
    ''' </summary>
    Private Class StatusML
        Private data As New System.Collections.Specialized.StringCollection
        Public Sub New(ByVal poz As Integer)
            Dim _l As Language

            For Each _l In LRS.Languages
                ' An empty key leaves the collection empty, and both GetStatusStr overloads then
                ' return Nothing.
                If lrStStr(poz) <> "" Then data.Add(GetMulStr(lrStStr(poz), _l))
            Next
        End Sub
        Public Function isStrIn(ByVal str As String) As Boolean
            Return data.Contains(str)
        End Function
        Public Function GetStatusStr() As String
            If data.Count = 0 Then Return Nothing
            Return data(CInt(Singleton(Of LRS).Instance.Language) - 1)
        End Function
        Public Function GetStatusStr(ByVal lang As Language) As String
            If data.Count = 0 Then Return Nothing
            Return data(CInt(lang) - 1)
        End Function

        ''' <summary>
        ''' Tries an exact match first, then a case-insensitive prefix match, so a review text
        ''' followed by its number still matches the bare review text.
        ''' </summary>
        Public Function Contains(ByVal str As String) As Boolean
            If data.Contains(str) Then Return True

            Dim s As String
            For Each s In data
                If str.ToUpper.StartsWith(s.ToUpper) Then Return True
            Next
            Return False
        End Function

        Public Overrides Function ToString() As String
            Dim Result As String = "StatusML : { "
            Dim i As Integer

            For i = 0 To data.Count - 1
                Result &= data(i) & ", "
            Next

            Result &= "} "
            Return Result
        End Function

    End Class

    Private Shared StatusStr As System.Collections.Specialized.HybridDictionary
    Private Shared lrsNone As String = AlleVia.Common.Singleton(Of LRS).Instance("strNone", "#<strNone>")

    Private Shared lrStStr() As String = { _
        "strStatus0", _
        "strStatus1", _
        "strStatusInvisible", "strStatusOutOfDate", "strStatusOld", "strStatusAdded", "strStatusReservedByMe", _
        "strStatusPending", "strStatusCollectionPending", "strStatusApproved", "strStatusFinal", "strStatusNA", _
        "strStatusInitial", "strStatusInDocSys", "strStatusEngineering", "strStatusFileNotFound", _
        "strStatusInNative", "strStatusOutNative", "strStatusInExtern", "strStatusOutOrdered", _
        "strStatusUnknown", _
        "strStatusReviewed", "strStatusReviewInitial", "strStatusUndefined", "strStatusNotExists", "strStatusNotSet" _
    }

    Private Shared bInitOK As Boolean
    Private Shared Sub Init()
        ' Keys are the status numbers as strings, and the second argument makes key lookup
        ' case-insensitive.
        StatusStr = New System.Collections.Specialized.HybridDictionary(15, True)
        Dim sta As Base.STATUS()

        Dim j As Integer = 0
        sta = CType(System.Enum.GetValues(GetType(SMAP6.Base.STATUS)), STATUS())
        For i As Integer = 0 To sta.Length - 1
            ' GetValues can return the same number twice when enum names share a value. Only the
            ' first takes a position, so j advances once per distinct number.
            If sta(i) <> STATUS.NONE AndAlso Not StatusStr.Contains(CStr(CInt(sta(i)))) Then
                StatusStr.Add(CStr(CInt(sta(i))), New StatusML(j))
                j += 1
            End If
        Next

        bInitOK = True
    End Sub


    Shared Function GetStatus(ByVal id_status As STATUS) As String
        If id_status = SMAP6.Base.STATUS.NONE Then Return lrsNone
        If Not bInitOK Then Init()
        Dim s As String = Nothing
        Dim key As String = CStr(CInt(id_status))
        ' Example: IsReviewed + 2 yields the review text, a space and 3. Values up to IsReviewed +
        ' 16 are numbered 1 to 17.
        Select Case id_status
            Case STATUS.IsReviewed To STATUS.IsReviewed + 16
                s = DirectCast(StatusStr(CStr(CInt(STATUS.IsReviewed))), StatusML).GetStatusStr & " " & CInt((id_status - STATUS.IsReviewed) + 1).ToString
            Case Else
                ' A number with no entry returns Nothing.
                If StatusStr.Contains(key) Then
                    s = DirectCast(StatusStr(key), StatusML).GetStatusStr()
                End If
        End Select
        Return s

    End Function
    Shared Function GetStatus(ByVal id_status As STATUS, ByVal lang As Language) As String
        ' Unlike the other overload, NONE is reported with the NOTEXISTS text in the given
        ' language.
        If id_status = STATUS.NONE Then id_status = STATUS.NOTEXISTS
        If Not bInitOK Then Init()
        Dim s As String
        Select Case id_status
            Case STATUS.IsReviewed To STATUS.IsReviewed + 16
                s = DirectCast(StatusStr(CStr(CInt(STATUS.IsReviewed))), StatusML).GetStatusStr(lang) & " " & CInt((id_status - STATUS.IsReviewed) + 1).ToString
            Case Else
                s = CStr(CInt(id_status))
                If StatusStr.Contains(s) Then
                    s = DirectCast(StatusStr(s), StatusML).GetStatusStr(lang)
                Else
                    s = Nothing
                End If
        End Select
        Return s
    End Function

    Shared Function GetStatusID(ByVal strStatus As String) As Integer
        If Not bInitOK Then Init()
        Dim id As Integer

        Dim de As DictionaryEntry
        Dim Result As Integer = 60

        ' The first entry in the dictionary's enumeration order whose texts match wins, which
        ' matters when one status text is a prefix of another.
        For Each de In StatusStr
            Dim ml As StatusML = CType(de.Value, StatusML)
            If ml.Contains(strStatus) Then
                id = CInt(de.Key)
                If id = STATUS.IsReviewed Then
                    ' Only the last two characters are read as the review number, so "text 3"
                    ' gives IsReviewed + 2. If they do not parse, the loop ends and 60 is
                    ' returned, the same as when nothing matches.
                    Dim ReviewedNumber As String = Right(strStatus, 2)
                    Try
                        id = id + (CInt(ReviewedNumber.Trim) - 1)
                    Catch ex As Exception
                        Result = CInt(STATUS.NOTEXISTS)
                        Exit For
                    End Try
                End If
                Return id
            End If
        Next
        Return 60
    End Function

    Shared Function GetStatusTable() As DSstatus.StatusDataTable
        Dim dt As New DSstatus.StatusDataTable()

        Dim index As Integer = 0
        If Not bInitOK Then Init()
        ' Row -1 stands for all statuses, followed by four fixed statuses. Then comes one row per
        ' review alias, numbered upward from IsReviewed, so the third alias gets IsReviewed + 2.
        dt.AddStatusRow(-1, String.Format("<{0}>", Singleton(Of LRS).Instance("strStatusAll", "#<strStatusAll>")))
        dt.AddStatusRow(CLng(STATUS.IsFinal), GetStatus(STATUS.IsFinal))
        dt.AddStatusRow(CLng(STATUS.OK), GetStatus(STATUS.OK))
        dt.AddStatusRow(CLng(STATUS.NOTEXISTS), GetStatus(STATUS.NOTEXISTS))
        dt.AddStatusRow(CLng(STATUS.NA), GetStatus(STATUS.NA))

        For Each s As String In Settings.ReviewAliases
            dt.AddStatusRow(CLng(STATUS.IsReviewed) + index, s)
            index += 1
        Next

        Return dt
    End Function
End Class
