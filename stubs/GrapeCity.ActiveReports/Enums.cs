// Stand-in for the report engine's enumerations and small value types: only the values this program sets, plus each default.
using System.Drawing.Printing;

namespace GrapeCity.ActiveReports
{
	public enum BorderLineStyle
	{
		None,
		Solid,
		Dot
	}

	/// <summary>Space inside a control, in points.</summary>
	public struct PaddingEx
	{
		public PaddingEx (int left, int top, int right, int bottom)
		{
			Left = left;
			Top = top;
			Right = right;
			Bottom = bottom;
		}

		public int Left { get; }

		public int Top { get; }

		public int Right { get; }

		public int Bottom { get; }
	}
}

namespace GrapeCity.ActiveReports.Controls
{
	/// <summary>Corner radii of a rounded rectangle, in inches; a null corner takes the default radius.</summary>
	public struct CornersRadius
	{
		public CornersRadius (float defaultRadius, float? topLeft, float? topRight, float? bottomLeft, float? bottomRight)
		{
			Default = defaultRadius;
			TopLeft = topLeft ?? defaultRadius;
			TopRight = topRight ?? defaultRadius;
			BottomLeft = bottomLeft ?? defaultRadius;
			BottomRight = bottomRight ?? defaultRadius;
		}

		public float Default { get; }

		public float TopLeft { get; }

		public float TopRight { get; }

		public float BottomLeft { get; }

		public float BottomRight { get; }
	}
}

namespace GrapeCity.ActiveReports.Printing
{
	/// <summary>Paper sizes; each value is the System.Drawing one.</summary>
	public enum PaperKind
	{
		Custom = System.Drawing.Printing.PaperKind.Custom,
		A4 = System.Drawing.Printing.PaperKind.A4
	}

	public enum Duplex
	{
		Default = System.Drawing.Printing.Duplex.Default,
		Simplex = System.Drawing.Printing.Duplex.Simplex
	}
}

namespace GrapeCity.ActiveReports.Document.Section
{
	public enum PageOrientation
	{
		Default,
		Portrait,
		Landscape
	}

	public enum WrapMode
	{
		NoWrap,
		WordWrap
	}
}

namespace GrapeCity.ActiveReports.Document.Drawing
{
	/// <summary>A font by name and size in points.</summary>
	public sealed class Font
	{
		public Font (string name, float size)
		{
			Name = name;
			Size = size;
		}

		public string Name { get; }

		public float Size { get; }
	}
}

namespace GrapeCity.ActiveReports.SectionReportModel
{
	public enum LineStyle
	{
		Solid,
		Dot,
		DashDot
	}

	public enum ShapeType
	{
		Rectangle,
		RoundRect,
		Ellipse
	}

	public enum SizeModes
	{
		Clip,
		Stretch
	}

	/// <summary>Whether a group header is printed again at the top of each page of its group.</summary>
	public enum RepeatStyle
	{
		None,
		OnPage
	}

	/// <summary>What a text box with a DataField prints: the record's value, or a total of it (its group's records or all records).</summary>
	public enum SummaryType
	{
		None,
		SubTotal,
		GrandTotal
	}

	public enum SummaryRunning
	{
		None,
		Group,
		All
	}

	public enum BarCodeStyle
	{
		None,
		JapanesePostal
	}
}
