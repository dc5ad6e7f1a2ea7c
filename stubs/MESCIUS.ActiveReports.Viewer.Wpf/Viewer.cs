// Stand-in for the WPF report viewer: shows the pages of a section report or page document as positioned text, with a print button.
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using GrapeCity.ActiveReports.Document;
using Page = GrapeCity.ActiveReports.Document.Section.Page;

namespace GrapeCity.ActiveReports.Viewer.Wpf
{
	/// <summary>
	/// Report viewer. A loaded report is run if it has no pages yet; each page is shown as a white
	/// sheet with its texts where they stand. The print button prints the document, which raises its
	/// PrintProgress for each page.
	/// </summary>
	public class Viewer : ContentControl, IDisposable
	{
		private const double Dpi = 96.0;
		private Func<bool> _print;

		/// <summary>Runs the report unless it has pages already, and shows them.</summary>
		public void LoadDocument (SectionReport report)
		{
			if (report == null) throw new ArgumentNullException (nameof (report));
			if (report.Document.Pages.Count == 0) report.Run ();
			LoadDocument (report.Document);
		}

		/// <summary>Shows the pages of a section report that has been run.</summary>
		public void LoadDocument (SectionDocument document)
		{
			if (document == null) throw new ArgumentNullException (nameof (document));
			Show (document.Pages, () => document.Print (true, true, false));
		}

		/// <summary>Runs the page document (it asks for its data) and shows its pages.</summary>
		public void LoadDocument (PageDocument document)
		{
			if (document == null) throw new ArgumentNullException (nameof (document));
			document.Run ();
			Show (document.Pages, () => document.Print (true, true, false));
		}

		/// <summary>Drops the shown pages.</summary>
		public void Dispose ()
		{
			Content = null;
			_print = null;
		}

		private void Show (IList<Page> pages, Func<bool> print)
		{
			_print = print;
			var printButton = new Button { Content = "印刷", Padding = new Thickness (8, 2, 8, 2), Margin = new Thickness (4) };
			printButton.Click += (sender, e) => _print?.Invoke ();
			var toolbar = new StackPanel { Orientation = Orientation.Horizontal };
			toolbar.Children.Add (printButton);
			toolbar.Children.Add (new TextBlock { Text = pages.Count + " ページ", VerticalAlignment = VerticalAlignment.Center, Margin = new Thickness (8, 0, 0, 0) });

			var sheets = new StackPanel { HorizontalAlignment = HorizontalAlignment.Center };
			foreach (var page in pages) {
				var canvas = new Canvas { Width = page.Width * Dpi, Height = page.Height * Dpi, Background = Brushes.White, ClipToBounds = true };
				foreach (var item in page.Items) {
					var text = new TextBlock { Text = item.Text, FontSize = Math.Max (1.0, item.FontSize * Dpi / 72.0), TextWrapping = TextWrapping.Wrap };
					if (item.Width > 0) text.Width = item.Width * Dpi;
					Canvas.SetLeft (text, item.Left * Dpi);
					Canvas.SetTop (text, item.Top * Dpi);
					canvas.Children.Add (text);
				}
				sheets.Children.Add (new Border { Child = canvas, Margin = new Thickness (8), BorderBrush = Brushes.Gray, BorderThickness = new Thickness (1) });
			}

			var panel = new DockPanel ();
			DockPanel.SetDock (toolbar, Dock.Top);
			panel.Children.Add (toolbar);
			panel.Children.Add (new ScrollViewer { Content = sheets, Background = Brushes.DimGray, HorizontalScrollBarVisibility = ScrollBarVisibility.Auto });
			Content = panel;
		}
	}
}
