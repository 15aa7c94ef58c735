' Wraps one row of the document data set as a document object: it holds path, category, status,
' revision and GUID/version, and a lazily created property manager. Scalar attributes live in
' m_Row columns, while cached objects (mGUIDVer, m_Rev, m_Ver) and the name and extension strings
' are kept in step by the property setters, so writes should go through the properties or Val
' rather than the row. Display methods turn that state into text, and DisplayStatus chooses the
' status text depending on Settings.PFA. The Fill overloads copy the properties into report or
' edit DataTables. Upload writes edited report rows back into the properties.
Imports AlleVia.Common
Imports SMAP6.Base
Imports SMAP6

Public Class Document
    Implements I_Document, SMAP6.Base.I_DocDisplay, IDisposable, SMAP6.Base.I_ReportableUpdate
    Protected Shared DISPLAY_NONE As String = Singleton(Of LRS).Instance("strNone", "#<strNone>")

#Region "MEMBERS"
    ''' <summary>
    ''' Created on first access by either Properties getter or by the PropDef constructor, and its
    ''' PropValChange is wired to DataChange each time.
    ''' </summary>
    Protected m_Props As PropMan
    ''' <summary>
    ''' Backing row for the document; column 0 holds the path, 4 the revision, 5 the version and 6
    ''' the status, all read and written as integers or strings.
    ''' </summary>
    Protected m_Row As dsDoc.DocRow
    ''' <summary>
    ''' Derived from FilePath by its setter; FileName is rebuilt from these two on every read.
    ''' </summary>
    Protected m_Ext, m_FilenameWE As String
    Protected m_CadActDoc As Boolean 'Actual document in Cad (specific case. Path is not set yet)
    ''' <summary>
    ''' Cached GUID and version pair; the GUIDDoc, Version and GUIDVer setters each rebuild or
    ''' replace it so it matches m_Row.aGUID and column 5.
    ''' </summary>
    Protected mGUIDVer As SMAP6.Base.GUIDVer = SMAP6.Base.GUIDVer.EMPTY
    ''' <summary>
    ''' Cached version objects; their getters refresh them from row columns 4 and 5 when the integer
    ''' values differ.
    ''' </summary>
    Protected m_Rev, m_Ver As SMAP6.Base.SmapVersion
    Protected m_DuringUpdate As Boolean
    Protected mHideInvisibleChars As Boolean = False
#End Region

#Region "INI FUNCTIONS"

    Protected Sub onPropManValChange(ByVal id_prop As Integer)
        RaiseEvent DataChange()
    End Sub
    ''' <summary>
    ''' Shares m_Props with the public Properties getter, so both interfaces see the same manager
    ''' and the handler is only added when it is first created.
    ''' </summary>
    Private ReadOnly Property I_Document_Properties() As I_PropMan Implements I_Document.Properties
        Get
            If m_Props Is Nothing Then
                m_Props = New PropMan
                AddHandler m_Props.PropValChange, AddressOf onPropManValChange
            End If
            Return m_Props
        End Get
    End Property
    Public ReadOnly Property Properties() As PropMan
        Get
            If m_Props Is Nothing Then
                m_Props = New PropMan
                AddHandler m_Props.PropValChange, AddressOf onPropManValChange
            End If
            Return m_Props
        End Get
    End Property
    ''' <summary>
    ''' Chains through the PropDef constructor, so the row exists before FilePath writes column 0
    ''' and derives the name and extension.
    ''' </summary>
    Public Sub New(ByVal aFilePath As String, ByVal PropDef As I_PropArray)
        Me.New(PropDef)
        Me.FilePath = aFilePath
    End Sub
    Public Sub New(ByVal aFilePath As String)
        Me.New()
        Me.FilePath = aFilePath
    End Sub
    Public Sub New(ByRef PropDef As I_PropArray)
        Me.New()
        m_Props = New PropMan(PropDef)
        AddHandler m_Props.PropValChange, AddressOf onPropManValChange
    End Sub
    ''' <summary>
    ''' Every public constructor runs this first. It creates a detached row from the shared cache
    ''' and sets ID, category and status to -1, so an unsaved document has category -1 and
    ''' DisplayStatus without PFA reports UNDEFINED.
    ''' </summary>
    Protected Sub New()
        m_Row = Cache.dsDocR.NewDocRow
        ID = -1
        ID_Cat = -1
        StatusID = -1
        Revision = New SMAP6.Base.SmapVersion
        Version = New SMAP6.Base.SmapVersion

        m_Row.LinkFN = "#"

    End Sub
    ''' <summary>
    ''' After this, any member that reads m_Row, Revision or GUIDVer throws NullReferenceException.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        mGUIDVer = Nothing
        Revision = Nothing
        m_Row = Nothing
    End Sub
#End Region


    Public Property Extension() As String Implements SMAP6.Base.I_DocBase.Extension
        Get
            Return m_Ext
        End Get
        Set(ByVal Value As String)
            m_Ext = Value
        End Set
    End Property
    Public Property FileName() As String Implements SMAP6.Base.I_DocBase.FileName
        Get
            ' Concatenates with no check, so an empty extension gives a trailing dot, for example
            ' "part" and "" give "part.".
            Return m_FilenameWE & "." & Extension
        End Get
        Set(ByVal Value As String)
            ' Only the base name is kept and Extension is left unchanged: with Extension "asm",
            ' assigning "a.prt" makes FileName return "a.asm".
            m_FilenameWE = FileServer.GetFileNameWithoutExtension(Value)
        End Set
    End Property

    Public Property FileNameWE() As String Implements SMAP6.Base.I_DocBase.FileNameWE
        Get
            Return m_FilenameWE
        End Get
        Set(ByVal Value As String)
            m_FilenameWE = Value
        End Set
    End Property

    'DO NOT USE when updating an existing filepath or you will 
    ' lose notation annotations
    ' this is used when no filepath is known, like getting an Orphaned notation list
    'If possible please pass path in constructor
    Public Sub SetFilePathOnly(ByVal file As String)
        ' Writes column 0 directly, skipping the name and extension derivation and leaving
        ' m_CadActDoc as it was.
        m_Row(0) = file
    End Sub

    Public Overridable Property FilePath() As String Implements SMAP6.Base.I_DocBase.FilePath
        Get
            Return CStr(m_Row(0))
        End Get
        Set(ByVal Value As String)
            ' For this one fixed marker string, the value is stored as it is, the name and
            ' extension keep their earlier values, and m_CadActDoc is set. Any other value also
            ' clears m_CadActDoc.
            If Value <> "@#$%^&\\\\\$%//" Then
                m_Row(0) = Value
                m_FilenameWE = FileServer.GetFileNameWithoutExtension(Value)
                Extension = FileServer.GetExtensionName(Value)
                m_CadActDoc = False
            Else
                m_Row(0) = Value
                m_CadActDoc = True
            End If
        End Set
    End Property

#Region "INI PROPERTIES - REQUIRE EVENT NOTIFICATION"
    Public Overloads Property GUIDDoc() As String Implements I_DocBase.GUIDDOC
        Get
            Return m_Row.aGUID
        End Get
        Set(ByVal Value As String)
            m_Row.aGUID = Value
            ' Keeps the current version and replaces only the GUID, so the GUIDVer pair matches
            ' the row.
            mGUIDVer = New SMAP6.Base.GUIDVer(Value, mGUIDVer.Version)
        End Set
    End Property

    Public Overridable Property ID() As Integer Implements SMAP6.Base.I_DocBase.ID
        Get
            Return m_Row.id_doc
        End Get
        Set(ByVal Value As Integer)
            m_Row.id_doc = Value
        End Set
    End Property
    Public Overridable Property ID_Cat() As Integer Implements SMAP6.Base.I_DocBase.ID_Cat
        Get
            Return m_Row.id_cat
        End Get
        Set(ByVal Value As Integer)

            m_Row.id_cat = Value


        End Set
    End Property

    Public Overridable Property Revision() As SMAP6.Base.SmapVersion Implements SMAP6.Base.I_DocBase.Revision
        Get
            ' The row can be changed through Val or SetFilePathOnly without touching m_Rev, so the
            ' cached object is refreshed from column 4 on each read. It throws if m_Rev was set to
            ' Nothing.
            If m_Rev.ToInteger <> CInt(m_Row(4)) Then
                m_Rev.FromInteger(CInt(m_Row(4)))
            End If
            Return m_Rev
        End Get
        Set(ByVal Value As SMAP6.Base.SmapVersion)
            ' Nothing leaves column 4 as it was but still clears m_Rev, so later reads fail until
            ' a new value is assigned.
            If Not Value Is Nothing Then
                m_Row(4) = Value.ToInteger
            End If
            m_Rev = Value
        End Set
    End Property

    Public Overridable Property StatusID() As SMAP6.Base.STATUS Implements SMAP6.Base.I_DocBase.StatusID
        Get
            Return CType(m_Row(6), SMAP6.Base.STATUS)
        End Get
        Set(ByVal Value As SMAP6.Base.STATUS)
            m_Row(6) = Value
        End Set
    End Property
    Public Overridable Property Version() As SMAP6.Base.SmapVersion Implements SMAP6.Base.I_DocBase.Version
        Get
            ' Same refresh as Revision, against column 5.
            If m_Ver.ToInteger <> CInt(m_Row(5)) Then
                m_Ver.FromInteger(CInt(m_Row(5)))
            End If
            Return m_Ver
        End Get
        Set(ByVal Value As SMAP6.Base.SmapVersion)

            If Not Value Is Nothing Then m_Row(5) = Value.ToInteger
            m_Ver = Value
            ' Keeps the GUID and swaps in the new version, so GUIDVer.Version and DisplayVersion
            ' follow this setter.
            mGUIDVer = New SMAP6.Base.GUIDVer(mGUIDVer.GUID, Value)
        End Set
    End Property
#End Region

    Public Function getNew() As I_Document Implements I_Document.getNew
        ' Returns a new, empty document with default fields, no path and no property manager;
        ' nothing is copied from this instance.
        Dim d As Document
        d = New Document
        Return d
    End Function
    Default Public Property Val(ByVal attrib As DOCATTRIB) As Object Implements I_DocBase.Val
        Get
            ' The DOCATTRIB value is used directly as the row column index.
            Return m_Row(attrib)
        End Get
        Set(ByVal Value As Object)
            ' GUID, path, version and category are routed through their properties so the derived
            ' fields stay consistent; every other attribute is written raw into its column.
            Select Case attrib
                Case DOCATTRIB.atGUID : GUIDVer = New SMAP6.Base.GUIDVer(CStr(Value), mGUIDVer.Version)
                Case DOCATTRIB.atPATH : FilePath = CStr(Value)
                Case DOCATTRIB.atVERSION : GUIDVer = New SMAP6.Base.GUIDVer(mGUIDVer.GUID, CInt(Value))
                Case DOCATTRIB.atCATEGORY : ID_Cat = CInt(Value)
                Case Else : m_Row(attrib) = Value
            End Select
        End Set
    End Property

    Public Property GUIDVer() As SMAP6.Base.GUIDVer Implements SMAP6.Base.I_DocBase.GUIDVer
        Get
            Return mGUIDVer
        End Get
        Set(ByVal Value As SMAP6.Base.GUIDVer)
            ' Nothing is ignored, so the GUID, column 5 and both caches keep their previous
            ' values.
            If Value Is Nothing Then
                Exit Property
            Else
                m_Row.aGUID = Value.GUID
                ' Writes the GUID, the version column and both cached objects together; this is
                ' the only setter that updates m_Ver and mGUIDVer from one value.
                m_Row(5) = Value.Version.ToInteger
                mGUIDVer = Value
                m_Ver = Value.Version
            End If
        End Set
    End Property
    Public Overridable Function DisplayStatus() As String Implements SMAP6.Base.I_DocDisplay.DisplayStatus
        If Settings.PFA = True Then
            ' Review statuses from SS_1OK up to, but not including, UNDEFINED map to 1-based alias
            ' indexes.
            If (StatusID >= SMAP6.Base.STATUS.SS_1OK And StatusID < SMAP6.Base.STATUS.UNDEFINED) Then
                Dim oRevStatus As SMAP6.Base.STATUS
                oRevStatus = StatusID

                ' Example: StatusID = SS_1OK + 2 gives index 3. If ReviewAliases has only 2
                ' entries, the UNDEFINED text is returned. If entry 3 is empty, the code falls
                ' through to the normal status text. If reading the entry throws, the result is
                ' the SS_1OK text followed by " 3".
                Dim index As Integer = 1 + oRevStatus - SMAP6.Base.STATUS.SS_1OK
                If index > SMAP6.Base.Settings.ReviewAliases.Count Then
                    Return StatusResolver.GetStatus(STATUS.UNDEFINED)
                Else
                    Try
                        If CStr(SMAP6.Base.Settings.ReviewAliases(index)) <> "" Then
                            Return CStr(SMAP6.Base.Settings.ReviewAliases(index))
                        End If

                    Catch ex As Exception
                        Return (StatusResolver.GetStatus(STATUS.SS_1OK) & " " & index)
                    End Try
                End If
            End If
            Return StatusResolver.GetStatus(StatusID)
        Else
            'no PFA
            If ID_Cat > 0 Then
                If StatusID = SMAP6.Base.STATUS.INDOCSYS Or StatusID = SMAP6.Base.STATUS.ENGINERING Then Return StatusResolver.GetStatus(StatusID)
                ' Checks the file system on every call, so display and ToString cost one disk
                ' lookup per document in this mode.
                If FileServer.FileExists(FilePath) Then
                    Return StatusResolver.GetStatus(SMAP6.Base.STATUS.INDOCSYS)
                Else
                    Return StatusResolver.GetStatus(STATUS.FILE_NOT_FOUND)
                End If

            Else
                Return StatusResolver.GetStatus(SMAP6.Base.STATUS.UNDEFINED)
            End If
        End If
    End Function
    Public Overridable Function DisplayPriority() As String Implements SMAP6.Base.I_DocDisplay.DisplayPriority
        ' Returns a single space rather than an empty string.
        Return " "
    End Function
    Public Overridable Function DisplayPath() As String Implements SMAP6.Base.I_DocDisplay.DisplayPath
        Return FilePath
    End Function
    Public Overridable Function DisplayExtension() As String Implements SMAP6.Base.I_DocDisplay.DisplayExtension
        Return Extension
    End Function
    Public Overridable Function DisplayFileName() As String Implements SMAP6.Base.I_DocDisplay.DisplayFileName
        Return FileName
    End Function
    Public Overridable Function DisplayFileNameWE() As String Implements SMAP6.Base.I_DocDisplay.DisplayFileNameWE
        Return FileNameWE
    End Function
    Public Overridable Function DisplayRevision() As String Implements SMAP6.Base.I_DocDisplay.DisplayRevision
        Return Revision.ToString
    End Function
    Public Overridable Function DisplayVersion() As String Implements SMAP6.Base.I_DocDisplay.DisplayVersion
        ' Reads the version from GUIDVer rather than the Version property, which refreshes from
        ' column 5.
        Return GUIDVer.Version.ToString
    End Function
    Public Overridable Function RealPartName() As String Implements SMAP6.Base.I_DocDisplay.RealPartName
        Return "#"
    End Function
    Public Overridable Function ViewPath() As String Implements SMAP6.Base.I_DocDisplay.ViewPath
        ' Goes through DisplayPath, so a subclass that overrides DisplayPath also changes
        ' ViewPath.
        Return DisplayPath()
    End Function

    'implements report functionality
    Public Shared Function IsReportableProp(ByVal propName As String) As Boolean
        ' An empty or Nothing name counts as reportable, since Len returns 0 for both. The
        ' comparison below is case-insensitive because of ToUpper.
        If Len(propName) = 0 Then Return True
        Select Case propName.ToUpper
            Case "ORGANIZER", "USERGUID", "KRONESMASTREAM", "ASMSTREAM", "CSSTREAM", "MASTREAM"
                Return False
        End Select
        Return True
    End Function

    <ComponentModel.DefaultValue(False)> _
    Property HideInvisibleChars() As Boolean
        Get
            Return mHideInvisibleChars
        End Get
        Set(ByVal value As Boolean)
            mHideInvisibleChars = value
        End Set
    End Property

    Public Function IsInvisibleChar(ByVal id_prop As Integer) As Boolean
        If DBCache.CatProp.Contains(ID_Cat, id_prop) Then
            ' True only when bit 1 is set and bit 0 is clear: Flags 6 gives 6 And 3 = 2, so the
            ' property is invisible, while Flags 3 gives 3 and is not.
            If (DBCache.CatProp(ID_Cat, id_prop).Flags And 3) = 2 Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Raised both by property value changes through onPropManValChange and by subclasses through
    ''' OnDataChange.
    ''' </summary>
    Public Event DataChange() Implements SMAP6.Base.I_Reportable.DataChange
    Protected Sub OnDataChange()
        RaiseEvent DataChange()
    End Sub
    Protected Sub Fill(ByRef dt As dsPropRep.PropValDataTable, ByVal Pfilter As PropertyIDList, ByVal Dfilter As DocAttribList, _
    ByVal FilterChanged As Boolean, ByVal units As Boolean, ByVal RemoveC As Boolean, ByVal SortCOl As Integer)
        ' The table is cleared first, so each call rebuilds the report; the existing-row branch
        ' below is reached only when the same id_prop comes up twice while enumerating.
        dt.Clear()
        Dim iSmap As SMAP6.Base.I_SMAPProperty
        Dim aSQP As QSearchProp
        Dim r As dsPropRep.PropValRow
        Dim sUnit As String
        For Each p As Base.PropValTwin In Properties
            ' HideInvisibleChars is applied before the filter. An empty Pfilter lets every
            ' property through.
            If mHideInvisibleChars AndAlso IsInvisibleChar(p.Id_prop) Then
                Continue For
            End If
            If Pfilter.Count = 0 Or Pfilter.Contains(p.Id_prop) Then

                If dt.Rows.Contains(p.Id_prop) = False Then


                    If IsReportableProp(p.Name) Then
                        r = dt.NewPropValRow
                        r.id_prop = p.Id_prop

                        ' A quick-search alias, if one exists for the id, replaces the property
                        ' name shown in the report.
                        aSQP = Settings.QuickSearchInfo.Aliases.GetByID(p.Id_prop)
                        If aSQP Is Nothing Then
                            r.Name = p.Name
                        Else
                            r.Name = aSQP.AliasName
                        End If

                        r.Smap_type = p.SmapTyp
                        r.StrVal = p.strValForm
                        ' Only the three numeric classes get a catalog label and unit. A catalog
                        ' lookup that throws is swallowed, so the row is still added without label
                        ' or unit.
                        If p.SmapTyp = PROP_CLASS.pcNUM_EDITABLE Or p.SmapTyp = PROP_CLASS.pcNUM_VARIABLE Or _
                            p.SmapTyp = PROP_CLASS.pcNUM_ADV Then
                            Try
                                iSmap = DBCache.CatProp(Me.ID_Cat, p.Id_prop)
                                If Not SMAP6.Base.[Global].IsDBEmpty(iSmap.Label) Then
                                    r.Label = iSmap.Label
                                End If

                                If units Then
                                    sUnit = ""
                                    If Not p.ValFormat = VAL_FORMAT.vfBIN Then
                                        If iSmap.UnitClass = UNIT_CLASS.ucCUST1 Then
                                            sUnit = iSmap.CustomUnit
                                        Else
                                            sUnit = UnitMan.UnitToString(iSmap.UnitClass, iSmap.Unit)
                                        End If
                                        If sUnit <> "" Then
                                            ' Example: StrVal "12.5" and unit "mm" give "12.5 mm".
                                            ' Binary-format values and empty units are left bare.
                                            r.StrVal &= " " & sUnit
                                        End If
                                    End If
                                End If
                            Catch ex As Exception

                            End Try

                        End If
                        dt.AddPropValRow(r)
                    End If
                Else
                    r = dt.FindByid_prop(p.Id_prop)
                    ' StrVal is reset from the property before the unit is appended, so the unit
                    ' is not added twice.
                    r.StrVal = p.strValForm
                    If p.SmapTyp = PROP_CLASS.pcNUM_EDITABLE Or p.SmapTyp = PROP_CLASS.pcNUM_VARIABLE Or _
                        p.SmapTyp = PROP_CLASS.pcNUM_ADV Then
                        Try
                            iSmap = DBCache.CatProp(Me.ID_Cat, p.Id_prop)
                            If Not SMAP6.Base.[Global].IsDBEmpty(iSmap.Label) Then
                                r.Label = iSmap.Label
                            End If
                            If units Then
                                sUnit = ""
                                If Not p.ValFormat = VAL_FORMAT.vfBIN Then
                                    If iSmap.UnitClass = UNIT_CLASS.ucCUST1 Then
                                        sUnit = iSmap.CustomUnit
                                    Else
                                        sUnit = UnitMan.UnitToString(iSmap.UnitClass, iSmap.Unit)
                                    End If
                                    If sUnit <> "" Then
                                        r.StrVal &= " " & sUnit
                                    End If
                                End If
                            End If
                        Catch ex As Exception

                        End Try
                    End If

                End If ' check if exist already

            End If 'check props

        Next
        ' Marks every row unchanged so later edits can be told apart, then sorts the view by class
        ' and then by displayed name.
        dt.AcceptChanges()
        dt.DefaultView.Sort = "smap_type,name"
    End Sub

    Protected Sub Fill(ByRef dt As dsPropEditRep.PropValDataTable, ByVal Pfilter As PropertyIDList, ByVal Dfilter As DocAttribList, _
            ByVal FilterChanged As Boolean)
        Dim iSMAP As SMAP6.Base.I_SMAPProperty
        Dim r As dsPropEditRep.PropValRow

        ' Unlike the report overload, the edit table is not cleared. Rows are pruned by walking
        ' backwards so removals don't shift the indexes still to be visited. With a filter, rows
        ' outside it go; without one, rows whose property no longer exists go.
        If Pfilter.Count > 0 Then
            For i As Integer = dt.Count - 1 To 0 Step -1
                If Not Pfilter.Contains(dt.Item(i).id_prop) Then
                    dt.Rows.Remove(dt.Rows(i))
                End If
            Next
        Else
            For j As Integer = dt.Rows.Count - 1 To 0 Step -1
                If Not Me.Properties.Has(dt.Item(j).id_prop) Then
                    dt.Rows.Remove(dt.Rows(j))
                End If
            Next
        End If
        For Each p As Base.PropValTwin In Me.Properties
            If Pfilter.Count = 0 Or Pfilter.Contains(p.Id_prop) Then
                If dt.Rows.Contains(p.Id_prop) = False Then
                    If IsReportableProp(p.Name) Then
                        r = dt.NewPropValRow
                        r.id_prop = p.Id_prop
                        r.Name = p.Name
                        r.Smap_Type = p.SmapTyp
                        If p.SmapTyp = PROP_CLASS.pcNUM_EDITABLE Or p.SmapTyp = PROP_CLASS.pcNUM_VARIABLE Or _
                            p.SmapTyp = PROP_CLASS.pcNUM_ADV Then
                            Try
                                iSMAP = DBCache.CatProp(Me.ID_Cat, p.Id_prop)
                                ' Variable numerics show the catalog variable expression and are
                                ' marked non-constant; other numerics show the formatted value.
                                If p.SmapTyp = PROP_CLASS.pcNUM_VARIABLE Then
                                    r.bConst = False
                                    r.StrVal = iSMAP.Variable
                                Else
                                    r.bConst = True
                                    r.StrVal = p.strValForm
                                End If
                                r.UnitClass = UnitMan.UnitClassToString(iSMAP.UnitClass)
                                If iSMAP.UnitClass = UNIT_CLASS.ucCUST1 Then
                                    r.Unit = iSMAP.CustomUnit
                                Else
                                    r.Unit = UnitMan.UnitToString(iSMAP.UnitClass, iSMAP.Unit)
                                End If

                            Catch ex As Exception

                            End Try
                        Else
                            r.StrVal = p.strValForm
                        End If
                        dt.AddPropValRow(r)
                    End If
                Else
                    ' Existing rows keep their Name and get only the class, value and units
                    ' refreshed. HideInvisibleChars is not applied in this overload.
                    r = dt.FindByid_prop(p.Id_prop)
                    r.Smap_Type = p.SmapTyp
                    If p.SmapTyp = PROP_CLASS.pcNUM_EDITABLE Or p.SmapTyp = PROP_CLASS.pcNUM_VARIABLE Or _
                            p.SmapTyp = PROP_CLASS.pcNUM_ADV Then
                        Try
                            iSMAP = DBCache.CatProp(Me.ID_Cat, p.Id_prop)
                            If p.SmapTyp = PROP_CLASS.pcNUM_VARIABLE Then
                                r.bConst = False
                                r.StrVal = iSMAP.Variable
                            Else
                                r.bConst = True
                                r.StrVal = p.strValForm
                            End If
                            r.UnitClass = UnitMan.UnitClassToString(iSMAP.UnitClass)
                            If iSMAP.UnitClass = UNIT_CLASS.ucCUST1 Then
                                r.Unit = iSMAP.CustomUnit
                            Else
                                r.Unit = UnitMan.UnitToString(iSMAP.UnitClass, iSMAP.Unit)
                            End If

                        Catch ex As Exception

                        End Try
                    Else
                        r.StrVal = p.strValForm
                    End If
                End If
            End If

        Next 'properties
        dt.AcceptChanges()
        ' Edit view sorts by class and then id, not by name.
        dt.DefaultView.Sort = "smap_type,id_prop"
    End Sub

    Friend Sub Fill(ByRef dt As System.Data.DataTable, ByVal Pfilter As PropertyIDList, ByVal Dfilter As DocAttribList, _
           ByVal FilterChanged As Boolean, ByVal units As Boolean, ByVal RemoveC As Boolean, ByVal SortCOl As Integer) Implements SMAP6.Base.I_Reportable.Fill
        Try
            ' Any exception, not only a failed cast, moves on to the edit-table overload; if that
            ' also throws, the call returns silently.
            Fill(CType(dt, dsPropRep.PropValDataTable), Pfilter, Dfilter, FilterChanged, units, RemoveC, SortCOl)
        Catch ex As Exception
            Try
                Fill(CType(dt, dsPropEditRep.PropValDataTable), Pfilter, Dfilter, FilterChanged)
            Catch ex1 As Exception
                Exit Sub
            End Try

        End Try
    End Sub

    Friend Sub Upload(DT As DataTable) Implements Base.I_ReportableUpdate.Upload
        Dim wT As dsPropRep.PropValDataTable
        Try
            ' Implicit narrowing conversion; a table that is not a report table leaves the method
            ' with nothing written.
            wT = DT
        Catch ex As Exception
            Exit Sub
        End Try
        For Each rx As dsPropRep.PropValRow In wT
            ' Rows whose id has no matching property are skipped. For each match the string and
            ' both numeric slots are overwritten from the row.
            If Me.Properties.Has(rx.id_prop) Then
                Me.Properties(rx.id_prop).StrVal = rx.StrVal
                Me.Properties(rx.id_prop).NumVal(0) = rx.Num_1
                Me.Properties(rx.id_prop).NumVal(1) = rx.Num_2
            End If
        Next
    End Sub


    Public Overrides Function ToString() As String
        Dim work As String
        work = "{ Document : " & vbCrLf
        work &= "ID=" & ID
        work &= ", Filepath=" & FilePath
        ' DisplayStatus can hit the file system, and Revision.ToString throws if the revision was
        ' cleared or the object disposed.
        work &= ", Status=" & DisplayStatus()
        work &= ", ID_cat=" & ID_Cat
        work &= ", Revision=" & Revision.ToString
        work &= ", Version=" & GUIDVer.Version.ToString
        work &= " } " + vbCrLf
        Return work
    End Function


    Friend Sub Clear()
        ' The Properties getter creates an empty manager first if none exists, so this never runs
        ' on Nothing.
        Properties.Unbind()

    End Sub

    Public Overridable Sub BeginUpdate() Implements I_ReportableUpdate.BeginUpdate
        ' Sets m_DuringUpdate for subclasses; overrides need to call the base to keep the flag in
        ' step with EndUpdate.
        m_DuringUpdate = True
        'stub for children classes
    End Sub

    Public Overridable Sub EndUpdate() Implements I_ReportableUpdate.EndUpdate
        m_DuringUpdate = False
        'stub for children classes
    End Sub
End Class
