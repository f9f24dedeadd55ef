/*
 * Paints pie and doughnut slices as stacked layers by handing GraphicsPaths and brushes to a
 * caller-supplied PathOperator and reporting what it said was visible. Each slice runs from
 * angles[i] to angles[(i+1) % n] and is split at 180° or 360° into Segment objects, which are
 * sorted and kept in the segments field. Three passes follow: bottoms with bottomBrush, side walls
 * with the slice's wall brush, then tops raised by depth3D with the slice's brush. A single angle
 * is handled apart as one full ellipse or ring.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Drawing.Drawing2D;
using MindFusion.Common;
using Brush = MindFusion.Drawing.Brush;
using Pen = MindFusion.Drawing.Pen;

namespace MindFusion.Charting
{
	/// <summary>
	/// PiePainter serves as a base class for painting RadarChart pices and walls.
	/// </summary>
	internal class PiePainter
	{
		/// <summary>
		/// 2D, 3D or doughnut segments.
		/// </summary>
		ArrayList segments = null;

		/// <summary>
		/// Contructor.
		/// </summary>
		internal PiePainter()
		{
		}

		/// <summary>
		/// Draws a pie made of one whole piece and returns true if any PathOperator call reported
		/// it visible. The pie is a full 360° sweep starting at angles[0].
		/// </summary>
		private bool drawOnePiecePie(PathOperator pathOperator, RectangleF pieRect, float[] angles, Brush[] brushes, Brush[] wbrushes, bool[] pieceOut, float outCoefficient, float depth3D, Brush bottomBrush, Brush interiorBrush, Pen pen)
		{
			bool anyVisible = false;
			bool visible = false;
			float angle;

			angle = this.normalizeAngle(angles[0]);


			// An exploded piece moves the whole rect outward by outCoefficient percent of the
			// vector from the centre to the ellipse point at angle+180. The 1° arc ends exactly on
			// that point. For example, a 200x100 rect at the origin with angle 0 ends at (0,50),
			// giving x = -100 and y = 0. With outCoefficient 10 the rect is offset by (-10, 0).
			if ( pieceOut[0])
			{
				float x0 = pieRect.X + pieRect.Width/2;
				float y0 = pieRect.Y + pieRect.Height/2;				

				float piebegin = normalizeAngle(angle + 180 - 1);
				GraphicsPath shorter_gp = new GraphicsPath();
				shorter_gp.AddArc( pieRect, piebegin, 1 );
				PointF begpt = shorter_gp.GetLastPoint();
				shorter_gp.Dispose();
		
				float x = begpt.X - x0;
				float y = begpt.Y - y0;
			
				pieRect.Offset(x * outCoefficient / 100,y * outCoefficient / 100);

			}


			/// create special segments only to house a single piece
			segments = new ArrayList();
			// Builds the wall segments for the lone piece according to where its start angle
			// falls. The angle is already normalized to 0..360, so 360 takes the last branch
			// rather than the zero branch. Every segment here has index 0, so wbrushes[0] paints
			// all walls.
			if (angle == 0)
			{
				segments.Add(new Segment(0, 0, true, 180, 360, false, false, 0));
				segments.Add(new Segment(180, 0, false, 360, 360, false, false, 0));
			}
			else if (angle < 180)
			{
				segments.Add(new Segment(0, 0, false, angle, angle, true, false, 0));
				segments.Add(new Segment(angle, angle, false, 180, 180, false, false, 0));
				segments.Add(new Segment(180, angle, false, 360, 360, false, false, 0));
			}
			else
			{
				segments.Add(new Segment(angle, angle, false, 360, 360, false, false, 0));
				segments.Add(new Segment(0, 0, false, 180, 180, false, false, 0));
				segments.Add(new Segment(180, 180, false, angle, angle, true, false, 0));
			}

			segments.Sort();

			// The bottom face is passed first, the walls next and the raised top last, so each
			// later layer reaches the PathOperator after the ones beneath it.
			GraphicsPath gp = new GraphicsPath();
			gp.AddPie(pieRect.X, pieRect.Y, pieRect.Width, pieRect.Height, angle, 360);
			visible = pathOperator(gp, bottomBrush, null);
			if (visible) anyVisible = true;
			
			for (int i = 0; i < segments.Count; i++)
			{
				Segment s = segments[i] as Segment;
				int index = s.index;
				visible = s.drawWalls(pathOperator, pieRect, outCoefficient, depth3D, pen, wbrushes[index], wbrushes[index]);
				if (visible) anyVisible = true;
			}
			
			// The top face sits depth3D above the bottom, and GDI+ y grows downward, so it moves
			// up by that amount.
			pieRect.Offset(0, -depth3D);
			gp.Reset();
			gp.AddPie(pieRect.X, pieRect.Y, pieRect.Width, pieRect.Height, angle, 360);
			visible = pathOperator(gp, brushes[0], null);
			if (visible) anyVisible = true;
			gp.Dispose();

			return anyVisible;
		}

		/// <summary>
		/// Doughnut version of drawOnePiecePie. An exploded piece moves both the outer rect and
		/// doughnutRect, so the hole stays centred.
		/// </summary>
		private bool drawOnePieceDoughnut(PathOperator pathOperator, RectangleF pieRect, RectangleF doughnutRect, float[] angles, Brush[] brushes, Brush[] wbrushes, bool[] pieceOut, float outCoefficient, float depth3D, Brush bottomBrush, Brush interiorBrush, Pen pen)
		{
			bool anyVisible = false;
			bool visible = false;
			float angle;

			angle = this.normalizeAngle(angles[0]);
			
			// offset on necessary
			if ( pieceOut[0])
			{
				float x0 = pieRect.X + pieRect.Width/2;
				float y0 = pieRect.Y + pieRect.Height/2;				

				float piebegin = normalizeAngle(angle + 180 - 1);
				GraphicsPath shorter_gp = new GraphicsPath();
				shorter_gp.AddArc( pieRect, piebegin, 1 );
				PointF begpt = shorter_gp.GetLastPoint();
				shorter_gp.Dispose();
		
				float x = begpt.X - x0;
				float y = begpt.Y - y0;

				pieRect.Offset(x * outCoefficient / 100,y * outCoefficient / 100);
				doughnutRect.Offset(x * outCoefficient / 100,y * outCoefficient / 100);
			}

			/// create special segments only to house a single piece
			segments = new ArrayList();
			if (angle == 0)
			{
				segments.Add(new Segment(0, 0, true, 180, 360, false, false, 0));
				segments.Add(new Segment(180, 0, false, 360, 360, false, false, 0));
			}
			else if (angle < 180)
			{
				segments.Add(new Segment(0, 0, false, angle, angle, true, false, 0));
				segments.Add(new Segment(angle, angle, false, 180, 180, false, false, 0));
				segments.Add(new Segment(180, angle, false, 360, 360, false, false, 0));
			}
			else
			{
				segments.Add(new Segment(angle, angle, false, 360, 360, false, false, 0));
				segments.Add(new Segment(0, 0, false, 180, 180, false, false, 0));
				segments.Add(new Segment(180, 180, false, angle, angle, true, false, 0));
			}

			segments.Sort();

			// Each face is two full ellipses in one path. Under GraphicsPath's default alternate
			// fill mode, the region they share is left unfilled and forms a ring.
			GraphicsPath gp = new GraphicsPath();
			gp.AddArc(doughnutRect.Left,doughnutRect.Top, doughnutRect.Width, doughnutRect.Height, 0, 360);
			gp.AddArc(pieRect.Left, pieRect.Top, pieRect.Width, pieRect.Height, 0,360);
			visible = pathOperator(gp, bottomBrush, null);
			if (visible) anyVisible = true;
			
			for (int i = 0; i < segments.Count; i++)
			{
				Segment s = segments[i] as Segment;
				int index = s.index;
				visible = s.drawDoughnutWalls(pathOperator, pieRect, doughnutRect, outCoefficient, depth3D, pen, wbrushes[index], wbrushes[index]);
				if (visible) anyVisible = true;
			}
			
			pieRect.Offset(0, -depth3D);
			doughnutRect.Offset(0, -depth3D);
			gp = new GraphicsPath();
			gp.AddArc(doughnutRect.Left,doughnutRect.Top, doughnutRect.Width, doughnutRect.Height, 0, 360);
			gp.AddArc(pieRect.Left, pieRect.Top, pieRect.Width, pieRect.Height, 0,360);
			visible = pathOperator(gp, brushes[0], null);
			if (visible) anyVisible = true;
			gp.Dispose();

			return anyVisible;
		}

		/// <summary>
		/// Draws every slice and returns the index of the slice behind the last PathOperator call
		/// that reported visible. It returns -1 when nothing was visible or angles is empty.
		/// pieceOut must have the same length as angles, or a plain Exception is thrown.
		/// </summary>
		internal int drawPies(PathOperator pathOperator, RectangleF pieRect, float[] angles,
			Brush[] brushes, Brush[] wbrushes,bool[] pieceOut, float outCoefficient, 
			float depth3D, Brush bottomBrush, Brush interiorBrush, Pen pen)
		{			
			int n = angles.Length;
			int result = -1;
			bool visible = false;

			if (n == 0) return -1;

			if (pieceOut.Length != n) throw new Exception();

			// special case with display for angles[0] == angles[1] == 0
			if (n == 1)
			{
				visible = drawOnePiecePie(pathOperator, pieRect, angles, brushes, wbrushes, pieceOut, outCoefficient, depth3D, bottomBrush, interiorBrush, pen);
				if (visible)
				{
					Segment s = new Segment(angles[0], angles[0], true, 360 + angles[0], 360 + angles[0], false, pieceOut[0], 0);
					return 0;
				}
				return -1;
			}
			
			
			this.segments = new ArrayList();
			
			// Slice i spans angles[i] to angles[i+1], and the last slice wraps to angles[0].
			// Segments are built from the raw angles, while the normalized copies only choose the
			// case.
			for (int i = 0; i < n; i++)
			{
				int s1 = i;
				int s2 = (i + 1) % n;

				float a1 = this.normalizeAngle(angles[s1]);
				float a2 = this.normalizeAngle(angles[s2]);

				// A slice stays whole when it does not cross 180° or 360°. Otherwise it is split
				// in two. For angles {30, 120, 250}, slice 0 gives 30→120. Slice 1 gives 120→180
				// and 180→250. Slice 2 starts at 250, above its end of 30, so it gives 250→360 and
				// 0→30.
				if (a1 <= a2)
				{
					if ( (a1 >= 180 && a2 >= 180) || (a1 <= 180 && a2 <= 180))
					{
						this.segments.Add(new Segment(angles[s1], angles[s1], true, angles[s2], angles[s2], true, pieceOut[i],  i));
						continue;
					}
				}

				if (a1 >= 180)
				{
					this.segments.Add(new Segment(angles[s1], angles[s1], true, 360, angles[s2], false, pieceOut[i], i));
					this.segments.Add(new Segment(0, angles[s1], false, angles[s2], angles[s2], true, pieceOut[i], i));
					continue;
				}
				if (a1 < 180)
				{
					this.segments.Add(new Segment(angles[s1], angles[s1], true, 180, angles[s2], false, pieceOut[i], i));
					this.segments.Add(new Segment(180, angles[s1], false, angles[s2], angles[s2], true, pieceOut[i], i));
				}
			}

			
			// The order set by Segment's comparison is the order all three passes below draw in.
			this.segments.Sort();

			// First pass: the bottom of every segment, all with bottomBrush.
			for(int i = 0; i < this.segments.Count; i++)
			{
				Segment s = this.segments[i] as Segment;

				visible = s.drawPie(pathOperator, pieRect, outCoefficient, pen, bottomBrush);
				if(visible) result	= s.index;
			}

			
			// Second pass: walls, with wbrushes indexed by each segment's slice index.
			for (int i = 0; i < this.segments.Count; i++)
			{
				Segment s = this.segments[i] as Segment;
				int index = s.index;
				visible = s.drawWalls(pathOperator, pieRect, outCoefficient, depth3D, pen, wbrushes[index], wbrushes[index]);
				if (visible) result = s.index;
			}


			// Third pass: tops, raised by depth3D and filled with the slice's own brush.
			pieRect.Offset(0, -depth3D);
			for (int i = 0; i < this.segments.Count; i++)
			{
				Segment s = this.segments[i] as Segment;
				int index = s.index;
				visible = s.drawPie(pathOperator, pieRect, outCoefficient, pen, brushes[index]);
				if(visible) result = index;
			}

			return result;
		}

		/// <summary>
		/// Doughnut counterpart of drawPies. It uses the same splitting, sorting and three passes,
		/// but passes both rects to the Segment calls and raises both for the tops.
		/// </summary>
		internal int drawDoughnuts(PathOperator pathOperator, RectangleF pieRect, RectangleF doughnutRect, float[] angles,
			Brush[] brushes, Brush[] wbrushes,bool[] pieceOut, float outCoefficient, float depth3D, Brush bottomBrush,
			Brush interiorBrush, Pen pen)
		{
			int n = angles.Length;
			int result = -1;
			bool visible = false;

			if (n == 0) return -1;

			if (pieceOut.Length != n) throw new Exception();
			
			// special case with display for angles[0] == angles[1] == 0
			if (n == 1)
			{
				visible = drawOnePieceDoughnut(pathOperator, pieRect, doughnutRect, angles, brushes, wbrushes, pieceOut, outCoefficient, depth3D, bottomBrush, interiorBrush, pen);
				if (visible)
				{
					Segment s = new Segment(angles[0], angles[0], true, 360 + angles[0], 360 + angles[0], false, pieceOut[0], 0);
					return 0;
				}
				return -1;
			}

			this.segments = new ArrayList();
			
			for (int i = 0; i < n; i++)
			{
				int s1 = i;
				int s2 = (i + 1) % n;

				float a1 = this.normalizeAngle(angles[s1]);
				float a2 = this.normalizeAngle(angles[s2]);

				if (a1 <= a2)
				{
					if ( (a1 >= 180 && a2 >= 180) || (a1 <= 180 && a2 <= 180))
					{
						this.segments.Add(new Segment(angles[s1], angles[s1], true, angles[s2], angles[s2], true, pieceOut[i],  i));
						continue;
					}
				}

				if (a1 >= 180)
				{
					this.segments.Add(new Segment(angles[s1], angles[s1], true, 360, angles[s2], false,pieceOut[i], i));
					this.segments.Add(new Segment(0, angles[s1], false, angles[s2], angles[s2], true, pieceOut[i], i));
					continue;
				}
				if (a1 < 180)
				{
					this.segments.Add(new Segment(angles[s1], angles[s1], true, 180, angles[s2], false, pieceOut[i], i));
					this.segments.Add(new Segment(180, angles[s1], false, angles[s2], angles[s2], true, pieceOut[i], i));
				}
			}


			this.segments.Sort();

			for(int i = 0; i < this.segments.Count; i++)
			{
				Segment s = this.segments[i] as Segment;
				visible = s.drawDoughnut(pathOperator, pieRect, doughnutRect, depth3D, outCoefficient, pen, bottomBrush);
				if(visible) result	= s.index;
			}


			for (int i = 0; i < this.segments.Count; i++)
			{
				Segment s = this.segments[i] as Segment;
				int index = s.index;
				visible = s.drawDoughnutWalls(pathOperator, pieRect, doughnutRect, outCoefficient, depth3D, pen, wbrushes[index], wbrushes[index]);
				if (visible) result = s.index;
			}

			pieRect.Offset(0, -depth3D);
			doughnutRect.Offset(0, -depth3D);
			
			for (int i = 0; i < this.segments.Count; i++)
			{
				Segment s = this.segments[i] as Segment;
				int index = s.index;
				visible = s.drawDoughnut(pathOperator, pieRect, doughnutRect, depth3D, outCoefficient, pen, brushes[index]);
				if(visible) result = s.index;
			}

			return result;
		}
	
		
		#region Helper methods

		/// <summary>
		/// Wraps an angle into 0..360 by whole turns. For example, -30 becomes 330 and 725 becomes
		/// 5, while 360 is left as 360.
		/// </summary>
		private float normalizeAngle(float angle)
		{
			while (angle < 0) angle += 360;
			while (angle > 360) angle -= 360;
			return angle;
		}

		/// <summary>
		/// Gets the 2D, doughnut or 3D segments to draw.
		/// </summary>
		public ArrayList Segments
		{
			// Holds the list from the most recent draw call. After a single-piece draw this is the
			// special one-piece list.
			get
			{
				return this.segments;
			}
		}

		#endregion
	}

}
