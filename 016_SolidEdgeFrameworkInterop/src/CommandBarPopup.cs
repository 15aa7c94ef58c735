/*
 * Declares a COM dispatch interface through which managed code reads and changes a popup control
 * on a command bar hosted by a COM server. No managed code sits behind any member: every accessor
 * and method is a runtime-supplied stub. Each call is sent to the COM object by IDispatch::Invoke
 * using the member's DispId, and values cross as BSTR strings, VARIANTs or interface pointers, as
 * each MarshalAs states. The Parent and CommandBar properties return CommandBar wrappers, and
 * Controls returns a CommandBarControls wrapper, so callers can move from a popup to its bar and
 * to its child controls.
 */
namespace SolidEdge.Framework.Interop {
    using System.Runtime.InteropServices;
    using System;
    
    
    /// <summary>
    /// ComImport with this Guid binds the interface to an existing COM type instead of defining a
    /// new one. Casting a runtime callable wrapper to it queries the COM object for this IID, so a
    /// Guid that differs from the server's makes the cast fail with InvalidCastException.
    /// InterfaceIsIDispatch makes every call late-bound. The DispIds below, not the order or names
    /// of the members, therefore decide which server member runs.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("1D3DA504-9BFF-11D1-BA96-080036230602")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)]
    public interface CommandBarPopup {
        
        /// <summary>
        /// DispIds in this interface rise by one from 268500993 to 268501020 and then continue at
        /// 268566529 for CommandBar and Controls. Each id must equal the server's own id for that
        /// member, or Invoke reaches a different member or fails.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(268500993)]
        object Application {
            // Marshalled as a raw IDispatch and typed object, so callers have to cast the result
            // or use dynamic before they can reach its members.
            [System.Runtime.InteropServices.DispIdAttribute(268500993)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            get;
        }
        
        /// <summary>
        /// A read-write bool. The getter and setter share one DispId; the runtime sends the getter
        /// as a property get and the setter as a property put on that same id.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(268500994)]
        bool BeginGroup {
            [System.Runtime.InteropServices.DispIdAttribute(268500994)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            get;
            // In() marks the value as flowing only into the COM object, so nothing is copied back
            // to the caller after the put.
            [System.Runtime.InteropServices.DispIdAttribute(268500994)]
            [param: System.Runtime.InteropServices.In()]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            set;
        }
        
        /// <summary>
        /// Getter only, so assigning BuiltIn does not compile. Whatever value the server reports is
        /// the only source for it.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(268500995)]
        bool BuiltIn {
            [System.Runtime.InteropServices.DispIdAttribute(268500995)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            get;
        }
        
        /// <summary>
        /// Unlike BuiltIn, this flag has a setter, so it can be both read and written through the
        /// same DispId.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(268500996)]
        bool BuiltInFace {
            [System.Runtime.InteropServices.DispIdAttribute(268500996)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(268500996)]
            [param: System.Runtime.InteropServices.In()]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            set;
        }
        
        /// <summary>
        /// Caption is read and written as a BSTR. The setter converts the managed string to a BSTR
        /// for the call, and the getter turns the returned BSTR back into a managed string.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(268500997)]
        string Caption {
            [System.Runtime.InteropServices.DispIdAttribute(268500997)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            get;
            // In() together with BStr means the string is passed into the COM object as a BSTR.
            // The caller's string is left unchanged.
            [System.Runtime.InteropServices.DispIdAttribute(268500997)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            set;
        }
        
        /// <summary>
        /// Follows the same BSTR get/put pattern as Caption, on its own DispId.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(268500998)]
        string DescriptionText {
            [System.Runtime.InteropServices.DispIdAttribute(268500998)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(268500998)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            set;
        }
        
        /// <summary>
        /// A read-write bool, sent as a property get or put on DispId 268500999.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(268500999)]
        bool Enabled {
            [System.Runtime.InteropServices.DispIdAttribute(268500999)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(268500999)]
            [param: System.Runtime.InteropServices.In()]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            set;
        }
        
        /// <summary>
        /// A plain 32-bit int passed by value in both directions. Which values the server accepts
        /// is decided by the server, not by this declaration.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(268501000)]
        int FaceId {
            [System.Runtime.InteropServices.DispIdAttribute(268501000)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(268501000)]
            [param: System.Runtime.InteropServices.In()]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            set;
        }
        
        /// <summary>
        /// Height, Left, Top and Width have getters only, so this interface can read the control's
        /// geometry but cannot change it.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(268501001)]
        int Height {
            [System.Runtime.InteropServices.DispIdAttribute(268501001)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            get;
        }
        
        /// <summary>
        /// A read-write int on its own DispId.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(268501002)]
        int HelpContextId {
            [System.Runtime.InteropServices.DispIdAttribute(268501002)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(268501002)]
            [param: System.Runtime.InteropServices.In()]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            set;
        }
        
        /// <summary>
        /// A read-write string marshalled as a BSTR in both directions.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(268501003)]
        string HelpFile {
            [System.Runtime.InteropServices.DispIdAttribute(268501003)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(268501003)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            set;
        }
        
        /// <summary>
        /// Id and Index are read-only ints reported by the server.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(268501004)]
        int Id {
            [System.Runtime.InteropServices.DispIdAttribute(268501004)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(268501005)]
        int Index {
            [System.Runtime.InteropServices.DispIdAttribute(268501005)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            get;
        }
        
        /// <summary>
        /// Read-only, with no setter, like the other geometry properties.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(268501006)]
        int Left {
            [System.Runtime.InteropServices.DispIdAttribute(268501006)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            get;
        }
        
        /// <summary>
        /// A read-write BSTR string. The declaration does not constrain its contents; the server
        /// interprets whatever is stored.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(268501007)]
        string OnAction {
            [System.Runtime.InteropServices.DispIdAttribute(268501007)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(268501007)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            set;
        }
        
        /// <summary>
        /// Another BSTR get/put pair on its own DispId.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(268501008)]
        string ParameterText {
            [System.Runtime.InteropServices.DispIdAttribute(268501008)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(268501008)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            set;
        }
        
        /// <summary>
        /// Returned through an interface pointer and wrapped as CommandBar. The caller therefore
        /// gets a typed wrapper, not the bare object that Application returns.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(268501009)]
        CommandBar Parent {
            [System.Runtime.InteropServices.DispIdAttribute(268501009)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            get;
        }
        
        /// <summary>
        /// A read-write BSTR string.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(268501010)]
        string ShortcutText {
            [System.Runtime.InteropServices.DispIdAttribute(268501010)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(268501010)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            set;
        }
        
        /// <summary>
        /// A read-write BSTR string. The server stores and returns whatever string is put here.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(268501011)]
        string Tag {
            [System.Runtime.InteropServices.DispIdAttribute(268501011)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(268501011)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            set;
        }
        
        /// <summary>
        /// A read-write BSTR string with the same marshalling as Caption.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(268501012)]
        string TooltipText {
            [System.Runtime.InteropServices.DispIdAttribute(268501012)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(268501012)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            set;
        }
        
        /// <summary>
        /// Read-only, with no setter, like Left.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(268501013)]
        int Top {
            [System.Runtime.InteropServices.DispIdAttribute(268501013)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            get;
        }
        
        /// <summary>
        /// Read-only. The value arrives as the SeControlType enum, so a number outside that enum's
        /// defined members still converts without error.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(268501014)]
        SeControlType Type {
            [System.Runtime.InteropServices.DispIdAttribute(268501014)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            get;
        }
        
        /// <summary>
        /// A read-write bool on DispId 268501015.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(268501015)]
        bool Visible {
            [System.Runtime.InteropServices.DispIdAttribute(268501015)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(268501015)]
            [param: System.Runtime.InteropServices.In()]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            set;
        }
        
        /// <summary>
        /// Read-only, like Height.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(268501016)]
        int Width {
            [System.Runtime.InteropServices.DispIdAttribute(268501016)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            get;
        }
        
        /// <summary>
        /// Temporary is an optional parameter marshalled as a VARIANT (UnmanagedType.Struct). A C#
        /// caller may leave it out, in which case Type.Missing is passed in its place.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(268501017)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        void Delete([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Temporary);
        
        /// <summary>
        /// Takes no arguments and returns nothing. The call is sent as a method invoke on its
        /// DispId, and any effect happens inside the COM server.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(268501018)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        void Execute();
        
        /// <summary>
        /// Like Execute, this is a parameterless method invoke whose effect happens inside the
        /// server.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(268501019)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        void Help();
        
        /// <summary>
        /// The single argument is sent as a BSTR. It has no In() attribute, but a BSTR marshalled
        /// by value still does not come back to the caller.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(268501020)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        void LoadFace([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Face);
        
        /// <summary>
        /// CommandBar and Controls use DispIds from a separate range, starting at 268566529, from
        /// the members above. Changing either number breaks the call.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(268566529)]
        CommandBar CommandBar {
            [System.Runtime.InteropServices.DispIdAttribute(268566529)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            get;
        }
        
        /// <summary>
        /// Returns the child controls as a CommandBarControls wrapper marshalled through an
        /// interface pointer. Callers reach the popup's own controls through this property.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(268566530)]
        CommandBarControls Controls {
            [System.Runtime.InteropServices.DispIdAttribute(268566530)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            get;
        }
    }
}
