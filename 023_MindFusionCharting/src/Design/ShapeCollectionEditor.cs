using System.ComponentModel.Design;
using System.ComponentModel;
using System.Drawing.Design;
using System;

namespace MindFusion.Charting.Design
{
	/// <summary>
	/// Provides design-time support for the ShapeCollection class.
	/// </summary>
	public class ShapeCollectionEditor : System.ComponentModel.Design.CollectionEditor
	{
		/// <summary>
		/// An inner editor built for ShapeCollection performs the actual editing; this class wraps
		/// it with change notification and a swatch preview.
		/// </summary>
		private System.ComponentModel.Design.CollectionEditor _editor = new System.ComponentModel.Design.CollectionEditor(typeof(ShapeCollection));

		/// <summary>
		/// Initializes a new ShapeCollectionEditor instance using the specified type.
		/// </summary>
		/// <param name="type">The type of the collection for this editor to edit.</param>
		public ShapeCollectionEditor(Type type)
			: base(type) { }

		/// <summary>
		/// Overrides the CollectionEditor.EditValue method to edit the collection
		/// with an inner ShapeCollection editor, notifying the context of the change.
		/// </summary>
		/// <param name="context">An ITypeDescriptorContext that can be used to get
		/// additional information about the environment.</param>
		/// <param name="provider">The service provider to use.</param>
		/// <param name="value">The collection to use as the orginal source.</param>
		/// <returns>A copy of the edited ShapeCollection.</returns>
		public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
		{
			// Notifications bracket the edit so the designer records the change. Returning a clone
			// hands the property a new instance, which makes the host see a changed value even
			// when the same collection was edited in place.
			if(value != null)
			{
				context.OnComponentChanging();
				value = _editor.EditValue(context, provider, value);
				ShapeCollection collection = (ShapeCollection)value;
				context.OnComponentChanged();
				return collection.Clone();
			}
			else
				return base.EditValue(context, provider, value);
		}

		/// <summary>
		/// Overrides the CollectionEditor.GetEditStyle method to return the edit
		/// style of the inner ShapeCollection editor.
		/// </summary>
		/// <param name="context">The context to test for EditStyle support.</param>
		/// <returns>The edit style of the inner editor.</returns>
		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
		{
			return _editor.GetEditStyle(context);
		}

		/// <summary>
		/// Gets a value indicating whether multiple ShapeCollection objects can
		/// be edited as a group. Always false for this collection editor.
		/// </summary>
		/// <returns>Returns false.</returns>
		protected override bool CanSelectMultipleInstances()
		{
			return false;
		}

		/// <summary>
		/// Gets the type of the items in the collection.
		/// </summary>
		/// <returns>The Shape type.</returns>
		protected override Type CreateCollectionItemType()
		{
			return typeof(Shape);
		}

		/// <summary>
		/// Indicates whether the UITypeEditor provides a design-time user interface.
		/// </summary>
		/// <param name="context">A ITypeDescriptorContext that can be used to gain
		/// additional context information.</param>
		/// <returns>Returns true.</returns>
		public override bool GetPaintValueSupported(ITypeDescriptorContext context)
		{
			return true;
		}

		/// <summary>
		/// Paints a representation of the value of an object using a specified Graphics
		/// device.
		/// </summary>
		/// <param name="e">A PaintValueEventArgs .</param>
		public override void PaintValue(PaintValueEventArgs e)
		{
			// Only the first shape is drawn, or a circle when the collection is empty. The swatch
			// is centred horizontally and inset by 2 pixels top and bottom; for example, bounds 20
			// high give a shape 16 across.
			if(e.Value is ShapeCollection)
			{
				ShapeCollection gridShapes = (e.Value as ShapeCollection);
				Shape shape = Shape.Circle;
				if(gridShapes.Count > 0)
					shape = gridShapes[0];
				int locX = e.Bounds.Left + e.Bounds.Width/2;
				int locY = e.Bounds.Top + 2; 
				int preferredSize = e.Bounds.Size.Height - 4;
 
				// Make the visual presentation 
				System.Drawing.Pen pen = new System.Drawing.Pen(System.Drawing.Color.Black); 
				System.Drawing.SolidBrush brush = new System.Drawing.SolidBrush(System.Drawing.Color.LightGray); 
 
				switch(shape)
				{ 
					case Shape.Circle: 
						e.Graphics.FillEllipse(brush, locX - preferredSize / 2, locY, preferredSize, preferredSize); 
						e.Graphics.DrawEllipse(pen, locX - preferredSize / 2, locY, preferredSize, preferredSize); 
						break; 
					case Shape.Rhombus: 
						System.Drawing.PointF[] points = new System.Drawing.PointF[4]; 
						points[0] = new System.Drawing.PointF(locX, locY); 
						points[1] = new System.Drawing.PointF(locX + preferredSize / 2, locY + preferredSize / 2); 
						points[2] = new System.Drawing.PointF(locX, locY + preferredSize); 
						points[3] = new System.Drawing.PointF(locX - preferredSize / 2, locY + preferredSize / 2); 
						e.Graphics.FillPolygon(brush, points); 
						e.Graphics.DrawPolygon(pen, points); 
						break; 
					case Shape.Square: 
						e.Graphics.FillRectangle(brush, locX - preferredSize / 2, locY, preferredSize, preferredSize); 
						e.Graphics.DrawRectangle(pen, locX - preferredSize / 2, locY, preferredSize, preferredSize); 
						break; 
					case Shape.Triangle: 
						points = new System.Drawing.PointF[3]; 
						points[0] = new System.Drawing.PointF(locX, locY); 
						points[1] = new System.Drawing.PointF(locX + preferredSize / 2, locY + preferredSize); 
						points[2] = new System.Drawing.PointF(locX - preferredSize / 2, locY + preferredSize); 
						e.Graphics.FillPolygon(brush, points); 
						e.Graphics.DrawPolygon(pen, points); 
						break; 
				} 
				// The pen and brush are GDI+ objects, disposed here once drawing is finished.
				pen.Dispose(); 
				brush.Dispose(); 
			}

		}

	}
}
