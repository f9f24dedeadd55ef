// Stand-in for System.Data.OleDb.OleDbType: the one parameter type that the samples use.
namespace System.Data.OleDb
{
	public enum OleDbType
	{
		Date = 7
	}
}
