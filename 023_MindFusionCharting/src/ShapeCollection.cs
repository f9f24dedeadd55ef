using System;
using System.Collections;
using MindFusion.Charting.Design;
using System.ComponentModel;
using System.Drawing.Design;

namespace MindFusion.Charting
{
	/// <summary>
	/// Represents a list of Shape structure instances.
	/// </summary>
	[TypeConverter(typeof(ShapeCollectionConverter))]
	[Editor(typeof(ShapeCollectionEditor), typeof(UITypeEditor))]
	public class ShapeCollection : CollectionBase, ICloneable
	{
		public ShapeCollection()
		{
		}
		
		public ShapeCollection(Shape[] values)
		{
			InnerList.AddRange(values);
		}
		
		public ShapeCollection(ICollection values)
		{
			if ( null!=values )
			{
				InnerList.AddRange(values);
			}
		}

		/// <summary>
		/// Constructs list that contains all shapes from the string.
		/// The representation parameter should be in the format 
		/// 'shape1,shape2,...'.
		/// </summary>
		public ShapeCollection(string representation)
		{
			// A null representation throws here. An empty string splits into one empty token,
			// which ToShape maps to Circle, so the result is never empty.
			String[] values = representation.Split(new char[] { ',' });
			foreach (string v in values)
			{
				InnerList.Add( ToShape(v) );
			}
		}

		internal string Serialize()
		{
			System.Text.StringBuilder state = new System.Text.StringBuilder();
			// The last item is written after the loop so that no trailing comma is emitted, e.g.
			// Circle, Square gives "Circle,Square".
			for(int i = 0; i < InnerList.Count - 1; i++)
			{
				Shape s = (Shape)InnerList[i];
				string str = FromShape(s);
				// FromShape never returns an empty string, so this check always passes and every
				// item is written.
				if( str.Length > 0 )
				{
					state.Append(str);
					state.Append(",");
				}
			}

			if( InnerList.Count > 0 )
			{
				Shape s = (Shape)InnerList[InnerList.Count - 1];
				string str = FromShape(s);
				if( str.Length > 0 )
				{
					state.Append(str);
				}
			}

			return state.ToString();
		}

		internal void Deserialize(string state)
		{
			// An empty state yields a single Circle, not an empty list, so an empty collection
			// does not round-trip through Serialize and Deserialize.
			string[] shapes = state.Split(new char[] { ',' });
			InnerList.Clear();
			foreach( string str in shapes )
			{
				InnerList.Add(ToShape(str)); 
			}
		}

		/// <summary>
		/// Shape is a value type, so the clone shares no item state with this list.
		/// </summary>
		public object Clone()
		{
			ShapeCollection coll = new ShapeCollection();
			foreach(Shape sh in this)
			{
				coll.Add(sh);
			}
			return coll;
		}
		
		/// <summary>
		/// Adds new item to the end of the list.		
		/// </summary>
		public int Add(Shape value)
		{
			return InnerList.Add(value);
		}
		
		public void Remove(Shape value)
		{
			InnerList.Remove(value);
		}
		
		public void RemoveAt(int index)
		{
			InnerList.RemoveAt(index);
		}
		
		public bool Contains(Shape value)
		{
			return InnerList.Contains(value);
		}
		
		public int IndexOf(Shape value)
		{
			return InnerList.IndexOf(value);
		}
		
		public void Insert(int index, Shape value)
		{
			InnerList.Insert(index, value);
		}
		
		/// <summary>
		/// Retrieves an array of all shapes stored in the list.
		/// </summary>
		public Shape[] GetValues()
		{
			Shape[] results = new Shape[InnerList.Count];
			int index = 0;
			foreach( Shape sh in InnerList )
			{
				results[index++] = sh;
			}
			return results;
		}

		private string FromShape(Shape shape)
		{
			switch(shape)
			{
				case Shape.Circle: { return "Circle"; }
				case Shape.Rhombus: { return "Rhombus"; }
				case Shape.Square: { return "Square"; }
				case Shape.Triangle: { return "Triangle"; }
				// Values outside the four named shapes are written as Circle.
				default: { return "Circle"; }
			}
		}

		private Shape ToShape(string s)
		{
			if( s.Equals("Circle") ) { return Shape.Circle; }
			else if( s.Equals("Square") ) { return Shape.Square; }
			else if( s.Equals("Rhombus") ) { return Shape.Rhombus; }
			else if( s.Equals("Triangle") ) { return Shape.Triangle; }
			else { return Shape.Circle; }
		}

		/// <summary>
		/// Gets or sets a value in the list at the specified index.
		/// </summary>
		public Shape this[int index]
		{
			get
			{
				return (Shape)InnerList[index];
			}
			set
			{
				InnerList[index] = value;
			}
		}
	}
}
