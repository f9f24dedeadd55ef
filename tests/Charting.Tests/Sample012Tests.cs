/*
 * Builds two temporary folders of zero-filled files with known sizes, points the sample's folder
 * list at each in turn, and checks the bar and pie data that its Change handler produces. It also
 * checks the title, and that the second folder replaces the first folder's data.
 */
using System;
using System.Collections;
using System.IO;
using Microsoft.VisualBasic.Compatibility.VB6;
using MindFusion.Charting.WinForms;
using Xunit;

namespace Charting.Tests
{
	public class Sample012Tests
	{
		/// <summary>
		/// The files array holds alternating name and size pairs, and each size must be a boxed int
		/// for the unboxing cast.
		/// </summary>
		static string Folder(string root, string name, params object[] files)
		{
			string folder = Path.Combine(root, name);
			Directory.CreateDirectory(folder);
			for (int i = 0; i < files.Length; i += 2)
				File.WriteAllBytes(Path.Combine(folder, (string)files[i]), new byte[(int)files[i + 1]]);
			return folder;
		}

		/// <summary>
		/// Each item is compared through its ToString text with an ordinal sort, so "4" follows
		/// "29" and "Program.cs" comes before lowercase names.
		/// </summary>
		static ArrayList Sorted(IList list)
		{
			ArrayList sorted = new ArrayList();
			foreach (object item in list)
				sorted.Add(item.ToString());
			sorted.Sort(StringComparer.Ordinal);
			return sorted;
		}

		[Fact]
		public void OpeningAFolderChartsItsFileSizesAndTypes()
		{
			// A GUID in its 32-digit "N" form keeps the root apart from other runs.
			string root = Path.Combine(Path.GetTempPath(), "dirstats-" + Guid.NewGuid().ToString("N"));
			string first = Folder(root, "first", "notes.txt", 5000, "readme.txt", 12000, "log.txt", 30000,
				"photo.png", 50000, "icon.png", 20480, "Program.cs", 8000);
			string second = Folder(root, "second", "data.csv", 40000, "more.csv", 15000, "pic.jpg", 70000);

			var form = new MindFusion.Charting.WinForms.Samples.CS.DirStats.MainForm();
			DirListBox folders = (DirListBox)form.Controls.Find("dilbFolders", true)[0];
			BarChart bars = (BarChart)form.Controls.Find("barChart", true)[0];
			PieChart pie = (PieChart)form.Controls.Find("pieChart", true)[0];

			// Opening a folder raises Change, which the form handles with its statistics code.
			folders.Path = first;
			Assert.Equal(first, form.Text);
			// A bar a file at its size in whole kilobytes, named by the file.
			Assert.Equal(new ArrayList { "11", "20", "29", "4", "48", "7" }, Sorted((IList)bars.Data[0]));
			Assert.Equal(new ArrayList { "Program.cs", "icon.png", "log.txt", "notes.txt", "photo.png", "readme.txt" },
				Sorted((IList)bars.YLabels[0]));
			// A pie piece an extension, counted in the legend.
			Assert.Equal(new ArrayList { "1", "2", "3" }, Sorted(pie.Data));
			// A count of 1 takes the singular "file", and each label ends in a space.
			Assert.Equal(new ArrayList { "1 .cs file ", "2 .png files ", "3 .txt files " }, Sorted(pie.LegendLabels));

			// Another folder replaces both charts.
			folders.Path = second;
			Assert.Equal(second, form.Text);
			Assert.Equal(new ArrayList { "14", "39", "68" }, Sorted((IList)bars.Data[0]));
			Assert.Equal(new ArrayList { "1 .jpg file ", "2 .csv files " }, Sorted(pie.LegendLabels));

			form.Dispose();
			// Removes the whole temporary tree recursively, after the form has been disposed.
			Directory.Delete(root, true);
		}
	}
}
