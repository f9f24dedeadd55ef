/*
 * Lays out a single pie chart before drawing: it computes where inner and outer labels, leader
 * lines and exploded pieces go, then grows and shifts the chart's plotAreaWLabelsRect so
 * everything fits. calculateEntireChartSize is the entry point; it reserves room for the division
 * label, runs CalculateSinglePieSize, then CalculateLegendPieSize, and finally adds the result to
 * chart.size. All state lives on the chart and its PiePiece objects, which the private methods
 * change in place. Whenever the layout rect moves, pieLeftCorner and each piece's label rects and
 * line points are moved by the same offset through CorrectPiePieceCoords, so they stay aligned.
 */
namespace MindFusion.Charting
{
	using System;
	using System.Windows.Forms;
	using System.Collections;
	using System.Drawing;
	using System.Drawing.Drawing2D;

	class PieChartMeasurer : ChartMeasurer
	{
		protected internal PieChartMeasurer(PieChart theChart)
			:base(theChart)
		{
			chart=theChart;
		}

		PieChart chart;
	
		/// <summary>
		/// Accumulates piece angles into running end angles and collects each outer label's height
		/// and width. It hands these, with the pie's center and radii, to PieView.Arrange, which
		/// returns one label position and one two-point leader line per piece.
		/// </summary>
		private void calculateOuterLabelPositions()
		{
			ArrayList labelPositions		=	
					new ArrayList(chart.PiePieces.Count);
			
			ArrayList lineCoords			=	new ArrayList(chart.PiePieces.Count);/*[2][pieces.count]*/
						
			
			float r1 = 0, r				=	chart.RadiusLength;
			float height = chart.RadiusLength;
			// For 3D pies the vertical radius is flattened by the tension percent and the
			// thickness is passed on; for example, radius 100 and tension 40 give height 60.
			if(chart.PieType == PieType.Pie3D || chart.PieType == PieType.Doughnut3D)
			{
				r1 = chart.Pie3DThickness;
				height  *=  ((100-chart.Pie3DTension)/100.0f);
			}
			/***********************************************************************************  Calculate complex outer label positions  ***********************************************************************************/
			float[] angles				=	new float[chart.PiePieces.Count];
			float[,] labelSizes			=	
							new float[2,chart.PiePieces.Count];

			// Center of the pie ellipse: the top-left corner plus the horizontal radius and the
			// possibly flattened vertical radius.
			PointF piecenter			=	
						new PointF(chart.pieLeftCorner.X + r,chart.pieLeftCorner.Y + height);
			
			float angle						=	0;
			for(int i=0; i < chart.PiePieces.Count; i++)
			{
				PiePiece tmpPiece		=	(PiePiece)chart.PiePieces[i];
				angle					+=	(float)tmpPiece.Angle;
				angles[i]				=	angle;
				labelSizes[1,i]			=	tmpPiece.OuterLabelLayoutRect.Width;
				labelSizes[0,i]			=	tmpPiece.OuterLabelLayoutRect.Height;
			}

			PieChartInfo	 pie		=		
				new PieChartInfo(angles, labelSizes, piecenter, r, height,
					r1, chart.StartAngle, chart.PointerLength);

			/* arrange the outer labels */
			PieView.Arrange(pie.Labels, 10, chart.StartAngle, 
				chart.PointerLength, 3, out labelPositions, out lineCoords);
			
			// If Arrange did not return one line per piece, the pieces keep their previous label
			// positions and line points.
			if(chart.PiePieces.Count != lineCoords.Count)
				return;
			for(int i=0; i < chart.PiePieces.Count; i++)
			{
				PiePiece temppiece	=	chart.PiePieces[i] as PiePiece;
				ArrayList al		=	
							lineCoords[i] as ArrayList;
						
				temppiece.StartPoint	=	(PointF)al[0];
				temppiece.EndPoint		=	(PointF)al[1];

				temppiece.outerLabelLayoutRect.Location	=	(PointF)labelPositions[i];
			}
		}

		/// <summary>
		/// Extends the layout rect by its union with each exploded piece's displaced rectangle,
		/// taken at the piece's mid-angle. Any growth to the left or top is then turned into a
		/// positive shift of the rect, the pie corner and all pieces.
		/// </summary>
		private void addPieceOutSpace()
		{
			double angle		=	chart.StartAngle;
			RectangleF tempRect	=	chart.plotAreaWLabelsRect;

			foreach(PiePiece piece in chart.PiePieces)
			{
				if(piece.PieceOut)
				{
					RectangleF result	=	chart.getOutPiecePos(tempRect,chart.PieceOutPercent, 
						(float)angle + (float)piece.Angle/2);
					chart.plotAreaWLabelsRect	=	
						RectangleF.Union(result, chart.plotAreaWLabelsRect);
				}
				angle	+=	piece.angle;
			}
			
			float newX = tempRect.Left - chart.plotAreaWLabelsRect.Left, newY = tempRect.Top - chart.plotAreaWLabelsRect.Top;
			{
				chart.plotAreaWLabelsRect.Offset(newX,newY);

				chart.pieLeftCorner.X	+=	newX;
				chart.pieLeftCorner.Y	+=	newY;

				CorrectPiePieceCoords(newX, newY);
			}
		}

		/// <summary>
		/// Label positions are computed against the unshifted pieLeftCorner, and exploded offsets
		/// are then added to them; only after that is the rect grown and shifted. A PieMargins of 0
		/// or more skips the label union; for example, margins of 10 add 20 to width and height and
		/// move everything 10 right and down.
		/// </summary>
		private void CalculateSinglePieSize()
		{
			if(chart.Data.Count > 0 && chart.OuterLabelType != LabelType.Empty)
				calculateOuterLabelPositions();

			if(chart.InnerLabelType != LabelType.Empty)
				calculateInnnerLabelPositions();

			chart.plotAreaWLabelsRect.Location	=	chart.pieLeftCorner;

			chart.plotAreaWLabelsRect.Size	=	
				new SizeF(chart.RadiusLength * 2, chart.RadiusLength * 2);

			if(chart.PieType == PieType.Doughnut3D || chart.PieType == PieType.Pie3D)
				chart.plotAreaWLabelsRect.Height	*=	
					((100 - chart.Pie3DTension) / (float)100);

			if(chart.PieceOutIndex >- 1)
			{
				calculatePieceOutPositions();
				setPieceOutCoords();
				addPieceOutSpace();
			}

			// The 3D depth is added to the height only after the exploded-piece union.
			if(chart.PieType == PieType.Doughnut3D || chart.PieType == PieType.Pie3D)
				chart.plotAreaWLabelsRect.Height	+=	chart.Pie3DThickness;

			if(chart.PieMargins > -1)
			{
				chart.plotAreaWLabelsRect.Width		+=	chart.PieMargins * 2;
				chart.plotAreaWLabelsRect.Height	+=	chart.PieMargins * 2;

				chart.plotAreaWLabelsRect.Offset(chart.PieMargins, chart.PieMargins);

				chart.pieLeftCorner.X	+=	chart.PieMargins;
				chart.pieLeftCorner.Y	+=	chart.PieMargins;

				this.CorrectPiePieceCoords(chart.PieMargins, chart.PieMargins);

				return;
			}

			//new pie left corner calculation
			RectangleF oldRect	=	chart.plotAreaWLabelsRect;
					
			// Without explicit margins, the rect is extended to cover every non-empty inner and
			// outer label. Growth to the left or top then becomes an offset; for example, a label
			// reaching 15 left of the pie moves everything 15 right.
			foreach(PiePiece piece in chart.PiePieces)
			{
				if(piece.innerLabel.Length > 0)
				{

					chart.plotAreaWLabelsRect	=	
						RectangleF.Union(chart.plotAreaWLabelsRect, piece.innerLabelLayoutRect);
				}

				if(piece.outerLabel.Length > 0)
				{
					chart.plotAreaWLabelsRect	=	
						RectangleF.Union(chart.plotAreaWLabelsRect, piece.outerLabelLayoutRect);
				}
			}
				
			float newX	=	oldRect.X - chart.plotAreaWLabelsRect.X,
				newY	=	oldRect.Y - chart.plotAreaWLabelsRect.Y;

			{
				chart.plotAreaWLabelsRect.Offset(newX,newY);

				chart.pieLeftCorner.X	+=	newX;
				chart.pieLeftCorner.Y	+=	newY;

				this.CorrectPiePieceCoords(newX, newY);
			}
		}

		/// <summary>
		/// Moves each piece's leader line endpoints and both label rectangles by the same offset.
		/// Callers shift pieLeftCorner and the layout rect themselves.
		/// </summary>
		private void CorrectPiePieceCoords(float xCorr, float yCorr)
		{
			for(int i=0; i < chart.PiePieces.Count; i++)
			{
				PiePiece temppie	=	chart.PiePieces[i] as PiePiece;
				temppie.StartPoint.X	+=	xCorr;
				temppie.StartPoint.Y	+=	yCorr;
				temppie.EndPoint.X		+=	xCorr;
				temppie.EndPoint.Y		+=	yCorr;
				
				temppie.innerLabelLayoutRect.Offset(xCorr, yCorr);
				temppie.outerLabelLayoutRect.Offset(xCorr, yCorr);
			}
		}

		/// <summary>
		/// Applies each exploded piece's displacement from calculatePieceOutPositions to its labels
		/// and leader line so they travel with the piece.
		/// </summary>
		private void setPieceOutCoords()
		{
			
			foreach(PiePiece pie in chart.PiePieces)
			{
				if(pie.PieceOut)
				{
					pie.innerLabelLayoutRect.Offset(pie.PieceX, pie.PieceY);
					pie.outerLabelLayoutRect.Offset(pie.PieceX, pie.PieceY);
						
					pie.StartPoint.X	+=	pie.PieceX;
					pie.StartPoint.Y	+=	pie.PieceY;

					pie.EndPoint.X		+=	pie.PieceX;
					pie.EndPoint.Y		+=	pie.PieceY;
				}
			}
		}

		/// <summary>
		/// Finds each piece's mid-angle point on the pie ellipse by taking the first point of a
		/// 0.5-degree arc. It stores PieceOutPercent of the vector from the center to that point as
		/// the displacement; for example, a point 80 right of center at 10 percent gives PieceX 8.
		/// </summary>
		private void calculatePieceOutPositions()
		{
			float r				=	this.chart.RadiusLength;
			float height		=	chart.RadiusLength;
			if(chart.PieType == PieType.Pie3D || chart.PieType == PieType.Doughnut3D)
				height  *=  ((100-chart.Pie3DTension)/100.0f);

			RectangleF pierect	=	
				new RectangleF(chart.pieLeftCorner.X,chart.pieLeftCorner.Y, 2 * r, 2 * height);

			double rotAngle		=	chart.StartAngle;
			for(int i=0; i < chart.PiePieces.Count; i++)
			{
				PiePiece piece				=	chart.PiePieces[i] as PiePiece;
				// Advances half the sweep to reach the mid-angle, wrapping once above 360; the
				// second half is added at the end of the loop.
				rotAngle				+=	(double)piece.Angle/2;

				if(rotAngle > 360)
				{
					rotAngle			-=	360;
				}
				GraphicsPath	gp2		=	new GraphicsPath();
				gp2.AddArc(pierect, (float)rotAngle, 0.5f);
				
				PointF newpoint			=	new PointF(gp2.PathPoints[0].X, gp2.PathPoints[0].Y);

				if(piece.PieceOut)
				{

					float diffx		=	newpoint.X - (pierect.X + r ),
						diffy		=	newpoint.Y - (pierect.Y + height );

					float divX		=	diffx * chart.PieceOutPercent / 100f,
						divY		=	diffy * chart.PieceOutPercent / 100f;

					piece.PieceX		=	divX;
					piece.PieceY		=	divY;
				}
				gp2.Reset();
				gp2.Dispose();

				rotAngle		+=	(double)piece.Angle/2;
			} 
		}

		/// <summary>
		/// Centers each inner label on its piece's mid-angle point on a concentric ellipse scaled
		/// by InnerLabelPosition percent. For example, 50 percent on a 200-wide pie gives an
		/// ellipse 100 wide, inset 50 on each side.
		/// </summary>
		private void calculateInnnerLabelPositions()
		{
			float radiusX	=	2 * chart.RadiusLength;

			float radiusY	=	chart.RadiusLength;
			if(chart.PieType == PieType.Pie3D || chart.PieType == PieType.Doughnut3D)
				radiusY  *=  ((100-chart.Pie3DTension)/100.0f);

			radiusY *=2;

			float percentOffset	=	((100f - chart.InnerLabelPosition) / 200f);
			float percentMul	=	(chart.InnerLabelPosition / 100f);

			RectangleF pieRect2	=	
								new RectangleF(chart.pieLeftCorner.X + (radiusX * percentOffset),
								chart.pieLeftCorner.Y +(radiusY * percentOffset),
								radiusX * percentMul,radiusY * percentMul);
	
			double rotAngle		=	chart.StartAngle;
			for(int i=0; i < chart.PiePieces.Count; i++)
			{
				PiePiece piece				=	chart.PiePieces[i] as PiePiece;

				rotAngle				+=	(double)piece.Angle/2;

				if(rotAngle >360)
				{
					rotAngle			-=	360;
				}
				GraphicsPath gp2		=	new GraphicsPath();
				
				gp2.AddArc(pieRect2, (float)rotAngle, 0.5f);
				PointF newpoint			=	new PointF(gp2.PathPoints[0].X, gp2.PathPoints[0].Y);
				piece.innerLabelLayoutRect.X	=	newpoint.X - (piece.innerLabelLayoutRect.Width/2);
				piece.innerLabelLayoutRect.Y	=	newpoint.Y - (piece.innerLabelLayoutRect.Height/2);

				gp2.Dispose();

				rotAngle		+=	(double)piece.Angle/2;
			}
		}

		/// <summary>
		/// Lets the legend calculators place the plot area around the legend, then applies the
		/// change in the rect's top-left to pieLeftCorner. When the rect moved, the same change is
		/// applied to the legend coordinates and the pieces.
		/// </summary>
		private void CalculateLegendPieSize()
		{
			if(chart.LegendLabels.Count>0)
				chart.legendCalculator.PrepareAndCalculateLegend();
			
			RectangleF occupied	=	chart.plotAreaWLabelsRect;

			chart.legendSpaceCalculator.calcPlotAreaWLegend();

			float newY	=	occupied.Top - chart.plotAreaWLabelsRect.Top,
				newX		=	occupied.Left - chart.plotAreaWLabelsRect.Left;

			chart.pieLeftCorner.X	+=	newX;
			chart.pieLeftCorner.Y	+=	newY;

			if(newX != 0 || newY != 0)
			{
				chart.SpaceCalculator.CorrectLegendCoordsWithOffset(newX, newY);
				this.CorrectPiePieceCoords(newX, newY);
			}
		}

		/// <summary>
		/// Reserves a strip above the pie for the division label: its text height plus a 5-unit gap
		/// is added to both pieLeftCorner and the chart height, and the label sits 5 right of the
		/// pie corner.
		/// </summary>
		public void calculateEntireChartSize()
		{
			SizeF divSize	=	new SizeF(0,0);

			if(chart.DivisionLabel.Length > 0)
			{
				divSize			=	this.CalculateTextSize(chart.DivisionLabel, chart.LabelFont);

				chart.PieDivLabelPosition	=	
					new PointF(chart.pieLeftCorner.X + 5,chart.pieLeftCorner.Y);

				chart.pieLeftCorner.Y	+=	5;	//Distance from division - pie
				chart.pieLeftCorner.Y	+=	divSize.Height;

				chart.size.Height	+=	5;	// Distance from division - pie
				chart.size.Height	+=	divSize.Height;
			}

			// After pie and label layout, the division label can only widen the rect.
			CalculateSinglePieSize();

			/*add the width of the division(if any)*/
			
			if(divSize.Width > chart.plotAreaWLabelsRect.Width)
				chart.plotAreaWLabelsRect.Width	=	divSize.Width;

			if(chart.LegendLabels.Count > 0)
			{
				CalculateLegendPieSize();
			}
			
			// The final rect height is added on top of any division strip already counted in the
			// chart height.
			chart.size.Height += chart.plotAreaWLabelsRect.Height;
			if(chart.size.Width < chart.plotAreaWLabelsRect.Width + chart.ChartMargins.HorizontalMargin)
				chart.size.Width = chart.plotAreaWLabelsRect.Width;
		}
	}
}
