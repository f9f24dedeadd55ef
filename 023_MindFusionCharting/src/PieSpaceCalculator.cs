using System.Drawing.Drawing2D;

namespace MindFusion.Charting
{
	/// <summary>
	/// Has methods providing calculation of coordinates of chart elements in the pie chart.
	/// </summary>
	class PieSpaceCalculator : SpaceCalculator
	{
		#region Fields

		private PieChart chart;

		#endregion

		#region Constructor

		/// <summary>
		/// Keeps a PieChart-typed reference beside the base class's Chart one.
		/// </summary>
		internal PieSpaceCalculator(PieChart theChart) : base(theChart)
		{
			this.chart = theChart;
		}

		#endregion
	}
}
