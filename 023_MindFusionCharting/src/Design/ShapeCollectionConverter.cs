/*
 * Converts a ShapeCollection to and from a comma-separated list of shape names, and to an
 * InstanceDescriptor, and lets a property grid expand the collection into one entry per element.
 * ConvertTo builds the name list, which serves both as the display string and as the sole argument
 * of the ShapeCollection(string) constructor recorded for designer code. ConvertFrom hands a
 * string back to that same constructor. GetProperties creates one ShapePropertyDescriptor per
 * element, each reading and writing the collection by index.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Globalization;
using System.Text;
using System.Reflection;

namespace MindFusion.Charting.Design
{
    /// <summary>
    /// EditorBrowsableState.Never hides the class from IntelliSense listings.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public class ShapeCollectionConverter : ExpandableObjectConverter
    {
        public override bool CanConvertFrom(ITypeDescriptorContext context, Type t)
        {
            if (t == typeof(string))
                return true;
            return base.CanConvertFrom(context, t);
        }

        public override bool CanConvertTo(ITypeDescriptorContext context, Type destType)
        {
            if (destType == typeof(InstanceDescriptor) ||
                destType == typeof(string))
                return true;
            return base.CanConvertTo(context, destType);
        }

        public override object ConvertFrom(
            ITypeDescriptorContext context, CultureInfo info, object value)
        {
            if (value is string)
                return new ShapeCollection(value as string);
            return base.ConvertFrom(context, info, value);
        }

        public override object ConvertTo(
            ITypeDescriptorContext context,
            CultureInfo info, object value, Type destType)
        {
            ShapeCollection points = value as ShapeCollection;
            StringBuilder sb = new StringBuilder();
            // Each element but the last is followed by a comma and the last is appended alone, so
            // three shapes give e.g. "Circle,Square,Triangle" and an empty collection gives an
            // empty string.
            for (int i = 0; i < points.Count - 1; i++)
            {
                sb.Append(FromShape(points[i]));
                sb.Append(",");
            }
            if (points.Count > 0)
                sb.Append(FromShape(points[points.Count - 1]));

            if (destType == typeof(string))
                return sb.ToString();
            else if (destType == typeof(InstanceDescriptor))
            {
                // The descriptor names the ShapeCollection(string) constructor with the built list
                // as its argument and is marked complete, so serialized designer code rebuilds the
                // collection from that one string.
                ConstructorInfo ci = typeof(ShapeCollection).GetConstructor(
                    new Type[] { typeof(string) });

                return new InstanceDescriptor(ci, new object[] { sb.ToString() }, true);
            }
            else
            {
                return base.ConvertTo(context, info, value, destType);
            }
        }

        /// <summary>
        /// Maps each of the four listed shapes to its name; any other Shape value is written as
        /// Circle.
        /// </summary>
        private string FromShape(Shape shape)
        {
            if (shape == Shape.Circle)
                return "Circle";
            else if (shape == Shape.Rhombus)
                return "Rhombus";
            else if (shape == Shape.Square)
                return "Square";
            else if (shape == Shape.Triangle)
                return "Triangle";

            return "Circle";
        }

        protected class ShapePropertyDescriptor :
            System.ComponentModel.TypeConverter.SimplePropertyDescriptor
        {
            /// <summary>
            /// Position in the collection this descriptor reads and writes, fixed when
            /// GetProperties creates it.
            /// </summary>
            private int _index;

            public ShapePropertyDescriptor(
                int index,
                Type componentType,
                string name,
                Type propertyType) :
                base(componentType, name, propertyType)
            {
                _index = index;
            }

            public override object GetValue(object component)
            {
                ShapeCollection shapes = component as ShapeCollection;
                // A component that is not a ShapeCollection, or an index outside the collection,
                // yields null rather than an exception.
                if (shapes != null && _index >= 0 && _index < shapes.Count)
                    return shapes[_index];

                return null;
            }

            public override void SetValue(object component, object value)
            {
                ShapeCollection shapes = component as ShapeCollection;
                Shape shape = (Shape)value;
                if (shapes != null && _index >= 0 && _index < shapes.Count)
                    shapes[_index] = shape;

                // Change notification is raised even when the index was out of range and nothing
                // was stored.
                OnValueChanged(component, EventArgs.Empty);
            }

            public override bool ShouldSerializeValue(object component)
            {
                return true;
            }

            public override AttributeCollection Attributes
            {
                get
                {
                    // RefreshProperties.Repaint asks the property grid to repaint after an element
                    // changes, so the collection's displayed string follows the edit.
                    return new AttributeCollection(
                        new RefreshPropertiesAttribute(RefreshProperties.Repaint)
                        );
                }
            }

            public override bool DesignTimeOnly
            {
                get { return true; }
            }

            public override string Category
            {
                get { return "Shapes"; }
            }
        }

        public override PropertyDescriptorCollection GetProperties(
            ITypeDescriptorContext context, object value, Attribute[] attributes)
        {
            ShapeCollection shapes = value as ShapeCollection;
            PropertyDescriptor[] descriptors = null;
            // Descriptors named Shape0, Shape1 and so on are created only when the collection has
            // elements.
            if (shapes.Count > 0)
            {
                descriptors = new PropertyDescriptor[shapes.Count];
                for (int i = 0; i < shapes.Count; ++i)
                {
                    Shape shape = shapes[i];
                    descriptors[i] = new ShapePropertyDescriptor(
                        i,
                        typeof(ShapeCollection),
                        "Shape" + i.ToString(),
                        typeof(Shape));

                }
            }

            return new PropertyDescriptorCollection(descriptors);
        }

    }
}
