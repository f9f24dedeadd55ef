/*
 * Paints the bars of a bar chart on the chart's graphics as flat rectangles, pseudo-3D boxes or
 * shaded cylinders, and reports whether painting happened through the bool results of
 * chart.pathOperator. DrawHorBars and DrawVertBars sort every bar by its sign and by its side of
 * an axis start coordinate into four passes. Between the passes they call the 3D axis painters, so
 * the order of the passes decides which bars cover which axis planes. The single-bar methods build
 * GDI+ paths from the shared chart values barWidthCalc, Depth3D, CylinderTension and AxisPen. The
 * cylinder methods shade their shapes with five-stop gradients whose colors come from
 * GetShadowColor.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Drawing2D;
using MindFusion.Drawing;
using ColorBlend = MindFusion.Drawing.ColorBlend;

namespace MindFusion.Charting
{
	/// <summary>
	/// Bar painter built on AxesPainter, but every 3D axis it needs is drawn through
	/// chart.axesPainter; bar labels are left to chart.barLabelsPainter.
	/// </summary>
	internal class BarPainter : AxesPainter
	{
		// Starting the whole drawing process...
		//------------------------------------------------------
		BarChart chart;
		/// <summary>
		/// Passes the chart to AxesPainter and also keeps it as a BarChart, so bar-only members
		/// such as bars, barWidthCalc and Cylinder are reachable without casts.
		/// </summary>
		public BarPainter(BarChart chart):
			base(chart)
		{
			this.chart = chart;
		}

		// Drawing the bars...
		//------------------------------------------------------
		internal void DrawHorBars()
		{
			// Paints horizontal bars in four passes: negative bars with topLeft.Y at or below
			// XAxis_StartCoord.Y, then positive ones there, then negative bars above it, then
			// positive ones above it. The two tests in each pass are complements of the tests in
			// the other passes, so each bar is painted exactly once. 3D axis planes are drawn
			// between the passes when depth3DSpace is positive. Labels are drawn last, so they lie
			// over every bar.
			bool hasBrushed = false;
			for(int x = 0; x < chart.bars.Count; x++)
			{
				Bar drawnBar = chart.bars[x] as Bar;
				// A bar counts as negative when bValue < 0, or when bValue is exactly 0 and the Y
				// data type is Negative; for example, a zero bar in a Negative chart goes to the
				// negative passes.
				if( (drawnBar.bValue < 0)||( drawnBar.bValue == 0 && chart.yDataType == DataType.Negative) )
					hasBrushed = false;
				else
					hasBrushed = true;
				// Pass one; each bar goes to DrawHorCylinder when chart.Cylinder is set, otherwise
				// to DrawHorBar, and this choice is repeated in every pass.
				if(!hasBrushed && drawnBar.topLeft.Y >= chart.XAxis_StartCoord.Y)
				{
						if(!chart.Cylinder)
							DrawHorBar(drawnBar);										
						else 
							DrawHorCylinder(drawnBar);
				}
			}		
			// The first vertical 3D axis plane goes after the first group, so bars painted later
			// lie over it.
			if (chart.depth3DSpace > 0)
				chart.axesPainter.DrawY_3DAxes(true, chart.countOfSeries , 0);
			for(int x = 0; x < chart.bars.Count; x++)
			{
				Bar drawnBar = chart.bars[x] as Bar;
				// Same sign test as above, written for the positive side; hasBrushed only carries
				// this test and ignores the return values of the drawing calls.
				if( (drawnBar.bValue > 0)||(drawnBar.bValue == 0 && chart.yDataType != DataType.Negative) )
					hasBrushed = true;
				else
					hasBrushed = false;
				if(hasBrushed && drawnBar.topLeft.Y >= chart.XAxis_StartCoord.Y)
				{
						if(!chart.Cylinder)
							DrawHorBar(drawnBar);						
						else 
							DrawHorCylinder(drawnBar);			
				}
			}
			// Both horizontal 3D axis planes sit between the bars at or below the axis start line
			// and the bars above it.
			if (chart.depth3DSpace > 0)
			{
				chart.axesPainter.DrawX_3DAxes(true, chart.countOfSeries, 0);
				chart.axesPainter.DrawX_3DAxes(false, chart.countOfSeries, 0);
			}
			for(int x = 0; x < chart.bars.Count; x++)
			{				
				Bar drawnBar = chart.bars[x] as Bar;
				if((drawnBar.bValue < 0 )|| (drawnBar.bValue == 0 && chart.yDataType == DataType.Negative) )
					hasBrushed = false;
				else
					hasBrushed = true;
				// Pass three: bars whose top edge lies above XAxis_StartCoord.Y in screen
				// coordinates (smaller Y).
				if(!hasBrushed && drawnBar.topLeft.Y < chart.XAxis_StartCoord.Y)
				{
						if(!chart.Cylinder)
							DrawHorBar(drawnBar);						
						else 
							DrawHorCylinder(drawnBar);						
				}
			}
			// The second vertical 3D axis plane goes before the last group, so only the positive
			// bars above the line cover it.
			if (chart.depth3DSpace > 0)
				chart.axesPainter.DrawY_3DAxes(false, chart.countOfSeries, 0);
			for(int x = 0; x < chart.bars.Count; x++)
			{
				Bar drawnBar = chart.bars[x] as Bar;
				if((drawnBar.bValue > 0 )|| (drawnBar.bValue == 0 && chart.yDataType != DataType.Negative) )
					hasBrushed = true;
				else
					hasBrushed = false;
				if(hasBrushed && drawnBar.topLeft.Y < chart.XAxis_StartCoord.Y)
				{
						if(!chart.Cylinder)
							DrawHorBar(drawnBar);						
						else 
							DrawHorCylinder(drawnBar);						
				}
			}
			// The secondary Y 3D axis is drawn only when there is Y2 data and depth; it comes
			// after all bars, so it lies over them.
			if (chart.Y2Data.Count > 0 && chart.depth3DSpace > 0)
				chart.axesPainter.DrawY2_3DAxes();

			//draw labels of bars
			//--------------------------------
			if(chart.InnerLabelType != LabelType.Empty || chart.TopLabelType != LabelType.Empty)
				chart.barLabelsPainter.DrawInnerAndTopLabel();
		}
			
		/// <summary>
		/// Vertical counterpart of DrawHorBars: it splits the bars on topLeft.X against
		/// YAxis_StartCoord.X instead of Y, and it swaps the X and Y 3D axis calls. Bars left of
		/// the start line are painted first, negative before positive in each half, and labels are
		/// painted last.
		/// </summary>
		internal void DrawVertBars()
		{
			bool hasBrushed = false;
			for(int x = 0; x < chart.bars.Count; x++)
			{
				Bar drawnBar = chart.bars[x] as Bar;
				if((drawnBar.bValue < 0)||( drawnBar.bValue == 0 && chart.yDataType == DataType.Negative ))
					hasBrushed = false;
				else
					hasBrushed = true;
				// Pass one: negative bars whose left edge lies left of the Y axis start.
				if(!hasBrushed && drawnBar.topLeft.X < chart.YAxis_StartCoord.X)
				{
						if(!chart.Cylinder)
						{
							DrawVertBar(drawnBar);	
						}
						else 
							DrawVertCylinder(drawnBar);					
				}
			}			
			// The first horizontal 3D axis plane sits under every bar painted after it.
			if (chart.depth3DSpace > 0)
				chart.axesPainter.DrawX_3DAxes(true, chart.countOfSeries, 0);
			for(int x = 0; x < chart.bars.Count; x++)
			{	
				
				Bar drawnBar = chart.bars[x] as Bar;
				if((drawnBar.bValue > 0 )||(drawnBar.bValue == 0 && chart.yDataType != DataType.Negative) )
					hasBrushed = true;
				else
					hasBrushed = false;
				if(hasBrushed && drawnBar.topLeft.X < chart.YAxis_StartCoord.X)
				{

						if(!chart.Cylinder)
						{
							DrawVertBar(drawnBar);	
						}
						else 
							DrawVertCylinder(drawnBar);				
				}		
			}
			// Both vertical 3D axis planes separate the bars left of the Y axis start from those
			// at or right of it.
			if (chart.depth3DSpace > 0)
			{
				chart.axesPainter.DrawY_3DAxes(true, chart.countOfSeries, 0);	
				chart.axesPainter.DrawY_3DAxes(false, chart.countOfSeries, 0);
			}
			for(int x = 0; x < chart.bars.Count; x++)
			{
				Bar drawnBar = chart.bars[x] as Bar;
				if((drawnBar.bValue < 0)||(  drawnBar.bValue == 0 && chart.yDataType == DataType.Negative) )
					hasBrushed = false;
				else
					hasBrushed = true;
				// Pass three: negative bars at or right of the Y axis start.
				if(!hasBrushed && drawnBar.topLeft.X >= chart.YAxis_StartCoord.X)
				{
					if(!chart.Cylinder)
					{
						DrawVertBar(drawnBar);
					}
					else 
						DrawVertCylinder(drawnBar);
				}
			}
			// The second horizontal 3D axis plane is covered only by the positive bars on the
			// right side.
			if (chart.depth3DSpace > 0)
				chart.axesPainter.DrawX_3DAxes(false, chart.countOfSeries, 0);
			for(int x = 0; x < chart.bars.Count; x++)
			{
				Bar drawnBar = chart.bars[x] as Bar;
				if((drawnBar.bValue > 0 )|| (drawnBar.bValue == 0 && chart.yDataType != DataType.Negative) )
					hasBrushed = true;
				else
					hasBrushed = false;
				if(hasBrushed && drawnBar.topLeft.X >= chart.YAxis_StartCoord.X)
				{
					if(!chart.Cylinder)
					{
						DrawVertBar(drawnBar);
					}
					else 
						DrawVertCylinder(drawnBar);
				}
			}
			// Secondary Y 3D axis after all bars, only with Y2 data and depth.
			if (chart.y2Data.Count > 0 && chart.depth3DSpace > 0 )  
				chart.axesPainter.DrawY2_3DAxes();

			//draw labels of bars
			//--------------------------------
			if(chart.InnerLabelType != LabelType.Empty || chart.TopLabelType != LabelType.Empty)
				chart.barLabelsPainter.DrawInnerAndTopLabel();
		}


		//drawing single bars
		//---------------------------------------------
		internal bool DrawHorBar(Bar bar)
		{
			// Paints one horizontal bar and returns true if any pathOperator result that feeds it
			// is true. The bar runs bar.height along X from topLeft and spans barWidthCalc along
			// Y.
			bool brushed = false;

		// the top part in 3D...
		//--------------------------------------------------
			if(chart.BarType == BarType.Clustered3D ||
				chart.BarType == BarType.Single3D ||
				chart.BarType == BarType.Groups3D)
			{
				// && binds tighter than ||, so the left end face is drawn for a non-negative bar
				// only when drawBottom is set, and always for a negative bar.
				if(bar.Value >= 0 && bar.drawBottom || bar.Value < 0)
					DrawHor3DTop(bar.brush,bar.topLeft,chart.barWidthCalc);
				// The side faces are drawn after the left end face and before the right one.
				if(DrawHor3DSidePart(bar.brush,bar.topLeft,chart.barWidthCalc, bar.height))
					brushed = true;
				// The right end face sits at topLeft.X + bar.height. It is always drawn for a
				// non-negative bar, and for a negative bar only when DrawBottom is set.
				if(bar.Value < 0 && bar.DrawBottom || bar.Value >= 0)
					DrawHor3DTop(bar.brush, new PointF(bar.topLeft.X + bar.height, bar.topLeft.Y), chart.barWidthCalc);
			}

		// the front part (simple rectangle)...
		//--------------------------------------------------
			GraphicsPath gp = new GraphicsPath();
			// The front rectangle is drawn last, so it covers the edges of the 3D faces behind it.
			gp.AddRectangle(new RectangleF(
				bar.topLeft,
				new SizeF(bar.height,chart.barWidthCalc))
			);
			// The result is OR-ed in, so any painting step that reports true makes the method
			// return true.
			if( chart.pathOperator(gp, bar.brush, chart.AxisPen) )
						brushed = true;
			gp.Dispose();
			return brushed;
		}
				
		internal bool  DrawVertBar(Bar bar)
		{
			// Paints one vertical bar of width barWidthCalc reaching bar.height down from topLeft.
			// In the 3D types it paints the bottom face, then the sides, then the top face, and
			// the front rectangle last.
			bool brushed = false;
			// the top part in 3D...
			//--------------------------------------------------
			if(chart.BarType == BarType.Clustered3D ||
				chart.BarType == BarType.Groups3D ||
				chart.BarType == BarType.Single3D)
			{
				// The bottom face is placed at topLeft.Y + bar.height and is drawn only when
				// drawBottom is set.
				if(bar.drawBottom)
					drawVert3DTop(bar.brush, new PointF(bar.topLeft.X, bar.topLeft.Y + bar.height), chart.barWidthCalc);
				if(DrawVert3DSidePart(bar.brush, bar.topLeft, chart.barWidthCalc, bar.height) )
					brushed = true;
				// The top face is drawn after the sides, so it covers their upper edges.
				if( drawVert3DTop(bar.brush, bar.topLeft, chart.barWidthCalc) )
					brushed = true;
			}

			// the front part (simple rectangle)...
			//--------------------------------------------------
			GraphicsPath gp = new GraphicsPath();
			// The height comes from bar.Height, while the 3D parts above use the bar.height field.
			gp.AddRectangle(new RectangleF(
				bar.topLeft.X, bar.topLeft.Y, chart.barWidthCalc, bar.Height)
				);
			if( chart.pathOperator(gp, bar.brush, chart.AxisPen) )
						brushed = true;
			gp.Dispose();
			return brushed;
		}
		
		/// <summary>
		/// Derives a shade from a brush. Index 0 darkens by 50 per channel down to no less than 0,
		/// index 2 lightens by 30 per channel up to no more than 255, and any other index keeps the
		/// base color. Solid brushes give opaque darkened or lightened colors. Hatch, path gradient
		/// and texture brushes give colors with alpha 128. Linear gradient brushes get their own
		/// rules below. Any other brush, including null, gives white.
		/// </summary>
		internal static Color GetShadowColor(MindFusion.Drawing.Brush brush, int index)
		{
			Color c;
			int r,g,b;			
			// These defaults are returned unchanged only when the brush matches none of the
			// handled types.
			c = Color.White;
			r = 255;
			g = 255;
			b = 244;

			if (brush is MindFusion.Drawing.SolidBrush)
			{
				c = ((MindFusion.Drawing.SolidBrush)brush).Color;
				r = c.R;
				g = c.G;
				b = c.B;

				// Solid example: base (200,40,100) becomes (150,0,50) for index 0, because 40 is
				// not above 50 and so clamps to 0.
				if (index == 0)
				{   
					if (r > 50) 
						r = r - 50; 
					else r = 0;

					if (g > 50) 
						g = g - 50;
					else g = 0;
 
					if (b > 50) 
						b = b - 50;
					else b = 0;

					// Color.FromArgb(r,g,b) makes the shade fully opaque; for an index other than
					// 0 or 2 the brush color is returned as is, alpha included.
					c = Color.FromArgb(r,g,b);
				}
				else if (index == 2)
				{   
					// Lightening example: (200,40,230) becomes (230,70,255), because 230 is not
					// below 225 and so clamps to 255.
					if (r < 225) 
						r = r + 30; 
					else r = 255;
 
					if (g < 225) 
						g = g + 30; 
					else g = 255;

					if (b < 225) 
						b = b + 30; 
					else b = 255;

					c = Color.FromArgb(r,g,b);
				} 
			}
			else if (brush is MindFusion.Drawing.HatchBrush)
			{
				// A hatch brush starts from its background color; index 2 lightens that color, and
				// any other index except 0 keeps it.
				c = ((MindFusion.Drawing.HatchBrush)brush).BackgroundColor;
				r = c.R;
				g = c.G;
				b = c.B;

				if (index == 0)
				{
					// The dark shade of a hatch brush is taken from its foreground color instead
					// of the background.
					c = ((MindFusion.Drawing.HatchBrush)brush).ForegroundColor;
					r = c.R;
					g = c.G;
					b = c.B;

					if (r > 50) 
						r = r - 50; 
					else r = 0;

					if (g > 50) 
						g = g - 50;
					else g = 0;
 
					if (b > 50) 
						b = b - 50;
					else b = 0;
				}
				else if (index == 2)
				{   
					if (r < 225) 
						r = r + 30; 
					else r = 255;
 
					if (g < 225) 
						g = g + 30; 
					else g = 255;

					if (b < 225) 
						b = b + 30; 
					else b = 255;
				} 
				// Every hatch result is half transparent with alpha 128.
				c = Color.FromArgb(128,r,g,b);
			}
			else if (brush is MindFusion.Drawing.LinearGradientBrush)
			{
				// Indexes 0 and 2 both give the first gradient color at alpha 128; no darkening or
				// lightening is applied.
				c = ((MindFusion.Drawing.LinearGradientBrush)brush).LinearColors[0];
				r = c.R;
				g = c.G;
				b = c.B;

				if (index == 0)
					c = Color.FromArgb(128,((MindFusion.Drawing.LinearGradientBrush)brush).LinearColors[0]);
  				else if (index == 2)
					c = Color.FromArgb(128,((MindFusion.Drawing.LinearGradientBrush)brush).LinearColors[0]);
				else 
				{
					// Other indexes average the first two gradient colors per channel with integer
					// division: (0,0,255) and (255,0,0) give (127,0,127) at alpha 128.
					Color c1, c2;
					c1 = ((MindFusion.Drawing.LinearGradientBrush)brush).LinearColors[0];
					c2 = ((MindFusion.Drawing.LinearGradientBrush)brush).LinearColors[1];
					r = (c1.R + c2.R)/2;
					g = (c1.G + c2.G)/2;
					b = (c1.B + c2.B)/2;
					c = Color.FromArgb(128,r,g,b);
				}
			}
			else if (brush is MindFusion.Drawing.PathGradientBrush)
			{
				// A path gradient is shaded from its center color with the same ±50/+30 rules, at
				// alpha 128.
				c = ((MindFusion.Drawing.PathGradientBrush)brush).CenterColor;
				r = c.R;
				g = c.G;
				b = c.B;

				if (index == 0)
				{   
					if (r > 50) 
						r = r - 50; 
					else r = 0;

					if (g > 50) 
						g = g - 50;
					else g = 0;
 
					if (b > 50) 
						b = b - 50;
					else b = 0;
				}
				else if (index == 2)
				{   
					if (r < 225) 
						r = r + 30; 
					else r = 255;
 
					if (g < 225) 
						g = g + 30; 
					else g = 255;

					if (b < 225) 
						b = b + 30; 
					else b = 255;
				} 
				c = Color.FromArgb(128,r,g,b);
			}
			else if (brush is MindFusion.Drawing.TextureBrush)
			{
				// A texture gives no single color, so Gray (128,128,128) is used instead: index 0
				// gives (78,78,78), index 2 gives (158,158,158), both at alpha 128.
				c = Color.Gray;
				r = c.R;
				g = c.G;
				b = c.B;

				if (index == 0)
				{   
					if (r > 50) 
						r = r - 50; 
					else r = 0;

					if (g > 50) 
						g = g - 50;
					else g = 0;
 
					if (b > 50) 
						b = b - 50;
					else b = 0;
				}
				else if (index == 2)
				{   
					if (r < 225) 
						r = r + 30; 
					else r = 255;
 
					if (g < 225) 
						g = g + 30; 
					else g = 255;

					if (b < 225) 
						b = b + 30; 
					else b = 255;
				} 
				c = Color.FromArgb(128,r,g,b);
			}
			return c;

		}		

		//-3D...
		//------------------------------------------------------

		//2D Cylinder for horizontal bars
		//-----------------------------
		private bool DrawHor2DCylinder(PointF topLeft, float cHeight, MindFusion.Drawing.Brush brush)
		{
			// Flat cylinder for a horizontal bar: the bar rectangle is filled with the bar brush,
			// then overlaid with a gradient that is dark at both edges and light in the middle,
			// which makes it look round.
			bool brushed = false;
			//shadowing colors operation
			//------------------------------------------------------
			// our new brush...
			//-----------------------------------------
			MindFusion.Drawing.LinearGradientBrush gb= new MindFusion.Drawing.LinearGradientBrush(
				Color.White,Color.White ,90f);

			//creating interpolation colors
			//------------------------------------------
			ColorBlend cb = new ColorBlend(5);			// здесь тень бара
			// Stops: dark at 0 and 1.0, base color at 0.1 and 0.8, light at 0.5. Colors must be
			// filled in before InterpolationColors takes the blend.
			cb.Colors[3] = GetShadowColor(brush,1);
			cb.Colors[4] = GetShadowColor(brush,0);			
			cb.Colors[2] = GetShadowColor(brush,2);
			cb.Colors[1] =  GetShadowColor(brush,1);
			cb.Colors[0] = GetShadowColor(brush,0);
			cb.Positions[0] =0;
			cb.Positions[1] = 0.1f;
			cb.Positions[2] = 0.5f;
			cb.Positions[3] = 0.8f;
			cb.Positions[4] = 1.0f;
			gb.InterpolationColors = cb;

			// drawing top element
			//------------------------------------------
			GraphicsPath gp = new GraphicsPath();
			// The rectangle runs cHeight along X and spans barWidthCalc along Y, the same shape as
			// the front of DrawHorBar.
			gp.AddRectangle(new RectangleF(topLeft, new SizeF(cHeight ,chart.barWidthCalc)));
			// This plain fill has no pen, and its result is ignored. For non-solid brushes the
			// overlay colors have alpha 128, so this fill shows through them.
			chart.pathOperator(gp, brush, null);			
			if(chart.pathOperator(gp, gb, chart.AxisPen))
				brushed = true;
			gp.Dispose();
			return brushed;
		}

		//2D Cylinder for vertical bars
		//-----------------------------
		private bool DrawVert2DCylinder(PointF topLeft, float cHeight, MindFusion.Drawing.Brush brush)
		{
			// Vertical version of DrawHor2DCylinder: same stops, gradient angle 180 instead of 90,
			// and a rectangle of width barWidthCalc and height cHeight.
			bool brushed = false;

			// our new brush...
			//-----------------------------------------
			MindFusion.Drawing.LinearGradientBrush gb= new MindFusion.Drawing.LinearGradientBrush(
				Color.White,Color.White ,180f);

			//creating interpolation colors
			//------------------------------------------
			ColorBlend cb = new ColorBlend(5);
			cb.Colors[3] = GetShadowColor(brush,1);
			cb.Colors[4] = GetShadowColor(brush,0);			
			cb.Colors[2] = GetShadowColor(brush,2);
			cb.Colors[1] =  GetShadowColor(brush,1);
			cb.Colors[0] = GetShadowColor(brush,0);
			cb.Positions[0] =0;
			cb.Positions[1] = 0.1f;
			cb.Positions[2] = 0.5f;
			cb.Positions[3] = 0.8f;
			cb.Positions[4] = 1.0f;
			gb.InterpolationColors = cb;

			GraphicsPath gp = new GraphicsPath();
			gp.AddRectangle(new RectangleF(topLeft, new SizeF(chart.barWidthCalc, cHeight)));
			chart.pathOperator(gp, brush, null);
			// Only the gradient overlay, drawn with AxisPen, decides the return value.
			brushed = chart.pathOperator(gp, gb, chart.AxisPen);
			gp.Dispose();
			return brushed;
		}
		
		//3D Cylinder for vertical bars...
		//----------------------------------
		private bool DrawVert3DCylinder(PointF bottomCenter, float cHeight, MindFusion.Drawing.Brush brush, bool drawTop)
		{
			// 3D cylinder for a vertical bar. The caller passes the bottom-center point. The three
			// paths are built at the origin and placed by a translation of the graphics. The
			// bottom end, the side band and, if drawTop is set, the top end are painted in that
			// order.
			bool brushed = false;
			float width = chart.barWidthCalc;
			// The height of the end ellipse shrinks as CylinderTension grows: a width of 40 with
			// tension 60 gives 40 × 40 / 100 = 16.
			float height = chart.barWidthCalc * (100 - chart.CylinderTension) / 100f;

			// Moves the point from the bottom center to the top-left corner of the shapes. With
			// topLeft (100,200), bar height 50, width 40 and ellipse height 16, the caller passes
			// (120,250), and this gives (100,184). The top ellipse then spans 184 to 200.
			bottomCenter.X -= width / 2;
			bottomCenter.Y -= height + cHeight;

			// Creating the shapes...
			//---------------------------------------------------
			Matrix shear = new Matrix();
			// The translate–shear–translate sequence shears about the center of the ellipse box
			// (width/2, height/2). Points right of the center move up by 0.15 of their X distance,
			// which tilts the ends.
			shear.Translate(width / 2, height / 2);
			shear.Shear(0, -0.15f);
			shear.Translate(-width / 2, -height / 2);
			Matrix move = new Matrix();
			move.Translate(0, cHeight);


			GraphicsPath pathTop = new GraphicsPath();
			pathTop.AddEllipse(0, 0, width, height);
			pathTop.Transform(shear);

			GraphicsPath pathBody = new GraphicsPath();
			// The body outline is the lower half of the top ellipse, the right edge, the lower
			// half of the bottom ellipse, and the left edge. A zero or negative size leaves the
			// body path empty.
			if (width > 0 && height > 0)
			{
				pathBody.AddArc(0, 0, width, height, 180, -180);
				pathBody.AddLine(width, height/2, width, height/2 + cHeight);
				pathBody.AddArc(0, cHeight, chart.barWidthCalc, height, 0, 180);
				pathBody.AddLine(0, height/2 + cHeight, 0, height/2);
				pathBody.Transform(shear);
			}

			// The bottom end is a copy of the already sheared top ellipse moved down by cHeight,
			// so both ends tilt alike.
			GraphicsPath pathBottom = pathTop.Clone() as GraphicsPath;
			pathBottom.Transform(move);


		// drawing the 3d cylinder...
		//------------------------------------------
			// translating the cylinder...
			//-----------------------------------
			GraphicsState gs = chart.g.Save();						
			// Saves the state first, so the Restore call below removes this translation before
			// anything else is drawn on chart.g.
			chart.g.TranslateTransform(bottomCenter.X, bottomCenter.Y);

			// creating the brush for the ends...
			//------------------------------------
			MindFusion.Drawing.LinearGradientBrush gsolid = new MindFusion.Drawing.LinearGradientBrush(
				Color.White,Color.White ,180f);
			//creating interpolation colors
			//------------------------------------------
			ColorBlend cb = new ColorBlend(5);
			// End-face stops: dark at 0, light at 0.2, base color from 0.5 to 1.0.
			cb.Colors[3] = GetShadowColor(brush,1);
			cb.Colors[4] = GetShadowColor(brush,1);			
			cb.Colors[2] = GetShadowColor(brush,1);
			cb.Colors[1] = GetShadowColor(brush,2);
			cb.Colors[0] = GetShadowColor(brush,0);
			cb.Positions[0] =0;
			cb.Positions[1] = 0.2f;
			cb.Positions[2] = 0.5f;
			cb.Positions[3] = 0.7f;
			cb.Positions[4] = 1.0f;
			gsolid.InterpolationColors = cb;
			
			
			// creating the brush for the body...
			//------------------------------------
			MindFusion.Drawing.LinearGradientBrush gtop = new MindFusion.Drawing.LinearGradientBrush(
				Color.White,Color.White ,180f);			
			//creating interpolation colors
			//------------------------------------------
			cb = new ColorBlend(5);
			cb.Colors[3] = GetShadowColor(brush,1);
			cb.Colors[4] = GetShadowColor(brush,0);			
			cb.Colors[2] = GetShadowColor(brush,2);
			cb.Colors[1] = GetShadowColor(brush,1);
			cb.Colors[0] = GetShadowColor(brush,0);
			cb.Positions[0] =0;
			cb.Positions[1] = 0.1f;
			cb.Positions[2] = 0.5f;
			cb.Positions[3] = 0.8f;
			cb.Positions[4] = 1.0f;
			gtop.InterpolationColors = cb;


			// drawing the bottom...
			//------------------------------------
			chart.pathOperator(pathBottom, brush, null);
			// Each part is first filled with the bar brush without a pen, then overlaid with its
			// gradient and AxisPen; only the overlays set the result.
			if( chart.pathOperator(pathBottom, gsolid, chart.AxisPen) )
						brushed = true;

			// drawing the body...
			//------------------------------------
			chart.pathOperator(pathBody, brush, null);
			if( chart.pathOperator(pathBody, gtop, chart.AxisPen) )
						brushed = true;

			// drawing the top...
			//------------------------------------
			if(drawTop)
			{
				// The top end is drawn last, so it covers the upper arc of the body.
				chart.pathOperator(pathTop, brush, null);
				if( chart.pathOperator(pathTop, gsolid, chart.AxisPen) )
					brushed = true;
			}

			// restoring the transformation...
			//------------------------------------
			chart.g.Restore(gs);
			//for releasing system resources
			//---------------------------------------
			pathBottom.Dispose();
			pathTop.Dispose();
			pathBody.Dispose();

			return brushed;
		}
		
		//3D Cylinder for horizontal bars...
		//----------------------------------
		private bool DrawHor3DCylinder(PointF bottomCenter, float cHeight, MindFusion.Drawing.Brush brush, bool drawTop)
		{
			// Horizontal 3D cylinder. The ends are ellipses whose width (along X) comes from
			// Depth3D and CylinderTension and whose height is barWidthCalc; the cylinder runs
			// cHeight along X from the given point, which the caller sets to the bar's top-left
			// corner.
			bool brushed = false;
			// For example, a Depth3D of 20 with tension 50 gives end ellipses 10 wide.
			float width = chart.Depth3D * (100 - chart.CylinderTension) / 100.0f;
			float height = chart.barWidthCalc;

			// Creating the shapes...
			//---------------------------------------------------
			System.Drawing.Drawing2D.Matrix shear = new System.Drawing.Drawing2D.Matrix();
			shear.Translate(width / 2, height / 2);
			// Shear(-0.15, 0) about the ellipse center moves points below the center left and
			// points above it right.
			shear.Shear(-0.15f, 0);
			shear.Translate(-width / 2, -height / 2);
			System.Drawing.Drawing2D.Matrix move = new System.Drawing.Drawing2D.Matrix();
			move.Translate(cHeight, 0);

			GraphicsPath pathTop = new GraphicsPath();
			pathTop.AddEllipse(0, 0, width, height);
			pathTop.Transform(shear);
			GraphicsPath pathBody = new GraphicsPath();
			// The body outline is the left half of the left ellipse, the top edge, the left half
			// of the right ellipse from top to bottom, and the bottom edge back. A zero or
			// negative size leaves it empty.
			if (width > 0 && height > 0)
			{
				pathBody.AddArc(0, 0, width , height , 90, 180);
				pathBody.AddLine(width / 2, 0, cHeight + width / 2, 0);
				pathBody.AddArc(cHeight, 0, width, height, 270, -180);
				pathBody.AddLine(cHeight + width/2, height, width/2, height);
				pathBody.Transform(shear);
			}
			// The right end is the sheared left ellipse moved right by cHeight.
			GraphicsPath pathBottom = pathTop.Clone() as GraphicsPath;
			pathBottom.Transform(move);


		// drawing the 3d cylinder...
		//------------------------------------------
						
			// translating the cylinder...
			//-----------------------------------
			GraphicsState gs = chart.g.Save();						
			// The translation lies between Save and Restore, so later drawing is not offset.
			chart.g.TranslateTransform(bottomCenter.X, bottomCenter.Y);
			
			// creating the brush for the ends...
			//------------------------------------			
			MindFusion.Drawing.LinearGradientBrush gsolid = new MindFusion.Drawing.LinearGradientBrush(
				Color.White,Color.White ,90f);
			//creating interpolation colors
			//------------------------------------------
			ColorBlend cb = new ColorBlend(5);
			cb.Colors[3] = GetShadowColor(brush,1);
			cb.Colors[4] = GetShadowColor(brush,1);			
			cb.Colors[2] = GetShadowColor(brush,1);
			cb.Colors[1] = GetShadowColor(brush,2);
			cb.Colors[0] = GetShadowColor(brush,0);
			cb.Positions[0] = 0;
			cb.Positions[1] = 0.2f;
			cb.Positions[2] = 0.5f;
			cb.Positions[3] = 0.7f;
			cb.Positions[4] = 1.0f;
			gsolid.InterpolationColors = cb;
			
			
			// creating the brush for the body...
			//------------------------------------
			MindFusion.Drawing.LinearGradientBrush gtop = new MindFusion.Drawing.LinearGradientBrush(
				Color.White,Color.White ,90f);			
			//creating interpolation colors
			//------------------------------------------
			cb = new ColorBlend(5);
			cb.Colors[3] = GetShadowColor(brush,1);
			cb.Colors[4] = GetShadowColor(brush,0);			
			cb.Colors[2] = GetShadowColor(brush,2);
			cb.Colors[1] = GetShadowColor(brush,1);
			cb.Colors[0] = GetShadowColor(brush,0);
			cb.Positions[0] = 0;
			cb.Positions[1] = 0.1f;
			cb.Positions[2] = 0.5f;
			cb.Positions[3] = 0.8f;
			cb.Positions[4] = 1.0f;
			gtop.InterpolationColors = cb;



			// drawing the base...
			//------------------------------------
			chart.pathOperator(pathTop, brush, null);
			// Here pathTop is the left end at the origin and is painted first as the base;
			// pathBottom is the right end and is painted last.
			if( chart.pathOperator(pathTop, gsolid, chart.AxisPen) )
						brushed = true;

			// drawing the body...
			//------------------------------------
			chart.pathOperator(pathBody, brush, null);
			if( chart.pathOperator(pathBody, gtop, chart.AxisPen) )
						brushed = true;

			// drawing the top...
			//------------------------------------
			if(drawTop)
			{
				// The right end is drawn only when drawTop is set, and it covers the right arc of
				// the body.
				chart.pathOperator(pathBottom, brush, null);
				if( chart.pathOperator(pathBottom, gsolid, chart.AxisPen) )
					brushed = true;
			}

			// restoring the transformation...
			//------------------------------------
			chart.g.Restore(gs);
			//for releasing system resources
			//---------------------------------------
			pathBottom.Dispose();
			pathTop.Dispose();
			pathBody.Dispose();						
			return brushed;
		}

		internal bool DrawHorCylinder(Bar bar)
		{
			// Any of the three 3D bar types gives a 3D cylinder with its end drawn, whatever the
			// series layout; other types give the flat 2D cylinder. The result is the one returned
			// by the chosen method.
			bool brushed = false;
			bool is3D = false;
			if(chart.BarType == BarType.Single3D || 
				chart.BarType == BarType.Groups3D ||
				chart.BarType == BarType.Clustered3D)
				is3D = true;
			
			if(is3D && chart.BarSeriesLayout != BarSeriesLayout.Stacked)
				brushed = DrawHor3DCylinder(bar.topLeft, bar.height , bar.brush,true);
			else if(is3D &&  chart.BarSeriesLayout == BarSeriesLayout.Stacked)
                brushed = DrawHor3DCylinder(bar.topLeft, bar.height , bar.brush,true);
			else brushed = DrawHor2DCylinder(bar.topLeft, bar.height , bar.brush);
			return brushed;
		}
		
		internal bool DrawVertCylinder(Bar bar)
		{
			//drawing vertical bars
			//-------------------------------------------------
			bool brushed = false;
			bool is3D = false;
			if(chart.BarType == BarType.Single3D ||
				chart.BarType == BarType.Groups3D ||
				chart.BarType == BarType.Clustered3D)
				is3D = true;
            
			if(is3D && chart.BarSeriesLayout != BarSeriesLayout.Stacked)			
				brushed = DrawVert3DCylinder(new PointF(bar.topLeft.X + chart.barWidthCalc / 2, bar.topLeft.Y + bar.height), bar.height, bar.brush, true);
			else if(is3D && chart.BarSeriesLayout == BarSeriesLayout.Stacked)
				brushed = DrawVert3DCylinder(new PointF(bar.topLeft.X + chart.barWidthCalc / 2, bar.topLeft.Y + bar.height), bar.height, bar.brush, true);
			else brushed = DrawVert2DCylinder(bar.topLeft, bar.height, bar.brush);
			return brushed;
		}
		
		
		//3D Bar Side (top and bottom)
		//-----------------------------
		private bool DrawHor3DTop(MindFusion.Drawing.Brush brush, PointF top, float width)
		{
			// End face of a horizontal 3D bar: a parallelogram from the front edge at top, width
			// tall, slanted back by half of Depth3D.
			bool brushed = false;
			// atan(1) is 45° in radians, so sinL is about 0.7071.
			float tAngle = (float)Math.Atan(1);
			float sinL = (float)Math.Sin(tAngle);			
			MindFusion.Drawing.Brush blackShadowBrush = new MindFusion.Drawing.SolidBrush(Color.FromArgb(100 ,Color.Black));
			
			PointF[] coords = new PointF[4];		
			coords[0] = top;
			// With Depth3D 20 the back edge is offset by (10, -7.07): half the depth to the right
			// and up by that half times sinL.
			coords[1] = new PointF(coords[0].X + chart.Depth3D / 2, coords[0].Y - (chart.Depth3D / 2 * sinL));
			coords[2] = new PointF(coords[1].X, coords[1].Y + width);
			coords[3] = new PointF(coords[0].X, coords[0].Y + width);

			GraphicsPath gp = new GraphicsPath();
			gp.AddPolygon(coords);
			chart.pathOperator(gp, brush, null);
			// The face is first filled with the bar brush, then darkened with black at alpha 100
			// and outlined with AxisPen; only this second result is returned.
			brushed = chart.pathOperator(gp, blackShadowBrush, chart.AxisPen);
			gp.Dispose();
			return brushed;
		}

		private bool drawVert3DTop(MindFusion.Drawing.Brush brush, PointF top, float width)
		{
			// Top face of a vertical 3D bar: the front edge from top across width, joined to the
			// same edge moved by (Depth3D/2, -Depth3D/2·sinL).
			bool brushed = false;
			float tAngle = (float)Math.Atan(1);
			float sinL = (float)Math.Sin(tAngle);			
			
			MindFusion.Drawing.Brush blackShadowBrush = new  MindFusion.Drawing.SolidBrush(Color.FromArgb(100 ,Color.Black));			
			PointF[] coords = new PointF[4];		
			// The polygon runs back-left, back-right, front-right, front-left.
			coords[0] = new PointF(top.X + chart.Depth3D / 2, top.Y - (chart.Depth3D / 2 * sinL));
			coords[1] = new PointF(coords[0].X + width, coords[0].Y);
			coords[2] = new PointF(top.X + width, top.Y);
			coords[3] = top;

			GraphicsPath gp = new GraphicsPath();
			gp.AddPolygon(coords);
			chart.pathOperator(gp, brush, null);
			brushed = chart.pathOperator(gp, blackShadowBrush, chart.AxisPen);
			gp.Dispose();
			return brushed;
		}		
		//-----------------------------
		//Drawing bars side...
		private bool DrawHor3DSidePart(MindFusion.Drawing.Brush brush, PointF topLeft, float width, float height)
		{
			// Draws the three depth faces of a horizontal bar whose front is height long and width
			// thick, each slanted by (Depth3D/2, -Depth3D/2·sinL).
			bool brushed = false;
			PointF[] coords = new PointF[4];
			//Angle creation...
			float tAngle = (float)Math.Atan(1);
			float sinL = (float)Math.Sin(tAngle);
			MindFusion.Drawing.Brush blackShadowBrush = new MindFusion.Drawing.SolidBrush(Color.FromArgb(100 ,Color.Black));

			// Drawing lower Side Part
			//----------------------------------------
			coords[0] = new PointF(topLeft.X, topLeft.Y + width);
			// Lower face: it joins the bottom front edge at topLeft.Y + width to its slanted copy
			// behind it.
			coords[1] = new PointF(coords[0].X + chart.Depth3D / 2, coords[0].Y - (chart.Depth3D / 2 * sinL));
			coords[2] = new PointF(coords[1].X + height, coords[1].Y);
			coords[3] = new PointF(coords[0].X + height, coords[0].Y);

			GraphicsPath gp = new GraphicsPath();
			gp.AddPolygon(coords);
			if(chart.pathOperator(gp, brush, chart.AxisPen))
					brushed = true;

			// Drawing right Side Part
			//-----------------------------------------
			coords[0] = new PointF(topLeft.X + chart.Depth3D / 2, topLeft.Y - sinL * chart.Depth3D / 2);
			// Back rectangle: the front rectangle moved by the depth offset, drawn with the bar
			// brush and AxisPen.
			coords[1] = new PointF(coords[0].X + height, coords[0].Y);
			coords[2] = new PointF(coords[1].X, coords[1].Y + width);
			coords[3] = new PointF(coords[0].X, coords[1].Y + width);
	
			gp.Reset();
			gp.AddPolygon(coords);
			if(chart.pathOperator(gp, brush, chart.AxisPen))
					brushed = true;

			// Drawing shadow Part
			//-----------------------------------------
			coords[0] = new PointF(topLeft.X + chart.Depth3D / 2, topLeft.Y - chart.Depth3D / 2 * sinL);
			// Upper face between the top front edge and its slanted copy, filled with the bar
			// brush and then shaded with black at alpha 100.
			coords[1] = new PointF(coords[0].X + height, coords[0].Y);
			coords[2] = new PointF(topLeft.X + height, topLeft.Y);
			coords[3] = topLeft;
			gp.Reset();
			gp.AddPolygon(coords);
			// Unlike the faces above, this assignment replaces brushed instead of OR-ing into it,
			// and the shadow overlay result is not used.
			brushed = chart.pathOperator(gp, brush, chart.AxisPen) ;
			chart.pathOperator(gp, blackShadowBrush, null);
			
			gp.Dispose();
			return brushed;
		}
		//Drawing vertical bars side
		//-----------------------------------
		private bool DrawVert3DSidePart(MindFusion.Drawing.Brush brush, PointF topLeft, float width, float height)
		{
			// Draws the three depth faces of a vertical bar, width wide and height tall, using the
			// same 45° offset as the other 3D parts.
			bool brushed = false;
			float tAngle = (float)Math.Atan(1);
			float sinL = (float)Math.Sin(tAngle);
			PointF[] coords = new PointF[4];
			MindFusion.Drawing.Brush blackShadowBrush = new MindFusion.Drawing.SolidBrush(Color.FromArgb(100 ,Color.Black));

			//Drawing the right part of bar side
			//----------------------------------------------------
			coords[0] = new PointF(topLeft.X + chart.Depth3D / 2, topLeft.Y - chart.Depth3D / 2 * sinL);
			// Back rectangle: the front rectangle moved by (Depth3D/2, -Depth3D/2·sinL), drawn
			// first so the side faces overlap it.
			coords[1] = new PointF(coords[0].X + width, coords[0].Y);
			coords[2] = new PointF(coords[1].X, coords[1].Y + height);
			coords[3] = new PointF(coords[0].X, coords[1].Y + height);
			GraphicsPath gp = new GraphicsPath();
			gp.AddPolygon(coords);
			if(chart.pathOperator(gp, brush, chart.AxisPen))
					brushed = true;

			//Drawing the left part of bar side
			//-----------------------------------------------------
			coords[0] = topLeft;
			// Left face: it joins the left front edge to the left back edge over the full height.
			coords[1] = new PointF(topLeft.X + chart.Depth3D / 2, topLeft.Y - chart.Depth3D / 2 * sinL);
			coords[2] = new PointF(coords[1].X, coords[1].Y + height);
			coords[3] = new PointF(coords[0].X, coords[0].Y + height);
			gp.Reset();
			gp.AddPolygon(coords);
			if(chart.pathOperator(gp, brush, chart.AxisPen))
					brushed = true;

			//Drawing the shadow part of bar side
			//-----------------------------------------------------
			coords[0] = new PointF(topLeft.X + width, topLeft.Y);
			// Right face: it joins the right front edge at topLeft.X + width to its slanted copy.
			coords[1] = new PointF(topLeft.X + width + chart.Depth3D / 2, topLeft.Y - chart.Depth3D / 2 * sinL);
			coords[2] = new PointF(coords[1].X, coords[1].Y + height);
			coords[3] = new PointF(topLeft.X + width, topLeft.Y + height);
			gp.Reset();
			gp.AddPolygon(coords);
			// The right face is filled with the bar brush first, then shaded with black at alpha
			// 100, which makes it darker than the left face.
			chart.pathOperator(gp, brush, null);
			if(chart.pathOperator(gp, blackShadowBrush, chart.AxisPen))
					brushed = true;
			gp.Dispose();
			return brushed;
		}
		
	}
}
