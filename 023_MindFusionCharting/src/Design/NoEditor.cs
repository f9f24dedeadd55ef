/*
 * Turns off UI editing for the properties it is attached to: the None style means the property
 * grid shows no drop-down or dialog button.
 */
namespace MindFusion.Charting.Design
{
	using System.Drawing.Design;
	using System.ComponentModel;
	using System.CodeDom;
	using System.Windows.Forms;
	using System.Windows.Forms.Design;

	[EditorBrowsable(EditorBrowsableState.Never)]
	public class NoEditor : UITypeEditor
	{
		public override UITypeEditorEditStyle GetEditStyle(
			ITypeDescriptorContext context)
		{
			return UITypeEditorEditStyle.None;
		}
	}
}
