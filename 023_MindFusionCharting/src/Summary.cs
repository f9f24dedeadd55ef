namespace MindFusion.Charting
{
	/// <summary>
	/// Specifies the summary mode.
	/// </summary>
	public enum Summary
	{
		/// <summary>
		/// Summary value based on the average function.
		/// </summary>
		Average,	

			
		/// <summary>
		/// Summary value based on the max function.
		/// </summary>
		Max,	

			
		/// <summary>
		/// Summary value based on the min function.
		/// </summary>
		Min,	

			
		/// <summary>
		/// No summary values.
		/// </summary>
		None,	

			
		/// <summary>
		/// Summary value based on the sum function.
		/// </summary>
		Sum	
	}
}
