// Stand-in for the line shapes of the Visual Basic power packs: a container control that draws the lines the forms place on it.
using System.Collections.ObjectModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace Microsoft.VisualBasic.PowerPacks
{
	/// <summary>A shape drawn by its <see cref="ShapeContainer" />.</summary>
	public abstract class Shape
	{
		private Color _borderColor = SystemColors.WindowText;
		private DashStyle _borderStyle = DashStyle.Solid;

		public string Name { get; set; } = "";

		/// <summary>The container that draws this shape.</summary>
		public ShapeContainer Parent { get; internal set; }

		public Color BorderColor {
			get { return _borderColor; }
			set {
				_borderColor = value;
				Parent?.Invalidate ();
			}
		}

		public DashStyle BorderStyle {
			get { return _borderStyle; }
			set {
				_borderStyle = value;
				Parent?.Invalidate ();
			}
		}

		internal abstract void Draw (Graphics graphics);
	}

	/// <summary>A straight line from (X1, Y1) to (X2, Y2), in the container's coordinates.</summary>
	public class LineShape : Shape
	{
		private int _x1, _y1, _x2, _y2;

		public int X1 { get { return _x1; } set { _x1 = value; Parent?.Invalidate (); } }

		public int Y1 { get { return _y1; } set { _y1 = value; Parent?.Invalidate (); } }

		public int X2 { get { return _x2; } set { _x2 = value; Parent?.Invalidate (); } }

		public int Y2 { get { return _y2; } set { _y2 = value; Parent?.Invalidate (); } }

		internal override void Draw (Graphics graphics)
		{
			using (var pen = new Pen (BorderColor) { DashStyle = BorderStyle }) {
				graphics.DrawLine (pen, X1, Y1, X2, Y2);
			}
		}
	}

	/// <summary>The shapes of a container; adding one makes the container draw it.</summary>
	public sealed class ShapeCollection : Collection<Shape>
	{
		private readonly ShapeContainer _owner;

		internal ShapeCollection (ShapeContainer owner)
		{
			_owner = owner;
		}

		public void AddRange (Shape[] shapes)
		{
			foreach (var shape in shapes) {
				Add (shape);
			}
		}

		protected override void InsertItem (int index, Shape item)
		{
			base.InsertItem (index, item);
			item.Parent = _owner;
			_owner.Invalidate ();
		}

		protected override void RemoveItem (int index)
		{
			this[index].Parent = null;
			base.RemoveItem (index);
			_owner.Invalidate ();
		}
	}

	/// <summary>A transparent control over its parent that draws its shapes.</summary>
	public class ShapeContainer : UserControl
	{
		public ShapeContainer ()
		{
			Shapes = new ShapeCollection (this);
			SetStyle (ControlStyles.SupportsTransparentBackColor, true);
			BackColor = Color.Transparent;
		}

		public ShapeCollection Shapes { get; }

		protected override void OnPaint (PaintEventArgs e)
		{
			base.OnPaint (e);
			foreach (var shape in Shapes) {
				shape.Draw (e.Graphics);
			}
		}
	}
}
