// Stand-in for the section report engine: Run walks the data source, raising the report and section events and laying sections out on pages; nothing is drawn.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using GrapeCity.ActiveReports.Document;
using GrapeCity.ActiveReports.Document.Section;
using GrapeCity.ActiveReports.SectionReportModel;
using ReportSection = GrapeCity.ActiveReports.SectionReportModel.Section;

namespace GrapeCity.ActiveReports
{
	/// <summary>
	/// A report made of sections. <see cref="Run()" /> raises ReportStart and DataInitialize, then
	/// takes the records of <see cref="DataSource" /> one by one: each control with a DataField takes
	/// the record's field (a total text box adds it to its total, a subtotal's starting again with its SummaryGroup), group headers and footers are printed where their DataField's value
	/// changes, and every section raises Format before it is placed. A section that does not fit
	/// above the page footer starts a new page (page footer, page header, repeated group headers).
	/// The pages and the texts on them make <see cref="Document" />.
	/// </summary>
	public class SectionReport : Component, ISupportInitialize
	{
		private int _pageNumber;
		private SectionDocument _document;

		public SectionReport ()
		{
			Sections = new SectionCollection (this);
		}

		#region Settings

		public SectionCollection Sections { get; }

		public PageSettings PageSettings { get; } = new PageSettings ();

		/// <summary>Width of the printed area in inches.</summary>
		public float PrintWidth { get; set; }

		public bool MasterReport { get; set; }

		/// <summary>Language of report scripts. Kept; no script runs.</summary>
		public string ScriptLanguage { get; set; } = "C#";

		public DDCssLib.StyleSheet StyleSheet { get; } = new DDCssLib.StyleSheet ();

		/// <summary>Culture values are formatted in.</summary>
		public CultureInfo Culture { get; set; } = CultureInfo.CurrentCulture;

		/// <summary>The records: a list, a DataTable or DataView, a list source or any enumerable.</summary>
		public object DataSource { get; set; }

		void ISupportInitialize.BeginInit ()
		{
		}

		void ISupportInitialize.EndInit ()
		{
		}

		#endregion

		#region Run

		/// <summary>The page being laid out during a run; after the run, the number of pages.</summary>
		[Browsable (false)]
		public int PageNumber {
			get { return _pageNumber; }
		}

		/// <summary>The pages of the last run.</summary>
		[Browsable (false)]
		public SectionDocument Document {
			get { return _document ?? (_document = new SectionDocument (OnPrintProgress)); }
		}

		/// <summary>Raised at the start of a run.</summary>
		public event EventHandler ReportStart;

		/// <summary>Raised after ReportStart, before the data source is read: the place to set it.</summary>
		public event EventHandler DataInitialize;

		/// <summary>Raised once for each page printed from the document.</summary>
		public event EventHandler PrintProgress;

		protected virtual void OnPrintProgress (EventArgs e)
		{
			PrintProgress?.Invoke (this, e);
		}

		public void Run ()
		{
			Run (false);
		}

		/// <summary>Runs the report into Document. The run is synchronous either way.</summary>
		public void Run (bool syncDocument)
		{
			new ReportRun (this).Execute ();
		}

		/// <summary>The records of the data source; one empty record when there is none.</summary>
		internal IEnumerable<object> Records ()
		{
			if (DataSource == null) return new object[] { null };
			var list = ListBindingHelper.GetList (DataSource);
			if (list is IEnumerable enumerable && !(list is string)) return enumerable.Cast<object> ().ToList ();
			return new[] { list };
		}

		internal static object FieldValue (object record, string field)
		{
			if (record == null || string.IsNullOrEmpty (field)) return null;
			object value = null;
			if (record is DataRowView view) {
				if (view.Row.Table.Columns.Contains (field)) value = view[field];
			} else if (record is DataRow row) {
				if (row.Table.Columns.Contains (field)) value = row[field];
			} else if (record is IDictionary dictionary) {
				value = dictionary.Contains (field) ? dictionary[field] : null;
			} else {
				var property = TypeDescriptor.GetProperties (record).Find (field, true);
				value = property?.GetValue (record);
			}
			return value is DBNull ? null : value;
		}

		/// <summary>One run: the page being filled and where the next section goes.</summary>
		private sealed class ReportRun
		{
			private readonly SectionReport _report;
			private readonly DateTime _runTime = DateTime.Now;
			private readonly List<(PageItem Item, ReportInfo Info)> _infos = new List<(PageItem, ReportInfo)> ();
			private ReportHeader _reportHeader;
			private ReportFooter _reportFooter;
			private PageHeader _pageHeader;
			private PageFooter _pageFooter;
			private Detail _detail;
			private readonly List<GroupHeader> _groupHeaders = new List<GroupHeader> ();
			private readonly List<GroupFooter> _groupFooters = new List<GroupFooter> ();
			private readonly Dictionary<SectionReportModel.TextBox, decimal> _grandTotals = new Dictionary<SectionReportModel.TextBox, decimal> ();
			private Page _page;
			private float _y;
			private float _bottom;
			private int _openGroups;

			public ReportRun (SectionReport report)
			{
				_report = report;
			}

			private float PaperWidth {
				get { return _report.PageSettings.Orientation == PageOrientation.Landscape ? _report.PageSettings.PaperLength : _report.PageSettings.PaperBreadth; }
			}

			private float PaperHeight {
				get { return _report.PageSettings.Orientation == PageOrientation.Landscape ? _report.PageSettings.PaperBreadth : _report.PageSettings.PaperLength; }
			}

			public void Execute ()
			{
				_report.Document.Pages.Clear ();
				_report._pageNumber = 0;
				foreach (var section in _report.Sections) {
					switch (section) {
					case ReportHeader s: _reportHeader = s; break;
					case ReportFooter s: _reportFooter = s; break;
					case PageHeader s: _pageHeader = s; break;
					case PageFooter s: _pageFooter = s; break;
					case Detail s: _detail = s; break;
					case GroupHeader s: _groupHeaders.Add (s); break;
					case GroupFooter s: _groupFooters.Add (s); break;
					}
				}
				// Footers follow the detail innermost first; pair each with the header at its depth.
				_groupFooters.Reverse ();

				_report.ReportStart?.Invoke (_report, EventArgs.Empty);
				_report.DataInitialize?.Invoke (_report, EventArgs.Empty);
				var records = _report.Records ();

				StartPage ();
				PrintSection (_reportHeader);
				object[] keys = null;
				foreach (var record in records) {
					var newKeys = _groupHeaders.Select (h => FieldValue (record, h.DataField)).ToArray ();
					if (keys != null) CloseGroups (FirstChange (keys, newKeys));
					keys = newKeys;
					for (var i = _openGroups; i < _groupHeaders.Count; i++) StartSubTotals (_groupHeaders[i].Name);
					BindAll (record);
					for (var i = _openGroups; i < _groupHeaders.Count; i++) {
						PrintSection (_groupHeaders[i]);
						_openGroups = i + 1;
					}
					PrintSection (_detail);
				}
				CloseGroups (0);
				PrintReportFooter ();
				EndPage ();

				var count = _report.Document.Pages.Count;
				foreach (var (item, info) in _infos) {
					item.Text = info.Write (PageOf (item), count, _runTime);
				}
				_report._pageNumber = count;
			}

			private int PageOf (PageItem item)
			{
				foreach (var page in _report.Document.Pages) {
					if (page.Items.Contains (item)) return page.Number;
				}
				return 0;
			}

			private static int FirstChange (object[] before, object[] after)
			{
				for (var i = 0; i < before.Length; i++) {
					if (!Equals (before[i], after[i])) return i;
				}
				return before.Length;
			}

			private void CloseGroups (int level)
			{
				for (var i = _openGroups - 1; i >= level; i--) {
					if (i < _groupFooters.Count) PrintSection (_groupFooters[i]);
				}
				_openGroups = Math.Min (_openGroups, level);
			}

			private void BindAll (object record)
			{
				if (record == null) return;
				foreach (var section in _report.Sections) {
					foreach (var control in section.Controls) {
						if (string.IsNullOrEmpty (control.DataField)) continue;
						var value = FieldValue (record, control.DataField);
						if (control is SectionReportModel.TextBox box && box.SummaryType != SummaryType.None) {
							_grandTotals.TryGetValue (box, out var total);
							if (value != null) total += Convert.ToDecimal (value, CultureInfo.InvariantCulture);
							_grandTotals[box] = total;
							box.Value = total;
						} else {
							control.Bind (value);
						}
					}
				}
			}

			/// <summary>A group begins: the SubTotal boxes taken over it start again from nothing.</summary>
			private void StartSubTotals (string group)
			{
				foreach (var box in _grandTotals.Keys.Where (b => b.SummaryType == SummaryType.SubTotal && b.SummaryGroup == group).ToList ()) {
					_grandTotals.Remove (box);
				}
			}

			private void StartPage ()
			{
				_report._pageNumber++;
				_page = new Page (_report._pageNumber, PaperWidth, PaperHeight);
				_y = _report.PageSettings.Margins.Top;
				if (_pageHeader != null) {
					_pageHeader.RaiseFormat ();
					if (_pageHeader.Visible) Place (_pageHeader);
				}
				_bottom = PaperHeight - _report.PageSettings.Margins.Bottom - (_pageFooter?.Height ?? 0f);
				for (var i = 0; i < _openGroups; i++) {
					if (_groupHeaders[i].RepeatStyle == RepeatStyle.OnPage) PrintSection (_groupHeaders[i], false);
				}
			}

			private void EndPage ()
			{
				if (_pageFooter != null) {
					_pageFooter.RaiseFormat ();
					_y = PaperHeight - _report.PageSettings.Margins.Bottom - _pageFooter.Height;
					if (_pageFooter.Visible) Place (_pageFooter);
				}
				_report.Document.Pages.Add (_page);
			}

			private void PrintSection (ReportSection section, bool mayBreak = true)
			{
				if (section == null) return;
				section.RaiseFormat ();
				if (!section.Visible) return;
				if (mayBreak && _y + section.Height > _bottom + 0.0001f && _y > TopOfBody ()) {
					EndPage ();
					StartPage ();
				}
				Place (section);
			}

			private float TopOfBody ()
			{
				return _report.PageSettings.Margins.Top + (_pageHeader != null && _pageHeader.Visible ? _pageHeader.Height : 0f);
			}

			private void PrintReportFooter ()
			{
				if (_reportFooter == null) return;
				_reportFooter.RaiseFormat ();
				if (!_reportFooter.Visible) return;
				if (_y + _reportFooter.Height > _bottom + 0.0001f && _y > TopOfBody ()) {
					EndPage ();
					StartPage ();
				}
				if (_reportFooter.PrintAtBottom) _y = Math.Max (_y, _bottom - _reportFooter.Height);
				Place (_reportFooter);
			}

			/// <summary>Puts the section's visible texts on the page at the current height.</summary>
			private void Place (ReportSection section)
			{
				var left = _report.PageSettings.Margins.Left;
				foreach (var control in section.Controls) {
					if (!control.Visible) continue;
					if (control is ReportInfo info) {
						var item = new PageItem (info.Write (_page.Number, _page.Number, _runTime), left + control.Left, _y + control.Top, control.Width, control.Height, control.FontSize);
						_page.Items.Add (item);
						_infos.Add ((item, info));
						continue;
					}
					var text = control.PrintedText;
					if (string.IsNullOrEmpty (text)) continue;
					_page.Items.Add (new PageItem (text, left + control.Left, _y + control.Top, control.Width, control.Height, control.FontSize));
				}
				_y += section.Height;
			}
		}

		#endregion
	}
}
