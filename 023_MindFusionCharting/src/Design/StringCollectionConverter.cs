/*
 * Turns a comma-separated string into a StringCollection and back for design-time tools, and lets
 * designer code serialization recreate a collection through its string constructor. Splitting is
 * left entirely to that StringCollection constructor; this converter only joins items.
 */
using System;
using System.Globalization;
using System.Collections;
using System.ComponentModel;
using System.Reflection;
using System.Text;

namespace MindFusion.Charting.Design
{ 
	/// <exclude />
	[EditorBrowsable(EditorBrowsableState.Never)]
	public class StringCollectionConverter : TypeConverter
	{
		// Methods
		public override bool CanConvertFrom(ITypeDescriptorContext context, Type t)
		{
			if (t == typeof(string))
			{
				return true;
			}
			return base.CanConvertFrom(context, t);
		}
		
		public override bool CanConvertTo(ITypeDescriptorContext context, Type destType)
		{
			if ((destType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor)) || (destType == typeof(string)))
			{
				return true;
			}
			return base.CanConvertTo(context, destType);
		}
		
		public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo info, object value)
		{
 			if(value is string)
				return new StringCollection(value as string);

			return base.ConvertFrom(context, info, value);
		}
		
		public override object ConvertTo(ITypeDescriptorContext context, CultureInfo info, object value, Type destType)
		{
			// Items are joined with single commas, with no escaping or trimming: ["a", "b", "c"]
			// gives "a,b,c" and an empty list gives an empty string. Both supported targets build
			// this text first.
			IList list = value as IList;
			StringBuilder builder = new StringBuilder();
			for (int i = 0; i < list.Count - 1; i++)
			{
				builder.Append(list[i]);
				builder.Append(",");
			}
			if (list.Count > 0)
				builder.Append(list[list.Count - 1]);

			if (destType == typeof(string))
				return builder.ToString();

			if (destType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor))
			{
				ConstructorInfo constructor = typeof(StringCollection).GetConstructor(new Type[] { typeof(string) });
				// The descriptor names the StringCollection(string) constructor with the joined
				// text, and true marks it as a complete description of the object.
				return new System.ComponentModel.Design.Serialization.InstanceDescriptor(constructor, new object[] { builder.ToString() }, true);
			}
			return base.ConvertTo(context, info, value, destType);
		}
	}

}
