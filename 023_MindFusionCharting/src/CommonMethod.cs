/*
 * Static geometry helpers for chart drawing: normalising angles into the 0 to 360 range, testing
 * whether two Pointer segments cross, finding points on an ellipse by sweeping a tiny arc, and
 * dropping duplicates from a list. The CalcPntEnd overloads call RealAngle to decide whether a
 * point gets the projection offset. The crossing tests call DistanceBetweenPoints to confirm that
 * the computed intersection lies on both segments.
 */
namespace MindFusion.Charting {
using System;
using System.Collections;
using System.ComponentModel.Design.Serialization;
using System.Drawing.Drawing2D;
using System.Drawing;

class CommonMethod 
{
	internal static float RealAngle(float Angle)
	{
		float Return;
		// Strips whole turns by integer truncation, so fractions survive: 725.5 gives 5.5, and -30
		// stays -30 before becoming 330 below.
		int temp= (int)Angle /360;
		Return = Angle - temp * 360;

		if (Return <0)
			return  360 + Return;
		else 
			return Return;
	}
	

	internal static float RealAngle(float angle, float rotation)
	{
		return RealAngle(angle + rotation);
	}
	
	/// <summary>
	/// Also hands the crossing point back through crossingPoint.
	/// </summary>
	internal static bool LinesCrossing(Pointer l1, Pointer l2, ref PointF crossingPoint)
	{

		bool res = false;

		float x, y;
		float k1, k2;
		PointF b = l1.beginPnt;
		PointF e = l1.endPnt;
		PointF bb = l2.beginPnt;
		PointF ee = l2.endPnt;

		// Rejects two vertical lines and two horizontal lines, which would otherwise divide zero
		// by zero.
		if ( b.X == e.X && bb.X == ee.X || b.Y == e.Y && bb.Y == ee.Y)
			return false;
				
		// When the first segment is vertical, x is fixed, and y comes from the second line's
		// equation at that x.
		if (b.X == e.X)
		{
			x = e.X;
			k1 = (bb.Y - ee.Y)/(bb.X - ee.X);
			y = bb.Y - k1 * (bb.X - x);
		}
		else
		{
			if (bb.X == ee.X)
			{
				x = bb.X;
				float k = (b.Y - e.Y)/(b.X - e.X);
				y = b.Y - k * (b.X - x);
			}
			else
			{
				k1 = (b.Y - e.Y)/(b.X - e.X);
				k2 = (bb.Y - ee.Y)/(bb.X - ee.X);
				// Equal slopes mean parallel or collinear lines, and both cases are reported as
				// not crossing.
				if (k1 == k2)
					res = true;
				
				// Solves k1·(x−b.X)+b.Y = k2·(x−bb.X)+bb.Y for x. For example, (0,0)-(2,2) with
				// k1=1 and (0,2)-(2,0) with k2=-1 give x=2/2=1, then y=1.
				x = (bb.Y + k1 * b.X - b.Y - k2 * bb.X) / (k1 - k2);
				y = -k2 * (bb.X - x) + bb.Y;
	
			}
		}
		
		if (!res)
		{
			crossingPoint = new PointF(x, y);

	
			// The point lies on a segment only when its distances to both ends add up to the
			// segment length, within 0.01 for the rounding of float math.
			if (Math.Abs (l1.length - (DistanceBetweenPoints(crossingPoint,b) + DistanceBetweenPoints(crossingPoint,e))) <= 0.01)
				if (System.Math.Abs (l2.length - (DistanceBetweenPoints(crossingPoint,bb) + DistanceBetweenPoints(crossingPoint,ee))) <= 0.01)
					return true;
				else 
					return false;
			else
				return false;
		}
		else
			return false;
	}

	/// <summary>
	/// Same test as the overload above, without handing the crossing point back.
	/// </summary>
	internal static bool LinesCrossing(Pointer l1, Pointer l2)
	{

		bool res = false;

		float x, y;
		float k1, k2;

		PointF pb = l1.beginPnt;
		PointF pe = l1.endPnt;

		PointF pb1 = l2.beginPnt;
		PointF pe1 = l2.endPnt;

		if ( pb.X == pe.X && pb1.X == pe1.X || pb.Y == pe.Y && pb1.Y == pe1.Y)
			return false;
				
		if (pb.X == pe.X)
		{
			x = pe.X;
			k1 = (pb1.Y - pe1.Y)/(pb1.X - pe1.X);
			y = pb1.Y - k1 * (pb1.X - x);
		}
		else
		{
			if (pb1.X == pe1.X)
			{
				x = pb1.X;
				float k = (pb.Y - pe.Y)/(pb.X - pe.X);
				y = pb.Y - k * (pb.X - x);
			}
			else
			{
				k1 = (pb.Y - pe.Y)/(pb.X - pe.X);
				k2 = (pb1.Y - pe1.Y)/(pb1.X - pe1.X);
				if (k1 == k2)
					res = true;
				
				x = (pb1.Y + k1 * pb.X - pb.Y - k2 * pb1.X) / (k1 - k2);
				y = -k2 * (pb1.X - x) + pb1.Y;
	
			}
		}
		
		if (!res)
		{
	
			PointF p = new PointF(x, y);

	
			if (Math.Abs (l1.length - (DistanceBetweenPoints(p,pb) + DistanceBetweenPoints(p,pe))) <= 0.01)

				if (Math.Abs (l2.length - (DistanceBetweenPoints(p,pb1) + DistanceBetweenPoints(p,pe1))) <= 0.01)
					return true;
				else 
					return false;
			else
				return false;
		}
		else
			return false;
	}

	internal static float DistanceBetweenPoints(PointF p1, PointF p2)
	{
		return (float)Math.Sqrt((p1.X - p2.X) * (p1.X - p2.X)  + (p1.Y - p2.Y) * (p1.Y - p2.Y));
	}

	internal static PointF CalcPntEnd(float Angle, EllipseInfo ei)
	{	
		float x,y;
		
		PointF pf = ei.Center;
		RectangleF rf = new RectangleF(pf.X - ei.RadiusA, ei.Center.Y - ei.RadiusB,
			2*ei.RadiusA, 2*ei.RadiusB);

		GraphicsPath gp = new GraphicsPath();
		// Adds a half-degree arc that ends at the requested angle, whose last point is the ellipse
		// point there. GDI+ arcs start at three o'clock and run clockwise, so subtracting 90 puts
		// angle 0 at the top.
		gp.AddArc(rf, Angle + ei.Rotation - 90- (float)0.5 , (float)0.5);
		PointF point = gp.GetLastPoint();
		gp.Dispose();

		x = point.X;
		y = point.Y;
	
		float realAngle = CommonMethod.RealAngle(Angle, ei.Rotation); 

		// Points whose rotated angle falls between 90 and 270 are moved by Projection along y.
		if (realAngle >= 90 && realAngle <= 270)
			y =  y  + ei.Projection;
		return new PointF(x, y);
	}

	/// <summary>
	/// Same arc technique on a plain ellipse, with no rotation or projection adjustment.
	/// </summary>
	public static PointF CalcPntEnd(float Angle, float RadiusA, float RadiusB, PointF pf, float Prolongtn, float Length)
	{	
		float x,y;

		RectangleF rf = new RectangleF(pf.X - RadiusA, pf.Y- RadiusB, 
			2 * RadiusA, 2 * RadiusB);
		GraphicsPath gp = new GraphicsPath();
		gp.AddArc(rf, Angle - 90- (float)0.5 , (float)0.5);
		PointF point = gp.GetLastPoint();
		gp.Dispose();
		
		x = point.X;
			y = point.Y;
		
		return new PointF(x, y);
	}

	/// <summary>
	/// Finds the point length units beyond the ellipse by growing both radii, keeping center,
	/// rotation and projection.
	/// </summary>
	public static PointF CalcPntEnd(float Angle, EllipseInfo ei, float length)
	{
		EllipseInfo cEi = new EllipseInfo();
		cEi.Center = ei.Center;
		cEi.RadiusA= ei.RadiusA + length;
		cEi.RadiusB= ei.RadiusB + length;
		cEi.Projection = ei.Projection;
		cEi.Rotation = ei.Rotation; 
		PointF pf = CalcPntEnd(Angle, cEi);
		return pf;
	}



	/// <summary>
	/// Keeps first occurrences in their original order, comparing with Equals through IndexOf, in
	/// quadratic time.
	/// </summary>
	public static ArrayList Unique(ArrayList arry)
	{
		int j;
		ArrayList uniqueArry = new ArrayList();
		for (int i = 0; i < arry.Count; i ++)
		{
			j = uniqueArry.IndexOf(arry[i]);
			if (j < 0) uniqueArry.Add(arry[i]);
		}
		return uniqueArry;
	}

}
}
