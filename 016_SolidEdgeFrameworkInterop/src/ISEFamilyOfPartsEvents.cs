/*
 * Declares the COM callback interface for member documents of a family of parts: after a member is
 * created, after it is renamed, and before it is deleted. Three delegate types repeat those
 * signatures for managed handlers and are hidden from COM. The runtime passes each member as an
 * IDispatch reference and the old name as a BSTR.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
	[TypeLibType(TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FOleAutomation)]
	[Guid("A054F88B-9C75-11D3-A3F0-0004AC969A5D")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[ComImport]
	public interface ISEFamilyOfPartsEvents
	{
		/// <summary>
		/// InternalCall means these methods have no managed body. Because the interface is
		/// IUnknown-based, calls bind by vtable slot, so the order of these methods must match the
		/// native interface.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void AfterMemberDocumentCreated([In][MarshalAs(UnmanagedType.IDispatch)] object theMember);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void AfterMemberDocumentRenamed([In][MarshalAs(UnmanagedType.IDispatch)] object theMember, [In][MarshalAs(UnmanagedType.BStr)] string OldName);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void BeforeMemberDocumentDeleted([In][MarshalAs(UnmanagedType.IDispatch)] object theMember);
	}

	[ComVisible(false)]
	public delegate void ISEFamilyOfPartsEvents_AfterMemberDocumentCreatedEventHandler([In][MarshalAs(UnmanagedType.IDispatch)] object theMember);

	[ComVisible(false)]
	public delegate void ISEFamilyOfPartsEvents_AfterMemberDocumentRenamedEventHandler([In][MarshalAs(UnmanagedType.IDispatch)] object theMember, [In][MarshalAs(UnmanagedType.BStr)] string OldName);

	[ComVisible(false)]
	public delegate void ISEFamilyOfPartsEvents_BeforeMemberDocumentDeletedEventHandler([In][MarshalAs(UnmanagedType.IDispatch)] object theMember);
}
