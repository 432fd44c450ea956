using System.Runtime.InteropServices;

namespace BARCDLib
{
	/// <summary>
	/// Coclass interface of the control: _DBarCdCtrl with its events, created as BarCdCtrlClass.
	/// </summary>
	[CoClass(typeof(BarCdCtrlClass))]
	[Guid("8B56FF2D-05CB-11D2-B62B-00004C8316C7")]
	[ComImport]
	public interface BarCdCtrl : _DBarCdCtrl, _DBarCdCtrlEvents_Event
	{
	}
}
