/*
 * Symbology selector; values 0 to 11 must match the native numbering.
 */
namespace BARCDLib
{
	public enum CODETYPE
	{
		ctJAN8 = 0,
		ctJAN13 = 1,
		ctUPCA = 2,
		ctUPCE = 3,
		ctITF6 = 4,
		ctITF14 = 5,
		ctITF16 = 6,
		ctNW7 = 7,
		ctCODE39 = 8,
		ctCODE128 = 9,
		ctCUSTOM = 10,
		ctITF = 11
	}
}
