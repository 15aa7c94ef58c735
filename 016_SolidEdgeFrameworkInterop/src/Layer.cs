/*
 * Declares the late-bound COM contract for a layer: its Application, Parent, Key, editable Name
 * and Description, Delete and Activate, global Show and Locatable flags, the same kinds of
 * operations taking a Context object, and attribute-set lookup. Every call goes to the COM server
 * through IDispatch by DispId, with bodies supplied by the runtime, so no layer state is kept on
 * the managed side. Strings cross as BSTRs and object values as IDispatch pointers.
 */
namespace SolidEdge.Framework.Interop
{

	using System;
	using System.Runtime.InteropServices;
	using System.Runtime.CompilerServices;

	/// <summary>
	/// InterfaceType(2) is InterfaceIsIDispatch and TypeLibType(4096) marks the interface
	/// dispatchable, so members bind by DispId rather than by declaration order; the GUID must
	/// match the server's interface for a cast from a COM object to succeed.
	/// </summary>
	[ComImport()]
	[Guid("296B0542-E53B-11CE-9DFA-08003601E012")]
	[TypeLibType(4096)]
	[InterfaceType(2)]
	public interface Layer
	{
		[DispId(0)]
		Application Application
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[return: MarshalAs(UnmanagedType.Interface)]
			[DispId(0)]
			get;
		}

		[DispId(1)]
		object Parent
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[return: MarshalAs(UnmanagedType.IDispatch)]
			[DispId(1)]
			get;
		}

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(2)]
		void Delete();

		[DispId(3)]
		bool IsEmpty
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(3)]
			get;
		}

		[DispId(4)]
		string Key
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[DispId(4)]
			get;
		}

		[DispId(5)]
		string Name
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[DispId(5)]
			get;
			// The setter takes the new name as an In BSTR; only Name, Description, Show and
			// Locatable accept writes.
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(5)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		[DispId(6)]
		string Description
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[DispId(6)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(6)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(7)]
		void Activate();

		[DispId(8)]
		bool Show
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(8)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(8)]
			[param: In]
			set;
		}

		/// <summary>
		/// Locatable carries DispId 14 though it sits between DispIds 8 and 9; since calls bind by
		/// DispId, moving it changes nothing, but renumbering it would invoke a different server
		/// member.
		/// </summary>
		[DispId(14)]
		bool Locatable
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(14)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(14)]
			[param: In]
			set;
		}

		/// <summary>
		/// Each Context method takes its argument In only, marshaled as IDispatch; these return
		/// void, while IsShownInContext and IsLocatableInContext return a bool for the same kind of
		/// argument.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(9)]
		void ShowInContext([In][MarshalAs(UnmanagedType.IDispatch)] object Context);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(10)]
		void HideInContext([In][MarshalAs(UnmanagedType.IDispatch)] object Context);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(11)]
		void MakeLocatableInContext([In][MarshalAs(UnmanagedType.IDispatch)] object Context);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(12)]
		void MakeNonLocatableInContext([In][MarshalAs(UnmanagedType.IDispatch)] object Context);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(13)]
		void ActivateInContext([In][MarshalAs(UnmanagedType.IDispatch)] object Context);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(15)]
		bool IsShownInContext([In][MarshalAs(UnmanagedType.IDispatch)] object Context);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(16)]
		bool IsLocatableInContext([In][MarshalAs(UnmanagedType.IDispatch)] object Context);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(17)]
		void ShowOnly();

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(18)]
		void ShowOnlyInContext([In][MarshalAs(UnmanagedType.IDispatch)] object Context);

		/// <summary>
		/// AttributeSets is returned as a bare IDispatch object, reachable only by casting to a
		/// known interface or by late binding.
		/// </summary>
		[DispId(65529)]
		object AttributeSets
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[return: MarshalAs(UnmanagedType.IDispatch)]
			[DispId(65529)]
			get;
		}

		/// <summary>
		/// IndexerName exposes this indexer as IsAttributeSetPresent, so layer["x"] in C# invokes
		/// DispId 65532 with the name as a BSTR and yields a bool; there is no setter.
		/// </summary>
		[IndexerName("IsAttributeSetPresent")]
		[DispId(65532)]
		bool this[[In][MarshalAs(UnmanagedType.BStr)] string Name]
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(65532)]
			get;
		}
	}
}
