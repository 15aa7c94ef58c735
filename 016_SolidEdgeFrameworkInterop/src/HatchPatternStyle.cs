/*
 * Declares the COM dispatch interface through which managed code reads and edits a hatch pattern
 * style held by a COM server. No member has a managed body, so each call goes to the COM object
 * and is matched there by its DispId. The style has its own Name, Parent, Units, master rotation,
 * master scale, master color and master width. It also holds a list of hatch entries. AddHatch
 * creates an entry from eight values, GetHatch and SetHatch read or replace an entry whole, and
 * the Get/Set pairs change one value at a time; all of these pick the entry by an integer display
 * index.
 */
namespace SolidEdge.Framework.Interop {
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// Interface for processing hatch patterns
    ///</summary>
    [
        System.Runtime.InteropServices.ComImportAttribute(),
        System.Runtime.InteropServices.GuidAttribute("6457BB93-1AE1-11CF-8ED0-080036062402"),
        System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch),
        System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4096)))
    ]
    public interface HatchPatternStyle {
        
        /// <summary>
        /// The property and both of its accessors share DispId 101. On a dispatch interface the
        /// runtime calls IDispatch::Invoke with this number, so renaming the C# member does not
        /// change which server member is reached, but changing the number does.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(101)]
        string Name {
            // The getter's result arrives as a BSTR and is returned as a managed string.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(101)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            // The new name goes to the server as a BSTR. Because the parameter is In, nothing is
            // copied back after the call.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [param: System.Runtime.InteropServices.In()]
            [System.Runtime.InteropServices.DispIdAttribute(101)]
            set;
        }
        
        /// <summary>
        /// Parent is a string here, while the collection interface's Parent is an object. It is the
        /// same kind of value that HatchPatternStyles.Add takes as its Parent argument.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(102)]
        string Parent {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(102)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [param: System.Runtime.InteropServices.In()]
            [System.Runtime.InteropServices.DispIdAttribute(102)]
            set;
        }
        
        /// <summary>
        /// Units is a plain int, read and written through DispId 104. What its values mean is
        /// decided by the server, not by this declaration.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(104)]
        int Units {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(104)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.In()]
            [System.Runtime.InteropServices.DispIdAttribute(104)]
            set;
        }
        
        /// <summary>
        /// Count has a getter and no setter, so C# code cannot assign it.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(105)]
        int Count {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(105)]
            get;
        }
        
        /// <summary>
        /// Takes eight values in this order: rotation, X origin, Y origin, spacing, shift, color,
        /// width and dash type name. GetHatch and SetHatch use the same order, so values read by
        /// one can be passed straight to the other. Every parameter is In, so nothing flows back
        /// through them; the returned int is the only result.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(106)]
        int AddHatch(
                        [System.Runtime.InteropServices.In()] double dRotation, 
                        [System.Runtime.InteropServices.In()] double dXOrigin, 
                        [System.Runtime.InteropServices.In()] double dYOrigin, 
                        [System.Runtime.InteropServices.In()] double dSpacing, 
                        [System.Runtime.InteropServices.In()] double dShift, 
                        [System.Runtime.InteropServices.In()] int nColor, 
                        [System.Runtime.InteropServices.In()] double dWidth, 
                        [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string DashTypeName);
        
        /// <summary>
        /// Reads all values of the entry at nDisplayIndex in one call, through out parameters in
        /// AddHatch's order. A C# caller must supply a variable for each of the eight. DashTypeName
        /// comes back as a managed string converted from a BSTR.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(107)]
        void GetHatch(
                        [System.Runtime.InteropServices.In()] int nDisplayIndex, 
                        out double lpdRotation, 
                        out double lpdXOrigin, 
                        out double lpdYOrigin, 
                        out double lpdSpacing, 
                        out double lpdShift, 
                        out int lpnColor, 
                        out double lpdWidth, 
                        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] out string DashTypeName);
        
        /// <summary>
        /// Replaces all values of the entry at nDisplayIndex in one call, taking the same eight
        /// values as AddHatch after the index. To change only one value, use the matching
        /// single-value Set method below with one argument.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(108)]
        void SetHatch(
                        [System.Runtime.InteropServices.In()] int nDisplayIndex, 
                        [System.Runtime.InteropServices.In()] double dRotation, 
                        [System.Runtime.InteropServices.In()] double dXOrigin, 
                        [System.Runtime.InteropServices.In()] double dYOrigin, 
                        [System.Runtime.InteropServices.In()] double dSpacing, 
                        [System.Runtime.InteropServices.In()] double dShift, 
                        [System.Runtime.InteropServices.In()] int nColor, 
                        [System.Runtime.InteropServices.In()] double dWidth, 
                        [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string DashTypeName);
        
        /// <summary>
        /// Takes only the display index and returns nothing.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(109)]
        void RemoveHatch([System.Runtime.InteropServices.In()] int nDisplayIndex);
        
        /// <summary>
        /// From here on, methods come in Set/Get pairs that each address one value of one entry by
        /// nDisplayIndex. Each Set method matches one SetHatch argument by name and type; here that
        /// is dRotation.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(110)]
        void SetRotation(
                        [System.Runtime.InteropServices.In()] int nDisplayIndex, 
                        [System.Runtime.InteropServices.In()] double dRotation);
        
        /// <summary>
        /// Returns the rotation as the method's double result, not through an out parameter.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(111)]
        double GetRotation([System.Runtime.InteropServices.In()] int nDisplayIndex);
        
        /// <summary>
        /// Origin is the only value split into two arguments, dX and dY. They match dXOrigin and
        /// dYOrigin in SetHatch.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(112)]
        void SetOrigin(
                        [System.Runtime.InteropServices.In()] int nDisplayIndex, 
                        [System.Runtime.InteropServices.In()] double dX, 
                        [System.Runtime.InteropServices.In()] double dY);
        
        /// <summary>
        /// Unlike the other single-value getters, this returns the origin through two out
        /// parameters. Callers must declare both lpdX and lpdY.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(113)]
        void GetOrigin(
                        [System.Runtime.InteropServices.In()] int nDisplayIndex, 
                        out double lpdX, 
                        out double lpdY);
        
        /// <summary>
        /// Sets the spacing of one entry. The double is passed In only.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(114)]
        void SetSpacing(
                        [System.Runtime.InteropServices.In()] int nDisplayIndex, 
                        [System.Runtime.InteropServices.In()] double dSpacing);
        
        /// <summary>
        /// Returns the spacing as a double result for the entry at nDisplayIndex.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(115)]
        double GetSpacing([System.Runtime.InteropServices.In()] int nDisplayIndex);
        
        /// <summary>
        /// Sets the shift of one entry. It matches dShift in AddHatch and SetHatch.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(116)]
        void SetShift(
                        [System.Runtime.InteropServices.In()] int nDisplayIndex, 
                        [System.Runtime.InteropServices.In()] double dShift);
        
        /// <summary>
        /// Returns the shift directly as a double.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(117)]
        double GetShift([System.Runtime.InteropServices.In()] int nDisplayIndex);
        
        /// <summary>
        /// Color is an int here and also in AddHatch, SetHatch, GetHatch and SetMasterColor. The
        /// managed side does no conversion between these calls.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(118)]
        void SetColor(
                        [System.Runtime.InteropServices.In()] int nDisplayIndex, 
                        [System.Runtime.InteropServices.In()] int nColor);
        
        /// <summary>
        /// Returns the entry's color as an int, the same type that lpnColor has in GetHatch.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(119)]
        int GetColor([System.Runtime.InteropServices.In()] int nDisplayIndex);
        
        /// <summary>
        /// Sets the line width of one entry as a double, matching dWidth in SetHatch.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(120)]
        void SetWidth(
                        [System.Runtime.InteropServices.In()] int nDisplayIndex, 
                        [System.Runtime.InteropServices.In()] double dWidth);
        
        /// <summary>
        /// Returns the width directly as a double.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(121)]
        double GetWidth([System.Runtime.InteropServices.In()] int nDisplayIndex);
        
        /// <summary>
        /// The dash type is named by a string marshaled as a BSTR, not by an index. Which names are
        /// valid is decided by the server.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(122)]
        void SetDashType(
                        [System.Runtime.InteropServices.In()] int nDisplayIndex, 
                        [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string DashTypeName);
        
        /// <summary>
        /// Returns the dash type name of the entry. The BSTR result is converted to a managed
        /// string.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(123)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string GetDashType([System.Runtime.InteropServices.In()] int nDisplayIndex);
        
        /// <summary>
        /// Takes two plain ints: the entry's current index, then the index it should get. It
        /// returns nothing.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(124)]
        void SetDisplayIndex(
                        [System.Runtime.InteropServices.In()] int nCurrentIndex, 
                        [System.Runtime.InteropServices.In()] int nNewIndex);
        
        /// <summary>
        /// nCount is passed beside the array and is not taken from dDashGap.Length; nothing in this
        /// declaration ties the two together. The array is passed by ref, so a C# caller must pass
        /// a variable, not an expression.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(125)]
        void SetDashGap(
                        [System.Runtime.InteropServices.In()] int nDisplayIndex, 
                        [System.Runtime.InteropServices.In()] int nCount, 
                        [System.Runtime.InteropServices.In()] ref double[] dDashGap);
        
        /// <summary>
        /// IndexerName gives this read-only indexer the name DashGapCount for languages that see it
        /// as a named property. From C# it is used as style[nDisplayIndex] and returns an int for
        /// that entry.
        /// </summary>
        [System.Runtime.CompilerServices.IndexerNameAttribute("DashGapCount")]
        [System.Runtime.InteropServices.DispIdAttribute(126)]
        int this[[System.Runtime.InteropServices.In()] int nDisplayIndex] {
            // Only a getter is declared, so the indexer cannot be assigned.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(126)]
            get;
        }
        
        /// <summary>
        /// Returns the count and the dash-gap array together through out parameters. The caller
        /// passes unassigned variables for both and reads them after the call.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(127)]
        void GetDashGap(
                        [System.Runtime.InteropServices.In()] int nDisplayIndex, 
                        out int pnCount, 
                        out double[] dDashGap);
        
        /// <summary>
        /// AttributeSets is typed only as object and marshaled as IDispatch. The caller must cast
        /// it or use late binding to reach its members.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(65529)]
        object AttributeSets {
            // Only a getter is declared, so the property is read-only from C#.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
            [System.Runtime.InteropServices.DispIdAttribute(65529)]
            get;
        }
        
        /// <summary>
        /// SpecialName and the get_ prefix mark this as the getter of a property that takes an
        /// argument. C# cannot declare a named property with parameters, so code calls it as a
        /// method, passing the attribute set name as a BSTR and getting a bool back.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialNameAttribute()]
        [System.Runtime.InteropServices.DispIdAttribute(65532)]
        bool get_IsAttributeSetPresent([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name);
        
        /// <summary>
        /// MasterRotation and MasterScale are read-write doubles for the whole style, not for one
        /// entry, so they take no display index.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(128)]
        double MasterRotation {
            // Reads the style-wide rotation through DispId 128.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(128)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.In()]
            [System.Runtime.InteropServices.DispIdAttribute(128)]
            set;
        }
        
        /// <summary>
        /// MasterScale is read and written through DispId 129. Unlike the per-entry values, it has
        /// no counterpart in AddHatch or SetHatch.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(129)]
        double MasterScale {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(129)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.In()]
            [System.Runtime.InteropServices.DispIdAttribute(129)]
            set;
        }
        
        /// <summary>
        /// SetMasterColor and SetMasterWidth have no matching getters in this interface, so a
        /// master color or width cannot be read back through it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(130)]
        void SetMasterColor([System.Runtime.InteropServices.In()] int nColor);
        
        /// <summary>
        /// Takes the width as a double, like SetWidth, but with no display index.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(131)]
        void SetMasterWidth([System.Runtime.InteropServices.In()] double dWidth);
    }
}
