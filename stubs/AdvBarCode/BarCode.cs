// 代替 (stand-in): 外部アセンブリ AdvBarCode 1.0.1.1218 の型 AdvBarCode.BarCode。
// 001 WelvaLia の BarCodeClass.CreatePattern / QRAutoType がリフレクションで呼ぶメンバーだけを持つ。
// 記号の符号化は ZXing.Net に任せ、その出力を BarCodeClass.Draw が読むパターン配列
// (WelvaLia.ElementTypes: 0 Space, 1 Bar, 2 LongBar, 3 WideSpace, 4 WideBar, 5 Gap、マトリクスは 1 が黒) に直す。
// ZXing にないもの (カスタマバーコード、QR モデル1、QR 連結、PDF417 マルチシンボル) は元のエラー番号を返す。
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Text;
using ZXing;
using ZXing.Common;
using ZXing.OneD;
using ZXing.PDF417;
using ZXing.QrCode.Internal;

namespace AdvBarCode
{
	public class BarCode
	{
		// WelvaLia.ErrorNumbers と同じ番号
		private const int errNoError = 0, errType = 101, errCheckPattern = 116, errValue = 118;
		private const int errQRModel = 200, errQRConnectAct = 203, errQRSourceIsEmpty = 205, errQRSourceIsLarge = 206, errQREscSeq = 208;
		private const int errPDFSourceIsEmpty = 305, errPDFSourceIsLarge = 306, errPDFSymbolOver = 311;

		private const string Code39Chars = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ-. $/+%";
		private const string CodaBarChars = "0123456789-$:/.+";

		private string m_strValue = "";
		private byte[] m_byteValue;
		private bool m_bUseValue = true;
		private byte[] m_Pattern = new byte[0];
		private Size m_PatternSize = Size.Empty;

		public int Type { get; set; }
		public bool CheckCharMode { get; set; }
		public string Value { get { return m_strValue; } set { m_strValue = value ?? ""; m_bUseValue = true; } }
		public byte[] ValueB { get { return m_byteValue; } set { m_byteValue = value; m_bUseValue = false; } }
		public int CheckPattern { get; set; }
		public string StartChar { get; set; }
		public string StopChar { get; set; }
		public int CodeSet { get; set; }
		public int QRModel { get; set; }
		public int QRType { get; set; }
		public int QRLevel { get; set; }
		public int QRMask { get; set; }
		public int QRConnect { get; set; }
		public int QRSymbolNumber { get; set; }
		public byte QREscCode { get; set; }
		public int PDFModel { get; set; }
		public int PDFColumn { get; set; }
		public int PDFRow { get; set; }
		public int PDFLevel { get; set; }
		public bool PDFInitialSymbol { get; set; }

		public string NativeValue { get; private set; }
		public int ErrorNumber { get; private set; }
		public int QRAutoType { get; private set; }

		public BarCode()
		{
			NativeValue = "";
			StartChar = StopChar = "a";
		}

		/// <summary>一次元パターンの要素数 (この呼び出しで符号化する)</summary>
		public int GetPatternSize()
		{
			Encode();
			return m_Pattern.Length;
		}

		public byte[] GetPattern()
		{
			return (byte[])m_Pattern.Clone();
		}

		/// <summary>マトリクスの桁数×行数 (この呼び出しで符号化する)</summary>
		public Size GetMatrixPatternSize()
		{
			Encode();
			return m_PatternSize;
		}

		public byte[] GetMatrixPattern()
		{
			return (byte[])m_Pattern.Clone();
		}

		private void Encode()
		{
			ErrorNumber = errNoError;
			NativeValue = m_bUseValue ? m_strValue : Encoding.GetEncoding("ISO-8859-1").GetString(m_byteValue ?? new byte[0]);
			m_Pattern = new byte[0];
			m_PatternSize = Size.Empty;
			QRAutoType = 0;
			try
			{
				switch (Type)
				{
					case 0: case 1: case 2: case 3:		EncodeJan(); break;
					case 4: case 5: case 6: case 7:		EncodeItf(); break;
					case 8:		EncodeCodaBar(); break;
					case 9:		EncodeCode39(); break;
					case 10: case 11:	EncodeCode128(); break;
					case 13:	EncodeQR(); break;
					case 14:	EncodePDF417(); break;
					default:	ErrorNumber = errType; break;	// カスタマバーコードは符号化できない
				}
			}
			catch (ArgumentException)
			{
				// ZXing が受け付けない値 (桁数、文字、チェック文字の誤り)
				ErrorNumber = errValue;
			}
			if (ErrorNumber != errNoError)
			{
				m_Pattern = new byte[0];
				m_PatternSize = Size.Empty;
			}
		}

		#region 一次元
		private static bool[] Modules(Writer w, string contents, BarcodeFormat format, IDictionary<EncodeHintType, object> hints)
		{
			hints[EncodeHintType.MARGIN] = 0;
			BitMatrix bm = w.encode(contents, format, 0, 0, hints);
			bool[] row = new bool[bm.Width];
			for (int x = 0; x < bm.Width; x++) row[x] = bm[x, 0];
			return row;
		}

		private static bool IsDigits(string s)
		{
			foreach (char c in s) if (c < '0' || c > '9') return false;
			return s.Length > 0;
		}

		/// <summary>モジュラス10 ウェイト3 (右端から 3,1,3,1…)</summary>
		private static char Mod10W3(string digits)
		{
			int sum = 0;
			for (int i = 0; i < digits.Length; i++)
				sum += (digits[digits.Length - 1 - i] - '0') * (i % 2 == 0 ? 3 : 1);
			return (char)('0' + (10 - sum % 10) % 10);
		}

		/// <summary>全桁数 n の記号に与える値 (チェック文字モードなら n-1 桁に計算したチェック数字を付ける)</summary>
		private string FixedDigits(int n, Func<string, char> check)
		{
			string v = m_strValue;
			if (!IsDigits(v)) return null;
			if (!CheckCharMode) return v.Length == n ? v : null;
			if (v.Length != n - 1 && v.Length != n) return null;
			v = v.Substring(0, n - 1);
			return v + check(v);
		}

		private void EncodeJan()
		{
			int[] length = { 13, 8, 12, 8 };
			int[] quietL = { 11, 7, 7, 7 };
			int[] quietR = { 7, 7, 7, 7 };
			// ガードバー (と UPC-A の両端の文字) はロングバー
			int[][] longBars = {
				new int[] { 0, 3, 45, 50, 92, 95 },
				new int[] { 0, 3, 31, 36, 64, 67 },
				new int[] { 0, 10, 45, 50, 85, 95 },
				new int[] { 0, 3, 45, 51 } };
			Writer[] writers = { new EAN13Writer(), new EAN8Writer(), new UPCAWriter(), new UPCEWriter() };
			BarcodeFormat[] formats = { BarcodeFormat.EAN_13, BarcodeFormat.EAN_8, BarcodeFormat.UPC_A, BarcodeFormat.UPC_E };

			Func<string, char> check = Mod10W3;
			if (Type == 3)
				check = v => Mod10W3(UPCEReader.convertUPCEtoUPCA(v + "0").Substring(0, 11));
			string full = FixedDigits(length[Type], check);
			if (full == null) { ErrorNumber = errValue; return; }

			bool[] mod = Modules(writers[Type], full, formats[Type], new Dictionary<EncodeHintType, object>());
			List<byte> pat = new List<byte>(new byte[quietL[Type]]);
			int[] lb = longBars[Type];
			for (int i = 0; i < mod.Length; i++)
			{
				bool bLong = false;
				for (int j = 0; j < lb.Length; j += 2)
					if (i >= lb[j] && i < lb[j + 1]) bLong = true;
				pat.Add((byte)(!mod[i] ? 0 : bLong ? 2 : 1));
			}
			pat.AddRange(new byte[quietR[Type]]);
			m_Pattern = pat.ToArray();
			NativeValue = full;
		}

		/// <summary>モジュールの並びを要素 (細/太のバーとスペース、文字間ギャップ) に直す</summary>
		private static byte[] Elements(bool[] mod, int nPerChar)
		{
			List<byte> pat = new List<byte>();
			int i = 0;
			while (i < mod.Length)
			{
				int run = 1;
				while (i + run < mod.Length && mod[i + run] == mod[i]) run++;
				if (nPerChar > 0 && pat.Count % (nPerChar + 1) == nPerChar)
					pat.Add(5);
				else if (run == 1)
					pat.Add((byte)(mod[i] ? 1 : 0));
				else
					pat.Add((byte)(mod[i] ? 4 : 3));
				i += run;
			}
			return pat.ToArray();
		}

		private void EncodeItf()
		{
			int[] length = { 6, 14, 16, 0 };
			string full;
			if (Type != 7)
				full = FixedDigits(length[Type - 4], Mod10W3);
			else
			{
				full = IsDigits(m_strValue) ? m_strValue : null;
				if (full != null && CheckCharMode) full += Mod10W3(full);
				if (full != null && full.Length % 2 == 1) full = "0" + full;
			}
			if (full == null) { ErrorNumber = errValue; return; }

			byte[] el = Elements(Modules(new ITFWriter(), full, BarcodeFormat.ITF, new Dictionary<EncodeHintType, object>()), 0);
			// 左右に細エレメント10本分の余白
			List<byte> pat = new List<byte>(new byte[10]);
			pat.AddRange(el);
			pat.AddRange(new byte[10]);
			m_Pattern = pat.ToArray();
			NativeValue = full;
		}

		private void EncodeCodaBar()
		{
			string v = m_strValue;
			foreach (char c in v)
				if (CodaBarChars.IndexOf(c) < 0) { ErrorNumber = errValue; return; }
			string start = (StartChar ?? "a").ToUpper(), stop = (StopChar ?? "a").ToUpper();
			if (CheckCharMode)
			{
				int nCheck = CodaBarCheck(start + v + stop);
				if (nCheck < 0) { ErrorNumber = ErrorNumber == errNoError ? errValue : ErrorNumber; return; }
				v += CodaBarChars[nCheck];
			}
			m_Pattern = Elements(Modules(new CodaBarWriter(), start + v + stop, BarcodeFormat.CODABAR, new Dictionary<EncodeHintType, object>()), 7);
			NativeValue = (start + v + stop).ToLower();
		}

		/// <summary>CheckPattern によるチェック文字 (CodaBarChars の位置)、計算できないときは -1</summary>
		private int CodaBarCheck(string s)
		{
			string data = s.Substring(1, s.Length - 2);
			int sum = 0;
			switch (CheckPattern)
			{
				case 0:		// モジュラス16: スタート・ストップ (A-D = 16-19) を含む全文字
					foreach (char c in s)
						sum += c >= 'A' && c <= 'D' ? 16 + (c - 'A') : CodaBarChars.IndexOf(c);
					if (s[0] > 'D' || s[s.Length - 1] > 'D') return -1;
					return (16 - sum % 16) % 16;
				case 1:		// モジュラス10 ウェイト2 (各積の各桁を加える)
					if (!IsDigits(data)) return -1;
					for (int i = 0; i < data.Length; i++)
					{
						int p = (data[data.Length - 1 - i] - '0') * (i % 2 == 0 ? 2 : 1);
						sum += p / 10 + p % 10;
					}
					return (10 - sum % 10) % 10;
				case 2:		// モジュラス10 ウェイト3
					if (!IsDigits(data)) return -1;
					return Mod10W3(data) - '0';
				case 3:		// モジュラス11 (ウェイト 2-7)
					if (!IsDigits(data)) return -1;
					for (int i = 0; i < data.Length; i++)
						sum += (data[data.Length - 1 - i] - '0') * (2 + i % 6);
					return (11 - sum % 11) % 11 % 10;
				case 5:		// 7DR: 数値を 7 で割った余り
					if (!IsDigits(data)) return -1;
					foreach (char c in data) sum = (sum * 10 + (c - '0')) % 7;
					return sum;
				default:
					ErrorNumber = errCheckPattern;
					return -1;
			}
		}

		private void EncodeCode39()
		{
			string v = m_strValue;
			int sum = 0;
			foreach (char c in v)
			{
				if (Code39Chars.IndexOf(c) < 0) { ErrorNumber = errValue; return; }
				sum += Code39Chars.IndexOf(c);
			}
			if (v.Length == 0) { ErrorNumber = errValue; return; }
			// チェック文字はモジュラス43
			if (CheckCharMode) v += Code39Chars[sum % 43];
			m_Pattern = Elements(Modules(new Code39Writer(), v, BarcodeFormat.CODE_39, new Dictionary<EncodeHintType, object>()), 9);
			NativeValue = "*" + v + "*";
		}

		private void EncodeCode128()
		{
			Dictionary<EncodeHintType, object> hints = new Dictionary<EncodeHintType, object>();
			string v = m_strValue;
			if (Type == 11)
			{
				// EAN-128: (AI) の括弧は表示だけのもの。先頭に FNC1 を置く
				v = v.Replace("(", "").Replace(")", "");
				hints[EncodeHintType.GS1_FORMAT] = true;
			}
			else if (CodeSet >= 1 && CodeSet <= 3)
				hints[EncodeHintType.FORCE_CODE_SET] = "ABC".Substring(CodeSet - 1, 1);
			if (v.Length == 0) { ErrorNumber = errValue; return; }
			bool[] mod = Modules(new Code128Writer(), v, BarcodeFormat.CODE_128, hints);
			m_Pattern = new byte[mod.Length];
			for (int i = 0; i < mod.Length; i++) m_Pattern[i] = (byte)(mod[i] ? 1 : 0);
			NativeValue = m_strValue;
		}
		#endregion

		#region 二次元
		/// <summary>与えられた値を符号化する文字列と文字コードにする (ValueB はバイトのまま)</summary>
		private string Source(Dictionary<EncodeHintType, object> hints)
		{
			hints[EncodeHintType.CHARACTER_SET] = m_bUseValue ? "Shift_JIS" : "ISO-8859-1";
			hints[EncodeHintType.DISABLE_ECI] = true;
			return NativeValue;
		}

		private void EncodeQR()
		{
			if (QRModel != 2) { ErrorNumber = errQRModel; return; }
			if (QRConnect != 0) { ErrorNumber = errQRConnectAct; return; }
			if (QREscCode != 0) { ErrorNumber = errQREscSeq; return; }
			Dictionary<EncodeHintType, object> hints = new Dictionary<EncodeHintType, object>();
			string s = Source(hints);
			if (s.Length == 0) { ErrorNumber = errQRSourceIsEmpty; return; }
			if (QRType > 0) hints[EncodeHintType.QR_VERSION] = QRType;
			if (QRMask > 0) hints[EncodeHintType.QR_MASK_PATTERN] = QRMask - 1;
			ErrorCorrectionLevel[] levels = { ErrorCorrectionLevel.L, ErrorCorrectionLevel.M, ErrorCorrectionLevel.Q, ErrorCorrectionLevel.H };

			QRCode qr;
			try
			{
				qr = ZXing.QrCode.Internal.Encoder.encode(s, levels[QRLevel], hints);
			}
			catch (WriterException)
			{
				ErrorNumber = errQRSourceIsLarge;
				return;
			}
			ByteMatrix m = qr.Matrix;
			m_PatternSize = new Size(m.Width, m.Height);
			m_Pattern = new byte[m.Width * m.Height];
			for (int y = 0; y < m.Height; y++)
				for (int x = 0; x < m.Width; x++)
					m_Pattern[y * m.Width + x] = (byte)(m[x, y] == 1 ? 1 : 0);
			QRAutoType = qr.Version.VersionNumber;
		}

		private void EncodePDF417()
		{
			if (PDFInitialSymbol) { ErrorNumber = errPDFSymbolOver; return; }
			Dictionary<EncodeHintType, object> hints = new Dictionary<EncodeHintType, object>();
			string s = Source(hints);
			if (s.Length == 0) { ErrorNumber = errPDFSourceIsEmpty; return; }
			hints[EncodeHintType.MARGIN] = 0;
			hints[EncodeHintType.ERROR_CORRECTION] = PDFLevel;
			hints[EncodeHintType.PDF417_COMPACT] = PDFModel == 1;
			hints[EncodeHintType.PDF417_ASPECT_RATIO] = 1;
			hints[EncodeHintType.PDF417_DIMENSIONS] = new ZXing.PDF417.Internal.Dimensions(
				PDFColumn == 0 ? 1 : PDFColumn, PDFColumn == 0 ? 30 : PDFColumn,
				PDFRow == 0 ? 3 : PDFRow, PDFRow == 0 ? 90 : PDFRow);

			BitMatrix bm;
			try
			{
				bm = new PDF417Writer().encode(s, BarcodeFormat.PDF_417, 0, 0, hints);
			}
			catch (WriterException)
			{
				ErrorNumber = errPDFSourceIsLarge;
				return;
			}
			// ZXing は縦長の記号を 90 度回して返す。各行の開始パターン (黒8モジュール) が左に来る向きに戻す
			bool bTurned = !(bm[0, 0] && bm[7, 0] && !bm[8, 0]);
			int w = bTurned ? bm.Height : bm.Width, h = bTurned ? bm.Width : bm.Height;
			Func<int, int, bool> at = (x, y) => bTurned ? bm[y, w - 1 - x] : bm[x, y];
			// ZXing は1行を何ドットかの高さで描くので、同じ並びの続きを1行にまとめる
			int nRepeat = 1;
			while (nRepeat < h && SameRow(at, w, 0, nRepeat)) nRepeat++;
			int rows = h / nRepeat;
			m_PatternSize = new Size(w, rows);
			m_Pattern = new byte[w * rows];
			for (int y = 0; y < rows; y++)
				for (int x = 0; x < w; x++)
					m_Pattern[y * w + x] = (byte)(at(x, y * nRepeat) ? 1 : 0);
		}

		private static bool SameRow(Func<int, int, bool> at, int w, int y1, int y2)
		{
			for (int x = 0; x < w; x++)
				if (at(x, y1) != at(x, y2)) return false;
			return true;
		}
		#endregion
	}
}
