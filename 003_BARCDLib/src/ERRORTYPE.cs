/*
 * Error codes start at 0x1389 (5001) and each later member is one higher, so errBarPrinter is
 * 5024.
 */
namespace BARCDLib
{
	public enum ERRORTYPE
	{
		errNotPrinterObject = 0x1389,
		/// <summary>
		/// Inserting a member here would shift every later code.
		/// </summary>
		errInvalidParam,
		errSetValue,
		errSetType,
		errSetRotate,
		errSetZoom,
		errSetBarHeight,
		errSetCDC,
		errSetBlack,
		errSetDspChar,
		errSetElement,
		errSetQuiet,
		errSetBarPer,
		errSetCharGap,
		errSetStartChar,
		errSetStopChar,
		errSetPoint,
		errSetCharWidth,
		errSetCharHeight,
		errCreateFile,
		errWriteFile,
		errClipboard,
		errUnitType,
		errBarPrinter
	}
}
