/*
 * Declares a sink that lets managed code answer file-related UI requests: open, save as, new, save
 * as image, place part and create part in place. Each callback returns results through out BSTR
 * parameters instead of a return value. Six delegates with identical parameter lists let handlers
 * be wired up separately.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
	[TypeLibType(TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FOleAutomation)]
	[Guid("ECC667A1-A4AA-11D1-AECC-08003616CE02")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[ComImport]
	public interface ISEFileUIEvents
	{
		/// <summary>
		/// Both strings are out parameters, so the handler must assign Filename and AppendToTitle
		/// before returning. The caller reads them back from the BSTRs the runtime allocates.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void OnFileOpenUI([MarshalAs(UnmanagedType.BStr)] out string Filename, [MarshalAs(UnmanagedType.BStr)] out string AppendToTitle);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void OnFileSaveAsUI([MarshalAs(UnmanagedType.BStr)] out string Filename, [MarshalAs(UnmanagedType.BStr)] out string AppendToTitle);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void OnFileNewUI([MarshalAs(UnmanagedType.BStr)] out string Filename, [MarshalAs(UnmanagedType.BStr)] out string AppendToTitle);

		/// <summary>
		/// Width, Height and ImageQuality are in/out. The caller supplies starting values and sees
		/// any changes the handler makes. For example, a handler that leaves Width at 800 hands 800
		/// back unchanged. Filename and AppendToTitle are still pure outputs.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void OnFileSaveAsImageUI([MarshalAs(UnmanagedType.BStr)] out string Filename, [MarshalAs(UnmanagedType.BStr)] out string AppendToTitle, [In][Out] ref int Width, [In][Out] ref int Height, [In][Out] ref SeImageQualityType ImageQuality);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void OnPlacePartUI([MarshalAs(UnmanagedType.BStr)] out string Filename, [MarshalAs(UnmanagedType.BStr)] out string AppendToTitle);

		/// <summary>
		/// A third out string, Template, is added here. A handler must set all three before
		/// returning.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void OnCreateInPlacePartUI([MarshalAs(UnmanagedType.BStr)] out string Filename, [MarshalAs(UnmanagedType.BStr)] out string AppendToTitle, [MarshalAs(UnmanagedType.BStr)] out string Template);
	}

	/// <summary>
	/// These delegates are standalone types, so their order here need not follow the interface's
	/// vtable order. Only their parameter lists must match the methods they mirror.
	/// </summary>
	[ComVisible(false)]
	public delegate void ISEFileUIEvents_OnCreateInPlacePartUIEventHandler([MarshalAs(UnmanagedType.BStr)] out string Filename, [MarshalAs(UnmanagedType.BStr)] out string AppendToTitle, [MarshalAs(UnmanagedType.BStr)] out string Template);

	[ComVisible(false)]
	public delegate void ISEFileUIEvents_OnFileNewUIEventHandler([MarshalAs(UnmanagedType.BStr)] out string Filename, [MarshalAs(UnmanagedType.BStr)] out string AppendToTitle);

	[ComVisible(false)]
	public delegate void ISEFileUIEvents_OnFileOpenUIEventHandler([MarshalAs(UnmanagedType.BStr)] out string Filename, [MarshalAs(UnmanagedType.BStr)] out string AppendToTitle);

	[ComVisible(false)]
	public delegate void ISEFileUIEvents_OnFileSaveAsImageUIEventHandler([MarshalAs(UnmanagedType.BStr)] out string Filename, [MarshalAs(UnmanagedType.BStr)] out string AppendToTitle, [In][Out] ref int Width, [In][Out] ref int Height, [In][Out] ref SeImageQualityType ImageQuality);

	[ComVisible(false)]
	public delegate void ISEFileUIEvents_OnFileSaveAsUIEventHandler([MarshalAs(UnmanagedType.BStr)] out string Filename, [MarshalAs(UnmanagedType.BStr)] out string AppendToTitle);

	[ComVisible(false)]
	public delegate void ISEFileUIEvents_OnPlacePartUIEventHandler([MarshalAs(UnmanagedType.BStr)] out string Filename, [MarshalAs(UnmanagedType.BStr)] out string AppendToTitle);
}
