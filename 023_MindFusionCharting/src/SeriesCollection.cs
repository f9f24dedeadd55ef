using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing.Design;
using System.Text;

using MindFusion.Charting.Design;

namespace MindFusion.Charting
{
	/// <summary>
	/// The data of a chart as a list of series, each a DoubleCollection. Its text form separates
	/// the series with ';' and their values with ',', as in "1,2,3;4,5,6".
	/// </summary>
	[TypeConverter(typeof(SeriesCollectionConverter))]
	[Editor(typeof(SeriesCollectionEditor), typeof(UITypeEditor))]
	public class SeriesCollection : CollectionBase
	{
		public SeriesCollection()
		{
		}

		/// <summary>
		/// Copies a list of series; a flat list of values becomes a single series.
		/// </summary>
		public SeriesCollection(IList series)
		{
			foreach (IList values in Utilities.CopyToArrayList(series))
				InnerList.Add(new DoubleCollection(values));
		}

		/// <summary>
		/// An empty string gives no series; every ';'-separated piece becomes one series.
		/// </summary>
		public SeriesCollection(string representation)
		{
			if (representation.Length > 0)
			{
				foreach (string values in representation.Split(';'))
					InnerList.Add(new DoubleCollection(values));
			}
		}

		public DoubleCollection this[int index]
		{
			get { return (DoubleCollection)InnerList[index]; }
			set { InnerList[index] = value; }
		}

		public override string ToString()
		{
			StringBuilder sb = new StringBuilder();
			for (int i = 0; i < InnerList.Count; i++)
			{
				if (i > 0)
					sb.Append(";");
				sb.Append(InnerList[i].ToString());
			}

			return sb.ToString();
		}
	}
}
