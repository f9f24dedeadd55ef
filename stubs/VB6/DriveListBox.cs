// Stand-in for the VB6 compatibility library's DriveListBox: a drop-down list of this machine's
// drive roots; the user's pick raises SelectionChangeCommitted and is read back as Drive.
using System;
using System.ComponentModel;
using System.IO;
using System.Windows.Forms;

namespace Microsoft.VisualBasic.Compatibility.VB6
{
	/// <summary>Drive list: the roots from Environment.GetLogicalDrives(), the current
	/// folder's drive selected.</summary>
	public class DriveListBox : ComboBox
	{
		public DriveListBox()
		{
			DropDownStyle = ComboBoxStyle.DropDownList;
			Items.AddRange(Environment.GetLogicalDrives());
			if (Items.Count > 0)
				SelectedIndex = Math.Max(0, Items.IndexOf(Path.GetPathRoot(Environment.CurrentDirectory)));
		}

		/// <summary>The selected drive's root, such as "C:\" or "/"; null when none is selected.</summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public string Drive
		{
			get { return (string)SelectedItem; }
		}
	}
}
