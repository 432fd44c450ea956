/*
 * Yes/no switch whose numeric values are 1 and 0.
 */
namespace BARCDLib
{
	public enum DSPCHARTYPE
	{
		dcYes = 1,
		dcNo = 0
	}
}
