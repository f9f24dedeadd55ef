/*
 * Draws every piece of bar chart text onto the chart's Graphics: axis labels, cluster labels,
 * labels inside and on top of each bar, and summary values. DrawAxisTextData first decides whether
 * the custom cluster labels replace the per-bar labels on the category axis. It then places each
 * label from coordinates already computed on each Bar or AxisData item, mirroring them across the
 * axis line when a label is aligned Near. DrawInnerAndTopLabel and DrawSummary read the same
 * precomputed coordinates, so bar and axis layout must run before any of these methods.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace MindFusion.Charting
{
	/// <summary>
	/// Methods used for drawing the labels of the BarCharts
	/// </summary>
	internal class BarLabelsPainter : AxesLabelsPainter
	{	
		/// <summary>
		/// The painted chart, typed as BarChart so bar-specific members such as bars, ClusterLabels
		/// and BarType are reachable.
		/// </summary>
		BarChart chart;	

		/// <summary>
		/// Creates a new instance of the BarLabelsPainter class.
		/// </summary>
		/// <param name="theChart">BarCharts</param>
		public BarLabelsPainter(BarChart theChart):base(theChart)
		{
			chart = theChart;
		}

		/// <summary>
		/// Draws the all the text of the Axes
		/// </summary>
		internal override void DrawAxisTextData()
		{	
			// axisFormat is shared by the Y and Y2 loops and changed inside them, so its alignment
			// at each drawLabel call depends on which branches ran earlier.
			StringFormat axisFormat = new StringFormat();
			axisFormat.Alignment = StringAlignment.Far;
			axisFormat.LineAlignment = StringAlignment.Center;				

			StringFormat bottomFormat = new StringFormat();
			bottomFormat.Alignment = StringAlignment.Center;
											
			PointF coord = PointF.Empty; 
			// Cluster labels replace the per-bar labels on the category axis, which is the Y axis
			// for horizontal charts and the X axis for vertical ones. This needs CustomText labels
			// on that axis, a bar type other than Single2D or Single3D, and at least one entry in
			// ClusterLabels.
			bool clusterLabelsOnXAxis = false; //cluster labels will be drawn on the XAxis
			bool clusterLabelsOnYAxis  = false; //cluster labels will be drawn on the YAxix
			
			bool horizontalAndClusteredLabels;
			bool verticalAndClusteredLabels;

			//check for cluster labels who will be drawn on the XAxis or YAxis
			if(chart.Horizontal && (chart.YAxisSettings.LabelType == AxisLabelType.CustomText))
			{
				// Single bar types keep the per-bar labels even when cluster labels exist.
				horizontalAndClusteredLabels = true;
				if( (chart.BarType == BarType.Single2D) ||
					(chart.BarType == BarType.Single3D))
				{				
					horizontalAndClusteredLabels = false;
				}
				if(chart.ClusterLabels.Count > 0)
					if(horizontalAndClusteredLabels) 
						clusterLabelsOnYAxis = true;
			}
			else if(!chart.Horizontal && (chart.XAxisSettings.LabelType == AxisLabelType.CustomText))
			{			
				verticalAndClusteredLabels = true;
				if( (chart.BarType == BarType.Single2D) ||
					(chart.BarType == BarType.Single3D))
				{				
					verticalAndClusteredLabels = false;
				}
				if(chart.ClusterLabels.Count > 0)
					if(verticalAndClusteredLabels) 
						clusterLabelsOnXAxis = true;
			}
						
			//draw cluster labels or XLabels(depends on chart orientation)
			if(clusterLabelsOnXAxis)
			{
				// drawClusterLabels checks chart.Horizontal itself, so the same call serves both
				// axes.
				drawClusterLabels();
			}
			else if(chart.XAxisSettings.LabelType == AxisLabelType.CustomText || 
				chart.XAxisSettings.LabelType == AxisLabelType.ChartData)
			{
				//draw XLabels
				bottomFormat.Alignment = StringAlignment.Center;
				bottomFormat.LineAlignment = StringAlignment.Center;
						
				//draw XLabels
				for(int i = 0; i < chart.bars.Count; i++)
				{
					Bar bar = chart.bars[i] as Bar;

					// With MultiColoredLabels each label takes its own bar's brush; otherwise the
					// shared LabelBrush is used. Both are built over ChartRect and disposed after
					// the label is drawn.
					Brush brush = chart.MultiColoredLabels ? bar.brush.CreateGdiBrush(chart.ChartRect) : chart.LabelBrush.CreateGdiBrush(chart.ChartRect);
					coord = bar.XLabelCoord;

					SizeF sizeOfText = chart.ChartMeasurer.CalculateTextSize(bar.XLabel, chart.XAxisSettings.LabelFont);
					// zkExtra is the vertical reach that half the label width gains when rotated,
					// so rotated labels clear the axis. For example, a 40-pixel-wide label at 30
					// degrees gives 20 * sin(30°) = 10 pixels.
					float zkExtra = sizeOfText.Width/2;									
					zkExtra *= (float)Math.Sin(chart.XAxisSettings.RotationAngle * (Math.PI/180));
					
					// Near alignment puts X labels on the other side of the axis line. The offset
					// of the precomputed coordinate from that line is mirrored across it.
					if(chart.XAxisSettings.LabelAlignment == StringAlignment.Near)
					{
						float dy1 = 0;					
						if(chart.XAxisSettings.LabelAtTheAxis)
						{
							// The axis line is at XAxis_StartCoord.Y when labels sit at the axis,
							// and otherwise at the bottom of the Y axis (YAxis_StartCoord.Y +
							// yAxisLengthCalc). For example, a label at Y 310 with the line at 300
							// gives dy1 = 10 and a new Y of 290.
							dy1 = (float)((bar.XLabelCoord).Y - chart.XAxis_StartCoord.Y); //робота с цифрите
							coord.Y = chart.XAxis_StartCoord.Y - dy1; 
						}
						else
						{	
							dy1 = (float)((bar.XLabelCoord).Y - chart.YAxis_StartCoord.Y - chart.yAxisLengthCalc); //робота с цифрите
							coord.Y = chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc - dy1; //крайната координата
						}
						// The label is then raised by half a line and by zkExtra so that its text
						// ends above the line instead of straddling it.
						coord.Y -= chart.XAxisSettings.LabelFont.GetHeight()/2; 					
						coord.Y -= zkExtra;
					}
					else
					{
						// For other alignments the label moves down by half a line and by zkExtra,
						// away from the axis.
						coord.Y += chart.LabelFont.GetHeight()/2;
						coord.Y += zkExtra;
					}					

					drawLabel(bar.XLabel,coord,bottomFormat,brush,chart.XAxisSettings.RotationAngle, chart.XAxisSettings.LabelFont);
					brush.Dispose();
				}//for
			}

			//draw cluster labels or YLabels(depends on chart orientation)
			if(clusterLabelsOnYAxis)
			{
				drawClusterLabels();					
			}
			else if(chart.YAxisSettings.LabelType == AxisLabelType.CustomText ||
					chart.YAxisSettings.LabelType == AxisLabelType.ChartData)
			{
				//draw YLabels
				for(int i = 0; i< chart.bars.Count;i++)
				{					
					Bar bar = chart.bars[i] as Bar;
					Brush brush = chart.MultiColoredLabels ? bar.brush.CreateGdiBrush(chart.ChartRect) : chart.LabelBrush.CreateGdiBrush(chart.ChartRect);
				
					coord = bar.YLabelCoord;				

					// Near Y labels are mirrored horizontally across the Y axis line, or across
					// the X axis start when labels are not at the axis. They are then left-aligned
					// so they read outward. For example, an axis at X 50 and a label at X 40 give
					// xShift = 10 and a new X of 60.
					if(chart.YAxisSettings.LabelAlignment == StringAlignment.Near)//Near; verticalData is for this case
					{
						axisFormat.Alignment = StringAlignment.Near;

						float xShift = 0;
						if(chart.YAxisSettings.LabelAtTheAxis)
						{
							xShift = (float)((chart.YAxis_StartCoord.X) - (bar.YLabelCoord).X); 
							coord.X = chart.YAxis_StartCoord.X + xShift; 
						}
						else
						{
							xShift = (float)((chart.XAxis_StartCoord.X) -  (bar.YLabelCoord).X); 
							coord.X = chart.XAxis_StartCoord.X + xShift; 
						}						
					}

					// Y labels are never rotated.
					drawLabel(bar.YLabel,coord,axisFormat,brush,0, chart.YAxisSettings.LabelFont);
					brush.Dispose();
				}//for	
			}			

			// Y2 labels default to Near, starting at their coordinate to the right of the Y2 axis.
			axisFormat.Alignment = StringAlignment.Near;
			if(chart.Y2AxisSettings.LabelType == AxisLabelType.CustomText ||
				chart.Y2AxisSettings.LabelType == AxisLabelType.ChartData)//draw Right Y2Axis labels
			{
				foreach(AxisData data in chart.Y2AxisData)
				{
					coord = data.Coordinate;
					Brush brush = chart.MultiColoredLabels ? data.AxisDataBrush.CreateGdiBrush(chart.ChartRect) : chart.LabelBrush.CreateGdiBrush(chart.ChartRect);

					if(chart.Y2AxisSettings.LabelAlignment == StringAlignment.Near)//Near; verticalData is for this case
					{
						// Near Y2 labels are mirrored to the left of the Y2 axis and
						// right-aligned. For example, an axis at X 400 and data at 410 give a
						// label at 390.
						axisFormat.Alignment = StringAlignment.Far;

						float xShift = 0;						
						xShift = (float)(data.Coordinate.X - chart.Y2Axis_StartCoord.X); 
						coord.X = chart.Y2Axis_StartCoord.X - xShift; 													
					}

					// Draws at coord, which is data.Coordinate mirrored across the Y2 axis for
					// Near alignment; the Y axis font is used for Y2 labels.
					drawLabel(data.Text, coord, axisFormat,brush,0,chart.YAxisSettings.LabelFont);
					brush.Dispose();
				}				
			}
		}//DrawAxisTextData

		/// <summary>
		/// Draws the labels that the user entered in this form:
		/// chart.ClusterLabels.Add();
		/// </summary>
		private void drawClusterLabels()
		{
			StringFormat sf = new StringFormat();
			PointF coord = PointF.Empty; 
			sf.LineAlignment = StringAlignment.Center;	
			
			//for drawing cluster labels		
			Font labelFont = chart.XAxisSettings.LabelFont;
			// The rotation stays 0 for horizontal charts; only vertical charts rotate cluster
			// labels, by the X axis rotation angle.
			float rotation = 0;

			// The loop walks the computed coordinates but draws only indexes that also exist in
			// ClusterLabels. Extra coordinates are skipped, and labels beyond the coordinate count
			// are never drawn.
			for(int i =0; i < chart.clusterLabelsCoords.Count; i++)
			{
				if(i < chart.ClusterLabels.Count) 
				{										
					// This brush is built over a unit rectangle, not ChartRect as the other labels
					// use.
					Brush brush = chart.LabelBrush.CreateGdiBrush(new RectangleF(0,0,1,1));
					coord = (PointF)chart.clusterLabelsCoords[i];			
					// Horizontal charts keep the computed Y and pin X to the Y axis line, or to
					// the X axis start. The label is then shifted by LabelOffset: left and
					// right-aligned for Far, right and left-aligned otherwise.
					if(chart.Horizontal) 
					{
						labelFont = chart.YAxisSettings.LabelFont;
						if(chart.YAxisSettings.LabelAtTheAxis)	
						{
							coord.X = chart.YAxis_StartCoord.X;						
						}
						else
						{
							coord.X = chart.XAxis_StartCoord.X; 
						}
						
						if(chart.YAxisSettings.LabelAlignment == StringAlignment.Far) 
						{
							coord.X -= chart.YAxisSettings.LabelOffset;
							sf.Alignment = StringAlignment.Far;
						}
						else
						{
							coord.X += chart.YAxisSettings.LabelOffset;
							sf.Alignment = StringAlignment.Near;
						}					
					}
					else if(!chart.Horizontal)	
					{
						// Vertical charts keep the computed X and pin Y to the X axis line, or to
						// the bottom of the Y axis. The label then moves away by LabelOffset, the
						// rotated half-width and half a line: downward for Far, upward otherwise.
						sf.Alignment = StringAlignment.Center;						
						if(chart.XAxisSettings.LabelAtTheAxis)	
						{
							coord.Y = chart.XAxis_StartCoord.Y;						
						}
						else
						{
							coord.Y = chart.YAxis_StartCoord.Y + chart.yAxisLengthCalc; 
						}

						RectangleF textRect = chart.ChartMeasurer.MeasureString(chart.ClusterLabels[i].ToString(),chart.LabelFont, 0, false, false);
						rotation = chart.XAxisSettings.RotationAngle; 
						
						float zkExtra = textRect.Width/2;
						zkExtra *= (float)Math.Sin(rotation * (Math.PI/180));
						if(chart.XAxisSettings.LabelAlignment == StringAlignment.Far)
						{
							coord.Y += chart.XAxisSettings.LabelOffset;
							coord.Y += zkExtra;
							coord.Y += chart.LabelFont.GetHeight() / 2;
						}
						else
						{
							coord.Y -= chart.XAxisSettings.LabelOffset;
							coord.Y -= zkExtra;
							coord.Y -= chart.XAxisSettings.LabelFont.GetHeight()/2;
						}						

						sf.Alignment = StringAlignment.Center;
					}
									

					//draw the label
					drawLabel(chart.ClusterLabels[i].ToString(),coord,sf,brush,rotation, labelFont);
					brush.Dispose();
				}
			}
		}//drawClusterLabels

		/// <summary>
		/// Draws the InnerLabels and TopLabels
		/// </summary>
		internal void DrawInnerAndTopLabel()
		{
			// One brush over ChartRect serves every inner and top label and is disposed when both
			// loops finish.
			Brush textBrush = chart.LabelBrush.CreateGdiBrush(chart.ChartRect);
			if(chart.Horizontal)
			{
				for(int i = 0; i < chart.bars.Count; i++)
				{
					Bar bar = chart.bars[i] as Bar;
					PointF coords = bar.TopLabelCoord;

					StringFormat stringFormat = new StringFormat();
					// Horizontal charts draw both labels unrotated. With a border, the text is
					// centered in the bordered rectangle; without one, it is drawn at the bar's
					// coordinate using the bar's alignment.
					stringFormat.Alignment = bar.InnerLabelAlignment;
					stringFormat.LineAlignment = StringAlignment.Center;
					if(chart.InnerLabelBorder != Border.None)
					{
						RectangleF labelBorder = chart.GetLabelBorderRect(bar.innerLabelSize,			
							bar.InnerLabelCoord, chart.InnerLabelMargin, stringFormat.Alignment);

						//draw border
						chart.DrawLabelBorder(chart.InnerLabelBorder, labelBorder, chart.InnerLabelOutline, chart.InnerLabelBackground);
						stringFormat.Alignment = StringAlignment.Center;
						
						//draw text
						chart.g.DrawString(bar.InnerLabel, chart.LabelFont, textBrush, labelBorder, stringFormat);
					}
					else
						chart.g.DrawString(bar.InnerLabel,chart.LabelFont, textBrush, bar.InnerLabelCoord, stringFormat);

					//draw top labels
					stringFormat.Alignment = bar.topLabelAlignment;
					if(chart.TopLabelBorder != Border.None)
					{
						RectangleF labelBorder = chart.GetLabelBorderRect(bar.topLabelSize,
							bar.TopLabelCoord, chart.TopLabelMargin, stringFormat.Alignment);

						//draw border
						chart.DrawLabelBorder(chart.TopLabelBorder, labelBorder, chart.TopLabelOutline, chart.TopLabelBackground);
						stringFormat.Alignment = StringAlignment.Center;
						
						//draw text
						chart.g.DrawString(bar.TopLabel, chart.LabelFont, textBrush, labelBorder, stringFormat);
					}
					else
						chart.g.DrawString(bar.TopLabel, chart.LabelFont, textBrush, bar.TopLabelCoord, stringFormat);
				}
			}
			else
			{				
				for(int i = 0; i < chart.bars.Count; i++)
				{
					Bar bar = chart.bars[i] as Bar;
					PointF coords = bar.TopLabelCoord;

					StringFormat stringFormat = new StringFormat();
					stringFormat.LineAlignment = StringAlignment.Center;
					// In vertical charts the inner label is rotated 270 degrees so it reads bottom
					// to top along the bar. Its border is computed and drawn before the transform
					// is applied.
					stringFormat.Alignment = bar.innerLabelAlignment;

					if(chart.InnerLabelBorder != Border.None)
					{
						RectangleF labelBorder = GetVertInnerLabelBorder(bar.innerLabelSize, bar.InnerLabelCoord, 
							chart.InnerLabelMargin, stringFormat.Alignment);

						//draw border
						chart.DrawLabelBorder(chart.InnerLabelBorder, labelBorder, chart.InnerLabelOutline, chart.InnerLabelBackground);
					}

					//InnerLabel
					System.Drawing.Drawing2D.GraphicsState gs =null;
					// Save and Restore confine the translate and rotate to this label, so later
					// labels and borders use untransformed coordinates.
					gs = chart.g.Save();
					chart.g.TranslateTransform(bar.InnerLabelCoord.X, bar.InnerLabelCoord.Y);
					chart.g.RotateTransform(270);										

					//draw text
					chart.g.DrawString(bar.InnerLabel,chart.LabelFont, textBrush, new PointF(0, 0), stringFormat);
					chart.g.Restore(gs);		

					//TopLabel				
					stringFormat.Alignment = StringAlignment.Center;
					RectangleF labelBorderR = RectangleF.Empty;
					SizeF textBounds = chart.ChartMeasurer.CalculateTextSize(bar.TopLabel, chart.LabelFont);
					// The top label is centered over the bar and sits TopLabelOffset above its top
					// edge. For example, topLeft.X 100, bar width 20 and text width 30 give X =
					// 100 + 10 - 15 = 95.
					PointF labelLocation = new PointF(bar.topLeft.X + chart.barWidthCalc / 2 - textBounds.Width/2, //x coord
						bar.topLeft.Y - textBounds.Height - chart.TopLabelOffset); //y coord

					// Negative bars put the label TopLabelOffset below the bar's bottom edge
					// (topLeft.Y + height).
					if(bar.Value < 0)			
						labelLocation.Y = bar.topLeft.Y + bar.height + chart.TopLabelOffset;

						
					if(chart.TopLabelBorder != Border.None)
					{
						// The border rectangle is measured at the unrotated location; the rotated
						// branch below then only re-centers it.
						labelBorderR = chart.GetLabelBorderRect(textBounds, labelLocation,
							chart.TopLabelMargin,StringAlignment.Near);
					}
					
					// For a rotated label, the origin moves to the label's new center and the
					// drawing rotates by 360 minus the angle. The rectangle is then drawn centered
					// on that origin.
					if(chart.TopLabelRotAngle != 0)
					{
						gs = chart.g.Save();

						double rotationInRadians = (chart.TopLabelRotAngle * Math.PI)/180;
						if(chart.TopLabelBorder != Border.None)
						{
							//calculate a translation which represents middle of a BB of the rotated label

							float translShift = (float)Math.Sin(rotationInRadians) * (textBounds.Width + 2 * chart.TopLabelMargin) +
								(float)Math.Cos(rotationInRadians) * (textBounds.Height + 2 * chart.TopLabelMargin);
							translShift /= 2;
							if (bar.Value >= 0)
								chart.g.TranslateTransform(labelBorderR.X + labelBorderR.Width/2, labelBorderR.Bottom - translShift);
							else
								chart.g.TranslateTransform(labelBorderR.X + labelBorderR.Width/2,labelBorderR.Top + translShift);

							chart.g.RotateTransform(360 - chart.TopLabelRotAngle );

							labelBorderR.Location = new PointF(-labelBorderR.Width/2, -labelBorderR.Height/2);

							//draw border
							chart.DrawLabelBorder(chart.TopLabelBorder, labelBorderR, 
								chart.TopLabelOutline, chart.TopLabelBackground);
							stringFormat.Alignment = StringAlignment.Center;
						
							//draw text
							chart.g.DrawString(bar.TopLabel, chart.LabelFont, textBrush, labelBorderR, stringFormat);
						}
						else
						{
							//find size of rotated label;
							float translShift = (float)Math.Sin(rotationInRadians) * textBounds.Width +
								(float)Math.Cos(rotationInRadians) * textBounds.Height;//simplified sin + cos
							translShift /= 2;

							RectangleF rotatedLabelRect = new RectangleF(labelLocation, textBounds);
							if(bar.Value >= 0)	
								chart.g.TranslateTransform(rotatedLabelRect.X + rotatedLabelRect.Width/2, rotatedLabelRect.Bottom - translShift);
							else
								chart.g.TranslateTransform(rotatedLabelRect.X + rotatedLabelRect.Width/2, rotatedLabelRect.Top + translShift);

							chart.g.RotateTransform(360 - chart.TopLabelRotAngle );
							rotatedLabelRect.Location = new PointF(-rotatedLabelRect.Width/2,-rotatedLabelRect.Height/2);
							
							//draw the text
							stringFormat.Alignment = StringAlignment.Center;
							chart.g.DrawString(bar.TopLabel, chart.LabelFont,textBrush, rotatedLabelRect, stringFormat);
						}
						// Restoring here undoes both the translation and the rotation before the
						// next bar.
						chart.g.Restore(gs);	
					}
					else if(chart.TopLabelBorder != Border.None)
					{
						//draw border
						chart.DrawLabelBorder(chart.TopLabelBorder, labelBorderR, chart.TopLabelOutline, chart.TopLabelBackground);
						//draw text
						chart.g.DrawString(bar.TopLabel,chart.LabelFont, textBrush, labelBorderR, stringFormat);
					}
					else
					{
						// With neither rotation nor border, the text is centered in a rectangle
						// exactly its measured size at labelLocation.
						RectangleF topLblRect = new RectangleF(labelLocation, textBounds);
						chart.g.DrawString(bar.TopLabel,chart.LabelFont,textBrush, topLblRect, stringFormat);
					}
				}//for
			}		
			textBrush.Dispose();
		}//DrawInnerAndTopLabel

		/// <summary>
		/// Builds a border rectangle that is the text size plus the margin on every side, centered
		/// horizontally on the coordinate. Center centers it vertically, Near makes it end at the
		/// coordinate, and Far makes it start there. For example, size 30x12, margin 2 and
		/// coordinate (100,200) with Center give (83,192,34,16).
		/// </summary>
		private RectangleF GetVertInnerLabelBorder(SizeF innerLabelSize, PointF innerLabelCoord, float innerLabelMargin, 
			StringAlignment alignment)
		{
			RectangleF innerLabelBorderSZ = new RectangleF();		
			innerLabelBorderSZ.Size = new SizeF(innerLabelSize.Width + 2 * innerLabelMargin, innerLabelSize.Height + 2*innerLabelMargin);
			innerLabelBorderSZ.X =innerLabelCoord.X -(innerLabelSize.Width / 2) -  innerLabelMargin;

			switch(alignment)
			{
				case StringAlignment.Center:
					innerLabelBorderSZ.Y = innerLabelCoord.Y - (innerLabelSize.Height)/2 - innerLabelMargin;
					break;

				case StringAlignment.Far:
					innerLabelBorderSZ.Y = innerLabelCoord.Y;
					break;

				case StringAlignment.Near:
					innerLabelBorderSZ.Y = innerLabelCoord.Y - innerLabelSize.Height - 2*innerLabelMargin;
					break;
			}

			return innerLabelBorderSZ;
		}//GetVertInnerLabelBorder

		/// <summary>
		/// Draw the summary labels
		/// </summary>
		internal override void DrawSummary()
		{
			// vertData right-aligns summary values next to the Y axis. bottomFormat centers X
			// summary values, but when X labels are rotated by a positive angle it switches to
			// Near so the rotated text starts at its anchor.
			StringFormat vertData = new StringFormat();
			vertData.Alignment = StringAlignment.Far;
			vertData.LineAlignment = StringAlignment.Center;

			StringFormat bottomFormat = new StringFormat();	
			if(chart.XAxisSettings.RotationAngle>0)
			{
				bottomFormat.Alignment = StringAlignment.Near;
				bottomFormat.LineAlignment = StringAlignment.Center;
			}
			else
			{
				bottomFormat.Alignment = StringAlignment.Center;
			}

			// Horizontal charts put summary values along the X axis with the X font and rotation.
			// Rotated values are drawn half a line below the translated origin. Vertical charts
			// use the Y font and no rotation.
			if(chart.Horizontal)
			{
				if(chart.summaryValuesHolder.Count > 0)
				{
					foreach(AxisData data in chart.summaryValuesHolder)
					{
						Brush brush = chart.MultiColoredLabels ? data.AxisDataBrush.CreateGdiBrush(chart.ChartRect) : chart.LabelBrush.CreateGdiBrush(chart.ChartRect);
						
						if(chart.XAxisSettings.RotationAngle > 0)
						{
							GraphicsState gs = null;
							gs = chart.g.Save();
							chart.g.TranslateTransform(data.Coordinate.X, data.Coordinate.Y);
							chart.g.RotateTransform(chart.XAxisSettings.RotationAngle);
						
						
							chart.g.DrawString(data.Text, chart.XAxisSettings.LabelFont, brush, 
								new PointF(0,chart.XAxisSettings.LabelFont.GetHeight()/2) ,  bottomFormat);

							chart.g.Restore(gs);
						}
						else
						{
							chart.g.DrawString(data.Text, chart.XAxisSettings.LabelFont, brush, data.Coordinate, bottomFormat);		
						}
						brush.Dispose();
					}
				}
			}
			else
			{
				foreach(AxisData data in chart.summaryValuesHolder)
				{
					Brush brush = chart.MultiColoredLabels ? data.AxisDataBrush.CreateGdiBrush(chart.ChartRect) : chart.LabelBrush.CreateGdiBrush(chart.ChartRect);
					chart.g.DrawString(data.Text, chart.YAxisSettings.LabelFont, brush, data.Coordinate, vertData);	
					brush.Dispose();
				}
			}
		}//DrawSummary
	}
}
