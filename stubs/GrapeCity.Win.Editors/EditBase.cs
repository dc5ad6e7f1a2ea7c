// Stand-in for the input editors' common base: a WinForms TextBox with the colours, alignment and shortcut actions the program sets.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace GrapeCity.Win.Editors
{
	/// <summary>
	/// Base of the text, number and date editors. The back colour follows the state: DisabledBackColor
	/// while disabled, ReadOnlyBackColor while read-only, else the colour last set to BackColor.
	/// </summary>
	public class EditBase : TextBox
	{
		private ContentAlignment _contentAlignment = ContentAlignment.MiddleLeft;
		private Color _backColor = Color.Empty;
		private Color _foreColor = Color.Empty;
		private Color _disabledBackColor = Color.Empty;
		private Color _disabledForeColor = Color.Empty;
		private Color _readOnlyBackColor = Color.Empty;
		private readonly DropDownSettings _dropDown = new DropDownSettings ();

		/// <summary>Where the text sits in the box. Only the horizontal part moves the text.</summary>
		[DefaultValue (ContentAlignment.MiddleLeft)]
		public ContentAlignment ContentAlignment {
			get { return _contentAlignment; }
			set {
				_contentAlignment = value;
				switch (value) {
				case ContentAlignment.TopCenter:
				case ContentAlignment.MiddleCenter:
				case ContentAlignment.BottomCenter:
					TextAlign = HorizontalAlignment.Center;
					break;
				case ContentAlignment.TopRight:
				case ContentAlignment.MiddleRight:
				case ContentAlignment.BottomRight:
					TextAlign = HorizontalAlignment.Right;
					break;
				default:
					TextAlign = HorizontalAlignment.Left;
					break;
				}
			}
		}

		/// <summary>The back colour shown while the editor is enabled and editable.</summary>
		public override Color BackColor {
			get { return _backColor.IsEmpty ? base.BackColor : _backColor; }
			set {
				_backColor = value;
				ApplyColors ();
			}
		}

		/// <summary>The fore colour shown while the editor is enabled.</summary>
		public override Color ForeColor {
			get { return _foreColor.IsEmpty ? base.ForeColor : _foreColor; }
			set {
				_foreColor = value;
				ApplyColors ();
			}
		}

		/// <summary>Back colour while disabled; Empty keeps the normal colour.</summary>
		public Color DisabledBackColor {
			get { return _disabledBackColor; }
			set {
				_disabledBackColor = value;
				ApplyColors ();
			}
		}

		/// <summary>Fore colour while disabled; Empty keeps the normal colour.</summary>
		public Color DisabledForeColor {
			get { return _disabledForeColor; }
			set {
				_disabledForeColor = value;
				ApplyColors ();
			}
		}

		/// <summary>Back colour while read-only; Empty keeps the normal colour.</summary>
		public Color ReadOnlyBackColor {
			get { return _readOnlyBackColor; }
			set {
				_readOnlyBackColor = value;
				ApplyColors ();
			}
		}

		/// <summary>Colour of a single-line border. It is kept; the frame is drawn by the TextBox.</summary>
		public Color SingleBorderColor { get; set; }

		/// <summary>Settings of the drop-down part.</summary>
		[DesignerSerializationVisibility (DesignerSerializationVisibility.Content)]
		public DropDownSettings DropDown {
			get { return _dropDown; }
		}

		/// <summary>Whether all text is selected when the editor gets the focus.</summary>
		protected virtual bool SelectsAllOnEnter {
			get { return false; }
		}

		/// <summary>Clears the editor's value (the "ShortcutClear" action).</summary>
		protected internal virtual void ClearValue ()
		{
			Clear ();
		}

		/// <summary>Runs a named shortcut action. Returns false for an action the editor lacks.</summary>
		protected internal virtual bool DoShortcutAction (string action)
		{
			if (action == "ShortcutClear") {
				ClearValue ();
				return true;
			}
			return false;
		}

		protected override void OnEnter (EventArgs e)
		{
			base.OnEnter (e);
			if (SelectsAllOnEnter) {
				SelectAll ();
			}
		}

		protected override void OnEnabledChanged (EventArgs e)
		{
			ApplyColors ();
			base.OnEnabledChanged (e);
		}

		protected override void OnReadOnlyChanged (EventArgs e)
		{
			ApplyColors ();
			base.OnReadOnlyChanged (e);
		}

		private void ApplyColors ()
		{
			var back = _backColor;
			var fore = _foreColor;
			if (!Enabled) {
				if (!_disabledBackColor.IsEmpty) back = _disabledBackColor;
				if (!_disabledForeColor.IsEmpty) fore = _disabledForeColor;
			} else if (ReadOnly && !_readOnlyBackColor.IsEmpty) {
				back = _readOnlyBackColor;
			}
			// Assigning Empty gives the TextBox its own default colour back.
			base.BackColor = back;
			base.ForeColor = fore;
		}
	}

	/// <summary>Drop-down settings of an editor. They are kept; no drop-down opens.</summary>
	[TypeConverter (typeof (ExpandableObjectConverter))]
	public sealed class DropDownSettings
	{
		public bool AllowDrop { get; set; } = true;

		public bool AllowResize { get; set; }

		public bool AutoDropDown { get; set; }

		public Size Size { get; set; }
	}

	/// <summary>One alternate text: what the editor shows in a special state.</summary>
	[TypeConverter (typeof (ExpandableObjectConverter))]
	public sealed class AlternateTextInfo
	{
		public string Text { get; set; } = "";

		public Color ForeColor { get; set; } = Color.Empty;
	}
}
