/*
 * Declares managed views of the host application's COM framework interfaces, so .NET code can call
 * into the host and receive its callbacks. The groups cover mouse and locate state, add-in
 * connection, docking-bar pages and ribbons, plus event contracts for new-file UI, parts lists,
 * shortcut menus, views and display passes. Each interface is ComImport and IUnknown-based: the
 * runtime supplies the implementation, which is why members are InternalCall with no bodies, and
 * calls go through vtable slots in declaration order. Each of the five event interfaces has one
 * ComVisible(false) delegate per method with matching parameters and marshalling. ISolidEdgeBarEx
 * and ISolidEdgeRibbonBarEx repeat their base members before adding one of their own, and no state
 * is kept on the managed side.
 */
namespace SolidEdge.Framework.Interop
{
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// Extends the base mouse interface with read-write settings, read-only details of recent
    /// events, and three locate-filter methods. The Guid is the interface ID the runtime requests
    /// when a COM object is cast to this type, and an object that does not implement it makes the
    /// cast throw InvalidCastException. Because the interface is IUnknown-based, each accessor and
    /// method takes one vtable slot in declaration order, so inserting or removing a member sends
    /// every later call to a different native function.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("C3E5510F-72AA-11D3-A3E3-0004AC969A5D")]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FOleAutomation)]
    public interface ISEMouseEx : SolidEdge.Framework.Interop.ISEMouse
    {
        /// <summary>
        /// DispIds step by two where a property has a setter (ScaleMode 1610678272, EnabledMove
        /// 1610678274), because the type library numbered the getter and setter as separate
        /// functions; keep the numbers as they are when editing.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610678272)]
        int ScaleMode
        {
            // The getter and the setter each occupy their own vtable slot, so this property takes
            // two. No member here uses PreserveSig, so a failing HRESULT from the native side
            // comes back to the caller as a COMException rather than a return code.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            // The int is handed to the native setter unchanged, so an out-of-range scale mode is
            // rejected, if at all, only by the native object, surfacing as a COMException.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// Read-write flag laid out like ScaleMode, with getter then setter. Its DispId 1610678274
        /// leaves 1610678275 for the setter, which is why LastEventWindow below starts at
        /// 1610678276.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610678274)]
        bool EnabledMove
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// Starts the read-only block. From here through LastMoveEventZ each property has only a
        /// getter, and the DispIds climb by one from 1610678276 to 1610678299, which makes 24
        /// properties: 4 windows, 4 shift states, 4 buttons and 12 coordinates.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610678276)]
        object LastEventWindow
        {
            // Marshalled as IDispatch, so the window comes back as a late-bound COM object and has
            // to be cast or called through dynamic.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
            get;
        }
        
        /// <summary>
        /// The up, down and move variants follow the general one in a fixed order. The shift,
        /// button and coordinate getters repeat that same order, so the four groups line up as
        /// general, up, down, move.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610678277)]
        object LastUpEventWindow
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
            get;
        }
        
        /// <summary>
        /// Like the other window getters, it returns an IDispatch-marshalled object. Each read is a
        /// separate COM call that returns whatever the native object reports at that moment.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610678278)]
        object LastDownEventWindow
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
            get;
        }
        
        /// <summary>
        /// The last of the four window getters. Its DispId 1610678279 is followed directly by
        /// LastEventShift at 1610678280.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610678279)]
        object LastMoveEventWindow
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
            get;
        }
        
        /// <summary>
        /// The shift state is a 16-bit short with no enum type attached here, so the caller must
        /// interpret its bits. The up, down and move variants that follow have the same type and
        /// take one DispId each, 1610678281 to 1610678283.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610678280)]
        short LastEventShift
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Same short type as LastEventShift, reported for the up event only.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610678281)]
        short LastUpEventShift
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610678282)]
        short LastDownEventShift
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610678283)]
        short LastMoveEventShift
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// The button is a short, like the shift state. The four button getters occupy DispIds
        /// 1610678284 to 1610678287 in the same general, up, down, move order as the window and
        /// shift getters.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610678284)]
        short LastEventButton
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610678285)]
        short LastUpEventButton
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610678286)]
        short LastDownEventButton
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610678287)]
        short LastMoveEventButton
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// X, Y and Z of the general event are three separate getters, so reading a point takes
        /// three COM calls, and nothing in this interface ties the three reads into one snapshot.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610678288)]
        double LastEventX
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// The second of the three coordinate calls for the general event; it returns a double like
        /// X and Z.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610678289)]
        double LastEventY
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610678290)]
        double LastEventZ
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// The up-event coordinates repeat the X, Y, Z order with DispIds 1610678291 to 1610678293.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610678291)]
        double LastUpEventX
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610678292)]
        double LastUpEventY
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610678293)]
        double LastUpEventZ
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// The down-event coordinates occupy DispIds 1610678294 to 1610678296, in the same X, Y, Z
        /// order.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610678294)]
        double LastDownEventX
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610678295)]
        double LastDownEventY
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610678296)]
        double LastDownEventZ
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// The move-event coordinates close the read-only block at DispIds 1610678297 to
        /// 1610678299. WindowTypes after them returns to the read-write pattern, so the DispIds
        /// step by two again.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610678297)]
        double LastMoveEventX
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610678298)]
        double LastMoveEventY
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610678299)]
        double LastMoveEventZ
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Read-write int taken as is; no range is checked on the managed side.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610678300)]
        int WindowTypes
        {
            // Each of the two accessors of WindowTypes has its own slot; the pair takes DispIds
            // 1610678300 and 1610678301, so LastEventType lands on 1610678302.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// Returned as a plain int; the meaning of each value is defined on the native side.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610678302)]
        int LastEventType
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Read-write bool between LastEventType and LocateMode. Its DispId 1610678303 leaves
        /// 1610678304 for the setter, so LocateMode starts at 1610678305 and DynamicsMode at
        /// 1610678307.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610678303)]
        bool EnabledDrag
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// A plain int, like DynamicsMode below. Neither has an enum type on this side, so any int
        /// compiles and reaches the native setter unchanged.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610678305)]
        int LocateMode
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// Read-write int laid out the same way as LocateMode. Its setter takes 1610678308, which
        /// places PauseLocate at 1610678309.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610678307)]
        int DynamicsMode
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// Unlike the other setters, this one carries no InAttribute; the int is still passed by
        /// value.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610678309)]
        int PauseLocate
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Declaration order is the vtable order: these three methods sit between PauseLocate and
        /// InterDocumentLocate, and moving any member of this interface shifts every call after it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ClearLocateFilter();
        
        /// <summary>
        /// lFilter is a bare int with no enum type, so any value compiles and is passed through
        /// unchanged. A value the native side rejects surfaces as a COMException for the failing
        /// HRESULT.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AddToLocateFilter([System.Runtime.InteropServices.InAttribute()] int lFilter);
        
        /// <summary>
        /// All four values come back through out parameters; a caller must read the flag before
        /// trusting X, Y and Z.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void PointOnGraphic(out int PointOnGraphicFlag, out double PointOnGraphic_X, out double PointOnGraphic_Y, out double PointOnGraphic_Z);
        
        /// <summary>
        /// DispId 1610743809 starts a new range, apart from the 16106782xx block above; keep it as
        /// declared so late binding still matches.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743809)]
        bool InterDocumentLocate
        {
            // Like PauseLocate, neither accessor marks the bool with InAttribute. A by-value
            // parameter still flows only into the call, so the missing attribute does not change
            // marshalling.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
    }
    
    /// <summary>
    /// Event source interface; TypeLibType 384 is copied unchanged from the type library. Events
    /// are raised through the delegate below, not called directly.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("768A88A7-C417-453A-A70C-FA292379C148")]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(384)))]
    public interface ISENewFileUIEvents
    {
        /// <summary>
        /// Both strings are BStr out parameters, so the handler must assign them before returning,
        /// which the compiler enforces for out.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnNewFileUI([System.Runtime.InteropServices.InAttribute()] DocumentTypeConstants DocumentType, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] out string Filename, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] out string AppendToTitle);
    }
    
    /// <summary>
    /// ComVisible(false) keeps the handler delegate out of COM; the signature has to match
    /// OnNewFileUI exactly for event binding.
    /// </summary>
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void ISENewFileUIEvents_OnNewFileUIEventHandler([System.Runtime.InteropServices.InAttribute()] DocumentTypeConstants DocumentType, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] out string Filename, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] out string AppendToTitle);
    
    /// <summary>
    /// A callback contract with a single method, AfterUpdate, whose handler delegate follows. The
    /// host asks a sink object for this interface by its Guid, so the Guid must stay exactly as
    /// declared for the connection to succeed.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("21EE3696-5BCC-4815-8A40-209EF7D3EEE4")]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(384)))]
    public interface ISEPartsListEvents
    {
        /// <summary>
        /// The parts list arrives as IDispatch and is only valid as a late-bound object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AfterUpdate([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object PartsList);
    }
    
    /// <summary>
    /// Mirrors the parameter attributes of AfterUpdate, so the same IDispatch marshalling applies
    /// when a sink forwards the call to this delegate.
    /// </summary>
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void ISEPartsListEvents_AfterUpdateEventHandler([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object PartsList);
    
    /// <summary>
    /// A single callback, BuildMenu, which receives an environment category ID as a BSTR, a context
    /// enum and a graphic as IDispatch, and answers with two out arrays. Arrays on a COM interface
    /// marshal by default as SAFEARRAYs, with string elements as BSTRs, so the handler must create
    /// both arrays itself. Because the entries pair by index, the two arrays need the same length
    /// for every menu string to have a command ID.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("906F7A2E-AC43-409D-9933-C9A88B930C99")]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(384)))]
    public interface ISEShortCutMenuEvents
    {
        /// <summary>
        /// MenuStrings and CommandIDs come back as two parallel out arrays; an entry in one pairs
        /// with the entry at the same index in the other.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void BuildMenu([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string EnvCatID, [System.Runtime.InteropServices.InAttribute()] ShortCutMenuContextConstants Context, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object pGraphicDispatch, out string[] MenuStrings, out int[] CommandIDs);
    }
    
    /// <summary>
    /// Must keep the same parameter list and marshalling as BuildMenu, or connecting the event will
    /// fail at runtime.
    /// </summary>
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void ISEShortCutMenuEvents_BuildMenuEventHandler([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string EnvCatID, [System.Runtime.InteropServices.InAttribute()] ShortCutMenuContextConstants Context, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object pGraphicDispatch, out string[] MenuStrings, out int[] CommandIDs);
    
    /// <summary>
    /// Three argument-free notifications; the matching delegates are declared below.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("5BDAAD31-966B-11D1-AECB-08003616CE02")]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(384)))]
    public interface ISEViewEvents
    {
        /// <summary>
        /// The declaration order Changed, Destroyed, StyleChanged fixes the three vtable slots the
        /// host calls into, so a sink that reorders them receives the wrong notification.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Changed();
        
        /// <summary>
        /// Has the same empty signature as Changed and StyleChanged, so marshalling would not catch
        /// a slot mix-up; only the declared order keeps the three apart.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Destroyed();
        
        /// <summary>
        /// The last slot of ISEViewEvents. A new notification can only be added after it, never
        /// between the existing three.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void StyleChanged();
    }
    
    /// <summary>
    /// One parameterless handler delegate per ISEViewEvents method. Each name joins the interface
    /// and the method, so each delegate matches exactly one callback.
    /// </summary>
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void ISEViewEvents_ChangedEventHandler();
    
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void ISEViewEvents_DestroyedEventHandler();
    
    /// <summary>
    /// Handler for StyleChanged; it takes no arguments, like the other two view delegates.
    /// </summary>
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void ISEViewEvents_StyleChangedEventHandler();
    
    /// <summary>
    /// Display callbacks: the Begin and End members come in pairs around a drawing pass.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("791849E1-A4AA-11D1-AECC-08003616CE02")]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(384)))]
    public interface ISEhDCDisplayEvents
    {
        /// <summary>
        /// The vtable order of this interface is BeginDisplay, EndDisplay, BeginhDCMainDisplay,
        /// EndhDCMainDisplay. The handler delegates below are declared in a different order, which
        /// is harmless because delegate order carries no slot meaning.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void BeginDisplay();
        
        /// <summary>
        /// Takes no arguments, like BeginDisplay. The two plain Begin and End calls differ from the
        /// hDC pair only in their slot position.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void EndDisplay();
        
        /// <summary>
        /// hDC is passed as a 32-bit int, and ModelToDC and Rect are passed by ref as single
        /// elements, so a handler sees only the first value unless it reads further from the native
        /// pointer.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void BeginhDCMainDisplay([System.Runtime.InteropServices.InAttribute()] int hDC, [System.Runtime.InteropServices.InAttribute()] ref double ModelToDC, [System.Runtime.InteropServices.InAttribute()] ref int Rect);
        
        /// <summary>
        /// Mirrors BeginhDCMainDisplay parameter for parameter. hDC, like the hWnd arguments of the
        /// bar interfaces, is a 32-bit int rather than an IntPtr.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void EndhDCMainDisplay([System.Runtime.InteropServices.InAttribute()] int hDC, [System.Runtime.InteropServices.InAttribute()] ref double ModelToDC, [System.Runtime.InteropServices.InAttribute()] ref int Rect);
    }
    
    /// <summary>
    /// Parameterless handler for BeginDisplay; the EndDisplay delegate further down has the same
    /// shape.
    /// </summary>
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void ISEhDCDisplayEvents_BeginDisplayEventHandler();
    
    /// <summary>
    /// Same signature as BeginhDCMainDisplay, including the ref parameters, which the delegate must
    /// keep for binding.
    /// </summary>
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void ISEhDCDisplayEvents_BeginhDCMainDisplayEventHandler([System.Runtime.InteropServices.InAttribute()] int hDC, [System.Runtime.InteropServices.InAttribute()] ref double ModelToDC, [System.Runtime.InteropServices.InAttribute()] ref int Rect);
    
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void ISEhDCDisplayEvents_EndDisplayEventHandler();
    
    /// <summary>
    /// Must keep the ref parameters and InAttribute exactly as EndhDCMainDisplay declares them, the
    /// same as its Begin counterpart.
    /// </summary>
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void ISEhDCDisplayEvents_EndhDCMainDisplayEventHandler([System.Runtime.InteropServices.InAttribute()] int hDC, [System.Runtime.InteropServices.InAttribute()] ref double ModelToDC, [System.Runtime.InteropServices.InAttribute()] ref int Rect);
    
    /// <summary>
    /// Add-in contract called by the host: OnConnection first, OnConnectToEnvironment for each
    /// environment, and OnDisconnection last.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("D3F30AE5-2582-11D2-BAF9-080036230602")]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(384)))]
    public interface ISolidEdgeAddIn
    {
        /// <summary>
        /// AddInInstance is marshalled as an interface pointer, while Application comes as
        /// IDispatch.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnConnection([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object Application, [System.Runtime.InteropServices.InAttribute()] SeConnectMode ConnectMode, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] AddIn AddInInstance);
        
        /// <summary>
        /// bFirstTime tells an add-in whether it is being connected to this environment for the
        /// first time.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnConnectToEnvironment([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string EnvCatID, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object pEnvironmentDispatch, [System.Runtime.InteropServices.InAttribute()] bool bFirstTime);
        
        /// <summary>
        /// Receives only the disconnect mode enum, passed by value as its underlying integer. No
        /// application or add-in reference comes with it, so anything needed at this point must
        /// have been kept from OnConnection.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnDisconnection([System.Runtime.InteropServices.InAttribute()] SeDisconnectMode DisconnectMode);
    }
    
    /// <summary>
    /// AddPage returns an int, while RemovePage and SetActivePage each take a document as
    /// IDispatch, a 32-bit handle and an options int. FOleAutomation marks the interface as
    /// automation-compatible. ToolTip has no InAttribute, but a string passed by value is
    /// marshalled in only, so the BSTR is not copied back.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("7824063B-7678-11D3-A3E3-0004AC969A5D")]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FOleAutomation)]
    public interface ISolidEdgeBar
    {
        /// <summary>
        /// InstanceHandle is a 32-bit int with no In attribute; the returned int comes from the
        /// native side.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int AddPage([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object theDocument, int InstanceHandle, [System.Runtime.InteropServices.InAttribute()] int nBitmapID, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string ToolTip, [System.Runtime.InteropServices.InAttribute()] int nOptions);
        
        /// <summary>
        /// hWnd is passed as a 32-bit int, so it carries only the low 32 bits of a window handle.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RemovePage([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object theDocument, [System.Runtime.InteropServices.InAttribute()] int hWnd, [System.Runtime.InteropServices.InAttribute()] int nOptions);
        
        /// <summary>
        /// Has the same parameter list as RemovePage, so only the vtable slot distinguishes the two
        /// methods, and their relative order must not change.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SetActivePage([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object theDocument, [System.Runtime.InteropServices.InAttribute()] int hWnd, [System.Runtime.InteropServices.InAttribute()] int nOptions);
    }
    
    /// <summary>
    /// Derives from ISolidEdgeBar but carries its own Guid, so casting an object to this type
    /// requests a separate interface. An object that implements only the base interface fails that
    /// cast with InvalidCastException.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("21EBD9BE-7F3C-455D-B1C2-AC4102F389D5")]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FOleAutomation)]
    public interface ISolidEdgeBarEx : SolidEdge.Framework.Interop.ISolidEdgeBar
    {
        /// <summary>
        /// Redeclared with the same signature as the base ISolidEdgeBar members: with
        /// InterfaceIsIUnknown the vtable of a derived interface must list every inherited slot
        /// again, in base order, before its own. Removing or reordering these three makes AddPageEx
        /// bind to the wrong slot.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int AddPage([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object theDocument, int InstanceHandle, [System.Runtime.InteropServices.InAttribute()] int nBitmapID, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string ToolTip, [System.Runtime.InteropServices.InAttribute()] int nOptions);
        
        /// <summary>
        /// A call through an ISolidEdgeBarEx reference uses this slot. A call through an
        /// ISolidEdgeBar reference goes through the base interface obtained by its own Guid, so the
        /// two declarations must stay identical in parameters and marshalling.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RemovePage([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object theDocument, [System.Runtime.InteropServices.InAttribute()] int hWnd, [System.Runtime.InteropServices.InAttribute()] int nOptions);
        
        /// <summary>
        /// The third repeated base slot; AddPageEx follows it as the interface's own fourth method.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SetActivePage([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object theDocument, [System.Runtime.InteropServices.InAttribute()] int hWnd, [System.Runtime.InteropServices.InAttribute()] int nOptions);
        
        /// <summary>
        /// Same as AddPage except that a resource file name replaces the instance handle, so the
        /// bitmap ID is looked up in that file rather than in a loaded module.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int AddPageEx([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object theDocument, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string ResourceFilename, [System.Runtime.InteropServices.InAttribute()] int nBitmapID, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string ToolTip, [System.Runtime.InteropServices.InAttribute()] int nOptions);
    }
    
    /// <summary>
    /// AddRibbon returns an int, and every other member takes at most one parameter: an int, an out
    /// int or an accelerator array. InstanceHandle has no InAttribute, but as a by-value int it is
    /// still passed in only.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("B48CBA07-C2C5-11D3-A3F6-0004AC969A5D")]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FOleAutomation)]
    public interface ISolidEdgeRibbonBar
    {
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int AddRibbon([System.Runtime.InteropServices.InAttribute()] int DialogId, int InstanceHandle);
        
        /// <summary>
        /// ShowRibbon, HideRibbon and RemoveRibbon take no arguments and return nothing, so the int
        /// returned by AddRibbon is never passed back through any of them.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ShowRibbon();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void HideRibbon();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RemoveRibbon();
        
        /// <summary>
        /// Id is a plain int with no range check on the managed side. Only GetCurrentFocus hands an
        /// Id back, and it does so through an out parameter.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AddEditField([System.Runtime.InteropServices.InAttribute()] int Id);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SetCurrentFocus();
        
        /// <summary>
        /// The focused field's Id is returned through the out parameter instead of a return value.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void GetCurrentFocus(out int Id);
        
        /// <summary>
        /// Takes no arguments and returns nothing; any change of focus it causes can only be
        /// observed through GetCurrentFocus.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void NextFocus();
        
        /// <summary>
        /// The array is passed by ref, so the native side receives a pointer to the array reference
        /// rather than a copy.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SetAccelerators([System.Runtime.InteropServices.InAttribute()] ref sbyte[] Accelerators);
    }
    
    /// <summary>
    /// Extends the ribbon interface with AddRibbonEx under its own Guid, so an object cast to this
    /// type must implement that interface. Counting IUnknown's three slots and the nine repeated
    /// members, AddRibbonEx is the thirteenth slot overall.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("87BF7BA6-D2C0-4E8C-A187-566A3F8F02D3")]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FOleAutomation)]
    public interface ISolidEdgeRibbonBarEx : ISolidEdgeRibbonBar
    {
        /// <summary>
        /// The nine members of ISolidEdgeRibbonBar are repeated here in the same order so that
        /// AddRibbonEx lands in the tenth vtable slot; the C# inheritance alone does not lay out
        /// the COM vtable for an IUnknown-based interface.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int AddRibbon([System.Runtime.InteropServices.InAttribute()] int DialogId, int InstanceHandle);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ShowRibbon();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void HideRibbon();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RemoveRibbon();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AddEditField([System.Runtime.InteropServices.InAttribute()] int Id);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SetCurrentFocus();
        
        /// <summary>
        /// Repeated with the out parameter unchanged, matching the base declaration so that this
        /// slot and the base slot expect the same native signature.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void GetCurrentFocus(out int Id);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void NextFocus();
        
        /// <summary>
        /// Repeated with the same ref sbyte[] parameter. Arrays on a COM interface marshal by
        /// default as SAFEARRAYs, and because this one is by ref, the native side may return a
        /// different array, which the caller's variable then holds.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SetAccelerators([System.Runtime.InteropServices.InAttribute()] ref sbyte[] Accelerators);
        
        /// <summary>
        /// Takes a resource file name where AddRibbon takes an instance handle; both return an int
        /// from the native side.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int AddRibbonEx([System.Runtime.InteropServices.InAttribute()] int DialogId, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string ResourceFilename);
    }
}
