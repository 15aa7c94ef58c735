/*
 * Declares a dispatch-only COM interface: the runtime turns each member call into an IDispatch
 * Invoke using the given DispId, not a vtable slot, so every DispId must match the COM object. The
 * object holds KeyBinding entries reached through Item, the enumerator or KeyBinding, and changed
 * through Add and Remove. BuildKeyCode returns an int from a modifier and a key, the same type the
 * KeyCode parameters take.
 */
using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
	[ComImport, Guid("56271F1E-7387-46C1-A78D-0CA381997917"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), DefaultMember("Item"), TypeLibType((short) 0x1000)]
		public interface Accelerator
	{
		[DispId(5)]int Count
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(5)]
			get;
		}
		[DispId(4)]
		object Parent
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(4)]
			[return: MarshalAs(UnmanagedType.IDispatch)]
			get;
		}
		/// <summary>
		/// DispId 0 together with DefaultMember("Item") makes this the default member; the index
		/// goes out as a VARIANT, so any boxed value can be passed.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0)]
		[return: MarshalAs(UnmanagedType.Interface)]
		SolidEdge.Framework.Interop.KeyBinding Item([MarshalAs(UnmanagedType.Struct), In()] object Index);
		/// <summary>
		/// DispId -4 is the standard enumerator member; the custom marshaler wraps the IEnumVARIANT
		/// it returns as an IEnumerator, which lets foreach walk the entries.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-4), TypeLibFunc((short) 0x41)]
		[return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
		System.Collections.IEnumerator GetEnumerator();
		[DispId(15)]
		SolidEdge.Framework.Interop.AcceleratorTypeConstants Type
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(15)]
			get;
		}
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(10)]
		void Reset();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(11)]
		void Remove([In()] int KeyCode);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(12)]
		[return: MarshalAs(UnmanagedType.Interface)]
		SolidEdge.Framework.Interop.KeyBinding Add([In()] int CommandID, [In()] int KeyCode);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(13)]
		[return: MarshalAs(UnmanagedType.Interface)]
		SolidEdge.Framework.Interop.KeyBinding KeyBinding([In()] int KeyCode);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(14)]
		int BuildKeyCode([In()] int KeyModifier, [In()] int Key);
	}
}
