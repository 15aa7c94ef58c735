' Stand-in for the CAD system as SMAP6 drives it (SMAP6.Base.Cad): the CAD client that opens,
' edits and saves part files and reads and writes their properties. The members are declared
' with the forms their callers use; their working bodies belong to the issue of the CAD stand-in.
Imports SMAP6.Base

Namespace SMAP6.Base.Cad

    Public Enum CheckSelectSetMode
        CSM_USES_ACTIVE_LGU = 1
    End Enum

    Public Class CADClient

        ''' <summary>The language the CAD system is installed in.</summary>
        Public Shared ReadOnly Property CADInstallLang() As AlleVia.Common.Language
            Get
                Throw New NotImplementedException
            End Get
        End Property

#Region " Session "
        Public Property ManagedMode() As Boolean
            Get
                Throw New NotImplementedException
            End Get
            Set(ByVal value As Boolean)
                Throw New NotImplementedException
            End Set
        End Property
        Public Property DisplayAlerts() As Boolean
            Get
                Throw New NotImplementedException
            End Get
            Set(ByVal value As Boolean)
                Throw New NotImplementedException
            End Set
        End Property
        Public Property Visible() As Boolean
            Get
                Throw New NotImplementedException
            End Get
            Set(ByVal value As Boolean)
                Throw New NotImplementedException
            End Set
        End Property
        Public ReadOnly Property IsConnected() As Boolean
            Get
                Throw New NotImplementedException
            End Get
        End Property
        Public ReadOnly Property nCadType() As CAD_TYPE
            Get
                Return CAD_TYPE.SolidEdge
            End Get
        End Property
        Public Sub Connect(ByVal bVisible As Boolean)
            Throw New NotImplementedException
        End Sub
        Public Sub CAD_Create_Object(ByVal bVisible As Boolean)
            Throw New NotImplementedException
        End Sub
        Public Sub SetUpCADInstance(ByVal cadApplication As Object)
            Throw New NotImplementedException
        End Sub
        Public Sub Quit()
            Throw New NotImplementedException
        End Sub
        Public Sub SetDelayCompute(ByVal bDelay As Boolean)
            Throw New NotImplementedException
        End Sub
        Public Sub Check(ByVal lm As LogMan)
            Throw New NotImplementedException
        End Sub
#End Region

#Region " Generating a part "
        Public Sub g_DocOpen(ByVal path As String, ByVal bHidden As Boolean)
            Throw New NotImplementedException
        End Sub
        Public Sub g_SetFamilyMember(ByVal member As String, Optional ByVal doc As Object = Nothing)
            Throw New NotImplementedException
        End Sub
        Public Sub g_UpdateVariables(Optional ByVal doc As Object = Nothing)
            Throw New NotImplementedException
        End Sub
        Public Sub g_AddVarDAS(ByVal variable As String, ByVal name As String, Optional ByVal doc As Object = Nothing)
            Throw New NotImplementedException
        End Sub
        Public Sub g_AddVarDynamic(ByVal variable As String, ByVal das As String, ByVal name As String, ByVal value As String, Optional ByVal doc As Object = Nothing)
            Throw New NotImplementedException
        End Sub
        Public Sub g_VariableEdit(ByVal name As String, ByVal value As Double, ByVal unit As String, Optional ByVal doc As Object = Nothing)
            Throw New NotImplementedException
        End Sub
        Public Sub g_SetThreadDesc(ByVal feature As String, ByVal description As String, Optional ByVal doc As Object = Nothing)
            Throw New NotImplementedException
        End Sub
        Public Sub g_SetMaterial(ByVal material As String, Optional ByVal doc As Object = Nothing)
            Throw New NotImplementedException
        End Sub
        Public Sub g_AutoThreader(Optional ByVal doc As Object = Nothing)
            Throw New NotImplementedException
        End Sub
        Public Sub g_Fit(ByVal path As String)
            Throw New NotImplementedException
        End Sub
        Public Sub g_SetLocale(ByVal lcid As Integer, Optional ByVal doc As Object = Nothing)
            Throw New NotImplementedException
        End Sub
        Public Sub g_EditProperties(ByVal path As String)
            Throw New NotImplementedException
        End Sub
        Public Sub g_SaveAsClose(ByVal path As String, ByVal target As String)
            Throw New NotImplementedException
        End Sub
#End Region

#Region " Files and properties "
        ''' <summary>The file the link (.lnk) documents are made from.</summary>
        Public ReadOnly Property LNKTemplate() As String
            Get
                Return "LnkTemplate.par"
            End Get
        End Property
        Public ReadOnly Property GetCAD_PropertyNames() As CAD_ID()
            Get
                Return New CAD_ID() {CAD_ID.ITEM, CAD_ID.ITEMREV, CAD_ID.ITEMTITLE}
            End Get
        End Property
        Public ReadOnly Property GetAll_PropertyNames() As Collection
            Get
                Throw New NotImplementedException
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
        Public Sub InheritFileStatus(ByVal path As String)
            Throw New NotImplementedException
        End Sub
        Public Function ReadAllProps(ByVal pm As I_PropMan, ByVal bOnlySupported As Boolean) As Boolean
            Throw New NotImplementedException
        End Function
        Public Function ReadAllProps(ByVal pm As I_PropMan, ByVal path As String, ByVal bOnlySupported As Boolean) As Boolean
            Throw New NotImplementedException
        End Function
        Public Function WriteAllProps(ByVal pm As I_PropMan, ByVal bOverWrite As Boolean) As Boolean
            Throw New NotImplementedException
        End Function
        Public Function WriteAllProps(ByVal path As String, ByVal pm As I_PropMan, ByVal bOverWrite As Boolean, ByVal bOnlySupported As Boolean) As Boolean
            Throw New NotImplementedException
        End Function
        Public Sub im_Copy_file(ByVal src As String, ByVal dst As String)
            Throw New NotImplementedException
        End Sub
        Public Sub im_Move_file(ByVal src As String, ByVal dst As String)
            Throw New NotImplementedException
        End Sub
        Public Sub DeleteFile(ByVal path As String)
            Throw New NotImplementedException
        End Sub
        Public Sub pf_Place(ByVal path As String, ByVal bEmbed As Boolean, ByVal bSimplify As Boolean, ByVal folder As String)
            Throw New NotImplementedException
        End Sub
        Public Sub CheckSelectSetFile(ByVal mode As CheckSelectSetMode, ByVal lu As Integer)
            Throw New NotImplementedException
        End Sub
#End Region

#Region " Links "
        Public Sub rvmStartRMApp()
            Throw New NotImplementedException
        End Sub
        Public Sub rvmStopRMApp()
            Throw New NotImplementedException
        End Sub
        Public Sub rvmGetMainLinks(ByVal doc As I_Document, ByVal bRecursive As Boolean, ByVal bUseAbsolutePath As Boolean, ByVal found As I_DocArray)
            Throw New NotImplementedException
        End Sub
        Public Sub rvmSaveMainLinks(ByVal doc As I_Document)
            Throw New NotImplementedException
        End Sub
#End Region
    End Class

    Public Class CadServer
        ''' <summary>The CAD client the documents use.</summary>
        Private Shared m_CADMan As New CADClient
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
