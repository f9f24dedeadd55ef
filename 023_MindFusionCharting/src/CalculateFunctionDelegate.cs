namespace MindFusion.Charting
{
	/// <summary>
	/// Specifies the event handler for the CalculateFunction event.
	/// </summary>
	public delegate float CalculateFunctionDelegate(float xValue, FunctionArgs e);

}
