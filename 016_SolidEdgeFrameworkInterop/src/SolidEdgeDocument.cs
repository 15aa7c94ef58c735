/*
 * Declares a managed view of a COM dispatch interface, identified by its GUID, through which .NET
 * code reads properties of a document object exposed by a COM server and invokes operations on it.
 * The interface is IDispatch-only, so each call is routed through IDispatch::Invoke using the
 * DispId on the member rather than vtable order. Member order here therefore has no effect, but
 * every DispId must match the server's. Strings cross as BSTRs, optional arguments as VARIANTs,
 * and returned objects as interface pointers wrapped by the runtime.
 */
namespace SolidEdge.Framework.Interop
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport means no .NET implementation exists; casting a COM object to this type makes the
    /// runtime query that object for the GUID below, and the cast fails if the object does not
    /// support it.
    /// </summary>
    [ComImport]
    [Guid("206144CB-E939-4CDC-A41D-4954AD3B0E4B")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface SolidEdgeDocument
    {
        [DispId(1)]
        void Activate();

        [DispId(2)]
        AttributeQuery AttributeQuery { [return: MarshalAs(UnmanagedType.Interface)] [DispId(2)] get; }

        [DispId(3)]
        Application Application { [return: MarshalAs(UnmanagedType.Interface)] [DispId(3)] get; }

        /// <summary>
        /// Each optional object parameter is marshaled as a VARIANT; an argument omitted in C# is
        /// sent as Type.Missing, a missing-parameter VARIANT, so the server decides what the absent
        /// value means.
        /// </summary>
        [DispId(6)]
        void Close([Optional][In][MarshalAs(UnmanagedType.Struct)] object SaveChanges, [Optional][In][MarshalAs(UnmanagedType.Struct)] object Filename, [Optional][In][MarshalAs(UnmanagedType.Struct)] object RouteWorkbook);

        [DispId(9)]
        string FullName { [return: MarshalAs(UnmanagedType.BStr)] [DispId(9)] get; }

        [DispId(18)]
        string Name { [return: MarshalAs(UnmanagedType.BStr)] [DispId(18)] get; }

        [DispId(22)]
        Application Parent { [return: MarshalAs(UnmanagedType.Interface)] [DispId(22)] get; }

        [DispId(23)]
        string Path { [return: MarshalAs(UnmanagedType.BStr)] [DispId(23)] get; }

        /// <summary>
        /// All eleven arguments are optional VARIANTs, so callers may pass only the leading ones or
        /// use named arguments and leave the rest missing.
        /// </summary>
        [DispId(24)]
        void PrintOut([Optional][In][MarshalAs(UnmanagedType.Struct)] object Printer, [Optional][In][MarshalAs(UnmanagedType.Struct)] object NumCopies, [Optional][In][MarshalAs(UnmanagedType.Struct)] object Orientation, [Optional][In][MarshalAs(UnmanagedType.Struct)] object PaperSize, [Optional][In][MarshalAs(UnmanagedType.Struct)] object Scale, [Optional][In][MarshalAs(UnmanagedType.Struct)] object PrintToFile, [Optional][In][MarshalAs(UnmanagedType.Struct)] object OutputFileName, [Optional][In][MarshalAs(UnmanagedType.Struct)] object PrintRange, [Optional][In][MarshalAs(UnmanagedType.Struct)] object Sheets, [Optional][In][MarshalAs(UnmanagedType.Struct)] object ColorAsBlack, [Optional][In][MarshalAs(UnmanagedType.Struct)] object Collate);

        [DispId(27)]
        bool ReadOnly { [DispId(27)] get; }

        [DispId(33)]
        object RoutingSlip { [return: MarshalAs(UnmanagedType.IDispatch)] [DispId(33)] get; }

        [DispId(34)]
        void Save();

        /// <summary>
        /// Only NewName is required and travels as a BSTR; the eight trailing arguments are
        /// optional VARIANTs handled like those of Close.
        /// </summary>
        [DispId(35)]
        void SaveAs([In][MarshalAs(UnmanagedType.BStr)] string NewName, [Optional][In][MarshalAs(UnmanagedType.Struct)] object IsATemplate, [Optional][In][MarshalAs(UnmanagedType.Struct)] object FileFormat, [Optional][In][MarshalAs(UnmanagedType.Struct)] object ReadOnlyEnforced, [Optional][In][MarshalAs(UnmanagedType.Struct)] object ReadOnlyRecommended, [Optional][In][MarshalAs(UnmanagedType.Struct)] object newstatus, [Optional][In][MarshalAs(UnmanagedType.Struct)] object CreateBackup, [Optional][In][MarshalAs(UnmanagedType.Struct)] object UpdateLinkInContainer, [Optional][In][MarshalAs(UnmanagedType.Struct)] object UpdateAllLinksInContainer);

        [DispId(36)]
        void SaveCopyAs([In][MarshalAs(UnmanagedType.BStr)] string Name);

        [DispId(39)]
        SelectSet SelectSet { [return: MarshalAs(UnmanagedType.Interface)] [DispId(39)] get; }

        [DispId(40)]
        void SendMail([Optional][In][MarshalAs(UnmanagedType.Struct)] object Recipients, [Optional][In][MarshalAs(UnmanagedType.Struct)] object Subject, [Optional][In][MarshalAs(UnmanagedType.Struct)] object ReturnReceipt);

        /// <summary>
        /// Typed only as IDispatch, so the caller receives an untyped COM object and must use
        /// dynamic binding or cast it to a known interface.
        /// </summary>
        [DispId(43)]
        object SummaryInfo { [return: MarshalAs(UnmanagedType.IDispatch)] [DispId(43)] get; }

        [DispId(48)]
        Windows Windows { [return: MarshalAs(UnmanagedType.Interface)] [DispId(48)] get; }

        [DispId(52)]
        object Properties { [return: MarshalAs(UnmanagedType.IDispatch)] [DispId(52)] get; }

        /// <summary>
        /// Getter and setter share DispId 53; the setter is invoked as a property put, and [param:
        /// In] marks the value as passed in only.
        /// </summary>
        [DispId(53)]
        bool IsTemplate { [DispId(53)] get; [param: In][DispId(53)] set; }

        [DispId(57)]
        DocumentStatus Status { [DispId(57)] get; [param: In][DispId(57)] set; }

        [DispId(62)]
        void EditProperties();

        [DispId(68)]
        UnitsOfMeasure UnitsOfMeasure { [return: MarshalAs(UnmanagedType.Interface)] [DispId(68)] get; }

        [DispId(69)]
        object ActiveSketch { [return: MarshalAs(UnmanagedType.IDispatch)] [DispId(69)] get; }

        [DispId(70)]
        DocumentTypeConstants Type { [DispId(70)] get; }

        /// <summary>
        /// Returned as a raw IUnknown, so callers must query it for a specific interface before
        /// use.
        /// </summary>
        [DispId(71)]
        object DocumentEvents { [return: MarshalAs(UnmanagedType.IUnknown)] [DispId(71)] get; }

        [DispId(72)]
        object RootStorage { [return: MarshalAs(UnmanagedType.IUnknown)] [DispId(72)] get; }

        /// <summary>
        /// IndexerName compiles this two-argument indexer to a property called AddInsStorage; both
        /// Name and grfMode are required, and grfMode is passed through unchanged as an int.
        /// </summary>
        [IndexerName("AddInsStorage")]
        [DispId(73)]
        object this[[In][MarshalAs(UnmanagedType.BStr)] string Name, [In] int grfMode] { [return: MarshalAs(UnmanagedType.IUnknown)][DispId(73)] get; }

        [DispId(74)]
        bool Dirty { [DispId(74)] get; [param: In][DispId(74)] set; }

        [DispId(75)]
        string CreatedVersion { [return: MarshalAs(UnmanagedType.BStr)] [DispId(75)] get; }

        [DispId(76)]
        string LastSavedVersion { [return: MarshalAs(UnmanagedType.BStr)] [DispId(76)] get; }

        [DispId(77)]
        HighlightSets HighlightSets { [return: MarshalAs(UnmanagedType.Interface)] [DispId(77)] get; }

        [DispId(78)]
        bool InPlaceActivated { [DispId(78)] get; }

        /// <summary>
        /// The result comes back through the out parameter, not a return value, so callers must
        /// declare a bool to receive it.
        /// </summary>
        [DispId(79)]
        void SeekWriteAccess(out bool WriteAccess);

        [DispId(81)]
        object Variables { [return: MarshalAs(UnmanagedType.IDispatch)] [DispId(81)] get; }

        /// <summary>
        /// The return is a VARIANT converted to object, so callers must check its runtime type
        /// before using it.
        /// </summary>
        [DispId(82)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object NewWindow([Optional][In][MarshalAs(UnmanagedType.Struct)] object NewWindowOptions, [Optional][In][MarshalAs(UnmanagedType.Struct)] object Environment);

        [DispId(84)]
        int UndoSteps { [DispId(84)] get; [param: In][DispId(84)] set; }
    }
}
