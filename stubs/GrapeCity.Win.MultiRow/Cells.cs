// Stand-in for the multi-row grid's cells: each holds its place in the template, its style and its value (read through to the bound item).
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;

namespace GrapeCity.Win.MultiRow
{
	/// <summary>
	/// A cell of a template section or of a grid row. A row's cells are copies of the template row's
	/// cells; a cell with a DataField reads and writes that field of the row's bound item.
	/// </summary>
	public class Cell : ICloneable
	{
		private object _value;
		private Size _size = new Size (80, 21);

		public string Name { get; set; } = "";

		public Point Location { get; set; }

		public Size Size {
			get { return _size; }
			set { _size = value; }
		}

		public int Width {
			get { return _size.Width; }
			set { _size = new Size (value, _size.Height); }
		}

		public int Height {
			get { return _size.Height; }
			set { _size = new Size (_size.Width, value); }
		}

		public CellStyle Style { get; set; } = new CellStyle ();

		public int TabIndex { get; set; }

		public bool TabStop { get; set; } = true;

		public bool Visible { get; set; } = true;

		public bool ReadOnly { get; set; }

		public bool Enabled { get; set; } = true;

		/// <summary>Name of the bound item's field this cell shows.</summary>
		public string DataField { get; set; } = "";

		public ResizeMode ResizeMode { get; set; }

		public MultiRowSelectionMode SelectionMode { get; set; }

		/// <summary>The section (template section or grid row) that holds the cell.</summary>
		[Browsable (false)]
		public Section Section { get; internal set; }

		/// <summary>Index of the cell in its section. Setting it moves the cell to that place.</summary>
		[Browsable (false)]
		public int CellIndex {
			get { return Section == null ? -1 : Section.Cells.IndexOf (this); }
			set {
				var section = Section;
				var index = CellIndex;
				if (section == null || index == value) return;
				section.Cells.RemoveAt (index);
				section.Cells.Insert (Math.Max (0, Math.Min (value, section.Cells.Count)), this);
			}
		}

		/// <summary>Tip shown when the mouse rests on the cell.</summary>
		public string ToolTipText { get; set; } = "";

		/// <summary>Index of the row that holds the cell; -1 outside the grid's rows.</summary>
		[Browsable (false)]
		public int RowIndex {
			get { return Section is Row row ? row.Index : -1; }
		}

		/// <summary>The value: the bound field's when the row is bound and DataField is set.</summary>
		public object Value {
			get {
				if (TryGetBoundProperty (out var item, out var property)) {
					var value = property.GetValue (item);
					return value is DBNull ? null : value;
				}
				return _value;
			}
			set {
				if (TryGetBoundProperty (out var item, out var property)) {
					if (!property.IsReadOnly) {
						property.SetValue (item, ToFieldValue (value, property.PropertyType));
					}
				} else {
					_value = value;
				}
				(Section as Row)?.OnCellValueChanged (this);
				Section?.OnCellChanged (this);
			}
		}

		/// <summary>The value as shown: formatted with the style's Format, NullValue for null.</summary>
		[Browsable (false)]
		public virtual object FormattedValue {
			get { return Format (Value, Section?.EffectiveStyle (this) ?? Style); }
		}

		/// <summary>The value being typed while the cell is edited, else the formatted value.</summary>
		[Browsable (false)]
		public object EditedFormattedValue {
			get {
				var row = Section as Row;
				if (row?.Grid != null && row.Grid.TryGetEditingValue (this, out var editing)) {
					return ToFormatted (editing);
				}
				return FormattedValue;
			}
		}

		/// <summary>Turns a value typed into the grid into this cell's formatted value.</summary>
		internal virtual object ToFormatted (object editing)
		{
			return editing;
		}

		/// <summary>Turns a value typed into the grid into this cell's value.</summary>
		internal virtual object ParseEdited (object edited)
		{
			return edited;
		}

		internal static object Format (object value, CellStyle style)
		{
			if (value == null || value is DBNull) return style?.NullValue;
			if (style != null && !string.IsNullOrEmpty (style.Format) && value is IFormattable formattable) {
				return formattable.ToString (style.Format, CultureInfo.CurrentCulture);
			}
			return value;
		}

		private bool TryGetBoundProperty (out object item, out PropertyDescriptor property)
		{
			item = null;
			property = null;
			if (string.IsNullOrEmpty (DataField) || !(Section is Row row) || row.DataBoundItem == null) return false;
			item = row.DataBoundItem;
			property = TypeDescriptor.GetProperties (item).Find (DataField, true);
			return property != null;
		}

		private static object ToFieldValue (object value, Type type)
		{
			if (value == null) return type.IsValueType && Nullable.GetUnderlyingType (type) == null ? (object)DBNull.Value : null;
			var target = Nullable.GetUnderlyingType (type) ?? type;
			if (target.IsInstanceOfType (value)) return value;
			if (value is string s && s.Length == 0 && target != typeof (string)) return DBNull.Value;
			try {
				return Convert.ChangeType (value, target, CultureInfo.CurrentCulture);
			} catch (Exception ex) when (ex is InvalidCastException || ex is FormatException || ex is OverflowException) {
				return value;
			}
		}

		/// <summary>A copy not yet in a section, with the same value.</summary>
		public virtual object Clone ()
		{
			var copy = (Cell)MemberwiseClone ();
			copy.Section = null;
			return copy;
		}
	}

	/// <summary>A cell that edits text.</summary>
	public class TextBoxCell : Cell
	{
		public int MaxLength { get; set; } = 32767;
	}

	/// <summary>A cell that shows its value and is not edited.</summary>
	public class LabelCell : Cell
	{
		public LabelCell ()
		{
			ReadOnly = true;
		}
	}

	/// <summary>A cell shown as a button; clicking it raises the grid's CellContentClick.</summary>
	public class ButtonCell : Cell
	{
	}

	/// <summary>A check box cell. Its formatted value is a Boolean.</summary>
	public class CheckBoxCell : Cell
	{
		public ContentAlignment CheckAlign { get; set; } = ContentAlignment.MiddleLeft;

		public override object FormattedValue {
			get { return ToBoolean (Value); }
		}

		internal override object ToFormatted (object editing)
		{
			return ToBoolean (editing);
		}

		internal static bool ToBoolean (object value)
		{
			if (value == null || value is DBNull) return false;
			if (value is bool b) return b;
			if (value is CheckState state) return state != CheckState.Unchecked;
			if (value is string s) return bool.TryParse (s, out var parsed) ? parsed : s == "1";
			try {
				return Convert.ToDecimal (value, CultureInfo.InvariantCulture) != 0;
			} catch (Exception ex) when (ex is InvalidCastException || ex is FormatException) {
				return false;
			}
		}
	}

	/// <summary>A cell that edits a number between Minimum and Maximum.</summary>
	public class NumericUpDownCell : Cell
	{
		public int DecimalPlaces { get; set; }

		public decimal Maximum { get; set; } = 100m;

		public decimal Minimum { get; set; }

		public bool ThousandsSeparator { get; set; }

		public override object FormattedValue {
			get {
				var value = Value;
				if (value == null || value is DBNull) return Section?.EffectiveStyle (this)?.NullValue;
				try {
					var number = Convert.ToDecimal (value, CultureInfo.CurrentCulture);
					return number.ToString ((ThousandsSeparator ? "N" : "F") + DecimalPlaces, CultureInfo.CurrentCulture);
				} catch (Exception ex) when (ex is InvalidCastException || ex is FormatException) {
					return value;
				}
			}
		}

		internal override object ParseEdited (object edited)
		{
			if (edited is string s && decimal.TryParse (s, NumberStyles.Number, CultureInfo.CurrentCulture, out var number)) {
				return Math.Min (Maximum, Math.Max (Minimum, number));
			}
			return edited;
		}
	}

	/// <summary>A group of radio buttons; the value is the index of the checked item.</summary>
	public class RadioGroupCell : Cell
	{
		public RadioGroupCell ()
		{
			Items = new Collection<object> ();
		}

		public Collection<object> Items { get; private set; }

		public int ColumnCount { get; set; } = 1;

		public override object FormattedValue {
			get { return ToIndex (Value); }
		}

		internal override object ToFormatted (object editing)
		{
			return ToIndex (editing);
		}

		private int ToIndex (object value)
		{
			if (value == null || value is DBNull) return -1;
			if (value is string s) {
				var index = Items.IndexOf (s);
				if (index >= 0) return index;
				return int.TryParse (s, out var parsed) ? parsed : -1;
			}
			try {
				return Convert.ToInt32 (value, CultureInfo.InvariantCulture);
			} catch (Exception ex) when (ex is InvalidCastException || ex is FormatException || ex is OverflowException) {
				return -1;
			}
		}

		public override object Clone ()
		{
			var copy = (RadioGroupCell)base.Clone ();
			copy.Items = new Collection<object> (new System.Collections.Generic.List<object> (Items));
			return copy;
		}
	}

	/// <summary>A cell of a header section; its value is the caption.</summary>
	public class HeaderCell : Cell
	{
		public HeaderCell ()
		{
			ReadOnly = true;
		}

		public FlatStyle FlatStyle { get; set; } = FlatStyle.Standard;
	}

	/// <summary>A column caption. Clicking it sorts the rows by SortCellName (or the cell at SortCellIndex) unless SortMode forbids.</summary>
	public class ColumnHeaderCell : HeaderCell
	{
		public SortMode SortMode { get; set; }

		public string SortCellName { get; set; }

		public int SortCellIndex { get; set; } = -1;
	}

	/// <summary>The cells of a section; a cell can be found by name.</summary>
	public class CellCollection : Collection<Cell>
	{
		private readonly Section _owner;

		internal CellCollection (Section owner)
		{
			_owner = owner;
		}

		/// <summary>The cell of that name. Throws when there is none.</summary>
		public Cell this[string name] {
			get {
				foreach (var cell in this) {
					if (string.Equals (cell.Name, name, StringComparison.Ordinal)) return cell;
				}
				foreach (var cell in this) {
					if (string.Equals (cell.Name, name, StringComparison.OrdinalIgnoreCase)) return cell;
				}
				throw new ArgumentException ("No cell is named " + name + ".", nameof (name));
			}
		}

		public void AddRange (Cell[] cells)
		{
			foreach (var cell in cells) {
				Add (cell);
			}
		}

		protected override void InsertItem (int index, Cell item)
		{
			base.InsertItem (index, item);
			item.Section = _owner;
			_owner.OnLayoutChanged ();
		}

		protected override void RemoveItem (int index)
		{
			this[index].Section = null;
			base.RemoveItem (index);
			_owner.OnLayoutChanged ();
		}
	}
}
