/*
 * Declares the COM vtable interface that .NET code uses to drive the application object. Strings
 * cross the boundary as BSTRs, and optional or loosely typed arguments cross as VARIANTs.
 * Documents, windows and event sources come back as plain object, while collections and the select
 * set come back as typed interfaces. Because the interface is ComImport and IUnknown-based, each
 * call binds by slot position in declaration order, not by DispId, so reordering, inserting or
 * removing members would send calls to the wrong native methods. Most members turn a failing
 * HRESULT into a thrown exception; SearchDocuments instead returns the HRESULT.
 */
namespace SolidEdge.Framework.Interop
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// The GUID is the interface ID the runtime passes to QueryInterface when a COM object is cast
    /// to this interface. FHidden only marks the interface as hidden in type-library listings.
    /// InterfaceIsIUnknown means no IDispatch slots come before the members below.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [Guid("8A7EFA36-F000-11D1-BDFC-080036B4D502")]
    [ComImport()]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface _IApplicationAuto
    {
        
        /// <summary>
        /// Takes the first slot after the three IUnknown methods, so it is vtable entry 3. It has
        /// no DispId because vtable binding ignores DispIds anyway.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Activate();
        
        /// <summary>
        /// Returned as a raw IDispatch pointer wrapped in object, because this interface does not
        /// fix the document's type. Callers must cast the result or late-bind on it.
        /// </summary>
        [DispId(2)]
        object ActiveDocument
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.IDispatch)]
            get;
        }
        
        /// <summary>
        /// BSTR results are converted to managed strings, and the runtime frees the native BSTR
        /// after the call returns.
        /// </summary>
        [DispId(3)]
        string ActiveEnvironment
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(5)]
        string ActivePrinter
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// Marshaled as Interface, so the runtime queries the returned pointer for SelectSet before
        /// handing it back. A cast failure surfaces at that point, not later.
        /// </summary>
        [DispId(6)]
        SelectSet ActiveSelectSet
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        [DispId(7)]
        int ActiveStatusBarPart
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            // The In-only setter sends the value one way; nothing is copied back to the caller.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(8)]
        object ActiveWindow
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.IDispatch)]
            get;
        }
        
        /// <summary>
        /// Both this property and Parent, at DispId 38, are declared to return Application.
        /// </summary>
        [DispId(10)]
        Application Application
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        [DispId(15)]
        string Caption
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            // For the call, the runtime allocates a BSTR from the managed string and frees it once
            // the call returns.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        [DispId(17)]
        string DefaultFilePath
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// Without MarshalAs, a bool in a COM interface marshals as VARIANT_BOOL, so true travels
        /// as -1 and false as 0.
        /// </summary>
        [DispId(73)]
        bool DelayCompute
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(18)]
        bool DisplayAlerts
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(19)]
        bool DisplayFullScreen
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(20)]
        bool DisplayRecentFiles
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// A plain 32-bit integer; this interface places no range on it.
        /// </summary>
        [DispId(71)]
        int DisplayRecentFilesCount
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Documents and Environments are returned as typed collection interfaces, unlike
        /// ActiveDocument, which is an untyped object.
        /// </summary>
        [DispId(21)]
        Documents Documents
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        [DispId(23)]
        Environments Environments
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// The five out parameters are filled by the callee, so callers must supply variables for
        /// them even when they only need the return value. The four trailing optional VARIANTs can
        /// be omitted in C#, and the runtime then passes Type.Missing for each. The return value is
        /// itself a VARIANT unwrapped into object, so its runtime type depends on what the callee
        /// stored.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetOpenFileName(out LinksUpdateOption LinksUpdate, [MarshalAs(UnmanagedType.BStr)] out string AltLinkPath, out DocumentAccess DocAccess, out NotifyOption OptNotify, [MarshalAs(UnmanagedType.IDispatch)] out object DocRelationAutoServer, [In(), Optional()] [MarshalAs(UnmanagedType.Struct)] object FileFilter, [In(), Optional()] [MarshalAs(UnmanagedType.Struct)] object FilterIndex, [In(), Optional()] [MarshalAs(UnmanagedType.Struct)] object Title, [In(), Optional()] [MarshalAs(UnmanagedType.Struct)] object IgnoreWarnings);
        
        /// <summary>
        /// PreserveSig means a failing HRESULT is returned as this int instead of being thrown.
        /// Callers must test it: success codes are zero or positive, and failures have the high bit
        /// set and so read as negative. The found list comes back as a VARIANT and the count as a
        /// separate int, so code should read both. The optional In VARIANTs default to Type.Missing
        /// when omitted.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int SearchDocuments([In()] bool bUseSearchScope, [In()] [MarshalAs(UnmanagedType.BStr)] string bstrFolders, [In()] bool bIncludeSubFolders, [MarshalAs(UnmanagedType.Struct)] out object ListOfFoundDocuments, out int iNumDocsFound, [In(), Optional()] [MarshalAs(UnmanagedType.Struct)] object varFileFilterOrText, [In(), Optional()] [MarshalAs(UnmanagedType.Struct)] object PropertyList, [In(), Optional()] [MarshalAs(UnmanagedType.Struct)] object ConditionList, [In(), Optional()] [MarshalAs(UnmanagedType.Struct)] object PropertyValueList, [In(), Optional()] [MarshalAs(UnmanagedType.Struct)] object varNumProps, [In(), Optional()] [MarshalAs(UnmanagedType.Struct)] object varCheckModified, [In(), Optional()] [MarshalAs(UnmanagedType.Struct)] object varNumberOfDays, [Optional()] [MarshalAs(UnmanagedType.Struct)] out object ListOfTitles, [Optional()] [MarshalAs(UnmanagedType.Struct)] out object ListOfSubjects, [Optional()] [MarshalAs(UnmanagedType.Struct)] out object ListOfModifiedDates);
        
        /// <summary>
        /// The two out ints are written by the callee, and the result is a VARIANT unwrapped into
        /// object. Any omitted optional arguments are sent as Type.Missing.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetSaveAsFileName(out int LinkSaveOption, out int SelectedFilter, [In(), Optional()] [MarshalAs(UnmanagedType.Struct)] object InitialFilename, [In(), Optional()] [MarshalAs(UnmanagedType.Struct)] object FileFilter, [In(), Optional()] [MarshalAs(UnmanagedType.Struct)] object FilterIndex, [In(), Optional()] [MarshalAs(UnmanagedType.Struct)] object Title, [In(), Optional()] [MarshalAs(UnmanagedType.Struct)] object IsTemplate);
        
        /// <summary>
        /// Takes no arguments and returns a VARIANT, so the caller checks the object's runtime type
        /// before using it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object FindFile();
        
        /// <summary>
        /// Like FindFile, it takes no arguments and hands back a VARIANT as object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetDirectoryName();
        
        [DispId(26)]
        int Height
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Read-only and typed as a 32-bit int, so callers that need a window handle must convert
        /// it themselves.
        /// </summary>
        [DispId(28)]
        int hWnd
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Another VARIANT_BOOL property; reading and writing are separate vtable calls, not a
        /// shared field.
        /// </summary>
        [DispId(29)]
        bool Interactive
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(30)]
        int Left
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Takes no arguments; it must stay directly before MailLogon to keep the slot order.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void MailLogoff();
        
        /// <summary>
        /// All three arguments are optional VARIANTs, and omitted ones go across as Type.Missing
        /// rather than null.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void MailLogon([In(), Optional()] [MarshalAs(UnmanagedType.Struct)] object Name, [In(), Optional()] [MarshalAs(UnmanagedType.Struct)] object Password, [In(), Optional()] [MarshalAs(UnmanagedType.Struct)] object DownloadNewMail);
        
        [DispId(33)]
        int MailSession
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Read-only BSTR, converted to a managed string on each read.
        /// </summary>
        [DispId(37)]
        string Name
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(38)]
        Application Parent
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// A plain void call; any failing HRESULT is raised as an exception.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Quit();
        
        [DispId(44)]
        bool ScreenUpdating
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(46)]
        string StatusBar
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        [DispId(47)]
        bool StatusBarDelayUpdate
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// StatusBarHeight is read-only, while the part count and part width below can be both read
        /// and written.
        /// </summary>
        [DispId(66)]
        int StatusBarHeight
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(48)]
        int StatusBarPartCount
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(49)]
        int StatusBarPartWidth
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(50)]
        bool StatusBarVisible
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(52)]
        int Top
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// UsableHeight and UsableWidth are read-only ints, fetched from the COM object on each
        /// access.
        /// </summary>
        [DispId(54)]
        int UsableHeight
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(55)]
        int UsableWidth
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(56)]
        string UserName
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// Read-only string, marshaled as a BSTR like Name and Version.
        /// </summary>
        [DispId(57)]
        string Value
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(58)]
        string Version
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(59)]
        bool Visible
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(60)]
        int Width
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Returned as the typed Windows interface, so the runtime performs the interface query
        /// before the value reaches the caller.
        /// </summary>
        [DispId(61)]
        Windows Windows
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// WindowState is exposed as a raw int rather than an enum, so this interface does not
        /// constrain its values.
        /// </summary>
        [DispId(62)]
        int WindowState
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Event-source objects such as this one are marshaled as IUnknown and typed as object, so
        /// the caller casts them to whatever interface it needs.
        /// </summary>
        [DispId(75)]
        object ApplicationEvents
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.IUnknown)]
            get;
        }
        
        [DispId(74)]
        object ApplicationWindowEvents
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.IUnknown)]
            get;
        }
        
        /// <summary>
        /// The enum is marshaled as its underlying integer value with no conversion.
        /// </summary>
        [DispId(76)]
        DocumentTypeConstants ActiveDocumentType
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(77)]
        object FileUIEvents
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.IUnknown)]
            get;
        }
        
        /// <summary>
        /// The command ID is passed In only, as a value of SolidEdgeCommandConstants.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void StartCommand([In()] SolidEdgeCommandConstants CommandID);
        
        /// <summary>
        /// The int flags go across unchanged, and the returned pointer is queried for Command
        /// before it is handed back.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Command CreateCommand([In()] int CmdFlags);
        
        /// <summary>
        /// All four arguments are optional VARIANTs, so any subset may be given, with the rest sent
        /// as Type.Missing.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ReplaceReference([In(), Optional()] [MarshalAs(UnmanagedType.Struct)] object FromReference, [In(), Optional()] [MarshalAs(UnmanagedType.Struct)] object ToReference, [In(), Optional()] [MarshalAs(UnmanagedType.Struct)] object Scope, [In(), Optional()] [MarshalAs(UnmanagedType.Struct)] object Recursive);
        
        /// <summary>
        /// The file name is passed as a BSTR; a failing HRESULT surfaces as an exception.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RunMacro([In()] [MarshalAs(UnmanagedType.BStr)] string Filename);
        
        [DispId(9)]
        AddIns AddIns
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// EnableStereo and EdgeBarVisible are VARIANT_BOOL properties with In-only setters.
        /// </summary>
        [DispId(80)]
        bool EnableStereo
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(81)]
        bool EdgeBarVisible
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(82)]
        object FeatureLibraryEvents
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.IUnknown)]
            get;
        }
        
        /// <summary>
        /// Value is In and Out by reference. The caller's current object is sent as a VARIANT, and
        /// after the call the variable holds whatever the callee wrote back, so callers must pass
        /// an assignable variable.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetGlobalParameter([In()] ApplicationGlobalConstants Parameter, [In()] [Out()] [MarshalAs(UnmanagedType.Struct)] ref object Value);
        
        /// <summary>
        /// Unlike GetGlobalParameter, the value is passed In only, so the caller's variable is
        /// never changed.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetGlobalParameter([In()] ApplicationGlobalConstants Parameter, [In()] [MarshalAs(UnmanagedType.Struct)] object Value);
        
        /// <summary>
        /// IndexerName gives the indexer the metadata name ActiveObject, which other .NET languages
        /// see. In C# it is still used as app[type], and each access makes a vtable call with the
        /// SeObjectType key and returns an IDispatch-backed object.
        /// </summary>
        [IndexerName("ActiveObject")]
        [DispId(85)]
        object this[[In()] SeObjectType Type]
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.IDispatch)]
            get;
        }
        
        /// <summary>
        /// Returned as the typed Insight interface.
        /// </summary>
        [DispId(86)]
        Insight Insight
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        [DispId(87)]
        object ApplicationV8AfterDocumentOpenEvent
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.IUnknown)]
            get;
        }
        
        /// <summary>
        /// The timeout is an optional VARIANT, so omitting it sends Type.Missing; the method
        /// returns nothing.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetOLERequestPendingTimeout([In(), Optional()] [MarshalAs(UnmanagedType.Struct)] object SetOLERequestPendingTimeout);
        
        /// <summary>
        /// Same shape as SetOLERequestPendingTimeout: one optional VARIANT argument and no result.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetOLEServerBusyTimeout([In(), Optional()] [MarshalAs(UnmanagedType.Struct)] object SetOLEServerBusyTimeout);
        
        /// <summary>
        /// TypeLibFunc FHidden marks the method hidden in the type library, but it still occupies a
        /// vtable slot and can be called. Every string argument is marshaled as a BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        void CreateSEDocumentFromTDMAuto([In()] [MarshalAs(UnmanagedType.BStr)] string bstrHostName, [In()] [MarshalAs(UnmanagedType.BStr)] string bstrServerName, [In()] [MarshalAs(UnmanagedType.BStr)] string bstrFolderLocation, [In()] [MarshalAs(UnmanagedType.BStr)] string bstrProject, [In()] [MarshalAs(UnmanagedType.BStr)] string bstrLibrary, [In()] [MarshalAs(UnmanagedType.BStr)] string bstrItemGUID, [In()] [MarshalAs(UnmanagedType.BStr)] string bstrVersionGUID, [In()] [MarshalAs(UnmanagedType.BStr)] string bstrVersionNumber, [In()] DocumentTypeConstants SEDocType, [In()] [MarshalAs(UnmanagedType.BStr)] string bstrAssemblyTemplate, [In()] [MarshalAs(UnmanagedType.BStr)] string bstrPartTemplate);
        
        /// <summary>
        /// Four BSTR arguments; this method is marked hidden in the type library in the same way.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        void CreateSEDraftDocFromDXFAuto([In()] [MarshalAs(UnmanagedType.BStr)] string bstrDxfFileName, [In()] [MarshalAs(UnmanagedType.BStr)] string bstrDraftFileLocation, [In()] [MarshalAs(UnmanagedType.BStr)] string bstrDraftTemplateFile, [In()] [MarshalAs(UnmanagedType.BStr)] string bstrclsidDoc);
        
        /// <summary>
        /// The last argument is an enum passed by value, and the rest are BSTRs.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        void CreateSEDocumentFromForeignFile([In()] [MarshalAs(UnmanagedType.BStr)] string bstrForeignFilePath, [In()] [MarshalAs(UnmanagedType.BStr)] string bstrSEFileLocation, [In()] [MarshalAs(UnmanagedType.BStr)] string bstrTemplatePath, [In()] [MarshalAs(UnmanagedType.BStr)] string bstrClsid, [In()] BulkMigrationTypeConstants MigrationType);
        
        /// <summary>
        /// Returns a BSTR and also writes the document type through the out parameter. FileFilter
        /// may be omitted.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetTemplateFileName(out DocumentTypeConstants DocType, [In(), Optional()] [MarshalAs(UnmanagedType.Struct)] object FileFilter);
        
        /// <summary>
        /// Takes no arguments and returns nothing; its slot must stay between GetTemplateFileName
        /// and GetMaterialTable.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DoIdle();
        
        /// <summary>
        /// The result is queried for MatTable before it is returned.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        MatTable GetMaterialTable();
        
        /// <summary>
        /// Another event source returned as an untyped IUnknown-backed object.
        /// </summary>
        [DispId(97)]
        object NewFileUIEvents
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.IUnknown)]
            get;
        }
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SEAdminUpdate();
        
        [DispId(99)]
        object ShortcutMenuEvents
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.IUnknown)]
            get;
        }
        
        /// <summary>
        /// ApprenticeMode and ShowStartupScreen are VARIANT_BOOL properties, each with a getter and
        /// an In-only setter.
        /// </summary>
        [DispId(100)]
        bool ApprenticeMode
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(101)]
        bool ShowStartupScreen
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Returned as the typed SolidEdgeTCE interface.
        /// </summary>
        [DispId(102)]
        SolidEdgeTCE SolidEdgeTCE
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// This is a property getter that takes an argument, which C# cannot express as a property.
        /// It is therefore declared as a method with SpecialName and called directly, for example
        /// get_IsIdling(500), which passes 500 milliseconds. It must keep this position between
        /// SolidEdgeTCE and ResolveLink.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        bool get_IsIdling([In()] int MilliSec);
        
        /// <summary>
        /// Both accessors are marked hidden in the type library but remain ordinary callable vtable
        /// slots, and they are the last two entries.
        /// </summary>
        [DispId(104)]
        bool ResolveLink
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [TypeLibFunc(TypeLibFuncFlags.FHidden)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [TypeLibFunc(TypeLibFuncFlags.FHidden)]
            [param: In()]
            set;
        }
    }
}
