/*
 * Event sink for the barcode object; m_dwCookie starts at 0 and holds the connection cookie.
 */
using System.Runtime.InteropServices;

namespace BARCDLib
{
	[ClassInterface(ClassInterfaceType.None)]
	public sealed class _DBarCdObjEvents_SinkHelper : _DBarCdObjEvents
	{
		public int m_dwCookie;
		internal _DBarCdObjEvents_SinkHelper()
		{
			m_dwCookie = 0;
		}
	}
}
