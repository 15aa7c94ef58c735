/*
 * Exposes the COM collection of open documents through IDispatch. Callers can count, index,
 * enumerate, create, open and close documents, and read or write configuration values for foreign
 * file formats. Every member that yields a document returns an untyped IDispatch object, so the
 * caller must cast each result to the concrete document interface it expects. Application and
 * Parent are both typed as Application, so either one leads back to the owning application. Each
 * member is invoked by its DispId, so those numbers and the Guid must stay in step with the
 * server.
 */
namespace SolidEdge.Framework.Interop
{
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    using System.Reflection;
    using System;
    using System.Collections;

    [TypeLibType(4096)]
    [DefaultMemberAttribute("Item")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [ComImportAttribute()]
    [Guid("290D47B0-F718-11CD-8B57-080036181E02")]
    public interface Documents
    {

        [DispId(1)]
        Application Application
        {
            [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [DispId(1)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// Close takes no arguments and is invoked on the collection itself rather than on a chosen
        /// document.
        /// </summary>
        [DispId(5)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Close();

        [DispId(3)]
        int Count
        {
            [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [DispId(3)]
            get;
        }

        [DispId(2)]
        Application Parent
        {
            [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [DispId(2)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// Both arguments are optional VARIANTs that callers may omit. The new document comes back
        /// as a bare IDispatch object to be cast by the caller.
        /// </summary>
        [DispId(4)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object Add([In()][Optional()][MarshalAs(UnmanagedType.Struct)] object ProgID, [In()][Optional()][MarshalAs(UnmanagedType.Struct)] object TemplateDoc);

        /// <summary>
        /// DispId 0 makes this the default member. Index travels as a VARIANT, and unlike
        /// DashStyles.Item the result is an untyped IDispatch object rather than a specific
        /// interface.
        /// </summary>
        [DispId(0)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object Item([In()][MarshalAs(UnmanagedType.Struct)] object Index);

        /// <summary>
        /// Only Filename is required. The five trailing VARIANT parameters are optional, so a call
        /// such as Open(path) passes just the file name and leaves every other parameter out.
        /// </summary>
        [DispId(6)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object Open([In()][MarshalAs(UnmanagedType.BStr)] string Filename, [In()][Optional()][MarshalAs(UnmanagedType.Struct)] object DocRelationAutoServer, [In()][Optional()][MarshalAs(UnmanagedType.Struct)] object AltPath, [In()][Optional()][MarshalAs(UnmanagedType.Struct)] object RecognizeFeaturesIfPartTemplate, [In()][Optional()][MarshalAs(UnmanagedType.Struct)] object RevisionRuleOption, [In()][Optional()][MarshalAs(UnmanagedType.Struct)] object StopFileOpenIfRevisionRuleNotApplicable);

        /// <summary>
        /// This is the DispId -4 enumerator. The custom marshaler turns the server's IEnumVARIANT
        /// into an IEnumerator, so foreach yields each document as an object.
        /// </summary>
        [System.Runtime.InteropServices.TypeLibFuncAttribute(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden)]
        [DispId(-4)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        System.Collections.IEnumerator GetEnumerator();

        /// <summary>
        /// Filename and Template are both required BSTRs; only the feature-recognition flag may be
        /// left out.
        /// </summary>
        [DispId(7)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object OpenWithTemplate([In()][MarshalAs(UnmanagedType.BStr)] string Filename, [In()][MarshalAs(UnmanagedType.BStr)] string Template, [In()][Optional()][MarshalAs(UnmanagedType.Struct)] object RecognizeFeaturesIfPartTemplate);

        /// <summary>
        /// The property has no setter, so TemplatePath is read-only through this interface.
        /// </summary>
        [DispId(8)]
        string TemplatePath
        {
            [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [DispId(8)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// The getter and setter share DispId 9, as a COM property get/put pair does, and both
        /// carry the value as a BSTR.
        /// </summary>
        [DispId(9)]
        string AutoCadConfigFile
        {
            [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [DispId(9)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;

            [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [DispId(9)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// The first four parameters, a program ID, file, section and name, appear in the same
        /// order as in GetForeignFileConfigValue; this method adds the Value to store.
        /// </summary>
        [DispId(10)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetForeignFileConfigValue([In()][MarshalAs(UnmanagedType.BStr)] string DocumentProgID, [In()][MarshalAs(UnmanagedType.BStr)] string Filename, [In()][MarshalAs(UnmanagedType.BStr)] string SectionName, [In()][MarshalAs(UnmanagedType.BStr)] string Name, [In()][MarshalAs(UnmanagedType.BStr)] string Value);

        /// <summary>
        /// Takes the same four key strings as SetForeignFileConfigValue and returns the value as a
        /// BSTR.
        /// </summary>
        [DispId(11)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetForeignFileConfigValue([In()][MarshalAs(UnmanagedType.BStr)] string DocumentProgID, [In()][MarshalAs(UnmanagedType.BStr)] string Filename, [In()][MarshalAs(UnmanagedType.BStr)] string SectionName, [In()][MarshalAs(UnmanagedType.BStr)] string Name);
    }
}
