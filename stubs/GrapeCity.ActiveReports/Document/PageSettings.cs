// Stand-in for the section report's page settings: paper, margins and orientation, in inches.
namespace GrapeCity.ActiveReports.Document.Section
{
	/// <summary>Paper and margins of a section report. A paper size of 0 takes the size of PaperKind (A4 by default).</summary>
	public sealed class PageSettings
	{
		public Margins Margins { get; } = new Margins ();

		public PageOrientation Orientation { get; set; }

		public Printing.PaperKind PaperKind { get; set; } = Printing.PaperKind.A4;

		public float PaperWidth { get; set; }

		public float PaperHeight { get; set; }

		/// <summary>Whether the printer's default paper is used. Kept.</summary>
		public bool DefaultPaperSize { get; set; } = true;

		public bool DefaultPaperSource { get; set; } = true;

		public Printing.Duplex Duplex { get; set; }

		/// <summary>Extra margin for binding, in inches. Kept.</summary>
		public float Gutter { get; set; }

		/// <summary>The shorter side of the paper.</summary>
		internal float PaperBreadth {
			get { return PaperWidth > 0 ? PaperWidth : 8.267716f; }
		}

		/// <summary>The longer side of the paper.</summary>
		internal float PaperLength {
			get { return PaperHeight > 0 ? PaperHeight : 11.69291f; }
		}
	}

	/// <summary>Page margins in inches.</summary>
	public sealed class Margins
	{
		public float Top { get; set; } = 1f;

		public float Bottom { get; set; } = 1f;

		public float Left { get; set; } = 1f;

		public float Right { get; set; } = 1f;
	}
}
