using System;
using System.Collections;
using System.Drawing;

namespace MindFusion.Charting
{
	/// <summary>
	/// Performs all calculations for character measuring and string measuring.
	/// </summary>
	internal abstract class ChartMeasurer
	{
		// Holds the associated chart
		private Chart chart;

		/// <summary>
		/// Protected constructor that takes the associated chart
		/// as parameter
		/// </summary>
		protected internal ChartMeasurer(Chart theChart)
		{
			chart = theChart;
		}

		/// <summary>
		/// Calculates the size of the specified text.
		/// </summary>
		internal SizeF CalculateTextSize(string theText, Font font)
		{
			// Width is the widest line. Height is the last line's height times the line count,
			// which assumes equal line heights: 3 lines at 14 give 42.
			SizeF textSize = new Size(0,0);
			SizeF lineSize = SizeF.Empty;
			string[] lines = theText.Split('\n');
			foreach(string line in lines)
			{
				lineSize = chart.g.MeasureString(line,font);
				if (textSize.Width < lineSize.Width) 
					textSize.Width = lineSize.Width;
			}
			textSize.Height = lineSize.Height*lines.Length;
			return textSize;
		}

		/// <summary>
		/// Measures the specified string.
		/// </summary>
		internal RectangleF MeasureString(string text, Font font, float angle,
			bool vertical, bool inColumn)
		{
			StringFormat sf = new StringFormat ();
			RectangleF rectangle = new RectangleF (0, 0, 0, 0);

			// Empty text gives a zero rectangle at the origin.
			if (text.Length == 0) return rectangle;
			if (!vertical && !inColumn)
			{
				SizeF maxSize = chart.g.MeasureString(text, font);

				rectangle = new RectangleF(0, 0, maxSize.Width, maxSize.Height);
				// Bounding box of the text rotated by angle degrees. For a 100x20 text at 30°,
				// width = 20*0.5 + 100*0.866 ≈ 96.6 and height = 100*0.5 + 20*0.866 ≈ 67.3. An
				// angle of zero or less keeps the unrotated size.
				if (text.Length > 0 && angle > 0)
				{
					double angInRad = angle*Math.PI/180;
                    //It's not the longest straight to A2 from C0, but it's the longest horizontal line 
					float Width = maxSize.Height*(float)Math.Sin(angInRad) + maxSize.Width*(float)Math.Cos(angInRad);
					//It's not the longest straight to A1 from A3 because such straight would be always shorter than 
					//the longest vertical line
                    float Height = maxSize.Width*(float)Math.Sin(angInRad) + maxSize.Height*(float)Math.Cos(angInRad);

					rectangle.Width = Width;
					rectangle.Height = Height;
				}

			}
			else if (vertical)
			{
				// Text turned on its side swaps width and height. When both flags are set,
				// vertical wins over inColumn.
				SizeF maxSize = chart.g.MeasureString(text, font);
				rectangle = new RectangleF(0, 0, maxSize.Height, maxSize.Width);

				maxSize = chart.g.MeasureString(text, font);
			}
			else if (inColumn)
			{
				// One character per row: width of the widest character, height = character count ×
				// last character's height.
				SizeF ch = SizeF.Empty;
				char[] chars = text.ToCharArray ();
				foreach (char c in chars)
				{
					ch = chart.g.MeasureString (c.ToString (), font);
					if (ch.Width > rectangle.Width)
					{
						rectangle.Width = ch.Width;
					}
				}
				rectangle.Height = chars.Length * ch.Height;
			}
			return rectangle;
		}
		
		/// <summary>
		/// Calculates the title and subtitle size
		/// </summary>
		internal void CalculateTitleAndSubtitleSize()
		{
			// Offsets are added only to parts with non-zero height, so a missing title or subtitle
			// adds no spacing.
			chart.titleAndSubtitleSize = new SizeF(0,0);

			SizeF title = CalculateTextSize(chart.TitleText, chart.TitleFont);
			SizeF subtitle = CalculateTextSize(chart.SubTitleText, chart.SubTitleFont);

			if (title.Height > 0)
				title.Height += chart.TitleOffset;
			if (subtitle.Height > 0)
				subtitle.Height+= chart.SubTitleOffset;

			chart.titleAndSubtitleSize.Height = title.Height + subtitle.Height;
			if (title.Width > subtitle.Width)
				chart.titleAndSubtitleSize.Width = title.Width;
			else
				chart.titleAndSubtitleSize.Width = subtitle.Width;
		}

		/// <summary>
		/// Returns "" when nothing fits, and the text unchanged when it is shorter than the fit.
		/// wordWrap puts each space-separated word on its own line regardless of width. Otherwise
		/// words are packed per line, and a word longer than a line is cut into chunks. With 4
		/// chars to fit, "abcdefghij" gives 10/4 = 2 rem 2, so 3 chunks: "abcd", "efgh", "ij".
		/// </summary>
		internal string SplitWordsInLongTexts(string text, int width, Font font, bool wordWrap)
		{
			int charsToFit = this.CalculateMaxTextCharsToFit(text, width, font);

			if (charsToFit == 0) return "";
			if (text.Length < charsToFit) return text;

			if (text.Length == charsToFit)
				return text.Insert (text.Length - 1, "\n");

			string lText = "";
			string lBit = "";
			bool liftBit = false;

			string[] words = text.Split(' ');

			if (wordWrap)
			{
				for (int i = 0; i < words.Length - 1; ++i)
				{
					lText += words[i];
					lText += "\n";
				}
				lText += words[words.Length - 1];

				return lText;
			}

			for (int i = 0; i < words.Length; ++i)
			{
				lBit += words[i];
				if (lBit.Length <= charsToFit)
				{
					if (i < words.Length - 1)
					{
						// The next word joins the line only while the combined length, not
						// counting the space, stays below charsToFit.
						if (lBit.Length + words[i + 1].Length < charsToFit)
							lBit += " ";
						else
						{
							lBit += "\n";
							liftBit = true;
						}
					}
					else
						liftBit = true;
				}
				else
				{
					int bits = lBit.Length / charsToFit;
					if (lBit.Length % charsToFit > 0)
						++bits;
					for (int ii = 0; ii < bits; ++ii)
					{
						string temp;
						if (ii != bits - 1)
							temp = lBit.Substring(charsToFit * ii, charsToFit);
						else
							temp = lBit.Substring(charsToFit * ii, lBit.Length - charsToFit * ii);
						if (ii < bits - 1)
						{
							temp += "\n";
							lText += temp;
						}
						else if (ii == bits - 1 && i < words.Length - 1)
						{
							if (temp.Length + words[i + 1].Length <= charsToFit)
							{
								lBit = temp;
								lBit += " ";
								liftBit = false;
							}
							else
							{
								lBit = temp;
								lBit += "\n";
								liftBit = true;
							}
						}
						else
						{
							lBit = temp;
							liftBit = true;
						}
					}
				}
				if (liftBit)
				{
					lText += lBit;
					liftBit = false;
					lBit = "";
				}
			}

			return lText;
		}

		protected int CalculateMaxTextCharsToFit(string theText, int availableSpace, Font font)
		{
			int[] fit = new int[theText.Length + 100];
			for (int i = 0; i < fit.Length; ++i)
				fit[i] = 0;
			int charsFit = 0;
			// The selected font must be restored, the HFONT deleted and the DC released before
			// ChartGraphics is used again. If the call throws NullReferenceException, charsFit
			// stays 0 and the caller returns ""; where Gdi32 can't be loaded, GDI+ counts them.
			IntPtr dc = chart.ChartGraphics.GetHdc();
			IntPtr hf = font.ToHfont();
			IntPtr old = IntPtr.Zero;
			Size size = new Size(0, 0);
			try
			{
			old = WinApi.SelectObject(dc, hf);
			WinApi.GetTextExtentExPointI(
				dc, 
				theText, 
				theText.Length, 
				availableSpace,
				ref charsFit, 
				fit, 
				ref size);
			WinApi.SelectObject(dc, old);
			WinApi.DeleteObject(hf);
			}
			catch (System.NullReferenceException)
			{
			}
			catch (System.TypeLoadException)
			{
				// done for Mono: Gdi32 doesn't load there
				charsFit = -1;
			}
			chart.ChartGraphics.ReleaseHdc(dc);
			if (charsFit < 0)
			{
				charsFit = 0;
				while (charsFit < theText.Length &&
					CalculateTextSize(theText.Substring(0, charsFit + 1), font).Width <= availableSpace)
					charsFit++;
			}
				
			return charsFit;
		}

		/// <summary>
		/// Returns shape which is defitned in specific array.
		/// If number of series is greater then the number of defitned
		/// shapes the function continue producing shape in rounded way
		/// from the beginning of the shape array.
		/// </summary>
		/// <param name="arrayIndex">items index in the array</param>
		/// <returns>Shape type which need to be drawn.</returns>
		internal Shape getShape(int arrayIndex, IList shapes)
		{
			// Indexes past the end wrap around: with 3 shapes, index 7 gives shapes[1]. An empty
			// list gives Circle.
			if (shapes.Count == 0)
				return Shape.Circle;
			while (arrayIndex >= shapes.Count)
				arrayIndex -= shapes.Count;
			return (Shape)shapes[arrayIndex];
		}

		/// <summary>
		/// Returns size which is defitned in specific array.
		/// If number of series is greater then the number of defitned
		/// sizes the function continue producing size in rounded way
		/// from the beginning of the size array.
		/// </summary>
		/// <param name="arrayIndex">items index in the array</param>
		/// <returns>Size which need to be drawn.</returns>
		internal double getSize(int arrayIndex, IList sizes)
		{	
			// An empty list gives 10. Entries are parsed from their string form with the current
			// culture.
			if (sizes.Count <= 0)
				return 10;
			while (arrayIndex >= sizes.Count)
				arrayIndex -= sizes.Count;
			return double.Parse(sizes[arrayIndex].ToString());
		}
	}
}
