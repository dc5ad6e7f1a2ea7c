// Stand-in for Infragistics' WinForms enumerations: only the members this program uses.
namespace Infragistics.Win
{
    /// <summary>
    /// Border drawn around an editor.
    /// </summary>
    public enum UIElementBorderStyle
    {
        Default,
        Solid,
    }

    /// <summary>
    /// Kind of check mark shown beside the items of a list.
    /// </summary>
    public enum CheckStyle
    {
        None,
        CheckBox,
    }

    /// <summary>
    /// Where a combo with check boxes takes its value from.
    /// </summary>
    public enum EditorWithComboValueSource
    {
        SelectedItem,
        CheckedItems,
    }

    /// <summary>
    /// Which part of a list item toggles its check box when clicked.
    /// </summary>
    public enum ItemCheckArea
    {
        CheckBox,
        Item,
    }

    /// <summary>
    /// Look of an editor.
    /// </summary>
    public enum EmbeddableElementDisplayStyle
    {
        Default,
        Office2013,
    }

    /// <summary>
    /// Whether a combo's text can be typed or only picked from its list.
    /// </summary>
    public enum DropDownStyle
    {
        DropDown,
        DropDownList,
    }
}
