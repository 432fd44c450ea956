/*
 * Declares the creatable, licensed COM control class. Its only member is an extern stub that the
 * runtime forwards through COM interop to the registered native control.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;

namespace BARCDLib
{
	[ComSourceInterfaces(typeof(BARCDLib._DBarCdCtrlEvents))]
	[ClassInterface(ClassInterfaceType.None)]
	[Guid("8B56FF2F-05CB-11D2-B62B-00004C8316C7")]
	[TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl)]
	[ComImport]
	public class BarCdCtrlClass : _DBarCdCtrl, BarCdCtrl, _DBarCdCtrlEvents_Event
	{
		/// <summary>
		/// DispId -552 is the standard About-box dispatch ID, so containers can invoke it without
		/// knowing the name.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(-552)]
		public virtual extern void AboutBox();
	}
}
