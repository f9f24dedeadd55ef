/*
 * Models one angular segment of a pie or doughnut slice and draws its parts for a 3D pie chart.
 * Each segment keeps its own normalized start, end and sweep, plus the start and sweep of the
 * whole piece it belongs to. A pulled-out piece therefore moves all its segments by the same
 * offset, computed from the piece's middle angle. CompareTo gives a painting order: segments whose
 * start/end midpoint is at or past 180 degrees sort before those below it, and within each half
 * they are ordered by distance to 270 or 90. The draw methods build GraphicsPath shapes for top
 * faces, curved rims and radial side walls, pass each to a PathOperator callback with a brush and
 * pen, and return the bool that the callbacks report.
 */
using MindFusion.Drawing;
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using Brush = MindFusion.Drawing.Brush;
using Pen = MindFusion.Drawing.Pen;
using SolidBrush = MindFusion.Drawing.SolidBrush;

namespace MindFusion.Charting
{
    class Segment : IComparable
    {
        /// <summary>
        /// Start and end are normalized into 0..360, but pieceStart and pieceEnd are stored as
        /// given and only the piece sweep is normalized. A sweep of exactly 360 becomes 0, so a
        /// full-circle segment skips the outer-wall calls that require sweep &gt; 0. Example: start
        /// 300 and end 30 give end - start = -270, which normalizes to a sweep of 90.
        /// </summary>
        public Segment(float start, float pieceStart, bool drawStart, float end, float pieceEnd, bool drawEnd, bool isOut, int index)
        {
            this.sweep = normalizeAngle(end - start);
            if (this.sweep == 360)
            {
                this.sweep = 0;
            }
            this.pieceSweep = normalizeAngle(pieceEnd - pieceStart);
            this.start = normalizeAngle(start);
            this.pieceStart = pieceStart;
            this.drawStart = drawStart;
            this.end = normalizeAngle(end);
            this.pieceEnd = pieceEnd;
            this.drawEnd = drawEnd;
            this.isOut = isOut;
            this.index = index;
        }

        public float PieceStart
        {
            get
            {
                return this.pieceStart;
            }
        }

        public float PieceEnd
        {
            get
            {
                return this.pieceEnd;
            }
        }

        /// <summary>
        /// Returns -1 when this segment should be painted before seg. The argument must be a
        /// non-null Segment: any other object makes the as-cast yield null, and the field reads
        /// below then throw.
        /// </summary>
        public int CompareTo(object obj)
        {
            Segment seg = obj as Segment;

            if (this == seg)
                return 0;

            // use the middle of the segment as seg aplitude
            float prim = (start + end) / 2;
            // Example: this 200..260 has midpoint 230 and seg 30..60 has midpoint 45, so this
            // sorts first with -1.
            float snd = (seg.start + seg.end) / 2;

            // the piece is not intersected by the 90 degrees or the 270 degrees
            if (prim >= 180 && snd < 180)
                return -1;
            if (prim < 180 && snd >= 180)
                return 1;

            if (prim >= 180 && snd >= 180)
            {
                // get the angle closer to the 270 degrees
                float primClose = this.nearest(this.start, this.end, (float)(270));
                float sndClose = this.nearest(seg.start, seg.end, (float)(270));

                float distance = Math.Abs((float)(270) - primClose);
                float distance2 = Math.Abs((float)(270) - sndClose);

                if (distance < distance2)
                    return -1;
                if (distance > distance2)
                    return 1;

                // equal distances to 270
                // choose the piece that has angles greater that 270
                if (start <= 270 && 270 < end)
                    return -1;
                // Reached only when the distances are equal and this segment does not span 270.
                // Example: 260..280 against 280..300 gives distance 10 for both, because nearest
                // returns 280 on a tie. The first one spans 270, so it sorts first.
                if (seg.start <= 270 && 270 < seg.end)
                    return 1;
                return 0;
            }

            // In the lower half the order is reversed: the segment nearer 90, or on a tie the one
            // spanning 90, returns 1 and so sorts after the other.
            if (prim < 180 && snd < 180)
            {
                // get the angle closer to the 90 degrees
                float primClose = this.nearest(this.start, this.end, (float)(90));
                float sndClose = this.nearest(seg.start, seg.end, (float)(90));

                float distance = Math.Abs((float)(90) - primClose);
                float distance2 = Math.Abs((float)(90) - sndClose);

                if (distance < distance2)
                    return 1;
                if (distance > distance2)
                    return -1;

                if (start <= 90 && 90 < end)
                    return 1;
                if (seg.start <= 90 && 90 < seg.end)
                    return -1;
                return 0;
            }
            return 0;
        }

        /// <summary>
        /// Returns whichever of a1 and a2 is closer to target by plain difference, with no
        /// wrap-around at 360; a tie returns a2.
        /// </summary>
        public float nearest(float a1, float a2, float target)
        {
            if (Math.Abs(target - a1) < Math.Abs(target - a2))
                return a1;
            return a2;
        }

        // helper method to normalize angle a < 360 && a > 0
        private float normalizeAngle(float angle)
        {
            // The result lies in 0..360 inclusive, and 360 itself is left as is, which is why the
            // constructor maps a 360 sweep to 0. Example: -30 becomes 330 and 725 becomes 5.
            while (angle < 0)
                angle += 360;
            while (angle > 360)
                angle -= 360;
            return angle;
        }

		/// <summary>
		/// Builds the top face of a doughnut slice as a ring sector: the inner arc on doughnutRect
		/// is reversed so it runs from angle + sweep back to angle, then the outer arc on pieRect
		/// runs forward. The joining line and CloseFigure then close the shape. For a pulled-out
		/// piece both rectangles move by the same delta, so the hole stays concentric with the rim.
		/// </summary>
		internal bool drawDoughnut(PathOperator pathOperator, RectangleF pieRect, RectangleF doughnutRect, float angle, float sweep, float depth3D, bool pieceOut, float outCoefficient, Brush brush, Pen pen)
		{			
			bool filled = false;

			if (pieceOut)
			{
				RectangleF movedPie = getOutPiecePos(pieRect, outCoefficient, angle + sweep / 2);
				doughnutRect.Offset(movedPie.X - pieRect.X, movedPie.Y - pieRect.Y);
				pieRect = movedPie;
			}

			System.Drawing.Drawing2D.GraphicsPath pathDoughnut = new System.Drawing.Drawing2D.GraphicsPath();
			pathDoughnut.StartFigure();
			pathDoughnut.AddArc(doughnutRect, angle, sweep);
			// Without Reverse both arcs would run the same way and the two connecting lines would
			// cross, giving a bow-tie instead of a ring sector.
			pathDoughnut.Reverse();
			pathDoughnut.AddArc(pieRect, angle, sweep);
			pathDoughnut.CloseFigure(); 

			filled = pathOperator(pathDoughnut, brush, pen);
			pathDoughnut.Dispose();
			return filled;
		}

		/// <summary>
		/// Draws the top only for a segment flagged with drawStart, using the piece's start and
		/// sweep rather than this segment's, so the wedge spans the whole piece; other segments
		/// return false without drawing.
		/// </summary>
		internal bool drawPie(PathOperator pathOperator, RectangleF pieRect, float outCoefficient, Pen pen, Brush brush)
		{
			if (drawStart)
				return drawPie(pathOperator, pieRect, pieceStart, pieceSweep, isOut, outCoefficient, brush, pen);

			return false;
		}

		/// <summary>
		/// Same gating as drawPie: only a drawStart segment draws the ring-sector top, using the
		/// piece's angles.
		/// </summary>
		internal bool drawDoughnut(PathOperator pathOperator, RectangleF pieRect, RectangleF doughnutRect, float depth3D, float outCoefficient, Pen pen, Brush brush)
		{
			if (drawStart)
				return drawDoughnut(pathOperator, pieRect, doughnutRect, pieceStart, pieceSweep, depth3D, isOut, outCoefficient, brush, pen);

			return false;
		}

		/// <summary>
		/// Draws the side walls in an order that depends on which half the segment's start falls
		/// in. With start ≥ 180 the order is: outer rim, then the radial end nearer 270, then the
		/// other end, then the hole's wall. With start &lt; 180 the order is: hole wall, the radial
		/// end farther from 90, the nearer end, and last the outer rim with the outWall brush.
		/// Returns true if any draw call returned true.
		/// </summary>
		internal bool drawDoughnutWalls(PathOperator pathOperator, RectangleF pieRect, RectangleF doughnutRect, float outCoefficient, float depth3D, Pen pen, Brush interior, Brush outWall)
		{
			bool filled = false;
			bool result = false;

			// if the center of the piece is left from the 270 deg axe
			if (start >= 180)
			{
				if (sweep > 0)
				{
					result = drawOuterWall(pathOperator, pieRect, pieceStart, pieceSweep, start, sweep, isOut, false, depth3D, outCoefficient, interior, pen);
					if (result) filled = result;
				}

				float a1 = Math.Abs(270 - start);
				float a2 = Math.Abs(270 - end);

				float innerF = 0;
				float innerS = 0;

				bool drawInner1 = false;
				bool drawInner2 = false;

				// Example: start 250 and end 300 give a1 = 20 and a2 = 30, so the wall at start is
				// drawn first.
				if (a1 < a2)
				{
					innerF = start;
					drawInner1 = drawStart;
					innerS = end;
					drawInner2 = drawEnd;
				}
				else
				{
					innerF = end;
					drawInner1 = drawEnd;
					innerS = start;
					drawInner2 = drawStart;
				}

				// drawStart and drawEnd decide whether each radial edge gets a wall; a zero
				// pieceSweep skips both.
				if (drawInner1 && pieceSweep > 0)
				{
					result = drawInnerDoughnutWall(pathOperator, pieRect, doughnutRect, pieceStart, pieceSweep, innerF, isOut, depth3D, outCoefficient, interior, pen);
					if (result) filled = result;
				}

				if (drawInner2 && pieceSweep > 0)
				{
					result = drawInnerDoughnutWall(pathOperator, pieRect, doughnutRect, pieceStart, pieceSweep, innerS, isOut, depth3D, outCoefficient, interior, pen);
					if (result) filled = result;
				}

				if(sweep > 0)
				{
					// The same rim routine run on doughnutRect traces the wall of the hole.
					result = drawOuterWall(pathOperator, doughnutRect, pieceStart, pieceSweep, start, sweep, isOut, true, depth3D, outCoefficient, interior, pen);
					if (result) filled = result;
				}
			}

				// if the center of the piece is left from the 90 deg axe
			else if (start < 180)
			{
				if (sweep > 0)
				{
					result = drawOuterWall(pathOperator, doughnutRect, pieceStart, pieceSweep, start, sweep, isOut, true, depth3D, outCoefficient, interior, pen);
					if (result) filled = result;
				}

				float a1 = Math.Abs(90 - start);
				float a2 = Math.Abs(90 - end);

				float innerF = 0;
				float innerS = 0;

				bool drawInner1 = false;
				bool drawInner2 = false;

				// This is the opposite test to the upper half: the edge farther from 90 is drawn
				// first. Example: start 30 and end 80 give a1 = 60 and a2 = 10, so the wall at
				// start comes before the one at end.
				if (a1 > a2)
				{
					innerF = start;
					drawInner1 = drawStart;
					innerS = end;
					drawInner2 = drawEnd;
				}
				else
				{
					innerF = end;
					drawInner1 = drawEnd;
					innerS = start;
					drawInner2 = drawStart;
				}

				if (drawInner1 && pieceSweep > 0)
				{
					result = drawInnerDoughnutWall(pathOperator, pieRect, doughnutRect, pieceStart, pieceSweep, innerF, isOut, depth3D, outCoefficient, interior, pen);
					if (result) filled = result;
				}

				if (drawInner2 && pieceSweep > 0)
				{
					result = drawInnerDoughnutWall(pathOperator, pieRect, doughnutRect, pieceStart, pieceSweep, innerS, isOut, depth3D, outCoefficient, interior, pen);
					if (result) filled = result;
				}

				if(sweep > 0)
				{
					result = drawOuterWall(pathOperator, pieRect, pieceStart, pieceSweep, start, sweep, isOut, false, depth3D, outCoefficient, outWall, pen);
					if (result) filled = result;
				}
			}
			return filled;
		}

		/// <summary>
		/// Solid-pie counterpart of drawDoughnutWalls, with no hole wall and radial walls running
		/// from the centre to the rim. With start ≥ 180, the rim is drawn before the radial walls
		/// and uses the interior brush. With start &lt; 180, the radial walls come first and the
		/// rim last, using outWall.
		/// </summary>
		internal bool drawWalls(PathOperator pathOperator, RectangleF pieRect, float outCoefficient, float depth3D, Pen pen, Brush interior, Brush outWall)
		{
			bool filled = false;
			bool result = false;

			// if the center of the piece is left from the 270 deg axe
			if (start >= 180)
			{
				if (sweep > 0)
				{
					result = drawOuterWall(pathOperator, pieRect, pieceStart, pieceSweep, start, sweep, isOut, false, depth3D, outCoefficient, interior, pen);
					if (result) filled = result;
				}

				float a1 = Math.Abs(270 - start);
				float a2 = Math.Abs(270 - end);

				float innerF = 0;
				float innerS = 0;

				bool drawInner1 = false;
				bool drawInner2 = false;

				if (a1 < a2)
				{
					innerF = start;
					drawInner1 = drawStart;
					innerS = end;
					drawInner2 = drawEnd;
				}
				else
				{
					innerF = end;
					drawInner1 = drawEnd;
					innerS = start;
					drawInner2 = drawStart;
				}

				if (drawInner1 && pieceSweep > 0)
				{
					result = drawInnerWall(pathOperator, pieRect, pieceStart, pieceSweep, innerF, isOut, outCoefficient, depth3D, interior, pen);
					if (result) filled = result;
				}

				if (drawInner2 && pieceSweep > 0)
				{
					result = drawInnerWall(pathOperator, pieRect, pieceStart, pieceSweep, innerS, isOut, outCoefficient, depth3D, interior, pen);
					if (result) filled = result;
				}


			}

				// if the center of the piece is left from the 90 deg axe
			else if (start < 180)
			{
				float a1 = Math.Abs(90 - start);
				float a2 = Math.Abs(90 - end);

				float innerF = 0;
				float innerS = 0;

				bool drawInner1 = false;
				bool drawInner2 = false;

				if (a1 > a2)
				{
					innerF = start;
					drawInner1 = drawStart;
					innerS = end;
					drawInner2 = drawEnd;
				}
				else
				{
					innerF = end;
					drawInner1 = drawEnd;
					innerS = start;
					drawInner2 = drawStart;
				}

				if (drawInner1 && pieceSweep > 0)
				{
					result = drawInnerWall(pathOperator, pieRect, pieceStart, pieceSweep, innerF, isOut, outCoefficient, depth3D, interior, pen);
					if (result) filled = result;
				}

				if (drawInner2 && pieceSweep > 0)
				{
					result = drawInnerWall(pathOperator, pieRect, pieceStart, pieceSweep, innerS, isOut, outCoefficient, depth3D, interior, pen);
					if (result) filled = result;
				}

				if (sweep > 0)
				{
					result = drawOuterWall(pathOperator, pieRect, pieceStart, pieceSweep, start, sweep, isOut, false, depth3D, outCoefficient, outWall, pen);
					if (result) filled = result;
				}
			}
			return filled;
		}

		/// <summary>
		/// Builds a pie wedge over angle..angle + sweep, shifted outward first when pieceOut is
		/// set, and returns the callback's result.
		/// </summary>
		private bool drawPie(PathOperator pathOperator, System.Drawing.RectangleF pieRect, float angle, float sweep, bool pieceOut, float outCoefficient, Brush brush, Pen pen)
		{
			bool filled = false;
			if (pieceOut)
			{
				pieRect = getOutPiecePos(pieRect, outCoefficient, angle + sweep / 2);
			}

			System.Drawing.Drawing2D.GraphicsPath pathPie = new System.Drawing.Drawing2D.GraphicsPath();
			pathPie.AddPie(pieRect.X, pieRect.Y, pieRect.Width, pieRect.Height, angle, sweep);

			filled = pathOperator(pathPie, brush, pen);
			pathPie.Dispose();
			return filled;
		}

		/// <summary>
		/// Builds the curved rim band: the arc on pieRect, a vertical line up by depth3D from its
		/// end, the same arc traced back on the rectangle raised by depth3D, then a close. It is
		/// filled twice: first with brush and no pen, then with black at alpha 100 and the pen,
		/// which darkens the wall. Only the second call's result is returned. The pull-out offset
		/// uses the piece's mid-angle, so every segment of a piece moves together.
		/// </summary>
		private bool drawOuterWall(PathOperator pathOperator, System.Drawing.RectangleF pieRect, float pieceAngle, float pieceSweep, float angle, float sweep, bool pieceOut, bool doughnut, 
			float depth3D, float outCoefficient, Brush brush, Pen pen)
		{
			bool filled = false;
			SolidBrush sbrush = new SolidBrush(Color.FromArgb(100, Color.Black));

			if (pieceOut)
			{
				pieRect = getOutPiecePos(pieRect, outCoefficient, pieceAngle + pieceSweep / 2);
			}

			System.Drawing.Drawing2D.GraphicsPath pathOuterWall = new System.Drawing.Drawing2D.GraphicsPath();
			pathOuterWall.AddArc(pieRect, angle, sweep);

			PointF p1 = pathOuterWall.GetLastPoint();
			PointF p1up = new PointF(p1.X, p1.Y - depth3D);
			pathOuterWall.AddLine(p1, p1up);

			pieRect.Offset(0, -depth3D);
			// The negative sweep runs the upper arc backwards, so it starts where the vertical
			// line ended.
			pathOuterWall.AddArc(pieRect, angle + sweep, -sweep);
			PointF p2 = pathOuterWall.GetLastPoint();
			pathOuterWall.CloseFigure();

			pathOperator(pathOuterWall, brush, null);
			filled = pathOperator(pathOuterWall, sbrush, pen);
			pathOuterWall.Dispose();
			return filled;
		}

		/// <summary>
		/// Draws the flat radial wall at angle between the hole edge and the outer edge, raised by
		/// depth3D. Each endpoint comes from adding an arc that ends exactly at angle and reading
		/// its last point; psweep only sets the arc length, and callers skip this when pieceSweep
		/// is zero.
		/// </summary>
		private bool drawInnerDoughnutWall(PathOperator pathOperator, RectangleF pieRect, RectangleF doughnutRect, float pangle, float psweep, float angle, bool pieceOut, float depth3D, float outCoefficient, Brush brush, Pen pen)
		{			
			bool filled = false;
			Brush sbrush = new SolidBrush(Color.FromArgb(100, Color.Black));

			if (pieceOut)
			{
				RectangleF movedPie = getOutPiecePos(pieRect, outCoefficient, pangle + psweep / 2);
				doughnutRect.Offset(movedPie.X - pieRect.X, movedPie.Y - pieRect.Y);
				pieRect = movedPie;
			}

			System.Drawing.Drawing2D.GraphicsPath pathInnerWall = new System.Drawing.Drawing2D.GraphicsPath();
			System.Drawing.Drawing2D.GraphicsPath pathShadow = new System.Drawing.Drawing2D.GraphicsPath();

			pathShadow.AddArc(doughnutRect, angle - psweep, psweep);
			PointF p1 = pathShadow.GetLastPoint();
			// Reset clears the hole arc, so the next last point is read on the outer ellipse.
			pathShadow.Reset();

			pathShadow.AddArc(pieRect, angle - psweep, psweep);

			PointF p1up = new PointF(p1.X, p1.Y - depth3D);			
			PointF p2 = pathShadow.GetLastPoint();
			PointF p2up = new PointF(p2.X, p2.Y - depth3D);

			pathInnerWall.AddLine(p1, p1up);
			pathInnerWall.AddLine(p1up, p2up);
			pathInnerWall.AddLine(p2up, p2);
			pathInnerWall.AddLine(p2, p1);
			pathInnerWall.CloseFigure();
			pathOperator(pathInnerWall, brush, null);
			filled = pathOperator(pathInnerWall, sbrush, pen);
			pathInnerWall.Dispose();
			return filled;
		}

		/// <summary>
		/// Like drawInnerDoughnutWall, but the inner end is the centre of pieRect, giving a
		/// quadrilateral from the centre to the rim point at angle, extruded up by depth3D.
		/// </summary>
		private bool drawInnerWall(PathOperator pathOperator, System.Drawing.RectangleF pieRect, float pangle, float psweep, float angle, bool pieceOut, float outCoefficient, float depth3D, Brush brush, Pen pen)
		{
			bool filled = false;
			if (pieceOut)
			{
				pieRect = getOutPiecePos(pieRect, outCoefficient, pangle + psweep / 2);
			}

			SolidBrush sbrush = new SolidBrush(Color.FromArgb(100, Color.Black));

			System.Drawing.Drawing2D.GraphicsPath pathInnerWall = new System.Drawing.Drawing2D.GraphicsPath();
			System.Drawing.Drawing2D.GraphicsPath pathShadow = new System.Drawing.Drawing2D.GraphicsPath();
			pathShadow.AddArc(pieRect, angle - psweep, psweep);

			// The centre is taken after the pull-out shift, so the wall moves with the piece.
			PointF p1 = new PointF(pieRect.Left + pieRect.Width / 2, pieRect.Top + pieRect.Height / 2);

			PointF p1up = new PointF(p1.X, p1.Y - depth3D);
			PointF p2 = pathShadow.GetLastPoint();
			PointF p2up = new PointF(p2.X, p2.Y - depth3D);
			
			pathInnerWall.AddLine(p1, p1up);
			pathInnerWall.AddLine(p1up, p2up);
			pathInnerWall.AddLine(p2up, p2);
			pathInnerWall.AddLine(p2, p1);
			pathInnerWall.CloseFigure();
			pathOperator(pathInnerWall, brush, null);
			filled = pathOperator(pathInnerWall, sbrush, pen);
			pathInnerWall.Dispose();
			return filled;
		}

		/// <summary>
		/// Moves rect outward along angle by outCoefficient percent of the centre-to-rim vector and
		/// returns the moved copy; RectangleF is a struct, so the caller's value is untouched.
		/// Example: rect (0, 0, 200, 100) at angle 0 has centre (100, 50) and rim point (200, 50),
		/// so outCoefficient 10 shifts it 10 units right.
		/// </summary>
		private RectangleF getOutPiecePos(RectangleF rect, float outCoefficient, float angle)
		{
			// These two hold the centre coordinates of rect.
			float radiusX = rect.X + rect.Width / 2;
			float radiusY = rect.Y + rect.Height / 2;
			
			// get mid point
			GraphicsPath gpath = new GraphicsPath();
			// A one-degree arc ending at angle yields, through GetLastPoint, the point on the
			// ellipse at that angle.
			gpath.AddArc(rect, angle - 1, 1);
			PointF p = gpath.GetLastPoint();
			gpath.Dispose();
			
			// calculate the difference position between existing point and the center
			float difx = p.X - radiusX;
			float dify = p.Y - radiusY;
			
			// in this point we have to leave the out coeficient percents from depth and nulify it from center
			rect.Offset((difx * outCoefficient) / 100, (dify * outCoefficient) / 100);
			
			return rect;
		}

        internal int index;
        /// <summary>
        /// Segment bounds in degrees, normalized to 0..360; they drive the sort order and which
        /// half of the wall logic runs.
        /// </summary>
        internal float start;
        /// <summary>
        /// Start of the whole piece containing this segment; with pieceSweep it places the top face
        /// and the pull-out offset.
        /// </summary>
        internal float pieceStart;
        /// <summary>
        /// Whether the radial wall at start is drawn; it is also the flag that lets the drawPie and
        /// drawDoughnut overloads without angle parameters draw the top.
        /// </summary>
        internal bool drawStart;

        internal float end;
        internal float pieceEnd;
        /// <summary>
        /// Whether the radial wall at end is drawn.
        /// </summary>
        internal bool drawEnd;

        /// <summary>
        /// When true, every shape is shifted outward by getOutPiecePos.
        /// </summary>
        internal bool isOut;

        /// <summary>
        /// end - start normalized, with a full 360 stored as 0; rim walls are drawn only when it is
        /// above zero.
        /// </summary>
        internal float sweep;
        /// <summary>
        /// pieceEnd - pieceStart normalized, with no 360-to-0 mapping.
        /// </summary>
        internal float pieceSweep;
    }
}
