/*
 * Declares a sink for display passes. BeginDisplay and EndDisplay bracket a display.
 * BeginIGLMainDisplay and EndIGLMainDisplay bracket the main IGL pass and receive a graphics
 * object. Two delegates mirror the parameterless callbacks.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
    [TypeLibType(TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FOleAutomation)]
    [Guid("177AFED7-CBF3-11D2-9230-00C04F79BE98")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [ComImport]
    public interface ISEIGLDisplayEvents
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void BeginDisplay();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void EndDisplay();
        /// <summary>
        /// pGL is passed as IUnknown, not IDispatch, so late binding cannot be used on it. A
        /// handler must cast it to a concrete interface before using it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void BeginIGLMainDisplay([In][MarshalAs(UnmanagedType.IUnknown)] object pGL);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void EndIGLMainDisplay([In][MarshalAs(UnmanagedType.IUnknown)] object pIGL);
    }

    [ComVisibleAttribute(false)]
    public delegate void ISEIGLDisplayEvents_BeginDisplayEventHandler();
    [ComVisibleAttribute(false)]
    public delegate void ISEIGLDisplayEvents_EndDisplayEventHandler();
} 
