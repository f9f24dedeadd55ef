namespace MindFusion.Charting.WinForms
{
	using System;
	using System.Drawing;
	using System.Drawing.Imaging;
	using System.Drawing.Printing;
	using System.ComponentModel;

	/// <summary>
	/// This class implements custom printing features for MasterChart.
	/// Assign instance of Chart to Chart property of ChartPrinter. This
	/// will later be used to draw chart in the printed page, preserving its
	/// aspect ratio. Call Print method to start printing.
	/// </summary>
	public class ChartPrinter : System.Drawing.Printing.PrintDocument
	{
		///<summary>
		///Constructs a new ChartPrinter instance.
		///</summary>
		public ChartPrinter()
		{
			InitializeComponent();
			chart = null;
			// Printing defaults to landscape.
			landscape = true;
		}
		
		///<summary>
		///Constructs new ChartPrinter instance and adds it in 
		///a container. This constructor is provided for compatibility
		///with Visual Studio designer.
		///</summary>
		///<param name="container">Container for the new object.</param>
		public ChartPrinter(IContainer container) : this()
		{
			// The container takes ownership and disposes this instance along with itself.
			container.Add(this);
		}

		/// <summary>
		/// Disposes the ChartPrinter object.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing && components != null )
				components.Dispose();
			
			base.Dispose( disposing );
		}

		///<summary>
		///Cancels printing when no chart has been assigned.
		///</summary>
		protected override void OnBeginPrint(PrintEventArgs e)
		{
			base.OnBeginPrint(e);
			// OnPrintPage dereferences chart without checking it. Cancelling here is what keeps a
			// missing chart from reaching that call.
			if (chart == null) 
				e.Cancel = true;
		}

		/// <summary>
		/// Called for every printed page.
		/// </summary>
		protected override void OnQueryPageSettings(QueryPageSettingsEventArgs e)
		{
			base.OnQueryPageSettings(e);
			
			// The orientation is applied to each page's settings. OnPrintPage, however, reads
			// DefaultPageSettings and the landscape field.
			e.PageSettings.Landscape = landscape;
		}

		/// <summary>
		/// Called for every printed page. Draws the chart metafile in the 
		/// page region.
		/// </summary>
		protected override void OnPrintPage(PrintPageEventArgs e)
		{
			base.OnPrintPage(e);

			Image metafile = Chart.MetafilesDrawBack ? (Image)chart.CreateMetafile() : chart.CreateBitmap();
			// A zero height would cause a division by zero in the ratio below, so an empty
			// metafile prints a blank page.
			if(metafile.Height > 0)
			{
				PageSettings pageSettings = this.DefaultPageSettings;
				// convert inches to pixels
				float paperWidth = Convert(pageSettings.PaperSize.Width / 100f, GraphicsUnit.Inch, GraphicsUnit.Pixel);
				float paperHeight = Convert(pageSettings.PaperSize.Height / 100f, GraphicsUnit.Inch, GraphicsUnit.Pixel);
				float marginLeft = Convert(pageSettings.Margins.Left / 100f, GraphicsUnit.Inch, GraphicsUnit.Pixel);
				float marginTop = Convert(pageSettings.Margins.Top / 100f, GraphicsUnit.Inch, GraphicsUnit.Pixel);
				float marginRight = Convert(pageSettings.Margins.Right / 100f, GraphicsUnit.Inch, GraphicsUnit.Pixel);
				float marginBottom = Convert(pageSettings.Margins.Bottom / 100f, GraphicsUnit.Inch, GraphicsUnit.Pixel);

				// The paper size is reported for portrait, so in landscape width and height swap
				// before the margins are subtracted.
				SizeF pageSize = landscape ?
					new SizeF(paperHeight - marginLeft - marginRight,
					paperWidth - marginTop - marginBottom) :
					new SizeF(paperWidth - marginLeft - marginRight,
					paperHeight - marginTop - marginBottom);

				// Aspect ratio of the printable area. With margins taken off, letter paper in
				// landscape at 96 pixels per inch with 1 inch margins gives 864 by 624, so k is
				// about 1.38. Both sizes are in pixels, so their ratio does not depend on the
				// unit.
				float k = pageSize.Width / pageSize.Height;
				float m = (float)metafile.Width / (float)metafile.Height;
				Rectangle rc = new Rectangle(Point.Empty, metafile.Size);

				// When the page is relatively wider than the chart (k >= m), the height limits the
				// fit: a 4:3 chart (m = 1.33) on that page becomes 832 by 624. Otherwise the width
				// limits it. The rectangle always starts at the top-left margin and is never
				// centered.
				if (k < m)
				{
					// A zero ratio means there is no usable width, so the chart is drawn at its
					// own size from the origin instead of being squeezed to nothing.
					if (k != 0)
						rc = new Rectangle(
							(int)marginLeft, 
							(int)marginTop, 
							(int)pageSize.Width, 
							(int)(pageSize.Width / m));
				}
				else if (k != 0)
					rc = new Rectangle(
						(int)marginLeft, 
						(int)marginTop, 
						(int)(pageSize.Height * m), 
						(int)pageSize.Height);

				e.Graphics.DrawImage(metafile, rc);
			}
			// The metafile is created on every call, so it is disposed here whether or not it was
			// drawn.
			metafile.Dispose();
			// The whole chart fits on one page, so printing always stops after the first page.
			e.HasMorePages = false;
		}

		/// <summary>
		/// Converts size from one unit of measure to another
		/// </summary>
		/// <param name="size">The size to be converted.</param>
		/// <param name="from">The unit to convert from.</param>
		/// <param name="to">The unit to convert to.</param>
		/// <returns>The converted size.</returns>
		private float Convert(float size, GraphicsUnit from, GraphicsUnit to)
		{
			float inchFrom = Inch(from);
			float inchTo = Inch(to);

			// For example, 2 inches to pixels gives 96 * 2 / 1 = 192.
			return inchTo * size / inchFrom;
		}

		/// <summary>
		/// Gets the number of units for the specified GraphicsUnit that are 
		/// equal to one inch.
		/// </summary>
		/// <param name="unit">The unit of measure.</param>
		/// <returns>The number of units mapped to one inch.</returns>
		private float Inch(GraphicsUnit unit)
		{
			switch (unit)
			{
				case GraphicsUnit.Display:		return 100;
				case GraphicsUnit.Document:		return 300;
				case GraphicsUnit.Inch:			return 1;
				case GraphicsUnit.Millimeter:	return 25.4f;
				case GraphicsUnit.Pixel:		return 96;
				case GraphicsUnit.Point:		return 72;
				// in case invalid value arrives, assume screen
				default:						return 96;
			}
		}

		/// <summary>
		/// Instance of Chart that should be printed.
		/// </summary>
		public Chart Chart
		{
			get
			{
				return chart;
			}
			set
			{
				chart = value;
			}
		}

		/// <summary>
		/// Gets or sets a value indicating whether the pages should be printed
		/// in landscape or protrait orientation.
		/// </summary>
		public bool Landscape
		{
			get
			{
				return landscape;
			}
			set
			{
				landscape = value;
			}
		}

		/// <summary>
		/// Required method for designer support.
		/// </summary>
		private void InitializeComponent()
		{
			components = new System.ComponentModel.Container();
		}

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;
		private Chart chart;
		private bool landscape;
	}

	///<summary>
	///Enumerates method used to fit the image in the chart background.
	///</summary>
	public enum ImagePos
	{
		///<summary>
		///Fits the image in the center of the chart, 
		///preserving its aspect ratio.
		///</summary>
		Center,

		///<summary>
		///Resizes the image to fit the chart bounds.
		///</summary>
		Fit,

		///<summary>
		///Stretches the image to fit the chart bounds.
		///</summary>
		Stretch,

		///<summary>
		///Tiles the image to fill the chart background.
		///</summary>
		Tile,
		
		///<summary>
		///Fits the image in the top left corner.
		///</summary>
		TopLeft,

		///<summary>
		///Fits the image in the bottom left corner.
		///</summary>
		BottomLeft,

		///<summary>
		///Fits the image in the top right corner.
		///</summary>
		TopRight,

		///<summary>
		///Fits the image in the bottom right corner.
		///</summary>
		BottomRight,

		///<summary>
		///Fits the image in the top center.
		///</summary>
		TopCenter,

		///<summary>
		///Fits the image in the bottom center.
		///</summary>
		BottomCenter,

		///<summary>
		///Fits the image in the center left.
		///</summary>
		CenterLeft,

		///<summary>
		///Fits the image in the center right.
		///</summary>
		CenterRight,

		///<summary>
		///Fits the image to the left and top of the chart and
		///sets proper scroll bounds.
		///</summary>
		Scroll
	}

	/// <summary>
	/// Enumerates how the chart should be resized once the chart gets bigger
	/// than the paper background image.
	/// </summary>
	public enum ResizeType 
	{
		/// <summary>
		/// Stretch
		/// </summary>
		Stretch,

		/// <summary>
		/// Fit
		/// </summary>
		Fit,

		/// <summary>
		/// Center
		/// </summary>
		Center,

		/// <summary>
		/// Scrollable
		/// </summary>
		Scrollable
	}	
}
