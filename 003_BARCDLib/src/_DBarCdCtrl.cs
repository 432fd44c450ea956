/*
 * Hidden dispatch-only interface of the control. Calls go through IDispatch by DispId, so -552
 * must stay in step with the class.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;

namespace BARCDLib
{
	[TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FHidden)]
	[Guid("8B56FF2D-05CB-11D2-B62B-00004C8316C7")]
	[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	[ComImport]
	public interface _DBarCdCtrl
	{
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(-552)]
		void AboutBox();
	}
}
