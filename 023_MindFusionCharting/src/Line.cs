namespace MindFusion.Charting
{
	using System.Drawing;

	/// <summary>
	/// Represents a single value line in an XYChart.
	/// </summary>
	public sealed class Line : ChartElement
	{
		/// <summary>
		/// Defaults to a red fill and black outline until set by the chart.
		/// </summary>
		internal Drawing.Brush Brush;
		internal Drawing.Pen Pen;
		internal PointF[] Coords;

		/// <summary>
		/// sum starts at 0 and maxNum at double.MinValue, so the first value added always becomes
		/// the maximum.
		/// </summary>
		internal double sum;
		internal double maxNum;
		internal bool ContainsZero;

		public Line()
		{
			Brush	=	new Drawing.SolidBrush(System.Drawing.Color.Red);
			Pen		=	new Drawing.Pen(System.Drawing.Color.Black);
			// Starts with a single point so Coords is never null.
			Coords	=	new PointF[1];
			sum		=	0;
			maxNum	=	double.MinValue;
			this.ContainsZero	=	false;
		}

		/// <summary>
		/// Gets the sum of all values of the line
		/// </summary>
		/// <remarks>
		/// This property is usefull when the user wants a more complex legend
		/// <example><![CDATA[This property is usefull when the user wants a more complex legend
		/// like :		X    67% Goods
		/// From a 50 X rate of 100 Goods.
		/// ]]></example>
		/// </remarks>
		public double Sum
		{
			get	{ return sum;	}
		}
		
		/// <summary>
		/// Gets the maximal value of the line
		/// </summary>
		public double MaxNum
		{
			get	{ return maxNum;	}
		}
	}
}
