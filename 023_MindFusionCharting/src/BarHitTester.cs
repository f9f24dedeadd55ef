/*
 * Finds which bar of a chart a hit test lands on by asking the chart's bar painter about each bar
 * in turn. The painter's DrawHorBar, DrawHorCylinder, DrawVertBar or DrawVertCylinder call is
 * chosen by orientation and the chart's Cylinder flag, and its boolean result is read as a hit.
 * Bars are visited in four passes, one per quadrant around the axis start coordinates, and the
 * last hit found wins.
 */
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using MindFusion.Common;

namespace MindFusion.Charting
{
	internal class BarHitTester
	{
		/// <summary>
		/// Supplies the bar list, both axis start points, the Cylinder flag and the painter used
		/// for every test.
		/// </summary>
		private BarChart chart;
		
		public BarHitTester(BarChart chart)
		{
			this.chart = chart;
		}

		/// <summary>
		/// The four pass conditions split the bars by topLeft against YAxis_StartCoord.X and
		/// XAxis_StartCoord.Y, so each bar is tested exactly once.
		/// </summary>
		internal Bar testHorBars()
		{
			Bar bar = null;
			bool Hit = false;

			for (int i = 0; i < chart.bars.Count; i++)
			{
				Bar b = chart.bars[i] as Bar;
				if (b.topLeft.X < chart.YAxis_StartCoord.X && b.topLeft.Y >= chart.XAxis_StartCoord.Y)
				{
					if (!chart.Cylinder)
						Hit = chart.barPainter.DrawHorBar(b);
					else
						Hit = chart.barPainter.DrawHorCylinder(b);

					// A later hit overwrites an earlier one. If a bar in the first pass and a bar
					// in the fourth pass both hit, the fourth-pass bar is returned.
					if (Hit)
						bar = b;
				}
			}

			for (int i = 0; i < chart.bars.Count; i++)
			{
				Bar b = chart.bars[i] as Bar;
				if (b.topLeft.X >= chart.YAxis_StartCoord.X && b.topLeft.Y >= chart.XAxis_StartCoord.Y)
				{
					if (!chart.Cylinder)
						Hit = chart.barPainter.DrawHorBar(b);
					else
						Hit = chart.barPainter.DrawHorCylinder(b);

					if (Hit)
						bar = b;
				}
			}

			for (int i = 0; i < chart.bars.Count; i++)
			{
				Bar b = chart.bars[i] as Bar;
				if (b.topLeft.X < chart.YAxis_StartCoord.X && b.topLeft.Y < chart.XAxis_StartCoord.Y)
				{
					if (!chart.Cylinder)
						Hit = chart.barPainter.DrawHorBar(b);
					else
						Hit = chart.barPainter.DrawHorCylinder(b);

					if (Hit)
						bar = b;
				}
			}

			for (int i = 0; i < chart.bars.Count; i++)
			{
				Bar b = chart.bars[i] as Bar;
				if (b.topLeft.X >= chart.YAxis_StartCoord.X && b.topLeft.Y < chart.XAxis_StartCoord.Y)
				{
					if (!chart.Cylinder)
						Hit = chart.barPainter.DrawHorBar(b);
					else
						Hit = chart.barPainter.DrawHorCylinder(b);

					if (Hit)
						bar = b;
				}
			}

			// Null when no bar reports a hit, including when the chart has no bars.
			return bar;
		}

		/// <summary>
		/// The passes run left-then-right of the y-axis start, whereas testHorBars runs the y-axis
		/// split first, so overlapping hits resolve in a different order.
		/// </summary>
		internal Bar testVertBars()
		{
			bool Hit = false;
			Bar bar = null;
			for (int i = 0; i < chart.bars.Count; i++)
			{
				Bar b = chart.bars[i] as Bar;
				if (b.topLeft.Y >= chart.XAxis_StartCoord.Y && b.topLeft.X < chart.YAxis_StartCoord.X)
				{
					if (!chart.Cylinder)
						Hit = chart.barPainter.DrawVertBar(b);
					else
						Hit = chart.barPainter.DrawVertCylinder(b);

					if (Hit)
						bar = b;
				}
			}

			for (int i = 0; i < chart.bars.Count; i++)
			{
				Bar b = chart.bars[i] as Bar;
				if (b.topLeft.Y < chart.XAxis_StartCoord.Y && b.topLeft.X < chart.YAxis_StartCoord.X)
				{
					if (!chart.Cylinder)
						Hit = chart.barPainter.DrawVertBar(b);
					else
						Hit = chart.barPainter.DrawVertCylinder(b);
					if (Hit)
						bar = b;
				}
			}

			for (int i = 0; i < chart.bars.Count; i++)
			{
				Bar b = chart.bars[i] as Bar;
				if (b.topLeft.Y >= chart.XAxis_StartCoord.Y && b.topLeft.X >= chart.YAxis_StartCoord.X)
				{
					if (!chart.Cylinder)
						Hit = chart.barPainter.DrawVertBar(b);
					else
						Hit = chart.barPainter.DrawVertCylinder(b);
					if (Hit)
						bar = b;
				}
			}
			for (int i = 0; i < chart.bars.Count; i++)
			{
				Bar b = chart.bars[i] as Bar;
				if (b.topLeft.Y < chart.XAxis_StartCoord.Y && b.topLeft.X >= chart.YAxis_StartCoord.X)
				{
					if (!chart.Cylinder)
						Hit = chart.barPainter.DrawVertBar(b);
					else
						Hit = chart.barPainter.DrawVertCylinder(b);
					if (Hit)
						bar = b;
				}
			}

			// Last hit in pass order, or null.
			return bar;
		}
	}
}
