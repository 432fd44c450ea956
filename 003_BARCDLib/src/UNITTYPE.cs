/*
 * Unit codes for measurements: millimetres 0, inches 1, points 2.
 */
namespace BARCDLib
{
	public enum UNITTYPE
	{
		utMM = 0,
		utInch = 1,
		utPoint = 2
	}
}
