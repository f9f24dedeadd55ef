/*
 * Typed list of doubles on CollectionBase that converts to and from comma-separated text. The
 * string constructor parses that text and ToString produces it, so a collection can round-trip
 * through a string property. Compare reports difference, not equality.
 */
using System;
using System.Collections;
using System.Text;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing.Design;

using MindFusion.Charting.Design;

namespace MindFusion.Charting
{
	#region DoubleCollection

	[ TypeConverter( typeof( DoubleCollectionConverter ) ) ]
	[ Editor(typeof(NoEditor), typeof(UITypeEditor)) ]
	public class DoubleCollection : CollectionBase
	{

		public DoubleCollection()
		{
		}


		public DoubleCollection( double[] values )
		{
			// Every array element is stored boxed as a double, which matches the casts made by the
			// indexer and GetValues.
			InnerList.AddRange( values );
		}


		public DoubleCollection( System.Collections.ICollection values )
		{
			if (values != null)
			{
				object[] list = new object[values.Count];
				int i = 0;
				foreach (object item in values)
				{
					// Each item is converted from its ToString text, so items of any type are
					// accepted if that text converts to a number.
					list[i] = Convert.ToDouble( item.ToString() );
					i++;
				}
				InnerList.AddRange( list );
			}
		}


		public DoubleCollection( string representation )
		{
			string[] items = representation.Split( ',' );
			foreach (string item in items)
			{
				// Empty segments are skipped, so "1,,2," yields two values and an empty string
				// yields an empty collection.
				if (item.Length > 0)
					InnerList.Add( Convert.ToDouble( item ) );
			}
		}


		/// <summary>
		/// Returns true when the lists differ, for example when the counts are unequal. Items in
		/// values must be boxed doubles, because the cast on each one fails for other types such as
		/// a boxed int.
		/// </summary>
		public bool Compare( IList values )
		{
			if (InnerList.Count != values.Count)
				return true;

			for (int i = 0; i < InnerList.Count; i++)
			{
				double item = (double)values[ i ];
				if (!item.Equals( this[ i ] ))
					return true;
			}
			return false;
		}


		public int Add( double value )
		{
			return InnerList.Add( value );
		}


		public void Remove( double value )
		{
			InnerList.Remove( value );
		}


		public void RemoveAt( int index )
		{
			InnerList.RemoveAt( index );
		}


		public bool Contains( double value )
		{
			return InnerList.Contains( value );
		}


		public int IndexOf( double value )
		{
			return InnerList.IndexOf( value );
		}


		public void Insert( int index, double value )
		{
			InnerList.Insert( index, value );
		}


		public double[] GetValues()
		{
			double[] result = new double[ InnerList.Count ];
			int i = 0;
			
			foreach (double s in InnerList)
				result[i++] = s;

			return result;
		}


		public override string ToString()
		{
			StringBuilder sb = new StringBuilder();
			// Commas are written only between items, so [1, 2] gives "1" and "2" joined by one
			// comma, with none at the end.
			for (int i = 0; i < InnerList.Count - 1; i++)
			{
				sb.Append( Convert.FromDouble( (double)InnerList[ i ] ) );
				sb.Append( "," );
			}

			if (InnerList.Count > 0)
				sb.Append( Convert.FromDouble( (double)InnerList[ InnerList.Count - 1 ] ) );

			return sb.ToString();
		}


		public double this[ int index ]
		{
			get { return (double)InnerList[ index ]; }
			set { InnerList[ index ] = value; }
		}

	}
	#endregion
}
