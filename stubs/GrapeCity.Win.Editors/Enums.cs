// Stand-in for the input editors' enumerations: only the values this program sets, plus the default each property starts from.
namespace GrapeCity.Win.Editors
{
	/// <summary>Which spaces a text editor accepts.</summary>
	public enum AllowSpace
	{
		/// <summary>Half- and full-width spaces are accepted (the default).</summary>
		Both,
		/// <summary>No space is accepted.</summary>
		None
	}

	/// <summary>How text too long for the box is cut when it is not being edited.</summary>
	public enum EllipsisMode
	{
		None,
		EllipsisEnd,
		Auto
	}

	/// <summary>What is selected when the editor gets the focus.</summary>
	public enum HighlightText
	{
		None,
		All,
		/// <summary>Only the field the caret is in (no whole-text selection here).</summary>
		Field
	}

	/// <summary>When the literal fields of a date editor are shown.</summary>
	public enum ShowLiterals
	{
		Always,
		PostDisplay,
		FocusedAndReadOnlyWithoutLiterals,
		All
	}

	/// <summary>Kana kind that an IME reading is written in.</summary>
	public enum KanaMode
	{
		Hiragana,
		Katakana,
		/// <summary>Kana typed is written in hiragana.</summary>
		KanaToHiragana
	}

	/// <summary>Input scope an IME starts in.</summary>
	public enum InputScopeNameValue
	{
		Default,
		Hiragana,
		KatakanaFullWidth
	}

	/// <summary>How a weekday is written.</summary>
	public enum WeekdayPattern
	{
		/// <summary>Abbreviated English name: Mon.</summary>
		Ddd,
		/// <summary>Shortest name of the current culture: 月.</summary>
		Narrow,
		/// <summary>One kanji: 月.</summary>
		OneKanji,
		/// <summary>Abbreviated name of the current culture.</summary>
		Short,
		/// <summary>Abbreviated name of the current culture, as Short.</summary>
		Abbreviated
	}

	/// <summary>Look of a field editor's frame.</summary>
	public enum FlatStyleEx
	{
		Standard,
		Flat
	}

	/// <summary>When a side button shows.</summary>
	public enum ButtonVisibility
	{
		ShowAlways,
		NotShown
	}

	/// <summary>Unit that MaxLength counts.</summary>
	public enum LengthUnit
	{
		Char,
		TextElement,
		/// <summary>Bytes (kept; MaxLength counts characters).</summary>
		Byte
	}

	/// <summary>When scroll bars show.</summary>
	public enum ScrollBarMode
	{
		Automatic,
		Fixed
	}

	/// <summary>Where multiline text wraps.</summary>
	public enum WrapMode
	{
		WordWrap,
		CharWrap,
		/// <summary>Lines do not wrap.</summary>
		NoWrap
	}
}
