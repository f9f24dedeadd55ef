using System.Drawing;

namespace MindFusion.Charting
{
	/// <summary>
	/// Base class for all space calculators. It has basic methods which are the same for all charts.
	/// </summary>
	abstract class SpaceCalculator
	{
		#region Fields

		private Chart chart;

		#endregion

		#region Constructor

		protected internal SpaceCalculator(Chart theChart)
		{
			chart = theChart;
		}

		#endregion

		#region Methods

		/// <summary>
		/// Only right and bottom legends move; they shift by the total horizontal or vertical space
		/// taken by the plot margins.
		/// </summary>
		protected void CorrectLegendCoords(float leftSpace, float rightSpace, float topSpace, float bottomSpace)
		{
			if (chart.legend.Position == Position.Right)
				CorrectLegendCoordsWithOffset(leftSpace + rightSpace, 0f);
			else if (chart.legend.Position == Position.Bottom)
				CorrectLegendCoordsWithOffset(0f, bottomSpace + topSpace);
		}

		/// <summary>
		/// Corrects the old coordinates of the legend with new X and Y offsets.
		/// </summary>
		/// <param name="xOffset">X-ccordinate offset</param>
		/// <param name="yOffset">Y-ccordinate offset</param>
		internal void CorrectLegendCoordsWithOffset(float xOffset, float yOffset)
		{
			//correct top left points of the legend labels
			for (int i = 0; i < chart.legend.LabelsTopLeftPoints.Count; i++)
			{
				// PointF is a value type, so the boxed copy must be stored back for the offset to
				// stick.
				PointF p = (PointF)chart.legend.LabelsTopLeftPoints[i];
				p.X = p.X + xOffset;
				p.Y = p.Y + yOffset;
				chart.legend.LabelsTopLeftPoints[i] = p;
			}
			//correct Y-coords of the legend labels
			for (int i = 0; i < chart.legend.YGridCoords.Count; i++)
			{
				float x = (float)chart.legend.YGridCoords[i];
				x = x + yOffset;
				chart.legend.YGridCoords[i] = x;
			}
			//correct X-coords of the legend labels
			for (int i = 0; i < chart.legend.XGridCoords.Count; i++)
			{
				float x = (float)chart.legend.XGridCoords[i];
				x = x + xOffset;
				chart.legend.XGridCoords[i] = x;
			}

			// The layout rectangle must move with the labels and grid coordinates or the legend
			// frame and contents drift apart.
			chart.legend.legendLayoutRect.Offset(xOffset, yOffset); // Move the entire layout rectangle
		}

		/// <summary>
		/// Adds border to size of label in terms of drawing borders around labels - so it increases the size keeping the shape of the label.
		/// </summary>
		/// <param name="labelSize">Size of label's text</param>
		/// <returns>Size with border added - increased size</returns>
		internal SizeF AddLabelBorder(SizeF labelSize, Border labelBorder, float margin)
		{
			SizeF labelWithBorderSize = labelSize;
			switch (labelBorder)
			{
				case Border.Circle:
					{
						// A circle border must fit the larger side, so a 40 by 10 label with
						// margin 3 becomes 46 by 46.
						float diam = labelSize.Width > labelSize.Height ? labelSize.Width : labelSize.Height;
						diam = diam + 2f * margin;
						labelWithBorderSize = new SizeF(diam, diam);
						break;
					}
				case Border.Rectangle:
				case Border.RoundedRect:
					{
						// Other border kinds fall through and keep the text size unchanged.
						labelWithBorderSize = new SizeF(labelSize.Width + 2 * margin, labelSize.Height + 2 * margin);
						break;
					}
			}

			return labelWithBorderSize;
		}
		#endregion
	}
}
