/*
 * Declares the managed view of a host application's IDispatch automation object so .NET code can
 * drive it through late-bound COM calls. Each property read, property write or method call becomes
 * an IDispatch invocation that uses the member's DispId. Arguments and results are converted
 * according to the MarshalAs hints: BStr for strings, Struct for VARIANTs, and IDispatch, IUnknown
 * or Interface for object references. Members such as Documents, Windows, Environments,
 * ActiveSelectSet and AddIns return further interop types, so callers reach the rest of the object
 * model from here. Nothing is cached on the managed side; each accessor goes to the running
 * application at call time.
 */
namespace SolidEdge.Framework.Interop
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The Guid is the interface id the runtime requests from the COM object. Because the type is
    /// InterfaceIsIDispatch, members are found by DispId alone, so their order in this declaration
    /// does not matter. Changing a DispId or the Guid breaks the binding.
    /// </summary>
    [ComImport, Guid("DED89DB0-45B6-11CE-B307-0800363A1E02"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface Application
    {
        /// <summary>
        /// Every member below is marked InternalCall, so it has no C# body and the runtime's COM
        /// interop layer carries out the call.
        /// </summary>
        [DispId(0x3f), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Activate();

        /// <summary>
        /// The document comes back as a plain object marshaled from IDispatch. Callers cast it to
        /// the document interface they expect, and a cast to the wrong interface fails at run time.
        /// </summary>
        [DispId(2)]
        object ActiveDocument { [DispId(2), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.IDispatch)] get; }

        /// <summary>
        /// This is read-only because it declares only a getter. The string is marshaled from a
        /// BSTR.
        /// </summary>
        [DispId(3)]
        string ActiveEnvironment { [DispId(3), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(5)]
        string ActivePrinter { [DispId(5), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        /// <summary>
        /// Unlike ActiveDocument, this result is typed as the SelectSet interface, so no cast is
        /// needed.
        /// </summary>
        [DispId(6)]
        SelectSet ActiveSelectSet { [DispId(6), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// The setter is listed before the getter, but accessor order is irrelevant here because
        /// both use DispId 7.
        /// </summary>
        [DispId(7)]
        int ActiveStatusBarPart { [DispId(7), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In] set; [DispId(7), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// The window is also returned as untyped IDispatch and must be cast by the caller.
        /// </summary>
        [DispId(8)]
        object ActiveWindow { [DispId(8), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.IDispatch)] get; }

        /// <summary>
        /// This returns the object typed as Application again, so navigation can go back up to this
        /// interface from here.
        /// </summary>
        [DispId(10)]
        Application Application { [DispId(10), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(15)]
        string Caption { [DispId(15), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; [DispId(15), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(17)]
        string DefaultFilePath { [DispId(17), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(17), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        /// <summary>
        /// The getter's id is written as 73 and the setter's as 0x49. These are the same value, so
        /// both accessors reach one dispatch member.
        /// </summary>
        [DispId(73)]
        bool DelayCompute { [DispId(73), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; [DispId(0x49), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(0x12)]
        bool DisplayAlerts { [DispId(0x12), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; [DispId(0x12), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(0x13)]
        bool DisplayFullScreen { [DispId(0x13), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; [DispId(0x13), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(20)]
        bool DisplayRecentFiles { [DispId(20), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; [DispId(20), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In] set; }

        /// <summary>
        /// This is a plain int with no range check on the managed side, so any limits on the value
        /// are enforced only by the application.
        /// </summary>
        [DispId(0x47)]
        int DisplayRecentFilesCount { [DispId(0x47), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; [DispId(0x47), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(0x15)]
        Documents Documents { [DispId(0x15), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(0x17)]
        Environments Environments { [DispId(0x17), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// The result is an untyped VARIANT. The first five parameters are out values filled by the
        /// call, and the four trailing VARIANT inputs are optional. Since the out parameters come
        /// first, a C# caller must always pass five out variables, even when only the returned
        /// value is needed.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x18)]
        object GetOpenFileName(out LinksUpdateOption LinksUpdate, [MarshalAs(UnmanagedType.BStr)] out string AltLinkPath, out DocumentAccess DocAccess, out NotifyOption OptNotify, [MarshalAs(UnmanagedType.IDispatch)] out object DocRelationAutoServer, [MarshalAs(UnmanagedType.Struct), In, Optional] object FileFilter, [MarshalAs(UnmanagedType.Struct), In, Optional] object FilterIndex, [MarshalAs(UnmanagedType.Struct), Optional, In] object Title, [In, Optional, MarshalAs(UnmanagedType.Struct)] object IgnoreWarnings);
        /// <summary>
        /// The int result comes back alongside the found list and its count in iNumDocsFound. The
        /// optional VARIANT filters sit between those outputs and three further outs at the end,
        /// which carry titles, subjects and modified dates.
        /// </summary>
        [DispId(0x5f), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int SearchDocuments([In] bool bUseSearchScope, [MarshalAs(UnmanagedType.BStr), In] string bstrFolders, [In] bool bIncludeSubFolders, [MarshalAs(UnmanagedType.Struct)] out object ListOfFoundDocuments, out int iNumDocsFound, [MarshalAs(UnmanagedType.Struct), Optional, In] object varFileFilterOrText, [In, Optional, MarshalAs(UnmanagedType.Struct)] object PropertyList, [MarshalAs(UnmanagedType.Struct), In, Optional] object ConditionList, [MarshalAs(UnmanagedType.Struct), Optional, In] object PropertyValueList, [Optional, In, MarshalAs(UnmanagedType.Struct)] object varNumProps, [MarshalAs(UnmanagedType.Struct), In, Optional] object varCheckModified, [Optional, In, MarshalAs(UnmanagedType.Struct)] object varNumberOfDays, [MarshalAs(UnmanagedType.Struct), Optional] out object ListOfTitles, [MarshalAs(UnmanagedType.Struct), Optional] out object ListOfSubjects, [MarshalAs(UnmanagedType.Struct), Optional] out object ListOfModifiedDates);
        /// <summary>
        /// Two int outs report the chosen link-save option and filter. Five optional VARIANT inputs
        /// shape the dialog, and the chosen name returns as an untyped VARIANT.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x19)]
        object GetSaveAsFileName(out int LinkSaveOption, out int SelectedFilter, [Optional, MarshalAs(UnmanagedType.Struct), In] object InitialFilename, [In, Optional, MarshalAs(UnmanagedType.Struct)] object FileFilter, [Optional, MarshalAs(UnmanagedType.Struct), In] object FilterIndex, [MarshalAs(UnmanagedType.Struct), Optional, In] object Title, [Optional, MarshalAs(UnmanagedType.Struct), In] object IsTemplate);
        /// <summary>
        /// This takes no arguments and returns an untyped VARIANT, so the caller must check what
        /// kind of value came back before using it.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(0x40), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        object FindFile();
        /// <summary>
        /// Like FindFile, this returns its result as an untyped VARIANT with no inputs.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x41)]
        object GetDirectoryName();

        /// <summary>
        /// Height, Left, Top and Width are plain ints read and written through separate DispIds.
        /// Each set goes straight to the application, with no batching on the managed side.
        /// </summary>
        [DispId(0x1a)]
        int Height { [DispId(0x1a), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In] set; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x1a)] get; }

        /// <summary>
        /// The handle is declared as a 32-bit int and is read-only.
        /// </summary>
        [DispId(0x1c)]
        int hWnd { [DispId(0x1c), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; }

        [DispId(0x1d)]
        bool Interactive { [DispId(0x1d), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; [DispId(0x1d), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(30)]
        int Left { [DispId(30), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In] set; [DispId(30), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// MailLogoff takes no arguments and is declared apart from MailLogon.
        /// </summary>
        [DispId(0x20), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void MailLogoff();
        /// <summary>
        /// All three arguments are optional VARIANTs, so the method can be called with none of
        /// them.
        /// </summary>
        [DispId(0x1f), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void MailLogon([MarshalAs(UnmanagedType.Struct), Optional, In] object Name, [MarshalAs(UnmanagedType.Struct), Optional, In] object Password, [MarshalAs(UnmanagedType.Struct), Optional, In] object DownloadNewMail);

        /// <summary>
        /// This is exposed as a read-only int with no getter parameters.
        /// </summary>
        [DispId(0x21)]
        int MailSession { [DispId(0x21), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; }

        [DispId(0x25)]
        string Name { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x25)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        /// <summary>
        /// Parent is typed as Application, just like the Application property above, but it uses
        /// its own DispId.
        /// </summary>
        [DispId(0x26)]
        Application Parent { [DispId(0x26), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// This is a void call with no arguments. References obtained earlier from this object
        /// point into the application the call was sent to.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(40)]
        void Quit();

        [DispId(0x2c)]
        bool ScreenUpdating { [DispId(0x2c), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; [DispId(0x2c), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In] set; }

        /// <summary>
        /// The status text is marshaled as a BSTR in both directions.
        /// </summary>
        [DispId(0x2e)]
        string StatusBar { [DispId(0x2e), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x2e)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        [DispId(0x2f)]
        bool StatusBarDelayUpdate { [DispId(0x2f), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; [DispId(0x2f), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(0x42)]
        int StatusBarHeight { [DispId(0x42), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// StatusBarPartCount, StatusBarPartWidth and ActiveStatusBarPart are independent int
        /// properties. Any link between them lives in the application, not in this declaration.
        /// </summary>
        [DispId(0x30)]
        int StatusBarPartCount { [DispId(0x30), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; [DispId(0x30), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(0x31)]
        int StatusBarPartWidth { [DispId(0x31), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In] set; [DispId(0x31), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; }

        [DispId(50)]
        bool StatusBarVisible { [DispId(50), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; [DispId(50), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(0x34)]
        int Top { [DispId(0x34), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; [DispId(0x34), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(0x36)]
        int UsableHeight { [DispId(0x36), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; }

        [DispId(0x37)]
        int UsableWidth { [DispId(0x37), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; }

        [DispId(0x38)]
        string UserName { [DispId(0x38), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x38)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        /// <summary>
        /// Value and Version are read-only strings marshaled from BSTRs.
        /// </summary>
        [DispId(0x39)]
        string Value { [DispId(0x39), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(0x3a)]
        string Version { [DispId(0x3a), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(0x3b)]
        bool Visible { [DispId(0x3b), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; [DispId(0x3b), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(60)]
        int Width { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(60)] [param: In] set; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(60)] get; }

        [DispId(0x3d)]
        Windows Windows { [DispId(0x3d), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// WindowState is a bare int, and no enumeration of its values is declared here.
        /// </summary>
        [DispId(0x3e)]
        int WindowState { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x3e)] [param: In] set; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x3e)] get; }

        /// <summary>
        /// This and the other Events properties are marshaled as raw IUnknown. The caller receives
        /// an untyped COM object and must cast it to whatever event interface it needs.
        /// </summary>
        [DispId(0x4b)]
        object ApplicationEvents { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x4b)] [return: MarshalAs(UnmanagedType.IUnknown)] get; }

        [DispId(0x4a)]
        object ApplicationWindowEvents { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x4a)] [return: MarshalAs(UnmanagedType.IUnknown)] get; }

        /// <summary>
        /// The enum is marshaled as its underlying integer, so a value the enum does not name can
        /// still arrive.
        /// </summary>
        [DispId(0x4c)]
        DocumentTypeConstants ActiveDocumentType { [DispId(0x4c), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; }

        [DispId(0x4d)]
        object FileUIEvents { [DispId(0x4d), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.IUnknown)] get; }

        /// <summary>
        /// The command id is passed as a SolidEdgeCommandConstants value, and the call returns
        /// nothing.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x4f)]
        void StartCommand([In] SolidEdgeCommandConstants CommandID);
        /// <summary>
        /// The flags are a raw int rather than an enum. The new command comes back typed as the
        /// Command interface.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x4e), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        Command CreateCommand([In] int CmdFlags);
        /// <summary>
        /// All four arguments are optional VARIANTs, so what happens when one is left out depends
        /// on the application.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x43)]
        void ReplaceReference([In, Optional, MarshalAs(UnmanagedType.Struct)] object FromReference, [Optional, In, MarshalAs(UnmanagedType.Struct)] object ToReference, [Optional, MarshalAs(UnmanagedType.Struct), In] object Scope, [MarshalAs(UnmanagedType.Struct), Optional, In] object Recursive);
        /// <summary>
        /// The macro path is passed as a BSTR, and no result is returned.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x48)]
        void RunMacro([In, MarshalAs(UnmanagedType.BStr)] string Filename);

        [DispId(9)]
        AddIns AddIns { [DispId(9), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(80)]
        bool EnableStereo { [DispId(80), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In] set; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(80)] get; }

        [DispId(0x51)]
        bool EdgeBarVisible { [DispId(0x51), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; [DispId(0x51), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(0x52)]
        object FeatureLibraryEvents { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x52)] [return: MarshalAs(UnmanagedType.IUnknown)] get; }

        /// <summary>
        /// Value is a ref VARIANT marked In and Out. C# requires the variable to be assigned before
        /// the call, and the parameter's value is written back into that same variable.
        /// </summary>
        [DispId(0x53), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void GetGlobalParameter([In] ApplicationGlobalConstants Parameter, [In, MarshalAs(UnmanagedType.Struct), Out] ref object Value);
        /// <summary>
        /// Unlike the getter, Value is passed in by value only, as a VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x54)]
        void SetGlobalParameter([In] ApplicationGlobalConstants Parameter, [In, MarshalAs(UnmanagedType.Struct)] object Value);
        /// <summary>
        /// This is a C# indexer that dispatches as a member named ActiveObject with DispId 0x55,
        /// for example app[someType]. The result is untyped IDispatch and must be cast.
        /// </summary>
        [DispId(0x55), IndexerName("ActiveObject")]
        object this[[In] SeObjectType Type] { [DispId(0x55), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.IDispatch)] get; }

        /// <summary>
        /// Insight is returned as a typed interface rather than raw IDispatch.
        /// </summary>
        [DispId(0x56)]
        Insight Insight { [DispId(0x56), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// Like the other Events properties, this is marshaled as raw IUnknown for the caller to
        /// cast.
        /// </summary>
        [DispId(0x57)]
        object ApplicationV8AfterDocumentOpenEvent { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x57)] [return: MarshalAs(UnmanagedType.IUnknown)] get; }
        /// <summary>
        /// Each timeout setter takes one optional VARIANT, and its parameter has the same name as
        /// the method.
        /// </summary>
        [DispId(0x58), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetOLERequestPendingTimeout([Optional, MarshalAs(UnmanagedType.Struct), In] object SetOLERequestPendingTimeout);
        /// <summary>
        /// This mirrors SetOLERequestPendingTimeout, using its own DispId and a single optional
        /// VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x59)]
        void SetOLEServerBusyTimeout([Optional, MarshalAs(UnmanagedType.Struct), In] object SetOLEServerBusyTimeout);
        /// <summary>
        /// TypeLibFunc 0x40 is TypeLibFuncFlags.FHidden, which marks the member hidden in the type
        /// library but still callable. All eleven arguments are required: ten BSTR strings,
        /// including ids passed as text, and one document type enum.
        /// </summary>
        [TypeLibFunc(0x40), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(90)]
        void CreateSEDocumentFromTDMAuto([MarshalAs(UnmanagedType.BStr), In] string bstrHostName, [In, MarshalAs(UnmanagedType.BStr)] string bstrServerName, [MarshalAs(UnmanagedType.BStr), In] string bstrFolderLocation, [MarshalAs(UnmanagedType.BStr), In] string bstrProject, [MarshalAs(UnmanagedType.BStr), In] string bstrLibrary, [MarshalAs(UnmanagedType.BStr), In] string bstrItemGUID, [MarshalAs(UnmanagedType.BStr), In] string bstrVersionGUID, [MarshalAs(UnmanagedType.BStr), In] string bstrVersionNumber, [In] DocumentTypeConstants SEDocType, [MarshalAs(UnmanagedType.BStr), In] string bstrAssemblyTemplate, [MarshalAs(UnmanagedType.BStr), In] string bstrPartTemplate);
        /// <summary>
        /// This is also hidden. All four arguments are required strings, and the class id is passed
        /// as text, not as a Guid.
        /// </summary>
        [DispId(0x5b), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), TypeLibFunc(0x40)]
        void CreateSEDraftDocFromDXFAuto([MarshalAs(UnmanagedType.BStr), In] string bstrDxfFileName, [In, MarshalAs(UnmanagedType.BStr)] string bstrDraftFileLocation, [In, MarshalAs(UnmanagedType.BStr)] string bstrDraftTemplateFile, [MarshalAs(UnmanagedType.BStr), In] string bstrclsidDoc);
        /// <summary>
        /// This is hidden as well. It takes four required strings followed by a migration type
        /// enum.
        /// </summary>
        [TypeLibFunc(0x40), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x5c)]
        void CreateSEDocumentFromForeignFile([MarshalAs(UnmanagedType.BStr), In] string bstrForeignFilePath, [MarshalAs(UnmanagedType.BStr), In] string bstrSEFileLocation, [MarshalAs(UnmanagedType.BStr), In] string bstrTemplatePath, [In, MarshalAs(UnmanagedType.BStr)] string bstrClsid, [In] BulkMigrationTypeConstants MigrationType);
        /// <summary>
        /// The template path is returned as a BSTR, and the document type comes back through the
        /// out parameter. Only the filter is optional.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x5d)]
        string GetTemplateFileName(out DocumentTypeConstants DocType, [Optional, In, MarshalAs(UnmanagedType.Struct)] object FileFilter);
        /// <summary>
        /// This takes no arguments and returns nothing.
        /// </summary>
        [DispId(0x5e), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DoIdle();
        /// <summary>
        /// The table is returned typed as the MatTable interface.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x60)]
        MatTable GetMaterialTable();
        /// <summary>
        /// Like the other Events properties, this comes back as raw IUnknown.
        /// </summary>
        [DispId(0x61)]
        object NewFileUIEvents { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x61)] [return: MarshalAs(UnmanagedType.IUnknown)] get; }
        [DispId(0x62), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SEAdminUpdate();

        /// <summary>
        /// This is another raw IUnknown events object, which the caller casts.
        /// </summary>
        [DispId(0x63)]
        object ShortcutMenuEvents { [DispId(0x63), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.IUnknown)] get; }

        /// <summary>
        /// ApprenticeMode and ShowStartupScreen are bool properties. Each has a getter and setter
        /// on the same DispId, and bool is marshaled using the COM default for the platform.
        /// </summary>
        [DispId(100)]
        bool ApprenticeMode { [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(100)] get; [DispId(100), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(0x65)]
        bool ShowStartupScreen { [DispId(0x65), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In] set; [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x65)] get; }

        /// <summary>
        /// SolidEdgeTCE returns a typed interface that shares its name with the property.
        /// </summary>
        [DispId(0x66)]
        SolidEdgeTCE SolidEdgeTCE { [DispId(0x66), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// This is a property getter that takes an argument. C# cannot declare such a property
        /// outside an indexer, so it appears as a method named get_IsIdling, marked SpecialName,
        /// which callers invoke with a millisecond count.
        /// </summary>
        [DispId(0x67), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        bool get_IsIdling([In] int MilliSec);

        /// <summary>
        /// This is a hidden read/write bool. Both accessors carry the FHidden flag and share DispId
        /// 0x68.
        /// </summary>
        [DispId(0x68)]
        bool ResolveLink { [DispId(0x68), TypeLibFunc(0x40), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] get; [DispId(0x68), TypeLibFunc(0x40), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)] [param: In] set; }
    }
}
