/*
 * Handler signature for the before-delete event: the document and the object about to be deleted
 * as IDispatch, plus the object's ObjectType.
 */
namespace SolidEdge.Framework.Interop
{
    using System;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void ISEAssemblyRecomputeEvents_BeforeDeleteEventHandler([In, MarshalAs(UnmanagedType.IDispatch)] object theDocument, [In, MarshalAs(UnmanagedType.IDispatch)] object Object, ObjectType Type);
}
