/*
 * Declares COM interop types for the Solid Edge framework: coclass interfaces, IUnknown-based
 * vtable interfaces, argument enums, event delegates, a sink helper and the .NET event interfaces.
 * Events flow in three steps: a `ComEventInterface` attribute pairs an `_Event` interface with its
 * source interface and a provider type. A sink helper such as `ISEViewEvents_SinkHelper` then
 * implements the source interface and holds one delegate field per event. When COM calls a sink
 * method, that method invokes the stored delegate if one is set.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
    /// <summary>
    /// Coclass interface of CommandClass: the members a command object exposes through ISECommand.
    /// New on this interface creates a CommandClass.
    /// </summary>
    [ComImport, Guid("9E61CDE3-8498-4F94-A48B-D1A666F912BF"), CoClass(typeof(CommandClass))]
    public interface Command : ISECommand
    {
    }

    /// <summary>
    /// Vtable interface of a command. The order follows CommandClass's explicit implementations.
    /// </summary>
    [ComImport, Guid("863AB720-FE68-4766-8978-A86BCE379492"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), TypeLibType(256)]
    public interface ISECommand
    {
        /// <summary>
        /// Slots follow declaration order because the interface is IUnknown-based, and each getter
        /// and setter takes its own slot. `Mouse` comes back as a typed interface, while `Window`
        /// below arrives as a bare IUnknown object that callers must cast or bind late.
        /// </summary>
        Mouse Mouse { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        object Window { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.IUnknown)] get; }
        /// <summary>
        /// Read and write, so this property takes two consecutive slots, getter first and then
        /// setter. Splitting or reordering them shifts every later slot.
        /// </summary>
        bool Done { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        /// <summary>
        /// Both int properties are read and write and take two slots each. The host alone gives
        /// meaning to the values.
        /// </summary>
        int OnEditOwnerChange { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        int OnEnvironmentChange { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        /// <summary>
        /// `Start` is the last slot, so a new member has to go after it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Start();
    }

    /// <summary>
    /// Coclass interface of MouseClass, over ISEMouse as ISEMouseEx is.
    /// </summary>
    [ComImport, Guid("5B41CEF2-D6AA-4235-8A5A-12EC05D8E3D2"), CoClass(typeof(MouseClass))]
    public interface Mouse : ISEMouse
    {
    }

    /// <summary>
    /// Base of ISECommandBarPopup; no caller reaches a member through it.
    /// </summary>
    [ComImport, Guid("27A69428-BE77-45C6-98ED-A09B5FD6B1BA"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface ISECommandBarControl
    {
    }

    /// <summary>
    /// The Teamcenter object that Application.SolidEdgeTCE returns; no caller reaches a member
    /// through it.
    /// </summary>
    [ComImport, Guid("A648E260-0EF3-43B2-9D5A-CC960D186CBC"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface SolidEdgeTCE
    {
    }

    /// <summary>
    /// Units of a linear style (LinearStyle.Units). No caller names a member.
    /// </summary>
    public enum StyleUnitsConstant
    {
    }

    /// <summary>
    /// Area type of AddSurfaceAreaSensor.
    /// </summary>
    public enum SurfaceAreaSensorAreaTypeConstants
    {
        /// <summary>
        /// No explicit values, so these members are 0, 1 and 2 in declaration order; for example
        /// `seSurfaceAreaSensorNeutral` is 2. Reordering the members changes the numbers the host
        /// receives.
        /// </summary>
        seSurfaceAreaSensorArea,
        seSurfaceAreaSensorResidual,
        seSurfaceAreaSensorNeutral
    }

    /// <summary>
    /// Selection type of AddSurfaceAreaSensor.
    /// </summary>
    public enum SurfaceAreaSensorSelectionTypeConstants
    {
        /// <summary>
        /// `seSurfaceAreaSensorBend` is 0 and `seSurfaceAreaSensorFace` is 1, by position.
        /// </summary>
        seSurfaceAreaSensorBend,
        seSurfaceAreaSensorFace
    }

    /// <summary>
    /// Vtable form of the command bar button events, as ISECommandBarButtonEvents_SinkHelper
    /// implements them.
    /// </summary>
    [ComImport, Guid("93CB4350-8344-4165-A6AB-602D42A665EC"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), TypeLibType(384)]
    public interface ISECommandBarButtonEvents
    {
        /// <summary>
        /// `Click` is slot 0 of the event vtable, and its order must match the source.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Click();
        /// <summary>
        /// Both ids are plain ints passed by value, so the handler cannot return anything through
        /// them.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Help([In] int TopicID, [In] int ContextId);
        /// <summary>
        /// Last event slot.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void UpdateUI();
    }

    /// <summary>
    /// `ComVisible(false)` keeps these handler types out of COM. Each signature mirrors the sink
    /// method with the same name.
    /// </summary>
    [ComVisible(false)]
    public delegate void ISECommandBarButtonEvents_ClickEventHandler();
    /// <summary>
    /// The parameters must stay in the order `TopicID` then `ContextId` to match
    /// `ISECommandBarButtonEvents.Help`.
    /// </summary>
    [ComVisible(false)]
    public delegate void ISECommandBarButtonEvents_HelpEventHandler([In] int TopicID, [In] int ContextId);
    [ComVisible(false)]
    public delegate void ISECommandBarButtonEvents_UpdateUIEventHandler();

    /// <summary>
    /// Feature library document notifications, as ISEFeatureLibraryEvents_SinkHelper implements them.
    /// </summary>
    [ComImport, Guid("197948A5-F72F-47B6-B371-B975988B3FDA"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), TypeLibType(384)]
    public interface ISEFeatureLibraryEvents
    {
        /// <summary>
        /// Document names arrive as BSTR strings and are marshalled to .NET strings.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AfterFeatureLibraryDocumentCreated([In, MarshalAs(UnmanagedType.BStr)] string DocumentName);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AfterFeatureLibraryDocumentDeleted([In, MarshalAs(UnmanagedType.BStr)] string DocumentName);
        /// <summary>
        /// A rename carries two names, the old full name first and the new one second.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AfterFeatureLibraryDocumentRenamed([In, MarshalAs(UnmanagedType.BStr)] string OldFullName, [In, MarshalAs(UnmanagedType.BStr)] string NewFullName);
    }

    /// <summary>
    /// Each delegate repeats the BSTR marshalling of its sink method so that the signatures match
    /// exactly.
    /// </summary>
    [ComVisible(false)]
    public delegate void ISEFeatureLibraryEvents_AfterFeatureLibraryDocumentCreatedEventHandler([In, MarshalAs(UnmanagedType.BStr)] string DocumentName);
    [ComVisible(false)]
    public delegate void ISEFeatureLibraryEvents_AfterFeatureLibraryDocumentDeletedEventHandler([In, MarshalAs(UnmanagedType.BStr)] string DocumentName);
    /// <summary>
    /// Same parameter order as `AfterFeatureLibraryDocumentRenamed`: old full name, then new.
    /// </summary>
    [ComVisible(false)]
    public delegate void ISEFeatureLibraryEvents_AfterFeatureLibraryDocumentRenamedEventHandler([In, MarshalAs(UnmanagedType.BStr)] string OldFullName, [In, MarshalAs(UnmanagedType.BStr)] string NewFullName);

    /// <summary>
    /// Delegates of the two IGL display events that carry an argument.
    /// </summary>
    [ComVisible(false)]
    public delegate void ISEIGLDisplayEvents_BeginIGLMainDisplayEventHandler([In, MarshalAs(UnmanagedType.IUnknown)] object SDVApp);
    /// <summary>
    /// Same shape as the Begin delegate; `SDVApp` arrives as a bare IUnknown object.
    /// </summary>
    [ComVisible(false)]
    public delegate void ISEIGLDisplayEvents_EndIGLMainDisplayEventHandler([In, MarshalAs(UnmanagedType.IUnknown)] object SDVApp);

    /// <summary>
    /// Same pattern as DISEViewEvents_SinkHelper, for the vtable ISEViewEvents.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class ISEViewEvents_SinkHelper : ISEViewEvents
    {
        /// <summary>
        /// Public delegate fields, one per event. A null field means no handler, and the matching
        /// sink method then does nothing.
        /// </summary>
        public ISEViewEvents_StyleChangedEventHandler m_StyleChangedDelegate;
        public ISEViewEvents_DestroyedEventHandler m_DestroyedDelegate;
        public ISEViewEvents_ChangedEventHandler m_ChangedDelegate;
        /// <summary>
        /// The constructor sets this to 0, and no other code in this class reads or writes it.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// COM calls this method when the style changes. It forwards to the stored delegate, and a
        /// call made while no handler is set is dropped silently.
        /// </summary>
        public void StyleChanged()
        {
            // This check is what makes an unset handler a no-op instead of a
            // `NullReferenceException`.
            if (m_StyleChangedDelegate != null)
            {
                m_StyleChangedDelegate();
            }
        }

        /// <summary>
        /// Same forwarding for the destroyed notification.
        /// </summary>
        public void Destroyed()
        {
            if (m_DestroyedDelegate != null)
            {
                m_DestroyedDelegate();
            }
        }

        /// <summary>
        /// Same forwarding for the changed notification.
        /// </summary>
        public void Changed()
        {
            if (m_ChangedDelegate != null)
            {
                m_ChangedDelegate();
            }
        }

        /// <summary>
        /// Internal, so only code inside this assembly can create a helper. The helper starts with
        /// no handlers and a cookie of 0.
        /// </summary>
        internal ISEViewEvents_SinkHelper()
        {
            // These assignments repeat the field defaults, so a new helper forwards nothing until
            // a delegate is stored.
            m_dwCookie = 0;
            m_StyleChangedDelegate = null;
            m_DestroyedDelegate = null;
            m_ChangedDelegate = null;
        }
    }

    // Event interfaces that the event providers implement. The providers add and remove handlers
    // through their own add_/remove_ methods, so these interfaces only name the source interface
    // and its provider.

    [ComVisible(false), ComEventInterface(typeof(DISEAddInEvents), typeof(DISEAddInEvents_EventProvider))]
    public interface DISEAddInEvents_Event
    {
    }

    /// <summary>
    /// Each of these interfaces has no members of its own. The attribute names the source interface
    /// and the provider type that adds and removes handlers for it.
    /// </summary>
    [ComVisible(false), ComEventInterface(typeof(DISEApplicationWindowEvents), typeof(DISEApplicationWindowEvents_EventProvider))]
    public interface DISEApplicationWindowEvents_Event
    {
    }

    /// <summary>
    /// Pairs the D-prefixed command bar button source with its provider. The vtable form is paired
    /// separately further down.
    /// </summary>
    [ComVisible(false), ComEventInterface(typeof(DISECommandBarButtonEvents), typeof(DISECommandBarButtonEvents_EventProvider))]
    public interface DISECommandBarButtonEvents_Event
    {
    }

    [ComVisible(false), ComEventInterface(typeof(DISECommandEvents), typeof(DISECommandEvents_EventProvider))]
    public interface DISECommandEvents_Event
    {
    }

    [ComVisible(false), ComEventInterface(typeof(DISECommandWindowEvents), typeof(DISECommandWindowEvents_EventProvider))]
    public interface DISECommandWindowEvents_Event
    {
    }

    /// <summary>
    /// Document events from the D-prefixed source interface.
    /// </summary>
    [ComVisible(false), ComEventInterface(typeof(DISEDocumentEvents), typeof(DISEDocumentEvents_EventProvider))]
    public interface DISEDocumentEvents_Event
    {
    }

    [ComVisible(false), ComEventInterface(typeof(DISEFileUIEvents), typeof(DISEFileUIEvents_EventProvider))]
    public interface DISEFileUIEvents_Event
    {
    }

    /// <summary>
    /// Mouse events from the D-prefixed source interface.
    /// </summary>
    [ComVisible(false), ComEventInterface(typeof(DISEMouseEvents), typeof(DISEMouseEvents_EventProvider))]
    public interface DISEMouseEvents_Event
    {
    }

    /// <summary>
    /// View events from the D-prefixed source. The vtable `ISEViewEvents` is paired near the end of
    /// this file.
    /// </summary>
    [ComVisible(false), ComEventInterface(typeof(DISEViewEvents), typeof(DISEViewEvents_EventProvider))]
    public interface DISEViewEvents_Event
    {
    }

    /// <summary>
    /// Last of the D-prefixed pairings.
    /// </summary>
    [ComVisible(false), ComEventInterface(typeof(DISEhDCDisplayEvents), typeof(DISEhDCDisplayEvents_EventProvider))]
    public interface DISEhDCDisplayEvents_Event
    {
    }

    /// <summary>
    /// From here on, each source interface has the ISE prefix.
    /// </summary>
    [ComVisible(false), ComEventInterface(typeof(ISEAddInEvents), typeof(ISEAddInEvents_EventProvider))]
    public interface ISEAddInEvents_Event
    {
    }

    [ComVisible(false), ComEventInterface(typeof(ISEApplicationWindowEvents), typeof(ISEApplicationWindowEvents_EventProvider))]
    public interface ISEApplicationWindowEvents_Event
    {
    }

    /// <summary>
    /// The source is a single-event interface, and it is paired the same way as the multi-event
    /// ones.
    /// </summary>
    [ComVisible(false), ComEventInterface(typeof(ISEApplicationV8AfterDocumentOpenEvent), typeof(ISEApplicationV8AfterDocumentOpenEvent_EventProvider))]
    public interface ISEApplicationV8AfterDocumentOpenEvent_Event
    {
    }

    [ComVisible(false), ComEventInterface(typeof(ISEAssemblyRecomputeEvents), typeof(ISEAssemblyRecomputeEvents_EventProvider))]
    public interface ISEAssemblyRecomputeEvents_Event
    {
    }

    /// <summary>
    /// Pairs `ISECommandBarButtonEvents` declared above. Its three delegates are the handler types
    /// for `Click`, `Help` and `UpdateUI`.
    /// </summary>
    [ComVisible(false), ComEventInterface(typeof(ISECommandBarButtonEvents), typeof(ISECommandBarButtonEvents_EventProvider))]
    public interface ISECommandBarButtonEvents_Event
    {
    }

    /// <summary>
    /// Pairs the command events whose key handlers take a `ref` key code.
    /// </summary>
    [ComVisible(false), ComEventInterface(typeof(ISECommandEvents), typeof(ISECommandEvents_EventProvider))]
    public interface ISECommandEvents_Event
    {
    }

    [ComVisible(false), ComEventInterface(typeof(ISECommandWindowEvents), typeof(ISECommandWindowEvents_EventProvider))]
    public interface ISECommandWindowEvents_Event
    {
    }

    [ComVisible(false), ComEventInterface(typeof(ISEDividePartEvents), typeof(ISEDividePartEvents_EventProvider))]
    public interface ISEDividePartEvents_Event
    {
    }

    [ComVisible(false), ComEventInterface(typeof(ISEDocumentEvents), typeof(ISEDocumentEvents_EventProvider))]
    public interface ISEDocumentEvents_Event
    {
    }

    [ComVisible(false), ComEventInterface(typeof(ISEDrawingViewEvents), typeof(ISEDrawingViewEvents_EventProvider))]
    public interface ISEDrawingViewEvents_Event
    {
    }

    [ComVisible(false), ComEventInterface(typeof(ISEFamilyOfPartsEvents), typeof(ISEFamilyOfPartsEvents_EventProvider))]
    public interface ISEFamilyOfPartsEvents_Event
    {
    }

    [ComVisible(false), ComEventInterface(typeof(ISEFamilyOfPartsExEvents), typeof(ISEFamilyOfPartsExEvents_EventProvider))]
    public interface ISEFamilyOfPartsExEvents_Event
    {
    }

    /// <summary>
    /// Pairs `ISEFeatureLibraryEvents` declared above with its provider. The three document-name
    /// delegates above serve as its handler types.
    /// </summary>
    [ComVisible(false), ComEventInterface(typeof(ISEFeatureLibraryEvents), typeof(ISEFeatureLibraryEvents_EventProvider))]
    public interface ISEFeatureLibraryEvents_Event
    {
    }

    [ComVisible(false), ComEventInterface(typeof(ISEFileUIEvents), typeof(ISEFileUIEvents_EventProvider))]
    public interface ISEFileUIEvents_Event
    {
    }

    /// <summary>
    /// IGL display events. Only the Begin and End main-display delegates declared above carry an
    /// argument.
    /// </summary>
    [ComVisible(false), ComEventInterface(typeof(ISEIGLDisplayEvents), typeof(ISEIGLDisplayEvents_EventProvider))]
    public interface ISEIGLDisplayEvents_Event
    {
    }

    [ComVisible(false), ComEventInterface(typeof(ISEModelRecomputeEvents), typeof(ISEModelRecomputeEvents_EventProvider))]
    public interface ISEModelRecomputeEvents_Event
    {
    }

    [ComVisible(false), ComEventInterface(typeof(ISEMouseEvents), typeof(ISEMouseEvents_EventProvider))]
    public interface ISEMouseEvents_Event
    {
    }

    [ComVisible(false), ComEventInterface(typeof(ISENewFileUIEvents), typeof(ISENewFileUIEvents_EventProvider))]
    public interface ISENewFileUIEvents_Event
    {
    }

    [ComVisible(false), ComEventInterface(typeof(ISEPartsListEvents), typeof(ISEPartsListEvents_EventProvider))]
    public interface ISEPartsListEvents_Event
    {
    }

    [ComVisible(false), ComEventInterface(typeof(ISEShortCutMenuEvents), typeof(ISEShortCutMenuEvents_EventProvider))]
    public interface ISEShortCutMenuEvents_Event
    {
    }

    /// <summary>
    /// Pairs the vtable `ISEViewEvents`. `ISEViewEvents_SinkHelper` above implements this source
    /// and forwards its three notifications.
    /// </summary>
    [ComVisible(false), ComEventInterface(typeof(ISEViewEvents), typeof(ISEViewEvents_EventProvider))]
    public interface ISEViewEvents_Event
    {
    }

    /// <summary>
    /// Last pairing in the file.
    /// </summary>
    [ComVisible(false), ComEventInterface(typeof(ISEhDCDisplayEvents), typeof(ISEhDCDisplayEvents_EventProvider))]
    public interface ISEhDCDisplayEvents_Event
    {
    }

}
