using System.Globalization;

namespace MindFusion.Charting
{
	/// <summary>
	/// Converts numbers to and from the culture-independent text that the data collections and
	/// their designer strings use, such as "100,20,80.5,53.33".
	/// </summary>
	internal static class Convert
	{
		internal static string FromDouble(double value)
		{
			return value.ToString(CultureInfo.InvariantCulture);
		}

		internal static double ToDouble(object value)
		{
			return System.Convert.ToDouble(value, CultureInfo.InvariantCulture);
		}
	}
}
