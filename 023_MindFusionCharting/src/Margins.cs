using System;
using System.Text;
using System.ComponentModel;
using System.Drawing.Design;
using System.Globalization;


namespace MindFusion.Charting 
{
	/// <summary>
	/// Specify the margins around the legend items, bubble values, area values, line points
	/// and numeric labels.
	/// </summary>
	[TypeConverter(typeof(MindFusion.Charting.Design.MarginsConverter))]
	public sealed class Margins : ICloneable
	{
		/// <summary>
		/// Each side is -1 when unset; IsEmpty treats all four at -1 as no margins.
		/// </summary>
		private float left;
		private float top;
		private float right;
		private float bottom;


		#region Constructors


		/// <summary>
		/// Creates a new instance of the Margins class.
		/// </summary>
		public Margins()
		{
			// -1 on every side marks the margins as unset rather than zero.
			top = -1;
			bottom = -1;
			left = -1;
			right = -1;
		}

		/// <summary>
		/// Creates a new instance of the Margins class.
		/// </summary>
		/// <param name="left">The left margin width.</param>
		/// <param name="top">The top margin width.</param>
		/// <param name="right">The right margin width.</param>
		/// <param name="bottom">The bottom margin width.</param>
		public Margins(float left, float top, float right, float bottom)
		{
			this.left = left; 
			this.top = top;
			this.right = right;
			this.bottom = bottom;
		}

		/// <summary>
		/// This constructor is used from the Margins type converter.
		/// </summary>
		/// <param name="representation">Representation of the margins as comma-separated left, top, right and bottom values.</param>
		public Margins(string representation)
		{
			// Anything other than exactly four comma-separated parts leaves all sides at 0, not
			// -1, so the result is not empty; a non-numeric part makes float.Parse throw.
			string[] split_values=representation.Split(',');
			if(split_values.Length==4)
			{	
				// Invariant culture keeps the decimal point fixed, so "1.5,2,3,4" reads the same
				// in cultures that use a comma as decimal separator.
				left=float.Parse(split_values[0], CultureInfo.InvariantCulture);
				top=float.Parse(split_values[1], CultureInfo.InvariantCulture);
				right=float.Parse(split_values[2], CultureInfo.InvariantCulture);
				bottom=float.Parse(split_values[3], CultureInfo.InvariantCulture);
			}
		}

		/// <summary>
		/// Returns the margins as comma-separated left, top, right and bottom values.
		/// </summary>
		public override string ToString()
		{
			StringBuilder value_string=new StringBuilder();
			// Must stay in left, top, right, bottom order with invariant formatting so the string
			// constructor can read it back.
			value_string.Append(left.ToString(CultureInfo.InvariantCulture));
			value_string.Append(',');

			value_string.Append(top.ToString(CultureInfo.InvariantCulture));
			value_string.Append(',');

			value_string.Append(right.ToString(CultureInfo.InvariantCulture));
			value_string.Append(',');

			value_string.Append(bottom.ToString(CultureInfo.InvariantCulture));
		return value_string.ToString();
		}

		/// <summary>
		/// Creates a new instance of the Margins class with the specified width.
		/// </summary>
		/// <param name="margin">The margin width.</param>
		public Margins(float margin)
		{
			left = margin;
			top = margin;
			right = margin;
			bottom = margin;
		}


		#endregion Constructors


		#region Properties


		/// <summary>
		/// Get the left margin width.
		/// </summary>
		public float Left 
		{
			get{return left;}
			set{left = value;}
		}


		/// <summary>
		/// Get the top margin width.
		/// </summary>
		public float Top 
		{
			get{return top;}
			set{top = value;}
		}


		/// <summary>
		/// Get the right margin width.
		/// </summary>
		public float Right 
		{
			get{return right;}
			set{right = value;}
		}


		/// <summary>
		/// Get the bottom margin width.
		/// </summary>
		public float Bottom 
		{
			get{return bottom;}
			set{bottom = value;}
		}

		/// <summary>
		/// Total width taken by both sides; with unset margins this is -2.
		/// </summary>
		internal float HorizontalMargin
		{
			get{return right + left;}
		}

		internal float VerticalMargin
		{
			get{return top + bottom;}
		}


		#endregion Properties


		#region Methods

		
		/// <summary>
		/// Indicates whether all margins are unset (equal to -1).
		/// </summary>
		public bool IsEmpty()
		{
			if((top==-1) && (left==-1) && (right==-1) && (bottom==-1))
				return true;
			return false;	
		}

		/// <summary>
		/// Indicates whether two Margins objects are equal.
		/// </summary>
		/// <param name="margin">The margin to test against.</param>
		public bool Equals(Margins margin)
		{
			// Exact float comparison; a null argument throws.
			if((top==margin.Top) && (left==margin.Left) && 
				(bottom==margin.Bottom) &&(right==margin.Right))
				return true;
			return false;
		}

		/// <summary>
		/// Creates a new instance of the Margins class from existing one.
		/// </summary>
		/// <returns>Copy of the existing margins object.</returns>
		public object Clone()
		{
			Margins rval = new Margins();

			rval.top = top;
			rval.left = left;
			rval.right = right;
			rval.bottom = bottom;

			return rval;
		}


		#endregion Methods

	}
}
