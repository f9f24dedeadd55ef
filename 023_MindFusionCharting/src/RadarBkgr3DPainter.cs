/*
 * Paints radar-chart backgrounds shaded as if lit from one direction. DrawEllipse fills a disc
 * with a path gradient: the centre has the base color, and the rim brightens toward a light at 90
 * degrees and darkens opposite it. DrawNgon splits a circle into equal wedges, each filled with
 * one solid color lightened or darkened by how far its middle angle lies from lightAngle. The
 * painter holds no state; the color helpers work per RGB channel and keep the base color's alpha.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace MindFusion.Charting
{
    class RadarBkgr3DPainter
    {
        internal RadarBkgr3DPainter()
        {
        }

        public void DrawEllipse(MindFusion.Drawing.IGraphics g, PointF center, float radius, Color color)
        {
            // The brush is built from the ellipse inside this square, and a path gradient brush
            // colors only inside its path, so filling the bounding square paints just the disc.
            RectangleF rect = new RectangleF(center.X - radius, center.Y - radius, radius * 2f, radius * 2f);
            Brush brush = CreateElliptic3DBrush(rect, color, 90f);
            g.FillRectangle(brush, rect);
            brush.Dispose();
        }

        public void DrawNgon(MindFusion.Drawing.IGraphics g, int sections, PointF center, float radius, Color color, float lightAngle, float startAngle, bool rounded, double lightContrast, double darkContrast)
        {
            if (sections < 3)
                return;

            // Each wedge spans 360/sections degrees, e.g. 60 for six sections; startAngle is
            // reduced mod 360 and turned into 360 minus it, so 90 becomes 270.
            float dangle = 360f / sections;
            double contrast = Math.Abs(ColorDifference(Color.White, color));
            double pcontrast = Math.Abs(ColorDifference(color, Color.Black));

            PointF p1 = PointF.Empty;
            PointF p2 = PointF.Empty;
            PointF[] points = new PointF[sections];

            float fangle = 360f - startAngle % 360f;
            for (int i = 0; i < sections; i++)
            {
                Geometry.Geometry2D.Convert.PolarToDekart(center, fangle, radius, ref p1);
                Geometry.Geometry2D.Convert.PolarToDekart(center, fangle + dangle, radius, ref p2);

                GraphicsPath path = new GraphicsPath();
                path.AddLine(center, p1);
                if (rounded)
                {
                    // Rounded wedges follow the circle from p1 to p2; otherwise the straight chord
                    // between them closes the wedge.
                    path.AddArc(center.X - radius, center.Y - radius, radius * 2f, radius * 2f, -fangle, -dangle);
                }
                else
                {
                    path.AddLine(p1, p2);
                }
                path.AddLine(p2, center);
                path.CloseFigure();

                // Angular distance between the wedge's middle and the light, folded into 0..180.
                // Example: fangle 270, dangle 60, lightAngle 45 gives |300 - 45| = 255, folded to
                // 105. That is past 90, so the wedge darkens by (90 - 105) * 0.4 * darkContrast =
                // -6 * darkContrast; a distance of 30 would brighten by 72 * lightContrast.
                float sangle = (Math.Abs(fangle + dangle / 2f - lightAngle)) % 360;
                if (sangle > 180)
                {
                    sangle = 360 - sangle;
                }
                Color bcolor = color;
                if (sangle < 90)
                {
                    bcolor = ModifyColor(color, (int)((90f - sangle) * 1.2 * lightContrast));
                }
                else
                {
                    bcolor = ModifyColor(color, (int)((90f - sangle) * 0.4 * darkContrast));
                }

                Brush brush = new SolidBrush(bcolor);
                g.FillPath(brush, path);
                brush.Dispose();

                // Keeps the running angle within 360 for the next wedge's light distance.
                fangle = fangle + dangle;
                if (fangle > 360)
                {
                    fangle = fangle - 360f;
                }

                path.Dispose();

                points[i] = p1;
            }
        }

        private Brush CreateElliptic3DBrush(RectangleF r, Color color, float lightAngle)
        {
            GraphicsPath p = new GraphicsPath();
            p.AddEllipse(r);
            p.Flatten();
            // Flatten turns the ellipse into a polygon so every vertex can get its own surround
            // color. With N vertices, vertex i is shaded for the angle (360 - 360*i/N) mod 360,
            // stepping round in decreasing angle.
            PathGradientBrush b = new PathGradientBrush(p.PathPoints);
            b.CenterColor = color;

            Color[] pointsColors = new Color[p.PointCount];
            float alpha = 360f / p.PointCount;

            for (int i = 0; i < pointsColors.Length; i++)
            {
                float surColorAngle = (-alpha * i + 360) % 360;
                pointsColors[i] = GetColor(color, lightAngle, surColorAngle);
            }

            b.SurroundColors = pointsColors;
            p.Dispose();
            return b;
        }

        /// <summary>
        /// Shades from two distances: to the light and to the direction opposite it. Example with
        /// lightAngle 90: surface 90 is 0 from the light and folds to 180 from the opposite, so it
        /// brightens by factor 1 to white. Surface 270 gives 180 and 0, so it darkens by factor 1
        /// to black. Distances above 90 make a negative factor, which the helpers clamp to 0,
        /// leaving the base color.
        /// </summary>
        private Color GetColor(Color baseColor, float lightAngle, float surfaceAngle)
        {
            float cosinusBorder = 90;
            float lightP = (lightAngle + 180) % 360;

            float cosinusP = (surfaceAngle - lightP + 360) % 360;
            if (cosinusP > cosinusBorder)
            {
                cosinusP = 360 - cosinusP;
            }

            float cosinus = (surfaceAngle - lightAngle + 360) % 360;
            if (cosinus > cosinusBorder)
            {
                cosinus = 360 - cosinus;
            }
            if (cosinus < cosinusP)
            {
                return BrightenColor(baseColor, ((double)(cosinusBorder - cosinus) / cosinusBorder));
            }
            else
            {
                return DarkenColor(baseColor, ((double)(cosinusBorder - cosinusP) / cosinusBorder));
            }
        }

        Color BrightenColor(Color color, double factor)
        {
            if (factor < 0)
                factor = 0;
            if (factor > 1.0)
                factor = 1.0;

            int red = (int)color.R;
            int green = (int)color.G;
            int blue = (int)color.B;

            // Each channel moves the given fraction of the way toward 255, truncated; e.g. R 100
            // at factor 0.5 becomes 100 + 77 = 177.
            red += (int)((255 - red) * factor);
            green += (int)((255 - green) * factor);
            blue += (int)((255 - blue) * factor);
            return Color.FromArgb(color.A, red, green, blue);
        }

        Color ModifyColor(Color color, double factor)
        {
            // Here factor is an absolute step added to each channel, positive to lighten and
            // negative to darken, truncated to an int and clamped to 0..255.
            if (factor == 0)
                return color;

            int red = (int)color.R;
            int green = (int)color.G;
            int blue = (int)color.B;
            if (factor > 0)
            {
                red = Math.Min(255, red + (int)factor);
                green = Math.Min(255, green + (int)factor);
                blue = Math.Min(255, blue + (int)factor);
            }
            else
            {
                red = Math.Max(0, red + (int)factor);
                green = Math.Max(0, green + (int)factor);
                blue = Math.Max(0, blue + (int)factor);
            }
            return Color.FromArgb(color.A, red, green, blue);
        }

        Color DarkenColor(Color color, double factor)
        {
            if (factor < 0)
                factor = 0;
            if (factor > 1.0)
                factor = 1.0;

            int red = (int)color.R;
            int green = (int)color.G;
            int blue = (int)color.B;

            // Each channel loses the given fraction of its value, truncated; e.g. 100 at factor
            // 0.5 becomes 50.
            red -= (int)(red * factor);
            green -= (int)(green * factor);
            blue -= (int)(blue * factor);

            return Color.FromArgb(color.A, red, green, blue);
        }

        double ColorDifference(Color a, Color b)
        {
            int dr = a.R - b.R;
            int dg = a.G - b.G;
            int db = a.B - b.B;

            // Sum of the channel differences over 765, three times 255, so the result lies between
            // -1 and 1.
            return (dr + dg + db) / 765.0;
        }
    }
}
