/*
 * These tests render BarCodeClass output to bitmaps and check it two ways: by reading the bar and
 * space widths, and by decoding with ZXing. Scan limits the reader to one format, allows rotation
 * and a harder search, and returns null when nothing decodes. The second test reuses one instance
 * and switches Type between values. The third records every Error event's number to check which
 * errors were raised and in what order.
 */
using System;
using System.Drawing;
using System.Text;
using WelvaLia;
using Xunit;
using ZXing;

namespace CSharpTests
{
	/// <summary>001 WelvaLia: BarCodeClass の描画 (代替 AdvBarCode による符号化) とエラー。</summary>
	public class WelvaLiaTests
	{
		static string Scan(Bitmap bmp, BarcodeFormat format)
		{
			var reader = new BarcodeReader { AutoRotate = true };
			reader.Options.PossibleFormats = new[] { format };
			reader.Options.TryHarder = true;
			var r = reader.Decode(bmp);
			return r == null ? null : r.Text;
		}

		[Fact]
		public void Jan13DrawsBarAndSpaceWidthsThatScanAsTheValue()
		{
			var bc = new BarCodeClass();
			bc.Zoom = 200;				// 96dpi で 1モジュール 2ピクセル (Zoom 161)
			bc.Value = "4901234567894";
			Bitmap bmp = bc.GetBitmap();
			Assert.Equal(161, bc.Zoom);
			// 113 modules × 2 px = 226 px.
			Assert.Equal(113 * 2, bmp.Width);	// 左余白11 + 95 + 右余白7 モジュール

			// 1行目の白黒の続きの長さ (モジュール数) を左余白のあとから読む
			var runs = new StringBuilder();
			// first stays −1 until the first dark pixel, so the left quiet zone adds no run.
			int x = 0, first = -1;
			while (x < bmp.Width)
			{
				bool dark = bmp.GetPixel(x, 0).R < 128;
				int n = 0;
				while (x < bmp.Width && (bmp.GetPixel(x, 0).R < 128) == dark) { x++; n++; }
				if (first < 0 && dark) first = x - n;
				// n / 2 turns pixels into modules because one module is 2 px. The last run reaches
				// the right edge, so it is the right quiet zone and is not appended. The expected
				// string therefore has 3 + 24 + 5 + 24 + 3 = 59 digits.
				if (first >= 0 && x < bmp.Width) runs.Append(n / 2);
			}
			// 22 px = the 11-module left margin × 2 px.
			Assert.Equal(22, first);
			// 4901234567894: 101 + 左6桁 (パリティ LGLLGG) + 01010 + 右6桁 + 101
			Assert.Equal("11131121123222121221141231111111123111141312121331121132111", runs.ToString());
			Assert.Equal("4901234567894", Scan(bmp, BarcodeFormat.EAN_13));
		}

		[Fact]
		public void Code39QrCodeAndPdf417ScanAsTheirValues()
		{
			// 太細比のエレメント (Code 39)、マトリックス (QR)、行 (PDF417) で描く
			var bc = new BarCodeClass();
			bc.Type = Types.Code39;
			bc.CheckCharMode = false;
			bc.Element = 3;
			bc.Value = "WELVALIA-001";
			Assert.Equal("WELVALIA-001", Scan(bc.GetBitmap(), BarcodeFormat.CODE_39));

			bc.QRModel = QRModels.QRModel2;
			bc.Type = Types.QRCode;
			bc.Element = 4;
			bc.ValueB = Encoding.ASCII.GetBytes("BYTES");	// バイト列のあとの文字列は文字列で符号化する
			bc.Value = "学校図書館 WelvaLia";
			Assert.Equal("学校図書館 WelvaLia", Scan(bc.GetBitmap(), BarcodeFormat.QR_CODE));

			bc.Type = Types.PDF417;
			bc.PDFLevel = 2;
			bc.PDFRatio = 3;
			bc.Value = "WelvaLia PDF417 0123456789";
			// ErrorNumber is checked before decoding, so an encoding failure shows up as an error
			// and not as a null scan.
			Assert.Equal(ErrorNumbers.errNoError, bc.ErrorNumber);
			Assert.Equal("WelvaLia PDF417 0123456789", Scan(bc.GetBitmap(), BarcodeFormat.PDF_417));
		}

		[Fact]
		public void ZoomOutOfRangeAndInvalidCharacterRaiseError()
		{
			var bc = new BarCodeClass();
			var raised = new System.Collections.Generic.List<ErrorNumbers>();
			bc.Error += (s, e) => raised.Add(e.ErrorNumber);
			bc.Unit = Units.Millimeter;

			bc.Zoom = 300;
			// Assert.Single also requires that the zoom error was raised exactly once.
			Assert.Equal(ErrorNumbers.errZoom, Assert.Single(raised));
			Assert.Equal(200, bc.Zoom);
			Assert.Equal("ズームの指定が不適切です。", bc.ErrorMessage);

			bc.Value = "49012345678A";
			// raised[1] is the second event, so the bad value (it contains the letter A) must add
			// exactly one new entry after the zoom error. ErrorNumber and ErrorMessage now reflect
			// this latest error.
			Assert.Equal(ErrorNumbers.errValue, raised[1]);
			Assert.Equal(ErrorNumbers.errValue, bc.ErrorNumber);
			Assert.Equal("バーコードに描く文字列の指定が不適切です。", bc.ErrorMessage);
		}
	}
}
