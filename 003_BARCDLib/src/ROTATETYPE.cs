/*
 * Rotation in quarter turns: value n means n × 90 degrees, so rt270 is 3.
 */
namespace BARCDLib
{
	public enum ROTATETYPE
	{
		rt0 = 0,
		rt90 = 1,
		rt180 = 2,
		rt270 = 3
	}
}
