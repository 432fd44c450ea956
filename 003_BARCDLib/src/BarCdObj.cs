using System.Runtime.InteropServices;

namespace BARCDLib
{
	/// <summary>
	/// Coclass interface of the object: _DBarCdObj with its events, created as BarCdObjClass.
	/// </summary>
	[CoClass(typeof(BarCdObjClass))]
	[Guid("8B56FF31-05CB-11D2-B62B-00004C8316C7")]
	[ComImport]
	public interface BarCdObj : _DBarCdObj, _DBarCdObjEvents_Event
	{
	}
}
