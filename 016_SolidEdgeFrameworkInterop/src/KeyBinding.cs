/*
 * Exposes a read-only COM view of one key binding: its parent object, a numeric command ID and a
 * command string, and the key as both a string and an integer code. Every member is a getter
 * called through IDispatch by its DispId, with bodies supplied by the runtime, so nothing is
 * stored on the managed side.
 */
namespace SolidEdge.Framework.Interop
{

	using System;
	using System.Runtime.InteropServices;
	using System.Runtime.CompilerServices;

	[ComImport()]
	[Guid("7524FAC6-48F8-4D07-A048-48E49DA21713")]
	[TypeLibType(4096)]
	[InterfaceType(2)]
	public interface KeyBinding
	{
		[DispId(10)]
		object Parent
		{
			// Parent comes back as a bare IDispatch pointer typed object, so callers must cast it
			// or use late binding to reach its members.
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[return: MarshalAs(UnmanagedType.IDispatch)]
			[DispId(10)]
			get;
		}

		[DispId(11)]
		int CommandID
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(11)]
			get;
		}

		[DispId(12)]
		string CommandString
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[DispId(12)]
			get;
		}

		[DispId(13)]
		string KeyString
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[DispId(13)]
			get;
		}

		[DispId(14)]
		int KeyCode
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(14)]
			get;
		}
	}
}
