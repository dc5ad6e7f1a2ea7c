// Stand-in for the report engine's documents and pages: what a run produced, page by page, as positioned text.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Drawing.Printing;
using System.Linq;
using System.Windows.Forms;

namespace GrapeCity.ActiveReports.Document.Section
{
	/// <summary>A text printed on a page: position and size in inches from the paper's top left.</summary>
	public sealed class PageItem
	{
		internal PageItem (string text, float left, float top, float width, float height, float fontSize)
		{
			Text = text;
			Left = left;
			Top = top;
			Width = width;
			Height = height;
			FontSize = fontSize;
		}

		public string Text { get; internal set; }

		public float Left { get; }

		public float Top { get; }

		public float Width { get; }

		public float Height { get; }

		public float FontSize { get; }
	}

	/// <summary>One page of a document.</summary>
	public sealed class Page
	{
		internal Page (int number, float width, float height)
		{
			Number = number;
			Width = width;
			Height = height;
		}

		/// <summary>Page number, from 1.</summary>
		public int Number { get; }

		/// <summary>Paper size in inches.</summary>
		public float Width { get; }

		public float Height { get; }

		public IList<PageItem> Items { get; } = new List<PageItem> ();

		/// <summary>The page's texts, top to bottom, left to right.</summary>
		public override string ToString ()
		{
			return string.Join (Environment.NewLine, Items.OrderBy (i => i.Top).ThenBy (i => i.Left).Select (i => i.Text));
		}
	}

	/// <summary>The pages of a document.</summary>
	public sealed class PagesCollection : Collection<Page>, ICloneable
	{
		/// <summary>Appends the pages, in their order.</summary>
		public void AddRange (IEnumerable<Page> pages)
		{
			foreach (var page in pages.ToList ()) Add (page);
		}

		/// <summary>A new collection holding the same pages.</summary>
		public PagesCollection Clone ()
		{
			var copy = new PagesCollection ();
			copy.AddRange (this);
			return copy;
		}

		object ICloneable.Clone ()
		{
			return Clone ();
		}
	}
}

namespace GrapeCity.ActiveReports.Document
{
	using GrapeCity.ActiveReports.Document.Section;

	/// <summary>
	/// The pages a section report's run produced. Printing draws each page's texts where they stand and
	/// raises the report's PrintProgress once per page.
	/// </summary>
	public class SectionDocument : IDisposable
	{
		private readonly Action<EventArgs> _onPrintProgress;

		internal SectionDocument (Action<EventArgs> onPrintProgress)
		{
			_onPrintProgress = onPrintProgress;
		}

		public PagesCollection Pages { get; } = new PagesCollection ();

		/// <summary>
		/// Prints the pages. Returns false when there is no printer, the dialog was cancelled or there
		/// is nothing to print. The printing runs on the calling thread.
		/// </summary>
		public bool Print (bool showPrintDialog, bool showPrintProgressDialog, bool usePrintingThread)
		{
			return PagePrinter.Print (Pages, showPrintDialog, _onPrintProgress);
		}

		public void Dispose ()
		{
			Pages.Clear ();
		}
	}

	internal static class PagePrinter
	{
		public static bool Print (IList<Page> pages, bool showPrintDialog, Action<EventArgs> onPrintProgress)
		{
			if (pages.Count == 0 || PrinterSettings.InstalledPrinters.Count == 0) return false;
			using (var document = new PrintDocument ()) {
				if (showPrintDialog) {
					using (var dialog = new PrintDialog { Document = document, AllowSomePages = false }) {
						if (dialog.ShowDialog () != DialogResult.OK) return false;
					}
				}
				var index = 0;
				document.PrintPage += (sender, e) => {
					var page = pages[index];
					foreach (var item in page.Items) {
						using (var font = new Font (FontFamily.GenericSansSerif, Math.Max (1f, item.FontSize))) {
							e.Graphics.DrawString (item.Text, font, Brushes.Black, new RectangleF (item.Left * 100f, item.Top * 100f, Math.Max (item.Width, 0.1f) * 100f, Math.Max (item.Height, 0.1f) * 100f));
						}
					}
					onPrintProgress?.Invoke (EventArgs.Empty);
					index++;
					e.HasMorePages = index < pages.Count;
				};
				document.Print ();
			}
			return true;
		}
	}
}
