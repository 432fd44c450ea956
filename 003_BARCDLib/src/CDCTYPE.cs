/*
 * Two-valued setting with yes as 1 and no as 0.
 */
namespace BARCDLib
{
	public enum CDCTYPE
	{
		cdYes = 1,
		cdNo = 0
	}
}
