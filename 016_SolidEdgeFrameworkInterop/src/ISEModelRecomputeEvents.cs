/*
 * Declares a sink for model recompute activity. BeforeRecompute and AfterRecompute bracket a
 * recompute, and there are callbacks for features being added, modified or deleted and for a model
 * about to be deleted. Each feature callback pairs a flag enum with the feature as IDispatch.
 * Every callback has a matching non-COM delegate.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
	[TypeLibType(TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FOleAutomation)]
	[Guid("6A89DFD1-9E7D-11D1-AECC-08003616CE02")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[ComImport]
	public interface ISEModelRecomputeEvents
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		void BeforeRecompute();

		/// <summary>
		/// The flag enums for add, delete and modify are distinct types, so a handler cannot
		/// mistake one kind of flag for another. Their values are defined on the enums themselves.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void AfterFeatureIsAdded([In] SeFeatureAddFlag AddFlag, [In][MarshalAs(UnmanagedType.IDispatch)] object Feature);

		/// <summary>
		/// The Before prefix means the feature is still present when this runs, so the handler can
		/// still read it through the IDispatch reference.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void BeforeFeatureIsDeleted([In] SeFeatureDeleteFlag DeleteFlag, [In][MarshalAs(UnmanagedType.IDispatch)] object Feature);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void AfterFeatureIsModified([In] SeFeatureModifyFlag ModifyFlag, [In][MarshalAs(UnmanagedType.IDispatch)] object Feature);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void AfterRecompute();

		/// <summary>
		/// Model is passed as IDispatch, like the features, and is still present when this runs.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void BeforeModelIsDeleted([In][MarshalAs(UnmanagedType.IDispatch)] object Model);
	}

	/// <summary>
	/// These delegates are listed in alphabetical order, unlike the interface. Only their
	/// signatures must match, not their position.
	/// </summary>
	[ComVisible(false)]
	public delegate void ISEModelRecomputeEvents_AfterFeatureIsAddedEventHandler([In] SeFeatureAddFlag AddFlag, [In][MarshalAs(UnmanagedType.IDispatch)] object Feature);

	[ComVisible(false)]
	public delegate void ISEModelRecomputeEvents_AfterFeatureIsModifiedEventHandler([In] SeFeatureModifyFlag ModifyFlag, [In][MarshalAs(UnmanagedType.IDispatch)] object Feature);

	[ComVisible(false)]
	public delegate void ISEModelRecomputeEvents_AfterRecomputeEventHandler();

	[ComVisible(false)]
	public delegate void ISEModelRecomputeEvents_BeforeFeatureIsDeletedEventHandler([In] SeFeatureDeleteFlag DeleteFlag, [In][MarshalAs(UnmanagedType.IDispatch)] object Feature);

	[ComVisible(false)]
	public delegate void ISEModelRecomputeEvents_BeforeModelIsDeletedEventHandler([In][MarshalAs(UnmanagedType.IDispatch)] object Model);

	[ComVisible(false)]
	public delegate void ISEModelRecomputeEvents_BeforeRecomputeEventHandler();
}
