using System.Runtime.InteropServices;

namespace BARCDLib
{
	/// <summary>
	/// Event interface of the object; its events are served by _DBarCdObjEvents_EventProvider.
	/// </summary>
	[ComEventInterface(typeof(_DBarCdObjEvents), typeof(_DBarCdObjEvents_EventProvider))]
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	[ComVisible(false)]
	public interface _DBarCdObjEvents_Event
	{
	}
}
