using System;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Drawing.Imaging;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Reflection;
using System.ComponentModel.Design.Serialization;
using System.Collections;
using System.Data;
using MindFusion.Drawing;
using MindFusion.Charting.Design;
using System.Drawing.Drawing2D;
using MindFusion.Charting;
using TextureBrush = System.Drawing.TextureBrush;

namespace MindFusion.Charting.WinForms
{
	public abstract class Chart : System.Windows.Forms.Control
	{
		internal ResizeType resizeType;
		internal HScrollBar hScrollBar = null;
		internal VScrollBar vScrollBar = null;
		internal MindFusion.Charting.Chart theChart = null;
		private License license = null;
		private ImagePos chartImagePos = ImagePos.Center;
		private Image chartImage = null;
		internal Rectangle metaRect;
		private Image output;
		private ImagePos imagePos = ImagePos.Scroll;

		private static Font DefaultTitleFont = new Font("Times New Roman", 16, GraphicsUnit.Point);
		private static Font DefaultSubTitleFont = new Font("Times New Roman", 14, FontStyle.Regular, GraphicsUnit.Point);
		private static Font DefaultLabelFont = new Font("Times New Roman", 12, FontStyle.Regular, GraphicsUnit.Point);
		private static Font DefaultLegendFont = new Font("Times New Roman", 10, FontStyle.Regular, GraphicsUnit.Point);

		private static MindFusion.Drawing.Brush DefaultTitleBrush = new MindFusion.Drawing.SolidBrush(Color.Black);
		private static MindFusion.Drawing.Brush DefaultSubTitleBrush = new MindFusion.Drawing.SolidBrush(Color.Black);
		private static MindFusion.Drawing.Brush DefaultLabelBrush = new MindFusion.Drawing.SolidBrush(Color.Black);
		private static MindFusion.Drawing.Brush DefaultLegendBrush = new MindFusion.Drawing.SolidBrush(Color.Black);
		
		private static MindFusion.Drawing.Brush DefaultBackgroundBrush = new MindFusion.Drawing.SolidBrush("#FFFFFFFF");
		private static MindFusion.Drawing.Pen DefaultLegendPen = new MindFusion.Drawing.Pen(Color.Black);

		protected Chart()
		{
			license = LicenseManager.Validate(this.GetType(), this);

			SetStyle(ControlStyles.UserPaint, true);
			SetStyle(ControlStyles.AllPaintingInWmPaint, true);
			SetStyle(ControlStyles.Opaque, true);
			SetStyle(ControlStyles.ResizeRedraw, true);

			dataSource = null;
			dataMember = "";

			bindingList = null;
			lastSchema = null;
			lastTable = null;

			AccessibleRole = AccessibleRole.Chart;

			imagePos = ImagePos.Scroll;
			chartImagePos = ImagePos.Center;
			chartImage = null;

			base.BackColor = Color.White;
		}

		~Chart()
		{
			if (license != null)
				license.Dispose();
		}

		abstract internal RectangleF CalcChartImageRect();

		protected override void OnPaintBackground(PaintEventArgs pe)
		{
		}

		protected override void OnPaint(PaintEventArgs pe)
		{
			// Below 4 pixels in either direction nothing is painted, not even the Paint event
			// raised at the end, so handlers attached to Paint do not run for a collapsed control.
			if (ClientRectangle.Width < 4 || ClientRectangle.Height < 4)
				return;

			// All drawing goes to an off-screen bitmap the size of the client area and is copied
			// to the screen in one call, which together with the Opaque and AllPaintingInWmPaint
			// styles avoids flicker. The bitmap is created on every paint and disposed at the end.
			Bitmap memory = new Bitmap(ClientRectangle.Width, ClientRectangle.Height);

			// calculate the rect where the chart image is drawn
			RectangleF rectImage = RectangleF.Empty;
			// The chart image rectangle is computed only when a chart image is set; otherwise it
			// stays empty and is never used.
			if (chartImage != null)
				rectImage = CalcChartImageRect();

			if (memory != null)
			{
				Graphics memGraphics = Graphics.FromImage(memory);
					
				// make sure background is erased
				if (BackgroundImage != null || ChartImage != null)
				{
					// With a background or chart image, the background brush is filled here before
					// the images, because render draws the chart with a null background brush in
					// those cases and the cached output has no background of its own.
					if (theChart.BackgroundBrush != null)
					{
						System.Drawing.Brush brush = theChart.BackgroundBrush.CreateGdiBrush(ClientRectangle);
						memGraphics.FillRectangle(brush, ClientRectangle);
						brush.Dispose();
					}
				}

				// now paint the background image
				if (BackgroundImage != null)
				{
					// In Scroll mode the background image is tiled with a texture brush. When the
					// control is scrollable, the brush is shifted by the scroll positions so the
					// tiles move with the chart instead of staying fixed to the window.
					if (imagePos == ImagePos.Scroll)
					{
						if (this.resizeType == ResizeType.Scrollable)
						{						
							TextureBrush brush = new TextureBrush(BackgroundImage, WrapMode.Tile);
							// This needs both scroll bars to exist, which ResetScrollBars
							// guarantees whenever resizeType is Scrollable.
							brush.TranslateTransform(-hScrollBar.Value, -vScrollBar.Value);
							memGraphics.FillRectangle(brush, ClientRectangle);
							brush.Dispose();
						}
						else
						{
							TextureBrush brush = new TextureBrush(BackgroundImage, WrapMode.Tile);
							memGraphics.FillRectangle(brush, ClientRectangle);
							brush.Dispose();
						}
					}
					else
						DrawPicture(memGraphics, this.BackgroundImage, ClientRectangle, imagePos);
				}

				// paint the chart image
				if (chartImage != null)
				{
					// The chart image follows the same tiling rules as the background image, but
					// it is clipped to the rectangle returned by CalcChartImageRect.
					if (chartImagePos == ImagePos.Scroll)
					{
						if (this.resizeType == ResizeType.Scrollable)
						{
							TextureBrush brush = new TextureBrush(chartImage, WrapMode.Tile);
							brush.TranslateTransform(-hScrollBar.Value, -vScrollBar.Value);
							memGraphics.FillRectangle(brush, rectImage);
							brush.Dispose();
						}
						else
						{
							TextureBrush brush = new TextureBrush(chartImage, WrapMode.Tile);
							memGraphics.FillRectangle(brush, rectImage);
							brush.Dispose();
						}
					}
					else
						DrawPicture(memGraphics, this.chartImage, rectImage, chartImagePos);
				}

				// output holds the chart rendered at its natural size (metaRect). Each resize mode
				// below maps it onto the client area without rendering the chart again.
				if (output != null)
				{
					// Clients of 10 pixels or less in either direction show only the background
					// and images, not the chart.
					if (ClientRectangle.Width > 10 && ClientRectangle.Height > 10)
					{
						switch (this.resizeType)
						{
							case ResizeType.Stretch:
								// Stretch scales metaRect to the whole client area and ignores the
								// aspect ratio. No background fill is made here, because the chart
								// covers the entire client area.
								memGraphics.DrawImage(output, ClientRectangle, metaRect, GraphicsUnit.Pixel);
								break;

							case ResizeType.Fit:
							{
								float fAvail, fDrawn;
								// A zero-height chart would divide by zero in the aspect ratio, so
								// the chart is skipped.
								if (metaRect.Height != 0)
								{
									// Both ratios are width over height. If the client is
									// relatively narrower than the chart (fAvail < fDrawn), width
									// is the limit and the height is derived from it; otherwise
									// height is the limit. Example: a 400x200 client and a 300x300
									// chart give fAvail 2 and fDrawn 1, so the target is 200x200,
									// centred at X 100 and Y 0.
									fAvail = (float)(ClientRectangle.Width) / (ClientRectangle.Height);
									fDrawn = (float)(metaRect.Width) / (metaRect.Height);
								
									Rectangle metaRectTmp = metaRect;

									if (fAvail < fDrawn)
									{
										if (fAvail != 0)
											metaRectTmp = new Rectangle(0, 0, ClientRectangle.Width, (int)(ClientRectangle.Width / fDrawn));
									}
									else
									{
										if (fAvail != 0)
											metaRectTmp = new Rectangle(0, 0, (int)(ClientRectangle.Height * fDrawn), ClientRectangle.Height);
									}

									// The fitted rectangle is centred. Integer division can leave
									// a one-pixel margin on one side.
									metaRectTmp.X = (ClientRectangle.Width - metaRectTmp.Width) / 2;
									metaRectTmp.Y = (ClientRectangle.Height - metaRectTmp.Height) / 2;
									// The background fill is done here only when no image is set,
									// because the image branch above has already filled it.
									if (BackgroundImage == null && ChartImage == null)
									{
										System.Drawing.Brush brush = theChart.BackgroundBrush.CreateGdiBrush(ClientRectangle);
										memGraphics.FillRectangle(brush, ClientRectangle);
										brush.Dispose();
									}
									// Target rectangles of 3 pixels or less are not drawn. This
									// also protects against a degenerate scale.
									if (metaRectTmp.Width > 3 && metaRectTmp.Height > 3)
										memGraphics.DrawImage(output, metaRectTmp, metaRect, GraphicsUnit.Pixel);
								}

								break;
							}

							case ResizeType.Center:
							{
								Rectangle metaRectTmp = metaRect;
								// Center draws the chart at its natural size. The offsets become
								// negative when the chart is larger than the client, which crops
								// the chart evenly on both sides.
								metaRectTmp.X = (ClientRectangle.Width - metaRect.Width) / 2;
								metaRectTmp.Y = (ClientRectangle.Height - metaRect.Height) / 2;
								if (BackgroundImage == null && ChartImage == null)
								{
									System.Drawing.Brush brush = theChart.BackgroundBrush.CreateGdiBrush(ClientRectangle);
									memGraphics.FillRectangle(brush, ClientRectangle);
									brush.Dispose();
								}

								if (metaRectTmp.Width > 3 && metaRectTmp.Height > 3)
									memGraphics.DrawImage(output, metaRectTmp, metaRect, GraphicsUnit.Pixel);
								break;
							}

							case ResizeType.Scrollable:
							{
								Rectangle metaRectTmp = metaRect;									
								// Scrollable shifts the chart by the scroll values, so the
								// top-left of the visible part of the chart is at
								// (hScrollBar.Value, vScrollBar.Value).
								metaRectTmp.X = -hScrollBar.Value;
								metaRectTmp.Y = -vScrollBar.Value;
													
								if (BackgroundImage == null && ChartImage == null)
								{
									System.Drawing.Brush brush = theChart.BackgroundBrush.CreateGdiBrush(ClientRectangle);
									memGraphics.FillRectangle(brush, ClientRectangle);
									brush.Dispose();
								}

								if (metaRectTmp.Width > 3 && metaRectTmp.Height > 3)
									memGraphics.DrawImage(output, metaRectTmp, metaRect, GraphicsUnit.Pixel);
								break;
							}
						}
					}
				}

				// The memory graphics must be released before the bitmap is drawn to the screen
				// and disposed.
				memGraphics.Dispose();

				// all buffer drawing was done, so now we can blit it to the control
				pe.Graphics.DrawImage(memory, 0, 0);

				memory.Dispose();
			}

			// The Paint event is raised only after the buffer has been copied, so handlers draw on
			// top of the chart.
			base.OnPaint(pe);  // raise Paint event
		}

#region OnResize override
		protected override void OnResize(EventArgs e)
		{
			Invalidate();

			base.OnResize (e);
		}
#endregion

		/// <summary>
		/// CreateGraphics makes the handle before the chart has a parent window. Mono leaves such
		/// a handle under a hidden window when the chart is hidden as its parent is shown, so it is
		/// made again, inside the parent, when the chart is shown.
		/// </summary>
		protected override void SetVisibleCore(bool value)
		{
			if (value && handleWithoutParent && Parent != null && Parent.IsHandleCreated)
				RecreateHandle();
			base.SetVisibleCore(value);
		}

		protected override void OnHandleCreated(EventArgs e)
		{
			handleWithoutParent = Parent == null || !Parent.IsHandleCreated;
			base.OnHandleCreated(e);
		}

		private bool handleWithoutParent;

		/// <summary>
		/// Renders theChart into output, the cached image that OnPaint scales or offsets. The
		/// caller must have created output at metaRect size beforehand.
		/// </summary>
		private void render()
		{
			MindFusion.Drawing.GdiGraphics g = new MindFusion.Drawing.GdiGraphics(System.Drawing.Graphics.FromImage(output));
			g.SmoothingMode = SmoothingMode.AntiAlias;
			g.PageUnit = GraphicsUnit.Pixel;

			// When either image is set, the chart's background brush is removed for the duration
			// of the draw so the cached output stays transparent where the chart has no content,
			// and the images painted in OnPaint show through. The brush is restored afterwards.
			// The three image branches behave the same way.
			if (BackgroundImage != null && ChartImage != null)
			{
				MindFusion.Drawing.Brush brush = this.theChart.BackgroundBrush;
				this.theChart.BackgroundBrush = null;

				// ChartGraphics is assigned only during the draw and cleared afterwards, so
				// theChart never keeps a reference to a graphics object that has been disposed.
				this.theChart.ChartGraphics = g;

				this.theChart.DrawChart();

				this.theChart.BackgroundBrush = brush;
				this.theChart.ChartGraphics = null;
			}
			else if (BackgroundImage != null && ChartImage == null)
			{
				MindFusion.Drawing.Brush brush = this.theChart.BackgroundBrush;
				this.theChart.BackgroundBrush = null;

				this.theChart.ChartGraphics = g;

				this.theChart.DrawChart();

				this.theChart.BackgroundBrush = brush;
				this.theChart.ChartGraphics = null;
			}
			else if (BackgroundImage == null && ChartImage != null)
			{
				MindFusion.Drawing.Brush brush = this.theChart.BackgroundBrush;
				this.theChart.BackgroundBrush = null;

				this.theChart.ChartGraphics = g;

				this.theChart.DrawChart();

				this.theChart.BackgroundBrush = brush;
				this.theChart.ChartGraphics = null;
			}
			else if (BackgroundImage == null && ChartImage == null)
			{
				this.theChart.ChartGraphics = g;

				this.theChart.DrawChart();

				this.theChart.ChartGraphics = null;
			}

			g.Dispose();
		}

		/// <summary>
		/// Same as render, but it clears theChart's data just before drawing, so the cached output
		/// shows the layout without data.
		/// </summary>
		private void RenderClearData()
		{
			MindFusion.Drawing.GdiGraphics g = new MindFusion.Drawing.GdiGraphics(System.Drawing.Graphics.FromImage(output));
			g.SmoothingMode = SmoothingMode.AntiAlias;
			g.PageUnit = GraphicsUnit.Pixel;

			if (BackgroundImage != null && ChartImage != null)
			{
				MindFusion.Drawing.Brush brush = this.theChart.BackgroundBrush;
				this.theChart.BackgroundBrush = null;

				this.theChart.ChartGraphics = g;

				this.theChart.ClearData();
				this.theChart.DrawChart();

				this.theChart.BackgroundBrush = brush;
				this.theChart.ChartGraphics = null;
			}
			else if (BackgroundImage != null && ChartImage == null)
			{
				MindFusion.Drawing.Brush brush = this.theChart.BackgroundBrush;
				this.theChart.BackgroundBrush = null;

				this.theChart.ChartGraphics = g;

				this.theChart.ClearData();
				this.theChart.DrawChart();

				this.theChart.BackgroundBrush = brush;
				this.theChart.ChartGraphics = null;
			}
			else if (BackgroundImage == null && ChartImage != null)
			{
				MindFusion.Drawing.Brush brush = this.theChart.BackgroundBrush;
				this.theChart.BackgroundBrush = null;

				this.theChart.ChartGraphics = g;

				this.theChart.ClearData();
				this.theChart.DrawChart();

				this.theChart.BackgroundBrush = brush;
				this.theChart.ChartGraphics = null;
			}
			else if (BackgroundImage == null && ChartImage == null)
			{
				this.theChart.ChartGraphics = g;

				this.theChart.ClearData();
				this.theChart.DrawChart();

				this.theChart.ChartGraphics = null;
			}

			g.Dispose();
		}

		/// <summary>
		/// Exports the chart to a new bitmap at its natural size, independent of the control's
		/// resize mode. The background brush is not suppressed here. The caller owns the bitmap and
		/// must dispose it.
		/// </summary>
		public Image CreateBitmap()
		{
			Rectangle rect = CalcRect();
			Bitmap bm = new Bitmap(rect.Width, rect.Height);
			MindFusion.Drawing.GdiGraphics g = new MindFusion.Drawing.GdiGraphics(System.Drawing.Graphics.FromImage(bm));
			g.SmoothingMode = SmoothingMode.AntiAlias;
			g.PageUnit = GraphicsUnit.Pixel;

			theChart.ChartGraphics = g;
			theChart.DrawChart();
			theChart.ChartGraphics = null;

			g.Dispose();

			return bm;
		}

		private static bool? metafilesDrawBack;

		/// <summary>
		/// True where the runtime draws a recorded Metafile back. Where it doesn't, the output of
		/// Fit and Stretch and the printed page come from a Bitmap of the same rectangle.
		/// </summary>
		public static bool MetafilesDrawBack
		{
			get
			{
				if (metafilesDrawBack == null)
				{
					Bitmap bm = new Bitmap(4, 4);
					Graphics g = Graphics.FromImage(bm);
					IntPtr hDC = g.GetHdc();
					Metafile meta = new Metafile(hDC, new Rectangle(0, 0, 4, 4), MetafileFrameUnit.Pixel);
					g.ReleaseHdc(hDC);
					Graphics recorder = Graphics.FromImage(meta);
					recorder.FillRectangle(Brushes.Black, 0, 0, 4, 4);
					recorder.Dispose();
					try
					{
						g.DrawImage(meta, new Rectangle(0, 0, 4, 4), new Rectangle(0, 0, 4, 4), GraphicsUnit.Pixel);
						g.Flush();
						metafilesDrawBack = bm.GetPixel(1, 1).A != 0;
					}
					catch (NotImplementedException)
					{
						metafilesDrawBack = false;
					}
					meta.Dispose();
					g.Dispose();
					bm.Dispose();
				}
				return metafilesDrawBack.Value;
			}
		}

		public Metafile CreateMetafile()
		{
			// The screen graphics provide the reference device context for the metafile. The HDC
			// must be released before the graphics object is disposed.
			Graphics g0 = this.CreateGraphics();

			Rectangle rect = CalcRect();
			IntPtr hDC = g0.GetHdc();
			Metafile meta = new Metafile(hDC, rect, MetafileFrameUnit.Pixel);
			g0.ReleaseHdc(hDC);

			MindFusion.Drawing.GdiGraphics g = new MindFusion.Drawing.GdiGraphics(System.Drawing.Graphics.FromImage(meta));
			g.SmoothingMode = SmoothingMode.AntiAlias;
			g.PageUnit = GraphicsUnit.Pixel;
			
			theChart.ChartGraphics = g;
			theChart.DrawChart();
			theChart.ChartGraphics = null;

			g.Dispose();

			g0.Dispose();

			return meta;
		}

		/// <summary>
		/// x and y are in client pixels. They are converted to the chart's natural coordinates
		/// first, because the chart may be stretched, fitted, centred or scrolled on screen.
		/// </summary>
		public object HitTest(int x, int y)
		{
			Point pt = DeviceToChart(x, y);
			return theChart.HitTest(pt.X, pt.Y);
		}

		/// <summary>
		/// This mirrors the placement math in OnPaint for each resize mode. If the two get out of
		/// step, hit-testing lands on the wrong element.
		/// </summary>
		private Point DeviceToChart(int x, int y)
		{
			PointF ptResult = new PointF(x, y);
			switch (this.resizeType)
			{
				case ResizeType.Stretch:
					// Stretch divides by the client size. This is reached only through HitTest on
					// a visible control.
					ptResult.X = ptResult.X * ((float)metaRect.Width / ClientRectangle.Width);
					ptResult.Y = ptResult.Y * ((float)metaRect.Height / ClientRectangle.Height);
					break;
				case ResizeType.Fit:
					// This recomputes the same fitted rectangle as OnPaint, subtracts its origin
					// and scales back up. Example: with a 200x200 fit of a 300x300 chart offset by
					// 100, the client point (200,100) maps to (150,150).
					if (metaRect.Height != 0)
					{
						float fAvail = ((float)ClientRectangle.Width) / ClientRectangle.Height;
						float fDrawn = ((float)metaRect.Width) / metaRect.Height;
						Rectangle metaRectTmp = metaRect;
						if (fAvail < fDrawn)
						{
							if (fAvail != 0)
								metaRectTmp = new Rectangle(0, 0, ClientRectangle.Width, (int)(ClientRectangle.Width / fDrawn));
						}
						else
						{
							if (fAvail != 0)
								metaRectTmp = new Rectangle(0, 0, (int)(ClientRectangle.Height * fDrawn), ClientRectangle.Height);
						}
						metaRectTmp.X = (ClientRectangle.Width - metaRectTmp.Width) / 2;
						metaRectTmp.Y = (ClientRectangle.Height - metaRectTmp.Height) / 2;
						ptResult.X = ptResult.X - metaRectTmp.X;
						ptResult.Y = ptResult.Y - metaRectTmp.Y;

						// If the client is 0 wide or high, metaRectTmp stays equal to metaRect and
						// the scale becomes 1.
						ptResult.X = ptResult.X * (((float)metaRect.Width) / metaRectTmp.Width);
						ptResult.Y = ptResult.Y * (((float)metaRect.Height) / metaRectTmp.Height);
					}
					break;

				case ResizeType.Center:
				{
					Rectangle metaRectTmp = metaRect;
					metaRectTmp.X = (ClientRectangle.Width - metaRect.Width) / 2;
					metaRectTmp.Y = (ClientRectangle.Height - metaRect.Height) / 2;
					ptResult.X = ptResult.X - metaRectTmp.X;
					ptResult.Y = ptResult.Y - metaRectTmp.Y;
					break;
				}

				case ResizeType.Scrollable:
				{
					Rectangle metaRectTmp = metaRect;									
					metaRectTmp.X = -hScrollBar.Value;
					metaRectTmp.Y = -vScrollBar.Value;
	
					ptResult.X = ptResult.X - metaRectTmp.X;
					ptResult.Y = ptResult.Y - metaRectTmp.Y;
					break;
				}
			}
			// The result is truncated toward zero, not rounded.
			return new Point((int)ptResult.X, (int)ptResult.Y);
		}

		/// <summary>
		/// Measures the chart's natural size through a temporary 64x64 bitmap that only supplies a
		/// pixel-unit graphics context for text measurement. The size is truncated to whole pixels.
		/// </summary>
		private Rectangle CalcRect()
		{
			Bitmap bm = new Bitmap(64, 64);
			MindFusion.Drawing.GdiGraphics g = new MindFusion.Drawing.GdiGraphics(System.Drawing.Graphics.FromImage(bm));
			g.PageUnit = GraphicsUnit.Pixel;
			
			theChart.ChartGraphics = g;
			SizeF size = theChart.CalculateSize();
			theChart.ChartGraphics = null;

			g.Dispose();
			bm.Dispose();

			return new Rectangle(0, 0, (int)size.Width, (int)size.Height);
		}

		/// <summary>
		/// Creates both scroll bars on first use and docks them. It always scrolls back to the
		/// origin.
		/// </summary>
		private void ResetScrollBars()
		{
			if (hScrollBar == null)
			{
				hScrollBar = new HScrollBar();
				hScrollBar.ValueChanged += new EventHandler(OnScroll);
				Controls.Add(hScrollBar);
				hScrollBar.Dock = DockStyle.Bottom;
			}

			if (vScrollBar == null)
			{
				vScrollBar = new VScrollBar();
				Controls.Add(vScrollBar);
				vScrollBar.ValueChanged += new EventHandler(OnScroll);
				vScrollBar.Dock = DockStyle.Right;
			}

			hScrollBar.Minimum = 0;
			// The range is the overflow of the chart beyond the client area plus the thickness of
			// the opposite bar, so the edge hidden under that bar can still be reached, plus
			// LargeChange - 1, since a scroll bar's Value stops at Maximum - LargeChange + 1. It is
			// at least 1, so a chart that fits still gets a valid range. Example: a 1000-pixel
			// chart, a 600-pixel client, a 17-pixel bar and a LargeChange of 10 give a Maximum of 426.
			hScrollBar.Maximum = Math.Max(1, output.Width - ClientRectangle.Width + vScrollBar.Width + hScrollBar.LargeChange - 1);
			hScrollBar.Value = 0;

			vScrollBar.Minimum = 0;
			vScrollBar.Maximum = Math.Max(1, output.Height - ClientRectangle.Height + hScrollBar.Height + vScrollBar.LargeChange - 1);
			vScrollBar.Value = 0;
		}

		private void OnScroll(object sender, EventArgs e)
		{
			Invalidate();
		}

        /// <summary>
        /// Rebuilds the cached output at the chart's natural size. Fit and Stretch use a metafile
        /// so scaling in OnPaint stays sharp; Center and Scrollable use a bitmap compatible with
        /// the screen. The previous output is disposed first.
        /// </summary>
        internal void UpdateChartInternal()
        {
            if (output != null)
            {
                output.Dispose();
                output = null;
            }

            Graphics g = this.CreateGraphics();

            metaRect = CalcRect();

            if ((resizeType == ResizeType.Fit || resizeType == ResizeType.Stretch) && MetafilesDrawBack)
            {
                IntPtr hDC = g.GetHdc();
                // The HDC is held only while the metafile is being created and must be released
                // before render draws into it.
                output = new Metafile(hDC, metaRect, MetafileFrameUnit.Pixel);
                g.ReleaseHdc(hDC);
            }
            else
                output = new Bitmap(metaRect.Width, metaRect.Height, g);

            this.render();

            g.Dispose();
        }

        /// <summary>
        /// Occurs when updating the entire chart.
        /// </summary>
        protected void UpdateChart(SizeF size)
        {
            if (output != null)
            {
                output.Dispose();
                output = null;
            }

            Graphics g = this.CreateGraphics();

            metaRect = new Rectangle(0, 0, (int)size.Width, (int)size.Height);

            if ((resizeType == ResizeType.Fit || resizeType == ResizeType.Stretch) && MetafilesDrawBack)
            {
                IntPtr hDC = g.GetHdc();
                output = new Metafile(hDC, metaRect, MetafileFrameUnit.Pixel);
                g.ReleaseHdc(hDC);
            }
            else
                output = new Bitmap(metaRect.Width, metaRect.Height, g);

            this.render();

            g.Dispose();
        }

		/// <summary>
		/// Public refresh. It rebuilds output first, because ResetScrollBars reads output's size.
		/// </summary>
		public void UpdateChart()
		{
            UpdateChartInternal();

			if (this.resizeType == ResizeType.Scrollable)
				ResetScrollBars();

			Invalidate();
		}

		public void UpdateScrollBars()
		{
			if (this.resizeType == ResizeType.Scrollable)
				ResetScrollBars();

			Invalidate();
		}

		/// <summary>
		/// The scroll bars are reset here, which also scrolls them back to zero on every layout.
		/// Each docked bar would otherwise span the full edge, so the horizontal bar is shortened
		/// after base layout to leave the corner to the vertical bar.
		/// </summary>
		protected override void OnLayout(LayoutEventArgs e)
		{
			if (hScrollBar != null && vScrollBar != null)
			{
				ResetScrollBars();

				base.OnLayout (e);

				hScrollBar.Width -= vScrollBar.Width;
			}
			else base.OnLayout (e);


		}

		// default size
		protected override Size DefaultSize
		{
			get
			{
				return new Size(256, 256);
			}
		}

		[
		Browsable(false),
		EditorBrowsable(EditorBrowsableState.Never),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public override Color ForeColor
		{
			// ForeColor is fixed to black and hidden from the designer. The chart takes its text
			// colours from its own brushes instead.
			get { return Color.Black; }
		}

		[
		Browsable(false),
		EditorBrowsable(EditorBrowsableState.Never),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public override Font Font
		{
			get { return base.Font; }
		}


		[
		Browsable(false),
		EditorBrowsable(EditorBrowsableState.Never),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public override RightToLeft RightToLeft
		{
			get { return base.RightToLeft; }
		}

		[
		Browsable(false),
		EditorBrowsable(EditorBrowsableState.Never),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public override string Text
		{
			get { return base.Text; }
		}

		[
		Category("Appearance"),
		Description("Gets or sets the color used for painting the chart's background."),
		DefaultValue(typeof(Color), "White")
		]
		public override Color BackColor
		{
			get { return base.BackColor; }
			set
			{
				// Setting BackColor also replaces the background brush with a solid brush of that
				// colour, which re-renders the chart.
				if (this.BackColor != value)
				{
					base.BackColor = value;
					BackgroundBrush = new MindFusion.Drawing.SolidBrush(value);
				}
			}
		}

		[
		Category("Appearance"),
		Description("Gets or sets the brush used for painting the chart's background.")
		]
		public MindFusion.Drawing.Brush BackgroundBrush
		{
			get
			{
				return theChart.BackgroundBrush;
			}

			set
			{
				// null resets the brush to the shared white default, so the brush getter never
				// returns null through this setter. The chart is re-rendered even when nothing
				// changed.
				if (value == null)
					theChart.BackgroundBrush = DefaultBackgroundBrush;
				else if (theChart.BackgroundBrush != value)
					theChart.BackgroundBrush = value;

                this.UpdateChartInternal();
				Invalidate();
			}
		}

		/// <summary>
		/// Private Reset and ShouldSerialize methods named after a property are found by the
		/// designer through reflection by their names. Renaming them silently stops reset and
		/// serialization of the property.
		/// </summary>
		private void ResetBackgroundBrush()
		{
			theChart.BackgroundBrush = DefaultBackgroundBrush;
		}

		private bool ShouldSerializeBackgroundBrush()
		{
			// Brushes are compared with Equals against the shared static default to decide whether
			// the value is persisted.
			return !(theChart.BackgroundBrush.Equals(DefaultBackgroundBrush));
		}

		/// <summary>Gets or sets the method of sorting for data series.</summary>
		/// <remarks>This property is not relevant for Plot charts.</remarks>
		[
		Category("Data"),
		Description("Gets or sets the method of sorting for data series."),
		DefaultValue(typeof(SortSeriesBy), "Nothing")
		]
		public SortSeriesBy SortSeriesBy
		{
			get { return theChart.SortSeriesBy; }
			set 
			{ 
				if (theChart.SortSeriesBy != value)
				{
					theChart.SortSeriesBy = value;
                    this.UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>Gets or sets the sort order for numbers in the data series.</summary>
		/// <remarks>This property is not relevant for Plot charts.</remarks>
		[
		NotifyParentProperty(true),
		Category("Data"),
		RefreshProperties(RefreshProperties.Repaint),
		Description("Gets or sets the sort order for numbers in the data series."),
		DefaultValue(typeof(SortOrder), "None")
		]
		public SortOrder SortOrder
		{
			get { return theChart.SortOrder; }
			set 
			{ 
				if (theChart.SortOrder != value)
				{
					theChart.SortOrder = value;
                    this.UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>Gets the size of the chart.</summary>
		/// <remarks>
		/// <para>Called after the chart has been drawn, the ChartSize property 
		/// contains the size of the chart, in points.</para>
		/// </remarks>
		[
		Browsable(false),
		Description("Gets the size of the chart.")
		]
		public SizeF ChartSize
		{
			get { return theChart.ChartSize; }
		}

		/// <summary>
		/// Gets or sets the brush used for drawing the chart labels.
		/// </summary>
		[
		Category("Appearance"),
		Description("Gets or sets the brush used for drawing the chart labels.")
		]
		public MindFusion.Drawing.Brush LabelBrush
		{
			get
			{
				return theChart.LabelBrush;
			}

			set
			{
				// Brush and font setters map null to the static default and re-render without
				// checking for a change. Default instances are shared across every control.
				if (value == null) 
					theChart.LabelBrush = DefaultLabelBrush;
				else
					theChart.LabelBrush = value; 
				
                this.UpdateChartInternal();
				Invalidate();
			}
		}

		/// <summary>
		/// Resets the <see cref= "LabelBrush" /> property to its default value.
		/// </summary>

		private void ResetLabelBrush()
		{
			theChart.LabelBrush = DefaultLabelBrush;
		}
		/// <summary>
		///    <para>Indicates whether the value of the <see cref= "LabelBrush" /> property has changed from its default value.</para>
		/// </summary>
		///
		/// <returns>
		///    <para>
		///       <see langword="true" /> if the object's value has changed from its default; otherwise, false.</para>
		/// </returns>
		private bool ShouldSerializeLabelBrush()
		{
			return !(theChart.LabelBrush.Equals(DefaultLabelBrush));
		}

		/// <summary>
		/// Gets or sets the font used for drawing the chart labels.
		/// </summary>
		[
		Category("Appearance"),
		Description("Gets or sets the font used for drawing the chart labels.")
		]
		public Font LabelFont
		{
			get
			{
				return theChart.LabelFont;
			}

			set
			{
				if (value == null)
					theChart.LabelFont = DefaultLabelFont;
				else
					theChart.LabelFont = value;

                this.UpdateChartInternal();
				Invalidate();
			}
		}

		/// <summary>
		/// Resets the <see cref= "LabelFont" /> property to its default value.
		/// </summary>
		private void ResetLabelFont()
		{
			theChart.LabelFont = DefaultLabelFont;
		}
		/// <summary>
		///    <para>Indicates whether the value of the <see cref= "LabelFont" /> property has changed from its default value.</para>
		/// </summary>
		///
		/// <returns>
		///    <para>
		///       <see langword="true" /> if the object's value has changed from its default; otherwise, false.</para>
		/// </returns>
		private bool ShouldSerializeLabelFont()
		{
			return (!theChart.LabelFont.Equals(DefaultLabelFont));
		}

		/// <summary>
		/// Gets or sets the brush used for drawing the legend text.
		/// </summary>
		[
		Category("Legend"),
		Description("Gets or sets the brush used for drawing the legend text.")
		]
		public MindFusion.Drawing.Brush LegendBrush
		{
			get
			{
				return theChart.LegendBrush;
			}

			set
			{
				if (value == null)
					theChart.LegendBrush = DefaultLegendBrush;
				else
					theChart.LegendBrush = value;

                this.UpdateChartInternal();
				Invalidate();
			}
		}

		/// <summary>
		/// Resets the <see cref= "LegendBrush" /> property to its default value.
		/// </summary>

		private void ResetLegendBrush()
		{
			theChart.LegendBrush = DefaultLegendBrush;
		}
		/// <summary>
		///    <para>Indicates whether the value of the <see cref= "LegendBrush" /> property has changed from its default value.</para>
		/// </summary>
		///
		/// <returns>
		///    <para>
		///       <see langword="true" /> if the object's value has changed from its default; otherwise, false.</para>
		/// </returns>
		private bool ShouldSerializeLegendBrush()
		{
			return !(theChart.LegendBrush.Equals(DefaultLegendBrush));
		}

		/// <summary>
		/// Gets or sets the font used for drawing the legend labels.
		/// </summary>
		[
		Category("Legend"),
		Description("Gets or sets the font used for drawing the legend labels.")
		]
		public Font LegendFont
		{
			get
			{
				return theChart.LegendFont;
			}

			set
			{
				if (value == null)
					theChart.LegendFont = DefaultLegendFont;
				else
					theChart.LegendFont = value; 
				
                this.UpdateChartInternal();
				Invalidate();
			}
		}

		/// <summary>
		/// Resets the <see cref= "LegendFont" /> property to its default value.
		/// </summary>
		private void ResetLegendFont()
		{
			theChart.LegendFont = DefaultLegendFont;
		}
		/// <summary>
		///    <para>Indicates whether the value of the <see cref= "LegendFont" /> property has changed from its default value.</para>
		/// </summary>
		///
		/// <returns>
		///    <para>
		///       <see langword="true" /> if the object's value has changed from its default; otherwise, false.</para>
		/// </returns>
		private bool ShouldSerializeLegendFont()
		{
			return (!theChart.LegendFont.Equals(DefaultLegendFont));
		}

		/// <summary>
		/// Gets or sets whether the bars in a series are painted in one color.
		/// </summary>
		[
		Category("Appearance"),
		Description("Gets or sets whether the bars in a series are painted in one color."),
		DefaultValue(true)
		]
		public bool MultiColored
		{
			get
			{
				return theChart.MultiColored;
			}

			set
			{
				if (theChart.MultiColored != value)
				{
					theChart.MultiColored = value;
                    this.UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>Gets or sets whether chart labels are painted in one color.</summary>
		/// <remarks>
		/// <para>The colors for the labels are taken from the <see cref= "LabelFont" />
		/// brushes collection.</para>
		/// </remarks>
		[
		Category("Labels"),
		Description("Gets or sets whether chart labels are painted in one color."),
		DefaultValue(false)
		]
		public bool MultiColoredLabels
		{
			get
			{
				return theChart.MultiColoredLabels;
			}

			set
			{
				if (theChart.MultiColoredLabels != value)
				{
					theChart.MultiColoredLabels = value;
                    this.UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets the brush used for drawing the subtitle text.
		/// </summary>
		[
		Category("Appearance"),
		Description("Gets or sets the brush used for drawing the subtitle text.")
		]
		public MindFusion.Drawing.Brush SubTitleBrush
		{
			get
			{
				return theChart.SubTitleBrush;
			}

			set
			{
				if (value == null)
					theChart.SubTitleBrush = DefaultSubTitleBrush; 
				else
					theChart.SubTitleBrush = value;

                this.UpdateChartInternal();
				Invalidate();
			}
		}

		/// <summary>
		/// Resets the <see cref= "SubTitleBrush" /> property to its default value.
		/// </summary>
		private void ResetSubTitleBrush()
		{
			theChart.SubTitleBrush = DefaultSubTitleBrush;
		}
		/// <summary>
		///    <para>Indicates whether the value of the <see cref= "SubTitleBrush" /> property has changed from its default value.</para>
		/// </summary>
		///
		/// <returns>
		///    <para>
		///       <see langword="true" /> if the object's value has changed from its default; otherwise, false.</para>
		/// </returns>
		private bool ShouldSerializeSubTitleBrush()
		{
			return !(theChart.SubTitleBrush.Equals(DefaultSubTitleBrush));
		}


		/// <summary>
		/// Gets or sets the brush used for drawing the title text.
		/// </summary>
		[
		Category("Appearance"),
		Description("Gets or sets the brush used for drawing the title text.")
		]
		public MindFusion.Drawing.Brush TitleBrush
		{
			get
			{
				return theChart.TitleBrush;
			}

			set
			{
				if (value == null)
					theChart.TitleBrush = DefaultTitleBrush; 
				else
					theChart.TitleBrush = value;

                this.UpdateChartInternal();
				Invalidate();
			}
		}

		/// <summary>
		/// Resets the <see cref= "TitleBrush" /> property to its default value.
		/// </summary>

		private void ResetTitleBrush()
		{
			theChart.TitleBrush = DefaultTitleBrush;
		}
		/// <summary>
		///    <para>Indicates whether the value of the <see cref= "TitleBrush" /> property has changed from its default value.</para>
		/// </summary>
		///
		/// <returns>
		///    <para>
		///       <see langword="true" /> if the object's value has changed from its default; otherwise, false.</para>
		/// </returns>
		private bool ShouldSerializeTitleBrush()
		{
			return !(theChart.TitleBrush.Equals(DefaultTitleBrush));
		}

		/// <summary>Gets or sets the subtitle of the chart.</summary>
		[
		Category("Appearance"),
		DefaultValue(""),
		Description("Gets or sets the subtitle of the chart.")
		]
		public string SubTitleText
		{
			get
			{
				return theChart.SubTitleText;
			}

			set
			{
				if (theChart.SubTitleText != value)
				{
					theChart.SubTitleText = value;
                    this.UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets the offset of the chart's subtitle.
		/// </summary>
		[
		Category("Appearance"),
		Description("Gets or sets the offset of the chart's subtitle."),
		DefaultValue(5.0f)
		]
		public float SubTitleOffset
		{
			get
			{
				return theChart.SubTitleOffset;
			}

			set
			{
				if (theChart.SubTitleOffset != value)
				{
					theChart.SubTitleOffset = value;
                    this.UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>Gets or sets the title of the chart.</summary>
		[
		Category("Appearance"),
		DefaultValue(""),
		Description("Gets or sets the title of the chart.")
		]
		public string TitleText
		{
			get
			{
				return theChart.TitleText;
			}

			set
			{
				if (theChart.TitleText != value)
				{
					theChart.TitleText = value;
                    this.UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets the offset of the title.
		/// </summary>
		[
		Category("Appearance"),
		Description("Gets or sets the offset of the title."),
		DefaultValue(5.0f)
		]
		public float TitleOffset
		{
			get
			{
				return theChart.TitleOffset;
			}
			set
			{
				if (theChart.TitleOffset != value)
				{
					theChart.TitleOffset = value;
                    this.UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets the font used for drawing the chart's subtitle.
		/// </summary>
		[
		Category("Appearance"),
		Description("Gets or sets the font used for drawing the chart's subtitle.")
		]
		public Font SubTitleFont
		{
			get
			{
				return theChart.SubTitleFont;
			}
			set
			{
				if (value == null)
					theChart.SubTitleFont = DefaultSubTitleFont;
				else
					theChart.SubTitleFont = value; 
				
                this.UpdateChartInternal();
				Invalidate();
			}
		}

		/// <summary>
		/// Resets the <see cref= "SubTitleFont" /> property to its default value.
		/// </summary>

		private void ResetSubTitleFont()
		{
			// Like the other resets, this stores DefaultSubTitleFont.
			// ShouldSerializeSubTitleFont calls Equals on that value.
			theChart.SubTitleFont = DefaultSubTitleFont;
		}
		/// <summary>
		///    <para>Indicates whether the value of the <see cref= "SubTitleFont" /> property has changed from its default value.</para>
		/// </summary>
		///
		/// <returns>
		///    <para>
		///       <see langword="true" /> if the object's value has changed from its default; otherwise, false.</para>
		/// </returns>
		private bool ShouldSerializeSubTitleFont()
		{
			return !(theChart.SubTitleFont.Equals(DefaultSubTitleFont));
		}

		/// <summary>
		/// Gets or sets the font used for drawing the chart's title.
		/// </summary>
		[
		Category("Appearance"),
		Description("Gets or sets the font used for drawing the chart's title.")
		]
		public Font TitleFont
		{
			get
			{
				return theChart.TitleFont;
			}

			set
			{
				if (value == null)
					theChart.TitleFont = DefaultTitleFont;
				else
					theChart.TitleFont = value; 
				
                this.UpdateChartInternal();
				Invalidate();
			}
		}

		/// <summary>
		/// Resets the <see cref= "TitleFont" /> property to its default value.
		/// </summary>
		private void ResetTitleFont()
		{
			theChart.TitleFont = DefaultTitleFont;
		}
		/// <summary>
		///    <para>Indicates whether the value of the <see cref= "TitleFont" /> property has changed from its default value.</para>
		/// </summary>
		///
		/// <returns>
		///    <para>
		///       <see langword="true" /> if the object's value has changed from its default; otherwise, false.</para>
		/// </returns>
		private bool ShouldSerializeTitleFont()
		{
			return (!theChart.TitleFont.Equals(DefaultTitleFont));
		}

		/// <summary>Gets or sets the brushes for the chart.</summary>
		[
		Category("Graphics"),
		Description("Gets or sets the brushes for the chart.")
		]
		public BrushCollection ChartBrushes
		{
			get
			{
				return theChart.ChartBrushes;
			}
			set
			{
				if (theChart.ChartBrushes != value)
				{
					theChart.ChartBrushes = value;
                    this.UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Resets the <see cref= "ChartBrushes" /> property to its default value.
		/// </summary>
		private void ResetChartBrushes()
		{
			theChart.ChartBrushes = new BrushCollection();
		}
		/// <summary>
		///    <para>Indicates whether the value of the <see cref= "ChartBrushes" /> property has changed from its default value.</para>
		/// </summary>
		///
		/// <returns>
		///    <para>
		///       <see langword="true" /> if the object's value has changed from its default; otherwise, false.</para>
		/// </returns>
		private bool ShouldSerializeChartBrushes()
		{
			return (theChart.ChartBrushes.Count > 0);
		}

		/// <summary>Gets or sets the width of the legend box.</summary>
		[
		Category("Legend"),
		DefaultValue(float.NaN),
		Description("Gets or sets the width of the legend box.")
		]
		public float LegendWidth
		{
			get
			{
				return theChart.LegendWidth;
			}

			set
			{
				if (theChart.LegendWidth != value)
				{
					theChart.LegendWidth = value;
                    this.UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>Gets or sets the legend labels.</summary>
		[
		Category("Legend"),
		Description("Gets or sets the legend labels."), 
		Editor(typeof(NoEditor), typeof(UITypeEditor)), 
		TypeConverter(typeof(StringCollectionConverter)) 
		]
		public IList LegendLabels
		{
			get
			{
				// In design mode a copy of the labels is returned, so edits made by the designer
				// do not change theChart's collection directly and the collection stays as it was
				// serialized.
				if (this.DesignMode)
					// Replace LegendLabels object with another one
					// to preserve the original one from changes made
					// by the VS.NET environment. In this way we
					// preserve the LegendLabels collection as it was
					// serialized.
					return new StringCollection(theChart.LegendLabels);
				else
                    return theChart.LegendLabels;
			}

			set
			{
				// The list is stored as given, without copying it.
				theChart.LegendLabels = value;
                this.UpdateChartInternal();
				Invalidate();
			}
		}

		/// <summary>
		/// Resets the <see cref= "LegendLabels" /> property to its default value.
		/// </summary>
		private void ResetLegendLabels()
		{
			theChart.LegendLabels = new StringCollection();
		}
		/// <summary>
		///    <para>Indicates whether the value of the <see cref= "LegendLabels" /> property has changed from its default value.</para>
		/// </summary>
		///
		/// <returns>
		///    <para>
		///       <see langword="true" /> if the object's value has changed from its default; otherwise, false.</para>
		/// </returns>
		private bool ShouldSerializeLegendLabels()
		{
			return theChart.LegendLabels.Count > 0;
		}

		/// <summary>Gets or sets the type of the legend border.</summary>
		[
		Category("Legend"),
		DefaultValue(typeof(Border), "Rectangle"),
		Description("Gets or sets the type of the legend border.")
		]
		public Border LegendBorder
		{
			get
			{
				return theChart.LegendBorder;
			}
			set
			{
				if (theChart.LegendBorder != value)
				{
					theChart.LegendBorder = value;
                    this.UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>Gets or sets the margin between the legend border and the legend labels.</summary>
		[
		Category("Legend"),
		DefaultValue(3.0f),
		Description("Gets or sets the margin between the legend border and the legend labels.")
		]
		public float LegendBorderMargin
		{
			get
			{
				return theChart.LegendBorderMargin;
			}
			set
			{
				if (theChart.LegendBorderMargin != value)
				{
					theChart.LegendBorderMargin = value;
                    this.UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets or sets the brush for the background of the legend box.
		/// </summary>
		[
		Category("Legend"),
		Description("Gets or sets the brush for the background of the legend box.")
		]
		public MindFusion.Drawing.Brush LegendBackgroundBrush
		{
			get
			{
				return theChart.LegendBackgroundBrush;
			}

			set
			{
				if (theChart.LegendBackgroundBrush != value)
				{
					theChart.LegendBackgroundBrush = value;
                    this.UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Resets the <see cref= "LegendBackgroundBrush" /> property to its default value.
		/// </summary>

		private void ResetLegendBackgroundBrush()
		{
			theChart.LegendBackgroundBrush = null;
		}
		/// <summary>
		///    <para>Indicates whether the value of the <see cref= "LegendBackgroundBrush" /> property has changed from its default value.</para>
		/// </summary>
		///
		/// <returns>
		///    <para>
		///       <see langword="true" /> if the object's value has changed from its default; otherwise, false.</para>
		/// </returns>
		private bool ShouldSerializeLegendBackgroundBrush()
		{
			return (theChart.LegendBackgroundBrush != null);
		}

		/// <summary>
		/// Gets or sets the brush used for drawing the legend rectangle and grid.
		/// </summary>
		[
		Category("Legend"),
		Description("Gets or sets the brush used for drawing the legend rectangle and grid.")
		]
		public MindFusion.Drawing.Pen LegendPen
		{
			get
			{
				return theChart.LegendPen;
			}

			set
			{
				if (value == null)
					theChart.LegendPen = DefaultLegendPen;
				else if (theChart.LegendPen != value)
					theChart.LegendPen = value;

                this.UpdateChartInternal();
				Invalidate();
			}
		}

		/// <summary>
		/// Resets the <see cref= "LegendPen" /> property to its default value.
		/// </summary>

		private void ResetLegendPen()
		{
			theChart.LegendPen = DefaultLegendPen;
		}
		/// <summary>
		///    <para>Indicates whether the value of the <see cref= "LegendPen" /> property has changed from its default value.</para>
		/// </summary>
		///
		/// <returns>
		///    <para>
		///       <see langword="true" /> if the object's value has changed from its default; otherwise, false.</para>
		/// </returns>
		private bool ShouldSerializeLegendPen()
		{
			return !(theChart.LegendPen.Equals(DefaultLegendPen));
		}


		/// <summary>Gets or sets the type of the legend grid.</summary>
		[
		Category("Legend"),
		DefaultValue(typeof(GridType), "None"),
		Description("Gets or sets the type of the legend grid.")
		]
		public GridType LegendGridType
		{
			get
			{
				return theChart.LegendGridType;
			}

			set
			{
				if (theChart.LegendGridType != value)
				{
					theChart.LegendGridType = value;
                    this.UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>Gets or sets the position of the legend.</summary>
		[
		Category("Legend"),
		DefaultValue(typeof(Position), "Right"),
		Description("Gets or sets the position of the legend.")
		]
		public Position LegendPosition
		{
			get
			{
				return theChart.LegendPosition;
			}

			set
			{
				if (theChart.LegendPosition != value)
				{
					theChart.LegendPosition = value;
                    this.UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>Gets or sets whether the legend labels are wrapped.</summary>
		[
		Category("Legend"),
		DefaultValue(false),
		Description("Gets or sets whether the legend labels are wrapped.")
		]
		public bool LegendWordWrap
		{
			get
			{
				return theChart.LegendWordWrap;
			}

			set
			{
				if (theChart.LegendWordWrap != value)
				{
					theChart.LegendWordWrap = value;
                    this.UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>Gets or sets the alignment of the legend.</summary>
		[
		Category("Legend"),
		DefaultValue(typeof(Alignment), "Begin"),
		Description("Gets or sets the alignment of the legend.")
		]
		public Alignment LegendAlignment
		{
			get
			{
				return theChart.LegendAlignment;
			}

			set
			{
				if (theChart.LegendAlignment != value)
				{
					theChart.LegendAlignment = value;
                    this.UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>Gets or sets the count of columns in the legend.</summary>
		[
		Category("Legend"),
		DefaultValue(1),
		Description("Gets or sets the count of columns in the legend.")
		]
		public int LegendColumns
		{
			get
			{
				return theChart.LegendColumns;
			}

			set
			{
				if (theChart.LegendColumns != value)
				{
					theChart.LegendColumns = value;
                    this.UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>Gets or sets the offset of the legend.</summary>
		[
		Category("Legend"),
		DefaultValue(15f),
		Description("Gets or sets the offset of the legend.")
		]
		public float LegendOffset
		{
			get
			{
				return theChart.LegendOffset;
			}

			set
			{
				if (theChart.LegendOffset != value)
				{
					theChart.LegendOffset = value;
                    this.UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>Gets or sets the pens for the chart.</summary>
		[
		Category("Graphics"),
		Description("Gets or sets the pens for the chart.")
		]
		public MindFusion.Drawing.PenCollection ChartPens
		{
			get
			{
				return theChart.ChartPens;
			}
			set
			{
				if (theChart.ChartPens != value)
				{
					theChart.ChartPens = value;
                    this.UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Indicates whether the value of the <see cref= "ChartPens" /> property has changed from its default value.
		/// </summary>
		///
		/// <returns>
		///    <para>
		///       <see langword="true" /> if the object's value has changed from its default; otherwise, <see langword="false" />.</para>
		/// </returns>
		private bool ShouldSerializeChartPens()
		{
			return (theChart.ChartPens.Count > 0);
		}
	
		[
		Category("Layout"),
		Description("Gets or sets how the chart image is positioned in the control area."),
		DefaultValue(typeof(ResizeType), "Fit")
		]
		public ResizeType ResizeType
		{
			get
			{
				return resizeType;
			}
			// Changing the mode rebuilds output, because Fit and Stretch need a metafile while the
			// other modes use a bitmap. The scroll bars exist only in Scrollable mode.
			set
			{
				if (resizeType != value)
				{
					resizeType = value;
                    this.UpdateChartInternal();
					if (resizeType == ResizeType.Scrollable)
						ResetScrollBars();
					else
					{
						// The bars are removed and set to null so the null checks in OnLayout and
						// ResetScrollBars recreate them when the mode returns to Scrollable.
						Controls.Remove(hScrollBar);
						Controls.Remove(vScrollBar);
						hScrollBar = null;
						vScrollBar = null;
					}
					Invalidate();
				}
			}
		}



		internal DataSet LastSchema
		{
			get
			{ 
				return lastSchema;
			}
		}

		internal DataTable LastTable
		{
			get
			{ 
				return lastTable;
			}
		}
	
		/// <summary>Gets or sets the source of the chart data.</summary>
		/// <remarks>
		/// <para>The DataSource property can reference any object that implements 
		/// either the <b>IList</b> or the <b>IListSource</b> interface. Examples 
		/// of valid data sources include <see cref="DataSet" />, DataTable, DataViewManager, 
		/// DataView, <b>Array</b> and <b>ArrayList</b>. In case a <see cref= "DataSet" /> is
		/// set as the DataSource property, one should also set the <see cref= "DataMember" />
		/// property in order to select the desired table whose data will be displayed.</para>
		/// <para>The DataSource and <see cref= "DataMember" />
		/// properties are used together to define the data source for the chart: where it
		/// gets the rows that are used to fill the columns of the chart.</para>
		/// </remarks>
		[
		Category("Data"),
		Description("Gets or sets a data source that contains chart data."),
		RefreshProperties(RefreshProperties.Repaint),
		TypeConverter("System.Windows.Forms.Design.DataSourceConverter,System.Design"),
		DefaultValue(null)
		]
		public object DataSource
		{
			get { return dataSource; }
			set	
			{		
				// At design time a structure-only clone of a DataSet or DataTable source is kept
				// in LastSchema or LastTable.
				dataSource = value;
				
				if (dataSource != null && this.Site != null && this.Site.DesignMode)
				{
					lastSchema = null;
					if (dataSource is DataSet)
						lastSchema = (dataSource as DataSet).Clone();
					
					lastTable = null;
					if (dataSource is DataTable)
						lastTable = (dataSource as DataTable).Clone();
				}
				
				// The list change subscription must move to the new source before rebinding, so
				// that later list changes trigger DataBindInternal.
				ResetSource();
				DataBindInternal();
			}
		}

		/// <summary>Gets or sets the table used for data binding when the data source is set to a DataSet object.</summary>
		/// <remarks>
		/// <para>The <see cref= "DataSource" /> and DataMember properties are used 
		/// together to define the data source for the chart: where it gets 
		/// the rows that are used to fill the columns of the chart.</para>
		/// </remarks>		
		[
		Category("Data"),
		Description("Gets or sets the table used for data binding when the data source is set to a DataSet object."),
		Editor("System.Windows.Forms.Design.DataMemberListEditor,System.Design", typeof(UITypeEditor)),
		DefaultValue("")
		]
		public string DataMember
		{
			get { return dataMember; }
			set 
			{ 
				dataMember = value;
				ResetSource(); 
				DataBindInternal(); 
			}
		}


		/// <summary>Gets or sets the alignment style and position of the chart background image.</summary>
		/// <remarks>
		/// <para>
		/// The ImagePos property is used to set how the image, which must be set in advance with
		/// the <see cref= "Chart.BackgroundImage" /> property, is displayed on the chart background. The 
		/// image can be tiled, or placed at one of the four corners or in the center of the chart.
		/// </para>
		/// </remarks>
		[
		Category("Appearance"),
		Description("Gets or sets the alignment style and position of the chart background image."),
		DefaultValue(typeof(ImagePos), "Scroll")
		]
		public ImagePos BkgrImagePos
		{
			get
			{
				return imagePos;
			}
		
			set
			{
				if (imagePos != value)
				{
					// Only a repaint is needed, because the background image is drawn in OnPaint
					// and not into the cached output.
					imagePos = value;
					Invalidate();
				}
			}
		}	

		/// <summary>Gets or sets the alignment style and position of the plot area background image.</summary>
		/// <remarks>
		/// <para>
		/// The ImagePos property is used to set how the image, which must be set in advance with
		/// the <see cref= "Chart.ChartImage" /> property, is displayed on the chart background. The 
		/// image can be tiled, or placed at one of the four corners or in the center of the chart.
		/// This place is usually the area where most of the chart painting is done.
		/// </para>
		/// </remarks>
		[
		Category("Appearance"),
		Description("Gets or sets the alignment style and position of the plot area background image."),
		DefaultValue(typeof(ImagePos), "Center")
		]
		public ImagePos ChartImagePos
		{
			get
			{
				return chartImagePos;
			}
		
			set
			{
				if (chartImagePos != value)
				{
					chartImagePos = value;
                    // The chart image position re-renders the chart, unlike BkgrImagePos.
                    this.UpdateChartInternal();
					Invalidate();
				}
			}
		}	

		/// <summary>Gets or sets the margins around the chart.</summary>
		[
		Category("Appearance"),
		Description("Gets or sets the margins around the chart.")
		]
		public Margins ChartMargins
		{
			get
			{
				return theChart.ChartMargins;
			}
			set
			{
				if (theChart.ChartMargins != value)
				{
					theChart.ChartMargins = value;
                    this.UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Resets the <see cref= "ChartMargins" /> property to its default value.
		/// </summary>
		private void ResetChartMargins()
		{
			theChart.ChartMargins = new Margins(10);
		}
		/// <summary>
		///    <para>Indicates whether the value of the <see cref= "ChartMargins" /> property has changed from its default value.</para>
		/// </summary>
		///
		/// <returns>
		///    <para>
		///       <see langword="true" /> if the object's value has changed from its default; otherwise, false.</para>
		/// </returns>
		private bool ShouldSerializeChartMargins()
		{
			return !(theChart.ChartMargins.Equals(new Margins(10)));
		}

		/// <summary>Gets or sets the image painted as chart background.</summary>
		/// <remarks>
		/// <para>The region where the image is painted is an rectangle defined by the <see cref= "Chart.ChartMargins" />
		/// property. The allignment and layout style of the image are defined by the <see cref= "Chart.ChartImagePos" />
		/// property. </para>
		/// </remarks>
		[
		Category("Appearance"),
		DefaultValue(null),
		Description("Gets or sets the image painted as chart background.")
		]
		public Image ChartImage
		{
			get
			{
				return chartImage;
			}
			set
			{
				if (chartImage != value)
				{
					chartImage = value;
                    this.UpdateChartInternal();
					Invalidate();
				}
			}
		}

		/// <summary>Gets or sets the quality of text rendering.</summary>
		/// <remarks>
		/// <para>If TextRenderingHint is set to SystemDefault (the default), the text is rendered
		/// according to the current setting of the system font smoothing capabilities.
		/// TextRenderingHint.SingleBitPerPixel is the worst quality, but the fastest way to 
		/// render text. TextRenderingHint.AntiAlias and TextRenderingHint.AntiAliasGridFit produce 
		/// higher quality text than TextRenderingHint.ClearTypeGridFit. TextRenderingHint.AntiAlias is
		/// the fastest way to render text in that group. TextRenderingHint.ClearTypeGridFit produces
		/// the highest quality text, but may be not supported in some hardware configurations or all Windows operation systems.
		/// </para>
		/// </remarks>
		[
		Category("Appearance"),
		DefaultValue(typeof(System.Drawing.Text.TextRenderingHint), "SystemDefault"),
		Description("Gets or sets the quality of text rendering.")
		]
		public System.Drawing.Text.TextRenderingHint TextRenderingHint
		{
			get
			{
				return theChart.TextRenderingHint;
			}
			set
			{
				if (theChart.TextRenderingHint != value)
				{
					theChart.TextRenderingHint = value;
                    this.UpdateChartInternal();
					Invalidate();
				}
			}
		}

		#region Data Binding Bridge

		/// <summary>
		/// Occurs when updating the bindings between chart and
		/// its external data source.
		/// </summary>
		virtual internal void DataBindInternal()
		{
		}

		/// <summary>Binds to the data source and then updates the chart.</summary>
		public void DataBind()
		{
			DataBindInternal();
			UpdateChartInternal();
			Invalidate();
		}

		/// <summary>
		/// Returns one value per row of the current data source for fieldName, or null when there
		/// is no data source.
		/// </summary>
		internal ArrayList ArrayListFromData(string fieldName)
		{
			if (DataSource == null)
				return null;

			// If the source is neither an IList nor an IListSource, data is null and the loop
			// throws.
			IList data = GetDataAsIList();

			ArrayList arrayResult = new ArrayList();
			for (int i = 0; i < data.Count; i++)
				arrayResult.Add(GetField(data[i], fieldName));

			// Support for placing the chart user control onto
			// the form at design time - instead of leaving empty spot
			// draw the chart with faked data; this also helps the designer
			// to differentiate between charts of different types
			if (this.Site != null && this.Site.DesignMode && arrayResult.Count == 0 && dataSource != null)
			{
				for (double d = 0; d < 12; d++)
					arrayResult.Add(d);
			}

			return arrayResult;
		}

		/// <summary>Gets the data of each field in a comma-separated list of field names.</summary>
		internal ArrayList ArrayListArrayFromData(string fieldNames)
		{
			// Field names are split on commas without trimming, so "a, b" looks for a field named
			// " b".
			string[] fields = fieldNames.Split(',');
			ArrayList arrayResult = new ArrayList();
			foreach (string fieldName in fields)
				arrayResult.Add(ArrayListFromData(fieldName));
			return arrayResult;
		}

#region BindingListChanged implementation

		/// <summary>
		/// Occurs when the binding list provider notifies the 
		/// chart that its contents (or structure) has changed.
		/// </summary>
		private void OnBindingListChanged(object sender, ListChangedEventArgs e)
		{
			DataBindInternal();
		}

		private IList GetDataAsIList()
		{
			if (dataSource is DataSet)
			{
				DataSet ds = dataSource as DataSet;
				// With no DataMember, the first table of the DataSet is used.
				if (dataMember != null && dataMember.Length > 0)
					return ((IListSource)ds.Tables[dataMember]).GetList();
				else
					return ((IListSource)ds.Tables[0]).GetList();
			}
			else if (dataSource is IListSource)
				return (dataSource as IListSource).GetList();
			else
				return dataSource as IList;
		}

		private void ResetSource()
		{
			IList newSource = GetDataAsIList();

			// Dettach from old binding list
			if (bindingList != null)
				bindingList.ListChanged -= new ListChangedEventHandler(OnBindingListChanged);

			// Connect to new list
			if (newSource is IBindingList)
			{
				bindingList = newSource as IBindingList;
				bindingList.ListChanged += new ListChangedEventHandler(OnBindingListChanged);
			}
			else
				// New list doesn't support BindingList functionality,
				// use the flat list from it
				bindingList = null;
		}

		private IBindingList bindingList = null;
		private string dataMember;
		private object dataSource;
		private DataSet lastSchema;
		private DataTable lastTable;

#endregion BindingListChanged implementation

		/// <summary>
		/// Gets the value of referenced data object's property.
		/// The property name is specified by the <see cref= "Chart.ValPropField" /> and 
		/// <see cref= "Chart.ArgPropField" />
		/// properties.
		/// </summary>
		private object GetField(object obj, string name)
		{
			if (obj is DataRowView)
			{
				DataRowView drv = obj as DataRowView;
				return drv[name];
			}
			else if (typeof(ValueType).IsInstanceOfType(obj) && obj.GetType().IsPrimitive || obj is string)
			{
				return obj;
			}
			else
			{
				try
				{
					Type typeObj = obj.GetType();
					// A readable property is tried first, then a public field of the same name.
					PropertyInfo pi = typeObj.GetProperty(name);
					if (pi == null || !pi.CanRead)
					{
						FieldInfo fi = typeObj.GetField(name);
						if (fi == null)
							return "no field " + name;
						else
							return fi.GetValue(obj);
					}
					else
						return pi.GetValue(obj, null);
				}
				catch (Exception e)
				{
					return e.Message;
				}
			}
		}


	#endregion Data Binding Bridge

#region Misc functions
		/// <summary>
		/// Draws pict in rect according to ppos. The image size is converted from its own DPI to
		/// the target device DPI and page scale. Example: a 100-pixel-wide image at 72 DPI on a 96
		/// DPI device becomes 133.3 units wide.
		/// </summary>
		internal static void DrawPicture(Graphics g, Image pict, RectangleF rect, ImagePos ppos)
		{
			float x = 0;
			float y = 0;
			int X = 0;
			int Y = 0;

			RectangleF szd = RectangleF.FromLTRB(0, 0, ((pict.Size.Width / pict.HorizontalResolution) * g.DpiX) * g.PageScale, ((pict.Size.Height / pict.VerticalResolution) * g.DpiY) * g.PageScale);
			RectangleF display = szd;

			float DW = display.Width;
			float DH = display.Height;

			switch (ppos)
			{
				case ImagePos.TopLeft:
					x = rect.Left;
					y = rect.Top;
					// X and Y are the tile counts. Every mode except Tile draws exactly one copy.
					X = Y = 1;
					break;
				case ImagePos.BottomLeft:
					x = rect.Left;
					y = rect.Bottom - DH;
					X = Y = 1;
					break;
				case ImagePos.TopRight:
					x = rect.Right - DW;
					y = rect.Top;
					X = Y = 1;
					break;
				case ImagePos.BottomRight:
					x = rect.Right - DW;
					y = rect.Bottom - DH;
					X = Y = 1;
					break;
				case ImagePos.Center:
					x = (rect.Right + rect.Left - DW) / 2;
					y = (rect.Bottom + rect.Top - DH) / 2;
					X = Y = 1;
					break;
				case ImagePos.TopCenter:
					x = rect.X + rect.Width/2 - DW/2;
					y = rect.Y;
					X = Y = 1;
					break;
				case ImagePos.BottomCenter:
					x = rect.X + rect.Width/2 - DW/2;
					y = rect.Bottom - DH;
					X = Y = 1;
					break;
				case ImagePos.CenterLeft:
					x = rect.X;
					y = rect.Y + rect.Height/2 - DH/2;
					X = Y = 1;
					break;
				case ImagePos.CenterRight:
					x = rect.Right - DW;
					y = rect.Y + rect.Height/2 - DH/2;
					X = Y = 1;
					break;

				case ImagePos.Fit:
				{
					X = Y = 1;
					float a = ((float)rect.Bottom-rect.Top);
					float b = ((float)rect.Right-rect.Left);
					// Fit keeps the image's aspect ratio inside rect. A wider rect (f1 > f2) makes
					// height the limit; otherwise width is the limit. A rect of zero height or an
					// image of zero aspect ratio leaves the image at its natural size at (0,0).
					if (a != 0)
					{
						float f1 = b/a;
						float f2=DW/DH;
					
						if (f1 > f2)
						{
							// The fitted size is truncated to whole units.
							DH = (int)a;
							DW = (int)(f2 * DH);
							y = rect.Top;
							x = (rect.Right + rect.Left - DW)/2;
						}
						else
						{
							DW = (int)b;
							if (f2 != 0)
							{
								DH = (int)(DW/f2);
								x = rect.Left;
								y = (rect.Bottom + rect.Top - DH)/2;
							}
						}
					}
					break;
				}

				case ImagePos.Stretch:
					DW = rect.Right-rect.Left;
					DH = rect.Bottom-rect.Top;
					x = rect.Left;
					y = rect.Top;
					X = Y = 1;
					break;

				case ImagePos.Tile:
					x = rect.Left;
					y = rect.Top;
					// Enough tiles are counted to cover rect, plus one so a partial tile fills the
					// last edge. Example: a 250-unit width with 100-unit tiles gives 3 columns.
					X = (int)((rect.Right-rect.Left)/DW) + 1;
					Y = (int)((rect.Bottom-rect.Top)/DH) + 1;
					break;
			}

			if (ppos != ImagePos.Tile)
			{
				for (int i = 0; i < X; i++)
				{
					for (int j = 0; j < Y; j++)
					{
						g.DrawImage(pict, x+i*DW, y+j*DH, DW, DH);
					}
				}
			}
			else
			{
				// Each tile is drawn one unit larger than its step, rounded up, so scaling does
				// not leave hairline gaps between neighbouring tiles.
				RectangleF szdantn = RectangleF.FromLTRB(0, 0, (float)(1 + System.Math.Ceiling((((pict.Size.Width/pict.HorizontalResolution)*g.DpiX)*g.PageScale))), (float)(1 + System.Math.Ceiling((((pict.Size.Height/pict.VerticalResolution)*g.DpiY)*g.PageScale))));
				RectangleF displayantn = szdantn;

				float DWantn = displayantn.Width;
				float DHantn = displayantn.Height;
				for (int i = 0; i < X; i++)
				{
					for (int j = 0; j < Y; j++)
					{
						g.DrawImage(pict, x+i*DW, y+j*DH, DWantn, DHantn);
					}
				}
			}
		}

		/// <summary>Erases all data of the chart, preserving the chart's layout.</summary>
		/// <remarks>
		/// <para>ClearData clears all parts of the chart that depend on the </para>
		/// chart data.
		/// </remarks>
		public void ClearData()
		{
			// Clears theChart's data and rebuilds output at the new size. It does not invalidate,
			// so the screen updates on the next paint. The temporary bitmap only supplies graphics
			// while measuring.
			Rectangle rect = CalcRect();
			Bitmap bm = new Bitmap(rect.Width, rect.Height);
			MindFusion.Drawing.GdiGraphics g = new MindFusion.Drawing.GdiGraphics(System.Drawing.Graphics.FromImage(bm));
			g.SmoothingMode = SmoothingMode.AntiAlias;
			g.PageUnit = GraphicsUnit.Pixel;

			theChart.ChartGraphics = g;
			theChart.ClearData();
			SizeF size = theChart.CalculateSize();

            #region UpdateChart method copy
            if (output != null)
            {
                output.Dispose();
                output = null;
            }

            Graphics g0 = this.CreateGraphics();

            metaRect = new Rectangle(0, 0, (int)size.Width, (int)size.Height);

            if ((resizeType == ResizeType.Fit || resizeType == ResizeType.Stretch) && MetafilesDrawBack)
            {
                IntPtr hDC = g0.GetHdc();
                output = new Metafile(hDC, metaRect, MetafileFrameUnit.Pixel);
                g0.ReleaseHdc(hDC);
            }
            else
                output = new Bitmap(metaRect.Width, metaRect.Height, g0);

            // RenderClearData calls ClearData again on theChart while drawing into output.
            RenderClearData();

            g0.Dispose();
            #endregion

			theChart.ChartGraphics = null;

			g.Dispose();
		}

		/// <summary>
		/// Check if some of the data series is empty.
		/// </summary>
		protected bool IsEmptyList(IList list)
		{
			if (list == null)
				return true;
			else if (list.Count == 0)
				return true;
			else
			{
				object subList = list[0];
				if (subList is IList)
				{
					IList il = subList as IList;
					if (il.Count == 0)
						return true;
				}
				else
					return true;	// series itself is not IList
			}

			return false;
		}

#endregion Misc functions
	}
}
