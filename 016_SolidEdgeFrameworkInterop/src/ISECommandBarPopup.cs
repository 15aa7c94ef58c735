/*
 * Declares managed bindings for COM interfaces. They cover a popup command bar control, a command
 * bar collection, and several interfaces whose methods carry command, window, divide-part,
 * document and drawing-view notifications. After each notification interface come delegate types
 * with matching signatures. Every interface is marked ComImport with InterfaceType 1
 * (InterfaceIsIUnknown), so calls are bound by vtable slot in declaration order rather than by the
 * DispId values. No member has a managed body: each call is forwarded to the COM object, with
 * strings marshaled as BSTR, objects as IDispatch or VARIANT, and interface results as interface
 * pointers. Adding, removing or reordering members shifts the slots and sends calls to the wrong
 * native method.
 */
namespace SolidEdge.Framework.Interop
{
    using System;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Collections;
    
    
    /// <summary>
    /// The members inherited from ISECommandBarControl are declared again below, ahead of
    /// CommandBar and Controls, because an imported interface's vtable is laid out only from the
    /// members declared in it. Dropping the repeats would move CommandBar and Controls into earlier
    /// slots and break them.
    /// </summary>
    [ComImport()]
    [TypeLibType(((short)(256)))]
    [Guid("5A1831EF-9DA4-11D1-BA98-080036230602")]
    [InterfaceType(((short)(1)))]
    public interface ISECommandBarPopup : SolidEdge.Framework.Interop.ISECommandBarControl
    {
        
        /// <summary>
        /// Application comes back as a late-bound IDispatch object typed as object, so its members
        /// are reached through dynamic, reflection or a cast to a known interface.
        /// </summary>
        [DispId(268500993)]
        object Application
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.IDispatch)]
            get;
        }
        
        /// <summary>
        /// The DispIds on the repeated members run consecutively from 268500993 to 268501016 in
        /// declaration order. They matter to IDispatch callers, not to calls made through this
        /// interface's vtable.
        /// </summary>
        [DispId(268500994)]
        bool BeginGroup
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(268500995)]
        bool BuiltIn
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(268500996)]
        bool BuiltInFace
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// String properties are marshaled as BSTR in both directions. The setter's [In] means the
        /// value is only sent to the object, with nothing copied back.
        /// </summary>
        [DispId(268500997)]
        string Caption
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        [DispId(268500998)]
        string DescriptionText
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        [DispId(268500999)]
        bool Enabled
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(268501000)]
        int FaceId
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Height, Id, Index, Left, Top and Width have only getters here, so assigning them through
        /// this interface does not compile.
        /// </summary>
        [DispId(268501001)]
        int Height
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(268501002)]
        int HelpContextId
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(268501003)]
        string HelpFile
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        [DispId(268501004)]
        int Id
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(268501005)]
        int Index
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(268501006)]
        int Left
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(268501007)]
        string OnAction
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        [DispId(268501008)]
        string ParameterText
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
        /// Parent returns a typed CommandBar interface pointer, unlike Application, which is a
        /// plain IDispatch object.
        /// </summary>
        [DispId(268501009)]
        SolidEdge.Framework.Interop.CommandBar Parent
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        [DispId(268501010)]
        string ShortcutText
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        [DispId(268501011)]
        string Tag
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        [DispId(268501012)]
        string TooltipText
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        [DispId(268501013)]
        int Top
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(268501014)]
        SolidEdge.Framework.Interop.SeControlType Type
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(268501015)]
        bool Visible
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(268501016)]
        int Width
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Temporary is optional and marshaled as a VARIANT. A C# caller may omit it, and the
        /// compiler then passes Type.Missing, which reaches the object as a missing argument.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Delete([In(), Optional(), MarshalAs(UnmanagedType.Struct)] object Temporary);
        
        /// <summary>
        /// Execute and Help neither take nor return data. Because PreserveSig is not set, a failure
        /// HRESULT from the object surfaces as a .NET exception, not a return code.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Execute();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Help();
        
        /// <summary>
        /// Face is sent as a BSTR; a by-value string parameter is inbound by default, so it needs
        /// no [In] attribute.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void LoadFace([MarshalAs(UnmanagedType.BStr)] string Face);
        
        /// <summary>
        /// CommandBar and Controls are the only members added after the repeated ones, and their
        /// DispIds start a separate range at 268566529. Both return typed interface pointers.
        /// </summary>
        [DispId(268566529)]
        SolidEdge.Framework.Interop.CommandBar CommandBar
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        [DispId(268566530)]
        SolidEdge.Framework.Interop.CommandBarControls Controls
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
    }
    
    /// <summary>
    /// DefaultMember("Item") marks Item as the default member for late binders and languages that
    /// honor it. Because Item is a method, C# does not turn it into an indexer, so C# code calls
    /// Item(...) explicitly.
    /// </summary>
    [ComImport()]
    [TypeLibType(((short)(256)))]
    [Guid("5A1831F3-9DA4-11D1-BA98-080036230602")]
    [InterfaceType(((short)(1)))]
    [DefaultMember("Item")]
    public interface ISECommandBars
    {
        
        /// <summary>
        /// This collection's DispIds are the small integers 1 to 6, assigned in declaration order
        /// to its six properties.
        /// </summary>
        [DispId(1)]
        SolidEdge.Framework.Interop.CommandBar ActiveMenuBar
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        [DispId(2)]
        object Application
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.IDispatch)]
            get;
        }
        
        [DispId(3)]
        int Count
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(4)]
        bool DisplayTooltips
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(5)]
        bool LargeButtons
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(6)]
        object Parent
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.IDispatch)]
            get;
        }
        
        /// <summary>
        /// All four of Add's arguments are optional VARIANTs. Any that are omitted arrive as
        /// missing, which leaves their handling to the COM object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        SolidEdge.Framework.Interop.CommandBar Add([In(), Optional(), MarshalAs(UnmanagedType.Struct)] object Name, [In(), Optional(), MarshalAs(UnmanagedType.Struct)] object Position, [In(), Optional(), MarshalAs(UnmanagedType.Struct)] object MenuBar, [In(), Optional(), MarshalAs(UnmanagedType.Struct)] object Temporary);
        
        /// <summary>
        /// FindControl likewise takes four optional VARIANT criteria and returns a
        /// CommandBarControl interface pointer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        SolidEdge.Framework.Interop.CommandBarControl FindControl([In(), Optional(), MarshalAs(UnmanagedType.Struct)] object Type, [In(), Optional(), MarshalAs(UnmanagedType.Struct)] object Id, [In(), Optional(), MarshalAs(UnmanagedType.Struct)] object Tag, [In(), Optional(), MarshalAs(UnmanagedType.Struct)] object Visible);
        
        /// <summary>
        /// Index is required and sent as a VARIANT, so any boxed value, such as an int or a string,
        /// is passed through unchanged. Which kinds the object accepts is up to the object, and a
        /// failure HRESULT becomes an exception.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        SolidEdge.Framework.Interop.CommandBar Item([In(), MarshalAs(UnmanagedType.Struct)] object Index);
        
        /// <summary>
        /// The custom marshaler wraps the object's COM enumerator in an IEnumerator; because the
        /// interface has a GetEnumerator method, foreach can walk the collection directly.
        /// TypeLibFunc 65 sets the restricted and hidden function flags.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(65)))]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshale" +
            "r, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7" +
            "f11d50a3a")]
        IEnumerator GetEnumerator();
    }
    
    /// <summary>
    /// A managed class implementing this interface is exposed with a vtable built in this
    /// declaration order, so the seven methods must keep their order to match the native layout.
    /// </summary>
    [ComImport()]
    [Guid("19466B47-2A10-11D1-BA2E-080036230602")]
    [InterfaceType(((short)(1)))]
    [TypeLibType(((short)(256)))]
    public interface ISECommandEvents
    {
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Activate();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Deactivate();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Terminate();
        
        /// <summary>
        /// pbMore is an out parameter, so every implementation must assign it before returning;
        /// lCount arrives by value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Idle([In()] int lCount, out bool pbMore);
        
        /// <summary>
        /// KeyCode is passed by reference, so the implementation receives a reference to the
        /// caller's value rather than a copy; Shift arrives by value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void KeyDown([In()] ref short KeyCode, [In()] short Shift);
        
        /// <summary>
        /// KeyPress passes only the character code, by reference, with no shift state.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void KeyPress([In()] ref short KeyAscii);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void KeyUp([In()] ref short KeyCode, [In()] short Shift);
    }
    
    /// <summary>
    /// The delegates below mirror the ISECommandEvents methods one for one, with the same
    /// parameters and modifiers, so a handler method fits both. ComVisible(false) keeps them out of
    /// what is exposed to COM.
    /// </summary>
    [ComVisible(false)]
    public delegate void ISECommandEvents_ActivateEventHandler();
    
    [ComVisible(false)]
    public delegate void ISECommandEvents_DeactivateEventHandler();
    
    /// <summary>
    /// As in the interface, a handler for this delegate must set pbMore before it returns.
    /// </summary>
    [ComVisible(false)]
    public delegate void ISECommandEvents_IdleEventHandler([In()] int lCount, out bool pbMore);
    
    /// <summary>
    /// KeyDown and KeyUp share the same shape, a by-reference key code plus a by-value shift state,
    /// which keeps their handlers interchangeable.
    /// </summary>
    [ComVisible(false)]
    public delegate void ISECommandEvents_KeyDownEventHandler([In()] ref short KeyCode, [In()] short Shift);
    
    [ComVisible(false)]
    public delegate void ISECommandEvents_KeyPressEventHandler([In()] ref short KeyAscii);
    
    [ComVisible(false)]
    public delegate void ISECommandEvents_KeyUpEventHandler([In()] ref short KeyCode, [In()] short Shift);
    
    [ComVisible(false)]
    public delegate void ISECommandEvents_TerminateEventHandler();
    
    [ComImport()]
    [Guid("8460FFD7-2A24-11D1-BA2E-080036230602")]
    [InterfaceType(((short)(1)))]
    [TypeLibType(((short)(256)))]
    public interface ISECommandWindowEvents
    {
        
        /// <summary>
        /// WindowProc receives the document and the view as IDispatch objects plus a message number
        /// and two message parameters, and returns an int. ComAliasName records the type library's
        /// LONG_PTR name on the return value and lParam and UINT_PTR on wParam, while managed code
        /// sees int and uint.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: ComAliasName("SolidEdge.Framework.Interop.LONG_PTR")]
        int WindowProc([In(), MarshalAs(UnmanagedType.IDispatch)] object pTheDoc, [In(), MarshalAs(UnmanagedType.IDispatch)] object pTheView, [In()] uint nMsg, [In(), ComAliasName("SolidEdge.Framework.Interop.UINT_PTR")] uint wParam, [In(), ComAliasName("SolidEdge.Framework.Interop.LONG_PTR")] int lParam);
    }
    
    /// <summary>
    /// Matches WindowProc's signature exactly, including the ComAliasName on the return value, so a
    /// handler can forward its arguments unchanged.
    /// </summary>
    [ComVisible(false)]
    [return: ComAliasName("SolidEdge.Framework.Interop.LONG_PTR")]
    public delegate int ISECommandWindowEvents_WindowProcEventHandler([In(), MarshalAs(UnmanagedType.IDispatch)] object pTheDoc, [In(), MarshalAs(UnmanagedType.IDispatch)] object pTheView, [In()] uint nMsg, [In(), ComAliasName("SolidEdge.Framework.Interop.UINT_PTR")] uint wParam, [In(), ComAliasName("SolidEdge.Framework.Interop.LONG_PTR")] int lParam);
    
    /// <summary>
    /// TypeLibType 384 on this and the next two interfaces is the FOleAutomation flag (256) used
    /// above plus FNonExtensible (128).
    /// </summary>
    [ComImport()]
    [Guid("03A58A85-9CFB-11D3-A3F0-0004AC969A5D")]
    [InterfaceType(((short)(1)))]
    [TypeLibType(((short)(384)))]
    public interface ISEDividePartEvents
    {
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AfterDividePartDocumentCreated([In(), MarshalAs(UnmanagedType.IDispatch)] object theMember);
        
        /// <summary>
        /// Renamed passes the member object together with OldName as a BSTR, while the created and
        /// deleted notifications pass only the member object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AfterDividePartDocumentRenamed([In(), MarshalAs(UnmanagedType.IDispatch)] object theMember, [In(), MarshalAs(UnmanagedType.BStr)] string OldName);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void BeforeDividePartDocumentDeleted([In(), MarshalAs(UnmanagedType.IDispatch)] object theMember);
    }
    
    /// <summary>
    /// Each of these three delegates takes the member object first, in the same IDispatch form as
    /// the matching interface method.
    /// </summary>
    [ComVisible(false)]
    public delegate void ISEDividePartEvents_AfterDividePartDocumentCreatedEventHandler([In(), MarshalAs(UnmanagedType.IDispatch)] object theMember);
    
    [ComVisible(false)]
    public delegate void ISEDividePartEvents_AfterDividePartDocumentRenamedEventHandler([In(), MarshalAs(UnmanagedType.IDispatch)] object theMember, [In(), MarshalAs(UnmanagedType.BStr)] string OldName);
    
    [ComVisible(false)]
    public delegate void ISEDividePartEvents_BeforeDividePartDocumentDeletedEventHandler([In(), MarshalAs(UnmanagedType.IDispatch)] object theMember);
    
    [ComImport()]
    [Guid("0EA0D1F1-A199-11D1-AECC-08003616CE02")]
    [InterfaceType(((short)(1)))]
    [TypeLibType(((short)(384)))]
    public interface ISEDocumentEvents
    {
        
        /// <summary>
        /// BeforeClose, BeforeSave and AfterSave take no arguments, so an implementation gets no
        /// data from the call itself.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void BeforeClose();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void BeforeSave();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AfterSave();
        
        /// <summary>
        /// SelectSet carries MarshalAs IDispatch but no [In]; a by-value object parameter is
        /// inbound by default, so marshaling is the same as for the [In] parameters elsewhere.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SelectSetChanged([MarshalAs(UnmanagedType.IDispatch)] object SelectSet);
    }
    
    [ComVisible(false)]
    public delegate void ISEDocumentEvents_AfterSaveEventHandler();
    
    [ComVisible(false)]
    public delegate void ISEDocumentEvents_BeforeCloseEventHandler();
    
    [ComVisible(false)]
    public delegate void ISEDocumentEvents_BeforeSaveEventHandler();
    
    /// <summary>
    /// Mirrors SelectSetChanged, receiving the selection set as a late-bound object.
    /// </summary>
    [ComVisible(false)]
    public delegate void ISEDocumentEvents_SelectSetChangedEventHandler([MarshalAs(UnmanagedType.IDispatch)] object SelectSet);
    
    [ComImport()]
    [Guid("2D93AEEE-3B14-11D4-A4D3-0004AC9695CB")]
    [InterfaceType(((short)(1)))]
    [TypeLibType(((short)(384)))]
    public interface ISEDrawingViewEvents
    {
        
        /// <summary>
        /// AfterUpdate is the only method on this interface and passes the updated drawing view as
        /// an IDispatch object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AfterUpdate([In(), MarshalAs(UnmanagedType.IDispatch)] object DrawingView);
    }
    
    /// <summary>
    /// Matches AfterUpdate, so a handler receives the drawing view as a late-bound object that must
    /// be cast or used through dynamic.
    /// </summary>
    [ComVisible(false)]
    public delegate void ISEDrawingViewEvents_AfterUpdateEventHandler([In(), MarshalAs(UnmanagedType.IDispatch)] object DrawingView);
}
