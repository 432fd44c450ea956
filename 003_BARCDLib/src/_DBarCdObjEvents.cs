using System.Runtime.InteropServices;

namespace BARCDLib
{
	/// <summary>
	/// Source (event) dispinterface of the object; the IID is the one that
	/// _DBarCdObjEvents_EventProvider.Init asks the connection point for.
	/// </summary>
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	[Guid("8B56FF32-05CB-11D2-B62B-00004C8316C7")]
	[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	[ComImport]
	public interface _DBarCdObjEvents
	{
	}
}
