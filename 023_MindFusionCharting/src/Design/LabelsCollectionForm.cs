/*
 * Lets a user edit a LabelsCollection in a dialog. The Collection setter hands the collection to a
 * property grid, and Add and Remove change that collection in place before refreshing the grid. OK
 * and Cancel close the dialog through their DialogResult settings.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace MindFusion.Charting.Design
{
	/// <summary>
	/// The form used for editing an LabelsCollection.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	public class LabelsCollectionForm : Form
	{
		private System.Windows.Forms.PropertyGrid _propertyGrid;
		private System.Windows.Forms.Button _btnAdd;
		private System.Windows.Forms.Button _btnRemove;
		private System.Windows.Forms.Label _lblInfo;
		private System.Windows.Forms.Button _btnOK;
		private System.Windows.Forms.Label _line;
		private System.Windows.Forms.Button _btnCancel;

		private System.ComponentModel.Container components = null;

		private LabelsCollection _collection;

		#region Construction and destruction

		public LabelsCollectionForm()
		{
			InitializeComponent();
		}

		protected override void Dispose( bool disposing )
		{
			if ( disposing )
			{
				if( components != null )
					components.Dispose();
			}
			base.Dispose( disposing );
		}

		#endregion

		#region Properties

		public LabelsCollection Collection
		{
			get
			{
				return _collection;
			}
			set
			{
				_collection = value;
				// The grid and both buttons work on this same object, so Collection must be set
				// before Add or Remove is clicked.
				_propertyGrid.SelectedObject = _collection;
			}
		}

		#endregion

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
            this._propertyGrid = new System.Windows.Forms.PropertyGrid();
            this._btnAdd = new System.Windows.Forms.Button();
            this._btnRemove = new System.Windows.Forms.Button();
            this._lblInfo = new System.Windows.Forms.Label();
            this._btnOK = new System.Windows.Forms.Button();
            this._line = new System.Windows.Forms.Label();
            this._btnCancel = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // _propertyGrid
            // 
            this._propertyGrid.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this._propertyGrid.CommandsVisibleIfAvailable = true;
            this._propertyGrid.HelpVisible = false;
            this._propertyGrid.LargeButtons = false;
            this._propertyGrid.LineColor = System.Drawing.SystemColors.ScrollBar;
            this._propertyGrid.Location = new System.Drawing.Point(8, 48);
            this._propertyGrid.Name = "_propertyGrid";
            this._propertyGrid.Size = new System.Drawing.Size(360, 288);
            this._propertyGrid.TabIndex = 0;
            this._propertyGrid.Text = "_propertyGrid";
            this._propertyGrid.ToolbarVisible = false;
            this._propertyGrid.ViewBackColor = System.Drawing.SystemColors.Window;
            this._propertyGrid.ViewForeColor = System.Drawing.SystemColors.WindowText;
            // 
            // _btnAdd
            // 
            this._btnAdd.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this._btnAdd.Location = new System.Drawing.Point(8, 344);
            this._btnAdd.Name = "_btnAdd";
            this._btnAdd.Size = new System.Drawing.Size(80, 32);
            this._btnAdd.TabIndex = 1;
            this._btnAdd.Text = "&Add";
            this._btnAdd.Click += new System.EventHandler(this._btnAdd_Click);
            // 
            // _btnRemove
            // 
            this._btnRemove.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this._btnRemove.Location = new System.Drawing.Point(96, 344);
            this._btnRemove.Name = "_btnRemove";
            this._btnRemove.Size = new System.Drawing.Size(80, 32);
            this._btnRemove.TabIndex = 1;
            this._btnRemove.Text = "&Remove";
            this._btnRemove.Click += new System.EventHandler(this._btnRemove_Click);
            // 
            // _lblInfo
            // 
            this._lblInfo.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this._lblInfo.Location = new System.Drawing.Point(8, 8);
            this._lblInfo.Name = "_lblInfo";
            this._lblInfo.Size = new System.Drawing.Size(360, 32);
            this._lblInfo.TabIndex = 5;
            this._lblInfo.Text = "Separate the numbers in each collection with comma (,).";
            // 
            // _btnOK
            // 
            this._btnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this._btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this._btnOK.Location = new System.Drawing.Point(192, 392);
            this._btnOK.Name = "_btnOK";
            this._btnOK.Size = new System.Drawing.Size(88, 32);
            this._btnOK.TabIndex = 6;
            this._btnOK.Text = "&OK";
            // 
            // _line
            // 
            this._line.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this._line.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this._line.Location = new System.Drawing.Point(8, 384);
            this._line.Name = "_line";
            this._line.Size = new System.Drawing.Size(360, 2);
            this._line.TabIndex = 7;
            // 
            // _btnCancel
            // 
            this._btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this._btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this._btnCancel.Location = new System.Drawing.Point(288, 392);
            this._btnCancel.Name = "_btnCancel";
            this._btnCancel.Size = new System.Drawing.Size(80, 32);
            this._btnCancel.TabIndex = 8;
            this._btnCancel.Text = "&Cancel";
            // 
            // LabelsCollectionForm
            // 
            this.AcceptButton = this._btnOK;
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.CancelButton = this._btnCancel;
            this.ClientSize = new System.Drawing.Size(376, 438);
            this.Controls.Add(this._btnCancel);
            this.Controls.Add(this._line);
            this.Controls.Add(this._btnOK);
            this.Controls.Add(this._lblInfo);
            this.Controls.Add(this._btnAdd);
            this.Controls.Add(this._propertyGrid);
            this.Controls.Add(this._btnRemove);
            this.Name = "LabelsCollectionForm";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "LabelsCollection Editor";
            this.ResumeLayout(false);

		}
		#endregion

		#region Event handlers

		private void _btnAdd_Click(object sender, EventArgs e)
		{
			// Appends an empty StringCollection, and Refresh makes the grid show the new entry.
			_collection.Add(new StringCollection());
			_propertyGrid.Refresh();
		}

		private void _btnRemove_Click(object sender, EventArgs e)
		{
			if (_propertyGrid.SelectedGridItem != null)
			{
				string s = _propertyGrid.SelectedGridItem.Label;	
				int index = -1;
				try
				{
					// Takes the index from the selected label after its first six characters, so a
					// label ending in "2" there removes item 2. Shorter or non-numeric labels
					// throw, which leaves index at -1 and removes nothing.
					index = int.Parse(s.Substring(6));
				}
				catch
				{
					index = -1;
				}
				
				if (index != -1)
				{
					_collection.RemoveAt(index);
					_propertyGrid.Refresh();
				}
			}
		}

		private void _btnOK_Click(object sender, EventArgs e)
		{
			// Dialog result is OK
			Close();
		}

		private void _cancelBtn_Click(object sender, EventArgs e)
		{
			// Dialog result is Cancel
			Close();
		}
		#endregion
	}
}
