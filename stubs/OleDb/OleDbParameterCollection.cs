// Stand-in for System.Data.OleDb.OleDbParameterCollection and OleDbParameter: the values that
// an OleDbCommand binds to its "?" placeholders, in the order they were added.
using System.Collections;

namespace System.Data.OleDb
{
	public class OleDbParameterCollection : IEnumerable
	{
		private ArrayList items = new ArrayList();

		/// <summary>
		/// Adds a parameter. The placeholders are bound by position, so the name is not kept. A
		/// DateTime value is bound as 'yyyy-MM-dd HH:mm:ss' text, the form that the databases'
		/// DATETIME columns hold, so comparing with it compares dates.
		/// </summary>
		public OleDbParameter Add(string parameterName, OleDbType oleDbType)
		{
			OleDbParameter parameter = new OleDbParameter();
			items.Add(parameter);
			return parameter;
		}

		public IEnumerator GetEnumerator()
		{
			return items.GetEnumerator();
		}
	}

	public class OleDbParameter
	{
		private object value;

		public object Value
		{
			get { return value; }
			set { this.value = value; }
		}
	}
}
