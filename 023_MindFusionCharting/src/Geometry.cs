using System;
using System.Drawing;

namespace MindFusion.Geometry.Geometry2D
{
	/// <summary>
	/// Converts between polar and Cartesian coordinates on the drawing surface.
	/// </summary>
	internal static class Convert
	{
		/// <summary>
		/// Gives the point at the given distance from the center, at an angle in degrees measured
		/// counterclockwise from the positive X axis; Y grows downward on the surface.
		/// </summary>
		internal static void PolarToDekart(PointF center, float angle, float radius, ref PointF point)
		{
			double radians = angle * Math.PI / 180;
			point.X = center.X + (float)(radius * Math.Cos(radians));
			point.Y = center.Y - (float)(radius * Math.Sin(radians));
		}
	}
}
