/*
 * Lets the Windows Forms designer edit and persist a LabelsCollection. A string converts to a
 * collection through the LabelsCollection(string) constructor. A collection converts back to one
 * string by joining each item's ToString() with semicolons, and the same string goes into an
 * InstanceDescriptor so generated code rebuilds the collection with that constructor.
 * GetProperties expands the collection in the property grid into one child property per item, each
 * backed by StringCollectionPropertyDescriptor, which reads and writes the item at its index.
 */
namespace MindFusion.Charting.Design
{
	using System;
	using System.ComponentModel;
	using System.ComponentModel.Design.Serialization;
	using System.Globalization;
	using System.Reflection;
	using System.Text;
	using MindFusion.Charting;
	using MindFusion.Charting.Design;

	[EditorBrowsable(EditorBrowsableState.Never)]
	public class LabelsCollectionConverter : ExpandableObjectConverter 
	{
		public override bool CanConvertFrom(
			ITypeDescriptorContext context, Type t)
		{ 
			if (t == typeof(string))
				return true;

			return base.CanConvertFrom(context, t); 
		}

		public override bool CanConvertTo(
			ITypeDescriptorContext context, Type destType)
		{ 
			if (destType == typeof(InstanceDescriptor) ||
				destType == typeof(string) ) 
				return true; 
			
			return base.CanConvertTo(context, destType); 
		}

		public override object ConvertFrom(
			ITypeDescriptorContext context, CultureInfo info, object value)
		{ 
			// Any string, including an empty one, goes to the string constructor; other source
			// types fall back to the base converter.
			if (value is string)
			{
				return new LabelsCollection((string)value);
			}
			else 			
				return base.ConvertFrom(context, info, value);
		}

		public override object ConvertTo(
			ITypeDescriptorContext context,
			CultureInfo info, object value,
			Type destType)
		{
			// value is expected to be a LabelsCollection; the joined text is built once and shared
			// by both supported targets.
			LabelsCollection stringCollection = value as LabelsCollection;
			StringBuilder items = new StringBuilder(); 
			// Items 0 to Count-2 each get a trailing semicolon and the last item is appended bare:
			// items "a", "b", "c" give "a;b;c", one item gives "a", and no items give an empty
			// string.
			for (int i = 0; i < stringCollection.Count - 1; i ++ )
			{
				items.Append(stringCollection[i].ToString());
				items.Append(";");
			}
			if (stringCollection.Count > 0)
				items.Append(stringCollection[stringCollection.Count -1].ToString());

			if (destType == typeof(string))
			{
				return items.ToString();
			}
			if (destType == typeof(InstanceDescriptor))
			{  
				ConstructorInfo ctor = typeof(LabelsCollection).
					GetConstructor(new Type[] {typeof(string)});
				// The true flag marks the descriptor as complete, so the serializer emits only
				// this constructor call with the joined string.
				return new InstanceDescriptor(ctor, new object[] {items.ToString()}, true); 
			}

			return base.ConvertTo(context, info, value, destType);

		}

		public override PropertyDescriptorCollection GetProperties(
			ITypeDescriptorContext context,
			object value, 
			Attribute[] attributes)
		{
			LabelsCollection stringCollection = value as LabelsCollection;

			PropertyDescriptor[] props = null;

			// Each item becomes a property named Labels0, Labels1 and so on, carrying its own
			// index; an empty collection passes null to the collection constructor.
			if (stringCollection.Count > 0)
			{
				props = new PropertyDescriptor[stringCollection.Count];
				for (int i = 0; i < stringCollection.Count; i++)
				{
					props[i] = new StringCollectionPropertyDescriptor(i, 
						typeof(LabelsCollection), 
						"Labels" + i.ToString(), 
						typeof(StringCollection));
				}
			}

			return new PropertyDescriptorCollection(props);

		}

		/// <summary>
		/// Exposes the item at a fixed index of a LabelsCollection as a property of type
		/// StringCollection.
		/// </summary>
		protected class StringCollectionPropertyDescriptor : 
			SimplePropertyDescriptor 
		{
			private int _index;

			public StringCollectionPropertyDescriptor(
				int index,
				Type componentType,
				string name,
				Type propertyType) : base(componentType, name, propertyType)
			{
				_index = index;
			}

			public override object GetValue(object component)
			{ 
				LabelsCollection stringCollection = component as LabelsCollection;
				// An index outside the current Count yields null instead of throwing.
				if (stringCollection != null && _index >= 0 && 
					_index < stringCollection.Count)
					return stringCollection[_index]; 
				
				return null; 
			} 
			
			public override void SetValue(object component, object value)
			{ 
				LabelsCollection stringCollection = component as LabelsCollection;
				StringCollection val = value as StringCollection;
				// Only a StringCollection value with an in-range index is stored; other values are
				// ignored, but OnValueChanged still fires.
				if (stringCollection != null && val != null && 
					_index >= 0 && _index < stringCollection.Count)
					stringCollection[_index] = val;

				OnValueChanged(component, EventArgs.Empty); 
			}

			/// <summary>
			/// Returning true makes every item count as changed for serialization.
			/// </summary>
			public override bool ShouldSerializeValue(object component)
			{ 
				return true; 
			}

			#region Overriden Properties

			/// <summary>
			/// Required to receive Items indexer changes
			/// </summary>
			public override AttributeCollection Attributes
			{
				get 
				{ 
					return new AttributeCollection(new Attribute[] {
						new RefreshPropertiesAttribute(
						RefreshProperties.Repaint)});
				}
			}

			public override bool DesignTimeOnly
			{
				get { return true; }
			}

			public override string Category
			{
				get { return "Labels"; }
			} 

			#endregion
		}
	}
}
