using System;

namespace MindFusion.Charting
{
	/// <summary>
	/// Specifies the input to <see cref="AxesChart.DrawFunction"/> method.
	/// </summary>
	public class FunctionArgs : System.EventArgs
	{
		private float startVal;
		private float endVal;
		private double functionDelta;

		/// <summary>
		/// Constructor of FunctionArgs object
		/// </summary>
		/// <param name="sVal">Start value of function</param>
		/// <param name="eVal">End value of function</param>
		public FunctionArgs(float sVal, float eVal)
		{
			// Bounds are swapped if given in reverse, so StartValue is never greater than
			// EndValue.
			if (sVal < eVal)
			{
				startVal = sVal;
				endVal = eVal;
			}
			else
			{
				endVal = sVal;
				startVal = eVal;
			}
			functionDelta = 0.5;// Default function delta
		}

		/// <summary>
		/// Gets or sets the delta property of current function. This means the discretion of values in function.
		/// Default value is 0.5;
		/// </summary>
		public double FunctionDelta
		{
			get { return functionDelta; }
			set
			{
				// Zero or negative steps fall back to 0.5, which keeps the step positive so
				// plotting always advances.
				if (value <= 0)
					functionDelta = 0.5;
				else functionDelta = value;
			}
		}
		
		/// <summary>
		/// Gets the start value of the function.
		/// </summary>
		public float StartValue
		{
			get{return startVal;}
		}

		/// <summary>
		/// Gets the end value of the function.
		/// </summary>
		public float EndValue
		{
			get{return endVal;}
		}

	}
}
