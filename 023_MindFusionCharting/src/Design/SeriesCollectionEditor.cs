using System.ComponentModel;

namespace MindFusion.Charting.Design
{
	/// <summary>
	/// Series data is typed in the property grid as its text form, so no dialog is offered.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	public class SeriesCollectionEditor : NoEditor
	{
	}
}
