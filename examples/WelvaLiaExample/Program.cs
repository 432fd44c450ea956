/*
 * Writes JAN-13, Code 39 and QR code images as PNG files to the folder named by the first
 * argument, or to the current folder. One BarCodeClass is reused, and only the settings each
 * symbol needs are changed. Save writes GetBitmap's image and prints the path with NativeValue and
 * Type, while the Error handler prints any error.
 */
using System;
using System.Drawing.Imaging;
using System.IO;
using WelvaLia;

namespace WelvaLiaExample
{
	/// <summary>001 WelvaLia: BarCodeClass で JAN-13、Code 39、QR コードを PNG に書き出す。</summary>
	public static class Program
	{
		public static void Main(string[] args)
		{
			string dir = args.Length > 0 ? args[0] : ".";
			BarCodeClass bc = new BarCodeClass();
			bc.Error += (s, e) => Console.WriteLine("Error {0}: {1}", e.ErrorNumber, bc.ErrorMessage);

			// JAN-13 (4901234567894)、1モジュール2ピクセル
			bc.Zoom = 200;
			bc.FontSize = 16;
			bc.Value = "4901234567894";
			Save(bc, dir, "jan13.png");

			// Code 39 (チェック文字なし)
			bc.Type = Types.Code39;
			bc.CheckCharMode = false;
			bc.Element = 3;
			bc.Value = "WELVALIA-001";
			Save(bc, dir, "code39.png");

			// QR コード (モデル2)
			bc.QRModel = QRModels.QRModel2;
			bc.Type = Types.QRCode;
			bc.Element = 4;
			bc.Value = "学校図書館 WelvaLia";
			Save(bc, dir, "qrcode.png");
		}

		static void Save(BarCodeClass bc, string dir, string name)
		{
			string path = Path.Combine(dir, name);
			bc.GetBitmap().Save(path, ImageFormat.Png);
			Console.WriteLine("{0}: {1} ({2})", path, bc.NativeValue, bc.Type);
		}
	}
}
