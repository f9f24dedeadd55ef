/*
 * Lets the designer edit and serialize Margins as text. Strings convert through the
 * Margins(string) constructor and ToString, both using comma-separated left, top, right and bottom
 * values. Generated code recreates the object with an InstanceDescriptor for that constructor. In
 * a property grid, the properties expand in a fixed order.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Globalization;
using System.Reflection;

namespace MindFusion.Charting.Design
{
	/// <summary>
	/// Type converter for the Margins class.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	internal class MarginsConverter : ExpandableObjectConverter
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
				return new Margins(value as string);
			}

			return base.ConvertFrom (context, info, value);
		}

		public override object ConvertTo(ITypeDescriptorContext context, CultureInfo info, object value, Type destType)
		{
			Margins margins = value as Margins;

			// A null Margins becomes an empty string.
			if(destType == typeof(string))
				return margins == null ? String.Empty : margins.ToString();
			
			if(destType == typeof(InstanceDescriptor))
			{
				// The descriptor is marked complete, so the constructor call alone rebuilds the
				// object and no separate property assignments are needed.
				ConstructorInfo ci = typeof(Margins).GetConstructor(new Type[] { typeof(string) });
				return new InstanceDescriptor(ci, new object[] { margins.ToString() }, true);
			}

			return base.ConvertTo (context, info, value, destType);
		}

		public override bool GetPropertiesSupported(ITypeDescriptorContext context)
		{
			return true;
		}

		public override PropertyDescriptorCollection GetProperties(ITypeDescriptorContext context, object value, Attribute[] attributes)
		{
			PropertyDescriptorCollection props = TypeDescriptor.GetProperties(typeof(Margins), attributes);

			// The properties are sorted in edge order instead of alphabetically.
			return props.Sort(new string[] { "Left", "Top", "Right", "Bottom" });
		}
	}
}
