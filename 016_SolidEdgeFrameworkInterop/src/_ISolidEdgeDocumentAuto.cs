/*
 * Declares the managed view of a document automation object, so .NET code can call it through COM.
 * The interface is based on IUnknown, so the runtime calls each member by its slot in the vtable,
 * in the order it is declared. The Guid ties the interface to the COM interface it mirrors.
 * Document-level objects such as the select set, windows, units of measure and attribute query
 * come back as typed interfaces. Other members return plain object references that callers must
 * bind late.
 */
namespace SolidEdge.Framework.Interop {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Because calls go by vtable slot and not by DispId, adding, removing or reordering members
    /// shifts every later call onto the wrong native method.
    /// </summary>
    [Guid("D3026ABE-764E-4744-B7B4-A82B36513180")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComImport()]
    public interface _ISolidEdgeDocumentAuto {

        void Activate();

        [DispId(3)]
        Application Application { [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// Each optional argument is marshalled as a VARIANT, so callers may pass Type.Missing for
        /// any of them to leave that argument unset.
        /// </summary>
        void Close([In, Optional, MarshalAs(UnmanagedType.Struct)] object SaveChanges, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Filename, [In, Optional, MarshalAs(UnmanagedType.Struct)] object RouteWorkbook);

        [DispId(9)]
        string FullName { [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(18)]
        string Name { [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(22)]
        Application Parent { [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(23)]
        string Path { [return: MarshalAs(UnmanagedType.BStr)] get; }

        /// <summary>
        /// All eleven arguments are optional VARIANTs, so a call with none of them leaves every
        /// print setting to the native side.
        /// </summary>
        void PrintOut([In, Optional, MarshalAs(UnmanagedType.Struct)] object Printer, [In, Optional, MarshalAs(UnmanagedType.Struct)] object NumCopies, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Orientation, [In, Optional, MarshalAs(UnmanagedType.Struct)] object PaperSize, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Scale, [In, Optional, MarshalAs(UnmanagedType.Struct)] object PrintToFile, [In, Optional, MarshalAs(UnmanagedType.Struct)] object OutputFileName, [In, Optional, MarshalAs(UnmanagedType.Struct)] object PrintRange, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Sheets, [In, Optional, MarshalAs(UnmanagedType.Struct)] object ColorAsBlack, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Collate);

        [DispId(27)]
        bool ReadOnly { get; }

        /// <summary>
        /// Returned as an IDispatch pointer, so members are reached through dynamic or reflection
        /// rather than a typed interface.
        /// </summary>
        [DispId(33)]
        object RoutingSlip { [return: MarshalAs(UnmanagedType.IDispatch)] get; }

        void Save();

        /// <summary>
        /// Only NewName is required and is passed as a BSTR; the remaining eight arguments are
        /// optional VARIANTs.
        /// </summary>
        void SaveAs([In, MarshalAs(UnmanagedType.BStr)] string NewName, [In, Optional, MarshalAs(UnmanagedType.Struct)] object IsATemplate, [In, Optional, MarshalAs(UnmanagedType.Struct)] object FileFormat, [In, Optional, MarshalAs(UnmanagedType.Struct)] object ReadOnlyEnforced, [In, Optional, MarshalAs(UnmanagedType.Struct)] object ReadOnlyRecommended, [In, Optional, MarshalAs(UnmanagedType.Struct)] object newstatus, [In, Optional, MarshalAs(UnmanagedType.Struct)] object CreateBackup, [In, Optional, MarshalAs(UnmanagedType.Struct)] object UpdateLinkInContainer, [In, Optional, MarshalAs(UnmanagedType.Struct)] object UpdateAllLinksInContainer);

        void SaveCopyAs([In, MarshalAs(UnmanagedType.BStr)] string Name);

        [DispId(39)]
        SelectSet SelectSet { [return: MarshalAs(UnmanagedType.Interface)] get; }

        void SendMail([In, MarshalAs(UnmanagedType.Struct), Optional] object Recipients, [In, MarshalAs(UnmanagedType.Struct), Optional] object Subject, [In, MarshalAs(UnmanagedType.Struct), Optional] object ReturnReceipt);

        [DispId(43)]
        object SummaryInfo { [return: MarshalAs(UnmanagedType.IDispatch)] get; }

        [DispId(48)]
        Windows Windows { [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(52)]
        object Properties { [return: MarshalAs(UnmanagedType.IDispatch)] get; }

        [DispId(53)]
        bool IsTemplate { get; set; }

        [DispId(57)]
        DocumentStatus Status { get; set; }

        void EditProperties();

        [DispId(68)]
        UnitsOfMeasure UnitsOfMeasure { [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(69)]
        object ActiveSketch { [return: MarshalAs(UnmanagedType.IDispatch)] get; }

        [DispId(70)]
        DocumentTypeConstants Type { get; }

        [DispId(71)]
        object DocumentEvents { [return: MarshalAs(UnmanagedType.IUnknown)] get; }

        [DispId(72)]
        object RootStorage { [return: MarshalAs(UnmanagedType.IUnknown)] get; }

        /// <summary>
        /// In C# this is read as doc[name, mode]. IndexerName publishes it to other languages as a
        /// property named AddInsStorage. It returns a raw IUnknown that the caller must cast.
        /// </summary>
        [DispId(73)]
        [IndexerName("AddInsStorage")]
        object this[[In, MarshalAs(UnmanagedType.BStr)] string Name, [In] int grfMode] { [return: MarshalAs(UnmanagedType.IUnknown)] get; }

        [DispId(74)]
        bool Dirty { get; set; }

        /// <summary>
        /// Its DispId is smaller than those around it, which shows that member order follows the
        /// vtable and not the DispId. Do not sort members by DispId.
        /// </summary>
        [DispId(2)]
        AttributeQuery AttributeQuery { [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(75)]
        string CreatedVersion { [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(76)]
        string LastSavedVersion { [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(77)]
        HighlightSets HighlightSets { [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(78)]
        bool InPlaceActivated { get; }

        /// <summary>
        /// The result comes back through the out parameter, not as a return value.
        /// </summary>
        void SeekWriteAccess(out bool WriteAccess);

        [DispId(84)]
        int UndoSteps { get; set; }

        [DispId(81)]
        object Variables { [return: MarshalAs(UnmanagedType.IDispatch)] get; }

        /// <summary>
        /// The return value is marshalled from a VARIANT, so its runtime type depends on what the
        /// native side puts in it.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Struct)]
        object NewWindow([In, Optional, MarshalAs(UnmanagedType.Struct)] object NewWindowOptions, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Environment);
    }
}
