namespace MindFusion.Charting
{
	/// <summary>
	/// Specifies which summary values will be drown. This is used when
	/// SummaryOnYAxis is set to true, but we don't have summary data on the YAxis.
	///	In this case we collect the data on the XAxis.
	/// </summary>
	internal enum InfoCrossed
	{
			/// <summary>
			/// Only the next value will be drawn.
			/// </summary>
			NextOnly, 


			/// <summary>
			/// Only the previous value will be drawn.
			/// </summary>
			PrevOnly, 



			/// <summary>
			/// Both the previous and the next value will be drawn.
			/// </summary>
			Both, 



			/// <summary>
			/// None of the values will be drawn.
			/// </summary>
			NON
	}
}
