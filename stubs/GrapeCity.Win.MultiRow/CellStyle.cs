// Stand-in for the multi-row grid's cell style, border and line: the values the templates set, kept for the grid to show.
using System.Drawing;
using System.Windows.Forms;

namespace GrapeCity.Win.MultiRow
{
	/// <summary>A border line: style and colour.</summary>
	public sealed class Line
	{
		public Line (LineStyle style, Color color)
		{
			Style = style;
			Color = color;
		}

		public LineStyle Style { get; }

		public Color Color { get; }
	}

	/// <summary>The four lines around a cell; All sets them together.</summary>
	public class Border
	{
		public Line Left { get; set; }

		public Line Top { get; set; }

		public Line Right { get; set; }

		public Line Bottom { get; set; }

		/// <summary>Outline of a group of cells.</summary>
		public Line Outline { get; set; }

		/// <summary>Sets all four lines. Reads the left one.</summary>
		public Line All {
			get { return Left; }
			set {
				Left = value;
				Top = value;
				Right = value;
				Bottom = value;
			}
		}
	}

	/// <summary>
	/// How a cell looks and formats its value. Empty colours and NotSet values take what the
	/// section's DefaultCellStyle and then the grid give.
	/// </summary>
	public class CellStyle
	{
		public Color BackColor { get; set; } = Color.Empty;

		public Color ForeColor { get; set; } = Color.Empty;

		public Color SelectionBackColor { get; set; } = Color.Empty;

		public Color SelectionForeColor { get; set; } = Color.Empty;

		public Color DisabledBackColor { get; set; } = Color.Empty;

		public Color DisabledForeColor { get; set; } = Color.Empty;

		public Font Font { get; set; }

		/// <summary>.NET format string applied to a value that can be formatted.</summary>
		public string Format { get; set; } = "";

		/// <summary>What is shown for a null value.</summary>
		public object NullValue { get; set; }

		public Padding Padding { get; set; }

		public Padding Margin { get; set; }

		public MultiRowContentAlignment TextAlign { get; set; }

		public Border Border { get; set; }

		public MultiRowTriState WordWrap { get; set; }

		public MultiRowTriState Multiline { get; set; }

		public MultiRowTriState UseCompatibleTextRendering { get; set; }

		public TextAdjustment TextAdjustment { get; set; }

		public LineAdjustment LineAdjustment { get; set; }

		public ImeMode ImeMode { get; set; } = ImeMode.NoControl;

		/// <summary>This style with the unset values taken from <paramref name="outer" />.</summary>
		internal CellStyle Over (CellStyle outer)
		{
			if (outer == null) return this;
			return new CellStyle {
				BackColor = BackColor.IsEmpty ? outer.BackColor : BackColor,
				ForeColor = ForeColor.IsEmpty ? outer.ForeColor : ForeColor,
				SelectionBackColor = SelectionBackColor.IsEmpty ? outer.SelectionBackColor : SelectionBackColor,
				SelectionForeColor = SelectionForeColor.IsEmpty ? outer.SelectionForeColor : SelectionForeColor,
				DisabledBackColor = DisabledBackColor.IsEmpty ? outer.DisabledBackColor : DisabledBackColor,
				DisabledForeColor = DisabledForeColor.IsEmpty ? outer.DisabledForeColor : DisabledForeColor,
				Font = Font ?? outer.Font,
				Format = string.IsNullOrEmpty (Format) ? outer.Format : Format,
				NullValue = NullValue ?? outer.NullValue,
				Padding = Padding == Padding.Empty ? outer.Padding : Padding,
				Margin = Margin == Padding.Empty ? outer.Margin : Margin,
				TextAlign = TextAlign == MultiRowContentAlignment.NotSet ? outer.TextAlign : TextAlign,
				Border = Border ?? outer.Border,
				WordWrap = WordWrap == MultiRowTriState.NotSet ? outer.WordWrap : WordWrap,
				Multiline = Multiline == MultiRowTriState.NotSet ? outer.Multiline : Multiline,
				UseCompatibleTextRendering = UseCompatibleTextRendering == MultiRowTriState.NotSet ? outer.UseCompatibleTextRendering : UseCompatibleTextRendering,
				TextAdjustment = TextAdjustment == TextAdjustment.NotSet ? outer.TextAdjustment : TextAdjustment,
				LineAdjustment = LineAdjustment == LineAdjustment.NotSet ? outer.LineAdjustment : LineAdjustment,
				ImeMode = ImeMode == ImeMode.NoControl ? outer.ImeMode : ImeMode,
			};
		}
	}
}
