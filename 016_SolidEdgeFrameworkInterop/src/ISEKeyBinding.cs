/*
 * Exposes one key binding read-only: its parent object, the bound command as both an ID and a
 * string, and the key as both a string and a code.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
	[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
	[Guid("CA442117-2B8D-4346-8501-38E1E3B52AEB")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[ComImport]
	public interface ISEKeyBinding
	{
		/// <summary>
		/// DispId values are declared, but the interface is IUnknown-based and binds by vtable. The
		/// order of these five getters therefore fixes their slots.
		/// </summary>
		[DispId(10)]
		object Parent
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.IDispatch)]
			get;
		}

		[DispId(11)]
		int CommandID { [MethodImpl(MethodImplOptions.InternalCall)] get; }

		[DispId(12)]
		string CommandString
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(13)]
		string KeyString
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(14)]
		int KeyCode { [MethodImpl(MethodImplOptions.InternalCall)] get; }
	}
}
