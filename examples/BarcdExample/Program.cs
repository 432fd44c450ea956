using System;
using BARCDLib;

// 003 の例: BarCdObjClass を作り、チェックデジットを求める。
// バーコードの ActiveX が登録された Windows でだけ動く（ここには COM がない）。
static class Program
{
	[STAThread]
	static void Main(string[] args)
	{
		BarCdObj obj = new BarCdObjClass();
		string code = args.Length > 0 ? args[0] : "490123456789";
		Console.WriteLine(code + " -> " + obj.GetCDCChar(code));
	}
}
