using System;
using System.ComponentModel;
using System.Text;
using System.Collections;
using System.Drawing.Design;
using MindFusion.Charting.Design;

namespace MindFusion.Charting
{
	/// <summary>
	/// Represents a collection of <see cref="StringCollection"/> class instances.
	/// </summary>
	[TypeConverter(typeof(LabelsCollectionConverter))]
	public class LabelsCollection : CollectionBase, ICloneable
	{
		/// <summary>
		/// Initializes a new instance of the <b>LabelsCollection</b> class. 
		/// </summary>
		public LabelsCollection()
		{
		}

		/// <summary>
		/// Initializes a new instance of the <b>LabelsCollection</b> class. 
		/// </summary>
		public LabelsCollection(string representation)
		{
			// An empty string gives an empty collection. Otherwise every ';'-separated piece
			// becomes one StringCollection, so "a;b" gives two entries.
			if (representation.Length > 0)
			{
				string[] colecciones = representation.Split(';');
				foreach (string coleccion in colecciones)
				{
					this.InnerList.Add(new StringCollection(coleccion));
				}
			}
		}

		/// <summary>
		/// Initializes a new instance of the <see cref="LabelsCollection"/> class.
		/// </summary>
		public LabelsCollection(IList arrays)
		{
			if (arrays != null)
			{
				// Each element of the outer list must itself be an IList; its items are handed to
				// StringCollection as an ICollection.
				foreach (IList array in arrays)
				{
					this.InnerList.Add(new StringCollection((ICollection)array));
				}
			}
		}

		/// <summary>
		/// Gets or sets an array with string collections at a specified index.
		/// </summary>
		public StringCollection this[int index]
		{
			get
			{
				return (StringCollection)this.InnerList[index];
			}
			set
			{
				this.InnerList[index] = value;
			}
		}

		/// <summary>
		/// Initializes a new instance of the <see cref="LabelsCollection"/> class.
		/// </summary>
		/// <param name="values"></param>
		public LabelsCollection(StringCollection[] values)
		{
			this.InnerList.AddRange(values);
		}

		/// <summary>
		/// Writes a count-prefixed text form: the number of collections, then for each collection
		/// its item count followed by its items, each part ending in ';'. For example, ["a","b"]
		/// and ["c"] give "2;2;a;b;1;c;".
		/// </summary>
		internal string Serialize()
		{
			StringBuilder sb = new StringBuilder();

			sb.Append(this.Count);
			sb.Append(";");
			foreach (StringCollection strings in this)
			{
				sb.Append(strings.Count);
				sb.Append(";");
				foreach (string str in strings)
				{
					sb.Append(str);
					sb.Append(";");
				}
			}

			return sb.ToString();
		}

		/// <summary>
		/// Reads the form written by Serialize, using the counts to know how many parts belong to
		/// each collection. Items must not contain ';', or the counts and parts fall out of step. A
		/// missing or non-numeric count makes int.Parse throw.
		/// </summary>
		internal void Deserialize(string state)
		{
			string[] values = state.Split(';');
			int index = 0;
			int arrayCount = int.Parse(values[index++]);

			// The existing content is cleared only after the outer count has parsed, so a bad
			// first part leaves the collection unchanged.
			Clear();
			for (int i = 0; i < arrayCount; i++)
			{
				int itemsCount = int.Parse(values[index++]);

				StringCollection strings = new StringCollection();
				for (int j = 0; j < itemsCount; j++)
				{
					strings.Add(values[index++]);
				}

				Add(strings);
			}
		}

		#region "ICloneable implementation"

		/// <summary>
		/// Clones the LabelsCollection object.
		/// </summary>
		/// <returns>New LabelsCollection instance.</returns>
		public object Clone() 
		{
			// The result gets new StringCollection instances, so adding or removing items in the
			// copy does not change the lists of this instance.
			LabelsCollection newColl = new LabelsCollection();
			foreach (StringCollection str in this)
				newColl.Add( new StringCollection(str.GetValues()) ); 

			return newColl;
		}

		#endregion

		/// <summary>
		/// Adds a new string collection.
		/// </summary>
		public int Add(StringCollection value)
		{
			return(this.InnerList.Add(value));
		}

		/// <summary>
		/// Removes a string collection from the collection.
		/// </summary>
		public void Remove(StringCollection value)
		{
			this.InnerList.Remove(value);
		}

		/// <summary>
		/// Removes a string collection from the collection.
		/// </summary>
		public void RemoveAt(int index)
		{
			this.InnerList.RemoveAt(index);
		}

		/// <summary>
		/// Checks for existence of specified string collection in the collection.
		/// </summary>
		public bool Contains(StringCollection value)
		{
			return this.InnerList.Contains( value );
		}

		/// <summary>
		/// Returns the index of a string collection in the collection, or -1 if it is not found.
		/// </summary>
		public int IndexOf(StringCollection value)
		{
			return this.InnerList.IndexOf( value );
		}

		/// <summary>
		/// Inserts a new string collection at a specified index.
		/// </summary>
		public void Insert(int index, StringCollection value)
		{
			this.InnerList.Insert(index, value);
		}

		/// <summary>
		/// Returns true when the lists differ, not when they match. A different outer count, a
		/// different inner count, or any item whose ToString() differs at the same position counts
		/// as different.
		/// </summary>
		public bool Compare(IList values)
		{
			if (values.Count != this.InnerList.Count)
				return true;

			for (int i = 0; i < values.Count; i++)
			{
				StringCollection thisArray = this[i];

				// Each element of values must be an IList; any other element gives null here.
				IList valuesArray = values[i] as IList;
				if (thisArray.Count != valuesArray.Count)
					return true;

				for (int j = 0; j < valuesArray.Count; j++)
				{
					string valuesItem = valuesArray[j].ToString();
					if (!valuesItem.Equals(thisArray[j]))
						return true;
				}
			}
			return false;
		}

		/// <summary>
		/// Gets an array of all items in the collection.
		/// </summary>
		public StringCollection[] GetValues()
		{
			// The array holds the same StringCollection instances as this collection, so changing
			// one of them changes this collection too.
			StringCollection[] values = new StringCollection[this.InnerList.Count];

			int index = 0;
			foreach (StringCollection strings in this.InnerList)
			{
				values[index++] = strings;
			}

			return values;
		}
	}
}
