// Stand-in for the section report's sections: bands of controls that the engine prints per report, page, group or record.
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;

namespace GrapeCity.ActiveReports.SectionReportModel
{
	/// <summary>A band of controls. Format is raised each time the band is about to be printed.</summary>
	public abstract class Section : Component
	{
		protected Section ()
		{
			Controls = new ControlCollection (this);
		}

		public string Name { get; set; } = "";

		/// <summary>Height in inches.</summary>
		public float Height { get; set; }

		public bool Visible { get; set; } = true;

		public Color BackColor { get; set; } = Color.Transparent;

		public bool CanGrow { get; set; } = true;

		public bool CanShrink { get; set; }

		/// <summary>Whether the section is kept on one page. Sections are never split here.</summary>
		public bool KeepTogether { get; set; }

		public ControlCollection Controls { get; }

		/// <summary>The report that holds the section.</summary>
		[Browsable (false)]
		public SectionReport Report { get; internal set; }

		/// <summary>Raised before the section is printed, after its controls took the current record.</summary>
		public event EventHandler Format;

		internal void RaiseFormat ()
		{
			Format?.Invoke (this, EventArgs.Empty);
		}
	}

	public sealed class ReportHeader : Section
	{
	}

	public sealed class ReportFooter : Section
	{
		/// <summary>Whether the footer is printed at the bottom of the last page.</summary>
		public bool PrintAtBottom { get; set; }
	}

	public sealed class PageHeader : Section
	{
	}

	public sealed class PageFooter : Section
	{
	}

	/// <summary>Printed once per record.</summary>
	public sealed class Detail : Section
	{
		/// <summary>Whether empty rows fill the page below the last record. Kept; records are printed as they come.</summary>
		public bool RepeatToFill { get; set; }
	}

	/// <summary>
	/// Printed before the first record of each group: a new group starts when the value of DataField
	/// changes. Without a DataField all records make one group.
	/// </summary>
	public sealed class GroupHeader : Section
	{
		public string DataField { get; set; } = "";

		public RepeatStyle RepeatStyle { get; set; }

		public bool ColumnGroupKeepTogether { get; set; }

		/// <summary>Whether the next section prints over this one. Kept; sections follow each other.</summary>
		public bool UnderlayNext { get; set; }
	}

	/// <summary>Printed after the last record of its group (the header at the same depth).</summary>
	public sealed class GroupFooter : Section
	{
	}

	/// <summary>The sections of a report, in print order.</summary>
	public sealed class SectionCollection : Collection<Section>
	{
		private readonly SectionReport _owner;

		internal SectionCollection (SectionReport owner)
		{
			_owner = owner;
		}

		public Section this[string name] {
			get {
				foreach (var section in this) {
					if (section.Name == name) return section;
				}
				return null;
			}
		}

		protected override void InsertItem (int index, Section item)
		{
			base.InsertItem (index, item);
			item.Report = _owner;
		}
	}
}
