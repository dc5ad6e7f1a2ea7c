// Stand-in for the InputMan number editor: a WinForms TextBox whose Value is parsed from and written to its text.
using System;
using System.ComponentModel;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using GrapeCity.Win.Editors.Fields;

namespace GrapeCity.Win.Editors
{
	/// <summary>Base of the editors whose text is made of fields. BorderStyle is the TextBox's.</summary>
	public class FieldsEditorControl : EditBase
	{
		/// <summary>Look of the frame. Flat shows a single line border.</summary>
		public FlatStyleEx FlatStyle {
			get { return _flatStyle; }
			set {
				_flatStyle = value;
				if (value == FlatStyleEx.Flat && BorderStyle == BorderStyle.Fixed3D) BorderStyle = BorderStyle.FixedSingle;
			}
		}

		private FlatStyleEx _flatStyle;

		/// <summary>True while the editor itself writes its text, so that OnTextChanged does not read it back.</summary>
		protected bool Writing { get; private set; }

		/// <summary>Writes the text the editor made from its value, unless it is already shown.</summary>
		protected void ShowText (string text)
		{
			if (text == Text) return;
			Writing = true;
			try {
				Text = text;
			} finally {
				Writing = false;
			}
		}
	}

	/// <summary>
	/// Number editor. While focused the text is written with <see cref="Fields" /> and every change of
	/// it that reads as a number updates <see cref="Value" />; when the focus leaves, the value is kept
	/// within MinValue and MaxValue and written with <see cref="DisplayFields" />.
	/// </summary>
	public class GcNumber : FieldsEditorControl
	{
		private decimal? _value;
		private bool _editing;
		private readonly NumberFieldCollection _fields = new NumberFieldCollection ();
		private readonly NumberDisplayFieldCollection _displayFields = new NumberDisplayFieldCollection ();
		private readonly NumberAlternateText _alternateText = new NumberAlternateText ();
		private readonly PopUpCalculatorSettings _popUpCalculator = new PopUpCalculatorSettings ();
		private readonly SpinSettings _spin = new SpinSettings ();

		public GcNumber ()
		{
			TextAlign = HorizontalAlignment.Right;
			ContentAlignment = System.Drawing.ContentAlignment.MiddleRight;
			WriteText ();
		}

		/// <summary>Raised whenever Value changes, by code or by typing.</summary>
		public event EventHandler ValueChanged;

		/// <summary>The number, or null when the editor is empty.</summary>
		[Bindable (true)]
		public decimal? Value {
			get { return _value; }
			set {
				if (value.HasValue) value = Limit (value.Value);
				SetValue (value, true);
			}
		}

		public decimal MaxValue { get; set; } = 999999999m;

		public decimal MinValue { get; set; } = -999999999m;

		/// <summary>How the number reads while it is edited.</summary>
		[DesignerSerializationVisibility (DesignerSerializationVisibility.Content)]
		public NumberFieldCollection Fields {
			get { return _fields; }
		}

		/// <summary>How the number reads while the editor is not focused; empty uses Fields.</summary>
		[DesignerSerializationVisibility (DesignerSerializationVisibility.Content)]
		public NumberDisplayFieldCollection DisplayFields {
			get { return _displayFields; }
		}

		/// <summary>Texts for an empty or zero value. They are kept, not drawn.</summary>
		[DesignerSerializationVisibility (DesignerSerializationVisibility.Content)]
		public NumberAlternateText AlternateText {
			get { return _alternateText; }
		}

		/// <summary>Whether all text is selected when the editor gets the focus.</summary>
		public bool HighlightText { get; set; }

		/// <summary>Pop-up calculator settings. Kept; no calculator pops up.</summary>
		[DesignerSerializationVisibility (DesignerSerializationVisibility.Content)]
		public PopUpCalculatorSettings PopUpCalculator {
			get { return _popUpCalculator; }
		}

		/// <summary>Spin settings: when spinning is allowed, Up and Down add or take one.</summary>
		[DesignerSerializationVisibility (DesignerSerializationVisibility.Content)]
		public SpinSettings Spin {
			get { return _spin; }
		}

		protected override bool SelectsAllOnEnter {
			get { return HighlightText; }
		}

		protected internal override void ClearValue ()
		{
			Value = null;
		}

		protected override void OnKeyDown (KeyEventArgs e)
		{
			base.OnKeyDown (e);
			if (e.Handled || !Spin.AllowSpin || ReadOnly || e.Modifiers != Keys.None) return;
			if (e.KeyCode == Keys.Up || e.KeyCode == Keys.Down) {
				Value = (_value ?? 0m) + (e.KeyCode == Keys.Up ? 1m : -1m);
				SelectAll ();
				e.Handled = true;
			}
		}

		protected virtual void OnValueChanged (EventArgs e)
		{
			ValueChanged?.Invoke (this, e);
		}

		protected override void OnEnter (EventArgs e)
		{
			_editing = true;
			WriteText ();
			base.OnEnter (e);
		}

		protected override void OnLeave (EventArgs e)
		{
			_editing = false;
			base.OnLeave (e);
			if (_value.HasValue) SetValue (Limit (_value.Value), false);
			WriteText ();
		}

		protected override void OnKeyPress (KeyPressEventArgs e)
		{
			base.OnKeyPress (e);
			if (e.Handled || char.IsControl (e.KeyChar) || ReadOnly) return;

			// Full-width digits and signs are taken as half-width ones.
			var c = e.KeyChar;
			if (c >= '\uFF01' && c <= '\uFF5E') c = (char)(c - 0xFEE0);
			if (c == 'ー') c = '-';
			if (!(char.IsDigit (c) && c < 0x7F) && c != '-' && c != '.') {
				e.Handled = true;
				return;
			}
			if (c == '-' && MinValue >= 0) {
				e.Handled = true;
				return;
			}
			// The text as it would read after the key; digits beyond MaxDigits are refused.
			var result = Text.Substring (0, SelectionStart) + c + Text.Substring (SelectionStart + SelectionLength);
			if (!FitsDigits (result)) {
				e.Handled = true;
				return;
			}
			e.KeyChar = c;
		}

		protected override void OnTextChanged (EventArgs e)
		{
			if (!Writing && _editing) {
				var text = Text.Trim ();
				if (text.Length == 0) {
					SetValue (null, false);
				} else if (TryParse (text, out var parsed)) {
					SetValue (parsed, false);
				}
			}
			base.OnTextChanged (e);
		}

		private bool FitsDigits (string text)
		{
			var digits = text.Replace (",", "").Replace ("-", "").Replace (Fields.SignPrefix.NegativePattern ?? "-", "");
			var dot = digits.IndexOf ('.');
			if (dot >= 0 && digits.IndexOf ('.', dot + 1) >= 0) return false;
			var integer = dot < 0 ? digits : digits.Substring (0, dot);
			var decimals = dot < 0 ? "" : digits.Substring (dot + 1);
			if (dot >= 0 && Fields.DecimalPart.MaxDigits <= 0) return false;
			return integer.TrimStart ('0').Length <= Fields.IntegerPart.MaxDigits && decimals.Length <= Fields.DecimalPart.MaxDigits;
		}

		private bool TryParse (string text, out decimal value)
		{
			var pattern = Fields.SignPrefix.NegativePattern;
			var negative = false;
			if (!string.IsNullOrEmpty (pattern) && text.StartsWith (pattern, StringComparison.Ordinal)) {
				negative = true;
				text = text.Substring (pattern.Length);
			} else if (text.StartsWith ("-", StringComparison.Ordinal)) {
				negative = true;
				text = text.Substring (1);
			}
			var ok = decimal.TryParse (text.Replace (",", ""), NumberStyles.AllowDecimalPoint, CultureInfo.InvariantCulture, out value);
			if (negative) value = -value;
			return ok;
		}

		private decimal Limit (decimal value)
		{
			return Math.Min (MaxValue, Math.Max (MinValue, value));
		}

		private void SetValue (decimal? value, bool write)
		{
			var changed = _value != value;
			_value = value;
			if (write) WriteText ();
			if (changed) OnValueChanged (EventArgs.Empty);
		}

		private void WriteText ()
		{
			string text;
			if (!_value.HasValue) {
				text = "";
			} else if (!_editing && _displayFields.Count > 0) {
				var decimalField = _displayFields.OfType<NumberDecimalPartDisplayField> ().FirstOrDefault ();
				var parts = NumberParts.Of (_value.Value, decimalField == null ? 0 : decimalField.MaxDigits);
				text = string.Concat (_displayFields.Select (f => f.Write (parts)));
			} else {
				var parts = NumberParts.Of (_value.Value, Fields.DecimalPart.MaxDigits);
				var decimals = NumberParts.FitDecimals (parts.Decimal, Fields.DecimalPart.MinDigits, Fields.DecimalPart.MaxDigits);
				text = (parts.Negative ? Fields.SignPrefix.NegativePattern : "")
					+ NumberParts.Group (NumberParts.PadInteger (parts.Integer, Math.Max (1, Fields.IntegerPart.MinDigits)), Fields.IntegerPart.GroupSizes)
					+ (decimals.Length > 0 ? "." + decimals : "");
			}
			ShowText (text);
		}
	}

	/// <summary>Alternate texts of a number editor.</summary>
	[TypeConverter (typeof (ExpandableObjectConverter))]
	public sealed class NumberAlternateText : TextAlternateText
	{
		[DesignerSerializationVisibility (DesignerSerializationVisibility.Content)]
		public AlternateTextInfo Zero { get; } = new AlternateTextInfo ();

		[DesignerSerializationVisibility (DesignerSerializationVisibility.Content)]
		public AlternateTextInfo DisplayZero { get; } = new AlternateTextInfo ();
	}

	/// <summary>Spin settings of a number editor.</summary>
	[TypeConverter (typeof (ExpandableObjectConverter))]
	public sealed class SpinSettings
	{
		public bool AllowSpin { get; set; } = true;
	}

	/// <summary>Pop-up calculator settings.</summary>
	[TypeConverter (typeof (ExpandableObjectConverter))]
	public sealed class PopUpCalculatorSettings
	{
		public bool AllowPopUp { get; set; } = true;
	}
}
