using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Web;
using System.Web.SessionState;

namespace MindFusion.Charting.WebForms
{
	/// <summary>
	/// The generator page that Chart.ImageUrl names (MindFusion.WebForms.ChartGen.aspx?id=..&amp;wth=..&amp;hth=..).
	/// Answers with the chart kept in session state under id, scaled to wth x hth, as a PNG; the
	/// image is blank when the session holds no chart under id. The site maps the page name to
	/// this class in its web.config.
	/// </summary>
	public class ChartGen : IHttpHandler, IRequiresSessionState
	{
		public bool IsReusable
		{
			get { return true; }
		}

		public void ProcessRequest(HttpContext context)
		{
			string id = context.Request.QueryString["id"];
			Rectangle bounds = new Rectangle(0, 0,
				int.Parse(context.Request.QueryString["wth"]), int.Parse(context.Request.QueryString["hth"]));

			Bitmap bmp = new Bitmap(bounds.Width, bounds.Height);
			Graphics bmpGraphics = Graphics.FromImage(bmp);
			bmpGraphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;

			Metafile metafile = Chart.GenerateMetafile(context.Session, id);
			if (metafile != null)
			{
				try
				{
					bmpGraphics.DrawImage(metafile, bounds, new Rectangle(new Point(0, 0), metafile.Size), GraphicsUnit.Pixel);
				}
				catch (NotImplementedException)
				{
					// Where a recorded Metafile can't be drawn back, the same picture comes from a
					// Bitmap of the same rectangle.
					MindFusion.Charting.Chart chart = (MindFusion.Charting.Chart)context.Session[id];
					Rectangle rect = Chart.CalcRect(chart);
					Bitmap picture = new Bitmap(rect.Width, rect.Height);
					Graphics g = Graphics.FromImage(picture);
					g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
					chart.ChartGraphics = new MindFusion.Drawing.GdiGraphics(g);
					chart.DrawChart();
					chart.ChartGraphics = null;
					g.Dispose();
					bmpGraphics.DrawImage(picture, bounds, rect, GraphicsUnit.Pixel);
					picture.Dispose();
				}
				metafile.Dispose();
			}
			bmpGraphics.Dispose();

			// PNG needs a seekable stream.
			MemoryStream stream = new MemoryStream();
			bmp.Save(stream, ImageFormat.Png);
			bmp.Dispose();
			context.Response.ContentType = "image/png";
			stream.WriteTo(context.Response.OutputStream);
		}
	}
}
