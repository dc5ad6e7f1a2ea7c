// Stand-in for the page report and its document: the report reads its layout file (only the page size is used), the document made for a report is that report's Document; it asks its LocateDataSource handlers for the data and lists the records on pages of that size.
using System;
using System.Collections;
using System.ComponentModel;
using System.Globalization;
using System.Linq;
using System.Xml.Linq;
using GrapeCity.ActiveReports.Document;

namespace GrapeCity.ActiveReports
{
	/// <summary>A page report. Of its layout only the page size is used; its document lists the data it is given.</summary>
	public class PageReport : IDisposable
	{
		private PageDocument _document;

		public PageReport ()
		{
		}

		/// <summary>
		/// A report whose layout is in the file. The file is read as XML, as the engine reads it, so a
		/// missing or unreadable layout fails here; its PageWidth and PageHeight give the paper size.
		/// </summary>
		public PageReport (System.IO.FileInfo definitionFile)
		{
			var layout = XDocument.Load (definitionFile.FullName);
			PageWidth = Inches (layout, "PageWidth", PageWidth);
			PageHeight = Inches (layout, "PageHeight", PageHeight);
		}

		/// <summary>The paper size in inches: the layout's, else A4.</summary>
		internal float PageWidth { get; } = 8.267716f;

		internal float PageHeight { get; } = 11.69291f;

		/// <summary>The length the layout gives (in, cm or mm) in inches.</summary>
		private static float Inches (XDocument layout, string name, float otherwise)
		{
			var value = layout.Descendants ().FirstOrDefault (e => e.Name.LocalName == name)?.Value.Trim ();
			if (value == null) return otherwise;
			var number = float.Parse (value.Substring (0, value.Length - 2), CultureInfo.InvariantCulture);
			return value.EndsWith ("mm") ? number / 25.4f : value.EndsWith ("cm") ? number / 2.54f : number;
		}

		/// <summary>The document of the report: the last one made for it, else one made when first asked for.</summary>
		public PageDocument Document {
			get { return _document ?? new PageDocument (this); }
			internal set { _document = value; }
		}

		public void Dispose ()
		{
			_document?.Dispose ();
			_document = null;
		}
	}

	/// <summary>Asks for the data of the report; the handler sets Data.</summary>
	public class LocateDataSourceEventArgs : EventArgs
	{
		/// <summary>The data: a list or any enumerable of records.</summary>
		public object Data { get; set; }
	}
}

namespace GrapeCity.ActiveReports.Document
{
	using GrapeCity.ActiveReports.Document.Section;

	/// <summary>
	/// The document of a page report. <see cref="Run" /> raises LocateDataSource and puts one line per
	/// record (its properties as "name: value") on pages of the report's paper size.
	/// </summary>
	public class PageDocument : IDisposable
	{
		private const int LinesPerPage = 60;
		private readonly PageReport _report;

		/// <summary>A document for the report, which becomes the report's Document; the report's data comes through LocateDataSource.</summary>
		public PageDocument (PageReport report)
		{
			_report = report;
			report.Document = this;
		}

		public PagesCollection Pages { get; } = new PagesCollection ();

		public event EventHandler<LocateDataSourceEventArgs> LocateDataSource;

		/// <summary>Raised once for each page printed.</summary>
		public event EventHandler PrintProgress;

		/// <summary>Fetches the data through LocateDataSource and lays the records out on pages.</summary>
		public void Run ()
		{
			Pages.Clear ();
			var args = new LocateDataSourceEventArgs ();
			LocateDataSource?.Invoke (this, args);
			var records = args.Data is IEnumerable enumerable && !(args.Data is string)
				? enumerable.Cast<object> ().ToList ()
				: new System.Collections.Generic.List<object> ();
			Page page = null;
			for (var i = 0; i < records.Count || page == null; i++) {
				if (i % LinesPerPage == 0) {
					page = new Page (Pages.Count + 1, _report.PageWidth, _report.PageHeight);
					Pages.Add (page);
				}
				if (i >= records.Count) break;
				page.Items.Add (new PageItem (Describe (records[i]), 0.5f, 0.5f + (i % LinesPerPage) * 0.17f, 7.2f, 0.17f, 8f));
			}
		}

		/// <summary>Prints the pages, running the document first if it has none.</summary>
		public bool Print (bool showPrintDialog, bool showPrintProgressDialog, bool usePrintingThread)
		{
			if (Pages.Count == 0) Run ();
			return PagePrinter.Print (Pages, showPrintDialog, e => PrintProgress?.Invoke (this, e));
		}

		/// <summary>Writes the pages (running the document first if it has none) as a PDF file.</summary>
		public void Render (Export.Pdf.Page.PdfRenderingExtension extension, Rendering.IO.FileStreamProvider provider, Export.Pdf.Page.Settings settings)
		{
			if (Pages.Count == 0) Run ();
			using (var stream = provider.CreatePrimaryStream ()) {
				PdfWriter.Write (Pages, stream);
			}
		}

		public void Dispose ()
		{
			Pages.Clear ();
		}

		private static string Describe (object record)
		{
			if (record == null) return "";
			var properties = TypeDescriptor.GetProperties (record);
			if (properties.Count == 0) return record.ToString ();
			return string.Join ("  ", properties.Cast<PropertyDescriptor> ()
				.Select (p => p.Name + ": " + Convert.ToString (p.GetValue (record), CultureInfo.CurrentCulture)));
		}
	}
}
