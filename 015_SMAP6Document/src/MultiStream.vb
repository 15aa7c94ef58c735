' Presents a whole document as one stream in which all parts share one stream header. Part and
' language counts are read from the parent's InfoDataSet tables. The header, data and single-part
' views (LH, SD, LD, SS) are not stored; each access builds a new wrapper from this stream and an
' index. SS hands out a SingleStream that reuses this stream's header object. Check walks the
' header, every part's data, and each language's header and data for every part, logging each
' failure and returning False if any failed.
Imports AlleVia
Imports AlleVia.Common
Imports SMAP6.Base

Public Class MultiStream : Inherits LogBase : Implements I_TopStream, I_Stream

#Region " Public Properties "

#Region " See I_TopStream "

    Public ReadOnly Property nStreamType() As SMAPInfo.STREAM_TYPE Implements I_TopStream.nStreamType
        Get
            Return SMAPInfo.STREAM_TYPE.MULTISTREAM
        End Get
    End Property

#End Region

#Region " See I_Stream "

    Public ReadOnly Property nPartCount() As Integer
        Get
            Return parent.ids.PartInfo.Rows.Count
        End Get
    End Property
    Public ReadOnly Property nLangCount() As Integer
        Get
            Return parent.ids.LangInfo.Rows.Count
        End Get
    End Property

    <ComponentModel.Browsable(False)> _
    Public Overloads Function HasLang(ByVal nLangID As Common.Language) As Boolean Implements I_TopStream.HasLang
        Return parent.HasLang(nLangID)
    End Function

#End Region

    ''' <summary>
    ''' Owning document, set by both constructors and read by the counts, language lookups and SS;
    ''' it is public and writable, so reassigning it redirects every later lookup.
    ''' </summary>
    Public parent As SMAPInfo

    Public ReadOnly Property si() As SMAPInfo Implements I_Stream.si
        Get
            Return parent
        End Get
    End Property

#End Region

#Region " Constructors/Destructors "

    ''' <summary>
    ''' Builds a fresh header bound to this stream.
    ''' </summary>
    Public Sub New(ByRef parent As SMAPInfo)
        Me.parent = parent
        Me.m_SH = New StreamHeader(Me)
    End Sub

    ''' <summary>
    ''' Adopts an existing header instead of building one; the same object is kept, so it may be
    ''' shared with other streams.
    ''' </summary>
    Public Sub New(ByRef parent As SMAPInfo, ByRef SH As StreamHeader)
        Me.parent = parent
        Me.m_SH = SH
    End Sub

    ''' <summary>
    ''' Only the header is disposed, because the other views are built on demand and not kept by
    ''' this class.
    ''' </summary>
    Public Sub Dispose() Implements I_Stream.Dispose
        Me.SH.Dispose()
    End Sub

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Runs every check even after one fails, so the log gets all problems; lm may be Nothing, and
    ''' then failures show only in the result.
    ''' </summary>
    Public Function Check(ByVal lm As LogMan) As Boolean Implements I_TopStream.Check
        Dim bRes As Boolean = True

#Region " Check Rows "

        ' With no parts the part loops below run zero times, so only the header and the language
        ' headers are still checked.
        If (Me.nPartCount < 1) Then
            If (Not (lm Is Nothing)) Then
                lm.Log(New NoPartsException, LogMan.LOG_MODE.ALL)
            End If
            bRes = False
        End If
        If (Me.nLangCount < 1) Then
            If (Not (lm Is Nothing)) Then
                lm.Log(New NoLangsException, LogMan.LOG_MODE.ALL)
            End If
            bRes = False
        End If

#End Region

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

#Region " SD's"

        Dim p As Integer, l As Common.Language
        For p = 0 To Me.nPartCount - 1
            If Not Me.SD(p).Check(lm) Then bRes = False
        Next

#End Region

#Region " LH's & LD's "

        ' Languages come from parent.Langs, while nLangCount counts LangInfo rows; each language's
        ' header is checked once and its data once per part, e.g. 2 languages and 3 parts give 2
        ' header and 6 data checks.
        For Each l In Me.parent.Langs
            If Not Me.LH(l).Check(lm) Then bRes = False
            For p = 0 To Me.nPartCount - 1
                If Not Me.LD(l, p).Check(lm) Then bRes = False
            Next
        Next

#End Region

        Return bRes
    End Function

#End Region

#Region " Public Properties "

#Region " See StreamHeader "

    Public m_SH As StreamHeader       ' Stream Header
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

    Public ReadOnly Property LH() As LangHeader Implements I_TopStream.LH
        Get
            ' Without an argument the application language from the LRS singleton is used, whether
            ' or not the document has it.
            Return Me.LH(Singleton(Of LRS).Instance.Language)
        End Get
    End Property
    Public ReadOnly Property LH(ByVal nLangID As Common.Language) As LangHeader Implements I_TopStream.LH
        Get
            ' A new object is built on every access, so two reads never return the same instance.
            Return New LangHeader(Me, nLangID)
        End Get
    End Property
    Public ReadOnly Property SD(ByVal iPart As Integer) As StreamData
        Get
            Return New StreamData(Me, iPart)
        End Get
    End Property
    Public ReadOnly Property LD(ByVal nLangID As Common.Language, ByVal iPart As Integer) As LangData
        Get
            Return New LangData(Me, nLangID, iPart)
        End Get
    End Property
	
	Public ReadOnly Property SS( ByVal iPart As Integer ) As SingleStream
		Get
			' The new single-part view shares this stream's header object rather than getting its
			' own.
			Return New SingleStream(me.parent, me.SH, iPart)
		End Get
	End Property

#End Region

#End Region

#Region " Overrides "

    Public Overrides Function ToString() As String Implements I_TopStream.ToString
        ' Joins the header text, the application-language header text and the part count, e.g.
        ' ending in "#3" for three parts.
        Return Me.SH.ToString & "; " & Me.LH.ToString & "; #" & Me.nPartCount
    End Function

#End Region

End Class
