#pragma warning disable CS1591

namespace SolidEdge.Framework.Interop
{
	using System;
	using System.Reflection;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;

	/// <summary>
	/// Calls on this dispatch-only interface are made through IDispatch by DispId rather than by
	/// vtable slot, so member order here does not matter but each DispId must match the server's.
	/// DefaultMember lets late-bound callers index the collection without naming Item.
	/// </summary>
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FDispatchable)]
	[Guid("E4D115C0-4999-11CE-A82A-08003601E855")]
	[DefaultMember("Item")]
	[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	public interface LinearStyles
	{
		[DispId(3)]
		int Count
		{
			[DispId(3)]
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(4)]
		object Parent
		{
			[DispId(4)]
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.IDispatch)]
			get;
		}

		[DispId(10)]
		object Application
		{
			[DispId(10)]
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.IDispatch)]
			get;
		}

		/// <summary>
		/// Index is marshalled as a VARIANT, so this one method takes whatever index types the
		/// server accepts.
		/// </summary>
		[DispId(0)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		LinearStyle Item([In][MarshalAs(UnmanagedType.Struct)]
			object Index);

		/// <summary>
		/// DispId -4 is the standard new-enumerator id, and TypeLibFunc 65 combines the restricted
		/// (1) and hidden (64) flags. The custom marshaler wraps the returned IEnumVARIANT as an
		/// IEnumerator so foreach works on the collection.
		/// </summary>
		[TypeLibFunc(65)]
		[DispId(-4)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
		global::System.Collections.IEnumerator GetEnumerator();

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(100)]
		[return: MarshalAs(UnmanagedType.Interface)]
		LinearStyle Add([In][MarshalAs(UnmanagedType.BStr)] string Name, [In][MarshalAs(UnmanagedType.BStr)] string Parent);

		[DispId(101)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void Remove([In][MarshalAs(UnmanagedType.BStr)] string Name);

		/// <summary>
		/// Both accessors share DispId 102; the runtime tells them apart by the property-get and
		/// property-put invoke flags.
		/// </summary>
		[DispId(102)]
		string Active
		{
			[DispId(102)]
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[DispId(102)]
			[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}
	}
}

namespace SolidEdge.Framework.Interop
{
	/// <summary>
	/// Values are implicit, 0 to 2 in declaration order, so reordering members changes the number
	/// sent to the server.
	/// </summary>
	public enum LinksUpdateOption
	{
		igNoLinksUpdate,
		igLinksUpdateWithDefpath,
		igLinksUpdateWithAltPath
	}
}

namespace SolidEdge.Framework.Interop
{
	using System;
	using System.Reflection;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;

	/// <summary>
	/// DefaultMember names GetMaterialList, so a late-bound default call on this object goes to
	/// DispId 0.
	/// </summary>
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FDispatchable)]
	[Guid("E25441E6-A8EC-4907-B3C5-0454EE164E1D")]
	[DefaultMember("GetMaterialList")]
	[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	public interface MatTable
	{
		/// <summary>
		/// Both results come back through out parameters: the material count and a VARIANT whose
		/// contents the server defines.
		/// </summary>
		[DispId(0)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void GetMaterialList(out int plNumMaterials, [MarshalAs(UnmanagedType.Struct)] out object listOfMaterials);

		[DispId(1)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void SetActiveDocument([MarshalAs(UnmanagedType.IDispatch)] object pDocument);

		/// <summary>
		/// The property count and the VARIANT property list are passed separately, so the caller
		/// must keep lNumProps consistent with varPropList.
		/// </summary>
		[DispId(2)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void AddMaterial([In][MarshalAs(UnmanagedType.BStr)] string bstrMatName, [In] int lNumProps, [In][MarshalAs(UnmanagedType.Struct)] object varPropList, [In][MarshalAs(UnmanagedType.BStr)] string bstrFaceStyle, [In][MarshalAs(UnmanagedType.BStr)] string bstrFillStyle, [In][MarshalAs(UnmanagedType.BStr)] string bstrVSPlusStyle);

		[DispId(3)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void GetMatPropValue([In][MarshalAs(UnmanagedType.BStr)] string bstrMatName, [In][ComAliasName("SolidEdge.Framework.Interop.MatTablePropIndex")] MatTablePropIndex lPropIndex, [MarshalAs(UnmanagedType.Struct)] out object varPropValue);

		[DispId(4)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void SetMatPropValue([In][MarshalAs(UnmanagedType.BStr)] string bstrMatName, [In][ComAliasName("SolidEdge.Framework.Interop.MatTablePropIndex")] MatTablePropIndex lPropIndex, [In][MarshalAs(UnmanagedType.Struct)] object varPropValue);

		[DispId(5)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void DeleteMaterial([In][MarshalAs(UnmanagedType.BStr)] string bstrMatName);

		[DispId(6)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void ApplyMaterial([In][MarshalAs(UnmanagedType.IDispatch)] object pDocument, [In][MarshalAs(UnmanagedType.BStr)] string bstrMatName);

		[DispId(7)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void GetMatLibFileName([MarshalAs(UnmanagedType.Struct)] out object varMatLibName);

		[DispId(8)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void WriteMatLibFileFromXML([In][MarshalAs(UnmanagedType.BStr)] string bstrXMLFile, [In][MarshalAs(UnmanagedType.BStr)] string bstrMatLibName);

		[DispId(9)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void WriteMaterialDataToXML([In][MarshalAs(UnmanagedType.BStr)] string bstrXMLFile);
	}
}

namespace SolidEdge.Framework.Interop
{
	/// <summary>
	/// Values are explicit and not contiguous, jumping from 3 to 20 through 31, so each number must
	/// match the one the server expects for that property.
	/// </summary>
	public enum MatTablePropIndex
	{
		seMaterialName = 3,
		seFaceStyle = 20,
		seFillStyle = 21,
		seVSPlusStyle = 22,
		seDensity = 23,
		seCoefOfThermalExpansion = 24,
		seThermalConductivity = 25,
		seSpecificHeat = 26,
		seModulusElasticity = 27,
		sePoissonRatio = 28,
		seYieldStress = 29,
		seUltimateStress = 30,
		seElongation = 31
	}
}

namespace SolidEdge.Framework.Interop
{
	/// <summary>
	/// Has the same names and values as MatTablePropIndex, so a plain cast converts between the
	/// two; only MatTablePropIndex appears in the MatTable signatures above.
	/// </summary>
	public enum MatTablePropIndexConstants
	{
		seMaterialName = 3,
		seFaceStyle = 20,
		seFillStyle = 21,
		seVSPlusStyle = 22,
		seDensity = 23,
		seCoefOfThermalExpansion = 24,
		seThermalConductivity = 25,
		seSpecificHeat = 26,
		seModulusElasticity = 27,
		sePoissonRatio = 28,
		seYieldStress = 29,
		seUltimateStress = 30,
		seElongation = 31
	}
}

#pragma warning restore CS1591
