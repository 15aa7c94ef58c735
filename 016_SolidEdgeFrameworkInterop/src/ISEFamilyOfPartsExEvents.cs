/*
 * Declares an extended family-of-parts event sink with its own GUID, so it is registered apart
 * from the older interface. Its creation callback adds a DocumentExists flag. The rename and
 * delete callbacks keep the earlier signatures, and each of the three has a matching non-COM
 * delegate.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
	[TypeLibType(TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FOleAutomation)]
	[Guid("DD8A8F60-B2AF-4BFD-A106-99D3717A7650")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[ComImport]
	public interface ISEFamilyOfPartsExEvents
	{
		/// <summary>
		/// DocumentExists has no MarshalAs, so the default COM marshaling for bool applies and it
		/// arrives as VARIANT_BOOL. Adding this parameter changes the vtable signature, so it
		/// cannot stand in for the older interface's method.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void AfterMemberDocumentCreated([In][MarshalAs(UnmanagedType.IDispatch)] object theMember, [In] bool DocumentExists);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void AfterMemberDocumentRenamed([In][MarshalAs(UnmanagedType.IDispatch)] object theMember, [In][MarshalAs(UnmanagedType.BStr)] string OldName);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void BeforeMemberDocumentDeleted([In][MarshalAs(UnmanagedType.IDispatch)] object theMember);
	}

	[ComVisible(false)]
	public delegate void ISEFamilyOfPartsExEvents_AfterMemberDocumentCreatedEventHandler([In][MarshalAs(UnmanagedType.IDispatch)] object theMember, [In] bool DocumentExists);

	[ComVisible(false)]
	public delegate void ISEFamilyOfPartsExEvents_AfterMemberDocumentRenamedEventHandler([In][MarshalAs(UnmanagedType.IDispatch)] object theMember, [In][MarshalAs(UnmanagedType.BStr)] string OldName);

	[ComVisible(false)]
	public delegate void ISEFamilyOfPartsExEvents_BeforeMemberDocumentDeletedEventHandler([In][MarshalAs(UnmanagedType.IDispatch)] object theMember);
}
