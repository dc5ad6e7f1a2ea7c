// Stand-in for the multi-row grid's sections and template: the cells laid out for a row and for the column headers and footers.
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;

namespace GrapeCity.Win.MultiRow
{
	/// <summary>A band of cells: a template's row or header/footer, or a row of the grid.</summary>
	public class Section : ICloneable
	{
		public Section ()
		{
			Cells = new CellCollection (this);
		}

		public CellCollection Cells { get; private set; }

		public string Name { get; set; } = "";

		public int Height { get; set; } = 21;

		public int Width { get; set; }

		/// <summary>Colour behind the section's cells.</summary>
		public System.Drawing.Color BackColor { get; set; } = System.Drawing.Color.Empty;

		/// <summary>Lines around the section.</summary>
		public Border Border { get; set; }

		/// <summary>Style the section's cells take their unset values from.</summary>
		public CellStyle DefaultCellStyle { get; set; }

		public Cell this[string name] {
			get { return Cells[name]; }
		}

		public Cell this[int index] {
			get { return Cells[index]; }
		}

		/// <summary>The grid the section belongs to, if any.</summary>
		internal GcMultiRow Grid { get; set; }

		internal CellStyle EffectiveStyle (Cell cell)
		{
			return (cell.Style ?? new CellStyle ()).Over (DefaultCellStyle);
		}

		internal virtual void OnCellChanged (Cell cell)
		{
			Grid?.OnSectionCellChanged (this, cell);
		}

		internal virtual void OnLayoutChanged ()
		{
		}

		/// <summary>A copy with copies of the cells, not yet in a grid.</summary>
		public virtual object Clone ()
		{
			var copy = (Section)MemberwiseClone ();
			copy.Grid = null;
			copy.Cells = new CellCollection (copy);
			foreach (var cell in Cells) {
				copy.Cells.Add ((Cell)cell.Clone ());
			}
			return copy;
		}
	}

	/// <summary>A row: in a template, the layout of each row; in a grid, one record.</summary>
	public class Row : Section
	{
		/// <summary>Position in the grid's rows; -1 for a template's row.</summary>
		[Browsable (false)]
		public int Index { get; internal set; } = -1;

		/// <summary>The data source item the row shows, or null for an unbound row.</summary>
		[Browsable (false)]
		public object DataBoundItem { get; internal set; }

		internal void OnCellValueChanged (Cell cell)
		{
			Grid?.OnRowCellValueChanged (this, cell);
		}

		public override object Clone ()
		{
			var copy = (Row)base.Clone ();
			copy.Index = -1;
			copy.DataBoundItem = null;
			return copy;
		}
	}

	/// <summary>A band of column captions above the rows.</summary>
	public class ColumnHeaderSection : Section
	{
	}

	/// <summary>A band of cells below the rows, such as totals.</summary>
	public class ColumnFooterSection : Section
	{
	}

	/// <summary>Sections that can be found by name.</summary>
	public class SectionCollection<T> : Collection<T> where T : Section
	{
		/// <summary>The section of that name. Throws when there is none.</summary>
		public T this[string name] {
			get {
				foreach (var section in this) {
					if (string.Equals (section.Name, name, StringComparison.Ordinal)) return section;
				}
				throw new ArgumentException ("No section is named " + name + ".", nameof (name));
			}
		}

		public void AddRange (T[] sections)
		{
			foreach (var section in sections) {
				Add (section);
			}
		}
	}

	public sealed class ColumnHeaderSectionCollection : SectionCollection<ColumnHeaderSection>
	{
	}

	public sealed class ColumnFooterSectionCollection : SectionCollection<ColumnFooterSection>
	{
	}

	/// <summary>
	/// The layout of a grid: the cells of each row (<see cref="Row" />) and the header and footer
	/// sections. A grid copies it when it is given the template.
	/// </summary>
	[ToolboxItem (false)]
	public class Template : Component
	{
		public Row Row { get; } = new Row ();

		public ColumnHeaderSectionCollection ColumnHeaders { get; } = new ColumnHeaderSectionCollection ();

		public ColumnFooterSectionCollection ColumnFooters { get; } = new ColumnFooterSectionCollection ();

		public int Width { get; set; }

		public int Height { get; set; }
	}
}
