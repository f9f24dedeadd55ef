// Stand-in for System.Data.OleDb.OleDbDataReader: reads the rows of a query run on SQLite
// through Mono.Data.Sqlite.
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
	public class OleDbDataReader
	{
		private SqliteDataReader reader;

		internal OleDbDataReader(SqliteDataReader reader)
		{
			this.reader = reader;
		}

		public bool Read()
		{
			return reader.Read();
		}

		public string GetString(int ordinal)
		{
			return reader.GetString(ordinal);
		}

		public double GetDouble(int ordinal)
		{
			return reader.GetDouble(ordinal);
		}

		public short GetInt16(int ordinal)
		{
			return reader.GetInt16(ordinal);
		}

		public void Close()
		{
			reader.Close();
		}
	}
}
