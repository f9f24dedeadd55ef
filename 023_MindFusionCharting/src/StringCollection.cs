/*
 * Typed list of strings on CollectionBase that converts to and from comma-separated text. The
 * string constructor splits that text and ToString joins items back with commas, without escaping.
 * Compare reports difference, not equality.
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
	#region StringCollection

	[ TypeConverter( typeof( StringCollectionConverter ) ) ]
	[ Editor(typeof(NoEditor), typeof(UITypeEditor)) ]
	public class StringCollection : CollectionBase
	{

		public StringCollection()
		{
		}


		public StringCollection( string[] values )
		{
			InnerList.AddRange( values );
		}


		public StringCollection( string representation )
		{
			string[] items = representation.Split( ',' );
			// Empty segments are kept: "a,,b" gives three items, and an empty string gives one
			// empty item. An item that contained a comma comes back as two items after a ToString
			// round trip.
			foreach (string item in items)
				InnerList.Add( item );
		}


		public StringCollection( System.Collections.ICollection values )
		{
			// A null input gives an empty collection; items are stored as given, even if they are
			// not strings.
			if (values != null)
				InnerList.AddRange( values );
		}


		/// <summary>
		/// Returns true when the lists differ. Each item in values is compared through its ToString
		/// text, so a boxed 5 matches "5", but a null item throws.
		/// </summary>
		public bool Compare( IList values )
		{
			if (InnerList.Count != values.Count)
				return true;

			for (int i = 0; i < InnerList.Count; i++)
			{
				string item = values[ i ].ToString();
				if (!item.Equals( this[ i ] ))
					return true;
			}
			return false;
		}


		public int Add( string value )
		{
			return InnerList.Add( value );
		}


		public void Remove( string value )
		{
			InnerList.Remove( value );
		}


		public void RemoveAt( int index )
		{
			InnerList.RemoveAt( index );
		}


		public bool Contains( string value )
		{
			return InnerList.Contains( value );
		}


		public int IndexOf( string value )
		{
			return InnerList.IndexOf( value );
		}


		public void Insert( int index, string value )
		{
			InnerList.Insert( index, value );
		}


		public string[] GetValues()
		{
			string[] result = new string[ InnerList.Count ];
			int i = 0;
			
			// Every stored item must be a string, or this cast throws.
			foreach (string s in InnerList)
				result[i++] = s;

			return result;
		}


		public override string ToString()
		{
			StringBuilder sb = new StringBuilder();
			for (int i = 0; i < InnerList.Count - 1; i++)
			{
				sb.Append( InnerList[ i ] );
				sb.Append( "," );
			}

			if (InnerList.Count > 0)
				sb.Append( InnerList[ InnerList.Count - 1 ] );

			return sb.ToString();
		}


		public string this[ int index ]
		{ 
			// A stored non-string item reads back as null.
			get { return InnerList[ index ] as string; }
			set { InnerList[ index ] = value; }
		}

	}

	#endregion
}
