// Stand-in for Infragistics' FieldChooserFilter: a category of the field chooser, with the test that picks its fields.
using System;

namespace Infragistics.Windows.DataPresenter
{
    /// <summary>A category of the field chooser: Filter tells which fields belong to it.</summary>
    public class FieldChooserFilter
    {
        public string Description { get; set; }

        public object ToolTip { get; set; }

        public Predicate<Field> Filter { get; set; }
    }
}
