/*
 * Turns an element pattern into millimetre dimensions and paints it on a Graphics, either as bars
 * laid out from left to right or as a matrix of dark modules. CalcBarCodeSize derives the m_fDraw*
 * widths and heights, and the unrotated and rotated sizes, from the pattern, the symbol type and
 * the size settings. Draw and DrawMessageLine only read those fields, so CalcBarCodeSize has to
 * run after the pattern or a setting changes and before drawing. With the Pixel unit, SnapElement
 * rounds module sizes to whole pixels at the stored resolution, and Draw reuses that resolution
 * when it scales millimetres to pixels.
 */
using System;
using System.Drawing;			// class Graphics,Font,SizeF

namespace WelvaLia
{
	public partial class BarCodeClass
	{
		#region Member Variable (描画寸法)
		private float					m_fDrawElement;		// 描画する細エレメント(モジュール)の幅(mm)
		private float					m_fDrawWide;		// 太エレメントの幅(mm)
		private float					m_fDrawGap;			// キャラクタ間ギャップの幅(mm)
		private float					m_fDrawQuiet;		// 左右の余白(mm)
		private float					m_fDrawBearer;		// 外接バーの太さ(mm) ITFのみ
		private float					m_fDrawBarHeight;	// バーの高さ(mm)
		private float					m_fDrawLongBar;		// ロングバーの伸び(mm) JAN,UPCのみ
		private float					m_fDrawRowHeight;	// マトリクスの1行の高さ(mm)
		private float					m_fDrawCharLine;	// 文字行の高さ(mm)、文字を描かないときは0
		private SizeF					m_DrawSize;			// 回転前のバーコードのサイズ(mm)

		// JAN,UPC の各文字を描く位置(余白を含めたモジュール番号、7モジュールの枠の左端)
		private static readonly int[][]	m_nJanCharPos = {
			new int[] { 4, 14, 21, 28, 35, 42, 49, 61, 68, 75, 82, 89, 96 },	// JAN13
			new int[] { 10, 17, 24, 31, 43, 50, 57, 64 },						// JAN8
			new int[] { 0, 17, 24, 31, 38, 45, 57, 64, 71, 78, 85, 102 },		// UPCA
			new int[] { 0, 10, 17, 24, 31, 38, 45, 58 } };						// UPCE
		#endregion

		#region CalcBarCodeSize
		/// <summary>
		/// この関数はパターンと設定からバーコードのサイズ(mm)を計算する
		/// Pixel 単位のときはエレメントを整数ピクセルに丸める (GetBarCodeSize2 と同じ計算)
		/// </summary>
		/// <returns>なし</returns>
		private void CalcBarCodeSize()
		{
			int		i;

			// 太いバー(スペース)とキャラクタ間ギャップを数える
			m_nWideBarCount = 0;
			m_nGapCount = 0;
			if( m_Pattern != null )
			{
				// The loop stops at whichever ends first, m_nPatternSize or the array, so a stated
				// size larger than the array never reads past its end.
				for( i = 0; i < m_nPatternSize && i < m_Pattern.Length; i++ )
				{
					if( m_Pattern[i] == (byte)ElementTypes.WideBar || m_Pattern[i] == (byte)ElementTypes.WideSpace )
						m_nWideBarCount++;
					if( m_Pattern[i] == (byte)ElementTypes.Gap )
						m_nGapCount++;
				}
			}

			// バーコード全体の幅の指定があるときは、倍率かエレメントを調整する
			if( m_fBarWidth > 0 )
				CalcBarWidth();

			// パターンがないとき(エンコーダなし、エラー)は直前のサイズのまま
			if( m_Pattern == null || m_Pattern.Length == 0 )
				return;

			float	fWidth = 0;		// 回転前の幅
			float	fHeight = 0;	// 回転前の高さ
			float	fiBarHeight;

			// 文字の高さ: FontSize の指定がなければフォントのポイント
			if( m_fFontSize != 0 )
				m_fCharHeight = m_fFontSize;
			else
				m_fCharHeight = m_ConvertUnit.ConvertUnits( Units.Point, Units.Millimeter, m_Font.SizeInPoints, m_fyDpi );
			// A zero here, when the message is off, is what Draw tests to skip the text; otherwise
			// the line is the character height times the factor ConvertFromFontSize gives for the
			// font.
			m_fDrawCharLine = m_bDrawMessage ? m_fCharHeight * m_ConvertUnit.ConvertFromFontSize(m_Font) : 0;
			// These are reset so that each type only sets what it uses. JAN and UPC keep a zero
			// quiet zone because their margins are inside the pattern, and a zero bearer makes
			// Draw skip the frame.
			m_fDrawWide = m_fDrawGap = m_fDrawQuiet = m_fDrawBearer = m_fDrawLongBar = m_fDrawRowHeight = 0;

			switch (m_nType)
			{
				case Types.JAN13:
				case Types.JAN8:
				case Types.UPCA:
				case Types.UPCE:
					// 0.33mm を100%とする。余白はパターンに含まれている
					m_fDrawElement = SnapElement( 0.33f * m_nZoom / 100, m_fxDpi );
					// Example: Zoom 200 gives 0.66 mm; with the Pixel unit at 96 dpi that is 2.49
					// px, rounded to 2 px, about 0.529 mm. Every element here is one module, so
					// the width is the element times the pattern size.
					fWidth = m_fDrawElement * m_nPatternSize;
					fiBarHeight = ( m_nType == Types.JAN8 ? 18.23f : 22.85f ) * m_nZoom / 100;
					m_fDrawBarHeight = m_fBarHeight != 0 ? m_fBarHeight : fiBarHeight;
					// ガードバーは5モジュール分下に伸びる(FlatHeight のときは伸ばさない)
					m_fDrawLongBar = m_bFlatHeight ? 0 : m_fDrawElement * 5;
					// The long bars and the text both hang below the bars in the same band, so
					// only the larger of the two is added. At 0.33 mm the guard bars reach 1.65 mm
					// lower, and a taller text line replaces that.
					fHeight = m_fDrawBarHeight + Math.Max( m_fDrawLongBar, m_fDrawCharLine );
					break;
				case Types.ITF6:
				case Types.ITF14:
				case Types.ITF16:
				case Types.ITF:
					// 1.016mm を100%とし、太いエレメントは2.5倍。外接バーは 4.8mm(100%) の枠
					m_fDrawElement = SnapElement( 1.016f * m_nZoom / 100, m_fxDpi );
					m_fDrawWide = m_fDrawElement * 2.5f;
					m_fDrawBearer = m_bBearer ? 4.8f * m_nZoom / 100 : 0;
					// A wide element is 2.5 narrow ones, so each adds 1.5 to the count. Example at
					// 100% with the bearer on: 30 elements, 10 of them wide, give (30 + 15) x
					// 1.016 = 45.72 mm, plus 2 x 4.8 mm of side bearers, 55.32 mm. No quiet zone
					// is added.
					fWidth = ( m_nPatternSize + m_nWideBarCount * 1.5f ) * m_fDrawElement + m_fDrawBearer * 2;
					m_fDrawBarHeight = m_fBarHeight != 0 ? m_fBarHeight : 32.0f * m_nZoom / 100;
					fHeight = m_fDrawBarHeight + m_fDrawBearer * 2 + m_fDrawCharLine;
					break;
				case Types.CodaBar:
				case Types.Code39:
				case Types.Code128:
				case Types.EAN128:
					m_fDrawElement = SnapElement( m_fElement, m_fxDpi );
					m_fDrawWide = m_fDrawElement * m_fBarRatio;
					m_fDrawGap = m_fCharGap == 0 ? m_fDrawElement : SnapElement( m_fCharGap, m_fxDpi );
					// 余白の指定がなければ 2.54mm かエレメント10本分の大きい方
					m_fDrawQuiet = SnapElement( m_fQuiet == 0 ? Math.Max( 2.54f, m_fDrawElement * 10 ) : m_fQuiet, m_fxDpi );
					// Gap elements are taken out of the narrow count and priced at the gap width,
					// and each wide element adds BarRatio - 1 narrow widths. Example: 29 elements
					// with 1 gap and 6 wide, element 0.3 mm, ratio 3, default gap and quiet zone:
					// (28 + 12) x 0.3 + 0.3 + 2 x 3.0 = 18.3 mm, so the default height is the 6.35
					// mm floor.
					fWidth = ( m_nPatternSize - m_nGapCount + m_nWideBarCount * ( m_fBarRatio - 1.0f ) ) * m_fDrawElement
						+ m_nGapCount * m_fDrawGap + m_fDrawQuiet * 2;
					// 高さの指定がなければ幅の15%、6.35mm 以上
					m_fDrawBarHeight = m_fBarHeight != 0 ? m_fBarHeight : Math.Max( 6.35f, fWidth * 0.15f );
					fHeight = m_fDrawBarHeight + m_fDrawCharLine;
					break;
				case Types.CustomBarCode:
					// 1エレメントはポイントの1/6、高さはポイント
					float	fiPoint = m_dblPoint != 0 ? (float)m_dblPoint : m_fPoint;
					// 25.4 / 432 mm is one sixth of a point; a 10 point size gives about 0.588 mm
					// per element.
					m_fDrawElement = SnapElement( fiPoint * 25.4f / 432, m_fxDpi );
					fWidth = m_fDrawElement * m_nPatternSize;
					// The height is snapped on the vertical resolution and then multiplied, so in
					// Pixel units it is an exact multiple of six pixels. No text line is added
					// because Draw writes no text for this type.
					m_fDrawBarHeight = SnapElement( fiPoint * 25.4f / 432, m_fyDpi ) * 6;
					fHeight = m_fDrawBarHeight;
					break;
				case Types.QRCode:
					// 余白の指定がなければ4モジュール
					m_fDrawElement = SnapElement( m_fElement, m_fxDpi );
					m_fDrawRowHeight = SnapElement( m_fElement, m_fyDpi );
					m_fDrawQuiet = m_fQuiet == 0 ? m_fDrawElement * 4 : SnapElement( m_fQuiet, m_fxDpi );
					fWidth = m_PatternSize.Width * m_fDrawElement + m_fDrawQuiet * 2;
					fHeight = m_PatternSize.Height * m_fDrawRowHeight + m_fDrawQuiet * 2;
					break;
				case Types.PDF417:
					// 余白の指定がなければ2モジュール、行の高さはエレメント×PDFRatio
					m_fDrawElement = SnapElement( m_fElement, m_fxDpi );
					m_fDrawRowHeight = SnapElement( m_fElement * m_fPDFRatio, m_fyDpi );
					m_fDrawQuiet = m_fQuiet == 0 ? m_fDrawElement * 2 : SnapElement( m_fQuiet, m_fxDpi );
					fWidth = m_PatternSize.Width * m_fDrawElement + m_fDrawQuiet * 2;
					fHeight = m_PatternSize.Height * m_fDrawRowHeight;
					break;
			}

			m_DrawSize = new SizeF( fWidth, fHeight );
			// 90度,270度回転のときは幅と高さを入れ替える
			if( m_nRotate == Rotates.Rotate90 || m_nRotate == Rotates.Rotate270)
				m_BarCodeSize = new SizeF( fHeight, fWidth );
			else
				m_BarCodeSize = new SizeF( fWidth, fHeight );
		}
		#endregion	// CalcBarCodeSize

		#region SnapElement
		/// <summary>
		/// Pixel 単位のときエレメントの幅(mm)を整数ピクセルの幅に丸める
		/// </summary>
		/// <param name="fSize">幅(mm)</param>
		/// <param name="fiDpi">解像度</param>
		/// <returns>丸めた幅(mm)</returns>
		private float SnapElement(float fSize, float fiDpi)
		{
			if( m_nUnit != Units.Pixel )
				return fSize;
			// Rounds to the nearest whole pixel with Convert.ToInt32, where halves go to the even
			// count, and converts back to millimetres. Example: 0.33 mm at 96 dpi is 1.247 px, so
			// 1 px or 0.2646 mm; a size under half a pixel becomes 0.
			return Convert.ToInt32( fSize * fiDpi / 25.4f ) * 25.4f / fiDpi;
		}
		#endregion	// SnapElement

		#region Draw
		/// <summary>
		/// 指定したグラフィックにバーコードを描画する
		/// </summary>
		/// <param name="g">描画先</param>
		/// <param name="bControl">コントロールの OnPaint からの呼び出しのとき true (背景も塗る)</param>
		/// <returns>なし</returns>
		internal void Draw(Graphics g, bool bControl)
		{
			Units	nUnit;
			float	fxDpi, fyDpi;

			// 印刷(PageUnit が mm)のときは mm で、それ以外はピクセルで描く
			if( g.PageUnit == GraphicsUnit.Millimeter )
			{
				nUnit = Units.Millimeter;
				fxDpi = g.DpiX;
				fyDpi = g.DpiY;
			}
			else
			{
				// For pixel drawing, a control uses the device resolution, a symbol sized in Pixel
				// units uses the stored resolution it was snapped at, and anything else uses 96
				// dpi. fxScale and fyScale follow from this choice.
				nUnit = Units.Pixel;
				if( bControl )
				{
					fxDpi = g.DpiX;
					fyDpi = g.DpiY;
				}
				else if( m_nUnit == Units.Pixel )
				{
					fxDpi = m_fxDpi;
					fyDpi = m_fyDpi;
				}
				else
				{
					// GetBitmap は Pixel 以外の単位では 96dpi で作る
					fxDpi = 96;
					fyDpi = 96;
				}
			}

			// The background is cleared before the empty-pattern check, so a control with no
			// symbol is still painted in the back colour.
			if( bControl )
				g.Clear( m_clrBackColor );
			if( m_Pattern == null || m_Pattern.Length == 0 )
				return;

			// mm から描画単位への倍率
			float	fxScale = nUnit == Units.Millimeter ? 1 : fxDpi / 25.4f;
			float	fyScale = nUnit == Units.Millimeter ? 1 : fyDpi / 25.4f;
			float	fx, fy, fiWidth;
			int		i, x, y, nRun;

			switch (m_nType)
			{
				case Types.QRCode:
				case Types.PDF417:
					// マトリクス: 各行の黒モジュールの続きを1つの四角形で塗る
					fy = m_nType == Types.QRCode ? m_fDrawQuiet : 0;
					for( y = 0; y < m_PatternSize.Height; y++ )
					{
						// x advances by the run length. A light cell leaves nRun at 1 and is
						// skipped, while a dark cell stretches nRun over the dark cells after it.
						// Example: the row 1 1 0 1 gives one rectangle two modules wide at x = 0
						// and one a module wide at x = 3.
						for( x = 0; x < m_PatternSize.Width; x += nRun )
						{
							nRun = 1;
							if( m_Pattern[y * m_PatternSize.Width + x] == 0 )
								continue;
							while( x + nRun < m_PatternSize.Width && m_Pattern[y * m_PatternSize.Width + x + nRun] != 0 )
								nRun++;
							FillRectangle( g, ( m_fDrawQuiet + x * m_fDrawElement ) * fxScale, ( fy + y * m_fDrawRowHeight ) * fyScale,
								nRun * m_fDrawElement * fxScale, m_fDrawRowHeight * fyScale, nUnit, fxDpi, fyDpi );
						}
					}
					break;
				default:
					// 外接バー(ITF): バーを囲む枠
					if( m_fDrawBearer > 0 )
					{
						float	fiFrame = m_fDrawBarHeight + m_fDrawBearer * 2;
						FillRectangle( g, 0, 0, m_DrawSize.Width * fxScale, m_fDrawBearer * fyScale, nUnit, fxDpi, fyDpi );
						FillRectangle( g, 0, ( m_fDrawBearer + m_fDrawBarHeight ) * fyScale, m_DrawSize.Width * fxScale, m_fDrawBearer * fyScale, nUnit, fxDpi, fyDpi );
						FillRectangle( g, 0, 0, m_fDrawBearer * fxScale, fiFrame * fyScale, nUnit, fxDpi, fyDpi );
						FillRectangle( g, ( m_DrawSize.Width - m_fDrawBearer ) * fxScale, 0, m_fDrawBearer * fxScale, fiFrame * fyScale, nUnit, fxDpi, fyDpi );
					}
					// 一次元: 要素ごとに左から並べる
					fx = m_fDrawQuiet + m_fDrawBearer;
					// fx moves right by each element's width whether or not anything is painted,
					// using the same widths as CalcBarCodeSize, so the drawn bars fill exactly the
					// width computed there.
					for( i = 0; i < m_nPatternSize && i < m_Pattern.Length; i++ )
					{
						fiWidth = m_fDrawElement;
						switch( (ElementTypes)m_Pattern[i] )
						{
							case ElementTypes.Bar:
								// カスタマバーコードの Bar はタイミングバー(中央の1/3)
								if( m_nType == Types.CustomBarCode )
									FillRectangle( g, fx * fxScale, m_fDrawBarHeight / 3 * fyScale, fiWidth * fxScale, m_fDrawBarHeight / 3 * fyScale, nUnit, fxDpi, fyDpi );
								else
									FillRectangle( g, fx * fxScale, m_fDrawBearer * fyScale, fiWidth * fxScale, m_fDrawBarHeight * fyScale, nUnit, fxDpi, fyDpi );
								break;
							case ElementTypes.LongBar:
								FillRectangle( g, fx * fxScale, m_fDrawBearer * fyScale, fiWidth * fxScale, ( m_fDrawBarHeight + m_fDrawLongBar ) * fyScale, nUnit, fxDpi, fyDpi );
								break;
							case ElementTypes.WideBar:
								fiWidth = m_fDrawWide;
								FillRectangle( g, fx * fxScale, m_fDrawBearer * fyScale, fiWidth * fxScale, m_fDrawBarHeight * fyScale, nUnit, fxDpi, fyDpi );
								break;
							case ElementTypes.WideSpace:
								fiWidth = m_fDrawWide;
								break;
							case ElementTypes.Gap:
								fiWidth = m_fDrawGap;
								break;
							default:
								// Space と、エラーのとき(255)は何も描かない
								break;
						}
						fx += fiWidth;
					}
					if( m_fDrawCharLine > 0 && m_nType != Types.CustomBarCode )
						DrawMessageLine( g, nUnit, fxDpi, fyDpi, fxScale, fyScale );
					break;
			}
			g.ResetTransform();
		}
		#endregion	// Draw

		#region DrawMessageLine
		/// <summary>
		/// バーの下に文字(m_strNativeValue)を描画する
		/// JAN,UPC は各文字をそのモジュールの下に、それ以外は中央に描く
		/// </summary>
		/// <returns>なし</returns>
		private void DrawMessageLine(Graphics g, Units nUnit, float fxDpi, float fyDpi, float fxScale, float fyScale)
		{
			// DrawString に渡す文字の大きさは描画先のピクセル
			float	fSize = nUnit == Units.Millimeter ? m_fCharHeight * g.DpiY / 25.4f : m_fCharHeight * fyScale;
			// The text starts at the bar bottom plus both bearer thicknesses, which are 0 outside
			// ITF. For ITF it therefore sits below the lower bearer, and for JAN and UPC it shares
			// the band the long bars reach into.
			float	fy = ( m_fDrawBarHeight + m_fDrawBearer * 2 ) * fyScale;
			Font	tmpFont = new Font( m_Font.Name, m_ConvertUnit.ConvertUnits( Units.Pixel, Units.Point, fSize, g.DpiY ), m_Font.Style );
			string	str = m_strNativeValue;
			float	fx;

			// Per-character placement needs the four JAN and UPC types to be the lowest Types
			// values, in the row order of m_nJanCharPos. It also needs exactly one character per
			// stored position, such as 13 for JAN-13; any other length falls back to centring.
			if( m_nType <= Types.UPCE && str.Length == m_nJanCharPos[(int)m_nType].Length )
			{
				for( int i = 0; i < str.Length; i++ )
				{
					// 7モジュールの枠の中央に置く
					fx = ( m_nJanCharPos[(int)m_nType][i] + 3.5f ) * m_fDrawElement * fxScale
						- g.MeasureString( str.Substring( i, 1 ), tmpFont ).Width / 2;
					// Each digit is centred in its seven-module frame. For the JAN-13 entry 14 the
					// centre is 17.5 modules, 5.775 mm at 0.33 mm, less half the measured glyph
					// width.
					DrawString( g, fx, fy, str.Substring( i, 1 ), 1, nUnit, fxDpi, fyDpi, fSize );
				}
			}
			else
			{
				fx = ( m_DrawSize.Width * fxScale - g.MeasureString( str, tmpFont ).Width ) / 2;
				DrawString( g, fx, fy, str, str.Length, nUnit, fxDpi, fyDpi, fSize );
			}
			tmpFont.Dispose();
		}
		#endregion	// DrawMessageLine
	}
}
