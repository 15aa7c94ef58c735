/*
 * Declares three dual COM interfaces through which managed code drives layer, linear style and
 * property collection objects of the Solid Edge framework. Each one is a ComImport interface, so
 * the runtime forwards every member call to the COM object's vtable, or through IDispatch by the
 * DispId shown when a caller binds late. Strings cross the boundary as BSTRs and object-typed
 * results as IDispatch pointers, while the object-typed arguments of the property collection go as
 * VARIANTs. No member has a managed body; InternalCall marks each accessor as supplied by the
 * runtime's COM bridge.
 */
namespace SolidEdge.Framework.Interop
{
    using System;
    using System.Diagnostics.CodeAnalysis;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// The GUID identifies the layer interface. Because the interface is ComImport, declaration
    /// order sets each member's vtable slot, so inserting, removing or reordering members makes
    /// early-bound calls land on the wrong COM method.
    /// </summary>
    [ComImport]
    [GuidAttribute("296B0541-E53B-11CE-9DFA-08003601E012")]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FDual)]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    public interface _ILayerAuto
    {
        /// <summary>
        /// DispId 0 is the IDispatch default-member slot, so a late-bound caller that evaluates the
        /// layer object itself receives this Application value.
        /// </summary>
        [DispId(0)]
        SolidEdge.Framework.Interop.Application Application
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// The parent is returned as a bare IDispatch object, so the caller must cast it or bind to
        /// it late to reach the owning object's members.
        /// </summary>
        [DispId(1)]
        object Parent
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.IDispatch)]
            get;
        }
        
        /// <summary>
        /// None of the members here uses PreserveSig, so a failing HRESULT from this call, or from
        /// any other member, surfaces as a managed exception rather than a return code.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Delete();
        
        [DispId(3)]
        bool IsEmpty
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(4)]
        string Key
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(5)]
        string Name
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        [DispId(6)]
        string Description
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Activate();
        
        /// <summary>
        /// With COM interfaces, the bool is marshaled by default as a VARIANT_BOOL. Show and
        /// Locatable both follow this rule, and their setters send the new value in-only.
        /// </summary>
        [DispId(8)]
        bool Show
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(14)]
        bool Locatable
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// This member and the other InContext members below each take their context as an in-only
        /// IDispatch argument.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ShowInContext([In()] [MarshalAs(UnmanagedType.IDispatch)] object Context);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void HideInContext([In()] [MarshalAs(UnmanagedType.IDispatch)] object Context);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void MakeLocatableInContext([In()] [MarshalAs(UnmanagedType.IDispatch)] object Context);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void MakeNonLocatableInContext([In()] [MarshalAs(UnmanagedType.IDispatch)] object Context);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ActivateInContext([In()] [MarshalAs(UnmanagedType.IDispatch)] object Context);
        
        /// <summary>
        /// This member and IsLocatableInContext deliver their answer as the method result, which
        /// the runtime unwraps from the COM retval argument.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool IsShownInContext([In()] [MarshalAs(UnmanagedType.IDispatch)] object Context);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool IsLocatableInContext([In()] [MarshalAs(UnmanagedType.IDispatch)] object Context);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ShowOnly();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ShowOnlyInContext([In()] [MarshalAs(UnmanagedType.IDispatch)] object Context);
        
        /// <summary>
        /// DispId 65529 and the IsAttributeSetPresent indexer at 65532 recur unchanged on
        /// _ILinearStyleAuto, so late-bound code can query attribute sets the same way on either
        /// object.
        /// </summary>
        [DispId(65529)]
        object AttributeSets
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.IDispatch)]
            get;
        }
        
        /// <summary>
        /// IndexerName makes languages without C# indexers see a parameterized property called
        /// IsAttributeSetPresent, while C# callers write layer[setName] and get a bool back.
        /// </summary>
        [IndexerName("IsAttributeSetPresent")]
        [DispId(65532)]
        bool this[[In()] [MarshalAs(UnmanagedType.BStr)] string Name]
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
    }
    
    /// <summary>
    /// The linear style interface follows the same rule as the layer interface: its member order is
    /// its vtable layout.
    /// </summary>
    [ComImport]
    [GuidAttribute("8D7A7D60-B7D0-11CE-BB76-08003601E855")]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FDual)]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    public interface _ILinearStyleAuto
    {
        [DispId(0)]
        string Name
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
        /// Unlike Parent on the layer and property interfaces, this Parent is a read-write BSTR
        /// string rather than an IDispatch object.
        /// </summary>
        [DispId(108)]
        string Parent
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        [DispId(101)]
        string Description
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// The enum crosses the boundary as its underlying integer value.
        /// </summary>
        [DispId(102)]
        SolidEdge.Framework.Interop.StyleUnitsConstant Units
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(103)]
        int Color
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(104)]
        double Width
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// nCount travels as a separate argument beside the array. The array is passed by reference
        /// as a SAFEARRAY of doubles, which is the default array form for COM interfaces, and
        /// fAutoPhase goes in as a VARIANT_BOOL.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetDashGap([In()] int nCount, [In()] ref double[] dDashGap, [In()] bool fAutoPhase);
        
        [DispId(106)]
        int DashGapCount
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// This mirrors SetDashGap with out arguments. The component fills the returned SAFEARRAY,
        /// and the runtime converts it into a new managed double[].
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetDashGap(out int pnCount, out double[] dDashGap, out bool pfAutoPhase);
        
        [DispId(109)]
        string DashType
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        [DispId(65529)]
        object AttributeSets
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.IDispatch)]
            get;
        }
        
        [IndexerName("IsAttributeSetPresent")]
        [DispId(65532)]
        bool this[[In()] [MarshalAs(UnmanagedType.BStr)] string Name]
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
    }
    
    /// <summary>
    /// DefaultMember names Item, so late-bound callers can index the collection directly.
    /// Early-bound C# code must call Item explicitly, because the interface declares no C# indexer.
    /// </summary>
    [ComImport]
    [GuidAttribute("E8BD0E70-5A5F-11CE-87E4-08003601AA14")]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FDual)]
    [DefaultMemberAttribute("Item")]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    public interface _IPropertiesAuto
    {
        [DispId(1)]
        int Count
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(2)]
        object Parent
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.IDispatch)]
            get;
        }
        
        [DispId(3)]
        SolidEdge.Framework.Interop.Application Application
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// The custom marshaler wraps the COM enumerator returned here as an IEnumerator, which
        /// lets C# foreach walk the collection through this GetEnumerator method. The restricted
        /// and hidden flags keep the method off the visible type library surface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFuncAttribute(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler" +
            ", CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7" +
            "f11d50a3a")]
        System.Collections.IEnumerator GetEnumerator();
        
        [DispId(6)]
        string Name
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// vIndex is marshaled as a VARIANT, so any boxed value, such as an int or a string, is
        /// wrapped before the call; the component decides which kinds it accepts.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        SolidEdge.Framework.Interop.Property Item([In()] [MarshalAs(UnmanagedType.Struct)] object vIndex);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Save();
        
        /// <summary>
        /// The name and the value both go as VARIANTs, and the new Property comes back as an
        /// interface pointer held by a runtime-callable wrapper.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        SolidEdge.Framework.Interop.Property Add([In()] [MarshalAs(UnmanagedType.Struct)] object Name, [In()] [MarshalAs(UnmanagedType.Struct)] object Value);
        
        /// <summary>
        /// This member takes the same VARIANT index form as Item but is a separate lookup member
        /// with its own vtable slot.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        SolidEdge.Framework.Interop.Property PropertyByID([In()] [MarshalAs(UnmanagedType.Struct)] object vIndex);
    }
}
