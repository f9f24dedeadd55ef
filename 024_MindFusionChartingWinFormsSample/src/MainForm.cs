using System;
using System.Drawing;
using System.Windows.Forms;
using MindFusion.Charting.WinForms.Samples.CS.Demo.Properties;

namespace MindFusion.Charting.WinForms.Samples.CS.Demo
{
	/// <summary>
	/// The demo's start: a small window with one button a form; each click opens a new one.
	/// </summary>
	public class MainForm : Form
	{
		[STAThread]
		static void Main()
		{
			Application.EnableVisualStyles();
			Application.Run(new MainForm());
		}

		public MainForm()
		{
			Text = "Charting Demo";
			ClientSize = new Size(240, 120);
			// Docked to the top, the button added last stands first.
			AddButton("Clients", Resources.RadarChart, delegate { new ClientsForm().Show(); });
			AddButton("Shares distribution", Resources.BarChart, delegate { new SharesForm().Show(); });
			AddButton("Memory Monitor", Resources.BarChart, delegate { new MemoryForm().Show(); });
		}

		private void AddButton(string text, Image image, EventHandler click)
		{
			Button button = new Button();
			button.Text = text;
			button.Image = image;
			button.TextImageRelation = TextImageRelation.ImageBeforeText;
			button.Dock = DockStyle.Top;
			button.Height = 40;
			button.Click += click;
			Controls.Add(button);
		}
	}
}
