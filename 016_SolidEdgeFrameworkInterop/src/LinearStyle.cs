/*
 * Declares the late-bound COM contract for a linear style: name, parent name, read-only
 * description, units, color, width, dash type, dash-gap pattern and attribute sets. Unlike Layer,
 * Parent here is a read-write string rather than an object. Calls bind through IDispatch by DispId
 * with strings marshaled as BSTRs; the dash-gap pattern is written with SetDashGap and read
 * through GetDashGap, with DashGapCount as a separate read-only int.
 */
namespace SolidEdge.Framework.Interop
{

	using System;
	using System.Runtime.InteropServices;
	using System.Runtime.CompilerServices;

	[ComImport()]
	[Guid("0C60FBA0-FFE3-11CD-A82A-08003601E855")]
	[InterfaceType(2)]
	[TypeLibType(4096)]
	public interface LinearStyle
	{
		[DispId(0)]
		string Name
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[DispId(0)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(0)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		/// <summary>
		/// DispId 108 is written in decimal while its neighbours are hex; 108 is 0x6c, the one
		/// value missing from the 0x65 to 0x6d run, so the ids stay unique.
		/// </summary>
		[DispId(108)]
		string Parent
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[DispId(108)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(108)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		[DispId(0x65)]
		string Description
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[DispId(0x65)]
			get;
		}

		/// <summary>
		/// Units is typed with the StyleUnitsConstant enum and crosses to COM as its underlying
		/// integer value.
		/// </summary>
		[DispId(0x66)]
		StyleUnitsConstant Units
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(0x66)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(0x66)]
			[param: In]
			set;
		}

		[DispId(0x67)]
		int Color
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(0x67)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(0x67)]
			[param: In]
			set;
		}

		[DispId(0x68)]
		double Width
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(0x68)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(0x68)]
			[param: In]
			set;
		}

		/// <summary>
		/// nCount is passed as its own argument alongside the array, so the caller supplies both;
		/// the array goes by ref even though marked In.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(0x69)]
		void SetDashGap([In] int nCount, [In] ref double[] dDashGap, [In] bool fAutoPhase);

		[DispId(0x6a)]
		int DashGapCount
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(0x6a)]
			get;
		}

		/// <summary>
		/// All three results come back through out parameters, so the caller passes no buffer and
		/// receives a new array together with the count and the auto-phase flag.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(0x6b)]
		void GetDashGap(out int pnCount, out double[] dDashGap, out bool pfAutoPhase);

		[DispId(0x6d)]
		string DashType
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[DispId(0x6d)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(0x6d)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		[DispId(65529)]
		object AttributeSets
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[return: MarshalAs(UnmanagedType.IDispatch)]
			[DispId(65529)]
			get;
		}

		[DispId(65532)]
		[IndexerName("IsAttributeSetPresent")]
		bool this[[In][MarshalAs(UnmanagedType.BStr)] string Name]
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(65532)]
			get;
		}
	}
}
