using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Collections;
using System.Globalization;
using MindFusion.Drawing;

namespace MindFusion.Charting
{
	public class PieChart : Chart 
	{
		public PieChart(PieType type)
		{
			SetType(ChartTypes.Pie);

			this.pieType = type;
			this.outerLabels = new ArrayList(1);
			this.innerLabels = new ArrayList(1);

			pieMeasurer = new PieChartMeasurer(this);
			pieSpaceCalculator = new PieSpaceCalculator(this);
			PiePieces = new ArrayList(3);
			pieSegmentPercents = new ArrayList(3);
			pieLeftCorner = new PointF(5f , 5f);
			PieDivLabelPosition = PointF.Empty;

			data = new ArrayList();
			pieceOutIndex = -1;
			divisionCoef = double.NaN;
			divisionLabel = "";
			innerLabelPosition = 50;
			pieMargins = -1f;
			pointerLength = 10f;
			outerLabelType = LabelType.Empty;
			innerLabelType = LabelType.Empty;
			pie3DThickness = 20f;
			pie3DTension = 30;
			pieceOutPercent = 30f;
			doughnutThickness = 50;
			innerLabelFormat = NumberFormat.Fixed_point;
			outerLabelFormat = NumberFormat.Fixed_point;
			labelSuffix = "";
			labelPrefix = "";
			outlinePen = new MindFusion.Drawing.Pen(Color.Black);
			innerLabelBorder = Border.None;
			innerLabelBorderMargin = 3f;
			innerLabelOutline = new MindFusion.Drawing.Pen(Color.Black);
			innerLabelBackground = new MindFusion.Drawing.SolidBrush(Color.LightBlue);
			outerLabelBorder = Border.None;
			outerLabelBorderMargin = 3f;
			outerLabelOutline = new MindFusion.Drawing.Pen(Color.Black);
			outerLabelBackground = new MindFusion.Drawing.SolidBrush(Color.LightBlue);
		}

		protected override Chart CreateChart()
		{
			return new PieChart( this.pieType );
		}

		internal override void InitializeData()
		{
			base.InitializeData();
			// The piece and percent lists are rebuilt on every draw. Their capacity follows the
			// current data count.
			PiePieces = new ArrayList(data.Count);
			pieSegmentPercents = new ArrayList(data.Count);
			pieLeftCorner = new PointF(5f , 5f);
			PieDivLabelPosition = PointF.Empty;
		}

		public override void ClearData()
		{
			base.ClearData();
			emptyLists();
		}

		public override void ClearDataBoundLists()
		{
			base.ClearDataBoundLists();
			emptyLists();
		}

		private void emptyLists()
		{
			data.Clear();
			innerLabels.Clear();
			outerLabels.Clear();
			PiePieces.Clear();
			pieSegmentPercents.Clear();
			pieLeftCorner = new PointF(5f, 5f);
			PieDivLabelPosition = PointF.Empty;
		}

		/// <summary>
		/// Size is only known after a full layout and draw pass, so measuring runs the whole
		/// DrawChart.
		/// </summary>
		public override SizeF CalculateSize()
		{
			DrawChart();
			return this.size;
		}

		internal override void Draw()
		{
			DrawPie();
			// Labels are drawn after the slices so that they appear on top of them.
			if(innerLabelType != LabelType.Empty || outerLabelType != LabelType.Empty)
			{
				DrawLabels();
			}

			DrawTitleAndSubtitle();
			if(legendLabels.Count > 0)
			{
				DrawLegend();
			}
			SizeF chartSize = ChartSize;
			// ChartSize height decides whether the extra red text is drawn at the bottom-left
			// corner.
			if(chartSize.Height > 0) // then we need to draw a warning message
			{
				System.Drawing.Font f = new System.Drawing.Font("Arial", 10, GraphicsUnit.Pixel);
				StringFormat sf = new StringFormat();
				sf.Alignment = StringAlignment.Near;
				sf.LineAlignment = StringAlignment.Far;
				System.Drawing.Brush brush = new System.Drawing.SolidBrush(Color.Red);
				
				g.DrawString("MasterChart Trial Version", f, brush, 0, ChartSize.Height,
					sf);

				brush.Dispose();
				f.Dispose();
			}
		}

		public override void DrawChart()
		{
			base.DrawChart();
			bool dispose = false;

			InitializeData();
			// The validation below may replace these lists. Copies are kept so the caller's lists
			// can be put back once drawing ends, and a later redraw starts from the same input.
			ArrayList backUpData = ((ArrayList)data).Clone() as ArrayList;
			ArrayList backUpLegend = legendLabels.Clone() as ArrayList;
			ArrayList backUpOuter = outerLabels.Clone() as ArrayList;
			ArrayList backUpInner = innerLabels.Clone() as ArrayList;

			if(legendLabels.Count > 0)
				legendLabels = ValidateSingleTextArray(legendLabels);
			if(outerLabels.Count > 0)
				outerLabels = ValidateSingleTextArray(outerLabels);
			if(innerLabels.Count > 0)
				innerLabels = ValidateSingleTextArray(innerLabels);

			
			// create Graphics, if it is null
			if(g == null)
			{
				Bitmap bmp = new Bitmap(100, 100);
				g = new MindFusion.Drawing.GdiGraphics(System.Drawing.Graphics.FromImage(bmp));
				dispose = true;
			}

			// Must run before preparePiePieces, which casts every data entry to double and sizes
			// its labels from the parsed values.
			CompleteAndParseData();
			if(legendLabels.Count > 0)
			{
				PrepareLegend();
			}
			
			preparePiePieces();

			pieMeasurer.CalculateTitleAndSubtitleSize();
			size.Width += titleAndSubtitleSize.Width;
			size.Height += titleAndSubtitleSize.Height;
			// The pie's top-left corner is placed after the margins and shifted down below any
			// title block, before the measurer computes the total chart size from it.
			pieLeftCorner = new PointF(ChartMargins.Left + TopLeftPosition.X, ChartMargins.Top + TopLeftPosition.Y);
			if(titleAndSubtitleSize.Height > 0)
				pieLeftCorner.Y += titleAndSubtitleSize.Height;

			pieMeasurer.calculateEntireChartSize();
			size.Width += ChartMargins.HorizontalMargin;
			size.Height += ChartMargins.Top;
			size.Height += ChartMargins.Bottom;

			// A title wider than the pie and labels sets the chart width.
			if(titleAndSubtitleSize.Width + ChartMargins.HorizontalMargin> size.Width)
				size.Width = titleAndSubtitleSize.Width + ChartMargins.HorizontalMargin;

			if(BackgroundBrush != null)
			{
				RectangleF rect = new RectangleF(TopLeftPosition, size);
				System.Drawing.Brush bkg = BackgroundBrush.CreateGdiBrush(rect);
				g.FillRectangle(bkg, rect);
				bkg.Dispose();
			}

			Draw();

			// restore arraylists, because the graphics may be invalid
			// and we need them to redraw the chart
			outerLabels = backUpOuter;
			innerLabels = backUpInner;
			legendLabels = backUpLegend;
			data = backUpData;

			// Only a Graphics created in this call is dropped. A caller-supplied one is left in
			// place.
			if(dispose)
				g = null;
		}

		protected override void DrawLegendLabelRect(int labelIndex)
		{
			MindFusion.Drawing.Brush b = getBrush(labelIndex);
			DrawLegendLabelSquare(labelIndex,outlinePen, b);
		}

		internal override void CompleteAndParseData()
		{
			// Runs backwards so that RemoveAt only shifts entries that have already been visited.
			for(int i = data.Count -1 ; i >= 0 ; i--)
			{
				if(data[i] == null)
					data.RemoveAt(i);
			}

			for(int i = 0 ; i < data.Count ; i++)
			{
				// Null entries are already removed. Every remaining entry is stored as a double,
				// because the slice code later unboxes each item with a plain (double) cast.
				string s = System.Convert.ToString(data[i], new CultureInfo(""));
				Double d = Convert.ToDouble(s);
				data[i] = d;
			}
		}

		private SizeF getLabelLayoutRectSize(string label, Border labelBorder, float borderMargin)
		{
			SizeF size = ChartMeasurer.CalculateTextSize(label, LabelFont);
			if(labelBorder != Border.None)
			{
				size = SpaceCalculator.AddLabelBorder(size, labelBorder, borderMargin);
			}

			return size;
		}

		private void preparePiePieces()
		{
			if(data.Count > 0)
				CalculatePieParts();
			this.PiePieces = new ArrayList(pieSegmentPercents.Count);

			for(int i = 0; i < pieSegmentPercents.Count; i++)
			{
				PiePiece piece = new PiePiece();
				piece.index = i;
				// An index at or past the piece count pulls every piece out, not just one. A
				// negative index never matches, so no piece is pulled.
				if(pieceOutIndex == i || pieceOutIndex >= pieSegmentPercents.Count)
				{
					piece.Line = true;
					piece.pieceOut = true;
				}
				piece.PieceBrush = getBrush(i);
				// The stored fraction is in the range 0..1, so the slice angle is in degrees, e.g.
				// 0.25 gives 90.
				piece.angle = 360.0 * ((double)pieSegmentPercents[i]);


				switch(outerLabelType)
				{
					case LabelType.CustomText:
						if(i < outerLabels.Count)
							piece.outerLabel = outerLabels[i].ToString();
						break;
					case LabelType.Data:
						if(double.IsNaN(this.divisionCoef))
						{
							piece.outerLabel = formatNumber((double)data[i], this.outerLabelFormat, this.labelPrefix, this.labelSuffix);
						}
						else
						{
							// The divided value is used only when the coefficient is above 1.
							// Otherwise this branch leaves the label unset.
							if(divisionCoef > 1)
								piece.outerLabel = formatNumber(((double)data[i] / divisionCoef),
									this.outerLabelFormat,this.labelPrefix, this.labelSuffix);
						}
						break;
					case LabelType.Percents:
						double percent = (double)this.pieSegmentPercents[i];
						string nr = formatNumber(percent * 100, this.outerLabelFormat, labelPrefix, labelSuffix);
						// The percent sign is added after the suffix, so a suffix "x" gives
						// "25.00x%".
						nr = nr.Insert(nr.Length, "%");
						piece.outerLabel = nr;
						break;
				}

				// A label stays empty when no text applies, e.g. a custom-text index past the end
				// of the label list. Empty labels get no layout size.
				if(piece.outerLabel.Length > 0)
				{
					piece.outerLabelLayoutRect.Size = getLabelLayoutRectSize(piece.OuterLabel, Border.None, outerLabelBorderMargin);
					if(OuterLabelBorder != Border.None)
					{
						piece.outerLabelLayoutRect.Size =
							SpaceCalculator.AddLabelBorder(piece.outerLabelLayoutRect.Size, OuterLabelBorder, OuterLabelBorderMargin);
					}

				}
				
				switch(innerLabelType)
				{
					case LabelType.CustomText:
						if(innerLabels.Count > i)
							piece.innerLabel = innerLabels[i].ToString();
						break;
					case LabelType.Data:
						if(double.IsNaN(this.divisionCoef))
						{
							piece.innerLabel = formatNumber((double)data[i], innerLabelFormat, labelPrefix, labelSuffix);
						}
						else
						{
							if(divisionCoef > 1)
								piece.innerLabel = formatNumber(((double)data[i] / divisionCoef),
									this.innerLabelFormat,this.labelPrefix, this.labelSuffix);
						}
						break;
					case LabelType.Percents:
						double percent = (double)this.pieSegmentPercents[i];
						string nr = formatNumber(percent * 100, this.innerLabelFormat, labelPrefix, labelSuffix);
						nr = nr.Insert(nr.Length, "%");
						piece.innerLabel = nr;
						break;
				}
				
				if(piece.innerLabel.Length > 0)
				{
					piece.innerLabelLayoutRect.Size = getLabelLayoutRectSize(piece.InnerLabel, Border.None, innerLabelBorderMargin);
					if(InnerLabelBorder != Border.None)
					{
						piece.innerLabelLayoutRect.Size = SpaceCalculator.AddLabelBorder(piece.innerLabelLayoutRect.Size,
							InnerLabelBorder, InnerLabelBorderMargin);
					}

				}
				
				this.PiePieces.Add(piece);
			}
		}

		private void DrawLabels()
		{
			for(int i = 0; i < PiePieces.Count; i++)
			{
				PiePiece piece;
				piece = PiePieces[i] as PiePiece;

				// The label brush spans the whole chart rect, so gradient brushes stay continuous
				// across labels.
				System.Drawing.Brush brush = LabelBrush.CreateGdiBrush(ChartRect);

				if(InnerLabelBorder != Border.None)
				{
					DrawLabelBorder(InnerLabelBorder, piece.InnerLabelLayoutRect, InnerLabelOutline, InnerLabelBackground);
				}

				StringFormat sf = new StringFormat();
				sf.Alignment = StringAlignment.Center;
				sf.LineAlignment = StringAlignment.Center;
				g.DrawString(piece.InnerLabel, LabelFont, brush, piece.InnerLabelLayoutRect, sf);

                        System.Drawing.Pen outlinePen = this.outlinePen.CreateGdiPen();
				// With multicoloured labels, the outer label takes its slice's brush. The inner
				// label always uses LabelBrush.
				if(MultiColoredLabels)
					brush = piece.PieceBrush.CreateGdiBrush(ChartRect);
				
				// The pointer line is drawn only for pieces that have outer text.
				if(piece.OuterLabel.Length > 0)
				{
					g.DrawLine(outlinePen, piece.StartPoint, piece.EndPoint);
				}
				
				if(OuterLabelBorder != Border.None)
				{
					DrawLabelBorder(OuterLabelBorder, piece.OuterLabelLayoutRect, OuterLabelOutline, OuterLabelBackground);
				}
				
				g.DrawString(piece.OuterLabel, LabelFont, brush, piece.OuterLabelLayoutRect, sf);
				
				brush.Dispose();
			}
			
		}

		
		internal int DrawPieCenter()
		{
			PiePiece piece;
			double s = startAngle;
			float width, height;
			int hitIndex = -1;

			// draw pie
			width = 2 * radiusLength;
			height = radiusLength;

			// Tension flattens the ellipse vertically to give the 3D tilt. With radius 100 and
			// tension 30, the height is 100 * 0.7 * 2 = 140 against a width of 200.
			if(pieType == PieType.Pie3D)
				height *= (100 - pie3DTension) / 100f;

			height *= 2;

			RectangleF border = new RectangleF(pieLeftCorner, new SizeF(width, height));
			// The division label is drawn only when set, at the position the measurer computed.
			if(divisionLabel.Length > 0)
			{
				System.Drawing.Brush tracker = LabelBrush.CreateGdiBrush(border);
				g.DrawString(divisionLabel, LabelFont, tracker, PieDivLabelPosition);
				tracker.Dispose();
			}
			
			for(int i = 0; i < PiePieces.Count; i++)
			{

				piece = PiePieces[i] as PiePiece;

				GraphicsPath path = new GraphicsPath();

				if(piece.PieceOut)
				{
					RectangleF outBorder = new RectangleF(pieLeftCorner, new SizeF(width, height));
					// The offset direction is the slice's middle angle, so the piece moves outward
					// along its bisector.
					outBorder = getOutPiecePos(outBorder, pieceOutPercent, (float)s + (float)piece.Angle / 2.0f);
					path.AddPie(outBorder.X, outBorder.Y, outBorder.Width, outBorder.Height,
						(float)s, (float)piece.Angle);
				}
				else
				{
                    path.AddPie(border.X, border.Y, border.Width, border.Height,
								(float)s, (float)piece.Angle);
				}
			
				// pathOperator fills and outlines the path. Its true result marks the piece that
				// is hit.
				if(pathOperator(path, piece.PieceBrush, outlinePen))
					hitIndex = i;

				path.Dispose();
				s = s + piece.Angle;
				// Keeps the running start angle within 0..360 so that the float casts stay small.
				if(s > 360.0)
					s = s - 360.0;
			}

			return hitIndex;
		}

		internal int DrawDoughnutCenters()
		{
			PiePiece piece;
			double s;
			int hitIndex = -1;
			float width, height;
			float coef = 1.0f;

			s = startAngle;

			// draw pies
			width = 2 * radiusLength;
			height = radiusLength;

			if(pieType == PieType.Doughnut3D)
				coef = (100 - pie3DTension) / 100f;

			height *= coef;

			height *= 2;

			float innerRad = DoughnutThickness / 100f;
			RectangleF border = new RectangleF(pieLeftCorner, new SizeF(width, height));
            // The inner ellipse is inset by DoughnutThickness percent of the radius on each side,
            // scaled vertically by the same 3D coefficient. With radius 100 and thickness 50, it
            // starts 50 in from the corner and measures 100 wide.
            RectangleF innerBorder = new RectangleF(pieLeftCorner.X + radiusLength * innerRad,
														pieLeftCorner.Y + radiusLength * innerRad * coef,
														width * (1 - innerRad), height * (1 - innerRad));

			if(divisionLabel.Length > 0)
			{
				System.Drawing.Brush tracker = LabelBrush.CreateGdiBrush(border);
				g.DrawString(divisionLabel, LabelFont, tracker, PieDivLabelPosition);
				tracker.Dispose();
			}
			
			for(int i = 0; i < PiePieces.Count; i++)
			{
				
				piece = PiePieces[i] as PiePiece;

				// deal with eventual rounding problems on last piece drawn
				if(i == PiePieces.Count - 1 && s + piece.Angle > 360.0)
					s = s - 360.0;

				GraphicsPath path = new GraphicsPath();
				path.StartFigure();

				if(piece.PieceOut)
				{
					RectangleF gp = getOutPiecePos(border, pieceOutPercent, (float)s + (float)piece.Angle / 2.0f);
					RectangleF ip = innerBorder;
					ip.Offset(gp.X - border.X, gp.Y - border.Y);
					path.AddArc(gp, (float)s, (float)piece.Angle);
					// Reversing the first arc makes the second arc join at the correct end. The
					// two arcs plus CloseFigure then trace one ring segment instead of a crossing
					// bow-tie.
					path.Reverse();
					path.AddArc(ip, (float)s, (float)piece.Angle);
				}
				else
				{
					path.AddArc(innerBorder.X, innerBorder.Y, innerBorder.Width, innerBorder.Height,
						(float)s, (float)piece.Angle);
					path.Reverse();
					path.AddArc(border.X, border.Y, border.Width, border.Height,
						(float)s, (float)piece.Angle);
				}

				path.CloseFigure();
				if(pathOperator(path, piece.PieceBrush, outlinePen))
					hitIndex = i;

				path.Dispose();
				s = s + piece.Angle;
				if(s > 360.0)
					s = s - 360.0;
			}
			
			return hitIndex;
		}

		internal int Draw3DCharts()
		{
			PiePainter painter = new PiePainter();
			int hitIndex = -1;

			// calculate height
			float width = radiusLength;
			
			width *= (100 - pie3DTension) / 100f;

			// The lower ellipse sits pie3DThickness below the top position. The painter uses it
			// with the thickness to draw the side walls and the top face.
			RectangleF pieDown = new RectangleF(pieLeftCorner.X, pieLeftCorner.Y + pie3DThickness,
				radiusLength * 2, width * 2);

            // The same inset rule as the 2D doughnut is applied to the lower ellipse for the inner
            // wall.
            float innerRad = doughnutThickness / 100.0f;
			RectangleF innerDownP = new RectangleF(
				pieDown.X + radiusLength * innerRad,
				pieDown.Y + width * innerRad,
				pieDown.Width * (1 - innerRad),
				pieDown.Height * (1 - innerRad)
				);
									   
			
			float[] starts = new float[PiePieces.Count];
			bool[] outs = new bool[PiePieces.Count];
			MindFusion.Drawing.Brush[] colors = new MindFusion.Drawing.Brush[PiePieces.Count];
			MindFusion.Drawing.Brush[] outlineColors = new MindFusion.Drawing.Brush[PiePieces.Count];
			double s = startAngle;
			int count;

			PiePiece piece;
			
			// get parametwers for each piece
			for(count = 0; count < PiePieces.Count; count++)
			{
				piece = PiePieces[count] as PiePiece;
				colors[count] = piece.PieceBrush;
				outlineColors[count] = piece.PieceBrush;
				// Start angles are accumulated without wrapping, so they can exceed 360 for later
				// pieces.
				starts[count] = (float)s;
				s+= piece.Angle;
				outs[count] = piece.PieceOut;

			}
			MindFusion.Drawing.SolidBrush darkBrush = new MindFusion.Drawing.SolidBrush(Color.Gray);
			MindFusion.Drawing.SolidBrush lightBrush = new MindFusion.Drawing.SolidBrush(Color.LightGray);

			
			if(pieType == PieType.Pie3D)
			{
				hitIndex = painter.drawPies(pathOperator, pieDown, starts, colors, outlineColors, outs,
					pieceOutPercent, pie3DThickness, darkBrush, lightBrush, outlinePen);
			}
			else
			{
				hitIndex = painter.drawDoughnuts(pathOperator, pieDown, innerDownP, starts, colors,
					outlineColors,outs, pieceOutPercent, pie3DThickness, darkBrush, lightBrush, outlinePen);
			}
			return hitIndex;
		}

		private int DrawPie()
		{
			int hitIndexPie = -1;
			// 3D pies and doughnuts share one painter path. Each 2D type has its own method.
			if(pieType == PieType.Pie3D || pieType == PieType.Doughnut3D)
			{
				hitIndexPie = Draw3DCharts();
			}
			if(pieType == PieType.Pie2D)
			{
				hitIndexPie = DrawPieCenter();
			}
			if(pieType == PieType.Doughnut2D)
			{
				hitIndexPie = DrawDoughnutCenters();
			}
			return hitIndexPie;

		}

		private void CalculatePieParts()
		{
			// Each slice's share is its absolute value divided by the sum of absolute values, so
			// negative numbers still get a positive slice. For data 10, -30, 60 the sum is 100,
			// the parts are 0.1, 0.3 and 0.6, and preparePiePieces turns them into 36, 108 and 216
			// degrees.
			double[] parts = new double[data.Count];
			double sum = 0.0f;
			foreach(double dbl in data)
			{
				sum += System.Math.Abs(dbl);
			}
			double d;
			if(sum > 0.0f)
			{
				for(int i = 0; i < data.Count; i++)
				{
					d = (double)data[i];
					parts[i] = System.Math.Abs(d) / sum;
				}
			}
			else
			{
				for(int i = 0 ; i < data.Count ; i++)
				{
					parts[i] = 1.0f;
				}
			}
			pieSegmentPercents.AddRange(parts);
		}

		/// <summary>
		/// Returns rect shifted toward the rim at the given angle. A one-degree arc ending at that
		/// angle yields the rim point, and the rect moves outCoefficient percent of the
		/// centre-to-rim vector. With radius 100 and 30 percent, the slice moves 30 units outward.
		/// </summary>
		internal RectangleF getOutPiecePos(RectangleF rect, float outCoefficient,
			float angle)
		{
			float x = rect.X + rect.Width / 2;
			float y = rect.Y + rect.Height / 2;
			GraphicsPath path = new GraphicsPath();
			// calculate x and y of outer end of slice
			path.AddArc(rect, angle - 1, 1);
			PointF point = path.GetLastPoint();
			path.Dispose();
			float deltaX = point.X - x;
			float deltaY = point.Y - y;
			rect.Offset(deltaX * outCoefficient / 100, deltaY * outCoefficient / 100);
			return rect;
		}

		public override ChartElement HitTest(int x, int y)
		{
			base.HitTest (x, y);

			// Hit testing repeats the pie drawing pass. pathOperator reports a hit for each path,
			// and when several match, the later piece wins because it overwrites the index.
			int hitPiece = DrawPie();
			// The index is checked against PiePieces, because the pieces can be rebuilt between
			// draws.
			if(hitPiece > -1 && hitPiece < PiePieces.Count)
			{
				return PiePieces[hitPiece] as PiePiece;
			}
			return null;
		}

		public PiePiece HitTestPie(int x, int y)
		{
			ChartElement chartElement = HitTest(x, y);
			if(chartElement != null)
				return (chartElement as PiePiece);

			return null;
		}

		#region properties

		/// <summary>
		/// Sets or gets Margin property. If set to a value less than
		/// zero the margin of this PieChart will be automatically
		/// calculated both around the pie and around the labels of the chart.
		/// If Margin is set to a value >= 0, PieMargin
		/// will be set to 0.
		/// </summary>
		public float PieMargins
		{
			get
			{
				return pieMargins;
			}
			set
			{
				pieMargins = value;
			}
		}
		/// <summary>
		/// Gets or sets LabelSuffix property. The suffix will be appended
		/// to all text labels of this PieChart.
		/// </summary>
		public string LabelSuffix
		{
			get
			{
				return labelSuffix;
			}
			set
			{
				labelSuffix = value;
			}
		}
		/// <summary>
		/// Gets or sets LabelPrefix property. The prefix will be prepended
		/// to all text labels of this PieChart.
		/// </summary>
		public string LabelPrefix
		{
			get
			{
				return labelPrefix;
			}
			set
			{
				labelPrefix = value;
			}
		}
		/// <summary>
		/// Gets or sets the Pen that is used to draw the
		/// Labels' lines and the outline of the pie.
		/// </summary>
		public MindFusion.Drawing.Pen OutlinePen
		{
			get
			{
				return this.outlinePen;
			}
			set
			{
				this.outlinePen = value;
			}
		}
		/// <summary>
		/// Gets or sets the NumberFormat that is used to format the numbers of inner labels.
		/// </summary>
		public NumberFormat InnerLabelFormat
		{
			get
			{
				return this.innerLabelFormat;
			}
			set
			{
				this.innerLabelFormat = value;
			}
		}
		/// <summary>
		/// Gets or sets the NumberFormat that is used to format the numbers of outer labels
		/// </summary>
		public NumberFormat OuterLabelFormat
		{
			get
			{
				return this.outerLabelFormat;
			}
			set
			{
				this.outerLabelFormat = value;
			}
		}
		/// <summary>
		/// Gets or sets the PointerLength property. If set to a positive value
		/// this value will be the length of the pointer that will be drawn
		/// from the pie to the outer label. Labels will be positioned at the end of the
		/// pointers. If set to a negative value the Labels will be positioned
		/// directly on the pie chart. Default value is 10.
		/// </summary>
		public float PointerLength
		{
			get
			{
				return pointerLength;
			}
			set
			{
				pointerLength = value;
			}
		}
		/// <summary>
		/// Gets or sets the InnerLabelPosition. This property can have values
		/// between zero and one hundred. It represents the distance
		/// of the inner label from the center of the Pie, compared to the radius
		/// of the pie. If set to 100 the label will located at the
		/// most outer part of the pie. Default value is 50.
		/// </summary>
		public int InnerLabelPosition
		{
			get
			{
				return this.innerLabelPosition;
			}
			set
			{
				this.innerLabelPosition = value;
			}
		}
		
		/// <summary>
		/// Gets or sets the PieceOutIndex. This value is the index of
		/// the piece that will be thrown out of the pie. If this property is
		/// set to a value less than zero, no piece will be thrown out. If it is
		/// set to a value greater than or equal to the number of pieces
		/// in the PieChart, all pieces will be thrown out.
		/// Default value is -1.
		/// </summary>
		public int PieceOutIndex
		{
			get
			{
				return this.pieceOutIndex;
			}
			set
			{
				this.pieceOutIndex = value;
			}
		}
		/// <summary>
		/// Gets or sets the PieceOutPercent. If this value is 50, the piece
		/// defined by PieceOutIndex will be between the original pie and
		/// the position of the pie, where it should be translated.
		/// Default value is 30.
		/// </summary>
		public float PieceOutPercent
		{
			get
			{
				return this.pieceOutPercent;
			}
			set
			{
				this.pieceOutPercent = value;
			}
		}
		/// <summary>
		/// Gets or sets the height of the 3D-pie, if Pie3D or Doughnut3D is
		/// the pieType.
		/// </summary>
		public float Pie3DThickness
		{
			get
			{
				return this.pie3DThickness;
			}
			set
			{
				this.pie3DThickness = value;
			}
		}
		/// <summary>
		/// Gets or sets the tension of the 3D figures. This value should be between
		/// 0 and 100, 100 means no 3D effect (the Pie is 2D).
		/// </summary>
		public int Pie3DTension
		{
			get
			{
				return this.pie3DTension;
			}
			set
			{
				this.pie3DTension = value;
			}
		}
		/// <summary>
		/// Gets or sets the start angle of the pie.
		/// </summary>
		public float StartAngle
		{
			get
			{
				return this.startAngle;
			}
			set
			{
				this.startAngle = value;
			}
		}
		/// <summary>
		/// Gets or sets the data of the Pie.
		/// </summary>
		public IList Data
		{
			get
			{
				return data;
			}
			set
			{
				// The incoming list is copied, so later changes to the caller's list do not reach
				// the chart.
				this.data = Utilities.CopyToValueList(value);
			}
		}
		/// <summary>
		/// Gets or sets the divison coefficient. Setting it to a positive value
		/// greater than one the Pie labels are divided by this value.
		/// </summary>
		public double DivisionCoef
		{
			get
			{
				return this.divisionCoef;
			}
			set
			{
				this.divisionCoef = value;
			}
		}
		/// <summary>
		/// Gets or sets text that will be drawn near the pie when
		/// the labels are divided by DivisionCoef. Default is an
		/// empty string.
		/// </summary>
		public string DivisionLabel
		{
			get
			{
				return this.divisionLabel;
			}
			set
			{
				this.divisionLabel = value;
			}
		}
		/// <summary>
		/// Gets or sets LabelType of the outer labels.
		/// </summary>
		public LabelType OuterLabelType
		{
			get
			{
				return this.outerLabelType;
			}
			set
			{
				this.outerLabelType = value;
			}
		}
		/// <summary>
		/// Gets or sets LabelType of the inner labels.
		/// </summary>
		public LabelType InnerLabelType
		{
			get
			{
				return this.innerLabelType;
			}
			set
			{
				this.innerLabelType = value;
			}
		}
		/// <summary>
		/// Gets or sets PieType of this Chart. Changing this will also
		/// redraw the chart.
		/// </summary>
		public PieType PieType
		{
			get
			{
				return this.pieType;
			}
			set
			{
				this.pieType = value;
				// Assigning a type triggers a full redraw immediately.
				DrawChart();
			}
		}
		/// <summary>
		/// Gets or sets RadiusLength property. This property defines
		/// the radius of the Pie.
		/// </summary>
		public float RadiusLength
		{
			get
			{
				return this.radiusLength;
			}
			set
			{
				this.radiusLength = value;
			}
		}
		/// <summary>
		/// Gets or sets the InnerLabels of this Chart.
		/// </summary>
		public IList InnerLabels
		{
			get
			{
				return innerLabels;
			}
			set
			{
				this.innerLabels = MindFusion.Charting.Utilities.CopyToValueList(value);
			}
		}
		/// <summary>
		/// Gets or sets the OuterLabels of this Chart.
		/// </summary>
		public IList OuterLabels
		{
			get
			{
				return outerLabels;
			}
			set
			{
				this.outerLabels = MindFusion.Charting.Utilities.CopyToValueList(value);
			}
		}
		/// <summary>
		/// Gets or sets DoughnutThickness. This value should be between
		/// zero and 100. Default value is 50.
		/// </summary>
		public int DoughnutThickness
		{
			get
			{
				return doughnutThickness;
			}
			set
			{
				doughnutThickness = value;
			}
		}
		/// <summary>
		/// Gets or sets InnerLabelBorder. A border will be drawn around the
		/// label of each slice according to the value of this property. It they are other
		/// inner labels border must have the same value.
		/// </summary>
		public Border InnerLabelBorder
		{
			get
			{
				return innerLabelBorder;
			}
			set
			{
				innerLabelBorder = value;
			}
		}
		/// <summary>
		/// Gets or sets the InnerLabelOutline. This Pen will be used, to draw
		/// the border around the inner Label.
		/// </summary>
		public MindFusion.Drawing.Pen InnerLabelOutline
		{
			get
			{
				return innerLabelOutline;
			}
			set
			{
				innerLabelOutline = value;
			}
		}
		/// <summary>
		/// Gets or sets the brush, used to draw the background of the inner label border.
		/// </summary>
		public MindFusion.Drawing.Brush InnerLabelBackground
		{
			get
			{
				return innerLabelBackground;
			}
			set
			{
				innerLabelBackground = value;
			}
		}
		/// <summary>
		/// Gets or sets the InnerLabelBorderMargin.
		/// </summary>
		public float InnerLabelBorderMargin
		{
			get
			{
				return innerLabelBorderMargin;
			}
			set
			{
				innerLabelBorderMargin = value;
			}
		}
		/// <summary>
		/// Gets or sets the OuterLabelBorder. This property defines the borders of
		/// all outer labels of this PieChart. If any other outer labels borders
		/// are already defined this must have the same value.
		/// </summary>
		public Border OuterLabelBorder
		{
			get
			{
				return outerLabelBorder;
			}
			set
			{
				outerLabelBorder = value;
			}
		}
		/// <summary>
		/// Gets or sets the OuterLabelOutline. This Pen will be used, to draw
		/// the border around the outer Label of this PieChart.
		/// </summary>
		public MindFusion.Drawing.Pen OuterLabelOutline
		{
			get
			{
				return outerLabelOutline;
			}
			set
			{
				outerLabelOutline = value;
			}
		}
		/// <summary>
		/// Gets or sets the Brush that will be used to draw the background of
		/// the outer label border.
		/// </summary>
		public MindFusion.Drawing.Brush OuterLabelBackground
		{
			get
			{
				return outerLabelBackground;
			}
			set
			{
				outerLabelBackground = value;
			}
		}
		/// <summary>
		/// Gets or sets the OuterLabelBorderMargin. This value is the distance
		/// beetween the text label and the border of the label.
		/// </summary>
		public float OuterLabelBorderMargin
		{
			get
			{
				return outerLabelBorderMargin;
			}
			set
			{
				outerLabelBorderMargin = value;
			}
		}
		

		
		#endregion

		internal override SpaceCalculator SpaceCalculator
		{
			get {return pieSpaceCalculator;}
		}

		internal override ChartMeasurer ChartMeasurer
		{
			get
			{
				return pieMeasurer;
			}
		}

		#region fields

		private IList data;

		private float pieMargins;

		private LabelType outerLabelType;
		private LabelType innerLabelType;
		private PieType pieType;

		private MindFusion.Drawing.Pen outlinePen;

		private float pie3DThickness;
		private int pie3DTension;
		private int innerLabelPosition;

		private ArrayList outerLabels;
		private ArrayList innerLabels;

		private float pointerLength;
		private int pieceOutIndex;
		private float pieceOutPercent;
		private float startAngle;
		private double divisionCoef;
		private string divisionLabel;

		private float radiusLength = 100;
		
		
		internal ArrayList PiePieces;
		private ArrayList pieSegmentPercents;
		internal PointF pieLeftCorner;
		internal PointF PieDivLabelPosition;

		private PieChartMeasurer pieMeasurer;
		private PieSpaceCalculator pieSpaceCalculator;

		private NumberFormat innerLabelFormat;
		private NumberFormat outerLabelFormat;

		private string labelSuffix;
		private string labelPrefix;

		private int doughnutThickness; // in %-s

		private Border innerLabelBorder;
		private MindFusion.Drawing.Pen innerLabelOutline;
		private MindFusion.Drawing.Brush innerLabelBackground;
		private float innerLabelBorderMargin;

		private Border outerLabelBorder;
		private MindFusion.Drawing.Pen outerLabelOutline;
		private MindFusion.Drawing.Brush outerLabelBackground;
		private float outerLabelBorderMargin;

		#endregion

		public override object Clone()
		{
			PieChart chart = (base.Clone() as PieChart);

			// An empty source list is not copied, so the clone keeps whatever list base.Clone gave
			// it.
			if(this.data.Count > 0)
				chart.data = MindFusion.Charting.Utilities.CopyToValueList(data);
			chart.innerLabelFormat = innerLabelFormat;
			chart.outerLabelFormat = outerLabelFormat;
			chart.divisionCoef = divisionCoef;
			chart.divisionLabel = divisionLabel;
			chart.innerLabelPosition = innerLabelPosition;
			if(innerLabels.Count > 0)
				chart.innerLabels = MindFusion.Charting.Utilities.CopyToValueList(innerLabels);
			chart.innerLabelType = innerLabelType;
			chart.labelPrefix = labelPrefix;
			chart.labelSuffix = labelSuffix;
			if(this.outerLabels.Count > 0)
				chart.outerLabels = MindFusion.Charting.Utilities.CopyToValueList(outerLabels);
			chart.outerLabelType = outerLabelType;
			// The pen is shared by reference between the original and the clone.
			chart.outlinePen = this.outlinePen;
			chart.pie3DTension = pie3DTension;
			chart.pie3DThickness = pie3DThickness;
			chart.pieceOutIndex = pieceOutIndex;
			chart.pieceOutPercent = pieceOutPercent;
			chart.pieMargins = pieMargins;
			chart.pointerLength = pointerLength;
			chart.radiusLength = radiusLength;
			chart.startAngle = startAngle;

			return chart;
		}
	}
}
