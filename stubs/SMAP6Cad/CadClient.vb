' Stand-in for the CAD system as SMAP6 drives it (SMAP6.Base.Cad): the CAD client that opens,
' edits and saves part files and reads and writes their properties.
' - The session runs on the CAD application (stand-in: stubs/SolidEdge), made through its ProgId.
' - File properties go through the file-properties component (stubs/FileProperties), links through
'   the revision manager (stubs/RevisionManager): a CAD file is an OLE compound file.
' - The application stand-in holds no model: the edits of an open document (variables, family member,
'   threads, attribute sets, material, locale, file properties, placed parts) are kept here and written
'   when the document is saved (g_SaveAsClose), which copies the opened file with all its streams.
'   Model values become custom file properties: a variable "name" = "value unit", a thread
'   "feature" = description, an attribute "variable.set.name" = value, "Family member" = member.
' - Where the properties live: the CAD properties (ids after Utils.__CADstart, in the order of
'   GetCAD_PropertyNames) item, revision, title and section in ProjectInformation "Document Number",
'   "Revision Number", SummaryInformation "Title", ProjectInformation "Project Name"; the standard
'   property TEMPLATENAME in SummaryInformation "Template", the other stored standard properties in
'   ExtendedSummaryInformation under their FILE_ID names; FILENAME, FILENAMEEXT and FILEPATH come from
'   the path. Custom properties are the Custom set. Every property the stand-in handles is one the CAD
'   supports, so bOnlySupported changes nothing.
Imports SMAP6.Base
Imports SolidEdge.SolidEdgeFileProperties.Interop
Imports RM = SolidEdge.RevisionManager.Interop

Namespace SMAP6.Base.Cad

    Public Enum CheckSelectSetMode
        CSM_USES_ACTIVE_LGU = 1
    End Enum

    Public Class CADClient

        ''' <summary>The language the CAD system is installed in: the stand-in is installed in the parts' default language.</summary>
        Public Shared ReadOnly Property CADInstallLang() As AlleVia.Common.Language
            Get
                Return Settings.DefaultLanguage
            End Get
        End Property

        Private m_App As Object
        Private m_bStarted As Boolean
        Private m_bManaged As Boolean
        Private m_bDelay As Boolean
        Private m_RM As RM.Application

        ''' <summary>What this client keeps of a document open in CAD until it is saved.</summary>
        Private Class OpenDoc
            Public Doc As Object
            ''' <summary>Property writes in order: set, name, value, overwrite.</summary>
            Public Edits As New List(Of Object())
            Public AttributeSets As New List(Of String)
            Public Placed As New List(Of String)
        End Class
        Private m_Docs As New Dictionary(Of String, OpenDoc)(StringComparer.OrdinalIgnoreCase)

        Private ReadOnly Property App() As Object
            Get
                If m_App Is Nothing Then Throw New InvalidOperationException("The CAD client is not connected.")
                Return m_App
            End Get
        End Property

#Region " Session "
        ''' <summary>Saving into the managed store; the stand-in saves into plain paths either way.</summary>
        Public Property ManagedMode() As Boolean
            Get
                Return m_bManaged
            End Get
            Set(ByVal value As Boolean)
                m_bManaged = value
            End Set
        End Property
        Public Property DisplayAlerts() As Boolean
            Get
                Return App.DisplayAlerts
            End Get
            Set(ByVal value As Boolean)
                App.DisplayAlerts = value
            End Set
        End Property
        Public Property Visible() As Boolean
            Get
                Return App.Visible
            End Get
            Set(ByVal value As Boolean)
                App.Visible = value
            End Set
        End Property
        Public ReadOnly Property IsConnected() As Boolean
            Get
                Return m_App IsNot Nothing
            End Get
        End Property
        Public ReadOnly Property nCadType() As CAD_TYPE
            Get
                Return CAD_TYPE.SolidEdge
            End Get
        End Property
        Public Sub Connect(ByVal bVisible As Boolean)
            If Not IsConnected Then CAD_Create_Object(bVisible)
        End Sub
        Public Sub CAD_Create_Object(ByVal bVisible As Boolean)
            m_App = CreateObject("SolidEdge.Application")
            m_bStarted = True
            m_App.Visible = bVisible
        End Sub
        ''' <summary>Works on an application a caller started; Quit leaves it running.</summary>
        Public Sub SetUpCADInstance(ByVal cadApplication As Object)
            m_App = cadApplication
            m_bStarted = False
        End Sub
        Public Sub Quit()
            If m_bStarted AndAlso m_App IsNot Nothing Then m_App.Quit()
            m_App = Nothing
            m_Docs.Clear()
        End Sub
        ''' <summary>The model is recomputed once after the edits, in g_UpdateVariables.</summary>
        Public Sub SetDelayCompute(ByVal bDelay As Boolean)
            m_bDelay = bDelay
        End Sub
        ''' <summary>Problems of the open document: the stand-in's plain model has none to report.</summary>
        Public Sub Check(ByVal lm As LogMan)
            Open(Nothing)
        End Sub
#End Region

#Region " Generating a part "
        ''' <summary>Opens the file in CAD. The stand-in shows no windows, so bHidden changes nothing.</summary>
        Public Sub g_DocOpen(ByVal path As String, ByVal bHidden As Boolean)
            m_Docs(path) = New OpenDoc With {.Doc = App.Documents.Open(path, Nothing, Nothing, Nothing, Nothing, Nothing)}
        End Sub
        Public Sub g_SetFamilyMember(ByVal member As String, Optional ByVal doc As Object = Nothing)
            Edit(doc, "Custom", "Family member", member)
        End Sub
        ''' <summary>Recomputes the model after variable edits; the stand-in's model has no geometry to recompute.</summary>
        Public Sub g_UpdateVariables(Optional ByVal doc As Object = Nothing)
            Open(doc)
        End Sub
        ''' <summary>Adds an attribute set to a variable; g_AddVarDynamic fills it.</summary>
        Public Sub g_AddVarDAS(ByVal variable As String, ByVal name As String, Optional ByVal doc As Object = Nothing)
            Open(doc).AttributeSets.Add(variable & "." & name)
        End Sub
        Public Sub g_AddVarDynamic(ByVal variable As String, ByVal das As String, ByVal name As String, ByVal value As String, Optional ByVal doc As Object = Nothing)
            If Not Open(doc).AttributeSets.Contains(variable & "." & das) Then Throw New ArgumentException("No attribute set " & das & " on " & variable)
            Edit(doc, "Custom", variable & "." & das & "." & name, value)
        End Sub
        Public Sub g_VariableEdit(ByVal name As String, ByVal value As Double, ByVal unit As String, Optional ByVal doc As Object = Nothing)
            Edit(doc, "Custom", name, Trim(value.ToString(Globalization.CultureInfo.InvariantCulture) & " " & unit))
        End Sub
        Public Sub g_SetThreadDesc(ByVal feature As String, ByVal description As String, Optional ByVal doc As Object = Nothing)
            Edit(doc, "Custom", feature, description)
        End Sub
        Public Sub g_SetMaterial(ByVal material As String, Optional ByVal doc As Object = Nothing)
            Edit(doc, "MechanicalModeling", "Material", material)
        End Sub
        ''' <summary>Threads the holes of the model; the stand-in's model has none.</summary>
        Public Sub g_AutoThreader(Optional ByVal doc As Object = Nothing)
            Open(doc)
        End Sub
        Public Sub g_Fit(ByVal path As String)
            Open(path)
            App.ActiveWindow.View.Fit()
        End Sub
        Public Sub g_SetLocale(ByVal lcid As Integer, Optional ByVal doc As Object = Nothing)
            Edit(doc, "ExtendedSummaryInformation", "Creationlocale", lcid)
        End Sub
        ''' <summary>The stand-in has no property dialog.</summary>
        Public Sub g_EditProperties(ByVal path As String)
            Throw New NotSupportedException("The CAD stand-in has no property dialog.")
        End Sub
        ''' <summary>
        ''' Saves the open document under target (a copy of the opened file with all its streams)
        ''' with the edits kept for it, and closes it.
        ''' </summary>
        Public Sub g_SaveAsClose(ByVal path As String, ByVal target As String)
            Dim od As OpenDoc = Open(path)
            If Not String.Equals(IO.Path.GetFullPath(path), IO.Path.GetFullPath(target), StringComparison.OrdinalIgnoreCase) Then IO.File.Copy(path, target, True)
            If od.Placed.Count > 0 Then AddLinks(target, od.Placed)
            WriteProps(target, od.Edits)
            od.Doc.Close(False)
            m_Docs.Remove(path)
        End Sub

        ''' <summary>The document kept for path or for a document object; Nothing stands for the active one.</summary>
        Private Function Open(ByVal docOrPath As Object) As OpenDoc
            If docOrPath Is Nothing Then docOrPath = App.ActiveDocument
            If docOrPath Is Nothing Then Throw New InvalidOperationException("No document is open in CAD.")
            Dim path As String = If(TypeOf docOrPath Is String, CStr(docOrPath), CStr(docOrPath.FullName))
            If Not m_Docs.ContainsKey(path) Then
                If TypeOf docOrPath Is String Then Throw New InvalidOperationException(path & " is not open in CAD.")
                m_Docs(path) = New OpenDoc With {.Doc = docOrPath}
            End If
            Return m_Docs(path)
        End Function

        Private Sub Edit(ByVal doc As Object, ByVal setName As String, ByVal name As String, ByVal value As Object)
            Open(doc).Edits.Add(New Object() {setName, name, value, True})
        End Sub
#End Region

#Region " Files and properties "
        ''' <summary>The file the link (.lnk) documents are made from.</summary>
        Public ReadOnly Property LNKTemplate() As String
            Get
                Return "LnkTemplate.par"
            End Get
        End Property
        ''' <summary>The CAD properties, in the order of their property ids.</summary>
        Public ReadOnly Property GetCAD_PropertyNames() As CAD_ID()
            Get
                Return New CAD_ID() {CAD_ID.ITEM, CAD_ID.ITEMREV, CAD_ID.ITEMTITLE, CAD_ID.ITEMSECTION}
            End Get
        End Property
        ''' <summary>The property ids of the standard and CAD properties the CAD knows.</summary>
        Public ReadOnly Property GetAll_PropertyNames() As Collection
            Get
                Dim c As New Collection
                For Each id As Integer In Places().Keys.Concat(DerivedIds).OrderBy(Function(i) i)
                    c.Add(id)
                Next
                Return c
            End Get
        End Property
        ''' <summary>The model and drawing files of the CAD system.</summary>
        Public Function IsExtensionSupported(ByVal ext As String) As Boolean
            Return Array.IndexOf(New String() {"PAR", "PSM", "ASM", "PWD", "DFT"}, UCase(ext).TrimStart("."c)) >= 0
        End Function
        ''' <summary>Backup and lock files of the CAD system.</summary>
        Public Function IsExtNotToImport(ByVal ext As String) As Boolean
            Return Array.IndexOf(New String() {"BAK", "LCK", "TMP"}, UCase(ext).TrimStart("."c)) >= 0
        End Function
        ''' <summary>
        ''' A file takes the read-only flag of its status (ExtendedSummaryInformation "Status"):
        ''' released and later (3 and up) read-only, earlier writable.
        ''' </summary>
        Public Sub InheritFileStatus(ByVal path As String)
            Dim status As Object = Nothing
            ReadFileProps(path).TryGetValue("ExtendedSummaryInformation|Status", status)
            Dim attr As IO.FileAttributes = IO.File.GetAttributes(path) And Not IO.FileAttributes.ReadOnly
            IO.File.SetAttributes(path, If(status IsNot Nothing AndAlso CInt(status) >= 3, attr Or IO.FileAttributes.ReadOnly, attr))
        End Sub
        ''' <summary>The properties of the document active in CAD, with its edits not yet saved.</summary>
        Public Function ReadAllProps(ByVal pm As I_PropMan, ByVal bOnlySupported As Boolean) As Boolean
            Dim od As OpenDoc = Open(Nothing)
            Dim path As String = CStr(od.Doc.FullName)
            Dim props As Dictionary(Of String, Object) = ReadFileProps(path)
            For Each e As Object() In od.Edits
                Dim key As String = e(0) & "|" & e(1)
                If CBool(e(3)) OrElse Not props.ContainsKey(key) OrElse CStr(props(key)) = "" Then props(key) = e(2)
            Next
            ToPropMan(props, path, pm)
            Return True
        End Function
        Public Function ReadAllProps(ByVal pm As I_PropMan, ByVal path As String, ByVal bOnlySupported As Boolean) As Boolean
            ToPropMan(ReadFileProps(path), path, pm)
            Return True
        End Function
        ''' <summary>Into the document active in CAD: written when it is saved.</summary>
        Public Function WriteAllProps(ByVal pm As I_PropMan, ByVal bOverWrite As Boolean) As Boolean
            Open(Nothing).Edits.AddRange(FromPropMan(pm, bOverWrite))
            Return True
        End Function
        ''' <summary>Into the file; a file open in CAD gets them when it is saved.</summary>
        Public Function WriteAllProps(ByVal path As String, ByVal pm As I_PropMan, ByVal bOverWrite As Boolean, ByVal bOnlySupported As Boolean) As Boolean
            If m_Docs.ContainsKey(path) Then
                m_Docs(path).Edits.AddRange(FromPropMan(pm, bOverWrite))
            Else
                WriteProps(path, FromPropMan(pm, bOverWrite))
            End If
            Return True
        End Function
        ''' <summary>The links of a CAD file are full names, so they stay valid in the copy.</summary>
        Public Sub im_Copy_file(ByVal src As String, ByVal dst As String)
            IO.File.Copy(src, dst, True)
        End Sub
        Public Sub im_Move_file(ByVal src As String, ByVal dst As String)
            IO.File.Move(src, dst)
        End Sub
        Public Sub DeleteFile(ByVal path As String)
            IO.File.Delete(path)
        End Sub
        ''' <summary>
        ''' Places the part into the document active in CAD: it becomes a part link of that document
        ''' when the document is saved. The stand-in links the part file itself, embedded and
        ''' simplified alike.
        ''' </summary>
        Public Sub pf_Place(ByVal path As String, ByVal bEmbed As Boolean, ByVal bSimplify As Boolean, ByVal folder As String)
            If Not IO.File.Exists(path) Then Throw New IO.FileNotFoundException(path)
            Open(Nothing).Placed.Add(path)
        End Sub
        ''' <summary>
        ''' The length unit of the active document: the stand-in's documents measure in the units of
        ''' the region (millimetres where metric, inches elsewhere).
        ''' </summary>
        Public Sub CheckSelectSetFile(ByVal mode As CheckSelectSetMode, ByRef lu As Integer)
            lu = If(Globalization.RegionInfo.CurrentRegion.IsMetric, UNIT.MILLIMETER, UNIT.INCH)
        End Sub

        ''' <summary>Stored standard and CAD properties by property id: property set and name.</summary>
        Private Function Places() As Dictionary(Of Integer, String())
            Dim p As New Dictionary(Of Integer, String())
            p(FILE_ID.TEMPLATENAME) = {"SummaryInformation", "Template"}
            For Each f As FILE_ID In {FILE_ID.FILESHORTNAME, FILE_ID.FILEDN, FILE_ID.FILEDT, FILE_ID.FILEMASS, FILE_ID.SW_ID, FILE_ID.CAD_ID}
                p(f) = {"ExtendedSummaryInformation", f.ToString}
            Next
            Dim cad()() As String = {New String() {"ProjectInformation", "Document Number"}, New String() {"ProjectInformation", "Revision Number"},
                                     New String() {"SummaryInformation", "Title"}, New String() {"ProjectInformation", "Project Name"}}
            For i As Integer = 0 To GetCAD_PropertyNames.Length - 1
                p(Utils.__CADstart + i + 1) = cad(GetCAD_PropertyNames(i) - CAD_ID.ITEM)
            Next
            Return p
        End Function
        Private Shared ReadOnly DerivedIds As Integer() = {FILE_ID.FILENAME, FILE_ID.FILENAMEEXT, FILE_ID.FILEPATH}

        ''' <summary>All properties of the file, keyed "set|name".</summary>
        Private Function ReadFileProps(ByVal path As String) As Dictionary(Of String, Object)
            Dim props As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            Dim sets As New PropertySets
            sets.Open(path, True)
            Try
                For Each ps As Properties In sets
                    For Each p As [Property] In ps
                        props(ps.Name & "|" & p.Name) = p.Value
                    Next
                Next
            Finally
                sets.Close()
            End Try
            Return props
        End Function

        Private Sub ToPropMan(ByVal props As Dictionary(Of String, Object), ByVal path As String, ByVal pm As I_PropMan)
            Dim derived As String() = {IO.Path.GetFileNameWithoutExtension(path), IO.Path.GetFileName(path), path}
            For i As Integer = 0 To DerivedIds.Length - 1
                pm.Add(0, DerivedIds(i), 0, derived(i), VAL_FORMAT.IS_STR_VAL)
            Next
            Dim value As Object = Nothing
            For Each kv As KeyValuePair(Of Integer, String()) In Places()
                If props.TryGetValue(kv.Value(0) & "|" & kv.Value(1), value) Then pm.Add(0, kv.Key, 0, AsText(value), VAL_FORMAT.IS_STR_VAL)
            Next
            ' Custom properties are named; the PropMan's Custom property makes their definitions (I_PropMan has none).
            Dim named As Object = pm
            For Each kv As KeyValuePair(Of String, Object) In props
                If kv.Key.StartsWith("Custom|") Then named.Custom(kv.Key.Substring(7)) = AsText(kv.Value)
            Next
        End Sub

        Private Shared Function AsText(ByVal value As Object) As String
            Return Convert.ToString(value, Globalization.CultureInfo.InvariantCulture)
        End Function

        ''' <summary>The PropMan's stored standard, CAD and custom values as property writes.</summary>
        Private Function FromPropMan(ByVal pm As I_PropMan, ByVal bOverWrite As Boolean) As List(Of Object())
            Dim edits As New List(Of Object())
            For Each kv As KeyValuePair(Of Integer, String()) In Places()
                Dim v As I_Value = pm.GetValue(kv.Key)
                If v IsNot Nothing Then edits.Add(New Object() {kv.Value(0), kv.Value(1), v.StrVal, bOverWrite})
            Next
            For Each r As DataRow In pm.ToDataSet.Tables(0).Rows
                If CInt(r("SmapType")) = PROP_CLASS.CUSTOM AndAlso CStr(r("Property")) <> "" Then edits.Add(New Object() {"Custom", r("Property"), CStr(r("Value")), bOverWrite})
            Next
            Return edits
        End Function

        ''' <summary>Writes the properties into the file; without overwrite a value already there stays.</summary>
        Private Sub WriteProps(ByVal path As String, ByVal edits As List(Of Object()))
            If edits.Count = 0 Then Return
            Dim sets As New PropertySets
            sets.Open(path, False)
            Try
                For Each e As Object() In edits
                    Dim ps As Properties = DirectCast(sets(e(0)), Properties)
                    Dim old As [Property] = ps.Cast(Of [Property]).FirstOrDefault(Function(p) String.Equals(p.Name, CStr(e(1)), StringComparison.OrdinalIgnoreCase))
                    If Not CBool(e(3)) AndAlso old IsNot Nothing AndAlso AsText(old.Value) <> "" Then Continue For
                    ' The summary sets number their properties, the others name them.
                    If CStr(e(0)).EndsWith("SummaryInformation") AndAlso CStr(e(0)) <> "ExtendedSummaryInformation" Then
                        ps(e(1)).Value = e(2)
                    Else
                        ps.Add(e(1), e(2))
                    End If
                Next
                sets.Save()
            Finally
                sets.Close()
            End Try
        End Sub

        ''' <summary>Adds part links to a CAD file, in the revision manager's "Links" stream ("type TAB full name" lines).</summary>
        Private Shared Sub AddLinks(ByVal path As String, ByVal parts As List(Of String))
            Dim fs As New NPOI.POIFS.FileSystem.POIFSFileSystem(New IO.MemoryStream(IO.File.ReadAllBytes(path)))
            Dim links As String = ""
            If fs.Root.HasEntry("Links") Then
                Using r As New IO.StreamReader(fs.CreateDocumentInputStream("Links"), Text.Encoding.UTF8)
                    links = r.ReadToEnd
                End Using
                fs.Root.GetEntry("Links").Delete()
            End If
            For Each p As String In parts
                links &= RM.LinkTypeConstants.igPartLink.ToString & vbTab & p & vbLf
            Next
            fs.CreateDocument(New IO.MemoryStream(Text.Encoding.UTF8.GetBytes(links)), "Links")
            Using ms As New IO.MemoryStream
                fs.WriteFileSystem(ms)
                IO.File.WriteAllBytes(path, ms.ToArray)
            End Using
        End Sub
#End Region

#Region " Links "
        Public Sub rvmStartRMApp()
            m_RM = New RM.Application
        End Sub
        Public Sub rvmStopRMApp()
            If m_RM IsNot Nothing Then m_RM.Quit()
            m_RM = Nothing
        End Sub
        ''' <summary>
        ''' Reads the links of the document's file into its Links (parts linked as a whole) and
        ''' InterPLinks (links to a part of a file, "file!part"), as documents of the same kind; found
        ''' holds the documents already made, by path. The stand-in's links are full names, so
        ''' bUseAbsolutePath changes nothing.
        ''' </summary>
        Public Sub rvmGetMainLinks(ByVal doc As I_Document, ByVal bRecursive As Boolean, ByVal bUseAbsolutePath As Boolean, ByVal found As I_DocArray)
            Dim holder As I_LinkHolder = DirectCast(doc, I_LinkHolder)
            For Each ld As RM.LinkedDocument In If(m_RM, New RM.Application).Open(doc.FilePath).LinkedDocuments
                Dim target As String = ld.FullName.Split("!"c)(0)
                Dim d As I_Document
                If found IsNot Nothing AndAlso found.Contains(target) Then
                    d = found(target)
                Else
                    d = doc.getNew
                    d.FilePath = target
                    If found IsNot Nothing Then found.Add(d)
                    If bRecursive Then rvmGetMainLinks(d, True, bUseAbsolutePath, found)
                End If
                If ld.FullName.Contains("!") Then holder.InterPLinks.Add(d) Else holder.Links.Add(d)
            Next
        End Sub
        ''' <summary>Points the file's links at the documents now in Links and InterPLinks, in order.</summary>
        Public Sub rvmSaveMainLinks(ByVal doc As I_Document)
            Dim holder As I_LinkHolder = DirectCast(doc, I_LinkHolder)
            Dim nMain As Integer = 0, nInter As Integer = 0
            For Each ld As RM.LinkedDocument In If(m_RM, New RM.Application).Open(doc.FilePath).LinkedDocuments
                Dim d As I_Document
                If ld.FullName.Contains("!") Then
                    d = holder.InterPLinks(nInter) : nInter += 1
                Else
                    d = holder.Links(nMain) : nMain += 1
                End If
                If ld.FullName.Split("!"c)(0) <> d.FilePath Then ld.Replace(d.FilePath)
            Next
        End Sub
#End Region
    End Class

    Public Class CadServer
        Private Shared m_CADMan As New CADClient
        ''' <summary>The CAD client the documents use.</summary>
        Public Shared Property CADMan() As CADClient
            Get
                Return m_CADMan
            End Get
            Set(ByVal value As CADClient)
                m_CADMan = value
            End Set
        End Property


        Public Shared Function CadToString(ByVal t As CAD_TYPE) As String
            Return t.ToString
        End Function

        Public Shared Function CadFromString(ByVal s As String) As CAD_TYPE
            Return CType([Enum].Parse(GetType(CAD_TYPE), s, True), CAD_TYPE)
        End Function
    End Class
End Namespace
