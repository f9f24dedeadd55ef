// Stand-in for System.Data.OleDb.OleDbDataAdapter: fills a data set, through its table
// mappings, with the rows of an OleDbCommand run on SQLite through Mono.Data.Sqlite.
using System.Data.Common;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
	public class OleDbDataAdapter : DbDataAdapter
	{
		private OleDbCommand selectCommand;

		public new OleDbCommand SelectCommand
		{
			get { return selectCommand; }
			set { selectCommand = value; }
		}

		/// <summary>
		/// Runs the select command, opening its connection if it is closed and closing it again
		/// afterwards, and fills the table that the "Table" mapping names.
		/// </summary>
		public override int Fill(DataSet dataSet)
		{
			using (SqliteCommand command = selectCommand.CreateCommand())
			{
				return Fill(dataSet, 0, 0, DefaultSourceTableName, command, FillCommandBehavior);
			}
		}
	}
}
