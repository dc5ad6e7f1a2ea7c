// Stand-in for Infragistics' FilterDropDownItem: only the members this program calls.
using Infragistics.Windows.Editors;

namespace Infragistics.Windows.DataPresenter
{
    /// <summary>
    /// One entry of a field's filter drop-down.
    /// </summary>
    public class FilterDropDownItem : ComboBoxDataItem
    {
        public FilterDropDownItem(object value, string displayText)
            : base(value, displayText)
        {
        }
    }
}
