/*
 * Turns series data into the text form of SeriesCollection and back for the property grid, and
 * into an InstanceDescriptor whose constructor call rebuilds the collection from that text in
 * designer code. ConvertFrom accepts only strings. ConvertTo first copies any IList into a
 * SeriesCollection to get its text, so the property grid and the generated code use the same
 * format.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Globalization;
using System.Reflection;

namespace MindFusion.Charting.Design
{
	/// <summary>
	/// Converts series data to and from its text form, and to the designer code that recreates
	/// it from that text.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	public class SeriesCollectionConverter : TypeConverter
	{
		public override bool CanConvertFrom(ITypeDescriptorContext context, Type t)
		{
			if (t == typeof(string))
				return true;

			return base.CanConvertFrom(context, t);
		}

		public override bool CanConvertTo(ITypeDescriptorContext context, Type destType)
		{
			if (destType == typeof(InstanceDescriptor) || destType == typeof(string))
				return true;

			return base.CanConvertTo(context, destType);
		}

		public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo info, object value)
		{
			if (value is string)
				return new SeriesCollection((string)value);

			return base.ConvertFrom(context, info, value);
		}

		public override object ConvertTo(ITypeDescriptorContext context, CultureInfo info, object value, Type destType)
		{
			System.Collections.IList list = value as System.Collections.IList;
			// A value that is not a list, null included, is left to the base converter.
			if (list == null)
				return base.ConvertTo(context, info, value, destType);

			string text = new SeriesCollection(list).ToString();
			if (destType == typeof(string))
				return text;

			if (destType == typeof(InstanceDescriptor))
			{
				ConstructorInfo ctor = typeof(SeriesCollection).GetConstructor(new Type[] { typeof(string) });
				// The true flag marks the descriptor as complete, so the designer writes only the
				// constructor call with the text.
				return new InstanceDescriptor(ctor, new object[] { text }, true);
			}

			return base.ConvertTo(context, info, value, destType);
		}
	}
}
