/*
 * Output target selector, with display as 0 and printer as 1.
 */
namespace BARCDLib
{
	public enum DCMODETYPE
	{
		dcDisplay = 0,
		dcPrinter = 1
	}
}
