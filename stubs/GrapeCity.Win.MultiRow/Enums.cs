// Stand-in for the multi-row grid's enumerations: only the values this program sets, plus the default each property starts from.
namespace GrapeCity.Win.MultiRow
{
	public enum MultiRowContentAlignment
	{
		NotSet,
		TopLeft,
		TopCenter,
		TopRight,
		MiddleLeft,
		MiddleCenter,
		MiddleRight,
		BottomLeft
	}

	/// <summary>A three-way switch: NotSet takes the value from the next style out.</summary>
	public enum MultiRowTriState
	{
		NotSet,
		True,
		False
	}

	public enum LineStyle
	{
		None,
		Thin,
		Thick,
		Double,
		/// <summary>Drawn once where two cells meet.</summary>
		Shared
	}

	public enum LineAdjustment
	{
		NotSet,
		Single,
		Double,
		Inner,
		Center
	}

	public enum TextAdjustment
	{
		NotSet,
		BottomLeft,
		CharCenter,
		CharLeft,
		Healthy,
		NoWrap,
		Success
	}

	/// <summary>What a click selects.</summary>
	public enum MultiRowSelectionMode
	{
		Default,
		None,
		CellOnly,
		Block
	}

	/// <summary>How a cell may be resized by the user.</summary>
	public enum ResizeMode
	{
		None,
		Horizontal,
		Vertical,
		Free,
		AutoHeight
	}

	/// <summary>How a column header sorts. The designer may also give 0: not sortable.</summary>
	public enum SortMode
	{
		None = 1,
		NotSortable = 2,
		Automatic = 3
	}

	public enum SplitMode
	{
		Both,
		None
	}

	/// <summary>How rows are shown and selected.</summary>
	public enum ViewMode
	{
		Default,
		Display,
		ListBox,
		PageVisual,
		Row,
		Table
	}

	public enum ClipboardCopyMode
	{
		EnableWithoutHeaderText,
		Disable
	}

	/// <summary>When a cell starts editing.</summary>
	public enum EditMode
	{
		EditOnEnter,
		EditOnKeystrokeOrShortcutKey
	}

	/// <summary>Alignment of text in a cell's text box.</summary>
	public enum TextAlignment
	{
		Left,
		Center,
		Right
	}
}
