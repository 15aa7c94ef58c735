/*
 * Declares the late-bound COM contract for a Solid Edge command bar button, so .NET code can read
 * and change its caption, face, help, visibility and state, and can run or delete it. Because the
 * interface is dispatch-only, each call goes through IDispatch by the member's DispId, so member
 * order here has no effect but each DispId must match the server's.
 */
namespace SolidEdge.Framework.Interop
{
	using System.Runtime.InteropServices;

	#region CommandBarButton Interface

	/// <summary>
	/// With ComImport and this Guid, a cast of a COM object to this interface succeeds only if the
	/// object answers QueryInterface for this interface ID; no managed code implements it.
	/// </summary>
	[ComImport]
	[Guid("1D3DA505-9BFF-11D1-BA96-080036230602")]
	[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	[TypeLibType(TypeLibTypeFlags.FDispatchable)]
	public interface CommandBarButton
	{
		[DispId(0x10010001)]
		[return: MarshalAs(UnmanagedType.IDispatch)]
		object Application { get; }

		[DispId(0x10010002)]
		bool BeginGroup { get; set; }

		[DispId(0x10010003)]
		bool BuiltIn { get; }

		[DispId(0x10010004)]
		bool BuiltInFace { get; set; }

		/// <summary>
		/// Strings cross as BSTR both ways, and In on the setter marks the value as passed only
		/// into the server.
		/// </summary>
		[DispId(0x10010005)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string Caption { get; [param: MarshalAs(UnmanagedType.BStr)] [param: In] set; }

		[DispId(0x10010006)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string DescriptionText { get; [param: MarshalAs(UnmanagedType.BStr)] [param: In] set; }

		[DispId(0x10010007)]
		bool Enabled { get; set; }

		[DispId(0x10010008)]
		int FaceId { get; set; }

		[DispId(0x10010009)]
		int Height { get; }

		[DispId(0x1001000a)]
		int HelpContextId { get; set; }

		[DispId(0x1001000b)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string HelpFile { get; [param: MarshalAs(UnmanagedType.BStr)] [param: In] set; }

		[DispId(0x1001000c)]
		int Id { get; }

		[DispId(0x1001000d)]
		int Index { get; }

		[DispId(0x1001000e)]
		int Left { get; }

		[DispId(0x1001000f)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string OnAction { get; [param: MarshalAs(UnmanagedType.BStr)] [param: In] set; }

		[DispId(0x10010010)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string ParameterText { get; [param: MarshalAs(UnmanagedType.BStr)] [param: In] set; }

		/// <summary>
		/// Parent comes back typed as CommandBar rather than as a bare IDispatch, so callers need
		/// no cast.
		/// </summary>
		[DispId(0x10010011)]
		[return: MarshalAs(UnmanagedType.Interface)]
		CommandBar Parent { get; }

		[DispId(0x10010012)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string ShortcutText { get; [param: MarshalAs(UnmanagedType.BStr)] [param: In] set; }

		[DispId(0x10010013)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string Tag { get; [param: MarshalAs(UnmanagedType.BStr)] [param: In] set; }

		[DispId(0x10010014)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string TooltipText { get; [param: MarshalAs(UnmanagedType.BStr)] [param: In] set; }

		[DispId(0x10010015)]
		int Top { get; }

		[DispId(0x10010016)]
		SeControlType Type { get; }

		[DispId(0x10010017)]
		bool Visible { get; set; }

		[DispId(0x10010018)]
		int Width { get; }

		/// <summary>
		/// Temporary is marshaled as a VARIANT, and because it is Optional a C# caller may leave it
		/// out, which passes a missing-argument value.
		/// </summary>
		[DispId(0x10010019)]
		void Delete([Optional, In, MarshalAs(UnmanagedType.Struct)] object Temporary);

		[DispId(0x1001001a)]
		void Execute();

		[DispId(0x1001001b)]
		void Help();

		[DispId(0x1001001c)]
		void LoadFace([MarshalAs(UnmanagedType.BStr)] string Face);

		/// <summary>
		/// This member returns a bare IUnknown, so callers must cast it to an event interface
		/// themselves.
		/// </summary>
		[DispId(0x10030002)]
		[return: MarshalAs(UnmanagedType.IUnknown)]
		object CommandBarButtonEvents { get; }

		[DispId(0x10030006)]
		SeButtonState State { get; set; }

		[DispId(0x10030007)]
		SeButtonStyle Style { get; set; }
	}

	#endregion
}
