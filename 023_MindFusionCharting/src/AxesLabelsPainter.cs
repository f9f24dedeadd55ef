/*
 * Paints the text around an AxesChart's axes onto the chart's Graphics g: tick labels for the X, Y
 * and Y2 axes, each axis's title and division label, and a zero value with its division marker. No
 * layout is done here. Every method reads positions the chart has already computed, such as the
 * axis start coordinates, xAxisLengthCalc, yAxisLengthCalc, the data label sizes and zeroCoord, so
 * those and g must be set before any call. Tick labels go through the point-based drawLabel, which
 * handles rotation. Titles go through the size-based overload, which handles vertical and column
 * orientations.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace MindFusion.Charting
{
	/// <summary>
	/// Keeps no state between calls beyond the chart reference; the six point fields are rewritten
	/// by the Calc methods each time before they are read.
	/// </summary>
	internal class AxesLabelsPainter
	{
		/// <summary>
		/// The chart whose Graphics, axis settings and computed layout every method reads; it is
		/// stored without a check, so a null chart fails with a NullReferenceException on first
		/// use.
		/// </summary>
		private AxesChart chart = null;
		/// <summary>
		/// Top-left corners of the X axis title and division label; CalcXPositions clears and
		/// recomputes them, then draws the text there in the same call.
		/// </summary>
		private PointF xLabelPoint;
		private PointF xDivPoint;
		private PointF yLabelPoint;
		private PointF yDivPoint;
		/// <summary>
		/// Y2 counterparts, assigned on every branch of CalcY2Positions before use, so their
		/// default (0,0) value is never drawn.
		/// </summary>
		private PointF y2LabelPoint;
		private PointF y2DivPoint;

		/// <summary>
		/// Stores the chart and clears the X and Y placement points; nothing is measured or drawn
		/// until a draw method is called.
		/// </summary>
		public AxesLabelsPainter(AxesChart theChart)
		{
			chart = theChart;
			xLabelPoint = PointF.Empty;
			xDivPoint = PointF.Empty;
			yLabelPoint = PointF.Empty;
			yDivPoint = PointF.Empty;
		}

		#region DrawAxisTextData

		/// <summary>
		/// Draws tick labels for axes whose label type is CustomText or ChartData, taking text and
		/// positions from XAxisData, YAxisData and Y2AxisData. Each AxisData.Coordinate is the
		/// default anchor; when an axis's LabelAlignment is Near, the anchor is reflected across
		/// the axis line so the text lands on the other side.
		/// </summary>
		internal virtual void DrawAxisTextData()
		{
			// drawFormat is shared by the Y and Y2 loops and its Alignment is changed inside them,
			// so a value set for one label stays in force for the following labels until reset.
			StringFormat drawFormat = new StringFormat();
			drawFormat.Alignment = StringAlignment.Far;
			drawFormat.LineAlignment = StringAlignment.Center;
			PointF location = PointF.Empty;
			// middle centres text on the anchor both ways; X labels use it so that the rotation in
			// drawLabel turns each label about its own centre.
			StringFormat middle = new StringFormat();
			middle.Alignment = StringAlignment.Center;
			middle.LineAlignment = StringAlignment.Center;

			// draw x axis labels
			if (chart.XAxisSettings.LabelType == AxisLabelType.CustomText ||
				chart.XAxisSettings.LabelType == AxisLabelType.ChartData)
			{
				foreach (AxisData ad in chart.XAxisData)
				{
					// With MultiColoredLabels each label gets its own AxisDataBrush, otherwise the
					// axis brush is used; either way a new GDI brush is made per label and
					// disposed right after drawing it.
					Brush brush = chart.MultiColoredLabels ? ad.AxisDataBrush.CreateGdiBrush(chart.ChartRect) : chart.XAxisSettings.LabelBrush.CreateGdiBrush(chart.ChartRect);
					location = ad.Coordinate;
					SizeF labelRectSize = chart.ChartMeasurer.CalculateTextSize(ad.Text, chart.XAxisSettings.LabelFont);
					// Half the text width times the sine of the rotation angle is the vertical
					// reach of the rotated text from its centre; e.g. width 40 at 30 degrees gives
					// 20 * 0.5 = 10. The anchor is moved by this amount so a rotated label stays
					// off the axis.
					float labelOffset = labelRectSize.Width / 2;
					labelOffset *= (float)Math.Sin(chart.XAxisSettings.RotationAngle * Math.PI / 180);
					// Near reflects the label across the axis: the coordinate's distance from the
					// axis line (tempY) is subtracted from that line. With the axis at Y 300 and a
					// coordinate at 320, tempY is 20 and the anchor becomes 280, before the font
					// and rotation offsets raise it further.
					if (chart.XAxisSettings.LabelAlignment == StringAlignment.Near)
					{
						float tempY = 0;
						if (chart.XAxisSettings.LabelAtTheAxis)
						{
							tempY = ad.Coordinate.Y - chart.XAxis_StartCoord.Y;
							location.Y = chart.XAxis_StartCoord.Y;
						}
						else
						{
							// When labels are not at the axis, the reference line is the far end
							// of the Y axis, YAxis_StartCoord.Y + yAxisLengthCalc, and the
							// reflection is made across that line instead.
							tempY = ad.Coordinate.Y - chart.YAxis_StartCoord.Y - chart.yAxisLengthCalc;
							location.Y = chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc;
						}
						location.Y -= tempY;
						location.Y -= labelOffset;
						// The half font height is subtracted because middle centres text
						// vertically on the anchor; this keeps the whole label above the line
						// rather than half across it.
						location.Y -= chart.XAxisSettings.LabelFont.GetHeight() / 2;
					}
					else
					{
						// Default side: the anchor moves down by half the font height and the
						// rotation offset, so the centred text starts below the coordinate.
						location.Y += chart.XAxisSettings.LabelFont.GetHeight() / 2;
						location.Y += labelOffset;
					}
					// Only X labels pass a rotation angle; Y and Y2 labels are drawn with angle 0,
					// which drawLabel never rotates.
					drawLabel(ad.Text, location, middle, brush, chart.XAxisSettings.RotationAngle, chart.XAxisSettings.LabelFont);
					brush.Dispose();
				}
			}

			// draw y axis labels
			if (chart.YAxisSettings.LabelType == AxisLabelType.CustomText ||
				chart.YAxisSettings.LabelType == AxisLabelType.ChartData)
			{
				foreach (AxisData ad in chart.YAxisData)
				{
					// Without MultiColoredLabels, the Y labels use the chart-wide LabelBrush.
					Brush brush = chart.MultiColoredLabels ? ad.AxisDataBrush.CreateGdiBrush(chart.ChartRect) : chart.LabelBrush.CreateGdiBrush(chart.ChartRect);
					location = ad.Coordinate;
					// Default Y alignment draws Far-aligned text ending at the coordinate. Near
					// reflects the coordinate across the Y axis line, or across XAxis_StartCoord.X
					// when labels are not at the axis, and starts Near-aligned text there; e.g.
					// axis X 50 and coordinate 40 give tempX -10 and an anchor at 60.
					if (chart.YAxisSettings.LabelAlignment == StringAlignment.Near)
					{
						float tempX = 0;
						drawFormat.Alignment = StringAlignment.Near;
						if (chart.YAxisSettings.LabelAtTheAxis)
						{
							tempX = ad.Coordinate.X - chart.YAxis_StartCoord.X;
							location.X = chart.YAxis_StartCoord.X - tempX;
						}
						else
						{
							tempX = ad.Coordinate.X - chart.XAxis_StartCoord.X;
							location.X = chart.XAxis_StartCoord.X - tempX;
						}
					}
					// drawFormat's LineAlignment is Center, so each Y label is centred vertically
					// on its tick's Y.
					drawLabel(ad.Text, location, drawFormat, brush, 0, chart.YAxisSettings.LabelFont);
					brush.Dispose();
				}
			}

			// draw y2 axis labels
			drawFormat.Alignment = StringAlignment.Near;
			if (chart.Y2AxisSettings.LabelType == AxisLabelType.CustomText ||
				chart.Y2AxisSettings.LabelType == AxisLabelType.ChartData)
			{
				foreach (AxisData ad in chart.Y2AxisData)
				{
					Brush brush = chart.MultiColoredLabels ? ad.AxisDataBrush.CreateGdiBrush(chart.ChartRect) : chart.Y2AxisSettings.LabelBrush.CreateGdiBrush(chart.ChartRect);
					location = ad.Coordinate;
					// Near moves Y2 labels to the other side: the coordinate is reflected across
					// Y2Axis_StartCoord.X and the text is Far-aligned to end there. Far stays set
					// on drawFormat for the remaining Y2 labels.
					if (chart.Y2AxisSettings.LabelAlignment == StringAlignment.Near)
					{
						float tempX = 0;
						tempX = ad.Coordinate.X - chart.Y2Axis_StartCoord.X;
						location.X = chart.Y2Axis_StartCoord.X - tempX;
						drawFormat.Alignment = StringAlignment.Far;
					}
					
					drawLabel(ad.Text, location, drawFormat, brush, 0, chart.Y2AxisSettings.LabelFont);
					brush.Dispose();
				}
			}
		}

		#endregion

		#region DrawAutoScaleData

		/// <summary>
		/// Draws tick labels for axes with the AutoScale label type from XAxis_AxisData,
		/// YAxis_AxisData and Y2Axis_AxisData, with the same side and reflection rules as
		/// DrawAxisTextData. One GDI brush per axis is made from that axis's LabelBrush and
		/// disposed after its loop; MultiColoredLabels is not consulted here.
		/// </summary>
		internal void DrawAutoScaleData()
		{
			StringFormat drawFormat = new StringFormat();
			drawFormat.Alignment = StringAlignment.Far;
			drawFormat.LineAlignment = StringAlignment.Center;
			PointF location = PointF.Empty;
			StringFormat middle = new StringFormat();
			middle.Alignment = StringAlignment.Center;
			middle.LineAlignment = StringAlignment.Center;

			// draw x axis labels
			if (chart.XAxisSettings.LabelType == AxisLabelType.AutoScale)
			{
				Brush brush = chart.XAxisSettings.LabelBrush.CreateGdiBrush(chart.ChartRect);
					
				foreach (AxisData ad in chart.XAxis_AxisData)
				{
					// Entries whose Number is 0 are skipped on X and Y. DrawZeroNumber draws a
					// zero label at zeroCoord when DrawZero is set.
					if (ad.Number == 0)
						continue;
					SizeF labelRectSize = chart.ChartMeasurer.CalculateTextSize(ad.Text, chart.XAxisSettings.LabelFont);
					float labelOffset = labelRectSize.Width / 2;
					// The rotation offset is the same half-width-times-sine value as in
					// DrawAxisTextData; e.g. width 40 at 30 degrees moves the anchor by 10.
					labelOffset *= (float)Math.Sin(chart.XAxisSettings.RotationAngle * Math.PI / 180);
					location = ad.Coordinate;
					if (chart.XAxisSettings.LabelAlignment == StringAlignment.Near)
					{
						float tempY = 0;
						if (chart.XAxisSettings.LabelAtTheAxis)
						{
							tempY = ad.Coordinate.Y - chart.XAxis_StartCoord.Y;
							// The reflection is written in one step here, 2 * axisY -
							// coordinate.Y, which gives the same result as the three-step form in
							// DrawAxisTextData.
							location.Y = chart.XAxis_StartCoord.Y - tempY;
						}
						else
						{
							tempY = ad.Coordinate.Y - chart.YAxis_StartCoord.Y - chart.yAxisLengthCalc;
							location.Y = chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc - tempY;
						}
						// The half font height and the rotation offset are subtracted in the
						// reverse order from DrawAxisTextData; the order does not change the
						// result.
						location.Y -= chart.XAxisSettings.LabelFont.GetHeight() / 2;
						location.Y -= labelOffset;
					}
					else
					{
						location.Y += chart.XAxisSettings.LabelFont.GetHeight() / 2;
						location.Y += labelOffset;
					}
					drawLabel(ad.Text, location, middle, brush, chart.XAxisSettings.RotationAngle, chart.XAxisSettings.LabelFont);
				}
				brush.Dispose();
			}

			// draw y axis labels
			if (chart.YAxisSettings.LabelType == AxisLabelType.AutoScale)
			{
				Brush brush = chart.YAxisSettings.LabelBrush.CreateGdiBrush(chart.ChartRect);
				foreach (AxisData ad in chart.YAxis_AxisData)
				{
					if (ad.Number == 0)
						continue;
					
					location = ad.Coordinate;
					if (chart.YAxisSettings.LabelAlignment == StringAlignment.Near)
					{
						float tempX = 0;
						// As in the custom-label path, once Near is set the alignment stays Near
						// for the rest of the Y labels.
						drawFormat.Alignment = StringAlignment.Near;
						if (chart.YAxisSettings.LabelAtTheAxis)
						{
							// Mirrors the label across the Y axis, as for the custom Y labels.
							tempX = chart.YAxis_StartCoord.X - ad.Coordinate.X;
							location.X = chart.YAxis_StartCoord.X + tempX;
						}
						else
						{
							// Labels not at the axis are reflected across XAxis_StartCoord.X
							// instead of the Y axis line.
							tempX = chart.XAxis_StartCoord.X - ad.Coordinate.X;
							location.X = chart.XAxis_StartCoord.X + tempX;
						}
					}
					drawLabel(ad.Text, location, drawFormat, brush, 0, chart.YAxisSettings.LabelFont);
				}
				brush.Dispose();
			}

			// draw y2 axis labels
			drawFormat.Alignment = StringAlignment.Near;
			if (chart.Y2AxisSettings.LabelType == AxisLabelType.AutoScale)
			{
				Brush brush = chart.Y2AxisSettings.LabelBrush.CreateGdiBrush(chart.ChartRect);
				
				// Every Y2 entry is drawn, including any whose Number is 0.
				foreach (AxisData ad in chart.Y2Axis_AxisData)
				{
					location = ad.Coordinate;
					if (chart.Y2AxisSettings.LabelAlignment == StringAlignment.Near)
					{
						// Near reflects the coordinate across the Y2 axis line and right-aligns
						// the text so it ends there; e.g. axis X 400 and coordinate 410 give an
						// anchor at 390.
						drawFormat.Alignment = StringAlignment.Far;
						float tempX = 0;
						tempX = ad.Coordinate.X - chart.Y2Axis_StartCoord.X;
						location.X = chart.Y2Axis_StartCoord.X - tempX;
					}
					drawLabel(ad.Text, location, drawFormat, brush, 0, chart.Y2AxisSettings.LabelFont);
				}
				brush.Dispose();
			}
		}

		#endregion

		#region Draw Label

		/// <summary>
		/// Draws one line of text at a point with the given format. Only a positive angle rotates
		/// the text; zero or negative angles draw it flat. The graphics state saved before the
		/// transform is restored afterwards, so later drawing is unaffected.
		/// </summary>
		internal void drawLabel(string label, PointF location, StringFormat format, Brush brush, float angle, Font font)
		{
			if (angle > 0)
			{
				System.Drawing.Drawing2D.GraphicsState gState = null;
				gState = chart.g.Save();
				// Translating to the anchor, rotating clockwise by angle degrees and translating
				// back makes the anchor the centre of rotation.
				chart.g.TranslateTransform(location.X, location.Y);
				chart.g.RotateTransform(angle);
				chart.g.TranslateTransform(-location.X, -location.Y);
				chart.g.DrawString(label, font, brush, location, format);
				chart.g.Restore(gState);
			}
			else
				chart.g.DrawString(label, font, brush, location, format);
		}

		/// <summary>
		/// Measures a title or division label as it will be drawn: both vertical orientations pass
		/// one flag pair to ChartMeasurer.MeasureString, InColumn passes another, and the rest pass
		/// the given angle. Only the size of the returned rectangle is kept. Every caller here
		/// passes 0 for the angle.
		/// </summary>
		private SizeF calcLabelsSize(string label, LabelOrientation orientation, float angle, Font labelFont)
		{
			RectangleF titleLabelSize = RectangleF.Empty;
			if (orientation == LabelOrientation.BottomToTop ||
				orientation == LabelOrientation.TopToBottom)
				titleLabelSize = chart.ChartMeasurer.MeasureString(label, labelFont, 0, true, false);
			else if (orientation == LabelOrientation.InColumn)
				titleLabelSize = chart.ChartMeasurer.MeasureString(label, labelFont, 0, false, true);
			else
				titleLabelSize = chart.ChartMeasurer.MeasureString(label, labelFont, angle, false, false);
			return new SizeF(titleLabelSize.Width, titleLabelSize.Height);
		}

		#endregion

		/// <summary>
		/// Does nothing here; because it is virtual, a derived painter can override it.
		/// </summary>
		internal virtual void DrawSummary()
		{
		}

		#region Draw Axes Explanation Labels

		#region Draw X Axis Labels

		/// <summary>
		/// Places and draws the X axis title and division label. Both are measured first. A start
		/// point is then chosen by TitleLabelAlignment: Begin, Center, or otherwise the end of the
		/// axis. The point is moved by TitleLabelPosition, TitleLabelOffset and XDataSize. InRow
		/// stacks the division label under or over the title; other orientations put it beside the
		/// title.
		/// </summary>
		private void CalcXPositions()
		{
			SizeF labelSize = calcLabelsSize(chart.XAxisSettings.TitleLabel,
					chart.XAxisSettings.TitleLabelOrientation, 0, chart.XAxisSettings.TitleLabelFont);
			// The division label is measured with the title's orientation but the tick label font,
			// which is also the font it is drawn with below.
			SizeF divisionSize = calcLabelsSize(chart.XAxisSettings.DivisionLabel,
					chart.XAxisSettings.TitleLabelOrientation, 0, chart.XAxisSettings.LabelFont);

			// Cleared first; every branch below then assigns both points.
			xLabelPoint = PointF.Empty;
			xDivPoint = PointF.Empty;

			// Drawing along the X axis
			if (chart.XAxisSettings.TitleLabelAlignment == Alignment.Begin)
			{
				// start point at the left
				xLabelPoint = chart.XAxis_StartCoord;
				xDivPoint = chart.XAxis_StartCoord;
				// if the are not to print on the axis then starting point is at ch.Height - first data size - yAxisLengthCalc
				if (!chart.XAxisSettings.LabelAtTheAxis)
				{
					xLabelPoint.Y = chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc;
					xDivPoint.Y = chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc;
				}
				// draw left
				if (chart.XAxisSettings.TitleLabelPosition == Position.Left)
				{
					// shifting the starting point for the left alignment
					xLabelPoint.X -= chart.XDataSize.Width / 2;
					// Left of the axis start: both points move back by half of XDataSize.Width and
					// then by the offset.
					xDivPoint.X -= chart.XDataSize.Width / 2;
					// taking label offset in consideration
					xLabelPoint.X -= chart.XAxisSettings.TitleLabelOffset;
					xDivPoint.X -= chart.XAxisSettings.TitleLabelOffset;

					// InRow right-aligns both labels to the same X and puts the division label one
					// title height lower. E.g. start X 50, XDataSize width 20, offset 5, title
					// width 60 and division width 30 give title X -25 and division X 5, both
					// ending at 35.
					if (chart.XAxisSettings.TitleLabelOrientation == LabelOrientation.InRow)
					{
						xLabelPoint.X -= labelSize.Width;
						xDivPoint.X -= divisionSize.Width;
						xDivPoint.Y += labelSize.Height;
					}
					else
					{
						// Otherwise both share a row ending at that X, with the division label
						// left of the title; with the numbers above it starts at 35 - 30 - 60 =
						// -55.
						xDivPoint.X -= divisionSize.Width;
						xDivPoint.X -= labelSize.Width;
						xLabelPoint.X -= labelSize.Width;
					}
				}
				// draw top
				else if (chart.XAxisSettings.TitleLabelPosition == Position.Top)
				{
					// Near tick labels lie above the axis, so a top title first moves up past them
					// by XDataSize.Height.
					if (chart.XAxisSettings.LabelAlignment == StringAlignment.Near)
					{
						xDivPoint.Y -= chart.XDataSize.Height;
						xLabelPoint.Y -= chart.XDataSize.Height;
					}
					// taking label offset in consideration
					xLabelPoint.Y -= chart.XAxisSettings.TitleLabelOffset;
					xDivPoint.Y -= chart.XAxisSettings.TitleLabelOffset;

					// InRow stacks upward from the axis: the division label sits directly above it
					// and the title above the division label.
					if (chart.XAxisSettings.TitleLabelOrientation == LabelOrientation.InRow)
					{
						xDivPoint.Y -= divisionSize.Height;
						xLabelPoint.Y -= divisionSize.Height;
						xLabelPoint.Y -= labelSize.Height;
					}
					else
					{
						// Otherwise both sit just above the axis, each raised by its own height,
						// with the division label starting where the title ends.
						xLabelPoint.Y -= labelSize.Height;
						xDivPoint.Y -= divisionSize.Height;
						xDivPoint.X += labelSize.Width;
					}
				}
				else
				{
					// taking labeloffset in consideration
					xLabelPoint.Y += chart.XAxisSettings.TitleLabelOffset;
					// Remaining positions place the pair below the axis.
					xDivPoint.Y += chart.XAxisSettings.TitleLabelOffset;
					// vertical rows
					if (chart.XAxisSettings.TitleLabelOrientation == LabelOrientation.InRow)
					{
						// Only the title moves past Far tick labels, but the division label is
						// then set to the title's Y plus its height, so both end up below those
						// tick labels.
						if (chart.XAxisSettings.LabelAlignment == StringAlignment.Far)
						{
							xLabelPoint.Y += chart.XDataSize.Height;
						}
						xDivPoint.Y = xLabelPoint.Y + labelSize.Height;
					}
						// horizontal beside the x axis
					else
					{
						if (chart.XAxisSettings.LabelAlignment == StringAlignment.Far)
						{
							xLabelPoint.Y += chart.XDataSize.Height;
							xDivPoint.Y += chart.XDataSize.Height;
						}
						xDivPoint.X += labelSize.Width;
					}
				}

			}
			// Draw at the center
			else if (chart.XAxisSettings.TitleLabelAlignment == Alignment.Center)
			{
				// Center starts at the midpoint of the X axis, xAxisLengthCalc / 2 from its start.
				xLabelPoint = new PointF(
					chart.XAxis_StartCoord.X + chart.xAxisLengthCalc / 2,
					chart.XAxis_StartCoord.Y);
				xDivPoint = new PointF(
					chart.XAxis_StartCoord.X + chart.xAxisLengthCalc / 2,
					chart.XAxis_StartCoord.Y);

				// if the are not to print on the axis then starting point is at ch.Height - first data size - yAxisLengthCalc
				if (!chart.XAxisSettings.LabelAtTheAxis)
				{
					xLabelPoint.Y = chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc;
					xDivPoint.Y = chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc;
				}
				// draw top
				if (chart.XAxisSettings.TitleLabelPosition == Position.Top)
				{
					// Data labels are drawn on top
					if (chart.XAxisSettings.LabelAlignment == StringAlignment.Near)
					{
						xDivPoint.Y -= chart.XDataSize.Height;
						xLabelPoint.Y -= chart.XDataSize.Height;
					}
					// taking label offset in consideration
					xLabelPoint.Y -= chart.XAxisSettings.TitleLabelOffset;
					xDivPoint.Y -= chart.XAxisSettings.TitleLabelOffset;

					if (chart.XAxisSettings.TitleLabelOrientation == LabelOrientation.InRow)
					{
						xDivPoint.Y -= divisionSize.Height;
						xLabelPoint.Y -= labelSize.Height;
						xLabelPoint.Y -= divisionSize.Height;
						// Draw at the center
						xDivPoint.X -= divisionSize.Width / 2;
						xLabelPoint.X -= labelSize.Width / 2;
					}
					else
					{
						// Non-InRow labels are not centred: the title starts at the midpoint and
						// the division label follows to its right.
						xDivPoint.Y -= divisionSize.Height;
						xLabelPoint.Y -= labelSize.Height;
						xDivPoint.X += labelSize.Width;
					}
				}
				// point is at bottom
				else
				{
					// Data labels are drawn under the x axis 
					if (chart.XAxisSettings.LabelAlignment == StringAlignment.Far)
					{
						// Any position other than Top puts the pair below the axis at the
						// midpoint, first clearing Far tick labels.
						xDivPoint.Y += chart.XDataSize.Height;
						xLabelPoint.Y += chart.XDataSize.Height;
					}
					// taking label offset in consideration
					xLabelPoint.Y += chart.XAxisSettings.TitleLabelOffset;
					xDivPoint.Y += chart.XAxisSettings.TitleLabelOffset;

					if (chart.XAxisSettings.TitleLabelOrientation == LabelOrientation.InRow)
					{
						xDivPoint.Y += labelSize.Height;
						// Draw at the center
						xDivPoint.X -= divisionSize.Width / 2;
						xLabelPoint.X -= labelSize.Width / 2;
					}
					else
					{
						xDivPoint.X += labelSize.Width;
					}
				}
			}
			// draw right
			else
			{
				// Otherwise the pair is anchored at the end of the X axis.
				xLabelPoint = new PointF(
					chart.XAxis_StartCoord.X + chart.xAxisLengthCalc,
					chart.XAxis_StartCoord.Y);
				xDivPoint = new PointF(
					chart.XAxis_StartCoord.X + chart.xAxisLengthCalc,
					chart.XAxis_StartCoord.Y);
				// if the are not to print on the axis then starting point is at ch.Height - first data size - yAxisLengthCalc
				if (!chart.XAxisSettings.LabelAtTheAxis)
				{
					xLabelPoint.Y = chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc;
					xDivPoint.Y = chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc;
				}
				// draw left
				if (chart.XAxisSettings.TitleLabelPosition == Position.Left)
				{
					// Left here means below the axis and right-aligned to its end: down past Far
					// tick labels and the offset, then shifted left by the label widths.
					if (chart.XAxisSettings.LabelAlignment == StringAlignment.Far)
					{
						xLabelPoint.Y += chart.XDataSize.Height;
						xDivPoint.Y += chart.XDataSize.Height;
					}
					// taking label offset in consideration
					xLabelPoint.Y += chart.XAxisSettings.TitleLabelOffset;
					xDivPoint.Y += chart.XAxisSettings.TitleLabelOffset;

					if (chart.XAxisSettings.TitleLabelOrientation == LabelOrientation.InRow)
					{
						xLabelPoint.X -= labelSize.Width;
						xDivPoint.X -= divisionSize.Width;
						xDivPoint.Y += labelSize.Height;
					}
					else
					{
						// Non-InRow: the title and then the division label form one row ending at
						// the axis end, with the title on the left.
						xLabelPoint.X -= labelSize.Width;
						xLabelPoint.X -= divisionSize.Width;
						xDivPoint.X -= divisionSize.Width;
					}
				}
				// draw top
				else if (chart.XAxisSettings.TitleLabelPosition == Position.Top)
				{
					// Top: above the axis and right-aligned to its end; InRow puts the title over
					// the division label.
					if (chart.XAxisSettings.LabelAlignment == StringAlignment.Near)
					{
						xLabelPoint.Y -= chart.XDataSize.Height;
						xDivPoint.Y -= chart.XDataSize.Height;
					}
					// taking label offset in consideration
					xLabelPoint.Y -= chart.XAxisSettings.TitleLabelOffset;
					xDivPoint.Y -= chart.XAxisSettings.TitleLabelOffset;
					if (chart.XAxisSettings.TitleLabelOrientation == LabelOrientation.InRow)
					{
						xDivPoint.Y -= divisionSize.Height;
						xLabelPoint.Y -= divisionSize.Height;
						xLabelPoint.Y -= labelSize.Height;
						xLabelPoint.X -= labelSize.Width;
						xDivPoint.X -= divisionSize.Width;
					}
					else
					{
						xLabelPoint.X -= labelSize.Width;
						xDivPoint.X -= divisionSize.Width;
						xLabelPoint.X -= divisionSize.Width;
						xLabelPoint.Y -= labelSize.Height;
						xDivPoint.Y -= divisionSize.Height;
					}
				}
				// point is at right
				else
				{
					// The same start point is computed again here, including the LabelAtTheAxis
					// adjustment, before the rightward shift.
					xLabelPoint = new PointF(
					chart.XAxis_StartCoord.X + chart.xAxisLengthCalc,
					chart.XAxis_StartCoord.Y);
					xDivPoint = new PointF(
						chart.XAxis_StartCoord.X + chart.xAxisLengthCalc,
						chart.XAxis_StartCoord.Y);
					// if the are not to print on the axis then starting point is at ch.Height - first data size - yAxisLengthCalc
					if (!chart.XAxisSettings.LabelAtTheAxis)
					{
						xLabelPoint.Y = chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc;
						xDivPoint.Y = chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc;
					}
					// shifting the starting point for the right alignment
					xLabelPoint.X += chart.XDataSize.Width / 2;
					xDivPoint.X += chart.XDataSize.Width / 2;
					// taking label offset in consideration
					xLabelPoint.X += chart.XAxisSettings.TitleLabelOffset;
					xDivPoint.X += chart.XAxisSettings.TitleLabelOffset;

					if (chart.XAxisSettings.TitleLabelOrientation == LabelOrientation.InRow)
					{
						xDivPoint.Y += labelSize.Height;
					}
					else
					{
						xDivPoint.X += labelSize.Width;
					}
				}
			}

			// A label whose measured height is not positive is skipped, so the title and the
			// division label are drawn independently.
			if (labelSize.Height > 0)
				drawLabel(chart.XAxisSettings.TitleLabel, labelSize, xLabelPoint,
					chart.XAxisSettings.TitleLabelOrientation, chart.XAxisSettings.TitleLabelBrush, chart.XAxisSettings.TitleLabelFont);
			if (divisionSize.Height > 0)
				drawLabel(chart.XAxisSettings.DivisionLabel, divisionSize, xDivPoint,
				chart.XAxisSettings.TitleLabelOrientation, chart.XAxisSettings.LabelBrush, chart.XAxisSettings.LabelFont);
		}

		#endregion

		#region Draw Y Axis Labels

		/// <summary>
		/// Y axis version of CalcXPositions. The start is YAxis_StartCoord for Begin, the Y axis
		/// midpoint for Center, and YAxis_StartCoord.Y + yAxisLengthCalc otherwise. When labels are
		/// not at the axis, X comes from XAxis_StartCoord. The position then moves the pair left,
		/// right, above or below that point, using YDataSize to clear the tick labels.
		/// </summary>
		private void CalcYPositions()
		{
			SizeF labelSize = calcLabelsSize(chart.YAxisSettings.TitleLabel,
					chart.YAxisSettings.TitleLabelOrientation,
					0,
					chart.YAxisSettings.TitleLabelFont);
			SizeF divisionSize = calcLabelsSize(chart.YAxisSettings.DivisionLabel,
				chart.YAxisSettings.TitleLabelOrientation, 0, chart.YAxisSettings.LabelFont);
			if (chart.YAxisSettings.TitleLabelAlignment == Alignment.Begin)
			{
				yLabelPoint = chart.YAxis_StartCoord;
				yDivPoint = chart.YAxis_StartCoord;
				if (!chart.YAxisSettings.LabelAtTheAxis)
				{
					yLabelPoint.X = chart.XAxis_StartCoord.X;
					yDivPoint.X = chart.XAxis_StartCoord.X;
				}
				// draw top
				if (chart.YAxisSettings.TitleLabelPosition == Position.Top)
				{
					// Top at the start: the pair is raised by half of YDataSize.Height and moved
					// left by the offset. For InRow both are right-aligned to that X, with the
					// title over the division label.
					yLabelPoint.Y -= chart.YDataSize.Height / 2;
					yDivPoint.Y -= chart.YDataSize.Height / 2;
					// taking label offset in consideration
					yLabelPoint.X -= chart.YAxisSettings.TitleLabelOffset;
					yDivPoint.X -= chart.YAxisSettings.TitleLabelOffset;

					if (chart.YAxisSettings.TitleLabelOrientation == LabelOrientation.InRow)
					{
						yDivPoint.Y -= divisionSize.Height;
						yLabelPoint.Y -= labelSize.Height;
						yLabelPoint.Y -= divisionSize.Height;
						yLabelPoint.X -= labelSize.Width;
						yDivPoint.X -= divisionSize.Width;
					}
					else
					{
						// Otherwise both share one row above the point: the division label ends at
						// the shifted X and the title sits just left of it.
						yDivPoint.X -= divisionSize.Width;
						yLabelPoint.X -= divisionSize.Width;
						yLabelPoint.X -= labelSize.Width;
						yDivPoint.Y -= divisionSize.Height;
						yLabelPoint.Y -= labelSize.Height;
					}
				}
					// draw right
				else if (chart.YAxisSettings.TitleLabelPosition == Position.Right)
				{
					// Near tick labels lie right of the Y axis in the painting methods, so a
					// right-hand title first moves past YDataSize.Width.
					if (chart.YAxisSettings.LabelAlignment == StringAlignment.Near)
					{
						yLabelPoint.X += chart.YDataSize.Width;
						yDivPoint.X += chart.YDataSize.Width;
					}
					// taking label offset in consideration
					yLabelPoint.X += chart.YAxisSettings.TitleLabelOffset;
					yDivPoint.X += chart.YAxisSettings.TitleLabelOffset;

					if (chart.YAxisSettings.TitleLabelOrientation == LabelOrientation.InRow)
					{
						yDivPoint.Y += labelSize.Height;
					}
					else
					{
						yDivPoint.X += labelSize.Width;
					}
				}
				else
				{
					// Left is the fallback position: Far tick labels lie left of the axis, so the
					// title first moves past them, then both are right-aligned to the shifted X.
					if (chart.YAxisSettings.LabelAlignment == StringAlignment.Far)
					{
						yLabelPoint.X -= chart.YDataSize.Width;
						yDivPoint.X -= chart.YDataSize.Width;
					}
					// taking label offset in consideration
					yLabelPoint.X -= chart.YAxisSettings.TitleLabelOffset;
					yDivPoint.X -= chart.YAxisSettings.TitleLabelOffset;

					if (chart.YAxisSettings.TitleLabelOrientation == LabelOrientation.InRow)
					{
						yLabelPoint.X -= labelSize.Width;
						yDivPoint.X -= divisionSize.Width;
						yDivPoint.Y += labelSize.Height;
					}
					else
					{
						// Non-InRow: the title ends at the shifted X and the division label is
						// placed to its left.
						yLabelPoint.X -= labelSize.Width;
						yDivPoint.X -= labelSize.Width;
						yDivPoint.X -= divisionSize.Width;
					}
				}
			}
				// Draw at the center
			else if (chart.YAxisSettings.TitleLabelAlignment == Alignment.Center)
			{
				yLabelPoint = new PointF(
					chart.YAxis_StartCoord.X,
					chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc / 2);
				yDivPoint = new PointF(
					chart.YAxis_StartCoord.X,
					chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc / 2);
				if (!chart.YAxisSettings.LabelAtTheAxis)
				{
					yLabelPoint.X = chart.XAxis_StartCoord.X;
					yDivPoint.X = chart.XAxis_StartCoord.X;
				}
				// draw right
				if (chart.YAxisSettings.TitleLabelPosition == Position.Right)
				{
					// Data labels are drawn right
					if (chart.YAxisSettings.LabelAlignment == StringAlignment.Near)
					{
						yLabelPoint.X += chart.YDataSize.Width;
						yDivPoint.X += chart.YDataSize.Width;
					}
					// taking label offset in consideration
					yLabelPoint.X += chart.YAxisSettings.TitleLabelOffset;
					yDivPoint.X += chart.YAxisSettings.TitleLabelOffset;

					if (chart.YAxisSettings.TitleLabelOrientation == LabelOrientation.InRow)
					{
						// InRow raises the title by its height, so the division label starts at
						// the midpoint with the title directly above it.
						yLabelPoint.Y -= labelSize.Height;
					}
					else
					{
						// Non-InRow centres both vertically on the midpoint by half their heights,
						// with the division label right of the title.
						yDivPoint.X += labelSize.Width;
						yDivPoint.Y -= divisionSize.Height / 2;
						yLabelPoint.Y -= labelSize.Height / 2;
					}
				}
					// point is at left
				else
				{
					// Data labels are drawn left
					if (chart.YAxisSettings.LabelAlignment == StringAlignment.Far)
					{
						yLabelPoint.X -= chart.YDataSize.Width;
						yDivPoint.X -= chart.YDataSize.Width;
					}
					// taking label offset in consideration
					yLabelPoint.X -= chart.YAxisSettings.TitleLabelOffset;
					yDivPoint.X -= chart.YAxisSettings.TitleLabelOffset;
					if (chart.YAxisSettings.TitleLabelOrientation == LabelOrientation.InRow)
					{
						yLabelPoint.X -= labelSize.Width;
						yDivPoint.X -= divisionSize.Width;
						yDivPoint.Y += labelSize.Height;
					}
					else
					{
						// Both are centred vertically on the midpoint: the title ends at the
						// shifted X and the division label sits to its left.
						yLabelPoint.Y -= labelSize.Height / 2;
						yLabelPoint.X -= labelSize.Width;
						yDivPoint.Y -= divisionSize.Height / 2;
						yDivPoint.X -= labelSize.Width;
						yDivPoint.X -= divisionSize.Width;
					}
				}
			}
			// draw at the end
			else
			{
				yLabelPoint = new PointF(
					chart.YAxis_StartCoord.X,
					chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc);
				yDivPoint = new PointF(
					chart.YAxis_StartCoord.X,
					chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc);
				if (!chart.YAxisSettings.LabelAtTheAxis)
				{
					yLabelPoint.X = chart.XAxis_StartCoord.X;
					yDivPoint.X = chart.XAxis_StartCoord.X;
				}
				// draw right
				if (chart.YAxisSettings.TitleLabelPosition == Position.Right)
				{
					if (chart.YAxisSettings.LabelAlignment == StringAlignment.Near)
					{
						yLabelPoint.X += chart.YDataSize.Width;
						yDivPoint.X += chart.YDataSize.Width;
					}
					// taking label offset in consideration
					yLabelPoint.X += chart.YAxisSettings.TitleLabelOffset;
					yDivPoint.X += chart.YAxisSettings.TitleLabelOffset;

					if (chart.YAxisSettings.TitleLabelOrientation == LabelOrientation.InRow)
					{
						// At the end, both labels sit above the end point; InRow puts the title
						// over the division label.
						yLabelPoint.Y -= labelSize.Height;
						yLabelPoint.Y -= divisionSize.Height;
						yDivPoint.Y -= divisionSize.Height;
					}
					else
					{
						yDivPoint.X += labelSize.Width;
						yLabelPoint.Y -= labelSize.Height;
						yDivPoint.Y -= divisionSize.Height;
					}
				}
					// draw left
				else if (chart.YAxisSettings.TitleLabelPosition == Position.Left)
				{
					if (chart.YAxisSettings.LabelAlignment == StringAlignment.Far)
					{
						yLabelPoint.X -= chart.YDataSize.Width;
						yDivPoint.X -= chart.YDataSize.Width;
					}
					// taking label offset in consideration
					yLabelPoint.X -= chart.YAxisSettings.TitleLabelOffset;
					yDivPoint.X -= chart.YAxisSettings.TitleLabelOffset;
					if (chart.YAxisSettings.TitleLabelOrientation == LabelOrientation.InRow)
					{
						yLabelPoint.Y -= labelSize.Height;
						yLabelPoint.Y -= divisionSize.Height;
						yDivPoint.Y -= divisionSize.Height;
						yLabelPoint.X -= labelSize.Width;
						yDivPoint.X -= divisionSize.Width;
					}
					else
					{
						yDivPoint.X -= divisionSize.Width;
						yDivPoint.X -= labelSize.Width;
						yLabelPoint.X -= labelSize.Width;
						yLabelPoint.Y -= labelSize.Height;
						yDivPoint.Y -= divisionSize.Height;
					}
				}
				else
				{
					// vertical rows
					yLabelPoint.Y += chart.YDataSize.Height / 2;
					yDivPoint.Y += chart.YDataSize.Height / 2;
					// taking label offset in consideration
					yLabelPoint.Y += chart.YAxisSettings.TitleLabelOffset;
					yDivPoint.Y += chart.YAxisSettings.TitleLabelOffset;
					if (chart.YAxisSettings.TitleLabelOrientation == LabelOrientation.InRow)
					{
						yDivPoint.Y += labelSize.Height;
						yDivPoint.X -= divisionSize.Width;
						yLabelPoint.X -= labelSize.Width;
					}
					else
					{
						yDivPoint.X -= labelSize.Width;
						yDivPoint.X -= divisionSize.Width;
						yLabelPoint.X -= labelSize.Width;
					}
				}
			}
			if (labelSize.Height > 0)
				drawLabel(chart.YAxisSettings.TitleLabel, labelSize, yLabelPoint, chart.YAxisSettings.TitleLabelOrientation, chart.YAxisSettings.TitleLabelBrush, chart.YAxisSettings.TitleLabelFont);
			if (divisionSize.Height > 0)
				drawLabel(chart.YAxisSettings.DivisionLabel, divisionSize, yDivPoint, chart.YAxisSettings.TitleLabelOrientation, chart.YAxisSettings.LabelBrush, chart.YAxisSettings.LabelFont);
		}

		#endregion

		#region Draw Y2 Axis Labels

		/// <summary>
		/// Y2 version of CalcYPositions, anchored at Y2Axis_StartCoord with no LabelAtTheAxis
		/// adjustment; the midpoint and end use yAxisLengthCalc. Y2 tick labels lie right of the
		/// axis for Far and left for Near, so the Y2DataSize.Width clearance is added on whichever
		/// side they occupy.
		/// </summary>
		private void CalcY2Positions()
		{
			SizeF labelSize = calcLabelsSize(chart.Y2AxisSettings.TitleLabel,
					chart.Y2AxisSettings.TitleLabelOrientation,
					0,
					chart.Y2AxisSettings.TitleLabelFont);
			SizeF divisionSize = calcLabelsSize(chart.Y2AxisSettings.DivisionLabel,
				chart.Y2AxisSettings.TitleLabelOrientation, 0, chart.Y2AxisSettings.LabelFont);
			if (chart.Y2AxisSettings.TitleLabelAlignment == Alignment.Begin)
			{
				y2LabelPoint = chart.Y2Axis_StartCoord;
				y2DivPoint = chart.Y2Axis_StartCoord;
				// draw right
				if (chart.Y2AxisSettings.TitleLabelPosition == Position.Right)
				{
					// Right of the start: the pair moves past Far tick labels, then by the offset;
					// the division label goes under the title for InRow, otherwise beside it on
					// the right.
					if (chart.Y2AxisSettings.LabelAlignment == StringAlignment.Far)
					{
						y2LabelPoint.X += chart.Y2DataSize.Width;
						y2DivPoint.X += chart.Y2DataSize.Width;
					}
					// taking label offset in consideration
					y2LabelPoint.X += chart.Y2AxisSettings.TitleLabelOffset;
					y2DivPoint.X += chart.Y2AxisSettings.TitleLabelOffset;

					if (chart.Y2AxisSettings.TitleLabelOrientation == LabelOrientation.InRow)
					{
						y2DivPoint.Y += labelSize.Height;
					}
					else
					{
						y2DivPoint.X += labelSize.Width;
					}
				}
					// draw left
				else if (chart.Y2AxisSettings.TitleLabelPosition == Position.Left)
				{
					// Left of the start: the pair moves past Near tick labels, then left by the
					// offset, and both are right-aligned to that X.
					if (chart.Y2AxisSettings.LabelAlignment == StringAlignment.Near)
					{
						y2LabelPoint.X -= chart.Y2DataSize.Width;
						y2DivPoint.X -= chart.Y2DataSize.Width;
					}
					// taking label offset in consideration
					y2LabelPoint.X -= chart.Y2AxisSettings.TitleLabelOffset;
					y2DivPoint.X -= chart.Y2AxisSettings.TitleLabelOffset;
					if (chart.Y2AxisSettings.TitleLabelOrientation == LabelOrientation.InRow)
					{
						y2LabelPoint.X -= labelSize.Width;
						y2DivPoint.X -= divisionSize.Width;
						// This step adds the title's height to Y, as other InRow branches do.
						y2DivPoint.Y += labelSize.Height;
					}
					else
					{
						y2LabelPoint.X -= labelSize.Width;
						y2DivPoint.X -= labelSize.Width;
						y2DivPoint.X -= divisionSize.Width;
					}
				}
				else
				{
					// taking data size in consideration
					y2LabelPoint.Y -= chart.Y2DataSize.Height / 2;
					y2DivPoint.Y -= chart.Y2DataSize.Height / 2;
					// taking label offset in consideration
					y2LabelPoint.Y -= chart.Y2AxisSettings.TitleLabelOffset;
					y2DivPoint.Y -= chart.Y2AxisSettings.TitleLabelOffset;
					if (chart.Y2AxisSettings.TitleLabelOrientation == LabelOrientation.InRow)
					{
						y2DivPoint.Y -= divisionSize.Height;
						y2LabelPoint.Y -= labelSize.Height;
						y2LabelPoint.Y -= divisionSize.Height;
					}
					else
					{
						y2DivPoint.X += labelSize.Width;
						y2DivPoint.Y -= divisionSize.Height;
						y2LabelPoint.Y -= labelSize.Height;
					}
				}
			}
				// Draw at the center
			else if (chart.Y2AxisSettings.TitleLabelAlignment == Alignment.Center)
			{
				// Center: the Y2 axis X at the midpoint of the axis length.
				y2LabelPoint = new PointF(
					chart.Y2Axis_StartCoord.X,
					chart.Y2Axis_StartCoord.Y + chart.yAxisLengthCalc / 2);
				y2DivPoint = new PointF(
					chart.Y2Axis_StartCoord.X,
					chart.Y2Axis_StartCoord.Y + chart.yAxisLengthCalc / 2);
				// draw left
				if (chart.Y2AxisSettings.TitleLabelPosition == Position.Left)
				{
					if (chart.Y2AxisSettings.LabelAlignment == StringAlignment.Near)
					{
						y2LabelPoint.X -= chart.Y2DataSize.Width;
						y2DivPoint.X -= chart.Y2DataSize.Width;
					}
					// taking label offset in consideration
					y2LabelPoint.X -= chart.Y2AxisSettings.TitleLabelOffset;
					y2DivPoint.X -= chart.Y2AxisSettings.TitleLabelOffset;

					// InRow: both are right-aligned to the shifted X, and the title is raised by
					// its height so the division label sits at the midpoint beneath it.
					if (chart.Y2AxisSettings.TitleLabelOrientation == LabelOrientation.InRow)
					{
						y2LabelPoint.X -= labelSize.Width;
						y2DivPoint.X -= divisionSize.Width;
						y2LabelPoint.Y -= labelSize.Height;
					}
					else
					{
						y2LabelPoint.X -= labelSize.Width;
						y2DivPoint.X -= divisionSize.Width;
						y2DivPoint.X -= labelSize.Width;
						y2LabelPoint.Y -= labelSize.Height / 2;
						y2DivPoint.Y -= divisionSize.Height / 2;
					}
				}
				else
				{
					if (chart.Y2AxisSettings.LabelAlignment == StringAlignment.Far)
					{
						y2LabelPoint.X += chart.Y2DataSize.Width;
						y2DivPoint.X += chart.Y2DataSize.Width;
					}
					// taking label offset in consideration
					y2LabelPoint.X += chart.Y2AxisSettings.TitleLabelOffset;
					y2DivPoint.X += chart.Y2AxisSettings.TitleLabelOffset;

					if (chart.Y2AxisSettings.TitleLabelOrientation == LabelOrientation.InRow)
					{
						y2DivPoint.Y += labelSize.Height;
					}
					else
					{
						// Non-InRow on the right: both are centred vertically on the midpoint,
						// with the division label right of the title.
						y2LabelPoint.Y -= labelSize.Height / 2;
						y2DivPoint.Y -= divisionSize.Height / 2;
						y2DivPoint.X += labelSize.Width;
					}
				}
			}
				// draw at the end
			else
			{
				// End: the Y2 axis X at yAxisLengthCalc below its start.
				y2LabelPoint = new PointF(
					chart.Y2Axis_StartCoord.X,
					chart.Y2Axis_StartCoord.Y + chart.yAxisLengthCalc);
				y2DivPoint = new PointF(
					chart.Y2Axis_StartCoord.X,
					chart.Y2Axis_StartCoord.Y + chart.yAxisLengthCalc);
				// draw left
				if (chart.Y2AxisSettings.TitleLabelPosition == Position.Left)
				{
					if (chart.Y2AxisSettings.LabelAlignment == StringAlignment.Near)
					{
						y2LabelPoint.X -= chart.Y2DataSize.Width;
						y2DivPoint.X -= chart.Y2DataSize.Width;
					}
					// taking label offset in consideration
					y2LabelPoint.X -= chart.Y2AxisSettings.TitleLabelOffset;
					y2DivPoint.X -= chart.Y2AxisSettings.TitleLabelOffset;
					// InRow stacks the title over the division label above the end point, both
					// right-aligned to the shifted X.
					if (chart.Y2AxisSettings.TitleLabelOrientation == LabelOrientation.InRow)
					{
						y2LabelPoint.Y -= divisionSize.Height;
						y2LabelPoint.Y -= labelSize.Height;
						y2DivPoint.Y -= divisionSize.Height;
						y2DivPoint.X -= divisionSize.Width;
						y2LabelPoint.X -= labelSize.Width;
					}
					else
					{
						y2DivPoint.X -= labelSize.Width;
						y2DivPoint.X -= divisionSize.Width;
						y2LabelPoint.X -= labelSize.Width;
						y2LabelPoint.Y -= labelSize.Height;
						y2DivPoint.Y -= divisionSize.Height;
					}
				}
				else if (chart.Y2AxisSettings.TitleLabelPosition == Position.Right)
				{
					if (chart.Y2AxisSettings.LabelAlignment == StringAlignment.Far)
					{
						y2LabelPoint.X += chart.Y2DataSize.Width;
						y2DivPoint.X += chart.Y2DataSize.Width;
					}
					// taking label offset in consideration
					y2LabelPoint.X += chart.Y2AxisSettings.TitleLabelOffset;
					y2DivPoint.X += chart.Y2AxisSettings.TitleLabelOffset;
					if (chart.Y2AxisSettings.TitleLabelOrientation == LabelOrientation.InRow)
					{
						y2LabelPoint.Y -= labelSize.Height;
						y2LabelPoint.Y -= divisionSize.Height;
						y2DivPoint.Y -= divisionSize.Height;
					}
					else
					{
						y2DivPoint.X += labelSize.Width;
						y2LabelPoint.Y -= labelSize.Height;
						y2DivPoint.Y -= divisionSize.Height;
					}
				}
				else
				{
					// vertical rows
					y2LabelPoint.Y += chart.Y2DataSize.Height / 2;
					y2DivPoint.Y += chart.Y2DataSize.Height / 2;
					// taking label offset in consideration
					y2LabelPoint.Y += chart.Y2AxisSettings.TitleLabelOffset;
					y2DivPoint.Y += chart.Y2AxisSettings.TitleLabelOffset;
					if (chart.Y2AxisSettings.TitleLabelOrientation == LabelOrientation.InRow)
					{
						y2DivPoint.Y += labelSize.Height;
					}
					else
					{
						y2DivPoint.X += labelSize.Width;
					}
				}
			}
			if (labelSize.Height > 0)
				drawLabel(chart.Y2AxisSettings.TitleLabel, labelSize, y2LabelPoint, chart.Y2AxisSettings.TitleLabelOrientation, chart.Y2AxisSettings.TitleLabelBrush, chart.Y2AxisSettings.TitleLabelFont);
			if (divisionSize.Height > 0)
				drawLabel(chart.Y2AxisSettings.DivisionLabel, divisionSize, y2DivPoint, chart.Y2AxisSettings.TitleLabelOrientation, chart.Y2AxisSettings.LabelBrush, chart.Y2AxisSettings.LabelFont);
		}

		#endregion

		/// <summary>
		/// Draws the title and division labels for each axis whose precomputed explanation label
		/// size on the chart has a positive height. The axes are handled independently, in the
		/// order X, Y, Y2.
		/// </summary>
		internal void drawAxesExplLabels()
		{
			if (chart.xExplLabelsSize.Height > 0)
				CalcXPositions();
			if (chart.yExplLabelsSize.Height > 0)
				CalcYPositions();
			if (chart.y2ExplLabelsSize.Height > 0)
				CalcY2Positions();
		}

		#endregion

		#region Draw Label
		/// <summary>
		/// Draws a given label considering the orientation of the drawn label.
		/// </summary>
		/// <param name="label">Text of the label.</param>
		/// <param name="lblSize">Size of the label rectangle.</param>
		/// <param name="lblLocation">Location of the label.</param>
		private void drawLabel(string label, SizeF lblSize, PointF lblLocation, LabelOrientation orientation,
			MindFusion.Drawing.Brush lblBrush, Font lblFont)
		{
			StringFormat stringFormat = new StringFormat();
			// The GDI brush is fitted to the label's own rectangle and disposed at the end, after
			// whichever branch ran.
			Brush gdiBrush = lblBrush.CreateGdiBrush(new RectangleF(lblLocation, lblSize));

			// TopToBottom draws into the label rectangle with the vertical-direction flag, using a
			// brush made from the chart's LabelBrush; that brush is disposed right after.
			if (orientation == LabelOrientation.TopToBottom)
			{
				stringFormat.FormatFlags = StringFormatFlags.DirectionVertical;
				RectangleF rect = new RectangleF(lblLocation.X, lblLocation.Y, lblSize.Width, lblSize.Height);
				Brush brush = chart.LabelBrush.CreateGdiBrush(rect);
				chart.g.DrawString(label, lblFont, brush, rect, stringFormat);
				brush.Dispose();
			}
			else if (orientation == LabelOrientation.BottomToTop)
			{
				// BottomToTop draws vertical text turned 180 degrees. The origin moves to the
				// box's bottom edge, one font height right of its left edge, and the rectangle is
				// placed at (0,0) so the half turn lands it back on the box. E.g. location
				// (10,100), size (15,80) and font height 15 put the origin at (25,180) and the
				// text in X 10 to 25, Y 100 to 180.
				stringFormat.FormatFlags = StringFormatFlags.DirectionVertical;
				RectangleF rect = new RectangleF(lblLocation, lblSize);
				GraphicsState gState = null;
				gState = chart.g.Save();
				chart.g.TranslateTransform(lblLocation.X + lblFont.GetHeight(), lblLocation.Y + lblSize.Height);
				rect.Location = new PointF(0, 0);
				chart.g.RotateTransform(180);
				chart.g.DrawString(label, lblFont, gdiBrush, rect, stringFormat);
				chart.g.Restore(gState);
			}
			else if (orientation == LabelOrientation.InColumn)
			{
				// InColumn draws each char one font height below the previous one; e.g. "ABC" at Y
				// 40 with font height 12 draws at Y 40, 52 and 64.
				float fontHeight = lblFont.GetHeight();
				int step = 0;
				foreach (char let in label)
				{
					chart.g.DrawString(let.ToString(), lblFont, gdiBrush, lblLocation.X, lblLocation.Y + step * fontHeight);
					step++;
				}
			}
			else
			{
				// Any other orientation draws a single unformatted line with its top-left at the
				// location; lblSize plays no part here.
				chart.g.DrawString(label, lblFont, gdiBrush, lblLocation);
			}
			gdiBrush.Dispose();
		}

		#endregion

		# region draw zero value
		/// <summary>
		/// For each axis whose DrawZero is set, draws the value 0, formatted by chart.formatData,
		/// beside chart.zeroCoord. A division marker line is drawn there when the marker length is
		/// positive. The label is pushed away from the axis by the marker length and LabelSpan so
		/// it clears the marker.
		/// </summary>
		internal void DrawZeroNumber()
		{
			if (chart.XAxisSettings.DrawZero)
			{
				string str = chart.formatData(0, AxisType.XAxis);
				SizeF strSize = chart.ChartMeasurer.MeasureString(str, 
					chart.XAxisSettings.LabelFont, chart.XAxisSettings.RotationAngle, false, false).Size;
				// PointF is a value type, so this local copy can be shifted without moving
				// chart.zeroCoord, which the marker below still uses.
				PointF zeroCoord = chart.zeroCoord;
				StringFormat space = new StringFormat();
				space.Alignment = StringAlignment.Center;
				// When X labels are not at the axis, the zero label moves to the far end of the Y
				// axis like the other X labels, but the marker stays at zeroCoord.
				if (!chart.XAxisSettings.LabelAtTheAxis)
					zeroCoord.Y = chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc;
				float xMarkerLength = chart.XAxisSettings.DivMarkerLength;
				// A centred marker extends both ways, so only half its length lies on each side;
				// e.g. a DivMarkerLength of 6 gives 3.
				if (chart.XAxisSettings.DivMarkerAlignment == StringAlignment.Center)
					xMarkerLength /= 2;
				// Far puts the label below, moved down by the marker length and LabelSpan. Near
				// puts it above, also lifting it by the text height, because the default line
				// alignment puts the text's top at the anchor. E.g. Y 300, half marker 3, span 2
				// and height 14 give 305 for Far and 281 for Near.
				if (chart.XAxisSettings.LabelAlignment == StringAlignment.Far)
				{
					zeroCoord.Y += xMarkerLength;
					zeroCoord.Y += chart.XAxisSettings.LabelSpan;
				}
				else
				{
					zeroCoord.Y -= xMarkerLength;
					zeroCoord.Y -= chart.XAxisSettings.LabelSpan;
					zeroCoord.Y -= strSize.Height;
				}
				drawLabel(str, zeroCoord, space,
					chart.XAxisSettings.LabelBrush.CreateGdiBrush(RectangleF.FromLTRB(zeroCoord.X, zeroCoord.Y, strSize.Width, strSize.Height)),
					chart.XAxisSettings.RotationAngle, chart.XAxisSettings.LabelFont);
				// Markers: Center spans half the length each way, Far runs down from zeroCoord and
				// Near runs up.
				if (xMarkerLength > 0)
				{
					Pen p = chart.AxisPen.CreateGdiPen();
					PointF mark1 = chart.zeroCoord;
					PointF mark2 = chart.zeroCoord;
					switch (chart.XAxisSettings.DivMarkerAlignment)
					{
						case StringAlignment.Center:
							mark1.Y -= xMarkerLength;
							mark2.Y += xMarkerLength;
							break;
						case StringAlignment.Far:
							mark2.Y += xMarkerLength;
							break;
						case StringAlignment.Near:
							mark1.Y -= xMarkerLength;
							break;
					}
					chart.g.DrawLine(p, mark1, mark2);
					p.Dispose();
				}
			}
			if (chart.YAxisSettings.DrawZero)
			{
				string str3 = chart.formatData(0, AxisType.YAxis);
				// Measured without rotation, since Y labels are drawn unrotated.
				SizeF strSize3 = chart.ChartMeasurer.CalculateTextSize(str3, chart.YAxisSettings.LabelFont);
				PointF zeroCoord3 = chart.zeroCoord;
				if (!chart.YAxisSettings.LabelAtTheAxis)
					zeroCoord3.X = chart.XAxis_StartCoord.X;
				float yMarkerLength = chart.YAxisSettings.DivMarkerLength;
				if (chart.YAxisSettings.DivMarkerAlignment == StringAlignment.Center)
					yMarkerLength /= 2;
				StringFormat sf = new StringFormat();
				// The text is centred vertically on the zero point's Y.
				sf.LineAlignment = StringAlignment.Center;
				// Far puts the label left of the axis, right-aligned to end a marker length plus
				// LabelSpan left of zero; Near puts it the same distance to the right,
				// left-aligned.
				if (chart.YAxisSettings.LabelAlignment == StringAlignment.Far)
				{
					zeroCoord3.X -= yMarkerLength;
					zeroCoord3.X -= chart.YAxisSettings.LabelSpan;
					sf.Alignment = StringAlignment.Far;
				}
				else
				{
					zeroCoord3.X += yMarkerLength;
					zeroCoord3.X += chart.YAxisSettings.LabelSpan;
				}
				drawLabel(str3, zeroCoord3, sf, chart.YAxisSettings.LabelBrush.CreateGdiBrush(RectangleF.FromLTRB(zeroCoord3.X, zeroCoord3.Y, strSize3.Width, strSize3.Height)),
					0, chart.YAxisSettings.LabelFont);
				if (yMarkerLength > 0)
				{
					Pen p = chart.AxisPen.CreateGdiPen();
					PointF mark1 = chart.zeroCoord;
					PointF mark2 = chart.zeroCoord;
					// For Y, Near markers run right and Far markers run left, matching the label
					// sides.
					switch (chart.YAxisSettings.DivMarkerAlignment)
					{
						case StringAlignment.Center:
							mark1.X += yMarkerLength;
							mark2.X -= yMarkerLength;
							break;
						case StringAlignment.Far:
							mark2.X -= yMarkerLength;
							break;
						case StringAlignment.Near:
							mark1.X += yMarkerLength;
							break;
					}
					chart.g.DrawLine(p, mark1, mark2);
					p.Dispose();
				}
			}
			if (chart.Y2AxisSettings.DrawZero)
			{
				string str4 = chart.formatData(0, AxisType.Y2Axis);
				SizeF strSize4 = chart.ChartMeasurer.CalculateTextSize(str4, chart.Y2AxisSettings.LabelFont);
				// Y2 uses zeroCoord directly, with no LabelAtTheAxis adjustment.
				PointF zeroCoord4 = chart.zeroCoord;
				float yMarkerLength = chart.Y2AxisSettings.DivMarkerLength; ;
				if (chart.Y2AxisSettings.DivMarkerAlignment == StringAlignment.Center)
					yMarkerLength /= 2;
				StringFormat sf = new StringFormat();
				sf.LineAlignment = StringAlignment.Center;
				// Y2 sides are the reverse of Y: Near puts the label on the left, right-aligned,
				// and any other alignment puts it on the right.
				if (chart.Y2AxisSettings.LabelAlignment == StringAlignment.Near)
				{
					zeroCoord4.X -= yMarkerLength;
					zeroCoord4.X -= chart.Y2AxisSettings.LabelSpan;
					sf.Alignment = StringAlignment.Far;
				}
				else
				{
					zeroCoord4.X += yMarkerLength;
					zeroCoord4.X += chart.Y2AxisSettings.LabelSpan;
				}
				drawLabel(str4, zeroCoord4, sf, chart.Y2AxisSettings.LabelBrush.CreateGdiBrush(RectangleF.FromLTRB(zeroCoord4.X, zeroCoord4.Y, strSize4.Width, strSize4.Height)),
					0, chart.Y2AxisSettings.LabelFont);
				if (yMarkerLength > 0)
				{
					Pen p = chart.AxisPen.CreateGdiPen();
					PointF mark1 = chart.zeroCoord;
					PointF mark2 = chart.zeroCoord;
					// Y2 markers: Far runs right, Near runs left, and Center runs both ways by
					// half the length.
					switch (chart.Y2AxisSettings.DivMarkerAlignment)
					{
						case StringAlignment.Center:
							mark1.X -= yMarkerLength;
							mark2.X += yMarkerLength;
							break;
						case StringAlignment.Far:
							mark2.X += yMarkerLength;
							break;
						case StringAlignment.Near:
							mark1.X -= yMarkerLength;
							break;
					}
					chart.g.DrawLine(p, mark1, mark2);
					p.Dispose();
				}
			}
		}

		#endregion
	}
}
