using System;
using System.Data;

namespace MindFusion.Charting.WinForms.Samples.CS.Income
{
	/// <summary>
	/// The form's data set: the Income table that the adapter fills from the income database and
	/// that both charts are bound to. Expr1 repeats Year, as the select command gives it.
	/// </summary>
	public class data : DataSet
	{
		public data()
		{
			DataTable income = Tables.Add("Income");
			income.Columns.Add("id", typeof(int));
			income.Columns.Add("Year", typeof(int));
			income.Columns.Add("GrossIncm", typeof(double));
			income.Columns.Add("Expr1", typeof(int));
		}
	}
}
