/*
 * Declares the creatable, licensed COM class for the barcode object. Every member is an extern
 * stub that the runtime forwards through COM interop to the registered native component. Strings
 * cross as BSTRs. Pictures go in as bare IUnknown pointers and come back as StdPicture interfaces.
 * The DispIds here must match those on the dispatch interface, because late-bound callers reach
 * members by ID.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;

namespace BARCDLib
{
	[ComSourceInterfaces(typeof(BARCDLib._DBarCdObjEvents))]
	[ClassInterface(ClassInterfaceType.None)]
	[Guid("8B56FEF2-05CB-11D2-B62B-00004C8316C7")]
	[TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl)]
	[ComImport]
	public class BarCdObjClass : _DBarCdObj, BarCdObj, _DBarCdObjEvents_Event
	{
		/// <summary>
		/// The picture argument is marshaled as a raw IUnknown rather than a typed interface, so
		/// the caller's object reaches the native side without a managed wrapper type.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(29)]
		public virtual extern void SaveFile([MarshalAs(UnmanagedType.BStr)] string flnm, [MarshalAs(UnmanagedType.IUnknown)] object pic);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(30)]
		public virtual extern void Clipboard([MarshalAs(UnmanagedType.IUnknown)] object pic);
		/// <summary>
		/// SpecialName marks this as the getter of an indexed property: the code text goes in and a
		/// StdPicture comes out.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(32)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public virtual extern StdType.StdPicture get_GetWMF([MarshalAs(UnmanagedType.BStr)] string Code);
		/// <summary>
		/// Same shape as get_GetWMF under its own DispId, so a caller selects between the two only
		/// by the member it calls.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(33)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public virtual extern StdType.StdPicture get_GetEMF([MarshalAs(UnmanagedType.BStr)] string Code);
		/// <summary>
		/// The printer is marshaled as a VARIANT (UnmanagedType.Struct), which lets a late-bound
		/// printer object be passed; x and y cross as doubles.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(34)]
		public virtual extern void BarPrint([MarshalAs(UnmanagedType.Struct)] object printer, double x, double y, [MarshalAs(UnmanagedType.BStr)] string Code);
		/// <summary>
		/// FNonBrowsable hides this from object browsers, but the method stays callable and returns
		/// a BSTR.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)]
		[DispId(35)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetCDCChar([MarshalAs(UnmanagedType.BStr)] string Code);
		/// <summary>
		/// Uses the standard About-box ID -552, like the control class.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(-552)]
		public virtual extern void AboutBox();
	}
}
