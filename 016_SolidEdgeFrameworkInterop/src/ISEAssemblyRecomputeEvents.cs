/*
 * COM event interface for assembly changes, with callbacks before and after a recompute, after an
 * object is added, before one is deleted and after one is modified. Every callback receives the
 * document as IDispatch. The add, delete and modify callbacks also pass the affected object and
 * its ObjectType, and modify adds a seAssemblyEventConstants value for the kind of change.
 */
namespace SolidEdge.Framework.Interop
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// FNonExtensible marks the interface as fixed, and because it is IUnknown-based its methods
    /// are called by vtable slot, so declaration order matters.
    /// </summary>
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown), TypeLibType(TypeLibTypeFlags.FOleAutomation | TypeLibTypeFlags.FNonExtensible), Guid("F865F7BD-8D49-11D3-A3E6-0004AC969A5D"), ComImport]
    public interface ISEAssemblyRecomputeEvents
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void BeforeRecompute([In, MarshalAs(UnmanagedType.IDispatch)] object theDocument);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AfterRecompute([In, MarshalAs(UnmanagedType.IDispatch)] object theDocument);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AfterAdd([In, MarshalAs(UnmanagedType.IDispatch)] object theDocument, [In, MarshalAs(UnmanagedType.IDispatch)] object Object, ObjectType Type);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void BeforeDelete([In, MarshalAs(UnmanagedType.IDispatch)] object theDocument, [In, MarshalAs(UnmanagedType.IDispatch)] object Object, ObjectType Type);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AfterModify([In, MarshalAs(UnmanagedType.IDispatch)] object theDocument, [In, MarshalAs(UnmanagedType.IDispatch)] object Object, ObjectType Type, [ComAliasName("SolidEdge.Framework.Interop.seAssemblyEventConstants")] seAssemblyEventConstants ModifyType);
    }
}
