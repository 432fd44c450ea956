using System; 
using System.Drawing; 
using System.Windows.Forms; 
using System.Drawing.Imaging;
using System.ComponentModel;
namespace WelvaLia
{
	//
	// 概要: 
	// バーコード描画コントロール
	//
	public  class BarCodeCtrl : System.Windows.Forms.UserControl
	{
		//
		// 概要: 
		// エラーが発生した時に発生させるイベントです。
		//
		public event WelvaLia.BarCodeEventHandler Error;
		//
		// 概要: 
		// Error イベントを発生させます。
		//
		// パラメータ: 
		//   e: 
		protected virtual void OnError(WelvaLia.BarCodeEventArgs e)
		{
			// The handler list is read twice, so a handler removed on another thread between the
			// check and the call can give a NullReferenceException; controls normally stay on the
			// UI thread.
			if (this.Error != null)
				this.Error(this, e);
		}
		private System.ComponentModel.Container components = null;
		private WelvaLia.BarCodeClass m_BarCodeClass;
		private WelvaLia.Units m_nUnit;

		//
		// 概要: 
		// BarCodeCtrl クラスのインスタンスを初期化します。
		//
		public BarCodeCtrl()
		{
			// Shown before the inner BarCodeClass exists, so a host form that creates this control
			// in its designer code stops at this modal notice every time it is built.
			MessageBox.Show("このプログラムは VB-BarCode .NET <体験版> を使用しています。\n体験版では、VB-BarCode の機能を使用する時にこのメッセージが表示されます。\n\nサンプル商事\thttp://www.vendor.example/", "VB-BarCode .NET <体験版>", MessageBoxButtons.OK, MessageBoxIcon.Information);
			m_BarCodeClass = new BarCodeClass();
			// Gives the control a 13-digit default value so it draws something as soon as it is
			// created; no SetError runs here, so an error it causes does not raise Error.
			m_BarCodeClass.Value = "1234567890123";
			InitializeComponent();
			// DoubleBuffer with UserPaint and AllPaintingInWmPaint makes OnPaint draw everything
			// through one buffer, so the redraw after each resize does not flicker.
			this.SetStyle(System.Windows.Forms.ControlStyles.DoubleBuffer, true);
			this.SetStyle(System.Windows.Forms.ControlStyles.UserPaint, true);
			this.SetStyle(System.Windows.Forms.ControlStyles.AllPaintingInWmPaint, true);
		}

		//
		// 概要: 
		// System.ComponentModel.Component オブジェクトが占有しているすべてのリソースを解放し、オプションでマネージ リソースを破棄します。
		//
		// パラメータ: 
		//   disposing: 
		//     マネージ リソースを解放する場合は true。アンマネージ リソースだけを解放する場合は false。
		protected override void Dispose(bool disposing)
		{
			// Runs before base.Dispose and before the disposing check, so m_nUnit is copied back
			// into the inner class unit on both dispose paths; KeepUnit only sets Unit and never
			// raises Error or resizes.
			KeepUnit = m_nUnit;
			if (disposing)
				if (components != null)
					components.Dispose();
			base.Dispose(disposing);
		}
		//
		// 概要: 
		// デザイナ サポートに必要なメソッド - 
		// このメソッドの内容をコード エディタで変更しないでください。
		//
		private void InitializeComponent()
		{
			this.BackColor = Color.White;
			this.ForeColor = Color.Black;
			this.Name = "BarCodeCtrl";
			this.Size = new System.Drawing.Size(200, 100);
		}
		#region Properties

		//
		// 概要: 
		// バーコードの値を取得/設定します。
		//
		public string Value
		{
			get{return m_BarCodeClass.Value; }
			set{
					 m_BarCodeClass.Value = value;
					SetError();
					PropertyChange();
				}
		}

		/// <summary>
		/// Unlike Value, this setter calls no SetError, so a bad NativeValue raises no Error event;
		/// check ErrorNumber afterwards.
		/// </summary>
		public string NativeValue
		{
			get{return m_BarCodeClass.NativeValue; }
			set{
 					m_BarCodeClass.NativeValue = value; 
					PropertyChange();
				 }
		}

		//
		// 概要: 
		// バーコードの値を取得/設定します。
		//
		public byte[] ValueB
		{
			get{return m_BarCodeClass.ValueB; }
			set{
					m_BarCodeClass.ValueB = value;
					SetError();
					PropertyChange();
				}
		}

		//
		// 概要: 
		// バーコードのタイプを取得/設定します。
		//
		public WelvaLia.Types Type
		{
			get{return m_BarCodeClass.Type;}
			set{
					m_BarCodeClass.Type = value;
					SetError();
					PropertyChange();
				}
		}

		/// <summary>
		/// Sets the inner _Type and raises Error and resizes the same way Type does.
		/// </summary>
		public WelvaLia.Types _Type
		{
			get{return m_BarCodeClass._Type;}
			set{
					m_BarCodeClass._Type = value;
					SetError();
					PropertyChange();
				}
		}

		//
		// 概要: 
		// バーコードの単位を取得/設定します。
		//
		public WelvaLia.Units Unit
		{
			get{return m_BarCodeClass.Unit; }
			set{
					// m_nUnit keeps the last unit set here so Dispose can write it back through
					// KeepUnit.
					m_BarCodeClass.Unit = m_nUnit = value;
					SetError();
					PropertyChange();
				}
		}

		public WelvaLia.Units _Unit
		{
			// Reads Unit, not _Unit, so what it returns after a set depends on how the inner class
			// relates the two.
			get{return m_BarCodeClass.Unit; }
			set{
					m_BarCodeClass._Unit = m_nUnit = value;
					SetError();
					PropertyChange();
				}
		}

		//
		// 概要: 
		// バーコードの単位
		//
		[Browsable(false)]
		private WelvaLia.Units KeepUnit
		{
			get{return m_nUnit; }
			set{m_BarCodeClass.Unit = m_nUnit = value; }
		}

		//
		// 概要: 
		// バーコードの倍率を取得/設定します。
		//
		public int Zoom
		{
			get{return m_BarCodeClass.Zoom; }
			set{
					m_BarCodeClass.Zoom = value;
					SetError();
					PropertyChange();
				}
		}

		//
		// 概要: 
		// バーコードの倍率を取得/設定します。
		//
		public float Point
		{
			get{return m_BarCodeClass.Point; }
			set{
					m_BarCodeClass.Point = value;
					SetError();
					PropertyChange();
				}
		}

		//
		// 概要: 
		// バーコードの回転を取得/設定します。
		//
		public WelvaLia.Rotates Rotate
		{
			get{return m_BarCodeClass.Rotate; }
			set{
					m_BarCodeClass.Rotate = value;
					SetError();
					PropertyChange();
				}
		}

		//
		// 概要: 
		// バーコードの解像度を取得/設定します。
		//
		public float DpiX
		{
			get{return m_BarCodeClass.DpiX; }
			set{
					m_BarCodeClass.DpiX = value;
					SetError();
					PropertyChange();
				}
		}

		//
		// 概要: 
		// バーコードの解像度を取得/設定します。
		//
		public float DpiY
		{
			get{return m_BarCodeClass.DpiY; }
			set{
					m_BarCodeClass.DpiY = value;
					SetError();
					PropertyChange();
				}
		}

		//
		// 概要: 
		// バーコードの黒白比を取得/設定します。
		//
		public int BlackRatio
		{
			get{return m_BarCodeClass.BlackRatio; }
			set{
					m_BarCodeClass.BlackRatio = value;
					SetError();
					PropertyChange();
				}
		}

		//
		// 概要: 
		// バーコードの高さを取得/設定します。
		//
		public float BarHeight
		{
			get{return m_BarCodeClass.BarHeight; }
			set{
					m_BarCodeClass.BarHeight = value;
					SetError();
					PropertyChange();
				}
		}

		//
		// 概要: 
		// バーコードの線の太さを取得/設定します。
		//
		public float BarWidth
		{
			get{return m_BarCodeClass.BarWidth; }
			set{
					m_BarCodeClass.BarWidth = value;
					SetError();
					PropertyChange();
				}
		}

		//
		// 概要: 
		// バーコードのチェックキャラクタモードを取得/設定します。
		//
		public bool CheckCharMode
		{
			get{return m_BarCodeClass.CheckCharMode; }
			set{
					m_BarCodeClass.CheckCharMode = value;
					SetError();
					PropertyChange();
				}
		}

		//
		// 概要: 
		// バーコードの数値表示を取得/設定します。
		//
		public bool DrawMessage
		{
			// DrawMessage, FlatHeight, Bearer and BarColor call no SetError, so they never raise
			// Error even when the inner class reports one.
			get{return m_BarCodeClass.DrawMessage; }
			set{
					m_BarCodeClass.DrawMessage = value;
					PropertyChange();
				}
		}

		//
		// 概要: 
		// バーコードの高さを取得/設定します。
		//
		public bool FlatHeight
		{
			get{return m_BarCodeClass.FlatHeight; }
			set{
					m_BarCodeClass.FlatHeight = value;
					PropertyChange();
				}
		}

		//
		// 概要: 
		// バーコードの帯を取得/設定します。
		//
		public bool Bearer
		{
			get{return m_BarCodeClass.Bearer; }
			set{
					m_BarCodeClass.Bearer = value;
					PropertyChange();
				}
		}

		//
		// 概要: 
		// バーコードの単位モジュールの幅を取得/設定します。
		//
		public float Element
		{
			get{return m_BarCodeClass.Element; }
			set{
					m_BarCodeClass.Element = value;
					SetError();
					PropertyChange();
				}
		}

		//
		// 概要: 
		// バーコードの左右のマージンを取得/設定します。
		//
		public float Quiet
		{
			get{return m_BarCodeClass.Quiet; }
			set{
					m_BarCodeClass.Quiet = value;
					SetError();
					PropertyChange();
				}
		}

		//
		// 概要: 
		// Code39のファインバー比を取得/設定します。
		//
		public float BarRatio
		{
			get{return m_BarCodeClass.BarRatio; }
			set{
					m_BarCodeClass.BarRatio = value;
					SetError();
					PropertyChange();
				}
		}

		//
		// 概要: 
		// バーコードにキャラクタ間隔を挿入する場合に取得/設定します。
		//
		public float CharGap
		{
			get{return m_BarCodeClass.CharGap; }
			set{
					m_BarCodeClass.CharGap = value;
					SetError();
					PropertyChange();
				}
		}

		//
		// 概要: 
		// バーコードの文字のフォントサイズを取得/設定します。
		//
		public float FontSize
		{
			get{return m_BarCodeClass.FontSize; }
			set{
					m_BarCodeClass.FontSize = value;
					SetError();
					PropertyChange();
				}
		}

		//
		// 概要: 
		// バーコードの開始キャラクタを取得/設定します。
		//
		public char StartChar
		{
			get{return m_BarCodeClass.StartChar; }
			set{
					m_BarCodeClass.StartChar = value;
					SetError();
					PropertyChange();
				}
		}

		//
		// 概要: 
		// バーコードの終了キャラクタを取得/設定します。
		//
		public char StopChar
		{
			get{return m_BarCodeClass.StopChar; }
			set{
					m_BarCodeClass.StopChar = value;
					SetError();
					PropertyChange();
				}
		}

		//
		// 概要: 
		// ITF-16 のチェックパターン
		//
		public WelvaLia.CheckPatterns CheckPattern
		{
			get{return m_BarCodeClass.CheckPattern; }
			set{
					m_BarCodeClass.CheckPattern = value;
					SetError();
					PropertyChange();
				}
		}

		//
		// 概要: 
		// CodeSets は、Code128 のコードセットです。
		//
		public WelvaLia.CodeSets CodeSet
		{
			get{return m_BarCodeClass.CodeSet; }
			set{
					m_BarCodeClass.CodeSet = value;
					SetError();
					PropertyChange();
				}
		}

		//
		// 概要: 
		// QRCodeのモデルを取得/設定します。
		//
		public WelvaLia.QRModels QRModel
		{
			get{return m_BarCodeClass.QRModel; }
			set{
					m_BarCodeClass.QRModel = value;
					SetError();
					PropertyChange();
				}
		}

		//
		// 概要: 
		// QRCodeのバージョンを取得/設定します。
		//
		public WelvaLia.QRTypes QRType
		{
			get{return m_BarCodeClass.QRType; }
			set{
					m_BarCodeClass.QRType = value;
					SetError();
					PropertyChange();
				}
		}

		//
		// 概要: 
		// QRCodeのタイプ
		//
		[Browsable(false)]
		public WelvaLia.QRTypes QRAutoType
		{
			// Read only and hidden from the designer, since its value comes from the inner class
			// rather than from a setting.
			get{return m_BarCodeClass.QRAutoType; }
		}

		//
		// 概要: 
		// QRCodeの誤り訂正レベルを取得/設定します。
		//
		public WelvaLia.QRLevels QRLevel
		{
			get{return m_BarCodeClass.QRLevel; }
			set{
					m_BarCodeClass.QRLevel = value;
					SetError();
					PropertyChange();
				}
		}

		//
		// 概要: 
		// QRCodeのマスクパターンを設定/取得します。
		//
		public WelvaLia.QRMasks QRMask
		{
			get{return m_BarCodeClass.QRMask; }
			set{
					m_BarCodeClass.QRMask = value;
					SetError();
					PropertyChange();
				}
		}

		//
		// 概要: 
		// QRCodeの連結指定を取得/設定します。
		//
		public WelvaLia.QRConnects QRConnect
		{
			get{return m_BarCodeClass.QRConnect; }
			set{
					m_BarCodeClass.QRConnect = value;
					SetError();
					PropertyChange();
				}
		}

		//
		// 概要: 
		// QRCodeの連結シンボル数を指定します。
		//
		public int QRSymbolNumber
		{
			get{return m_BarCodeClass.QRSymbolNumber; }
			set{
					m_BarCodeClass.QRSymbolNumber = value;
					SetError();
					PropertyChange();
				}
		}

		//
		// 概要: 
		// QRCodeの拡張制御語を取得/設定します。
		//
		public byte QREscCode
		{
			get{return m_BarCodeClass.QREscCode; }
			set{
					m_BarCodeClass.QREscCode = value;
					SetError();
					PropertyChange();
				}
		}

		//
		// 概要: 
		// PDF417のモデルを取得/設定します。
		//
		public WelvaLia.PDFModels PDFModel
		{
			get{return m_BarCodeClass.PDFModel; }
			set{
					m_BarCodeClass.PDFModel = value;
					SetError();
					PropertyChange();
				}
		}

		//
		// 概要: 
		// PDF417の列数を取得/設定（1-30 or 0:Auto)列
		//
		public int PDFColumn
		{
			get{return m_BarCodeClass.PDFColumn; }
			set{
					m_BarCodeClass.PDFColumn = value;
					SetError();
					PropertyChange();
				}
		}

		//
		// 概要: 
		// PDF417の行数を取得/設定（3-90 or 0:Auto)行
		//
		public int PDFRow
		{
			get{return m_BarCodeClass.PDFRow; }
			set{
					m_BarCodeClass.PDFRow = value;
					SetError();
					PropertyChange();
				}
		}

		//
		// 概要: 
		// PDF417の誤り訂正レベルを取得/設定します。０は Auto
		//
		public int PDFLevel
		{
			get{return m_BarCodeClass.PDFLevel; }
			set{
					m_BarCodeClass.PDFLevel = value;
					SetError();
					PropertyChange();
				}
		}

		//
		// 概要: 
		// PDF417の初期シンボルマークの有無を取得/設定します。
		//
		public bool PDFInitialSymbol
		{
			get{return m_BarCodeClass.PDFInitialSymbol; }
			set{
					m_BarCodeClass.PDFInitialSymbol = value;
					SetError();
					PropertyChange();
				}
		}

		//
		// 概要: 
		// PDF417のアスペクト比を取得/設定します。
		//
		public float PDFRatio
		{
			get{return m_BarCodeClass.PDFRatio; }
			set{
					m_BarCodeClass.PDFRatio = value;
					SetError();
					PropertyChange();
				}
		}

		//
		// 概要: 
		// エラー番号
		//
		public WelvaLia.ErrorNumbers ErrorNumber
		{
			// Holds the state after the most recent setter; errNoError is 0, the QR codes start at
			// 200 and the PDF417 codes at 300.
			get{return m_BarCodeClass.ErrorNumber; }
		}

		//
		// 概要: 
		// エラーメッセージ
		//
		public string ErrorMessage
		{
			get{return m_BarCodeClass.ErrorMessage; }
		}

		//
		// 概要: 
		// バーコードの描画色を取得/設定します。
		//
		public Color BarColor
		{
			get{return m_BarCodeClass.BarColor; }
			set{
					m_BarCodeClass.BarColor = value;
					PropertyChange();
				}
		}

		//
		// 概要: 
		// 描画領域の背景色を取得/設定します。
		//
		public override Color BackColor
		{
			get{return m_BarCodeClass.BackColor; }
			set{
					// Sets both base.BackColor and the inner colour but does not call
					// PropertyChange, so the size stays the same; the base setter is what
					// repaints.
					base.BackColor = value;
					m_BarCodeClass.BackColor = value;
				}
		}

		//
		// 概要: 
		// 文字のフォントを取得/設定します。
		//
		public override Font Font
		{
			get{return m_BarCodeClass.Font; }
			set{
					// Like BackColor, changing the font does not resize the control, even when the
					// text under the bars changes height.
					base.Font = value;
					m_BarCodeClass.Font = value;
				}
		}
		#endregion
		#region Methods

		//
		// 概要: 
		// バーコードの独自パターンを設定します。
		//
		// パラメータ: 
		//   Pattern: 
		//     独自パターン
		public void SetPattern(byte[] Pattern)
		{
			// No SetError follows, so a bad pattern shows only in ErrorNumber.
			m_BarCodeClass.SetPattern(Pattern);
			PropertyChange();
		}

		//
		// 概要: 
		// QRCodeの独自マトリクスを設定します。
		//
		// パラメータ: 
		//   Pattern: 
		//     独自マトリクス
		//
		//   PatternSize: 
		//     独自マトリクスのサイズ
		public void SetMatrixPattern(byte[] Pattern, Size PatternSize)
		{
			m_BarCodeClass.SetMatrixPattern(Pattern, PatternSize);
			PropertyChange();
		}

		//
		// 概要: 
		// バーコードのビットマップを作成して、そのビットマップを戻します。
		//
		// 戻り値: 
		// Bitmap バーコードを描画した system.drawing.bitmap オブジェクト
		public Bitmap GetBitmap()
		{
			// GetBitmap, GetMetafile, SaveMetafile and every PrintBarCode overload show this modal
			// notice before they do any work, so a batch export needs one click per call.
			MessageBox.Show("このプログラムは VB-BarCode .NET <体験版> を使用しています。\n体験版では、VB-BarCode の機能を使用する時にこのメッセージが表示されます。\n\nサンプル商事\thttp://www.vendor.example/", "VB-BarCode .NET <体験版>", MessageBoxButtons.OK, MessageBoxIcon.Information);
			return m_BarCodeClass.GetBitmap();
		}

		//
		// 概要: 
		// Windowsメタファイルを作成して、そのメタファイルを戻します。
		//
		// 戻り値: 
		// Metafileを描画した System.Drawing.Imaging.Metafile オブジェクト
		public Metafile GetMetafile()
		{
			MessageBox.Show("このプログラムは VB-BarCode .NET <体験版> を使用しています。\n体験版では、VB-BarCode の機能を使用する時にこのメッセージが表示されます。\n\nサンプル商事\thttp://www.vendor.example/", "VB-BarCode .NET <体験版>", MessageBoxButtons.OK, MessageBoxIcon.Information);
			return m_BarCodeClass.GetMetafile();
		}

		//
		// 概要: 
		// Windowsメタファイルを作成して、指定したファイルに保存します。
		//
		// パラメータ: 
		//   strFileName: 
		//     Metafileのファイル名
		//
		// 戻り値: 
		// 成功した場合は true、失敗した場合は false
		public bool SaveMetafile(string strFileName)
		{
			MessageBox.Show("このプログラムは VB-BarCode .NET <体験版> を使用しています。\n体験版では、VB-BarCode の機能を使用する時にこのメッセージが表示されます。\n\nサンプル商事\thttp://www.vendor.example/", "VB-BarCode .NET <体験版>", MessageBoxButtons.OK, MessageBoxIcon.Information);
			return m_BarCodeClass.SaveMetafile(strFileName);
		}

		//
		// 概要: 
		// 標準のプリンターのデフォルトの設定を使用して、BarCode を印刷します。
		//
		// 戻り値: 
		// 成功した場合は true、失敗した場合は false
		public bool PrintBarCode()
		{
			// The overloads without a position print at 0, 0; those without a name pass an empty
			// document name.
			return PrintBarCode(0, 0, "");
		}

		//
		// 概要: 
		// 標準のプリンターのデフォルトの設定を使用して、BarCode を印刷します。
		//
		// パラメータ: 
		//   fx: 
		//     印刷するx座標
		//
		//   fy: 
		//     印刷するy座標
		//
		// 戻り値: 
		// 成功した場合は true、失敗した場合は false
		public bool PrintBarCode(float fx, float fy)
		{
			return PrintBarCode(fx, fy, "");
		}

		//
		// 概要: 
		// 標準のプリンターのデフォルトの設定を使用して、BarCode を印刷します。
		//
		// パラメータ: 
		//   DocumentName: 
		//     印刷ドキュメント名
		//
		// 戻り値: 
		// 成功した場合は true、失敗した場合は false
		public bool PrintBarCode(string DocumentName)
		{
			return PrintBarCode(0, 0, DocumentName);
		}

		//
		// 概要: 
		// 標準のプリンターのデフォルトの設定を使用して、BarCode を印刷します。
		//
		// パラメータ: 
		//   fx: 
		//     印刷するx座標
		//
		//   fy: 
		//     印刷するy座標
		//
		//   DocumentName: 
		//     印刷ドキュメント名
		//
		// 戻り値: 
		// 成功した場合は true、失敗した場合は false
		public bool PrintBarCode(float fx, float fy, string DocumentName)
		{
			MessageBox.Show("このプログラムは VB-BarCode .NET <体験版> を使用しています。\n体験版では、VB-BarCode の機能を使用する時にこのメッセージが表示されます。\n\nサンプル商事\thttp://www.vendor.example/", "VB-BarCode .NET <体験版>", MessageBoxButtons.OK, MessageBoxIcon.Information);
			return m_BarCodeClass.PrintBarCode(fx, fy, DocumentName);
		}

		//
		// 概要: 
		// プリンタの画用紙の高さ
		//
		// パラメータ: 
		//   unit: 
		//     バーコードの単位
		//
		// 戻り値: 
		// プリンタの画用紙の高さ
		public float GetScaleHeight(Units unit)
		{
			// Passes straight through to the inner class with the unit given here, not the
			// control's Unit.
			return m_BarCodeClass.GetScaleHeight(unit);
		}

		//
		// 概要: 
		//  プリンタの画用紙の幅
		//
		// パラメータ: 
		//   unit: 
		//     バーコードの単位
		//
		// 戻り値: 
		// プリンタの画用紙の幅
		public float GetScaleWidth(Units unit)
		{
			return m_BarCodeClass.GetScaleWidth(unit);
		}
		#endregion

		//
		// 概要: 
		// バーコードを描画し、コントロールのサイズをバーコードに合わせます。
		//
		// パラメータ: 
		//   e: 
		//     PaintEventArgs
		protected override void OnPaint(PaintEventArgs e)
		{
			// Draws first and resizes afterwards, so a size change here raises OnSizeChanged and
			// PropertyChange, which invalidates again; the next pass only settles once the
			// computed size stops changing.
			m_BarCodeClass.Draw(e.Graphics, true);
			System.Drawing.SizeF sizeBar = m_BarCodeClass.GetBarCodeSize(WelvaLia.Units.Pixel, e.Graphics.DpiX, e.Graphics.DpiY);
			// The casts truncate, so a code measured at 150.7 by 60.9 pixels gives a control of
			// 150 by 60 and can clip the last fractional pixel.
			this.Size = new System.Drawing.Size((int)sizeBar.Width, (int)sizeBar.Height);
		}
		//
		// 概要: 
		// サイズ変更時の処理
		//
		// パラメータ: 
		//   e: 
		//     EventArgs
		protected override void OnSizeChanged(System.EventArgs e)
		{
			// Without calling base.OnSizeChanged, so no SizeChanged handlers on this control are
			// ever raised.
			PropertyChange();
		}

		//
		// 概要: 
		// プロパティの変更に伴う処理
		protected void PropertyChange()
		{
			// Needs a window handle, so the first property set creates the handle even before the
			// control is placed on a form. The Graphics is never disposed here, so each property
			// set leaves one device context to the finalizer.
			System.Drawing.Graphics g = System.Drawing.Graphics.FromHwnd(this.Handle);
			System.Drawing.SizeF sizeBar = m_BarCodeClass.GetBarCodeSize(WelvaLia.Units.Pixel, g.DpiX, g.DpiY);
			// Setting Size raises OnSizeChanged, which calls PropertyChange again; the nesting
			// stops only when the new size equals the current one, since Windows Forms raises no
			// event for an unchanged size.
			this.Size = new System.Drawing.Size((int)sizeBar.Width, (int)sizeBar.Height);
 
			this.Invalidate();
		}

		/// <summary>
		/// Reads the error state the inner class holds after the last setter and raises Error only
		/// when it is not errNoError. The property value stays as assigned; nothing here rolls it
		/// back.
		/// </summary>
		private void SetError()
		{
              
			// A setter that leaves an earlier error in place raises Error again with that same
			// number, even when the new value itself is valid.
			ErrorNumbers enm = m_BarCodeClass.ErrorNumber;
			if (ErrorNumbers.errNoError ==  enm)
				return;
              
			BarCodeEventArgs ea = new BarCodeEventArgs(enm);
			OnError(ea);
		}
	}
	//
	// 概要: 
	// バーコードのエラーを伝えるのに使用するデリゲートです。
	//
	public delegate void BarCodeEventHandler(object sender, WelvaLia.BarCodeEventArgs e);

	//
	// 概要: 
	// 標準バーコードの種類を示す定数です。
	//
	public enum Types
	{
		//
		// 概要: 
		// JAN13
		JAN13,
		//
		// 概要: 
		// JAN8
		JAN8,
		//
		// 概要: 
		// UPCA
		UPCA,
		//
		// 概要: 
		//  UPCE
		UPCE,
		//
		// 概要: 
		// ITF6
		ITF6,
		//
		// 概要: 
		// ITF14
		ITF14,
		//
		// 概要: 
		// ITF16
		ITF16,
		//
		// 概要: 
		// ITF
		ITF,
		//
		// 概要: 
		// CodaBar
		CodaBar,
		//
		// 概要: 
		// Code39
		Code39,
		//
		// 概要: 
		// Code128
		Code128,
		//
		// 概要: 
		// EAN128
		EAN128,
		//
		// 概要: 
		// 独自バーコード
		CustomBarCode,
		//
		// 概要: 
		// QRCode
		QRCode,
		//
		// 概要: 
		// PDF417
		PDF417
	}

	//
	// 概要: 
	// バーコードの単位を示す定数です。
	//
	public enum Units
	{
		//
		// 概要: 
		// Pixel
		Pixel,
		//
		// 概要: 
		// Millimeter
		Millimeter,
		//
		// 概要: 
		// Inch
		Inch,
		//
		// 概要: 
		// Point
		Point
	}

	//
	// 概要: 
	// バーコードの回転を示す定数です。 
	//
	public enum Rotates
	{
		//
		// 概要: 
		// 回転なし
		Rotate0,
		//
		// 概要: 
		// 90度回転
		Rotate90,
		//
		// 概要: 
		// 180度回転
		Rotate180,
		//
		// 概要: 
		// 270度回転
		Rotate270
	}

	//
	// 概要: 
	// ITF-16 のチェックパターンを示す定数です
	//
	public enum CheckPatterns
	{
		//
		// 概要: 
		// MOD16
		Md16,
		//
		// 概要: 
		// MOD10-W2
		Md10W2,
		//
		// 概要: 
		// MOD10-W3
		Md10W3,
		//
		// 概要: 
		// MOD11
		Md11,
		//
		// 概要: 
		// MOD11-W
		Md11W,
		//
		// 概要: 
		// DR7
		DR7,
		//
		// 概要: 
		// Rz
		Rz
	}

	//
	// 概要: 
	// CodeSets は、Code128 のコードセットを示す定数です。
	//
	public enum CodeSets
	{
		//
		// 概要: 
		// (0)最も効率良いとされるセットを使用
		CodeSetAuto,
		//
		// 概要: 
		// (1)コードセットAを使用
		CodeSetA,
		//
		// 概要: 
		// (2)コードセットBを使用
		CodeSetB,
		//
		// 概要: 
		// (3)コードセットCを使用
		CodeSetC
	}

	//
	// 概要: 
	// バーコードを構成する要素の種類を示す定数です。
	//
	public enum ElementTypes
	{
		//
		// 概要: 
		// スペース
		Space,
		//
		// 概要: 
		// バー
		Bar,
		//
		// 概要: 
		// ロングバー
		LongBar,
		//
		// 概要: 
		// 太いスペース
		WideSpace,
		//
		// 概要: 
		// 太いバー
		WideBar,
		//
		// 概要: 
		// キャラクタ間隔
		Gap
	}

	//
	// 概要: 
	// QRCodeのモデルを示す定数です。
	//
	public enum QRModels
	{
		//
		// 概要: 
		// Model1
		QRModel1 = 1,
		//
		// 概要: 
		// Model2
		QRModel2 = 2
	}

	//
	// 概要: 
	// 誤り訂正レベルを示す定数です。
	//
	public enum QRLevels
	{
		//
		// 概要: 
		// レベルL  復元能力　約　   7％
		QRLevelL,
		//
		// 概要: 
		// レベルM  復元能力　約　  15％
		QRLevelM,
		//
		// 概要: 
		// レベルQ  復元能力　約　  25％
		QRLevelQ,
		//
		// 概要: 
		// レベルH  復元能力　約　  30％
		QRLevelH
	}

	//
	// 概要: 
	// QRCodeのマスクパターンを示す定数です。
	//
	public enum QRMasks
	{
		//
		// 概要: 
		// 自動設定
		AutoMask = 0,
		//
		// 概要: 
		// マスクパターン 000
		QRMask000,
		//
		// 概要: 
		// マスクパターン 001
		QRMask001,
		//
		// 概要: 
		// マスクパターン 010
		QRMask010,
		//
		// 概要: 
		// マスクパターン 011
		QRMask011,
		//
		// 概要: 
		// マスクパターン 100
		QRMask100,
		//
		// 概要: 
		// マスクパターン 101
		QRMask101,
		//
		// 概要: 
		// マスクパターン 110
		QRMask110,
		//
		// 概要: 
		// マスクパターン 111
		QRMask111
	}

	//
	// 概要: 
	// QRCodeのタイプを示す定数です。
	//
	public enum QRTypes
	{
		/// <summary>
		/// QRAuto is 0 so QRType1 through QRType40 have the values 1 to 40; for example QRType10 is
		/// 10.
		/// </summary>
		QRAuto,
		QRType1,
		QRType2,
		QRType3,
		QRType4,
		QRType5,
		QRType6,
		QRType7,
		QRType8,
		QRType9,
		QRType10,
		QRType11,
		QRType12,
		QRType13,
		QRType14,
		QRType15,
		QRType16,
		QRType17,
		QRType18,
		QRType19,
		QRType20,
		QRType21,
		QRType22,
		QRType23,
		QRType24,
		QRType25,
		QRType26,
		QRType27,
		QRType28,
		QRType29,
		QRType30,
		QRType31,
		QRType32,
		QRType33,
		QRType34,
		QRType35,
		QRType36,
		QRType37,
		QRType38,
		QRType39,
		QRType40
	}

	//
	// 概要: 
	// QRCodeの連結指定を示す定数です。
	//      連結指定は、バーコードシンボルを複数集めて１つにした場合のものです。
	//
	public enum QRConnects
	{
		//
		// 概要: 
		// 非連結
		NotConn,
		//
		// 概要: 
		// 自動連結
		AutoConn,
		//
		// 概要: 
		// 手動連結
		ManualConn
	}

	//
	// 概要: 
	// PDF417のモデルを示す定数です。
	//
	public enum PDFModels
	{
		//
		// 概要: 
		// 標準
		PDFDefault,
		//
		// 概要: 
		// 簡易モード
		PDFEasy
	}

	#region エラーコード
	//
	// 概要: 
	// エラー番号を示す定数です。
	//
	public enum ErrorNumbers
	{
		//
		// 概要: 
		// エラーは発生していない状態
		errNoError = 0,

		//
		// 概要: 
		// バーコードのタイプが不正
		errType = 101,
		//
		// 概要: 
		// バーコードの単位が不正
		errUnit = 102,
		//
		// 概要: 
		// バーコードの倍率が不正
		errZoom = 103,
		//
		// 概要: 
		// バーコードの倍率が不正
		errPoint = 104,
		//
		// 概要: 
		// バーコードの回転が不正
		errRotate = 105,
		//
		// 概要: 
		// バーコードの解像度（X軸）が不正
		errDpiX = 106,
		//
		// 概要: 
		// バーコードの解像度（Y軸）が不正
		errDpiY = 107,
		//
		// 概要: 
		// バーコードの黒白比が不正
		errBlackRatio = 108,
		//
		// 概要: 
		// バーコードの高さが不正
		errBarHeight = 109,
		//
		// 概要: 
		// バーコードの線の太さが不正
		errBarWidth = 110,
		//
		// 概要: 
		// バーコードの単位モジュールの幅が不正
		errElement = 111,
		//
		// 概要: 
		// バーコードの左右のマージンが不正
		errQuiet = 112,
		//
		// 概要: 
		// Code39のファインバー比が不正
		errBarRatio = 113,
		//
		// 概要: 
		// バーコードのキャラクタ間隔が不正
		errCharGap = 114,
		//
		// 概要: 
		// バーコードの文字のフォントサイズが不正
		errFontSize = 115,
		//
		// 概要: 
		// ITF-16 のチェックパターンが不正
		errCheckPattern = 116,
		//
		// 概要: 
		// CodeSets が不正
		errCodeSet = 117,
		//
		// 概要: 
		// バーコードの値が不正
		errValue = 118,


		//
		// 概要: 
		// QRCodeのモデルが不正
		errQRModel = 200,
		//
		// 概要: 
		// QRCodeのバージョンが不正
		errQRType = 201,
		//
		// 概要: 
		// QRCodeの誤り訂正レベルが不正
		errQRLevel = 202,
		//
		// 概要: 
		// 連結が未実装
		errQRConnectAct = 203,
		//
		// 概要: 
		// QRCodeの連結指定が不正
		errQRConnect = 204,
		//
		// 概要: 
		// ソースが入っていない
		errQRSourceIsEmpty = 205,
		//
		// 概要: 
		// QRCodeの値が大きすぎる
		errQRSourceIsLarge = 206,
		//
		// 概要: 
		// QRCodeの連結指定できない位置
		errQRConnectPos = 207,
		//
		// 概要: 
		// QRCodeの拡張シンタックスモードが不正
		errQREscSeq = 208,
		//
		// 概要: 
		// データーが大きすぎて拡張モ−ドのメッセージヘッダー入らない
		errQRECIAssin = 209,
		//
		// 概要: 
		// 先行サブシーケンスのキャラクタ数が不正
		errQRKanji = 210,
		//
		// 概要: 
		// 先行サブシーケンスの数字モードでのキャラクタ数が不正
		errQRNumChar = 211,
		//
		// 概要: 
		// 先行サブシーケンスの英数字モードでのキャラクタ数が不正
		errQRAnkChar = 212,
		//
		// 概要: 
		// 先行サブシーケンスの８ビットモードでのキャラクタ数が不正
		errQRByteChar = 213,
		//
		// 概要: 
		// 先行サブシーケンスの漢字モードでのキャラクタ数が不正
		errQRKanjiChar = 214,
		//
		// 概要: 
		// QRCodeの2進数の値が大きすぎる
		errQRSymbolOver = 215,
		//
		// 概要: 
		// QRCodeの連結の為にシンボルが変更できない
		errQRConnectMode = 216,
		//
		// 概要: 
		// QRCodeの連結シンボル数が多すぎる
		errQRTooManySymbol = 217,
		//
		// 概要: 
		// QRCodeのマスクパターンが不正
		errQRMask = 218,


		//
		// 概要: 
		// PDF417のモデルが不正
		errPDFModel = 300,
		//
		// 概要: 
		// PDF417の列数が不正
		errPDFColumn = 301,
		//
		// 概要: 
		// PDF417の行数が不正
		errPDFRow = 302,
		//
		// 概要: 
		// PDF417の誤り訂正レベルが不正
		errPDFLevel = 303,
		//
		// 概要: 
		// PDF417のアスペクト比が不正
		errPDFAspectRatio = 304,
		//
		// 概要: 
		// ソースが入っていない
		errPDFSourceIsEmpty = 305,
		//
		// 概要: 
		// PDF417の値が大きすぎる
		errPDFSourceIsLarge = 306,
		//
		// 概要: 
		// PDF417の値（GLI）が大きすぎる
		errPDFGLIValue = 307,
		//
		// 概要: 
		// 先行サブシーケンスの数字モードでのキャラクタ数が不正
		errPDFNumChar = 308,
		//
		// 概要: 
		// 先行サブシーケンスのキャラクタモードでのキャラクタ数が不正
		errPDFTextChar = 309, 
		//
		// 概要: 
		// 先行サブシーケンスのバイトモードでのキャラクタ数が不正
		errPDFByteChar = 310,
		//
		// 概要: 
		// PDF417の２進数の符号語数が大きすぎる
		errPDFSymbolOver = 311,
	}
	#endregion
}
