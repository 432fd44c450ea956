using System;
using System.Drawing;

namespace WelvaLia
{
	/// <summary>
	/// Class for converting units.
	/// </summary>
	internal class ConvertUnit
	{
		/// <summary>
		/// Convert from pixel to pixel.
		/// </summary>
		/// <param name="fSrcResolution">The source resolution of Monitor or Device.</param>
		/// <param name="fDstResolution">The destination resolution of Monitor or Device.</param>
		/// <param name="fValue">The target value.</param>
		/// <returns>The converted value</returns>
		public float ConvertPixel(float fSrcResolution, float fDstResolution,
			float fValue)
		{
			// Going through millimetres and back makes the result follow only the ratio of the two
			// resolutions. The final step rounds to whole pixels, so 10 px at 96 DPI becomes
			// 2.6458 mm, then 10 * 300 / 96 = 31.25 + 0.51, which gives 31 px at 300 DPI.
			fValue = ConvertUnits(Units.Pixel, Units.Millimeter, fValue, fSrcResolution);
			return ConvertUnits(Units.Millimeter, Units.Pixel, fValue, fDstResolution);
		}

		/// <summary>
		/// Convert between GraphicsUnit and Units.
		/// </summary>
		/// <param name="nSrcUnit">Target GraphicsUnit</param>
		/// <param name="nDstUnit">Converted Unit</param>
		/// <param name="fValue">Target value</param>
		/// <param name="fResolution">Resolution of Monitor or Device</param>
		/// <returns>The converted value</returns>
		public float ConvertGraphicsUnits(GraphicsUnit nSrcUnit,
			Units nDstUnit, float fValue, float fResolution)
		{
			// Any source unit not listed returns the value unchanged, with no scaling.
			switch (nSrcUnit)
			{
				case GraphicsUnit.Pixel:
					return ConvertFromPixel(nDstUnit, fValue, fResolution);
				case GraphicsUnit.Millimeter:
					return ConvertFromMillimeter(nDstUnit, fValue, fResolution);
				case GraphicsUnit.Inch:
					return ConvertFromInch(nDstUnit, fValue, fResolution);
				case GraphicsUnit.Point:
					return ConvertFromPoint(nDstUnit, fValue, fResolution);
				// Display and Document exist only as GraphicsUnit values, so only this overload
				// can accept them as a source.
				case GraphicsUnit.Display:
					return ConvertFromDisplay(nDstUnit, fValue, fResolution);
				case GraphicsUnit.Document:
					return ConvertFromDocument(nDstUnit, fValue, fResolution);
				default:
					return fValue;
			} // End of switch
		}

		/// <summary>
		/// Convert between Units.
		/// </summary>
		/// <param name="nSrcUnit">Class Units</param>
		/// <param name="nDstUnit">Converted Unit</param>
		/// <param name="fValue">Target value</param>
		/// <param name="fResolution">Resolution of Monitor or Device</param>
		/// <returns>The converted value</returns>
		public float ConvertUnits(Units nSrcUnit, Units nDstUnit, float fValue, 
			float fResolution)
		{
			// When the source unit equals the destination unit, the value falls through to the
			// helper's default and comes back unchanged.
			switch (nSrcUnit)
			{
				case Units.Pixel:
					return ConvertFromPixel(nDstUnit, fValue, fResolution);
				case Units.Millimeter:
					return ConvertFromMillimeter(nDstUnit, fValue, fResolution);
				case Units.Inch:
					return ConvertFromInch(nDstUnit, fValue, fResolution);
				case Units.Point:
					return ConvertFromPoint(nDstUnit, fValue, fResolution);
				default:
					return fValue;
			} // End of switch
		}

		/// <summary>
		/// Convert from Font size to Font height.
		/// </summary>
		/// <param name="ConvFont">Converted font.</param>
		/// <returns>The ratio of line spacing to em height.</returns>
		public float ConvertFromFontSize(Font ConvFont)
		{
			FontFamily clsFontFamily = new FontFamily(ConvFont.Name);

			// Em height and line spacing come from the same family and style, so their quotient
			// has no unit and does not depend on point size.
			float nFontEmHeight = clsFontFamily.GetEmHeight(ConvFont.Style);

			float nLineSpacing = clsFontFamily.GetLineSpacing(ConvFont.Style);

			// A result such as 2355 / 2048 = 1.15 can be multiplied by a font's em size to get the
			// distance from one line to the next.
			return (nLineSpacing / nFontEmHeight);
		}

		#region "Private Methods"
		/// <summary>
		/// Convert from pixel to others.
		/// </summary>
		/// <param name="nUnit">Unit for on conversion.</param>
		/// <param name="fValue">The target value.</param>
		/// <param name="fResolution">The resolution of Monitor or Device.</param>
		/// <returns>The converted value.</returns>
		private float ConvertFromPixel(Units nUnit, float fValue, float fResolution)
		{
			switch (nUnit)
			{
				case Units.Millimeter:
					// One inch is 25.4 mm, so 96 px at 96 DPI gives 25.4 mm. A resolution of zero
					// gives an infinite or NaN result rather than an exception.
					return (fValue * 25.4f / fResolution);
				case Units.Inch:
					return (fValue / fResolution);
				case Units.Point:
					return (fValue * 72 / fResolution);
				default:
					return fValue;
			} // End of switch
		}

		/// <summary>
		/// Convert from millimeter to others.
		/// </summary>
		/// <param name="nUnit">Unit for on conversion.</param>
		/// <param name="fValue">The target value.</param>
		/// <param name="fResolution">The resolution of Monitor or Device.</param>
		/// <returns>The converted value.</returns>
		private float ConvertFromMillimeter(Units nUnit, float fValue, float fResolution)
		{
			switch (nUnit)
			{
				case Units.Pixel:
					// Adding 0.51 and then truncating rounds a fraction of 0.49 or more upward, so
					// 2.49 px becomes 3. Truncation goes toward zero, so negative inputs do not
					// get the same rounding. Every conversion into pixels returns a whole number.
					return (int)(fValue * fResolution / 25.4f + 0.51f);
				case Units.Inch:
					return fValue / 25.4f;
				case Units.Point:
					return fValue * 72 / 25.4f;
				default:
					return fValue;
			} // End of switch
		}

		/// <summary>
		/// Convert from inch to others.
		/// </summary>
		/// <param name="nUnit">Unit for on conversion.</param>
		/// <param name="fValue">The target value.</param>
		/// <param name="fResolution">The resolution of Monitor or Device.</param>
		/// <returns>The converted value.</returns>
		private float ConvertFromInch(Units nUnit, float fValue, float fResolution)
		{
			switch (nUnit)
			{
				case Units.Pixel:
					// One inch at 300 DPI gives 300.51, which becomes 300 px.
					return (int)(fValue * fResolution + 0.51f);
				case Units.Millimeter:
					return fValue * 25.4f;
				case Units.Point:
					// A point is 1/72 inch, so this conversion does not depend on resolution.
					return fValue * 72;
				default:
					return fValue;
			} // End of switch
		}

		/// <summary>
		/// Convert from point to others.
		/// </summary>
		/// <param name="nUnit">Unit for on conversion.</param>
		/// <param name="fValue">The target value.</param>
		/// <param name="fResolution">The resolution of Monitor or Device.</param>
		/// <returns>The converted value.</returns>
		private float ConvertFromPoint(Units nUnit, float fValue, float fResolution)
		{
			switch (nUnit)
			{
				case Units.Pixel:
					// 12 pt at 96 DPI gives 16 + 0.51, which becomes 16 px.
					return (int)(fValue * fResolution / 72 + 0.51f);
				case Units.Millimeter:
					return fValue * 25.4f / 72;
				case Units.Inch:
					return fValue / 72;
				default:
					return fValue;
			} // End of switch
		}

		/// <summary>
		/// Convert from display to others.
		/// </summary>
		/// <param name="nUnit">Unit for on conversion.</param>
		/// <param name="fValue">The target value.</param>
		/// <param name="fResolution">The resolution of Monitor or Device.</param>
		/// <returns>The converted value.</returns>
		private float ConvertFromDisplay(Units nUnit, float fValue, float fResolution)
		{
			switch (nUnit)
			{
				case Units.Pixel:
					// A display unit is treated here as 1/75 inch, so 75 display units at 96 DPI
					// give 96 px.
					return (int)(fValue * fResolution / 75 + 0.51f);
				case Units.Millimeter:
					return fValue * 25.4f / 75;
				case Units.Inch:
					return fValue / 75;
				case Units.Point:
					return fValue * 72 / 75;
				default:
					return fValue;
			} // End of switch
		}

		/// <summary>
		/// Convert from document to others.
		/// </summary>
		/// <param name="nUnit">Unit for on conversion.</param>
		/// <param name="fValue">The target value.</param>
		/// <param name="fResolution">The resolution of Monitor or Device.</param>
		/// <returns>The converted value.</returns>
		private float ConvertFromDocument(Units nUnit, float fValue, float fResolution)
		{
			switch (nUnit)
			{
				case Units.Pixel:
					// A document unit is 1/300 inch, so 300 document units equal 25.4 mm or 72 pt.
					return (int)(fValue * fResolution / 300 + 0.51f);
				case Units.Millimeter:
					return fValue * 25.4f / 300;
				case Units.Inch:
					return fValue / 300;
				case Units.Point:
					return fValue * 72 / 300;
				default:
					return fValue;
			} // End of switch
		}
		#endregion
	}
}
