/*
 * Handler signature for the after-modify event: the document and the object as IDispatch, the
 * ObjectType, and a seAssemblyEventConstants value that describes the modification.
 */
namespace SolidEdge.Framework.Interop
{
    using System;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void ISEAssemblyRecomputeEvents_AfterModifyEventHandler([In, MarshalAs(UnmanagedType.IDispatch)] object theDocument, [In, MarshalAs(UnmanagedType.IDispatch)] object Object, ObjectType Type, [ComAliasName("SolidEdge.Framework.Interop.seAssemblyEventConstants")] seAssemblyEventConstants ModifyType);
}
