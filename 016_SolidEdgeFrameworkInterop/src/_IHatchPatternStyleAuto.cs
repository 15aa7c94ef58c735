/*
 * Declares a managed view of a COM interface through which .NET code reads and edits a hatch
 * pattern style: a name, a parent name, units and an indexed list of hatch line definitions. Each
 * hatch is addressed by a display index and carries rotation, origin, spacing, shift, color,
 * width, a dash type name and a dash/gap array. Entries are written all at once with AddHatch or
 * SetHatch, or one value at a time through the Get/Set pairs. Master members take whole-style
 * values. Every call is forwarded to the native object, so no state is held on the managed side.
 */
namespace SolidEdge.Framework.Interop {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// Because the interface is IUnknown-based rather than dispatch-based, calls bind by vtable
    /// slot, so the order in which members are declared must match the native layout; inserting or
    /// reordering members would route calls to the wrong native methods.
    /// </summary>
    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [Guid("6457BB92-1AE1-11CF-8ED0-080036062402")]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface _IHatchPatternStyleAuto {
        /// <summary>
        /// Strings cross the boundary as BSTRs in both directions, as the MarshalAs attributes on
        /// the getter and setter require.
        /// </summary>
        [DispId(101)]
        string Name {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        [DispId(102)]
        string Parent {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        [DispId(104)]
        int Units {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            set;
        }
        
        /// <summary>
        /// Read-only, with no setter.
        /// </summary>
        [DispId(105)]
        int Count {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Takes the same values, in the same order, that GetHatch returns and SetHatch writes, so
        /// one hatch can be copied by passing GetHatch's outputs straight into AddHatch.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        int AddHatch([In] double dRotation, [In] double dXOrigin, [In] double dYOrigin, [In] double dSpacing, [In] double dShift, [In] int nColor, [In] double dWidth, [In] [MarshalAs(UnmanagedType.BStr)] string DashTypeName);
        
        /// <summary>
        /// Reads every value of one hatch in a single call and returns them through out parameters
        /// instead of as a return value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetHatch([In] int nDisplayIndex, out double lpdRotation, out double lpdXOrigin, out double lpdYOrigin, out double lpdSpacing, out double lpdShift, out int lpnColor, out double lpdWidth, [MarshalAs(UnmanagedType.BStr)] out string DashTypeName);
        
        /// <summary>
        /// Replaces all values of the hatch at nDisplayIndex in a single call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetHatch([In] int nDisplayIndex, [In] double dRotation, [In] double dXOrigin, [In] double dYOrigin, [In] double dSpacing, [In] double dShift, [In] int nColor, [In] double dWidth, [In] [MarshalAs(UnmanagedType.BStr)] string DashTypeName);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RemoveHatch([In] int nDisplayIndex);
        
        /// <summary>
        /// Each Get/Set pair from here down reads or writes a single value of the hatch at
        /// nDisplayIndex and leaves its other values unchanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetRotation([In] int nDisplayIndex, [In] double dRotation);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        double GetRotation([In] int nDisplayIndex);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetOrigin([In] int nDisplayIndex, [In] double dX, [In] double dY);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetOrigin([In] int nDisplayIndex, out double lpdX, out double lpdY);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetSpacing([In] int nDisplayIndex, [In] double dSpacing);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        double GetSpacing([In] int nDisplayIndex);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetShift([In] int nDisplayIndex, [In] double dShift);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        double GetShift([In] int nDisplayIndex);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetColor([In] int nDisplayIndex, [In] int nColor);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        int GetColor([In] int nDisplayIndex);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetWidth([In] int nDisplayIndex, [In] double dWidth);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        double GetWidth([In] int nDisplayIndex);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetDashType([In] int nDisplayIndex, [In] [MarshalAs(UnmanagedType.BStr)] string DashTypeName);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetDashType([In] int nDisplayIndex);
        
        /// <summary>
        /// Moves a hatch from nCurrentIndex to nNewIndex, so any display index a caller has stored
        /// may refer to a different hatch after this call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetDisplayIndex([In] int nCurrentIndex, [In] int nNewIndex);
        
        /// <summary>
        /// The array is passed by ref together with an explicit count nCount.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetDashGap([In] int nDisplayIndex, [In] int nCount, [In] ref double[] dDashGap);
        
        /// <summary>
        /// IndexerName gives this indexer the metadata name DashGapCount, so C# reads it with
        /// indexer syntax, while the value comes from the dispatch member at DispId 126.
        /// </summary>
        [IndexerName("DashGapCount")]
        [DispId(126)]
        int this[[In] int nDisplayIndex] {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Returns the count and the array through out parameters.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetDashGap([In] int nDisplayIndex, out int pnCount, out double[] dDashGap);
        
        /// <summary>
        /// Returned as a plain object, because it is marshaled as an IDispatch pointer.
        /// </summary>
        [DispId(65529)]
        object AttributeSets {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.IDispatch)]
            get;
        }
        
        /// <summary>
        /// SpecialName marks this as the accessor of a property that takes a parameter, which C#
        /// cannot declare, so callers invoke it as an ordinary method with a name.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        bool get_IsAttributeSetPresent([In] [MarshalAs(UnmanagedType.BStr)] string Name);
        
        /// <summary>
        /// Unlike the per-hatch members, the Master members take no display index.
        /// </summary>
        [DispId(128)]
        double MasterRotation {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            set;
        }
        
        [DispId(129)]
        double MasterScale {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            set;
        }
        
        /// <summary>
        /// These master setters are write-only, since the interface declares no matching getters.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetMasterColor([In] int nColor);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetMasterWidth([In] double dWidth);
    }
}
