// Stand-in for the InputMan date editor: a WinForms TextBox whose Value is parsed from and written to its text.
using System;
using System.ComponentModel;
using System.Globalization;
using GrapeCity.Win.Editors.Fields;

namespace GrapeCity.Win.Editors
{
	/// <summary>
	/// Date editor. While focused the text is written with <see cref="Fields" /> (yyyy/MM/dd when
	/// empty) and each change that reads as a date updates <see cref="Value" />; otherwise the text is
	/// written with <see cref="DisplayFields" />. Text that does not read as a date when the focus
	/// leaves is replaced by the value.
	/// </summary>
	public class GcDateTime : FieldsEditorControl
	{
		private DateTime? _value;
		private bool _editing;
		private readonly DateFieldCollection _fields = new DateFieldCollection ();
		private readonly DateDisplayFieldCollection _displayFields = new DateDisplayFieldCollection ();
		private readonly DateAlternateText _alternateText = new DateAlternateText ();

		/// <summary>Raised whenever Value changes, by code or by typing.</summary>
		public event EventHandler ValueChanged;

		/// <summary>The date, or null when the editor is empty.</summary>
		[Bindable (true)]
		public DateTime? Value {
			get { return _value; }
			set { SetValue (value, true); }
		}

		/// <summary>The value the "ApplyRecommendedValue" shortcut puts in.</summary>
		public DateTime? RecommendedValue { get; set; }

		/// <summary>How the date reads while it is edited.</summary>
		[DesignerSerializationVisibility (DesignerSerializationVisibility.Content)]
		public DateFieldCollection Fields {
			get { return _fields; }
		}

		/// <summary>How the date reads while the editor is not focused; empty uses Fields.</summary>
		[DesignerSerializationVisibility (DesignerSerializationVisibility.Content)]
		public DateDisplayFieldCollection DisplayFields {
			get { return _displayFields; }
		}

		private readonly SideButtonCollection _sideButtons = new SideButtonCollection { new DropDownButton () };

		/// <summary>Buttons beside the date: the drop-down (calendar) button the editor starts with. Kept, not shown.</summary>
		[DesignerSerializationVisibility (DesignerSerializationVisibility.Content)]
		public SideButtonCollection SideButtons {
			get { return _sideButtons; }
		}

		/// <summary>Texts for an empty value. They are kept, not drawn.</summary>
		[DesignerSerializationVisibility (DesignerSerializationVisibility.Content)]
		public DateAlternateText AlternateText {
			get { return _alternateText; }
		}

		/// <summary>When literals show while typing. Kept; literals always show.</summary>
		public ShowLiterals ShowLiterals { get; set; }

		/// <summary>What is selected when the editor gets the focus.</summary>
		public HighlightText HighlightText { get; set; }

		protected override bool SelectsAllOnEnter {
			get { return HighlightText == HighlightText.All; }
		}

		protected internal override void ClearValue ()
		{
			Value = null;
		}

		protected internal override bool DoShortcutAction (string action)
		{
			switch (action) {
			case "SetNow":
				Value = DateTime.Now;
				return true;
			case "ApplyRecommendedValue":
				Value = RecommendedValue ?? DateTime.Now;
				return true;
			default:
				return base.DoShortcutAction (action);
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
			var text = Text.Trim ();
			if (text.Length == 0) {
				SetValue (null, false);
			} else if (TryParse (text, out var parsed)) {
				SetValue (parsed, false);
			}
			WriteText ();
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

		private string EditPattern {
			get {
				var pattern = _fields.Pattern;
				return pattern.Length == 0 ? "yyyy\\/MM\\/dd" : pattern;
			}
		}

		private bool TryParse (string text, out DateTime value)
		{
			var culture = DatePatterns.Japanese;
			var patterns = new[] { EditPattern, EditPattern.Replace ("MM", "M").Replace ("dd", "d") };
			if (DateTime.TryParseExact (text, patterns, culture, DateTimeStyles.AllowWhiteSpaces, out value)) return true;
			if (_displayFields.Count > 0 && _value.HasValue && text == _displayFields.Write (_value.Value)) {
				value = _value.Value;
				return true;
			}
			return DateTime.TryParse (text, culture, DateTimeStyles.AllowWhiteSpaces, out value);
		}

		private void SetValue (DateTime? value, bool write)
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
				text = _displayFields.Write (_value.Value);
			} else {
				text = _value.Value.ToString (EditPattern, DatePatterns.Japanese);
			}
			ShowText (text);
		}
	}

	/// <summary>Alternate texts of a date editor.</summary>
	[TypeConverter (typeof (ExpandableObjectConverter))]
	public sealed class DateAlternateText : TextAlternateText
	{
		[DesignerSerializationVisibility (DesignerSerializationVisibility.Content)]
		public AlternateTextInfo EmptyEra { get; } = new AlternateTextInfo ();

		[DesignerSerializationVisibility (DesignerSerializationVisibility.Content)]
		public AlternateTextInfo DisplayEmptyEra { get; } = new AlternateTextInfo ();
	}
}
