/*
 * Supplies the property-grid drop-down for the chart's data-binding string properties. It lists
 * table names for DataMember and column names for every other property, taken from the chart's
 * last seen schema or table. Values pass through as plain strings in both directions.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Collections;
using System.Globalization;

namespace MindFusion.Charting.WinForms
{
	// ChartTypeConverter is a TypeConverter subclass for handling 
	// the design-time bindings to the DataFields properties
	internal class ChartTypeConverter : TypeConverter
	{
		public ChartTypeConverter() {}

		public override StandardValuesCollection GetStandardValues(ITypeDescriptorContext context)
		{
			// For any instance that is not a Chart, it returns null, so no drop-down list is
			// offered.
			if (context.Instance != null && context.Instance is MindFusion.Charting.WinForms.Chart)
			{
				MindFusion.Charting.WinForms.Chart chart = (MindFusion.Charting.WinForms.Chart)context.Instance;
				ArrayList v = new ArrayList();
				// The property name decides the list: DataMember gets table names, and the
				// field-name properties get column names.
				if (context.PropertyDescriptor.Name == "DataMember")
				{
					if (chart.LastSchema != null)
					{
						foreach	(DataTable table in chart.LastSchema.Tables)
						{
							v.Add(table.TableName);
						}
					}
				}
				else
				{
					// It prefers the columns of LastTable, then falls back to the schema table
					// named by DataMember; if neither exists, the list is empty.
					if (chart.LastTable != null)
					{
						foreach	(DataColumn col in chart.LastTable.Columns)
						{
							v.Add(col.ColumnName);
						}
					}
					else if (chart.LastSchema != null && chart.LastSchema.Tables[chart.DataMember] != null)
					{
						foreach	(DataColumn col in chart.LastSchema.Tables[chart.DataMember].Columns)
						{
							v.Add(col.ColumnName);
						}
					}
				}


				return new StandardValuesCollection(v);
			}
			else
			{
				return null;
			}
		}

		public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
		{
			// Check that this conversion is from string
			if (sourceType == typeof(string))
			{
				return (true);
			}

			return (base.CanConvertFrom(context, sourceType));
		}
		
		public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
		{
			if (value is string)
			{
				return (value);
			}

			return (base.ConvertFrom(context, culture, value));
		}

		public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
		{
			if (destinationType == typeof(string))
			{
				// Names are already strings, so ToString returns them unchanged.
				return (value.ToString());
			}

			return (base.ConvertTo(context, culture, value, destinationType));
		}

		/// <summary>
		/// GetStandardValuesExclusive is not overridden, so the base TypeConverter returns false
		/// and the user may type a name that is not in the list.
		/// </summary>
		public override bool GetStandardValuesSupported(ITypeDescriptorContext context)
		{
			// We do support these values
			return (true);
		}
	}
}
