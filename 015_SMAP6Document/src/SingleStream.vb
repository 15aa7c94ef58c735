' Presents one part of a document as a stream of its own, optionally pinned to one language. The
' part index is fixed at construction. The language is set there, set later with SetLangID, or
' else resolved on each read of nLangID from the application language and the document's language
' list. Header, data and language views are built anew on each access from the part index and that
' language, and the Shortcuts read and write the part's file name and folder through them.
' Separate copies this part's rows from both data sets into a new document in which the part
' becomes index 0.
Imports AlleVia
Imports AlleVia.Common
Imports SMAP6.Base

Public Class SingleStream : Inherits LogBase : Implements I_TopStream, I_IndexedStream
    Private m_iPart As Integer         ' Part Number
    ''' <summary>
    ''' The enum's zero value means no language is pinned; nLangID and LangLoaded both test for it.
    ''' </summary>
    Private m_nLangID As Common.Language = 0   ' Language ID

#Region " Public Properties "

#Region " See I_TopStream "

    Public ReadOnly Property nStreamType() As SMAPInfo.STREAM_TYPE Implements I_TopStream.nStreamType
        Get
            Return SMAPInfo.STREAM_TYPE.SINGLESTREAM
        End Get
    End Property

#End Region

#Region " See I_IndexedStream "

    Public ReadOnly Property iPart() As Integer Implements I_IndexedStream.iPart
        Get
            Return Me.m_iPart
        End Get
    End Property

    ''' <summary>
    ''' While unpinned, the value is resolved on every read, so it follows later changes to the
    ''' application language.
    ''' </summary>
    Public ReadOnly Property nLangID() As Common.Language Implements I_IndexedStream.nLangID
        Get
            ' Check if document's default language is available else return the first existent
            If (Me.m_nLangID = Nothing) Then
                ' The first language is used only when the document has at least one language and
                ' lacks the application language. Otherwise the application language is returned.
                If (Me.si.Langs.Length > 0 AndAlso Not Me.HasLang(Singleton(Of LRS).Instance.Language)) Then
                    ' E.g. a document with languages A and B, viewed under application language C,
                    ' yields A.
                    Return Me.si.Langs(0)
                Else
                    Return Singleton(Of LRS).Instance.Language
                End If
            Else
                Return Me.m_nLangID
            End If
        End Get
    End Property

    ''' <summary>
    ''' True only when a language was pinned by a constructor or SetLangID, not when nLangID falls
    ''' back.
    ''' </summary>
    Public ReadOnly Property LangLoaded() As Boolean
        Get
            Return (Me.m_nLangID <> Nothing)
        End Get
    End Property

    ''' <summary>
    ''' Comparing with Nothing tests for the enum's zero value, so passing that value here unpins
    ''' the stream.
    ''' </summary>
    Public Sub SetLangID(ByVal nLangID As Common.Language)
        m_nLangID = nLangID
    End Sub

    ''' <Summary>
    ''' Checks if a given language is available in the current document
    ''' </Summary>
    <ComponentModel.Browsable(False)> _
    Public Overloads Function HasLang(ByVal nLangID As Common.Language) As Boolean Implements I_TopStream.HasLang
        Return Me.parent.HasLang(nLangID)
    End Function

#End Region

    Public parent As SMAPInfo

    Public ReadOnly Property si() As SMAPInfo Implements I_Stream.si
        Get
            Return Me.parent
        End Get
    End Property

    ''' <Summary>
    ''' Detaches this stream as a separate document
    ''' </Summary>
    Public Function Separate() As SMAPInfo
        ' The new document gets a stream at part 0 that reuses this stream's header object, and it
        ' takes over the same gs and lm.
        Dim newSI As New SMAPInfo
        newSI.stream = New SingleStream(newSI, Me.SH, 0)
        newSI.gs = Me.parent.gs
        newSI.lm = Me.si.lm
        ' From the PropertyDataSet, all language and type rows are copied, but only the part rows
        ' of this part.
        Dim newPDS As PropertyDataSet = newSI.pm.pds
        Dim oldPDS As PropertyDataSet = Me.parent.pm.pds

        ' Import correct language rows
        Dim r As DataRow
        For Each r In oldPDS.Lang.Rows
            newPDS.Lang.ImportRow(r)
        Next

        With oldPDS.Part
            ' The filter keeps only this part, e.g. iPart 3 gives "iPart = 3"; the copied rows are
            ' renumbered to 0 below to match the new stream's part index.
            .DefaultView.RowFilter = "iPart = " & Me.iPart.ToString
            Dim rv As DataRowView
            For Each rv In .DefaultView
                newPDS.Part.ImportRow(rv.Row)
            Next

        End With

        ' Set iPart value to 0 for all parts
        For Each r In newPDS.Part.Rows
            r("iPart") = 0
        Next

        For Each r In oldPDS.Type.Rows
            newPDS.Type.ImportRow(r)
        Next
        oldPDS = Nothing

        ' Accept all changes for newly created document
        newPDS.AcceptChanges()

        ' Imported rows keep their row state, so AcceptChanges above marks them unchanged. The
        ' InfoDataSet follows the same pattern: all LangInfo rows are copied, and PartInfo and
        ' PartLangInfo rows only for this part, renumbered to 0.
        Dim newIDS As InfoDataSet = newSI.ids
        Dim oldIDS As InfoDataSet = Me.parent.ids

        ' Import correct language rows
        For Each r In oldIDS.LangInfo.Rows
            newIDS.LangInfo.ImportRow(r)
        Next
        With oldIDS.PartInfo
            .DefaultView.RowFilter = "iPart = " & Me.iPart.ToString
            Dim rv As DataRowView
            For Each rv In .DefaultView
                newIDS.PartInfo.ImportRow(rv.Row)
            Next

        End With
        With oldIDS.PartLangInfo
            .DefaultView.RowFilter = "iPart = " & Me.iPart.ToString
            Dim rv As DataRowView
            For Each rv In .DefaultView
                newIDS.PartLangInfo.ImportRow(rv.Row)
            Next

        End With

        ' Set iPart value to 0 for all parts
        For Each r In newIDS.PartInfo.Rows
            r("iPart") = 0
        Next
        For Each r In newIDS.PartLangInfo.Rows
            r("iPart") = 0
        Next
        oldIDS = Nothing

        ' Accept all changes for newly created document
        newIDS.AcceptChanges()

        ' Both data sets have accepted their changes, so the returned document starts with no
        ' pending edits.
        Return newSI
    End Function

    ''' <Summary>
    ''' Checks if all data within the document is consistent
    ''' </Summary>
    Public Overloads Function Check(ByVal lm As LogMan) As Boolean Implements I_TopStream.Check
        ' Checks the header, this part's data, and, for every document language, its header and
        ' this part's data in it; lm may be Nothing, and then only the result reports failures.
        Dim bRes As Boolean = True

#Region " SH "

        If (Me.SH Is Nothing) Then
            If (Not (lm Is Nothing)) Then
                lm.Log(New NullReferenceException("SH"), LogMan.LOG_MODE.ALL)
            End If
            bRes = False
        Else
            If Not Me.SH.Check(lm) Then bRes = False
        End If

#End Region

#Region " SD "

        If (Me.SD Is Nothing) Then
            If (Not (lm Is Nothing)) Then
                lm.Log(New NullReferenceException("SD"), LogMan.LOG_MODE.ALL)
            End If
            bRes = False
        Else
            If Not Me.SD.Check(lm) Then bRes = False
        End If

#End Region

#Region " LH's & LD's "

        For Each l As Common.Language In Me.parent.Langs
            If Not Me.LH(l).Check(lm) Then bRes = False
            If Not Me.LD(l).Check(lm) Then bRes = False
        Next

#End Region

        Return bRes
    End Function

#End Region

#Region " Constructors/Destructors "

    ''' <summary>
    ''' Part 0, no pinned language and a fresh header.
    ''' </summary>
    Public Sub New(ByRef parent As SMAPInfo)
        Me.parent = parent
        Me.m_iPart = 0
        Me.m_nLangID = Nothing
        Me.m_SH = New StreamHeader(Me)
    End Sub

    ''' <summary>
    ''' Part 0, pinned to the given language.
    ''' </summary>
    Public Sub New(ByRef parent As SMAPInfo, ByVal nLangID As Common.Language)
        Me.parent = parent
        Me.m_iPart = 0
        Me.m_nLangID = nLangID
        Me.m_SH = New StreamHeader(Me)
    End Sub

    Public Sub New(ByRef parent As SMAPInfo, ByVal iPart As Integer, ByVal nLangID As Common.Language)
        Me.parent = parent
        Me.m_iPart = iPart
        Me.m_nLangID = nLangID
        Me.m_SH = New StreamHeader(Me)
    End Sub

    ''' <summary>
    ''' Adopts a given header object, as Separate and MultiStream.SS do, and leaves the language
    ''' unpinned.
    ''' </summary>
    Public Sub New(ByRef parent As SMAPInfo, ByRef sh As StreamHeader, ByVal iPart As Integer)
        Me.parent = parent
        Me.m_iPart = iPart
        Me.m_nLangID = Nothing
        Me.m_SH = sh
    End Sub

    ''' <summary>
    ''' The header may be the same object used by streams made through Separate or MultiStream.SS,
    ''' so disposing it here disposes it for them too; SD and LD are fresh views for this part and
    ''' the current language.
    ''' </summary>
    Public Sub Dispose() Implements I_Stream.Dispose
        Me.SH.Dispose()
        Me.SD.Dispose()
        Me.LD.Dispose()
    End Sub

#End Region

#Region " Public Properties "

#Region " See StreamHeader "

    Private m_SH As StreamHeader       ' Stream Header
    Public Property SH() As StreamHeader Implements I_TopStream.SH
        Get
            Return m_SH
        End Get
        Set(ByVal Value As StreamHeader)
            m_SH = Value
        End Set
    End Property

#End Region

#Region " See LangHeader, LangData, StreamData "

    <ComponentModel.Browsable(False)> _
    Public ReadOnly Property SD() As StreamData
        Get
            Return New StreamData(Me, Me.iPart)
        End Get
    End Property
    Public ReadOnly Property LH() As LangHeader Implements I_TopStream.LH
        Get
            ' Uses the resolved nLangID, unlike MultiStream.LH, which always uses the application
            ' language.
            Return Me.LH(Me.nLangID)
        End Get
    End Property
    Public ReadOnly Property LH(ByVal nLangID As Common.Language) As LangHeader Implements I_TopStream.LH
        Get
            Return New LangHeader(Me, nLangID)
        End Get
    End Property
    <ComponentModel.Browsable(False)> _
    Public ReadOnly Property LD() As LangData
        Get
            Return New LangData(Me, Me.nLangID, Me.iPart)
        End Get
    End Property
    Public ReadOnly Property LD(ByVal nLangID As Common.Language) As LangData
        Get
            ' Data for this part in the given language, independent of any pinned one.
            Return New LangData(Me, nLangID, Me.iPart)
        End Get
    End Property

#Region " Shortcuts "
    Public Property strPartFileName() As String
        Get
            ' Goes through the current language's header, with the part index choosing the entry,
            ' so the value read or written depends on nLangID.
            Return Me.LH.LD(Me.iPart).strPartFileName
        End Get
        Set(ByVal Value As String)
            Me.LH.LD(Me.iPart).strPartFileName = Value
        End Set
    End Property
    Public Property strPartFolder() As String
        Get
            Return Me.LH.LD(Me.m_iPart).strPartFolder
        End Get
        Set(ByVal Value As String)
            Me.LH.LD(Me.m_iPart).strPartFolder = Value
        End Set
    End Property
    Public ReadOnly Property strFullPath() As String
        Get
            ' Joins the current language's folder and file name with FileServer.BuildPath.
            Return FileServer.BuildPath(Me.LH.LD(Me.m_iPart).strPartFolder, Me.LH.LD(Me.m_iPart).strPartFileName)
        End Get
    End Property

    Public ReadOnly Property strAnyPartName() As String
        Get
            ' Uses the language that si.nAnyLang gives, not nLangID.
            Return Me.LD(Me.si.nAnyLang).strPartName
        End Get
    End Property

#End Region

#End Region

#End Region

#Region " Overrides "

    Public Overrides Function ToString() As String Implements I_TopStream.ToString
        ' Header text and current-language header text, separated by "; ".
        Return Me.SH.ToString & "; " & Me.LH.ToString
    End Function

#End Region

End Class
