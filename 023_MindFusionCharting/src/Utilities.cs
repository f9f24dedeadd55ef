/*
 * Static helpers for the chart code: copying IList data into new ArrayList structures, building a
 * rounded-rectangle path, and making a semi-transparent copy of a brush. None of them keeps state.
 * The list copies are shallow: the lists are new, but their elements are the source's objects.
 */
namespace MindFusion.Charting
{
	using System.Collections;

	using System.Drawing;
    using System.ComponentModel.Design.Serialization;
    using MindFusion.Data;
    using MindFusion.Drawing;

	internal class Utilities
	{
		/// <summary>
		/// Always returns a list of lists. If any element of the input is an IList, each such
		/// element is copied into its own ArrayList and other elements are dropped; otherwise the
		/// whole input becomes the single inner list. Examples: [1, 2, 3] gives [[1, 2, 3]], [[1,
		/// 2], 5, [3]] gives [[1, 2], [3]], an empty input gives one empty inner list, and null
		/// gives an empty outer list.
		/// </summary>
		public static ArrayList CopyToArrayList(IList list)
		{
			ArrayList newList = new ArrayList();

			if (list == null)
				return newList;

			if (ContainsLists(list))
			{
                IList newSubList;
				foreach (object subList in list)
				{
					newSubList = subList as IList;
					if (newSubList != null)
						newList.Add(new ArrayList(newSubList));
				}
			}
			else
			{
				newList.Add(new ArrayList(list));
			}

			return newList;
		}

		/// <summary>
		/// Flat shallow copy of the elements; null yields an empty list.
		/// </summary>
		public static ArrayList CopyToValueList(IList list)
		{
			ArrayList newList = new ArrayList();

			if (list != null)
				newList.AddRange(list);

			return newList;
		}

		private static bool ContainsLists(IList list)
		{
			foreach (object val in list)
			{
				if (val is IList)
					return true;
			}

			return false;
		}

        /// <summary>
        /// Returns the outline of a rectangle whose corners are quarter circles of the given
        /// radius; the radius shrinks to fit a rectangle smaller than two radii.
        /// </summary>
        public static System.Drawing.Drawing2D.GraphicsPath GetRoundRect(float x, float y, float width, float height, float radius)
        {
            // Example: width 10, height 40, radius 8 gives a diameter of min(16, 10) = 10, so the
            // short sides become full half circles.
            float diameter = System.Math.Min(2 * radius, System.Math.Min(width, height));
            System.Drawing.Drawing2D.GraphicsPath path = new System.Drawing.Drawing2D.GraphicsPath();
            // A zero or negative radius, width or height falls back to a plain rectangle.
            if (diameter <= 0)
            {
                path.AddRectangle(new RectangleF(x, y, width, height));
                return path;
            }

            // Four 90 degree arcs run clockwise from the top-left corner; because they share one
            // figure, the straight sides come from the lines joining consecutive arcs.
            path.AddArc(x, y, diameter, diameter, 180, 90);
            path.AddArc(x + width - diameter, y, diameter, diameter, 270, 90);
            path.AddArc(x + width - diameter, y + height - diameter, diameter, diameter, 0, 90);
            path.AddArc(x, y + height - diameter, diameter, diameter, 90, 90);
            path.CloseFigure();
            return path;
        }

        /// <summary>
        /// Returns a new brush of the same kind with each color's alpha replaced by 150, not
        /// scaled. Hatch style, gradient angle, blend, centre point and interpolation colors are
        /// kept. A brush of any other type is returned unchanged as the same instance.
        /// </summary>
        public static MindFusion.Drawing.Brush createTransparentBrush(MindFusion.Drawing.Brush brush)
        {
            if (brush is MindFusion.Drawing.HatchBrush)
            {
                MindFusion.Drawing.HatchBrush src = brush as MindFusion.Drawing.HatchBrush;

                Color color = Color.FromArgb(150, src.ForegroundColor);
                Color backColor = Color.FromArgb(150, src.BackgroundColor);

                return new MindFusion.Drawing.HatchBrush(
                    src.HatchStyle, color, backColor);
            }

            if (brush is MindFusion.Drawing.LinearGradientBrush)
            {
                MindFusion.Drawing.LinearGradientBrush src =
                    brush as MindFusion.Drawing.LinearGradientBrush;

                Color linearColor1 = Color.FromArgb(150, src.LinearColors[0]);
                Color linearColor2 = Color.FromArgb(150, src.LinearColors[1]);

                MindFusion.Drawing.LinearGradientBrush newBrush =
                    new MindFusion.Drawing.LinearGradientBrush(
                    linearColor1, linearColor2, src.Angle);

                // Blend and interpolation colors are carried over only when the source has them
                // set.
                if (src.Blend != null)
                    newBrush.Blend = src.Blend;

                if (src.InterpolationColors != null)
                {
                    ColorBlend colorBlend = src.InterpolationColors;
                    Color[] colors = colorBlend.Colors;
                    for (int i = 0; i < colors.Length; ++i)
                    {
                        Color color = Color.FromArgb(150, colors[i]);
                        colors[i] = color;
                    }

                    newBrush.InterpolationColors.Colors = colors;
                }

                return newBrush;
            }

            if (brush is MindFusion.Drawing.PathGradientBrush)
            {
                MindFusion.Drawing.PathGradientBrush src =
                    brush as MindFusion.Drawing.PathGradientBrush;

                Color centerColor = Color.FromArgb(150, src.CenterColor);
                Color surrColor = Color.FromArgb(150, src.SurroundingColor);

                MindFusion.Drawing.PathGradientBrush newBrush =
                    new MindFusion.Drawing.PathGradientBrush(centerColor, surrColor);

                // An empty CenterPoint is not copied, leaving the new brush's own default.
                if (src.CenterPoint != PointF.Empty)
                    newBrush.CenterPoint = src.CenterPoint;

                if (src.InterpolationColors != null)
                {
                    MindFusion.Drawing.ColorBlend colorBlend =
                        src.InterpolationColors;
                    Color[] colors = colorBlend.Colors;
                    for (int i = 0; i < colors.Length; ++i)
                    {
                        Color color = Color.FromArgb(150, colors[i]);
                        colors[i] = color;
                    }

                    newBrush.InterpolationColors.Colors = colors;
                }

                return newBrush;
            }

            if (brush is MindFusion.Drawing.SolidBrush)
            {
                MindFusion.Drawing.SolidBrush src = brush as MindFusion.Drawing.SolidBrush;
                Color color = Color.FromArgb(150, src.Color);

                return new MindFusion.Drawing.SolidBrush(color);
            }
            else
                return brush;
        }
    }
}
