// Stand-in for System.Data.OleDb.OleDbCommand: runs the Jet SQL on SQLite through
// Mono.Data.Sqlite, after translating the little Jet dialect that the samples' queries use.
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
	/// <summary>
	/// A query on an OleDbConnection. SQLite reads bracketed [names], Avg and positional "?"
	/// placeholders as Jet does; only DISTINCTROW has to go.
	/// </summary>
	public class OleDbCommand
	{
		private string commandText;
		private OleDbConnection connection;
		private OleDbParameterCollection parameters = new OleDbParameterCollection();

		public OleDbCommand()
		{
		}

		public OleDbCommand(string commandText, OleDbConnection connection)
		{
			this.commandText = commandText;
			this.connection = connection;
		}

		public string CommandText
		{
			get { return commandText; }
			set { commandText = value; }
		}

		public OleDbConnection Connection
		{
			get { return connection; }
			set { connection = value; }
		}

		public OleDbParameterCollection Parameters
		{
			get { return parameters; }
		}

		public OleDbDataReader ExecuteReader()
		{
			return new OleDbDataReader(CreateCommand().ExecuteReader());
		}

		/// <summary>
		/// Builds the SQLite command from the current text, connection and parameters. The
		/// parameters go unnamed, so SQLite binds them to the "?" placeholders in order, as the
		/// original provider does.
		/// </summary>
		internal SqliteCommand CreateCommand()
		{
			// DISTINCTROW drops rows that repeat whole rows of the underlying tables; over the
			// single tables queried here it changes nothing.
			string sql = Regex.Replace(commandText, @"\bDISTINCTROW\b", "", RegexOptions.IgnoreCase);
			SqliteCommand command = new SqliteCommand(sql, connection.Connection);
			foreach (OleDbParameter parameter in parameters)
			{
				SqliteParameter value = new SqliteParameter();
				value.Value = parameter.Value;
				command.Parameters.Add(value);
			}

			return command;
		}
	}
}
