using System;
using System.Drawing;
using System.IO;
using System.Text;
using System.Web;
using System.Web.SessionState;
using System.Web.Hosting;
using System.Web.UI;
using MindFusion.Charting.WebForms;
using Xunit;

namespace Charting.Tests
{
	public class WebFormsTests
	{
		/// <summary>
		/// A page placing one pie chart whose slices come from a data source, as the example site does.
		/// </summary>
		class PiePage : Page
		{
			public PieChart Pie;

			protected override void FrameworkInitialize()
			{
				base.FrameworkInitialize();
				Pie = new PieChart();
				Pie.ID = "Pie";
				Pie.Width = 200;
				Pie.Height = 150;
				Pie.DataField = "Tons";
				Controls.Add(Pie);
			}

			protected override void OnLoad(EventArgs e)
			{
				base.OnLoad(e);
				Pie.DataSource = new[] { new { Tons = 10.0 }, new { Tons = 30.0 } };
				Pie.DataBind();
			}
		}

		/// <summary>
		/// One request on the given session; what the response sends is kept in Output.
		/// </summary>
		class Request : SimpleWorkerRequest
		{
			public MemoryStream Output = new MemoryStream();
			public HttpContext Context;

			public Request(string page, string query, HttpSessionStateContainer session) : base(page, query, TextWriter.Null)
			{
				Context = new HttpContext(this);
				SessionStateUtility.AddHttpSessionStateToContext(Context, session);
			}

			public override void SendResponseFromMemory(byte[] data, int length)
			{
				Output.Write(data, 0, length);
			}
		}

		static int Count(Bitmap image, Color color)
		{
			int count = 0;
			for (int x = 0; x < image.Width; x++)
				for (int y = 0; y < image.Height; y++)
					if (image.GetPixel(x, y).ToArgb() == color.ToArgb())
						count++;
			return count;
		}

		[Fact]
		public void PageImageShowsBoundPieAndUnknownIdIsBlank()
		{
			HttpSessionStateContainer session = new HttpSessionStateContainer("s", new SessionStateItemCollection(),
				new HttpStaticObjectsCollection(), 20, true, HttpCookieMode.UseCookies, SessionStateMode.InProc, false);

			Request page = new Request("Default.aspx", "", session);
			new PiePage().ProcessRequest(page.Context);
			page.Context.Response.Flush();
			string url = "MindFusion.WebForms.ChartGen.aspx?id=Pie&amp;wth=200&amp;hth=150";
			Assert.Contains("<img id=\"Pie\" src=\"" + url + "\"", Encoding.UTF8.GetString(page.Output.ToArray()));

			// The generator answers the img URL with the session's pie: the bound 10 and 30 give a
			// green and a red slice, the red three times as large.
			Request image = new Request("MindFusion.WebForms.ChartGen.aspx", HttpUtility.HtmlDecode(url).Split('?')[1], session);
			new ChartGen().ProcessRequest(image.Context);
			image.Context.Response.Flush();
			Bitmap pie = new Bitmap(new MemoryStream(image.Output.ToArray()));
			Assert.Equal(new Size(200, 150), pie.Size);
			double ratio = (double)Count(pie, Color.FromArgb(255, 64, 64)) / Count(pie, Color.FromArgb(12, 176, 12));
			Assert.InRange(ratio, 2.5, 3.5);

			// An id that the session doesn't hold gives an empty image.
			Request unknown = new Request("MindFusion.WebForms.ChartGen.aspx", "id=Nothing&wth=20&hth=10", session);
			new ChartGen().ProcessRequest(unknown.Context);
			unknown.Context.Response.Flush();
			Bitmap blank = new Bitmap(new MemoryStream(unknown.Output.ToArray()));
			Assert.Equal(200, Count(blank, Color.FromArgb(0, 0, 0, 0)));
		}
	}
}
