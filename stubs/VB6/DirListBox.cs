// Stand-in for the VB6 compatibility library's DirListBox: lists the current folder's ancestors
// and subfolders; opening an item (double-click or Enter) or setting Path moves to that folder,
// refills the list and raises Change.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Windows.Forms;
using IOPath = System.IO.Path;

namespace Microsoft.VisualBasic.Compatibility.VB6
{
	/// <summary>Folder list: the root and each ancestor of Path, Path itself (selected), then its
	/// subfolders, each level indented one step further.</summary>
	public class DirListBox : ListBox
	{
		private string path;

		/// <summary>Raised when Path changes, by code or by the user opening a folder.</summary>
		public event EventHandler Change;

		public DirListBox()
		{
			Fill(Normalize(Environment.CurrentDirectory));
		}

		/// <summary>The current folder. Setting it refills the list; a folder that does not
		/// exist throws DirectoryNotFoundException.</summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public string Path
		{
			get { return path; }
			set
			{
				string full = Normalize(value);
				if (!Directory.Exists(full))
					throw new DirectoryNotFoundException("Path not found: " + value);
				bool changed = full != path;
				Fill(full);
				if (changed && Change != null)
					Change(this, EventArgs.Empty);
			}
		}

		protected override void OnDoubleClick(EventArgs e)
		{
			base.OnDoubleClick(e);
			OpenSelected();
		}

		protected override bool IsInputKey(Keys keyData)
		{
			return keyData == Keys.Enter || base.IsInputKey(keyData);
		}

		protected override void OnKeyDown(KeyEventArgs e)
		{
			base.OnKeyDown(e);
			if (e.KeyCode == Keys.Enter && !e.Handled)
			{
				OpenSelected();
				e.Handled = true;
			}
		}

		private void OpenSelected()
		{
			Entry entry = SelectedItem as Entry;
			if (entry != null && Directory.Exists(entry.FullPath))
				Path = entry.FullPath;
		}

		private void Fill(string full)
		{
			path = full;
			List<DirectoryInfo> chain = new List<DirectoryInfo>();
			for (DirectoryInfo d = new DirectoryInfo(full); d != null; d = d.Parent)
				chain.Insert(0, d);
			string[] subfolders;
			try
			{
				subfolders = Directory.GetDirectories(full);
			}
			catch (UnauthorizedAccessException)
			{
				subfolders = new string[0];
			}
			Array.Sort(subfolders, StringComparer.CurrentCultureIgnoreCase);

			BeginUpdate();
			Items.Clear();
			for (int i = 0; i < chain.Count; i++)
				Items.Add(new Entry(chain[i].FullName, chain[i].Name, i));
			foreach (string subfolder in subfolders)
				Items.Add(new Entry(subfolder, IOPath.GetFileName(subfolder), chain.Count));
			SelectedIndex = chain.Count - 1;
			EndUpdate();
		}

		private static string Normalize(string value)
		{
			string full = IOPath.GetFullPath(value);
			if (full.Length > IOPath.GetPathRoot(full).Length)
				full = full.TrimEnd(IOPath.DirectorySeparatorChar, IOPath.AltDirectorySeparatorChar);
			return full;
		}

		private sealed class Entry
		{
			public readonly string FullPath;
			private readonly string text;

			public Entry(string fullPath, string name, int level)
			{
				FullPath = fullPath;
				text = new string(' ', 2 * level) + name;
			}

			public override string ToString()
			{
				return text;
			}
		}
	}
}
