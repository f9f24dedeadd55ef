using System;

namespace MindFusion.Charting.WinForms.Samples.CS.Demo
{
	/// <summary>
	/// Gives the shares form its values: whole numbers drawn at random between a lower and an
	/// upper bound, both included.
	/// </summary>
	public class DataProvider
	{
		private Random _random = new Random();
		private int _min;
		private int _max;

		public DataProvider(int min, int max)
		{
			_min = min;
			_max = max;
		}

		public double Get()
		{
			return _random.Next(_min, _max + 1);
		}
	}
}
