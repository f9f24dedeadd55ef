using System.Drawing.Drawing2D;
using MindFusion.Drawing;

namespace MindFusion.Charting
{
	/// <summary>
	/// Specifies the event handler for the event that is raised when the shapes are being drawn.
	/// </summary>
	public delegate bool PathOperator(GraphicsPath path, Brush brush, Pen pen);
}
