/*
 * Lets a LabelsCollection property be edited in a modal dialog. Before the dialog opens, the
 * collection is saved as a serialized string; Cancel restores it from that string, while OK
 * returns a clone inside the component changing/changed notifications.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Drawing.Design;

namespace MindFusion.Charting.Design
{
	#region LabelsCollectionEditor
	
	[EditorBrowsable( EditorBrowsableState.Never )]
	public class LabelsCollectionEditor : UITypeEditor
	{
		public override object EditValue( ITypeDescriptorContext context, IServiceProvider provider, object value )
		{
			IWindowsFormsEditorService service = provider.GetService( typeof( IWindowsFormsEditorService ) ) as IWindowsFormsEditorService;

			if (service == null)
				return value;

			LabelsCollectionForm form = new LabelsCollectionForm();

			LabelsCollection collection = value as LabelsCollection;

			// The dialog works on this same instance, so this snapshot is the only way to undo
			// edits made before Cancel.
			string oldValue = collection.Serialize();

			form.Collection = collection;

			if (form.ShowDialog() == DialogResult.OK)
			{
				if (context.OnComponentChanging())
				{
					// A new instance is returned, so the property setter receives a different
					// object from the one that was edited.
					value = form.Collection.Clone() as LabelsCollection;
					context.OnComponentChanged();
				}
			}
			else
			{
				collection.Deserialize( oldValue );
			}

			form.Dispose();

			return value;
		}

		
		public override UITypeEditorEditStyle GetEditStyle( ITypeDescriptorContext context )
		{
			// Modal editing is offered only when there is a component instance; otherwise the base
			// style is used.
			if (context != null && context.Instance != null)
			{
				return UITypeEditorEditStyle.Modal;
			}
			else return base.GetEditStyle (context);

		}


		public override bool GetPaintValueSupported( ITypeDescriptorContext context )
		{
			return false;
		}
	}


	#endregion /LabelsCollectionEditor
}
