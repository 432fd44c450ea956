/*
 * Event sink object; m_dwCookie holds the connection cookie, 0 until assigned.
 */
using System.Runtime.InteropServices;

namespace BARCDLib
{
	[ClassInterface(ClassInterfaceType.None)]
	public sealed class _DBarCdCtrlEvents_SinkHelper : _DBarCdCtrlEvents
	{
		public int m_dwCookie;
		internal _DBarCdCtrlEvents_SinkHelper()
		{
			m_dwCookie = 0;
		}
	}
}
