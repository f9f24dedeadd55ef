// Stand-in for System.Data.OleDb.OleDbConnection: the Jet connection string names a database
// file, and that file is opened as a SQLite database through Mono.Data.Sqlite.
using System.Data.Common;
using System.IO;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
	/// <summary>
	/// A connection to the file that the connection string's Data Source names. The other keys
	/// (provider, locking and engine settings) mean nothing to SQLite and are ignored.
	/// </summary>
	public class OleDbConnection
	{
		private string connectionString;
		private SqliteConnection connection = new SqliteConnection();

		public OleDbConnection()
		{
		}

		public OleDbConnection(string connectionString)
		{
			ConnectionString = connectionString;
		}

		public string ConnectionString
		{
			get { return connectionString; }
			set
			{
				connectionString = value;
				DbConnectionStringBuilder jet = new DbConnectionStringBuilder();
				jet.ConnectionString = value;
				SqliteConnectionStringBuilder sqlite = new SqliteConnectionStringBuilder();
				sqlite.DataSource = DatabasePath((string)jet["Data Source"]);
				// A missing file is an error, as it is for the original provider, rather than a
				// new empty database.
				sqlite.FailIfMissing = true;
				connection.ConnectionString = sqlite.ConnectionString;
			}
		}

		/// <summary>
		/// The SQLite connection that the commands and the data adapter run on.
		/// </summary>
		internal SqliteConnection Connection
		{
			get { return connection; }
		}

		public void Open()
		{
			connection.Open();
		}

		public void Close()
		{
			connection.Close();
		}

		/// <summary>
		/// Turns backslashes into this system's separator. A relative path is taken from the
		/// current directory, or from the program's folder when the file is not found there. A
		/// full path to a missing file (one beside the exe of a process that hosts the program)
		/// is taken as the file of that name in the program's folder.
		/// </summary>
		private static string DatabasePath(string dataSource)
		{
			string path = dataSource.Replace('\\', Path.DirectorySeparatorChar);
			if (!File.Exists(path))
				path = Path.Combine(AppDomain.CurrentDomain.BaseDirectory,
					Path.IsPathRooted(path) ? Path.GetFileName(path) : path);

			return Path.GetFullPath(path);
		}
	}
}
