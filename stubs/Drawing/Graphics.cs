// Stand-in for the vendor's drawing library: the drawing surface the charts draw on, and its
// implementation that hands each call to a System.Drawing.Graphics.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Text;

namespace MindFusion.Drawing
{
	/// <summary>
	/// Declares the drawing surface that chart code draws on: rendering settings, lines, shapes,
	/// paths, images, text and its measurement, saved states, transforms and device contexts.
	/// GdiGraphics implements it by passing each property and call, with its arguments unchanged,
	/// to the System.Drawing.Graphics given to its constructor and returning that object's result.
	/// Dispose also disposes that Graphics, so the caller should not use it afterwards.
	/// </summary>
	public interface IGraphics : IDisposable
	{
		SmoothingMode SmoothingMode { get; set; }
		TextRenderingHint TextRenderingHint { get; set; }
		GraphicsUnit PageUnit { get; set; }
		float PageScale { get; set; }
		float DpiX { get; }
		float DpiY { get; }

		void DrawLine(System.Drawing.Pen pen, float x1, float y1, float x2, float y2);
		void DrawLine(System.Drawing.Pen pen, PointF pt1, PointF pt2);
		void DrawRectangle(System.Drawing.Pen pen, float x, float y, float width, float height);
		void DrawRectangle(System.Drawing.Pen pen, Rectangle rect);
		void FillRectangle(System.Drawing.Brush brush, float x, float y, float width, float height);
		void FillRectangle(System.Drawing.Brush brush, RectangleF rect);
		void DrawPolygon(System.Drawing.Pen pen, PointF[] points);
		void FillPolygon(System.Drawing.Brush brush, PointF[] points);
		void DrawPath(System.Drawing.Pen pen, GraphicsPath path);
		void FillPath(System.Drawing.Brush brush, GraphicsPath path);
		void DrawEllipse(System.Drawing.Pen pen, float x, float y, float width, float height);
		void DrawEllipse(System.Drawing.Pen pen, RectangleF rect);
		void FillEllipse(System.Drawing.Brush brush, float x, float y, float width, float height);
		void FillEllipse(System.Drawing.Brush brush, RectangleF rect);
		void DrawImage(Image image, float x, float y);
		void DrawImage(Image image, RectangleF rect);
		void DrawString(string s, Font font, System.Drawing.Brush brush, float x, float y);
		void DrawString(string s, Font font, System.Drawing.Brush brush, float x, float y, StringFormat format);
		void DrawString(string s, Font font, System.Drawing.Brush brush, PointF point);
		void DrawString(string s, Font font, System.Drawing.Brush brush, PointF point, StringFormat format);
		void DrawString(string s, Font font, System.Drawing.Brush brush, RectangleF rect);
		void DrawString(string s, Font font, System.Drawing.Brush brush, RectangleF rect, StringFormat format);
		SizeF MeasureString(string text, Font font);
		SizeF MeasureString(string text, Font font, int width);
		SizeF MeasureString(string text, Font font, SizeF layoutArea, StringFormat format);
		SizeF MeasureString(string text, Font font, int width, StringFormat format);
		GraphicsState Save();
		void Restore(GraphicsState state);
		void TranslateTransform(float dx, float dy);
		void RotateTransform(float angle);
		IntPtr GetHdc();
		void ReleaseHdc(IntPtr hdc);
	}

	/// <summary>An IGraphics that draws through a System.Drawing.Graphics.</summary>
	public class GdiGraphics : IGraphics
	{
		private Graphics g;

		public GdiGraphics(Graphics g)
		{
			this.g = g;
		}

		public SmoothingMode SmoothingMode { get { return g.SmoothingMode; } set { g.SmoothingMode = value; } }
		public TextRenderingHint TextRenderingHint { get { return g.TextRenderingHint; } set { g.TextRenderingHint = value; } }
		public GraphicsUnit PageUnit { get { return g.PageUnit; } set { g.PageUnit = value; } }
		public float PageScale { get { return g.PageScale; } set { g.PageScale = value; } }
		public float DpiX { get { return g.DpiX; } }
		public float DpiY { get { return g.DpiY; } }

		public void DrawLine(System.Drawing.Pen pen, float x1, float y1, float x2, float y2) { g.DrawLine(pen, x1, y1, x2, y2); }
		public void DrawLine(System.Drawing.Pen pen, PointF pt1, PointF pt2) { g.DrawLine(pen, pt1, pt2); }
		public void DrawRectangle(System.Drawing.Pen pen, float x, float y, float width, float height) { g.DrawRectangle(pen, x, y, width, height); }
		public void DrawRectangle(System.Drawing.Pen pen, Rectangle rect) { g.DrawRectangle(pen, rect); }
		public void FillRectangle(System.Drawing.Brush brush, float x, float y, float width, float height) { g.FillRectangle(brush, x, y, width, height); }
		public void FillRectangle(System.Drawing.Brush brush, RectangleF rect) { g.FillRectangle(brush, rect); }
		public void DrawPolygon(System.Drawing.Pen pen, PointF[] points) { g.DrawPolygon(pen, points); }
		public void FillPolygon(System.Drawing.Brush brush, PointF[] points) { g.FillPolygon(brush, points); }
		public void DrawPath(System.Drawing.Pen pen, GraphicsPath path) { g.DrawPath(pen, path); }
		public void FillPath(System.Drawing.Brush brush, GraphicsPath path) { g.FillPath(brush, path); }
		public void DrawEllipse(System.Drawing.Pen pen, float x, float y, float width, float height) { g.DrawEllipse(pen, x, y, width, height); }
		public void DrawEllipse(System.Drawing.Pen pen, RectangleF rect) { g.DrawEllipse(pen, rect); }
		public void FillEllipse(System.Drawing.Brush brush, float x, float y, float width, float height) { g.FillEllipse(brush, x, y, width, height); }
		public void FillEllipse(System.Drawing.Brush brush, RectangleF rect) { g.FillEllipse(brush, rect); }
		public void DrawImage(Image image, float x, float y) { g.DrawImage(image, x, y); }
		public void DrawImage(Image image, RectangleF rect) { g.DrawImage(image, rect); }
		public void DrawString(string s, Font font, System.Drawing.Brush brush, float x, float y) { g.DrawString(s, font, brush, x, y); }
		public void DrawString(string s, Font font, System.Drawing.Brush brush, float x, float y, StringFormat format) { g.DrawString(s, font, brush, x, y, format); }
		public void DrawString(string s, Font font, System.Drawing.Brush brush, PointF point) { g.DrawString(s, font, brush, point); }
		public void DrawString(string s, Font font, System.Drawing.Brush brush, PointF point, StringFormat format) { g.DrawString(s, font, brush, point, format); }
		public void DrawString(string s, Font font, System.Drawing.Brush brush, RectangleF rect) { g.DrawString(s, font, brush, rect); }
		public void DrawString(string s, Font font, System.Drawing.Brush brush, RectangleF rect, StringFormat format) { g.DrawString(s, font, brush, rect, format); }
		public SizeF MeasureString(string text, Font font) { return g.MeasureString(text, font); }
		public SizeF MeasureString(string text, Font font, int width) { return g.MeasureString(text, font, width); }
		public SizeF MeasureString(string text, Font font, SizeF layoutArea, StringFormat format) { return g.MeasureString(text, font, layoutArea, format); }
		public SizeF MeasureString(string text, Font font, int width, StringFormat format) { return g.MeasureString(text, font, width, format); }
		public GraphicsState Save() { return g.Save(); }
		public void Restore(GraphicsState state) { g.Restore(state); }
		public void TranslateTransform(float dx, float dy) { g.TranslateTransform(dx, dy); }
		public void RotateTransform(float angle) { g.RotateTransform(angle); }
		public IntPtr GetHdc() { return g.GetHdc(); }
		public void ReleaseHdc(IntPtr hdc) { g.ReleaseHdc(hdc); }
		public void Dispose() { g.Dispose(); }
	}
}
