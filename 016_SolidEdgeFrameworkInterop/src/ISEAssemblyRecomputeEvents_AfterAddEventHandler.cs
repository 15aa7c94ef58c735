/*
 * Handler signature for the after-add event: the document and the added object as IDispatch, plus
 * the object's ObjectType.
 */
namespace SolidEdge.Framework.Interop
{
    using System;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void ISEAssemblyRecomputeEvents_AfterAddEventHandler([In, MarshalAs(UnmanagedType.IDispatch)] object theDocument, [In, MarshalAs(UnmanagedType.IDispatch)] object Object, ObjectType Type);
}
