/*
 * Wraps an external barcode engine that is loaded at run time and driven only through reflection,
 * and keeps every rendering setting as a field, with lengths stored in millimetres. Most property
 * setters follow one sequence. They validate the value and store it, call CreatePattern to push
 * the settings into the engine and read back the pattern, native value and error number, call
 * SetError to raise Error when a number is set, and finish with CalcBarCodeSize. Zoom and point
 * values for fixed-element symbols are snapped to whole device pixels by CalcZoom. GetBitmap,
 * GetMetafile, SaveMetafile and printing all pass a Graphics to Draw, which uses FillRectangle and
 * DrawString to apply rotation, print offset and black ratio.
 */
using System;
using System.Drawing;			// class Color,Brush,Pen
using System.Drawing.Drawing2D;	// class Matrix
using System.Drawing.Imaging;	// class Metafile
using System.Drawing.Printing;	// class PrintDocument
using System.Reflection;
using System.Runtime.InteropServices;	// class DllImportAttribute

namespace WelvaLia
{
	public partial class BarCodeClass
	{
		/// <summary>
		/// コンストラクタ
		/// </summary>
		public BarCodeClass()
		{
			// The converter is created first because later defaults, such as the element width,
			// the default size and the font size, are computed through it.
			m_ConvertUnit = new ConvertUnit();

			m_nType			= Types.JAN13;
			m_nUnit			= Units.Pixel;
			// Both resolutions must be set before CalcZoom and the unit conversions below, because
			// each of them reads m_fxDpi or m_fyDpi.
			m_fxDpi			= m_fyDpi = 96;
			m_bCheckCharMode = true;
			// 'a' is one of the characters the StartChar and StopChar setters accept, and it is
			// also their fallback value.
			m_chStartChar	= m_chStopChar = 'a';
			m_nCheckPattern = CheckPatterns.Md16;
			m_nCodeSet		= CodeSets.CodeSetAuto;
			m_strValue		= "1234567890123";
			// The native value starts as a copy of Value; CreatePattern replaces it with the text
			// the engine reports.
			m_strNativeValue = "1234567890123";
			m_nRotate		= Rotates.Rotate0;
			m_dblPoint		= 0;

			// Type is JAN13 and Unit is Pixel at this point, so 80% is snapped to whole pixels. At
			// 96 dpi, 0.33 mm × 0.80 = 0.264 mm is less than one 0.2646 mm pixel, so the width is
			// raised to 1 pixel, and the zoom becomes (int)(100 × 0.2646 / 0.33 + 0.9) = 81.
			CalcZoom(80, true);
			
			m_fBarHeight	= 0;
			m_fBarWidth		= 0;
			m_nBlackRatio	= 100;
			m_bDrawMessage	= true;
			m_bFlatHeight	= false;
			m_bBearer		= true;
			// The default element is two pixels at the vertical resolution, stored in millimetres
			// like every other length field.
			m_fElement		= m_ConvertUnit.ConvertUnits( Units.Pixel, Units.Millimeter, 2, m_fyDpi );
			m_fQuiet		= 0;
			// 2 is the lowest ratio the BarRatio setter accepts.
			m_fBarRatio		= 2;
			m_fCharGap		= 0;
			m_fCharHeight	= 0;
			m_nQRModel		= QRModels.QRModel1;
			m_nQRType		= QRTypes.QRAuto;
			m_nQRLevel		= QRLevels.QRLevelM;
			m_nQRMask		= QRMasks.AutoMask;
			m_nQRConnect	= QRConnects.NotConn;
			m_nQRSymbolNumber=0;
			// A value of zero leaves the machine-dependent extension off unless QREscCode is
			// changed.
			m_bQREscCode	= 0;

			m_nPDFModel		= PDFModels.PDFDefault;
			m_nPDFColumn	= 0;
			m_nPDFRow		= 0;
			m_nPDFLevel		= 0;
			m_bPDFInitialSymbol=false;
			// 7.5 lies inside the 1 to 10 range that PDFRatio enforces.
			m_fPDFRatio		= (float)7.5;

			m_nErrorNumber	= ErrorNumbers.errNoError;
			m_strErrorMessage = "";
			m_clrBarColor	= Color.Black;
			m_clrBackColor	= Color.White;

			// This overwrites the zero assigned above with 2.4 mm scaled by the snapped zoom. With
			// a zoom of 81, the height is 2.4 × 81 / 100 = 1.944 mm.
			m_fCharHeight	= (float)2.4*m_nZoom/100;
			// The height is converted to points and cast to int, so the font size is a whole
			// number of points. A fixed family name is used.
			m_Font			= new Font( "ＭＳ ゴシック", 
				(float)(int)m_ConvertUnit.ConvertUnits( Units.Millimeter, Units.Point, m_fCharHeight, m_fyDpi ) );
			m_nPatternSize	= 0;
			m_nWideBarCount	= 0;
			m_nGapCount		= 0;
			m_Pattern		= null;
			// Both brushes follow the colours. BarColor and BackColor dispose the old brush and
			// create a new one whenever the colour changes.
			m_brBarColor	= new SolidBrush(m_clrBarColor);
			m_brBackColor	= new SolidBrush(m_clrBackColor);
			m_fxPrintPos	= 0;
			m_fyPrintPos	= 0;

			// The string Value, not ValueB, is the source that CreatePattern sends for QR Code and
			// PDF417.
			m_bUseValue		= true;

			// This is a 200 × 100 pixel size at the horizontal resolution, in millimetres. It
			// serves only as the size until CalcBarCodeSize runs.
			m_BarCodeSize.Width	= m_ConvertUnit.ConvertUnits( Units.Pixel, Units.Millimeter, 200, m_fxDpi );
			m_BarCodeSize.Height= m_ConvertUnit.ConvertUnits( Units.Pixel, Units.Millimeter, 100, m_fxDpi );

			m_typeBarCode = null;
			m_objBarCode = null;

			// The engine assembly is loaded by strong name. Only FileNotFoundException is caught,
			// and its message is kept in m_strErrorMessage. Any other load failure propagates out
			// of the constructor.
			Assembly lAss = null;
			try
			{
				lAss = Assembly.Load("AdvBarCode,Version=1.0.1.1218,Culture=neutral,PublicKeyToken=cc1705a919d51785");
			}
			catch( System.IO.FileNotFoundException e )
			{
				m_strErrorMessage = e.Message;
				lAss = null;
			}

			// When loading failed, m_objBarCode stays null. CreatePattern then returns at once and
			// QRAutoType returns the stored type, so the object keeps only its local settings.
			if( lAss != null )
			{
				m_typeBarCode = lAss.GetType("AdvBarCode.BarCode");
				m_objBarCode = Activator.CreateInstance(m_typeBarCode);

				// The pattern and its counts are fetched from the engine before CalcBarCodeSize
				// runs, so the size is computed from a real pattern.
				CreatePattern();
				CalcBarCodeSize();
			}
		}

		/// <summary>
		/// デストラクタ
		/// </summary>
		~BarCodeClass()
		{
		}

		#region Event
		/// <summary>
		/// イベント宣言
		/// </summary>
		public event BarCodeEventHandler Error;
		#endregion	// Event

		#region OnError
		/// <summary>
		/// Error イベントの発生
		/// </summary>
		/// <returns>void</returns>
		protected virtual void OnError( BarCodeEventArgs e )
		{
			// With no subscribers, raising the event does nothing, and an error is then visible
			// only through ErrorNumber and ErrorMessage.
			if ( Error != null )
				Error( this, e );
		}
		#endregion	// OnError

		#region Member Variable
		/// <summary>
		/// The engine instance receives every reflection call. It is null when the assembly could
		/// not be loaded.
		/// </summary>
		private Object					m_objBarCode;		// NativeのBarCodeクラスのオブジェクト
		private Type					m_typeBarCode;		// NativeのBarCodeクラスの型情報

		private Types					m_nType;			// バーコードの種類
		private Units					m_nUnit;			// 幅・高さの単位
		private string					m_strValue;			// バーコードに与える文字列
		/// <summary>
		/// For QR Code and PDF417, CreatePattern sends this array instead of m_strValue while
		/// m_bUseValue is false.
		/// </summary>
		private byte[]					m_byteValue;		// バーコードに与えるバイナリ文字列
		/// <summary>
		/// This is a percentage that CalcZoom clamps and, in pixel units, snaps to whole pixels.
		/// </summary>
		private int						m_nZoom;			// 倍率を％単位で指定
		/// <summary>
		/// CalcZoom sets this to the zoom divided by ten, so a zoom of 81 reads back as a point
		/// value of 8.1.
		/// </summary>
		private float					m_fPoint;			// バーコードの幅をポイント単位で指定(CustomBarのみ)
		/// <summary>
		/// This is set only by CalcZoom, for CustomBarCode in pixel units, as the pixel-snapped
		/// point size. GetBarCodeSize2 uses the exact-point formula whenever it is non-zero.
		/// </summary>
		private double					m_dblPoint;			// バーコードの幅をポイント単位で指定(CustomBarのみ)
		private Rotates					m_nRotate;			// バーコードの回転角度
		private float					m_fxDpi;			// バーコードの解像度X
		private float					m_fyDpi;			// バーコードの解像度Y
		/// <summary>
		/// This is a percentage from 50 to 150. FillRectangle applies it only when drawing in
		/// millimetres.
		/// </summary>
		private int						m_nBlackRatio;		// バーの太さを無スケールで指定
		private float					m_fBarHeight;		// バーの高さを物理的寸法で指定
		private float					m_fBarWidth;		// バーコード自身の幅を物理単位で指定
		private bool					m_bCheckCharMode;	// チェック文字を有効にするかどうか
		private bool					m_bDrawMessage;		// メッセージを表示するか
		private bool					m_bFlatHeight;		// バーが文字データ全部を含むかどうか
		private bool					m_bBearer;			// 外接バー(ITFのみ)
		private float					m_fElement;			// バーの太さ
		/// <summary>
		/// Zero means no explicit margin; GetBarCodeSize2 and CalcBarWidth then substitute a
		/// per-type default.
		/// </summary>
		private float					m_fQuiet;			// 余白の太さ
		private float					m_fBarRatio;		// 太いバーの太さを指定(CodaBarとCode39のみ)
		/// <summary>
		/// Zero means the gap equals one element width in GetBarCodeSize2.
		/// </summary>
		private float					m_fCharGap;			// 各文字間のGapの太さ
		private float					m_fFontSize;		// フォントのサイズを物理的寸法で指定
		private char					m_chStartChar;		// スタート文字の指定(CodaBarのみ)
		private char					m_chStopChar;		// ストップ文字の指定(CodaBarのみ)
		private CheckPatterns			m_nCheckPattern;	// 自動的に付加チェック文字
		private CodeSets				m_nCodeSet;			// 使用文字番号（Code128 のみ有効）
		private QRModels				m_nQRModel;			// QRCodeの仕様
		private QRTypes					m_nQRType;			// QRCodeのバージョンの指定
		private QRLevels				m_nQRLevel;			// QRCodeのエラー訂正レベル
		private QRMasks					m_nQRMask;			// QRCodeのマスク形状
		private QRConnects				m_nQRConnect;		// QRCodeの構造的接続(Structured Append)モード指定
		/// <summary>
		/// The setter accepts 0 to 15.
		/// </summary>
		private int						m_nQRSymbolNumber;	// 構造的接続(Structured Append)時のシンボル（最大１６）
		private byte					m_bQREscCode;		// マシン依存の拡張機能を有効にするかどうか
		private PDFModels               m_nPDFModel;		// PDF417の仕様
		private int						m_nPDFColumn;		// PDF417のカラム数
		private int						m_nPDFRow;			// PDF417のロー数
		private int						m_nPDFLevel;		// PDF417のエラー訂正レベル
		private bool					m_bPDFInitialSymbol;// PDF417のマルチシンボル
		/// <summary>
		/// GetBarCodeSize2 multiplies the element by this value to get the height of one PDF417
		/// row.
		/// </summary>
		private float					m_fPDFRatio;		// PDF417のカーブ比

		private ErrorNumbers			m_nErrorNumber;		// 発生エラー
		private string					m_strErrorMessage;	// 発生エラーメッセージ
		private Color					m_clrBarColor;		// 黒バーの色を指定
		private Color					m_clrBackColor;		// 背景色
		private Font					m_Font;				// キャラクタのフォントを指定
		/// <summary>
		/// CreatePattern overwrites this with the engine's NativeValue. CalcBarWidth uses its
		/// length to count the gaps between characters for CodaBar and Code39.
		/// </summary>
		private string					m_strNativeValue;	// バーコードに与えるデータ
		/// <summary>
		/// This is the length of a linear pattern. CreatePattern resets it to zero, and the matrix
		/// types size themselves from m_PatternSize instead.
		/// </summary>
		private int						m_nPatternSize;		// パターンの数
		private int						m_nWideBarCount;	// 太いバーの数
		private int						m_nGapCount;		// 文字と文字の間のGap数(CodaBarとInter 2/5) のみ
		private float					m_fCharHeight;		// 文字高さを指定
		/// <summary>
		/// This is stored in millimetres. For linear types, GetBarCodeSize2 reads the side that
		/// lies across the bars from here as the bar height.
		/// </summary>
		private SizeF					m_BarCodeSize;		// バーコードのサイズ(mm)
		private Size					m_PatternSize;		// マトリクス型（QRCode, PDF417）のパターン配列
		/// <summary>
		/// A linear pattern is held as m_nPatternSize bytes, and a matrix pattern as width × height
		/// bytes of m_PatternSize.
		/// </summary>
		private byte[]					m_Pattern;			// パターンの値
		private SolidBrush				m_brBarColor;		// 黒バーを塗るブラシ
		private SolidBrush				m_brBackColor;		// 背景色を塗るブラシ

		private ConvertUnit				m_ConvertUnit;		// Unit変換用クラス
		private bool					m_bUseValue;		// Value か ValueB(byte配列)かの選択

		/// <summary>
		/// These offsets are non-zero only while PrintBarCode runs. They are expressed in m_nUnit,
		/// and FillRectangle converts them.
		/// </summary>
		private float					m_fxPrintPos;		// プリント時のオフセット
		private float					m_fyPrintPos;		// プリント時のオフセット

		#region Win32APIの宣言
		/// <summary>
		/// Calling GetDC with a zero handle returns the screen's device context, which the metafile
		/// methods use as their reference device.
		/// </summary>
		[DllImport("User32.dll")]
		private static extern IntPtr GetDC(
			IntPtr			hWnd);
		[DllImport("User32.dll")]
		private static extern int ReleaseDC(
			IntPtr			hWnd,
			IntPtr			hDC);
		#endregion	// Win32APIの宣言
		#endregion

		#region Public Property
		/// <summary>
		/// バーコードに与えるデータを指定
		/// </summary>
		public string Value
		{
			get
			{ 
				return m_strValue;
			}
			set
			{
				// A null value is ignored without setting an error number.
				if ( value == null ) return;

				// Assigning a string switches QR Code and PDF417 back from the byte array to the
				// string source.
				m_bUseValue = true;
				// The error is cleared before rebuilding. CreatePattern then loads the engine's
				// number, and when no engine is present a stale error is not raised again.
				m_nErrorNumber = ErrorNumbers.errNoError;
				m_strValue = value;
				CreatePattern();
				SetError();
				CalcBarCodeSize();
			}
		}

		/// <summary>
		/// バーコードに与えるデータを指定
		/// </summary>
		public string NativeValue
		{
			get
			{ 
				return m_strNativeValue;
			}
			set
			{
				if ( value == null ) return;

				m_bUseValue = true;
				m_nErrorNumber = ErrorNumbers.errNoError;
				m_strNativeValue = value;
				// Only the size is recalculated. The engine is not told about the new value, and
				// the next CreatePattern replaces it with the engine's NativeValue.
				CalcBarCodeSize();
			}
		}

		/// <summary>
		/// バーコードに与えるバイナリデータを指定は(Valueの代わりに利用)
		/// </summary>
		public byte[] ValueB
		{
			get
			{ 
				return m_byteValue;
			}
			set
			{
				if ( value == null ) return;

				m_bUseValue = false;
				m_nErrorNumber = ErrorNumbers.errNoError;
				// The bytes are copied, so later changes to the caller's array do not alter the
				// stored data.
				m_byteValue = new byte[value.Length];
				value.CopyTo(m_byteValue, 0);
				CreatePattern();
				SetError();
				CalcBarCodeSize();
			}
		}

		/// <summary>
		/// バーコードの種類を設定
		/// Errorイベントを設定していない時、エラーは発生しない
		/// </summary>
		public Types Type
		{
			get
			{ 
				return m_nType;
			}
			set
			{
				// Assigning the current type returns early, before the error number is cleared.
				if( m_nType == value ) return;
				m_nErrorNumber = ErrorNumbers.errNoError;
				// The type is accepted by its integer value, from 0 to 14 inclusive.
				if( ((int)value < 0) || ((int)value > 14) )
				{
					m_nErrorNumber = ErrorNumbers.errType;
					SetError();
					return;
				}
				m_nType = value;
				CreatePattern();
				SetError();
				// These fixed-element types rerun CalcZoom, because the reference element width
				// and the pixel snapping depend on the type. CalcZoom leaves other types' zoom
				// unchecked.
				switch (m_nType)
				{
					case Types.JAN13:
					case Types.JAN8:
					case Types.UPCA:
					case Types.UPCE:
					case Types.ITF6:
					case Types.ITF14:
					case Types.ITF16:
					case Types.ITF:
					case Types.CustomBarCode:
						CalcZoom(m_nZoom, true);
						break;
					default:
						break;
				}
				CalcBarCodeSize();
			}
		}

		/// <summary>
		/// バーコードの種類を設定
		/// Errorイベントを設定していない時、エラーは発生しない
		/// </summary>
		public Types _Type
		{
			get
			{ 
				return m_nType;
			}
			set
			{
				// This mirrors Type exactly, with the same range check, rebuild and zoom refresh.
				if( m_nType == value ) return;
				m_nErrorNumber = ErrorNumbers.errNoError;
				if( ((int)value < 0) || ((int)value > 14) )
				{
					m_nErrorNumber = ErrorNumbers.errType;
					SetError();
					return;
				}
				m_nType = value;
				CreatePattern();
				SetError();
				switch (m_nType)
				{
					case Types.JAN13:
					case Types.JAN8:
					case Types.UPCA:
					case Types.UPCE:
					case Types.ITF6:
					case Types.ITF14:
					case Types.ITF16:
					case Types.ITF:
					case Types.CustomBarCode:
						CalcZoom(m_nZoom, true);
						break;
					default:
						break;
				}
				CalcBarCodeSize();
			}
		}

		/// <summary>
		/// バーコードを描画するときの物理単位を指定
		/// Errorイベントを設定していない時、エラーは発生しない
		/// </summary>
		public Units Unit
		{
			get
			{ 
				return m_nUnit;
			}
			set
			{ 
				if( m_nUnit == value ) return;
				m_nErrorNumber = ErrorNumbers.errNoError;
				// Only enum values 0 to 3 are accepted.
				if ( ((int)value < 0) || ((int)value > 3) )
				{
					m_nErrorNumber = ErrorNumbers.errUnit;
					SetError();
					return;
				}
				m_nUnit = value;
				// Lengths stay stored in millimetres, so changing the unit changes only what the
				// getters report and the size calculation, not the physical dimensions.
				CalcBarCodeSize();
			}
		}

		/// <summary>
		/// バーコードを描画するときの物理単位を指定
		/// Errorイベントを設定していない時、エラーは発生しない
		/// </summary>
		public Units _Unit
		{
			get
			{ 
				return m_nUnit;
			}
			set
			{ 
				if( m_nUnit == value ) return;
				m_nErrorNumber = ErrorNumbers.errNoError;
				if ( ((int)value < 0) || ((int)value > 3) )
				{
					m_nErrorNumber = ErrorNumbers.errUnit;
					SetError();
					return;
				}
				m_nUnit = value;
				CalcBarCodeSize();
			}
		}

		/// <summary>
		/// 倍率設定
		/// Errorイベントを設定していない時、エラーは発生しない
		/// </summary>
		public int Zoom
		{
			get
			{ 
				return m_nZoom;
			}
			set
			{ 
				// There is no same-value check. For JAN13 at 96 dpi, a zoom of 100 gives 0.33 mm,
				// which truncates to 1 pixel and reads back as 81. A zoom of 200 gives 0.66 mm,
				// which truncates to 2 pixels and reads back as 161.
				CalcZoom(value, true);
				SetError();
				CalcBarCodeSize();
			}
		}

		/// <summary>
		/// Custom Barの幅をポイントで指定する
		/// </summary>
		public float Point
		{
			get
			{ 
				return m_fPoint;
			}
			set
			{ 
				// The point size times ten becomes the zoom, truncated, so 8.55 becomes 85.
				// Passing false makes range errors report errPoint instead of errZoom.
				CalcZoom((int)(value*10), false);
				SetError();
				CalcBarCodeSize();
			}
		}

		/// <summary>
		/// バーコードを回転して描画する角度を指定
		/// Errorイベントを設定していない時、エラーは発生しない
		/// </summary>
		public Rotates Rotate
		{
			get
			{ 
				return m_nRotate;
			}
			set
			{ 
				if( m_nRotate == value ) return;
				m_nErrorNumber = ErrorNumbers.errNoError;
				// Only enum values 0 to 3 are accepted.
				if ( ((int)value < 0) || ((int)value > 3) )
				{
					m_nErrorNumber = ErrorNumbers.errRotate;
					SetError();
					return;
				}
				m_nRotate = value;
				CalcBarCodeSize();
			}
		}

		/// <summary>
		/// バーコードを描画するディスプレイの解像度（横）
		/// Errorイベントを設定していない時、エラーは発生しない
		/// </summary>
		public float DpiX
		{
			get
			{ 
				return m_fxDpi;
			}
			set
			{ 
				if( m_fxDpi == value ) return;
				m_nErrorNumber = ErrorNumbers.errNoError;
				// The accepted resolution is greater than 0 and at most 32767; zero is rejected.
				if ( ( value <= 0 ) || ( value > 32767 ) )
				{
					m_nErrorNumber = ErrorNumbers.errDpiX;
					SetError();
					return;
				}
				m_fxDpi = value;
				// The pixel snapping for fixed-element types depends on the resolution, so the
				// zoom is recomputed at the new dpi.
				switch (m_nType)
				{
					case Types.JAN13:
					case Types.JAN8:
					case Types.UPCA:
					case Types.UPCE:
					case Types.ITF6:
					case Types.ITF14:
					case Types.ITF16:
					case Types.ITF:
					case Types.CustomBarCode:
						CalcZoom(m_nZoom, true);
						break;
					default:
						break;
				}
				CalcBarCodeSize();
			}
		}

		/// <summary>
		/// バーコードを描画するディスプレイの解像度（縦）
		/// Errorイベントを設定していない時、エラーは発生しない
		/// </summary>
		public float DpiY
		{
			get
			{ 
				return m_fyDpi;
			}
			set
			{ 
				if( m_fyDpi == value ) return;
				m_nErrorNumber = ErrorNumbers.errNoError;
				if ( ( value <= 0 ) || ( value > 32767 ) )
				{
					m_nErrorNumber = ErrorNumbers.errDpiY;
					SetError();
					return;
				}
				m_fyDpi = value;
				switch (m_nType)
				{
					case Types.JAN13:
					case Types.JAN8:
					case Types.UPCA:
					case Types.UPCE:
					case Types.ITF6:
					case Types.ITF14:
					case Types.ITF16:
					case Types.ITF:
					case Types.CustomBarCode:
						CalcZoom(m_nZoom, true);
						break;
					default:
						break;
				}
				CalcBarCodeSize();
			}
		}

		/// <summary>
		/// 黒バーの太さを調整
		/// Errorイベントを設定していない時、エラーは発生しない
		/// </summary>
		public int BlackRatio
		{
			get
			{ 
				return m_nBlackRatio;
			}
			set
			{ 
				if( m_nBlackRatio == value ) return;
				m_nErrorNumber = ErrorNumbers.errNoError;
				// The accepted ratio is 50 to 150 percent inclusive.
				if ( ( value < 50 ) || ( value > 150 ) )
				{
					m_nErrorNumber = ErrorNumbers.errBlackRatio;
					SetError();
					return;
				}
				m_nBlackRatio = value;
				CalcBarCodeSize();
			}
		}
		
		/// <summary>
		/// バーの高さを物理的寸法で指定
		/// Errorイベントを設定していない時、エラーは発生しない
		/// </summary>
		public float BarHeight
		{
			get
			{
				// Bar height lies along Y, but when the symbol is rotated 90 or 270 degrees it
				// lies along X, so the other resolution is used for the conversion.
				float fiDpi = m_fyDpi;
				if( m_nRotate == Rotates.Rotate90 || m_nRotate == Rotates.Rotate270)
					fiDpi = m_fxDpi;

				return m_ConvertUnit.ConvertUnits( Units.Millimeter, m_nUnit, m_fBarHeight, fiDpi);
			}
			set
			{
				m_nErrorNumber = ErrorNumbers.errNoError;
				// A height of zero is accepted; only negative values and values above 32767 are
				// rejected.
				if( (value < 0) || ( value > 32767 ) )
				{
					m_nErrorNumber = ErrorNumbers.errBarHeight;
					SetError();
					return;
				}
				float	fiDpi = m_fyDpi;
				if( m_nRotate == Rotates.Rotate90 || m_nRotate == Rotates.Rotate270)
					fiDpi = m_fxDpi;
				// The value is converted from the current unit at the matching resolution and
				// stored in millimetres.
				m_fBarHeight = m_ConvertUnit.ConvertUnits( m_nUnit, Units.Millimeter, value, fiDpi );
				CalcBarCodeSize();
			}
		}

		/// <summary>
		/// バーコード自身の幅を物理単位で指定
		/// Errorイベントを設定していない時、エラーは発生しない
		/// </summary>
		public float BarWidth
		{
			get
			{
				// Width lies along X unless the symbol is rotated 90 or 270 degrees.
				float fiDpi = m_fxDpi;
				if( m_nRotate == Rotates.Rotate90 || m_nRotate == Rotates.Rotate270)
					fiDpi = m_fyDpi;

				return m_ConvertUnit.ConvertUnits( Units.Millimeter, m_nUnit, m_fBarWidth, fiDpi);
			}
			set
			{
				m_nErrorNumber = ErrorNumbers.errNoError;
				if( (value < 0) || ( value > 32767 ) )
				{
					m_nErrorNumber = ErrorNumbers.errBarWidth;
					SetError();
					return;
				}

				float fiDpi = m_fxDpi;
				if( m_nRotate == Rotates.Rotate90 || m_nRotate == Rotates.Rotate270)
					fiDpi = m_fyDpi;
				// CalcBarWidth reads this stored target width and turns it into a zoom or an
				// element width for the current type.
				m_fBarWidth = m_ConvertUnit.ConvertUnits( m_nUnit, Units.Millimeter, value, fiDpi );
				CalcBarCodeSize();
			}
		}

		/// <summary>
		/// バーコードのチェック文字を有効にするかどうか
		/// Errorイベントを設定していない時、エラーは発生しない
		/// </summary>
		public bool CheckCharMode
		{
			get
			{ 
				return m_bCheckCharMode;
			}
			set
			{ 
				if( m_bCheckCharMode == value ) return;
				m_bCheckCharMode = value;
				// The check-character mode changes the encoded pattern, so the engine is asked to
				// rebuild it.
				CreatePattern();
				SetError();
				CalcBarCodeSize();
			}
		}

		/// <summary>
		/// バーコードの数字の表示をするかしないか
		/// Errorイベントを設定していない時、エラーは発生しない
		/// </summary>
		public bool DrawMessage
		{
			get
			{ 
				return m_bDrawMessage;
			}
			set
			{
				if( m_bDrawMessage == value ) return;
				m_bDrawMessage = value;
				// Showing or hiding the text affects only the size, so no rebuild is needed.
				CalcBarCodeSize();
			}
		}

		/// <summary>
		/// バーコードのバーコードの文字を表示するか
		/// Errorイベントを設定していない時、エラーは発生しない
		/// </summary>
		public bool FlatHeight
		{
			get
			{ 
				return m_bFlatHeight;
			}
			set
			{
				if( m_bFlatHeight == value ) return;
				m_bFlatHeight = value;
				CalcBarCodeSize();
			}
		}

		/// <summary>
		/// 外接バーを表示するかしないか
		/// Errorイベントを設定していない時、エラーは発生しない
		/// </summary>
		public bool Bearer
		{
			get
			{ 
				return m_bBearer;
			}
			set
			{
				if( m_bBearer == value ) return;
				m_bBearer = value;
				CalcBarCodeSize();
			}
		}

		/// <summary>
		/// バーの太さを指定
		/// Errorイベントを設定していない時、エラーは発生しない
		/// </summary>
		public float Element
		{
			get
			{ 
				float fiDpi = m_fxDpi;
				if( m_nRotate == Rotates.Rotate90 || m_nRotate == Rotates.Rotate270)
					fiDpi = m_fyDpi;

				return m_ConvertUnit.ConvertUnits( Units.Millimeter, m_nUnit, m_fElement, fiDpi);
			}
			set
			{ 
				m_nErrorNumber = ErrorNumbers.errNoError;
				// Zero is rejected here, unlike Quiet and CharGap, where zero selects a default.
				if( (value <= 0) || (value > 32767 ) )
				{
					m_nErrorNumber = ErrorNumbers.errElement;
					SetError();
					return;
				}

				float fiDpi = m_fxDpi;
				if( m_nRotate == Rotates.Rotate90 || m_nRotate == Rotates.Rotate270)
					fiDpi = m_fyDpi;
				m_fElement = m_ConvertUnit.ConvertUnits( m_nUnit, Units.Millimeter, value, fiDpi );
				CalcBarCodeSize();
			}
		}

		/// <summary>
		/// 余白の太さを指定
		/// Errorイベントを設定していない時、エラーは発生しない
		/// </summary>
		public float Quiet
		{
			get
			{ 
				float fiDpi = m_fxDpi;
				if( m_nRotate == Rotates.Rotate90 || m_nRotate == Rotates.Rotate270)
					fiDpi = m_fyDpi;

				return m_ConvertUnit.ConvertUnits( Units.Millimeter, m_nUnit, m_fQuiet, fiDpi);
			}
			set
			{ 
				m_nErrorNumber = ErrorNumbers.errNoError;
				if( (value < 0) || ( value > 32767 ) )
				{
					m_nErrorNumber = ErrorNumbers.errQuiet;
					SetError();
					return;
				}

				float fiDpi = m_fxDpi;
				if( m_nRotate == Rotates.Rotate90 || m_nRotate == Rotates.Rotate270)
					fiDpi = m_fyDpi;

				// The value is converted to millimetres first, so the minimums below are checked
				// in millimetres whatever the unit.
				float	fiQuiet = m_ConvertUnit.ConvertUnits( m_nUnit, Units.Millimeter, value, fiDpi );

				// CodaBar，Code39，Code128，PDF417 では、MinQuietは 2.54mm
				// QRCode では 4 * Element以上
				if( fiQuiet != 0 )
				{
					switch (m_nType)
					{
						case Types.CodaBar:
						case Types.Code39:
						case Types.Code128:
						case Types.EAN128:
						case Types.PDF417:
							// A non-zero margin below 2.54 mm is raised to 2.54 mm; for example, 1
							// mm on Code39 is stored as 2.54 mm.
							if( fiQuiet < 2.54 ) fiQuiet = (float)2.54;
							break;
						case Types.QRCode:
							// QR Code needs at least four elements of margin. With 0.5 mm
							// elements, a request of 1 mm is stored as 2 mm. The check uses the
							// current element, so changing Element later does not recheck the
							// margin.
							if( fiQuiet < m_fElement*4 ) fiQuiet = m_fElement*4;
							break;
						default:
							break;
					}
				}
				m_fQuiet = fiQuiet;
				CalcBarCodeSize();
			}
		}
		
		/// <summary>
		/// 太いバーの太さをElement ディメンジョンとの比で指定
		/// 有効な値は2 から 3
		/// Errorイベントを設定していない時、エラーは発生しない
		/// </summary>
		public float BarRatio
		{
			get
			{ 
				return m_fBarRatio;
			}
			set
			{ 
				if( m_fBarRatio == value ) return;
				m_nErrorNumber = ErrorNumbers.errNoError;
				// The accepted ratio is 2 to 3 inclusive.
				if ( ( value < 2 ) || ( value > 3 ) )
				{
					m_nErrorNumber = ErrorNumbers.errBarRatio;
					SetError();
					return;
				}
				// With an element narrower than 0.508 mm, ratios below 2.2 are raised to 2.2. For
				// example, 2.0 with a 0.3 mm element stores 2.2.
				if( value < (float)2.2 && m_fElement < (float)0.508 )
					m_fBarRatio = (float)2.2;
				else
					m_fBarRatio = value;
				CalcBarCodeSize();
			}
		}

		/// <summary>
		/// 各文字間のGapの太さを物理単位で指定
		/// Errorイベントを設定していない時、エラーは発生しない
		/// </summary>
		public float CharGap
		{
			get
			{ 
				float fiDpi = m_fxDpi;
				if( m_nRotate == Rotates.Rotate90 || m_nRotate == Rotates.Rotate270)
					fiDpi = m_fyDpi;

				return m_ConvertUnit.ConvertUnits( Units.Millimeter, m_nUnit, m_fCharGap, fiDpi);
			}
			set
			{ 
				m_nErrorNumber = ErrorNumbers.errNoError;
				if( (value < 0) || ( value > 32767 ) )
				{
					m_nErrorNumber = ErrorNumbers.errCharGap;
					SetError();
					return;
				}
				
				float fiDpi = m_fxDpi;
				if( m_nRotate == Rotates.Rotate90 || m_nRotate == Rotates.Rotate270)
					fiDpi = m_fyDpi;
				
				float	fiCharGap = m_ConvertUnit.ConvertUnits( m_nUnit, Units.Millimeter, value, fiDpi );
				// A non-zero gap narrower than one element is widened to the element width; zero
				// keeps the default.
				if( fiCharGap != 0 )
					if( fiCharGap < m_fElement )
						fiCharGap = m_fElement;
				m_fCharGap = fiCharGap;
				CalcBarCodeSize();
			}
		}
		
		/// <summary>
		/// フォントのサイズを物理的寸法で指定
		/// Errorイベントを設定していない時、エラーは発生しない
		/// </summary>
		public float FontSize
		{
			get
			{ 
				// Like the bar height, font size lies along Y unless the symbol is rotated 90 or
				// 270 degrees.
				float fiDpi = m_fyDpi;
				if( m_nRotate == Rotates.Rotate90 || m_nRotate == Rotates.Rotate270)
					fiDpi = m_fxDpi;

				return m_ConvertUnit.ConvertUnits( Units.Millimeter, m_nUnit, m_fFontSize, fiDpi);
			}
			set
			{ 
				m_nErrorNumber = ErrorNumbers.errNoError;
				if( (value < 0) || ( value > 32767 ) )
				{
					m_nErrorNumber = ErrorNumbers.errFontSize;
					SetError();
					return;
				}

				float fiDpi = m_fyDpi;
				if( m_nRotate == Rotates.Rotate90 || m_nRotate == Rotates.Rotate270)
					fiDpi = m_fxDpi;
				m_fFontSize = m_ConvertUnit.ConvertUnits( m_nUnit, Units.Millimeter, value, fiDpi );
				CalcBarCodeSize();
			}
		}

		/// <summary>
		/// CodaBarの場合 スタート文字の指定アルファベットの小文字であることが必要
		/// a|b|c|dが指定可能
		/// Errorイベントを設定していない時、エラーは発生しない
		/// </summary>
		public char StartChar
		{
			get
			{ 
				return m_chStartChar;
			}
			set
			{ 
				// The comparison uses the raw value, and then the field is reset to 'a'. Any
				// character outside the eight listed below is silently stored as 'a', with no
				// error.
				if( m_chStartChar == value ) return;
				m_chStartChar = 'a';
				switch(value)
				{
					case 'a':
					case 'b':
					case 'c':
					case 'd':
					case 't':
					case 'n':
					case '*':
					case 'e':
						m_chStartChar = value;
						break;
					default:
						break;
				}
				// The start character is part of the CodaBar pattern, so the engine rebuilds it.
				CreatePattern();
				SetError();
				CalcBarCodeSize();
			}
		}

		/// <summary>
		/// CodaBarの場合 ストップ文字の指定・アルファベットの小文字であることが必要
		/// a|b|c|dが指定可能
		/// Errorイベントを設定していない時、エラーは発生しない
		/// </summary>
		public char StopChar
		{
			get
			{ 
				return m_chStopChar;
			}
			set
			{ 
				if( m_chStopChar == value ) return;
				// The same fallback applies here: any unlisted character becomes 'a'.
				m_chStopChar = 'a';
				switch(value)
				{
					case 'a':
					case 'b':
					case 'c':
					case 'd':
					case 't':
					case 'n':
					case '*':
					case 'e':
						m_chStopChar = value;
						break;
					default:
						break;
				}
				CreatePattern();
				SetError();
				CalcBarCodeSize();
			}
		}

		/// <summary>
		/// チェック文字の形式を指定する
		/// Errorイベントを設定していない時、エラーは発生しない
		/// </summary>
		public CheckPatterns CheckPattern
		{
			get
			{ 
				return m_nCheckPattern;
			}
			set
			{
				if( m_nCheckPattern == value ) return;
				m_nErrorNumber = ErrorNumbers.errNoError;
				// Only enum values 0 to 6 are accepted.
				if ( ((int)value < 0) || ((int)value > 6) )
				{
					m_nErrorNumber = ErrorNumbers.errCheckPattern;
					SetError();
					return;
				}
				m_nCheckPattern = value;
				CreatePattern();
				SetError();
				CalcBarCodeSize();
			}
		}

		/// <summary>
		/// Code128の場合　バーコードA，B，Cの使用を切替える
		/// Errorイベントを設定していない時、エラーは発生しない
		/// </summary>
		public CodeSets CodeSet
		{
			get
			{ 
				return m_nCodeSet;
			}
			set
			{
				if( m_nCodeSet == value ) return;
				m_nErrorNumber = ErrorNumbers.errNoError;
				// Only enum values 0 to 3 are accepted.
				if ( ((int)value < 0) || ((int)value > 3) )
				{
					m_nErrorNumber = ErrorNumbers.errCodeSet;
					SetError();
					return;
				}
				m_nCodeSet = value;
				CreatePattern();
				SetError();
				CalcBarCodeSize();
			}
		}

		/// <summary>
		/// QRModel1(Original)かModel2を利用するを指定
		/// Errorイベントを設定していない時、エラーは発生しない
		/// </summary>
		public QRModels QRModel
		{
			get
			{ 
				return m_nQRModel;
			}
			set
			{
				if( m_nQRModel == value ) return;
				m_nErrorNumber = ErrorNumbers.errNoError;
				// Only models 1 and 2 are valid. Each rejection keeps the old model, and the else
				// chain stands in for an early return.
				if ( ((int)value < 1) || ((int)value > 2) )
				{
					m_nErrorNumber = ErrorNumbers.errQRModel;
					SetError();
				}
				else if( value == QRModels.QRModel1 && (int)m_nQRType > 14 )
				{
					m_nErrorNumber = ErrorNumbers.errQRModel;
					SetError();
				}
				else
				{
					m_nQRModel = value;
					CreatePattern();
					SetError();
					CalcBarCodeSize();
				}
			}
		}

		/// <summary>
		/// QRCodeのバージョンを指定
		/// Errorイベントを設定していない時、エラーは発生しない
		/// </summary>
		public QRTypes QRType
		{
			get
			{ 
				return m_nQRType;
			}
			set
			{
				if( m_nQRType == value ) return;
				m_nErrorNumber = ErrorNumbers.errNoError;
				// Versions 0 to 40 are accepted.
				if ( ((int)value < 0) || ((int)value > 40) )
				{
					m_nErrorNumber = ErrorNumbers.errQRType;
					SetError();
				}
				else if( m_nQRModel == QRModels.QRModel1 && (int)value > 14 )
				{
					m_nErrorNumber = ErrorNumbers.errQRType;
					SetError();
				}
				else if( m_nQRConnect != QRConnects.NotConn && value == QRTypes.QRAuto )
				{
					m_nErrorNumber = ErrorNumbers.errQRType;
					SetError();
				}
				else
				{
					m_nQRType = value;
					CreatePattern();
					SetError();
					CalcBarCodeSize();
				}
			}
		}

		/// <summary>
		/// 自動的に決定されたQRCodeのバージョンを取得
		/// </summary>
		public QRTypes QRAutoType
		{
			get
			{ 
				// A type other than QR Code reports QRAuto, and an explicit version is returned as
				// stored.
				if( m_nType != Types.QRCode )
					return QRTypes.QRAuto;
				if( m_nQRType != QRTypes.QRAuto )
					return m_nQRType;

				int				uiQRAutoType = 0;

				// Without the engine, the stored QRAuto is returned.
				if (m_objBarCode == null)
					return m_nQRType;

				// The engine reports the version it chose during the last CreatePattern, so this
				// reflects the settings at that point.
				PropertyInfo	piQRAutoType = m_typeBarCode.GetProperty("QRAutoType");
				uiQRAutoType = (int)piQRAutoType.GetValue(m_objBarCode, null);
				return (QRTypes)uiQRAutoType;
			}
		}

		/// <summary>
		/// QRCodeのエラー訂正のレベルを指定
		/// Errorイベントを設定していない時、エラーは発生しない
		/// </summary>
		public QRLevels QRLevel
		{
			get
			{ 
				return m_nQRLevel;
			}
			set
			{
				if( m_nQRLevel == value ) return;
				m_nErrorNumber = ErrorNumbers.errNoError;
				// Only enum values 0 to 3 are accepted.
				if ( ((int)value < 0) || ((int)value > 3) )
				{
					m_nErrorNumber = ErrorNumbers.errQRLevel;
					SetError();
					return;
				}
				m_nQRLevel = value;
				CreatePattern();
				SetError();
				CalcBarCodeSize();
			}
		}

		/// <summary>
		/// QRCodeのマスクを付けるかどうか
		/// Errorイベントを設定していない時、エラーは発生しない
		/// </summary>
		public QRMasks QRMask
		{
			get
			{ 
				return m_nQRMask;
			}
			set
			{
				if( m_nQRMask == value ) return;
				m_nErrorNumber = ErrorNumbers.errNoError;
				// Only enum values 0 to 8 are accepted.
				if ( ((int)value < 0) || ((int)value > 8) )
				{
					m_nErrorNumber = ErrorNumbers.errQRMask;
					SetError();
					return;
				}
				m_nQRMask = value;
				CreatePattern();
				SetError();
				CalcBarCodeSize();
			}
		}

		/// <summary>
		/// QRModel2の構造的な接続を指定
		/// Errorイベントを設定していない時、エラーは発生しない
		/// </summary>
		public QRConnects QRConnect
		{
			get
			{ 
				return m_nQRConnect;
			}
			set
			{
				if( m_nQRConnect == value ) return;
				m_nErrorNumber = ErrorNumbers.errNoError;
				// Only enum values 0 to 2 are accepted.
				if ( ((int)value < 0) || ((int)value > 2) )
				{
					m_nErrorNumber = ErrorNumbers.errQRConnect;
					SetError();
					return;
				}
				else if( m_nQRType == QRTypes.QRAuto && value != QRConnects.NotConn )
				{
					m_nErrorNumber = ErrorNumbers.errQRConnect;
					SetError();
					return;
				}

				m_nQRConnect = value;
				CreatePattern();
				SetError();
				CalcBarCodeSize();
			}
		}

		/// <summary>
		/// QRModel2の構造的な接続を指定
		/// Errorイベントを設定していない時、エラーは発生しない
		/// </summary>
		public int QRSymbolNumber
		{
			get
			{ 
				return m_nQRSymbolNumber;
			}
			set
			{
				if( m_nQRSymbolNumber == value ) return;
				// Symbol numbers from 0 to 15 are accepted.
				if ( value < 0 || value > 15  )
				{
					m_nErrorNumber = ErrorNumbers.errQRSymbolOver;
					SetError();
				}
				else
				{
					m_nQRSymbolNumber = value;
					CreatePattern();
					SetError();
					CalcBarCodeSize();
				}
			}
		}
		
		/// <summary>
		/// マシン依存の拡張機能を有効とするかどうか
		/// Errorイベントを設定していない時、エラーは発生しない
		/// </summary>
		public byte QREscCode
		{
			get
			{ 
				return m_bQREscCode;
			}
			set
			{
				if( m_bQREscCode == value ) return;
				// Any byte value is accepted and passed to the engine.
				m_bQREscCode = value;
				CreatePattern();
				SetError();
				CalcBarCodeSize();
			}
		}

		/// <summary>
		/// PDF417のモードを指定
		/// Errorイベントを設定していない時、エラーは発生しない
		/// </summary>
		public PDFModels PDFModel
		{
			get
			{ 
				return m_nPDFModel;
			}
			set
			{
				if( m_nPDFModel == value ) return;
				m_nErrorNumber = ErrorNumbers.errNoError;
				// Only enum values 0 and 1 are accepted.
				if ( ((int)value < 0) || ((int)value > 1) )
				{
					m_nErrorNumber = ErrorNumbers.errPDFModel;
					SetError();
					return;
				}
				m_nPDFModel = value;
				CreatePattern();
				SetError();
				CalcBarCodeSize();
			}
		}

		/// <summary>
		/// PDF417カラム数を指定
		/// Errorイベントを設定していない時、エラーは発生しない
		/// </summary>
		public int PDFColumn
		{
			get
			{ 
				return m_nPDFColumn;
			}
			set
			{
				if( m_nPDFColumn == value ) return;
				m_nErrorNumber = ErrorNumbers.errNoError;
				// Columns from 0 to 30 are accepted.
				if ( value < 0 || value > 30 )
				{
					m_nErrorNumber = ErrorNumbers.errPDFColumn;
					SetError();
					return;
				}
				m_nPDFColumn = value;
				CreatePattern();
				SetError();
				CalcBarCodeSize();
			}
		}

		/// <summary>
		/// PDF417ロー数を指定
		/// Errorイベントを設定していない時、エラーは発生しない
		/// </summary>
		public int PDFRow
		{
			get
			{ 
				return m_nPDFRow;
			}
			set
			{
				if( m_nPDFRow == value ) return;
				m_nErrorNumber = ErrorNumbers.errNoError;
				// Zero is always allowed; any other row count must be from 3 to 90.
				if ( value != 0 )
					 if ( value < 3 || value > 90 )
					{
						m_nErrorNumber = ErrorNumbers.errPDFRow;
						SetError();
						return;
					}
				m_nPDFRow = value;
				CreatePattern();
				SetError();
				CalcBarCodeSize();
			}
		}

		/// <summary>
		/// PDF417エラー訂正レベルを指定
		/// Errorイベントを設定していない時、エラーは発生しない
		/// </summary>
		public int PDFLevel
		{
			get
			{ 
				return m_nPDFLevel;
			}
			set
			{
				if( m_nPDFLevel == value ) return;
				m_nErrorNumber = ErrorNumbers.errNoError;
				// Levels from 0 to 8 are accepted.
				if ( value < 0 || value > 8 )
				{
					m_nErrorNumber = ErrorNumbers.errPDFLevel;
					SetError();
					return;
				}
				m_nPDFLevel = value;
				CreatePattern();
				SetError();
				CalcBarCodeSize();
			}
		}

		/// <summary>
		/// PDF417マルチシンボルを作成する
		/// Errorイベントを設定していない時、エラーは発生しない
		/// </summary>
		public bool PDFInitialSymbol
		{
			get
			{ 
				return m_bPDFInitialSymbol;
			}
			set
			{
				if( m_bPDFInitialSymbol == value ) return;
				m_bPDFInitialSymbol = value;
				CreatePattern();
				SetError();
				CalcBarCodeSize();
			}
		}

		/// <summary>
		/// PDF417のカーブ比を指定
		/// Errorイベントを設定していない時、エラーは発生しない
		/// </summary>
		public float PDFRatio
		{
			get
			{ 
				return m_fPDFRatio;
			}
			set
			{
				if( m_fPDFRatio == value ) return;
				m_nErrorNumber = ErrorNumbers.errNoError;
				// Ratios from 1 to 10 are accepted.
				if ( value < 1 || value > 10 )
				{
					m_nErrorNumber = ErrorNumbers.errPDFAspectRatio;
					SetError();
					return;
				}
				m_fPDFRatio = value;
				// The ratio only changes the height of a row in the size calculation, so the
				// pattern is not rebuilt.
				CalcBarCodeSize();
			}
		}
						
		/// <summary>
		/// 直前に発生したエラー番号を取得
		/// </summary>
		public ErrorNumbers ErrorNumber
		{
			get
			{ 
				return m_nErrorNumber;
			}
		}

		/// <summary>
		/// 直前に発生したエラーメッセージを取得
		/// </summary>
		public string ErrorMessage
		{
			get
			{ 
				// Messages come from the resources attached to the BarCodeClass type, keyed by
				// error.
				System.Resources.ResourceManager res =
					new System.Resources.ResourceManager( typeof(WelvaLia.BarCodeClass) );

				// Reading this property replaces m_strErrorMessage, including any assembly-load
				// message saved by the constructor, with the text for the current number.
				switch (m_nErrorNumber)
				{
					case ErrorNumbers.errType:				/* タイプの指定が不適切です。 */
						m_strErrorMessage = res.GetString("Error_Type");
						break;
					case ErrorNumbers.errUnit:				/* ユニットの指定が不適切です。 */
						m_strErrorMessage = res.GetString("Error_Unit");
						break;
					case ErrorNumbers.errZoom:				/* ズームの指定が不適切です。 */
						m_strErrorMessage = res.GetString("Error_Zoom");
						break;
					case ErrorNumbers.errPoint:				/* ポイントの指定が不適切です。 */
						m_strErrorMessage = res.GetString("Error_Point");
						break;
					case ErrorNumbers.errRotate:			/* 回転方向の指定が不適切です。 */
						m_strErrorMessage = res.GetString("Error_Rotate");
						break;
					case ErrorNumbers.errDpiX:				/* ディスプレイ解像度Xの指定が不適切です。 */
						m_strErrorMessage = res.GetString("Error_DpiX");
						break;
					case ErrorNumbers.errDpiY:				/* ディスプレイ解像度Yの指定が不適切です。 */
						m_strErrorMessage = res.GetString("Error_DpiY");
						break;
					case ErrorNumbers.errBlackRatio:		/* 黒線太さ判断比の指定が不適切です。 */
						m_strErrorMessage = res.GetString("Error_BlackRatio");
						break;
					case ErrorNumbers.errBarHeight:			/* バーの高さの指定が不適切です。 */
						m_strErrorMessage = res.GetString("Error_BarHeight");
						break;
					case ErrorNumbers.errBarWidth:			/* バーの幅の指定が不適切です。 */
						m_strErrorMessage = res.GetString("Error_BarWidth");
						break;
					case ErrorNumbers.errElement:			/* エレメント幅の指定が不適切です。 */
						m_strErrorMessage = res.GetString("Error_Element");
						break;
					case ErrorNumbers.errQuiet:				/* 余白の指定が不適切です。 */
						m_strErrorMessage = res.GetString("Error_Quiet");
						break;
					case ErrorNumbers.errBarRatio:			/* 太線と細線の比の指定が不適切です。 */
						m_strErrorMessage = res.GetString("Error_BarRatio");
						break;
					case ErrorNumbers.errCharGap:			/* 文字間の余白の指定が不適切です。 */
						m_strErrorMessage = res.GetString("Error_CharGap");
						break;
					case ErrorNumbers.errFontSize:			/* 文字のフォントサイズの指定が不適切です。 */
						m_strErrorMessage = res.GetString("Error_FontSize");
						break;
					case ErrorNumbers.errCheckPattern:		/* チェックパターンの指定が不適切です。 */
						m_strErrorMessage = res.GetString("Error_CheckPattern");
						break;
					case ErrorNumbers.errCodeSet:			/* コードセットの指定が不適切です。 */
						m_strErrorMessage = res.GetString("Error_CodeSet");
						break;
					case ErrorNumbers.errValue:				/* バーコードに描く文字列の指定が不適切です。 */
						m_strErrorMessage = res.GetString("Error_Value");
						break;
					case ErrorNumbers.errQRModel:			/* QR Codeモデルの指定が不適切です。 */
						m_strErrorMessage = res.GetString("Error_QRModel");
						break;
					case ErrorNumbers.errQRType:			/* QR Codeは指定できないバージョンです。 */
						m_strErrorMessage = res.GetString("Error_QRType");
						break;
					case ErrorNumbers.errQRLevel:			/* QR Codeのエラー訂正レベルの指定が不適切です。 */
						m_strErrorMessage = res.GetString("Error_QRLevel");
						break;
					case ErrorNumbers.errQRConnectAct:		/* QRCodeをBarCodeClass.Connectを指定を無視して作成しようとしました */
						m_strErrorMessage = res.GetString("Error_QRConnectActe");
						break;
					case ErrorNumbers.errQRConnect:			/* BarCodeClass.QRConnectNumの指定が無視されました */
						m_strErrorMessage = res.GetString("Error_QRConnect");
						break;
					case ErrorNumbers.errQRSourceIsEmpty:	/* QR CODEのソースデータ指定が空です */
						m_strErrorMessage = res.GetString("Error_QRSourceIsEmpty");
						break;
					case ErrorNumbers.errQRSourceIsLarge:	/* QR CODEのソースデータ指定が大きすぎます */
						m_strErrorMessage = res.GetString("Error_QRSourceIsLarge");
						break;
					case ErrorNumbers.errQRConnectPos:		/* QRCodeの構造的な接続モードの指定順が間違っています */
						m_strErrorMessage = res.GetString("Error_QRConnectPos");
						break;
					case ErrorNumbers.errQREscSeq:			/* ESCシーケンスの指定にエラーがあります */
						m_strErrorMessage = res.GetString("Error_QREscSeq");
						break;
					case ErrorNumbers.errQRECIAssin:		/* ESCシーケンスのECIアサインコードが不正です */
						m_strErrorMessage = res.GetString("Error_QRECIAssin");
						break;
					case ErrorNumbers.errQRKanji:			/* ESCシーケンスの漢字モード指定が不正です */
						m_strErrorMessage = res.GetString("Error_QRKanji");
						break;
					case ErrorNumbers.errQRNumChar:			/* ESCシーケンスの数字モード指定に文字指定が混ざっています */
						m_strErrorMessage = res.GetString("Error_QRNumChar");
						break;
					case ErrorNumbers.errQRAnkChar:			/* ESCシーケンスの英数字モード指定に非英数字指定が混ざっています */
						m_strErrorMessage = res.GetString("Error_QRAnkChar");
						break;
					case ErrorNumbers.errQRByteChar:		/* ESCシーケンスのバイトモード指定に解釈不能バイナリ値が混ざっています */
						m_strErrorMessage = res.GetString("Error_QRByteChar");
						break;
					case ErrorNumbers.errQRKanjiChar:		/* ESCシーケンスの漢字モード指定に非漢字指定が混ざっています */
						m_strErrorMessage = res.GetString("Error_QRKanjiChar");
						break;
					case ErrorNumbers.errQRSymbolOver:		/* 形式番号1～16以外の値を受けました */
						m_strErrorMessage = res.GetString("Error_QRSymbolOver");
						break;
					case ErrorNumbers.errQRConnectMode:		/* QRModel1、QRTypeAutoのときにQRConnectが[On]にされました */
						m_strErrorMessage = res.GetString("Error_QRConnectMode");
						break;
					case ErrorNumbers.errQRTooManySymbol:	/* バイナリ値の数が多すぎます */
						m_strErrorMessage = res.GetString("Error_QRTooManySymbol");
						break;
					case ErrorNumbers.errQRMask:			/* QR Codeのマスクの指定が不適切です。 */
						m_strErrorMessage = res.GetString("Error_QRMask");
						break;
					case ErrorNumbers.errPDFModel:			/* PDF417のモードの指定が不適切です。 */
						m_strErrorMessage = res.GetString("Error_PDFModel");
						break;
					case ErrorNumbers.errPDFColumn :		/* PDF417のカラム数の指定が不適切です。 */
						m_strErrorMessage = res.GetString("Error_PDFColumn");
						break;
					case ErrorNumbers.errPDFRow:			/* PDF417のロー数の指定が不適切です。 */
						m_strErrorMessage = res.GetString("Error_PDFRow");
						break;
					case ErrorNumbers.errPDFLevel:			/* PDF417のエラー訂正レベルの指定が不適切です。 */
						m_strErrorMessage = res.GetString("Error_PDFLevel");
						break;
					case ErrorNumbers.errPDFAspectRatio :	/* PDF417のアスペクト指定が不適切です。 */
						m_strErrorMessage = res.GetString("Error_PDFAspectRatio");
						break;
					case ErrorNumbers.errPDFSourceIsEmpty:	/* PDF417のソースデータ指定が空です */
						m_strErrorMessage = res.GetString("Error_PDFSourceIsEmpty");
						break;
					case ErrorNumbers.errPDFSourceIsLarge:	/* PDF417のソースデータ指定が大きすぎます */
						m_strErrorMessage = res.GetString("Error_PDFSourceIsLarge");
						break;
					case ErrorNumbers.errPDFGLIValue:		/* PDF417のGLIモードに存在しないClass Designatorが指定されています */
						m_strErrorMessage = res.GetString("Error_PDFGLIValue");
						break;
					case ErrorNumbers.errPDFNumChar:		/* PDF417の数字モード指定に文字指定が混ざっています */
						m_strErrorMessage = res.GetString("Error_PDFNumChar");
						break;
					case ErrorNumbers.errPDFTextChar:		/* PDF417のテキストモード指定に数字指定が混ざっています */
						m_strErrorMessage = res.GetString("Error_PDFTextChar");
						break;
					case ErrorNumbers.errPDFByteChar:		/* PDF417のバイトモード指定に解釈不能バイナリ値が混ざっています */
						m_strErrorMessage = res.GetString("Error_PDFByteChar");
						break;
					case ErrorNumbers.errPDFSymbolOver:		/* マルチシンボルの作成シンボル数が０～８１以上です */
						m_strErrorMessage = res.GetString("Error_PDFSymbolOver");
						break;
					// errNoError and any number not listed give an empty message.
					default:
						m_strErrorMessage = "";
						break;
				}
				return (string)m_strErrorMessage.Clone();
			}
		}
		
		/// <summary>
		/// 黒線の色を指定
		/// Errorイベントを設定していない時、エラーは発生しない
		/// </summary>
		public Color BarColor
		{
			get
			{ 
				return m_clrBarColor;
			}
			set
			{
				if( m_clrBarColor == value ) return;
				m_clrBarColor = value;
				// The old brush is disposed before the replacement is made, so each colour has one
				// live brush.
				m_brBarColor.Dispose();
				m_brBarColor = new SolidBrush(m_clrBarColor);
			}
		}
		
		/// <summary>
		/// 背景色を指定
		/// Errorイベントを設定していない時、エラーは発生しない
		/// </summary>
		public Color BackColor 
		{
			get
			{ 
				return m_clrBackColor;
			}
			set
			{
				if( m_clrBackColor == value ) return;
				m_clrBackColor = value;
				m_brBackColor.Dispose();
				m_brBackColor = new SolidBrush(m_clrBackColor);
			}
		}
		
		/// <summary>
		/// キャラクタのフォントを指定
		/// Errorイベントを設定していない時、エラーは発生しない
		/// </summary>
		public Font Font 
		{
			get
			{ 
				// A clone is returned, so disposing the returned font leaves the stored one
				// usable.
				return (Font)m_Font.Clone();
			}
			set
			{
				// The given font is stored as is and only sizes are recalculated. DrawString
				// builds its font from this one's name and style.
				m_Font = value;
				CalcBarCodeSize();
			}
		}
		#endregion

		#region Public Method

		#region SetPattern
		/// <summary>
		/// この関数はバーコードに設定したい自由なパターンを設定する関数です。
		/// </summary>
		/// <param name="Pattern">バーコードに設定したいパターン配列(設定値 0 or 1 以外のとき,エラー使用時は255)</param>
		public void SetPattern(byte[] Pattern)
		{
			// The caller's array is copied and the linear pattern length is updated. The engine is
			// bypassed, so any later CreatePattern replaces this pattern.
			m_Pattern = new byte[Pattern.Length];
			Pattern.CopyTo(m_Pattern, 0);
			m_nPatternSize = Pattern.Length;
			CalcBarCodeSize();
		}
		#endregion	// SetPattern

		#region SetMatrixPattern
		/// <summary>
		/// この関数はバーコードに設定したい自由なマトリックスパターンを設定する関数です。
		/// </summary>
		/// <param name="Pattern">バーコードに設定したいパターン配列(設定値 0 or 1 以外のとき,エラー使用時は255)</param>
		/// <param name="PatternSize">バーコードに設定したいパターン配列の縦横の大きさ</param>
		public void SetMatrixPattern(byte[] Pattern,Size PatternSize)
		{
			// The buffer is width × height bytes. CopyTo throws if Pattern is longer than that,
			// and a shorter Pattern leaves the tail zero. m_nPatternSize is not changed.
			m_Pattern = new byte[PatternSize.Width * PatternSize.Height];
			Pattern.CopyTo(m_Pattern,0);
			m_PatternSize = PatternSize;
			CalcBarCodeSize();
		}
		#endregion	// SetMatrixPattern

		#region GetBitmap
		/// <summary>
		/// この関数は使いたいbitmapを返す関数です。
		/// </summary>
		/// <returns>指定された状態のBitmap</returns>
		public Bitmap GetBitmap()
		{
			float fxDpi=0;// Bitmapの横DPI
			float fyDpi=0;// Bitmapの縦DPI

			// The size is refreshed first, so the bitmap matches the current settings.
			CalcBarCodeSize();
			// Outside pixel units the bitmap is made at 96 dpi. In pixel units the configured
			// resolutions are used, so one device pixel maps to one bitmap pixel.
			if(m_nUnit != Units.Pixel)
			{
				fxDpi = 96;
				fyDpi = 96;
			}
			else
			{
				fxDpi = m_fxDpi;
				fyDpi = m_fyDpi;
			}
			SizeF bmSize = new SizeF(m_ConvertUnit.ConvertUnits( Units.Millimeter, Units.Pixel, m_BarCodeSize.Width, fxDpi ),
				m_ConvertUnit.ConvertUnits( Units.Millimeter, Units.Pixel, m_BarCodeSize.Height, fyDpi ));
			// The millimetre size converted to pixels is truncated to whole pixels for the bitmap.
			Bitmap bm = new Bitmap((int)bmSize.Width,(int)bmSize.Height);
			Graphics g = Graphics.FromImage(bm);

			// A new Bitmap starts transparent, so the background colour is painted before the
			// bars.
			g.FillRectangle(m_brBackColor,0,0,bmSize.Width,bmSize.Height);
			Draw(g, false);
			// A copy of the drawn bitmap is what the caller receives.
			bm = (Bitmap)bm.Clone();
			return bm;
		}
		#endregion	// GetBitmap

		#region GetMetafile
		/// <summary>
		/// この関数はメタファイルを返す関数です。
		/// </summary>
		/// <returns>指定された状態のメタファイル</returns>
		public Metafile GetMetafile()
		{
			// The DC serves only as the reference device for the new metafile and is released
			// before any drawing.
			IntPtr hdc = GetDC((IntPtr)0);
			Metafile mf = new Metafile(hdc, EmfType.EmfOnly);

			ReleaseDC((IntPtr)0, hdc);
			Graphics g = Graphics.FromImage(mf);
			Draw(g, false);
			g.Dispose();

			// A copy of the recorded metafile is what the caller receives.
			Metafile clone = (Metafile)mf.Clone();

			return clone;
		}
		#endregion	// GetMetafile

		#region SaveMetafile
		/// <summary>
		/// この関数はメタファイルを保存する関数です。
		/// </summary>
		/// <param name="strFileName">保存したいMetafileのファイル名（フルパス指定できます）</param>
		/// <returns>正常に終了した場合はTrue、保存に失敗した場合はfalseを返します</returns>
		public bool SaveMetafile(string strFileName)
		{
			// Any exception during creation or drawing is turned into a false result.
			try
			{
				IntPtr hdc = GetDC((IntPtr)0);
				// The metafile is recorded into the named file, with the screen DC as reference.
				Metafile mf = new Metafile(strFileName, hdc);
				Graphics g = Graphics.FromImage(mf);
				Draw(g, false);
				ReleaseDC((IntPtr)0, hdc);
				mf.Dispose();
				g.Dispose();
			}
			catch
			{
				return false;
			}
			return true;
		}
		#endregion	// SaveMetafile

		#region PrintBarCode
		/// <summary>
		/// この関数はバーコードを印刷する関数です。
		/// </summary>
		/// <param name="fx">X方向の印刷開始位置</param>
		/// <param name="fy">Y方向の印刷開始位置</param>
		/// <param name="DocumentName">プリンタのドキュメント名</param>
		/// <returns>正常に終了した場合はTrue、印刷に失敗した場合はfalseを返します</returns>
		public bool PrintBarCode()
		{
			// The overloads fill in a zero offset and an empty document name.
			return PrintBarCode(0,0,"");
		}
		public bool PrintBarCode(float fx, float fy)
		{
			return PrintBarCode(fx,fy,"");
		}
		public bool PrintBarCode(string DocumentName)
		{
			return PrintBarCode(0,0,DocumentName);
		}
		public bool PrintBarCode(float fx, float fy,string DocumentName)
		{
			// The offsets are kept in fields so that pd_PrintPage and FillRectangle can read them
			// while Print runs. They are reset afterwards so that bitmap and metafile output is
			// not shifted.
			m_fxPrintPos = fx;
			m_fyPrintPos = fy;
			PrintDocument pd = new PrintDocument();
			pd.PrintPage +=new PrintPageEventHandler(pd_PrintPage);
			pd.DocumentName = DocumentName;
			// Print drives the PrintPage handler before it returns, using the document's default
			// printer settings.
			pd.Print();
			m_fxPrintPos = 0;
			m_fyPrintPos = 0;

			// The result is true once Print returns; exceptions raised during printing propagate
			// to the caller.
			return true;
		}
		#endregion	// PrintBarCode

		#region GetScaleHeight
		/// <summary>
		/// この関数は指定された単位での高さを取得する
		/// </summary>
		/// <param name="unit">高さを指定して取得する単位</param>
		/// <returns>指定された単位での高さを戻す</returns>
		public float GetScaleHeight(Units unit)
		{
			float	fHeight = 0;

			// In non-pixel units the stored millimetre size is used. In pixel units,
			// GetBarCodeSize2 recomputes the size from whole-pixel bar widths.
			CalcBarCodeSize();
			/* 高さをミリで取得 */
			if ( !(m_nUnit == Units.Pixel) )
				fHeight = m_BarCodeSize.Height;
			else
				fHeight = GetBarCodeSize2().Height;

			// The conversion uses the vertical resolution whatever the rotation.
			if ( !(unit == Units.Millimeter) )
				fHeight = m_ConvertUnit.ConvertUnits(Units.Millimeter, unit, fHeight, m_fyDpi);

			return fHeight;
		}
		#endregion	// GetScaleHeight

		#region GetScaleWidth
		/// <summary>
		/// この関数は指定された単位での幅を取得します
		/// </summary>
		/// <param name="unit">幅を指定して取得する単位</param>
		/// <returns>指定された単位での幅を戻す</returns>
		public float GetScaleWidth(Units unit)
		{
			float	fWidth = 0;

			CalcBarCodeSize();
			/* 幅をミリで取得 */
			if ( !(m_nUnit == Units.Pixel) )
				fWidth = m_BarCodeSize.Width;
			else
				fWidth = GetBarCodeSize2().Width;

			if ( !(unit == Units.Millimeter) )
				fWidth = m_ConvertUnit.ConvertUnits(Units.Millimeter, unit, fWidth, m_fxDpi);

			return fWidth;
		}
		#endregion	// GetScaleWidth

		#endregion	// Public Method

		#region Protected Method
		#region pd_PrintPage
		/// <summary>
		/// この関数は印刷ページイベントのハンドラです
		/// </summary>
		/// <param name="sender">このイベントを送信したオブジェクトです</param>
		/// <param name="e">印刷ページのイベント引数です</param>
		private void pd_PrintPage(object sender, PrintPageEventArgs e)
		{
			// The offset is applied in page units, then the page unit is matched to m_nUnit.
			// FillRectangle replaces g.Transform with its own matrix, which adds the same offset
			// itself.
			e.Graphics.TranslateTransform(m_fxPrintPos,m_fyPrintPos);
			if( m_nUnit == Units.Pixel)
				e.Graphics.PageUnit = GraphicsUnit.Pixel;
			else
				e.Graphics.PageUnit = GraphicsUnit.Millimeter;
			Draw(e.Graphics, false);
		}
		#endregion	// pd_PrintPage

		/// <summary>内部に保有するバーコードのサイズをデバイスの解像度で取得する</summary>
		/// <param name="nUnit">戻されるバーコードのサイズの物理単位指定</param>
		/// <param name="fxDpi">幅方向の解像度</param>
		/// <param name="fyDpi">高さ方向の解像度</param>
		/// <returns>指定されたデバイス解像度でのバーコードのサイズ</returns>
		protected internal SizeF GetBarCodeSize(Units nUnit, float fxDpi, float fyDpi)
		{
			// The stored millimetre size is converted to the requested unit at the given
			// resolutions, without any rotation swap.
			return new SizeF(m_ConvertUnit.ConvertUnits( Units.Millimeter, nUnit, m_BarCodeSize.Width, fxDpi ),
				m_ConvertUnit.ConvertUnits( Units.Millimeter, nUnit, m_BarCodeSize.Height, fyDpi ));
		}

		#region GetBarCodeSize2
		/// <summary>
		/// この関数は内部的にバーコードが占める領域を計算し返す
		/// </summary>
		/// <returns>バーコードが占めるサイズ</returns>
		private SizeF GetBarCodeSize2()
		{
			// The footprint is recomputed with every bar width rounded to whole device pixels and
			// returned in millimetres. The fields below are only scratch values, and types not
			// listed return zero by zero.
			int		iBarWidth = 0;
			int		iGapWidth = 0;
			int		iQuietWidth = 0;
			float	fElement = 0;
			float	fSize = 0;			// バーコードの幅
			float	fiCharHeight = 0;	// バーコードの高さ
			float	fBearerLen;		// 外接バー（ITF）の太さ

			switch (m_nType)
			{
				case Types.JAN13:
				case Types.JAN8:
				case Types.UPCA:
				case Types.UPCE:
					// For the JAN family the element is 0.33 mm times the zoom, rounded to pixels.
					// At zoom 81 and 96 dpi, 0.2673 mm rounds to 1 pixel, so a 95-element pattern
					// is 95 × 0.2646 ≈ 25.1 mm wide.
					iBarWidth = Convert.ToInt32(0.33f * m_nZoom / 100 * m_fxDpi / 25.4f);
					fSize = iBarWidth * m_nPatternSize * 25.4f / m_fxDpi;
					if( m_nRotate == Rotates.Rotate90 || m_nRotate == Rotates.Rotate270)
						fiCharHeight = m_BarCodeSize.Width;
					else
						fiCharHeight = m_BarCodeSize.Height;
					break;
				case Types.ITF6:
				case Types.ITF14:
				case Types.ITF16:
				case Types.ITF:
					// For ITF the element is 1.016 mm times the zoom in pixels. Each wide bar adds
					// 1.5 elements, and when bearers are on, 4.8 mm times the zoom is added on
					// each side.
					iBarWidth = Convert.ToInt32(1.016f * m_nZoom / 100 * m_fxDpi / 25.4f);
					fBearerLen = m_bBearer ? 4.8f * m_nZoom / 100 : 0; 
					fSize = (m_nPatternSize + m_nWideBarCount * 1.5f ) * iBarWidth*25.4f/m_fxDpi + fBearerLen * 2;
					if( m_nRotate == Rotates.Rotate90 || m_nRotate == Rotates.Rotate270)
						fiCharHeight = m_BarCodeSize.Width;
					else
						fiCharHeight = m_BarCodeSize.Height;
					break;
				case Types.CodaBar:
				case Types.Code39:
					// For CodaBar and Code39 the gap defaults to one element and the margin to the
					// larger of 2.54 mm or 10 elements. With 2-pixel elements at 96 dpi, that
					// margin is 20 pixels.
					iBarWidth = Convert.ToInt32(m_fElement * m_fxDpi / 25.4f);
					iGapWidth = Convert.ToInt32(m_fCharGap == 0 ? iBarWidth : m_fCharGap * m_fxDpi / 25.4f);
					iQuietWidth = Convert.ToInt32(m_fQuiet == 0 ? Math.Max(2.54f * m_fxDpi / 25.4, iBarWidth * 10f) : m_fQuiet * m_fxDpi / 25.4f );
					// Gap positions are removed from the element count and priced at the gap width
					// instead. Wide bars add BarRatio − 1 elements each, and both margins are
					// included.
					fSize = ((m_nPatternSize - m_nGapCount + m_nWideBarCount * (m_fBarRatio - 1.0f))* iBarWidth + iQuietWidth * 2 + iGapWidth * m_nGapCount) * 25.4f / m_fxDpi;
					if( m_nRotate == Rotates.Rotate90 || m_nRotate == Rotates.Rotate270)
						fiCharHeight = m_BarCodeSize.Width;
					else
						fiCharHeight = m_BarCodeSize.Height;
					break;
				case Types.Code128:
				case Types.EAN128:
					iBarWidth = Convert.ToInt32(m_fElement * m_fxDpi / 25.4f);
					// Code128 and EAN128 use the same default margin rule, with no wide bars or
					// gaps.
					iQuietWidth = Convert.ToInt32(m_fQuiet == 0 ? Math.Max(2.54f * m_fxDpi / 25.4f,iBarWidth * 10f) : m_fQuiet * m_fxDpi / 25.4f);
					fSize = ( m_nPatternSize * iBarWidth +iQuietWidth*2) * 25.4f / m_fxDpi;
					if( m_nRotate == Rotates.Rotate90 || m_nRotate == Rotates.Rotate270)
						fiCharHeight = m_BarCodeSize.Width;
					else
						fiCharHeight = m_BarCodeSize.Height;
					break;
				case Types.CustomBarCode:
					// With a snapped point size, each pattern element is one sixth of the point
					// size, since 25.4 / 432 equals 25.4 / 72 / 6, and the height equals the point
					// size in millimetres.
					if( m_dblPoint != 0 )
					{
						fSize = Convert.ToSingle(m_dblPoint * 25.4 / 432 * m_nPatternSize);
						fiCharHeight = Convert.ToSingle(m_dblPoint * 25.4 / 72);
					}
					else
					{
						// Otherwise integer division gives whole pixels per element. For example,
						// 8 points at 96 dpi gives 768 / 432 = 1 pixel, and the height is six such
						// elements.
						iBarWidth = Convert.ToInt32(m_fPoint * m_fxDpi)/432;
						fSize = iBarWidth * m_nPatternSize * 25.4f / m_fxDpi;
						iBarWidth = Convert.ToInt32(m_fPoint * m_fyDpi) /432;
						fiCharHeight = iBarWidth * 6 * 25.4f / m_fyDpi;
					}
					break;
				case Types.PDF417:
					// For PDF417 the default margin is two elements per side horizontally, and the
					// height has no margin. Row height is the element times PDFRatio, rounded to
					// pixels.
					iBarWidth = Convert.ToInt32(m_fElement * m_fxDpi/25.4f);
					iQuietWidth = m_fQuiet == 0 ? iBarWidth * 2 : Convert.ToInt32(m_fQuiet * m_fxDpi / 25.4f);
					fSize = (m_PatternSize.Width * iBarWidth + iQuietWidth * 2)*25.4f/m_fxDpi;
					iBarWidth = Convert.ToInt32(m_fElement * m_fPDFRatio * m_fyDpi / 25.4f);
					fiCharHeight = m_PatternSize.Height * iBarWidth * 25.4f / m_fyDpi;
					break;
				case Types.QRCode:
					iBarWidth = Convert.ToInt32(m_fElement * m_fxDpi/25.4f);
					// The default margin reduces to four elements per side, since 101.6 / dpi ×
					// dpi / 25.4 is 4. The same rule is applied vertically below.
					iQuietWidth = Convert.ToInt32(m_fQuiet == 0 ? iBarWidth * (101.6f / m_fxDpi) * m_fxDpi / 25.4f : m_fQuiet * m_fxDpi / 25.4f);
					fSize = (m_PatternSize.Width * iBarWidth + iQuietWidth * 2)*25.4f/m_fxDpi;
					iBarWidth = Convert.ToInt32(m_fElement * m_fyDpi/25.4f);
					iQuietWidth = Convert.ToInt32(m_fQuiet == 0 ? iBarWidth * (101.6f / m_fyDpi) * m_fyDpi / 25.4f : m_fQuiet * m_fyDpi / 25.4f);
					fiCharHeight = (m_PatternSize.Height * iBarWidth + iQuietWidth * 2)*25.4f/m_fyDpi;
					break;
			}
			// For 90 and 270 degrees the two dimensions are swapped, so the result is in drawing
			// orientation.
			if( m_nRotate == Rotates.Rotate90 || m_nRotate == Rotates.Rotate270)
			{
				fElement = fSize;
				fSize = fiCharHeight;
				fiCharHeight = fElement;
			}
			
			return new SizeF( fSize, fiCharHeight );
		}
		#endregion	// GetBarCodeSize2

		#region FillRectangle
		/// <summary>
		/// 指定したグラフィックにバーを描画します。
		/// ただし、m_clrBarColor の色で描画
		/// </summary>
		/// <param name="sx">四角形の始点Ｘ座標</param>
		/// <param name="sy">四角形の始点Ｙ座標</param>
		/// <param name="ex">四角形の幅</param>
		/// <param name="ey">四角形の高さ</param>
		/// <param name="fxDpi">解像度X</param>
		/// <param name="fyDpi">解像度Y</param>
		private void FillRectangle(Graphics g,
			float sx,
			float sy,
			float ex,
			float ey,
			Units nUnit,
			float fxDpi,
			float fyDpi)
		{
			float orgex,orgsx;// 幅補正前の始点と幅
				
			// 太さの指定があるときの処理
			if (nUnit == Units.Millimeter && m_nBlackRatio != 100)
			{
				// In millimetre drawing, the bar grows or shrinks symmetrically about its centre
				// by the black ratio. A 1 mm bar at 120% moves sx left by 0.1 mm and becomes 1.2
				// mm wide.
				orgex = ex*(m_nBlackRatio - 100)/100;
				orgsx = (float)(orgex /2);
				orgex = orgsx - orgex;
				sx = sx + orgex;
				ex = ex + orgsx * 2;
			}
			RectangleF rect = new RectangleF(sx,sy,ex,ey);
			Matrix m = new Matrix();
			float fiDegree=0;
			float fiOrgWidth=0;
			float fiOrgHeight=0;
			float fiBcSize=0;
			float fiBcSize2=0;

			// The stored size and print offsets are converted into the unit being drawn, so the
			// rotation centre and the shift share the rectangle's units.
			fiOrgWidth = m_ConvertUnit.ConvertUnits( Units.Millimeter, nUnit, m_BarCodeSize.Width, fxDpi );
			fiOrgHeight = m_ConvertUnit.ConvertUnits( Units.Millimeter, nUnit, m_BarCodeSize.Height, fyDpi );
			fiBcSize = fiBcSize2 = 0;
			float	fiPrintPosX = m_ConvertUnit.ConvertUnits( m_nUnit, nUnit, m_fxPrintPos, fxDpi);
			float	fiPrintPosY = m_ConvertUnit.ConvertUnits( m_nUnit, nUnit, m_fyPrintPos, fyDpi);

			switch(m_nRotate)
			{
				// Because the stored size is swapped for 90 and 270 degrees, it is swapped back
				// here. Half the width-height difference is then shifted so the rotated symbol
				// lands at the origin.
				case Rotates.Rotate90:
					fiDegree=90;
					fiOrgWidth = m_ConvertUnit.ConvertUnits( Units.Millimeter, nUnit, m_BarCodeSize.Height, fxDpi );
					fiOrgHeight = m_ConvertUnit.ConvertUnits( Units.Millimeter, nUnit, m_BarCodeSize.Width, fyDpi );
					fiBcSize = fiOrgHeight - fiOrgWidth;
					fiBcSize2 = fiOrgWidth - fiOrgHeight;
					break;
				case Rotates.Rotate180:
					fiDegree=180;
					break;
				case Rotates.Rotate270:
					fiDegree=270;
					fiOrgWidth = m_ConvertUnit.ConvertUnits( Units.Millimeter, nUnit, m_BarCodeSize.Height, fxDpi );
					fiOrgHeight = m_ConvertUnit.ConvertUnits( Units.Millimeter, nUnit, m_BarCodeSize.Width, fyDpi );
					fiBcSize = fiOrgHeight - fiOrgWidth;
					fiBcSize2 = fiOrgWidth - fiOrgHeight;
					break;
			}
			// The symbol is rotated about the centre of its unrotated box, then translated by the
			// correction and the print offset.
			m.RotateAt(fiDegree,new PointF(fiOrgWidth/2,fiOrgHeight/2),MatrixOrder.Append);
			m.Translate(fiBcSize/2 + fiPrintPosX	,fiBcSize2/2 + fiPrintPosY,MatrixOrder.Append);
			// Assigning the transform replaces whatever transform the Graphics already had, so
			// every bar sets its own.
			g.Transform = m;
			g.FillRectangle( 
				m_brBarColor, 
				rect
				);
		}
		#endregion	// FillRectangle

		#region DrawString
		/// <summary>
		/// 指定したグラフィックに文字を描画する
		/// </summary>
		/// <param name="sx">文字の始点Ｘ座標</param>
		/// <param name="sy">文字の始点Ｙ座標</param>
		/// <param name="str">描画する文字列</param>
		/// <param name="nLength">描画する文字列の長さ</param>
		/// <param name="nUnit">描画する源の単位</param>
		/// <param name="fxDpi">解像度X</param>
		/// <param name="fyDpi">解像度Y</param>
		/// <param name="fSize">描画する文字列のサイズ</param>
		/// <returns>なし</returns>
		private void DrawString(Graphics g,
			float sx,
			float sy,
			string str,
			int nLength,
			Units nUnit,
			float fxDpi,
			float fyDpi,
			float fSize)
		{
			PointF ptPoint = new PointF(sx,sy);
			// A new font is built on each call with m_Font's family and style. fSize is taken as
			// pixels and converted to points at the Graphics' vertical resolution.
			Font tmpFont 
				= new Font(m_Font.Name,m_ConvertUnit.ConvertUnits( Units.Pixel, Units.Point, fSize, g.DpiY),m_Font.Style);
			// Text uses the bar brush, so it follows BarColor.
			g.DrawString(str, tmpFont, m_brBarColor, ptPoint);

		}
		#endregion	// DrawString
		#endregion	// Protected Method

		#region Private Method
		#region CreatePattern
		/// <summary>
		/// このメソッドは内部的なパターンを作成する
		/// </summary>
		/// <returns>なし</returns>
		private void CreatePattern()
		{
			// Without the engine, the current pattern, native value and error number stay
			// untouched.
			if (m_objBarCode == null)
				return;

			// The linear size is cleared first, so matrix types and unlisted types leave it at
			// zero.
			m_nPatternSize = 0;
			// Type and CheckCharMode are pushed for every type before the type-specific settings
			// and Value. The pattern is read only after everything is set.
			PropertyInfo	piType = m_typeBarCode.GetProperty("Type");
			piType.SetValue(m_objBarCode, (int)m_nType, null);
			PropertyInfo	piCheckCharMode = m_typeBarCode.GetProperty("CheckCharMode");
			piCheckCharMode.SetValue(m_objBarCode, m_bCheckCharMode, null);
			PropertyInfo	pi;

			switch (m_nType)
			{
				case Types.JAN13:
				case Types.JAN8:
				case Types.UPCA:
				case Types.UPCE:
					
					pi = m_typeBarCode.GetProperty("Value");
					pi.SetValue(m_objBarCode, m_strValue, null);
					// m_nPatternSize comes from GetPatternSize, and m_Pattern ends up holding the
					// array that GetPattern returns.
					MethodInfo mi1 = m_typeBarCode.GetMethod("GetPatternSize");
					m_nPatternSize = (int)mi1.Invoke(m_objBarCode,null);
					m_Pattern = new byte[m_nPatternSize];
					// An empty Type array selects the parameterless GetPattern, which avoids an
					// ambiguous match if the engine has overloads.
					MethodInfo mi = m_typeBarCode.GetMethod("GetPattern", new Type[] {});
					m_Pattern	= (byte[])mi.Invoke(m_objBarCode,null);
					break;
				case Types.ITF6:
				case Types.ITF14:
				case Types.ITF16:
				case Types.ITF:
					PropertyInfo pi5 = m_typeBarCode.GetProperty("Value");
					pi5.SetValue(m_objBarCode, m_strValue, null);
					MethodInfo mi51 = m_typeBarCode.GetMethod("GetPatternSize");
					m_nPatternSize = (int)mi51.Invoke(m_objBarCode,null);
					m_Pattern = new byte[m_nPatternSize];
					MethodInfo mi5 = m_typeBarCode.GetMethod("GetPattern", new Type[] {});
					m_Pattern	= (byte[])mi5.Invoke(m_objBarCode,null);
					break;
				case Types.CodaBar:
					// For CodaBar, the check pattern and the start and stop characters are sent as
					// one-character strings before Value.
					PropertyInfo pi7 = m_typeBarCode.GetProperty("CheckPattern");
					pi7.SetValue(m_objBarCode, (int)m_nCheckPattern, null);

					string str = new string(m_chStartChar, 1);
					PropertyInfo pi71 = m_typeBarCode.GetProperty("StartChar");
					pi71.SetValue(m_objBarCode, str, null);
					str = new string(m_chStopChar, 1);
					pi71 = m_typeBarCode.GetProperty("StopChar");
					pi71.SetValue(m_objBarCode, str, null);
					pi71 = m_typeBarCode.GetProperty("Value");
					pi71.SetValue(m_objBarCode, m_strValue, null);
					
					MethodInfo mi71 = m_typeBarCode.GetMethod("GetPatternSize");
					m_nPatternSize = (int)mi71.Invoke(m_objBarCode,null);
					m_Pattern = new byte[m_nPatternSize];
					mi71 = m_typeBarCode.GetMethod("GetPattern", new Type[] {});
					m_Pattern	= (byte[])mi71.Invoke(m_objBarCode,null);
			
					break;
				case Types.Code39:
					pi7 = m_typeBarCode.GetProperty("Value");
					pi7.SetValue(m_objBarCode, m_strValue, null);
					
					mi71 = m_typeBarCode.GetMethod("GetPatternSize");
					m_nPatternSize = (int)mi71.Invoke(m_objBarCode,null);
					m_Pattern = new byte[m_nPatternSize];
					mi71 = m_typeBarCode.GetMethod("GetPattern", new Type[] {});
					m_Pattern	= (byte[])mi71.Invoke(m_objBarCode,null);
			
					break;
				case Types.Code128:
				case Types.EAN128:
					// The code set is sent before Value.
					pi7 = m_typeBarCode.GetProperty("CodeSet");
					pi7.SetValue(m_objBarCode, (int)m_nCodeSet, null);
					pi7 = m_typeBarCode.GetProperty("Value");
					pi7.SetValue(m_objBarCode, m_strValue, null);
					mi71 = m_typeBarCode.GetMethod("GetPatternSize");
					m_nPatternSize = (int)mi71.Invoke(m_objBarCode,null);
					m_Pattern = new byte[m_nPatternSize];
					mi71 = m_typeBarCode.GetMethod("GetPattern", new Type[] {});
					m_Pattern	= (byte[])mi71.Invoke(m_objBarCode,null);
					break;
				case Types.CustomBarCode:
					pi = m_typeBarCode.GetProperty("Value");
					pi.SetValue(m_objBarCode, m_strValue, null);
					mi1 = m_typeBarCode.GetMethod("GetPatternSize");
					m_nPatternSize = (int)mi1.Invoke(m_objBarCode,null);
					m_Pattern = new byte[m_nPatternSize];
					mi = m_typeBarCode.GetMethod("GetPattern", new Type[] {});
					m_Pattern	= (byte[])mi.Invoke(m_objBarCode,null);
					break;
				case Types.QRCode:
					
					// Every QR setting is sent, including the symbol number and escape flag,
					// before the data.
					PropertyInfo pi9 = m_typeBarCode.GetProperty("QRModel");
					pi9.SetValue(m_objBarCode, (int)m_nQRModel, null);
					pi9 = m_typeBarCode.GetProperty("QRType");
					pi9.SetValue(m_objBarCode, (int)m_nQRType, null);
					pi9 = m_typeBarCode.GetProperty("QRLevel");
					pi9.SetValue(m_objBarCode, (int)m_nQRLevel, null);
					pi9 = m_typeBarCode.GetProperty("QRMask");
					pi9.SetValue(m_objBarCode, (int)m_nQRMask, null);
					pi9 = m_typeBarCode.GetProperty("QRConnect");
					pi9.SetValue(m_objBarCode, (int)m_nQRConnect, null);
					pi9 = m_typeBarCode.GetProperty("QRSymbolNumber");
					pi9.SetValue(m_objBarCode, m_nQRSymbolNumber, null);
					pi9 = m_typeBarCode.GetProperty("QREscCode");
					pi9.SetValue(m_objBarCode, m_bQREscCode, null);
					// m_bUseValue decides whether the engine receives the string or the byte
					// array.
					if(m_bUseValue)
					{
						pi = m_typeBarCode.GetProperty("Value");
						pi.SetValue(m_objBarCode, m_strValue, null);
					}
					else
					{
						pi = m_typeBarCode.GetProperty("ValueB");
						pi.SetValue(m_objBarCode, m_byteValue, null);
					}
					// Matrix types report a width × height size into m_PatternSize instead of a
					// linear length.
					mi1 = m_typeBarCode.GetMethod("GetMatrixPatternSize");
					m_PatternSize = (Size)mi1.Invoke(m_objBarCode,null);
					m_Pattern = new byte[m_PatternSize.Height*m_PatternSize.Width];
					mi = m_typeBarCode.GetMethod("GetMatrixPattern", new Type[] {});
					m_Pattern	= (byte[])mi.Invoke(m_objBarCode,null);
					break;
				case Types.PDF417:
					// Every PDF417 setting is sent before the data, which again comes from the
					// string or the bytes depending on m_bUseValue.
					PropertyInfo pi11 = m_typeBarCode.GetProperty("PDFModel");
					pi11.SetValue(m_objBarCode, (int)m_nPDFModel, null);
					pi11 = m_typeBarCode.GetProperty("PDFColumn");
					pi11.SetValue(m_objBarCode, m_nPDFColumn, null);
					pi11 = m_typeBarCode.GetProperty("PDFRow");
					pi11.SetValue(m_objBarCode, m_nPDFRow, null);
					pi11 = m_typeBarCode.GetProperty("PDFLevel");
					pi11.SetValue(m_objBarCode, m_nPDFLevel, null);
					pi11 = m_typeBarCode.GetProperty("PDFInitialSymbol");
					pi11.SetValue(m_objBarCode, m_bPDFInitialSymbol, null);
					if(m_bUseValue)
					{
						pi = m_typeBarCode.GetProperty("Value");
						pi.SetValue(m_objBarCode, m_strValue, null);
					}
					else
					{
						pi = m_typeBarCode.GetProperty("ValueB");
						pi.SetValue(m_objBarCode, m_byteValue, null);
					}
					mi1 = m_typeBarCode.GetMethod("GetMatrixPatternSize");
					m_PatternSize = (Size)mi1.Invoke(m_objBarCode,null);
					m_Pattern = new byte[m_PatternSize.Height*m_PatternSize.Width];
					mi = m_typeBarCode.GetMethod("GetMatrixPattern", new Type[] {});
					m_Pattern	= (byte[])mi.Invoke(m_objBarCode,null);
					break;
			}
			// For every type, the engine's native value and error number are read back last. The
			// error number therefore reflects this rebuild and overrides whatever the caller had
			// set.
			pi = m_typeBarCode.GetProperty("NativeValue");
			m_strNativeValue = (string)pi.GetValue(m_objBarCode,null);
			PropertyInfo pi2 = m_typeBarCode.GetProperty("ErrorNumber");
			m_nErrorNumber = (ErrorNumbers)pi2.GetValue(m_objBarCode,null);
		}
		#endregion	// CreatePattern

		#region CalcBarWidth
		/// <summary>
		/// この関数はバーコード全体の描画幅を指定された値に収まるようにエレメント幅を調整します。
		/// なお、この操作は、CustomBarを除き倍率と同様の効果となる
		/// </summary>
		/// <returns>なし</returns>
		private void CalcBarWidth()
		{
			// A zero or negative width means no target, and nothing changes.
			if( m_fBarWidth <= 0 ) return;

			float	fOrgWidthZOOM100 = 0;
			int	nZoom = 100;
			float fBarWidth = m_fBarWidth;
			float fRemBarWidth;
			float fElement;
			float fCalcWidth = 0;
			float fiDpi = 0;
			// The resolution is taken along the symbol's width, which is Y when it is rotated 90
			// or 270 degrees.
			if( m_nRotate == Rotates.Rotate90 || m_nRotate == Rotates.Rotate270)
				fiDpi = m_fyDpi;
			else
				fiDpi = m_fxDpi;

			switch (m_nType)
			{
				case Types.JAN13:
					// The JAN13 reference width at 100% is 37.29 mm. A 50 mm target gives
					// (int)(5000 / 37.29) = 134, inside the 50 to 200 clamp, and CalcZoom then
					// snaps it.
					fOrgWidthZOOM100 = (float)37.29;
					nZoom = (int)(m_fBarWidth * 100 / fOrgWidthZOOM100);
					if( nZoom < 50 )  nZoom = 50;
					if( nZoom > 200 ) nZoom = 200;
					CalcZoom(nZoom, true);
					break;
				case Types.JAN8:
					fOrgWidthZOOM100 = (float)26.730000;
					nZoom = (int)(m_fBarWidth * 100 / fOrgWidthZOOM100);
					if( nZoom < 50 )  nZoom = 50;
					if( nZoom > 200 ) nZoom = 200;
					CalcZoom(nZoom, true);
					break;
				case Types.UPCA:
					fOrgWidthZOOM100 = (float)35.970000;
					nZoom = (int)(m_fBarWidth * 100 / fOrgWidthZOOM100);
					if( nZoom < 50 )  nZoom = 50;
					if( nZoom > 200 ) nZoom = 200;
					CalcZoom(nZoom, true);
					break;
				case Types.UPCE:
					fOrgWidthZOOM100 = (float)21.450000;
					nZoom = (int)(m_fBarWidth * 100 / fOrgWidthZOOM100);
					if( nZoom < 50 )  nZoom = 50;
					if( nZoom > 200 ) nZoom = 200;
					CalcZoom(nZoom, true);
					break;
				case Types.ITF6:
					// The ITF family uses its own reference widths and clamps to 25 to 120, the
					// same range CalcZoom enforces.
					fOrgWidthZOOM100 = (float)77.724000;
					nZoom = (int)(m_fBarWidth * 100 / fOrgWidthZOOM100);
					if( nZoom < 25 )  nZoom = 25;
					if( nZoom > 120 ) nZoom = 120;
					CalcZoom(nZoom, true);
					break;
				case Types.ITF14:
					fOrgWidthZOOM100 = (float)122.428000;
					nZoom = (int)(m_fBarWidth * 100 / fOrgWidthZOOM100);
					if( nZoom < 25 )  nZoom = 25;
					if( nZoom > 120 ) nZoom = 120;
					CalcZoom(nZoom, true);
					break;
				case Types.ITF16:
					fOrgWidthZOOM100 = (float)128.524000;
					nZoom = (int)(m_fBarWidth * 100 / fOrgWidthZOOM100);
					if( nZoom < 25 )  nZoom = 25;
					if( nZoom > 120 ) nZoom = 120;
					CalcZoom(nZoom, true);
					break;
				case Types.ITF:
					// General ITF computes the reference from the pattern: elements plus 1.5 per
					// wide bar, times 1.016 mm.
					fOrgWidthZOOM100 = (m_nPatternSize + m_nWideBarCount * 1.5f) * 1.016f;
					nZoom = (int)(m_fBarWidth * 100 / fOrgWidthZOOM100);
					if( nZoom < 25 )  nZoom = 25;
					if( nZoom > 120 ) nZoom = 120;
					CalcZoom(nZoom, true);
					break;
				case Types.CustomBarCode:
					// The CustomBarCode reference is 23 times a 10 point size in millimetres. It
					// is clamped to 80 to 200, and CalcZoom is passed false.
					fOrgWidthZOOM100 = m_ConvertUnit.ConvertUnits( Units.Point, Units.Millimeter, 10, 0) * 23;
					nZoom = (int)(m_fBarWidth * 100 / fOrgWidthZOOM100);
					if( nZoom < 80 )  nZoom = 80;
					if( nZoom > 200 ) nZoom = 200;
					CalcZoom(nZoom, false);
					break;
				case Types.CodaBar:
					// The width is counted in narrow elements. With no fixed gap, each of the
					// length − 1 gaps costs one element; with a fixed gap, those gaps are
					// subtracted from the target width instead.
					fCalcWidth = m_nPatternSize + m_nWideBarCount * (m_fBarRatio - 1.0f);
					if( m_fCharGap == 0 )
						fCalcWidth +=  m_strNativeValue.Length - 1;
					else
						fBarWidth -= m_fCharGap * ( m_strNativeValue.Length - 1 );
					// With the default margin, 2.54 mm per side is tried first. If that leaves
					// elements under 0.254 mm, the 5.08 mm is taken off the width; otherwise 10
					// elements per side are added. This matches GetBarCodeSize2's larger-of rule.
					if( m_fQuiet == 0 )
					{
						fElement = (float)((fBarWidth - 5.08)/ fCalcWidth);
						if( fElement < 0.254 )
							fBarWidth -= (float)5.08;
						if( fElement >= 0.254 )
							fCalcWidth += 20;
					}
					else
						fBarWidth -= (m_fQuiet * 2);
					fElement = fBarWidth/fCalcWidth;
					// An element that would be under one pixel or not positive is replaced by
					// 0.191 mm.
					fRemBarWidth = m_ConvertUnit.ConvertUnits( Units.Millimeter, Units.Pixel, fElement, fiDpi);
					if ( fRemBarWidth < 1 || fElement <= 0 )
						fElement = (float)0.191;
					m_fElement = fElement;
					break;
				case Types.Code39:		/* CodaBarと同じように考えるとよい */
					fCalcWidth = m_nPatternSize + m_nWideBarCount * (m_fBarRatio - 1.0f);
					if( m_fCharGap == 0 )
						fCalcWidth +=  m_strNativeValue.Length - 1;
					else
						fBarWidth -= m_fCharGap * ( m_strNativeValue.Length - 1 );
					if( m_fQuiet == 0 )
					{
						fElement = (float)((fBarWidth - 5.08)/ fCalcWidth);
						if( fElement < 0.254 )
							fBarWidth -= (float)5.08;
						if( fElement >= 0.254 )
							fCalcWidth += 20;
					}
					else
						fBarWidth -= (m_fQuiet * 2);
					fElement = fBarWidth/fCalcWidth;
					fRemBarWidth = m_ConvertUnit.ConvertUnits( Units.Millimeter, Units.Pixel, fElement, fiDpi);
					if ( fRemBarWidth < 1 || fElement <= 0 )
						fElement = (float)0.191;
					m_fElement = fElement;
					break;
				case Types.Code128:
				case Types.EAN128:
					// For Code128, a 100-element pattern with a 40 mm target gives (40 − 5.08) /
					// 100 = 0.349 mm. That is at least 0.254, so 20 elements are added, and the
					// element becomes 40 / 120 ≈ 0.333 mm.
					fCalcWidth = m_nPatternSize;
					if( m_fQuiet == 0 )
					{
						fElement = (float)((fBarWidth - 5.08)/ fCalcWidth);
						if( fElement < 0.254 )
							fBarWidth -= (float)5.08;
						if( fElement >= 0.254 )
							fCalcWidth += 20;
					}
					else
						fBarWidth -= (m_fQuiet * 2);
					fElement = fBarWidth/fCalcWidth;
					fRemBarWidth = m_ConvertUnit.ConvertUnits( Units.Millimeter, Units.Pixel, fElement, fiDpi);
					if ( fRemBarWidth < 1 || fElement <= 0 )
						fElement = (float)0.191;
					m_fElement = fElement;
					break;
				case Types.QRCode:
					// The QR default margin adds 8 modules, 4 per side, matching GetBarCodeSize2.
					if( m_fQuiet != 0 )
						fElement = ((m_fBarWidth - m_fQuiet*2 )/(m_PatternSize.Width));
					else
						fElement = (m_fBarWidth/(m_PatternSize.Width+8));
					if( fElement <= 0 )
						fElement = (float)0.191;
					m_fElement = fElement;
					break;
				case Types.PDF417:
					// The PDF417 default takes 5.08 mm off the width for the margins.
					if( m_fQuiet != 0 )
						fElement = ((m_fBarWidth - m_fQuiet*2 )/(m_PatternSize.Width));
					else
						fElement = ((m_fBarWidth-(float)5.08)/(m_PatternSize.Width));
					if( fElement <= 0 )
						fElement = (float)0.191;
					m_fElement = fElement;
					break;
			}
		}
		#endregion	// CalcBarWidth

		#region CalcZoom
		/// <summary>
		/// この関数はエラーが発生していない場合、Zoomの値を調整する関数です。
		/// また、CustomBarの場合はバーコードの幅をポイントに換算し、それを基にＺｏｏｍの値を調整します
		/// </summary>
		/// <returns>なし</returns>
		private void CalcZoom(int nZoom,bool bZoom)
		{
			// The requested zoom is stored before validation, and the error is cleared. For types
			// not handled below, it stays unchecked and m_fPoint is not updated.
			m_nZoom=nZoom;
			float fOrgWidthZOOM100 = (float)0.33;			/* ０．３３の意味 : JAN13,JAN8,UPCA,UPCEはバーの太さ(エレメント)が0.33mm是はZoom100%の時の値*/
			m_nErrorNumber = ErrorNumbers.errNoError;
			switch (m_nType)
			{
				case Types.JAN13:	/* バーの太さは０．３３ｍｍを１００％とし、５０％ないし２００％で指定できる */
				case Types.JAN8:
				case Types.UPCA:
				case Types.UPCE:
					fOrgWidthZOOM100 = (float)0.33;
					// An out-of-range zoom sets errZoom, or errPoint when the call came from
					// Point, and is then clamped. SetError in the caller raises the event.
					if( m_nZoom < 50 || m_nZoom > 200  )
					{
						m_nErrorNumber = bZoom ? ErrorNumbers.errZoom : ErrorNumbers.errPoint;
						if( m_nZoom < 50 )
							m_nZoom = 50;
						if( m_nZoom > 120 )
							m_nZoom = 200;
					}
					break;
				case Types.ITF6:	/* バーの太さは１．０１６ｍｍを１００％とし、２５％ないし１２０％で指定できる */
				case Types.ITF14:
				case Types.ITF16:
				case Types.ITF:
					fOrgWidthZOOM100 = (float)1.016;
					if( m_nZoom < 25 || m_nZoom > 120  )
					{
						m_nErrorNumber = bZoom ? ErrorNumbers.errZoom : ErrorNumbers.errPoint;
						if( m_nZoom < 25 )
							m_nZoom = 25;
						if( m_nZoom > 120 )
							m_nZoom = 120;
					}
					break;
				case Types.CustomBarCode:
					// For CustomBarCode the zoom divided by ten is a point size, and the reference
					// width is that size in millimetres.
					float fTemp = (float)m_nZoom/10;
					fOrgWidthZOOM100 = fTemp*25.4f/72;
					if( m_nZoom < 80 || m_nZoom > 200 )
					{
						m_nErrorNumber = bZoom ? ErrorNumbers.errZoom : ErrorNumbers.errPoint;
						if( m_nZoom < 80 )
							m_nZoom = 80;
						if( m_nZoom > 120 )
							m_nZoom = 200;
					}
					break;
				default:
					return;
			}

			// Only pixel units are snapped; in other units the clamped zoom stands as given.
			if( m_nUnit == Units.Pixel )
			{
				float	fiDpi = m_fxDpi;
				if( m_nRotate == Rotates.Rotate90 || m_nRotate == Rotates.Rotate270)
					fiDpi = m_fyDpi;
				if( m_nType == Types.CustomBarCode )
				{
					// The point size in pixels is rounded up to a multiple of six, so the six
					// sub-elements used by GetBarCodeSize2 are whole pixels. For example, 10
					// pixels becomes 12.
					int		iTemp = (int)m_ConvertUnit.ConvertUnits( Units.Point, Units.Pixel, (float)m_nZoom/10, fiDpi);
					if( iTemp%6 != 0 )
					{
						iTemp = iTemp + 6 - iTemp%6;
					}
					float fTemp = m_ConvertUnit.ConvertUnits( Units.Pixel, Units.Point, iTemp, fiDpi);
					// If rounding up passes 20 points, the pixel size is rounded down to a
					// multiple of six instead.
					if( fTemp > 20.0 )
					{
						iTemp = (int)m_ConvertUnit.ConvertUnits( Units.Point, Units.Pixel, (float)m_nZoom/10, fiDpi);
						if( iTemp%6 != 0 )
						{
							iTemp = iTemp - iTemp%6;
						}
						fTemp = m_ConvertUnit.ConvertUnits( Units.Pixel, Units.Point, iTemp, fiDpi);
					}
					// The snapped point size is kept for GetBarCodeSize2, and the zoom becomes
					// that size times ten, truncated.
					m_dblPoint = fTemp;
					m_nZoom = (int)(fTemp*10);
				}
				else
				{
					// The element is converted to whole pixels by truncation, with a minimum of
					// one pixel, and then back to millimetres.
					float	fiWidthPix = fOrgWidthZOOM100*(float)m_nZoom/100;
					int		iWidthPix = (int)(fiWidthPix/(25.4f/fiDpi));
					if( iWidthPix == 0 ) iWidthPix++;
					fiWidthPix = iWidthPix * (25.4f/fiDpi);
					// Adding 0.9 before truncating keeps the zoom from falling just below its
					// integer. At 96 dpi, 0.2646 mm out of 0.33 mm gives 80.18 + 0.9, which is 81.
					m_nZoom = (int)((100*fiWidthPix/fOrgWidthZOOM100)+0.9f);
					
				}
			}
			// The point value always follows the final zoom, for example 81 becomes 8.1.
			m_fPoint = (float)m_nZoom/10;
		}
		#endregion	// CalcZoom

		#region SetError
		/// <summary>
		/// この関数は呼び出されたときに、ErrorNumberが発生している場合に
		/// Errorイベントを呼び出す
		/// </summary>
		/// <returns>なし</returns>
		private void SetError()
		{
			// The number is only raised, not cleared, so ErrorNumber still reports it after the
			// event.
			if ( m_nErrorNumber != ErrorNumbers.errNoError)
			{
				BarCodeEventArgs e = new BarCodeEventArgs(m_nErrorNumber);
				OnError(e);
			}
		}
		#endregion	// SetError

		#endregion	// Private Method
	}
}
