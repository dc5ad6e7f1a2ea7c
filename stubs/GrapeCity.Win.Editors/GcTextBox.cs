// Stand-in for the InputMan text editor: a WinForms TextBox that keeps out the characters its Format does not allow.
using System;
using System.ComponentModel;
using System.Globalization;
using System.Windows.Forms;

namespace GrapeCity.Win.Editors
{
	/// <summary>
	/// Text editor. Typed characters are checked against <see cref="Format" />: each format character
	/// names a class of characters that may be typed (see <see cref="CharacterClasses" />).
	/// </summary>
	public class GcTextBox : EditBase
	{
		private readonly TextAlternateText _alternateText = new TextAlternateText ();

		/// <summary>Which spaces may be typed.</summary>
		[DefaultValue (AllowSpace.Both)]
		public AllowSpace AllowSpace { get; set; }

		/// <summary>Texts shown while the editor is empty. They are kept, not drawn.</summary>
		[DesignerSerializationVisibility (DesignerSerializationVisibility.Content)]
		public TextAlternateText AlternateText {
			get { return _alternateText; }
		}

		/// <summary>How overlong text is cut when not focused. Kept, not drawn.</summary>
		public EllipsisMode Ellipsis { get; set; }

		public string EllipsisString { get; set; } = "";

		/// <summary>Characters that may be typed; empty allows all.</summary>
		[DefaultValue ("")]
		public string Format { get; set; } = "";

		/// <summary>Whether all text is selected when the editor gets the focus.</summary>
		public bool HighlightText { get; set; }

		/// <summary>Unit MaxLength counts. Kept; MaxLength counts characters.</summary>
		public LengthUnit MaxLengthUnit { get; set; }

		/// <summary>When scroll bars show. Kept; ScrollBars decides.</summary>
		public ScrollBarMode ScrollBarMode { get; set; }

		/// <summary>Where multiline text wraps. NoWrap keeps lines unwrapped; the other modes wrap.</summary>
		public WrapMode WrapMode {
			get { return _wrapMode; }
			set {
				_wrapMode = value;
				WordWrap = value != WrapMode.NoWrap;
			}
		}

		private WrapMode _wrapMode;

		/// <summary>Whether the whole text shows as a tool tip when it does not fit. Kept, not drawn.</summary>
		public bool ShowOverflowTip { get; set; }

		private readonly SideButtonCollection _sideButtons = new SideButtonCollection ();

		/// <summary>Buttons beside the text. Kept; they are not shown, so no drop-down opens.</summary>
		[DesignerSerializationVisibility (DesignerSerializationVisibility.Content)]
		public SideButtonCollection SideButtons {
			get { return _sideButtons; }
		}

		/// <summary>The editor shown in the drop-down while it is open; none while it is closed.</summary>
		[Browsable (false)]
		public TextBox DropDownEditor { get; private set; }

		/// <summary>Raised when the drop-down has opened (it does not open here).</summary>
		public event EventHandler DropDownOpened;

		protected override bool SelectsAllOnEnter {
			get { return HighlightText; }
		}

		protected override void OnKeyPress (KeyPressEventArgs e)
		{
			base.OnKeyPress (e);
			if (e.Handled || char.IsControl (e.KeyChar)) return;

			var c = e.KeyChar;
			if (c == ' ' || c == '\u3000') {
				if (AllowSpace == AllowSpace.None) e.Handled = true;
				return;
			}
			if (string.IsNullOrEmpty (Format)) return;

			if (CharacterClasses.Allows (Format, c)) return;
			// A character of the other width is taken when that one is allowed.
			var other = CharacterClasses.OtherWidth (c);
			if (other != c && CharacterClasses.Allows (Format, other)) {
				e.KeyChar = other;
				return;
			}
			e.Handled = true;
		}
	}

	/// <summary>Alternate texts of a text editor.</summary>
	[TypeConverter (typeof (ExpandableObjectConverter))]
	public class TextAlternateText
	{
		[DesignerSerializationVisibility (DesignerSerializationVisibility.Content)]
		public AlternateTextInfo Null { get; } = new AlternateTextInfo ();

		[DesignerSerializationVisibility (DesignerSerializationVisibility.Content)]
		public AlternateTextInfo DisplayNull { get; } = new AlternateTextInfo ();
	}

	/// <summary>
	/// The character classes of a text format. Half-width: 9 digits, A upper-case letters, a lower-case
	/// letters, # digits and + - . , space, @ symbols, K katakana, H any half-width character.
	/// Full-width: ９ digits, Ａ ａ letters, ＠ symbols, Ｋ katakana, Ｊ hiragana, Ｚ any full-width character.
	/// </summary>
	internal static class CharacterClasses
	{
		public static bool Allows (string format, char c)
		{
			foreach (var f in format) {
				if (Matches (f, c)) return true;
			}
			return false;
		}

		private static bool Matches (char f, char c)
		{
			switch (f) {
			case '9': return c >= '0' && c <= '9';
			case 'A': return c >= 'A' && c <= 'Z';
			case 'a': return c >= 'a' && c <= 'z';
			case '#': return (c >= '0' && c <= '9') || "+-., ".IndexOf (c) >= 0;
			case '@': return c < 0x7F && c > ' ' && !char.IsLetterOrDigit (c);
			case 'K': return c >= '\uFF66' && c <= '\uFF9F';
			case 'H': return IsHalfWidth (c);
			case '９': return c >= '０' && c <= '９';
			case 'Ａ': return c >= 'Ａ' && c <= 'Ｚ';
			case 'ａ': return c >= 'ａ' && c <= 'ｚ';
			case '＠': return c >= '\uFF01' && c <= '\uFF5E' && !char.IsLetterOrDigit (c);
			case 'Ｋ': return (c >= '\u30A1' && c <= '\u30FA') || c == 'ー';
			case 'Ｊ': return (c >= '\u3041' && c <= '\u3096') || c == 'ー';
			case 'Ｚ': return !IsHalfWidth (c);
			default: return false;
			}
		}

		private static bool IsHalfWidth (char c)
		{
			return c < 0x7F || (c >= '\uFF61' && c <= '\uFF9F');
		}

		/// <summary>The same ASCII character in the other width, or the character itself.</summary>
		public static char OtherWidth (char c)
		{
			if (c >= '!' && c <= '~') return (char)(c + 0xFEE0);
			if (c >= '\uFF01' && c <= '\uFF5E') return (char)(c - 0xFEE0);
			if (c == ' ') return '\u3000';
			if (c == '\u3000') return ' ';
			return c;
		}
	}
}
