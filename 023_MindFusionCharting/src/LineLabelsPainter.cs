/*
 * Draws the text labels of a line chart's scatter points. For each point in each series it draws
 * an optional border and background, then the label centered in the point's LabelLayoutRect. One
 * GDI brush, made from chart.LabelBrush, is reused for all labels and disposed afterwards.
 */
using System.Drawing;

namespace MindFusion.Charting
{
	/// <summary>
	/// Keeps the chart typed as LineChart, which is needed for its Scatters collection and label
	/// settings.
	/// </summary>
	internal class LineLabelsPainter : AxesLabelsPainter
	{
		LineChart chart;
		public LineLabelsPainter(LineChart theChart)
			: base(theChart)
		{
			chart = theChart;
		}

		/// <summary>
		/// Draws the scatter labels.
		/// </summary>
		internal void drawScatterLabels()
		{
			
			// Built once outside the loops, so every label uses the same brush.
			Brush labelBrush = chart.LabelBrush.CreateGdiBrush(new RectangleF(0,0,1,1));

			foreach (System.Collections.ArrayList points in chart.Scatters)
			{
				foreach (Scatter point in points)
				{
					// 1) draw background/ border for the label
					if (chart.LabelBorder != Border.None)
						chart.DrawLabelBorder(chart.LabelBorder, point.LabelLayoutRect,
							chart.LabelBorderOutline, chart.LabelBorderBackground );
					// 2) draw the text
					StringFormat format = new StringFormat();
					format.LineAlignment = StringAlignment.Center;
					format.Alignment = StringAlignment.Center;
					chart.g.DrawString(point.label, chart.LabelFont, labelBrush, point.LabelLayoutRect, format);
				}
			}
			labelBrush.Dispose();
		}

	}
}
