/*
 * Declares a small dispatch-only COM interface for reading a symbol's property object. It gives
 * access to the application, the parent object, the symbol itself and the attribute sets, all
 * returned as IDispatch references typed as object. It also answers whether a named attribute set
 * exists. Each call goes through IDispatch::Invoke using the listed DispId, and nothing is stored
 * on the managed side.
 */
namespace SolidEdge.Framework.Interop
{
	using System.Runtime.InteropServices;


	[
		System.Runtime.InteropServices.ComImport,
		System.Runtime.InteropServices.GuidAttribute("64A80742-296B-11CF-A102-080036C91102"),
		System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable),
		System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)
	]
	public interface SymbolProperties
	{
		/// <summary>
		/// Typed as object here, unlike the typed Application property on Symbol2d, so callers must
		/// cast the result.
		/// </summary>
		[System.Runtime.InteropServices.DispId(10)]
		object Application
		{
			[System.Runtime.InteropServices.DispId(10)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}
		[System.Runtime.InteropServices.DispId(4)]
		object Parent
		{
			[System.Runtime.InteropServices.DispId(4)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}
		/// <summary>
		/// Returns the symbol as an IDispatch typed as object; callers cast it to Symbol2d or
		/// another interface they expect.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1)]
		object Symbol
		{
			[System.Runtime.InteropServices.DispId(1)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}
		[System.Runtime.InteropServices.DispId(65529)]
		object AttributeSets
		{
			[System.Runtime.InteropServices.DispId(65529)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}
		/// <summary>
		/// Uses the same DispId 65532 as Symbol2d's get_IsAttributeSetPresent but is declared as a
		/// read-only bool indexer. C# callers write props["setName"], and the name is sent as a
		/// BSTR.
		/// </summary>
		[System.Runtime.InteropServices.DispId(65532)]
		[System.Runtime.CompilerServices.IndexerName("IsAttributeSetPresent")]
		bool this[[System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name]
		{
			[System.Runtime.InteropServices.DispId(65532)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}
	}
}
