// Stand-in for Infragistics' data presenter enumerations: only the members this program uses.
namespace Infragistics.Windows.DataPresenter
{
    /// <summary>
    /// Whether the user may hide a field.
    /// </summary>
    public enum AllowFieldHiding
    {
        Always,
        Never,
    }

    /// <summary>
    /// Where a field is fixed in the grid.
    /// </summary>
    public enum FixedFieldLocation
    {
        /// <summary>Not fixed: scrolls with the other fields.</summary>
        Scrollable,
        /// <summary>Fixed to the left edge.</summary>
        FixedToNearEdge,
        /// <summary>Fixed to the right edge.</summary>
        FixedToFarEdge,
    }

    /// <summary>
    /// Which user customizations ClearCustomizations removes.
    /// </summary>
    public enum CustomizationType
    {
        /// <summary>No customization.</summary>
        None,
        /// <summary>Field positions and visibility.</summary>
        All,
        /// <summary>Field widths and heights.</summary>
        FieldExtent,
    }

    /// <summary>
    /// Order in which a field chooser lists the fields.
    /// </summary>
    public enum FieldChooserDisplayOrder
    {
        SameAsDataPresenter,
    }

    /// <summary>
    /// Whether the user may move fields.
    /// </summary>
    public enum AllowFieldMoving
    {
        Default,
    }

    /// <summary>
    /// Where a summary's result is shown.
    /// </summary>
    public enum SummaryDisplayAreas
    {
        /// <summary>Where the grid places it by default.</summary>
        None,
        /// <summary>In a row fixed at the bottom of the grid.</summary>
        BottomFixed,
    }
}
