using System.Drawing;
using System.Drawing.Printing;
using System.Reflection;
using MindFusion.Charting.WinForms;
using Print;
using Xunit;

namespace Charting.Tests
{
	public class Sample026Tests
	{
		[Fact]
		public void PrintPutsThePieOnThePage()
		{
			// The Print button's handler prints through the form's ChartPrinter; a preview
			// controller keeps the page as an image instead of sending it to a printer.
			PrintForm form = new PrintForm();
			ChartPrinter printer = (ChartPrinter)typeof(PrintForm)
				.GetField("chartPrinter", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(form);
			PreviewPrintController controller = new PreviewPrintController();
			printer.PrintController = controller;
			typeof(PrintForm).GetMethod("btnPrint_Click", BindingFlags.NonPublic | BindingFlags.Instance)
				.Invoke(form, new object[] { null, null });

			PreviewPageInfo[] pages = controller.GetPreviewPageInfo();
			Assert.Single(pages);
			// The largest slice is the first of the control's brushes, green 12,176,12.
			Bitmap page = (Bitmap)pages[0].Image;
			int green = 0;
			for (int y = 0; y < page.Height; y += 2)
				for (int x = 0; x < page.Width; x += 2)
				{
					Color c = page.GetPixel(x, y);
					if (c.R == 12 && c.G == 176 && c.B == 12)
						green++;
				}
			Assert.True(green > 1000, "green pixels: " + green);
			form.Dispose();
		}
	}
}
