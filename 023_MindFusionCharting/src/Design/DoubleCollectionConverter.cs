/*
 * Converts a list of doubles to and from one comma-separated string, and to an InstanceDescriptor
 * that rebuilds a DoubleCollection through its string constructor. Both output forms share the
 * same joined text.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Globalization;
using System.Collections;
using System.Reflection;
using System.Text;

namespace MindFusion.Charting.Design
{
	[EditorBrowsable(EditorBrowsableState.Never)]
	public class DoubleCollectionConverter : TypeConverter
	{

		public override bool CanConvertFrom(ITypeDescriptorContext context, Type t)
		{
			if(t == typeof(string))
				return true;

			return base.CanConvertFrom (context, t);
		}
		
		public override bool CanConvertTo(ITypeDescriptorContext context, Type destType)
		{

			if(destType == typeof(InstanceDescriptor) || destType == typeof(string))
				return true;
							

			return base.CanConvertTo (context, destType);
		}

		public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo info, object value)
		{
			if(value is string)
			{
				return new DoubleCollection(value as string);
			}
			
			return base.ConvertFrom (context, info, value);
		}
		
		public override object ConvertTo(ITypeDescriptorContext context, CultureInfo info, object value, Type destType)
		{

			// Value must be an IList whose items are boxed doubles, because each item is cast
			// directly.
			IList list = value as IList;
			StringBuilder body = new StringBuilder();

			// Appending the last item outside the loop puts commas only between values: [1.5, 2]
			// gives "1.5,2", and an empty list gives "".
			for(int i = 0; i < list.Count - 1; i++)
			{
				body.Append(Convert.FromDouble((double)list[i]));
				body.Append(",");
			}
			if(list.Count > 0)
				body.Append(Convert.FromDouble((double)list[list.Count - 1]));

			if(destType == typeof(string))
			{
				return body.ToString();
			}

			if(destType == typeof(InstanceDescriptor))
			{
				ConstructorInfo ctor = typeof(DoubleCollection).GetConstructor(new Type[]{typeof(string)});
						
				// Passing true marks the descriptor as complete, so the constructor call alone
				// recreates the object.
				return new InstanceDescriptor(ctor, new object[]{body.ToString()}, true);
			}

			return base.ConvertTo (context, info, value, destType);
		}
	}
}
