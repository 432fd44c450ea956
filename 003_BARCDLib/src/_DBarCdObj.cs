/*
 * Hidden dispatch-only interface for the barcode object, the one its class implements. IDispatch
 * calls resolve each member by DispId rather than by name or order. The IDs 29, 30 and 32 to 35,
 * plus -552, must therefore match the coclass exactly.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;

namespace BARCDLib
{
	[TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FHidden)]
	[Guid("8B56FF31-05CB-11D2-B62B-00004C8316C7")]
	[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	[ComImport]
	public interface _DBarCdObj
	{
		/// <summary>
		/// The file name crosses as a BSTR and the picture as a bare IUnknown.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(29)]
		void SaveFile([MarshalAs(UnmanagedType.BStr)] string flnm, [MarshalAs(UnmanagedType.IUnknown)] object pic);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(30)]
		void Clipboard([MarshalAs(UnmanagedType.IUnknown)] object pic);
		/// <summary>
		/// SpecialName exposes this to COM as a parameterized property read, not a plain method.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(32)]
		[return: MarshalAs(UnmanagedType.Interface)]
		StdType.StdPicture get_GetWMF([MarshalAs(UnmanagedType.BStr)] string Code);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(33)]
		[return: MarshalAs(UnmanagedType.Interface)]
		StdType.StdPicture get_GetEMF([MarshalAs(UnmanagedType.BStr)] string Code);
		/// <summary>
		/// The printer is passed as a VARIANT, so any late-bound object can be supplied; position
		/// is two doubles.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(34)]
		void BarPrint([MarshalAs(UnmanagedType.Struct)] object printer, double x, double y, [MarshalAs(UnmanagedType.BStr)] string Code);
		/// <summary>
		/// Hidden from browsers by FNonBrowsable but still invocable; the result is a BSTR.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)]
		[DispId(35)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string GetCDCChar([MarshalAs(UnmanagedType.BStr)] string Code);
		/// <summary>
		/// -552 is the standard dispatch ID for showing an About box.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(-552)]
		void AboutBox();
	}
}
