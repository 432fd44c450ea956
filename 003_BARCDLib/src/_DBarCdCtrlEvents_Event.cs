using System.Runtime.InteropServices;

namespace BARCDLib
{
	/// <summary>
	/// Event interface of the control; its events are served by _DBarCdCtrlEvents_EventProvider.
	/// </summary>
	[ComEventInterface(typeof(_DBarCdCtrlEvents), typeof(_DBarCdCtrlEvents_EventProvider))]
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	[ComVisible(false)]
	public interface _DBarCdCtrlEvents_Event
	{
	}
}
