namespace MindFusion.Charting
{
	using System;
	using MindFusion.Drawing;
    /// <summary>
    /// Class <c>LegendEventArgs</c> is used to pass event information to an event.
    /// </summary>
	public class LegendEventArgs : EventArgs
	{
		/// <summary>
		/// Null until the event handler or raiser assigns it.
		/// </summary>
		private BrushCollection legendBrushes;
		
		/// <summary>
		/// Initializes a new instance of <c>LegendEventArgs</c>.
		/// </summary>
		public LegendEventArgs()
		{
			
		}

		/// <summary>
		/// Gets brus collection.
		/// </summary>
		public BrushCollection LegendBrushes
		{
			get { return legendBrushes;	}
			set { legendBrushes	=	value;	}
		}
	}
}
