// Stand-in for the section report's controls: their place, look and value, which the report engine binds and lays out on pages.
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Text.RegularExpressions;
using GrapeCity.ActiveReports.Controls;

namespace GrapeCity.ActiveReports.SectionReportModel
{
	/// <summary>A control of a report section. Positions and sizes are in inches from the section's top left.</summary>
	public abstract class ARControl : ISupportInitialize
	{
		public string Name { get; set; } = "";

		/// <summary>Any value the program keeps with the control.</summary>
		public object Tag { get; set; }

		public float Left { get; set; }

		public float Top { get; set; }

		public float Width { get; set; }

		public float Height { get; set; }

		public PointF Location {
			get { return new PointF (Left, Top); }
			set {
				Left = value.X;
				Top = value.Y;
			}
		}

		public bool Visible { get; set; } = true;

		public Border Border { get; } = new Border ();

		/// <summary>Field of the current record bound into the control; empty for none.</summary>
		public virtual string DataField { get; set; } = "";

		/// <summary>The section that holds the control.</summary>
		[Browsable (false)]
		public Section Parent { get; internal set; }

		/// <summary>The text the control shows on a page; null for a control without text.</summary>
		internal virtual string PrintedText {
			get { return null; }
		}

		/// <summary>Font size in points taken from a "font-size" in a style, or 10.</summary>
		internal virtual float FontSize {
			get { return 10f; }
		}

		/// <summary>Takes the value of the bound field.</summary>
		internal virtual void Bind (object value)
		{
		}

		void ISupportInitialize.BeginInit ()
		{
		}

		void ISupportInitialize.EndInit ()
		{
		}

		internal static float FontSizeOf (string style)
		{
			if (string.IsNullOrEmpty (style)) return 10f;
			var m = Regex.Match (style, @"font-size:\s*([0-9.]+)pt");
			return m.Success && float.TryParse (m.Groups[1].Value, NumberStyles.Float, CultureInfo.InvariantCulture, out var size) ? size : 10f;
		}
	}

	/// <summary>The four lines around a control.</summary>
	public sealed class Border
	{
		public BorderLineStyle LeftStyle { get; set; }

		public BorderLineStyle TopStyle { get; set; }

		public BorderLineStyle RightStyle { get; set; }

		public BorderLineStyle BottomStyle { get; set; }

		public Color LeftColor { get; set; } = Color.Black;

		public Color TopColor { get; set; } = Color.Black;

		public Color RightColor { get; set; } = Color.Black;

		public Color BottomColor { get; set; } = Color.Black;

		/// <summary>Sets the style of all four lines; reads the left one.</summary>
		public BorderLineStyle Style {
			get { return LeftStyle; }
			set { LeftStyle = TopStyle = RightStyle = BottomStyle = value; }
		}

		/// <summary>Sets the colour of all four lines; reads the left one.</summary>
		public Color Color {
			get { return LeftColor; }
			set { LeftColor = TopColor = RightColor = BottomColor = value; }
		}
	}

	/// <summary>Base of the controls that show text in a style.</summary>
	public abstract class TextControl : ARControl
	{
		/// <summary>CSS-like style, such as "font-size: 12pt; text-align: center".</summary>
		public string Style { get; set; } = "";

		public Color BackColor { get; set; } = Color.Transparent;

		public Color ForeColor { get; set; } = Color.Black;

		public PaddingEx Padding { get; set; }

		public bool MultiLine { get; set; } = true;

		public bool CanGrow { get; set; } = true;

		public bool CanShrink { get; set; }

		public float LineSpacing { get; set; }

		public float CharacterSpacing { get; set; }

		public string HyperLink { get; set; }

		internal override float FontSize {
			get { return FontSizeOf (Style); }
		}
	}

	/// <summary>
	/// Shows a value: a bound field's or one set by code, written with OutputFormat. Setting Text
	/// sets what is shown directly.
	/// </summary>
	public class TextBox : TextControl
	{
		private object _value;
		private string _text = "";

		public object Value {
			get { return _value; }
			set {
				_value = value;
				_text = Format (value);
			}
		}

		public string Text {
			get { return _text; }
			set {
				_text = value ?? "";
				_value = value;
			}
		}

		/// <summary>.NET format for the value, such as "#,##0" or "yyyy/MM/dd".</summary>
		public string OutputFormat { get; set; } = "";

		/// <summary>Culture the value is formatted in (currency sign, separators); the report's when not set.</summary>
		public CultureInfo CurrencyCulture { get; set; }

		/// <summary>
		/// GrandTotal: the box prints the sum of its DataField over the records read so far in the
		/// run, instead of the current record's value; SubTotal: the same since its SummaryGroup's
		/// header last began (the whole run when it names none).
		/// </summary>
		public SummaryType SummaryType { get; set; }

		/// <summary>Name of the group header whose start begins a subtotal again; empty for the whole run.</summary>
		public string SummaryGroup { get; set; } = "";

		/// <summary>Where the running sum starts again. Kept; the sum follows SummaryType and SummaryGroup.</summary>
		public SummaryRunning SummaryRunning { get; set; }

		/// <summary>Culture the value is written in; null for CurrencyCulture or the report's.</summary>
		public CultureInfo Culture { get; set; }

		/// <summary>Whether the text shrinks to fit its box. Kept.</summary>
		public bool ShrinkToFit { get; set; }

		/// <summary>How long text wraps. Kept.</summary>
		public Document.Section.WrapMode WrapMode { get; set; }

		/// <summary>Field whose distinct values a summary counts. Kept; no summaries are computed.</summary>
		public string DistinctField { get; set; } = "";

		internal override string PrintedText {
			get { return _text; }
		}

		internal override void Bind (object value)
		{
			Value = value;
		}

		private string Format (object value)
		{
			if (value == null || value is DBNull) return "";
			var culture = Culture ?? CurrencyCulture ?? Parent?.Report?.Culture ?? CultureInfo.CurrentCulture;
			if (!string.IsNullOrEmpty (OutputFormat) && value is IFormattable formattable) {
				return formattable.ToString (OutputFormat, culture);
			}
			return Convert.ToString (value, culture);
		}
	}

	/// <summary>Shows fixed text. Value is the text as an object.</summary>
	public class Label : TextControl
	{
		public string Text { get; set; } = "";

		public object Value {
			get { return Text; }
			set { Text = Convert.ToString (value, CultureInfo.CurrentCulture); }
		}

		internal override string PrintedText {
			get { return Text; }
		}

		internal override void Bind (object value)
		{
			Value = value;
		}
	}

	/// <summary>
	/// Shows report information: FormatString with {PageNumber}, {PageCount}, {RunDateTime} replaced
	/// (RunDateTime may carry a format: {RunDateTime:yyyy/MM/dd}).
	/// </summary>
	public class ReportInfo : TextControl
	{
		public string FormatString { get; set; } = "{PageNumber} / {PageCount}";

		/// <summary>Group the page numbers are counted in. Kept; pages are counted over the whole report.</summary>
		public string SummaryGroup { get; set; } = "";

		internal string Write (int pageNumber, int pageCount, DateTime runTime)
		{
			var text = FormatString ?? "";
			text = text.Replace ("{PageNumber}", pageNumber.ToString (CultureInfo.InvariantCulture));
			text = text.Replace ("{PageCount}", pageCount.ToString (CultureInfo.InvariantCulture));
			return Regex.Replace (text, @"\{RunDateTime(?::([^}]*))?\}", m => m.Groups[1].Success ? runTime.ToString (m.Groups[1].Value, CultureInfo.CurrentCulture) : runTime.ToString (CultureInfo.CurrentCulture));
		}
	}

	/// <summary>A straight line from (X1, Y1) to (X2, Y2), in inches in its section.</summary>
	public class Line : ARControl
	{
		public float X1 { get; set; }

		public float Y1 { get; set; }

		public float X2 { get; set; }

		public float Y2 { get; set; }

		public Color LineColor { get; set; } = Color.Black;

		public LineStyle LineStyle { get; set; }

		public float LineWeight { get; set; } = 1f;

		/// <summary>Whether the line's bottom follows the section's bottom when it grows.</summary>
		public bool AnchorBottom { get; set; }
	}

	/// <summary>A rectangle, rounded rectangle or ellipse.</summary>
	public class Shape : ARControl
	{
		public ShapeType Style { get; set; }

		public Color LineColor { get; set; } = Color.Black;

		public LineStyle LineStyle { get; set; }

		public float LineWeight { get; set; } = 1f;

		public Color BackColor { get; set; } = Color.Transparent;

		public CornersRadius RoundingRadius { get; set; }
	}

	/// <summary>An image, given as an Image, as bytes or as Base64 text.</summary>
	public class Picture : ARControl
	{
		private Image _image;

		public Image Image {
			get { return _image; }
			set { _image = value; }
		}

		/// <summary>The image as PNG bytes; setting reads any format GDI+ reads.</summary>
		public byte[] ImageBytes {
			get {
				if (_image == null) return null;
				using (var stream = new MemoryStream ()) {
					_image.Save (stream, System.Drawing.Imaging.ImageFormat.Png);
					return stream.ToArray ();
				}
			}
			set { _image = value == null ? null : Image.FromStream (new MemoryStream (value)); }
		}

		public string ImageBase64String {
			get {
				var bytes = ImageBytes;
				return bytes == null ? null : Convert.ToBase64String (bytes);
			}
			set { ImageBytes = string.IsNullOrEmpty (value) ? null : Convert.FromBase64String (value); }
		}

		public SizeModes SizeMode { get; set; }

		public string HyperLink { get; set; }
	}

	/// <summary>A bar code of its Text. On a page it shows as its text.</summary>
	public class Barcode : ARControl
	{
		public string Text { get; set; } = "";

		public BarCodeStyle Style { get; set; }

		public Document.Drawing.Font Font { get; set; }

		public Color BackColor { get; set; } = Color.White;

		public Color ForeColor { get; set; } = Color.Black;

		public float QuietZoneLeft { get; set; }

		public float QuietZoneTop { get; set; }

		public float QuietZoneRight { get; set; }

		public float QuietZoneBottom { get; set; }

		/// <summary>Options of the two-dimensional codes, such as "EncodingCodePage=932". Kept.</summary>
		public string AztecOptions { get; set; }

		public string DataMatrixOptions { get; set; }

		public string MicroQRCodeOptions { get; set; }

		public string QRCodeOptions { get; set; }

		public string Code128Options { get; set; }

		public string Code49Options { get; set; }

		public string GS1CompositeOptions { get; set; }

		public string MaxiCodeOptions { get; set; }

		public string MicroPDF417Options { get; set; }

		public string PDF417Options { get; set; }

		public string RssExpandedStackedOptions { get; set; }

		internal override string PrintedText {
			get { return Text; }
		}

		internal override float FontSize {
			get { return Font?.Size ?? 8f; }
		}

		internal override void Bind (object value)
		{
			Text = Convert.ToString (value, CultureInfo.CurrentCulture);
		}
	}

	/// <summary>The controls of a section.</summary>
	public sealed class ControlCollection : Collection<ARControl>
	{
		private readonly Section _owner;

		internal ControlCollection (Section owner)
		{
			_owner = owner;
		}

		public ARControl this[string name] {
			get {
				foreach (var control in this) {
					if (control.Name == name) return control;
				}
				return null;
			}
		}

		public void AddRange (ARControl[] controls)
		{
			foreach (var control in controls) {
				Add (control);
			}
		}

		protected override void InsertItem (int index, ARControl item)
		{
			base.InsertItem (index, item);
			item.Parent = _owner;
		}
	}
}
