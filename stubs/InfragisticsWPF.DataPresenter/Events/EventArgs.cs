// Stand-in for Infragistics' data presenter event arguments: only the members this program calls.
using System;
using System.Collections.ObjectModel;
using Infragistics.Windows.Editors;

namespace Infragistics.Windows.DataPresenter.Events
{
    /// <summary>
    /// A cell's editor changed its value while the cell is being edited.
    /// </summary>
    public class CellChangedEventArgs : EventArgs
    {
        public CellChangedEventArgs(Cell cell, ValueEditor editor)
        {
            Cell = cell;
            Editor = editor;
        }

        public Cell Cell { get; private set; }

        public ValueEditor Editor { get; private set; }
    }

    /// <summary>
    /// A cell's edit is about to end. AcceptChanges says whether the editor's value is kept;
    /// Handled stops the grid's own end-of-edit work.
    /// </summary>
    public class EditModeEndingEventArgs : EventArgs
    {
        public EditModeEndingEventArgs(Cell cell, ValueEditor editor, bool acceptChanges)
        {
            Cell = cell;
            Editor = editor;
            AcceptChanges = acceptChanges;
        }

        public Cell Cell { get; private set; }

        public ValueEditor Editor { get; private set; }

        public bool AcceptChanges { get; set; }

        public bool Handled { get; set; }
    }

    /// <summary>
    /// A cell is about to enter edit mode. Handled stops the grid's own start-of-edit work; the editor
    /// can still be changed (made read-only, for example).
    /// </summary>
    public class EditModeStartingEventArgs : EventArgs
    {
        public EditModeStartingEventArgs(Cell cell, ValueEditor editor)
        {
            Cell = cell;
            Editor = editor;
        }

        public Cell Cell { get; private set; }

        public ValueEditor Editor { get; private set; }

        public bool Handled { get; set; }
    }

    /// <summary>
    /// A cell has entered edit mode with its editor.
    /// </summary>
    public class EditModeStartedEventArgs : EventArgs
    {
        public EditModeStartedEventArgs(Cell cell, ValueEditor editor)
        {
            Cell = cell;
            Editor = editor;
        }

        public Cell Cell { get; private set; }

        public ValueEditor Editor { get; private set; }

        public bool Handled { get; set; }
    }

    /// <summary>
    /// The field chooser is about to open.
    /// </summary>
    public class FieldChooserOpeningEventArgs : EventArgs
    {
        public FieldChooserOpeningEventArgs(FieldChooser fieldChooser)
        {
            FieldChooser = fieldChooser;
        }

        public FieldChooser FieldChooser { get; private set; }
    }

    /// <summary>
    /// A field layout has taken its fields from the first data item.
    /// </summary>
    public class FieldLayoutInitializedEventArgs : EventArgs
    {
        public FieldLayoutInitializedEventArgs(FieldLayout fieldLayout)
        {
            FieldLayout = fieldLayout;
        }

        public FieldLayout FieldLayout { get; private set; }
    }

    /// <summary>
    /// A field is about to be moved by the user; setting Cancel keeps it where it is.
    /// </summary>
    public class FieldPositionChangingEventArgs : System.ComponentModel.CancelEventArgs
    {
        public FieldPositionChangingEventArgs(Field field)
        {
            Field = field;
        }

        public Field Field { get; private set; }
    }

    /// <summary>
    /// A record was made for a data item.
    /// </summary>
    public class InitializeRecordEventArgs : EventArgs
    {
        public InitializeRecordEventArgs(Record record)
        {
            Record = record;
        }

        public Record Record { get; private set; }
    }

    /// <summary>
    /// A record was collapsed.
    /// </summary>
    public class RecordCollapsedEventArgs : EventArgs
    {
        public RecordCollapsedEventArgs(Record record)
        {
            Record = record;
        }

        public Record Record { get; private set; }
    }

    /// <summary>
    /// A record was expanded.
    /// </summary>
    public class RecordExpandedEventArgs : EventArgs
    {
        public RecordExpandedEventArgs(Record record)
        {
            Record = record;
        }

        public Record Record { get; private set; }
    }

    /// <summary>
    /// A field's filter drop-down is about to open; its entries may still be changed.
    /// </summary>
    public class RecordFilterDropDownOpeningEventArgs : EventArgs
    {
        public RecordFilterDropDownOpeningEventArgs(Field field, ObservableCollection<FilterDropDownItem> dropDownItems)
        {
            Field = field;
            DropDownItems = dropDownItems;
        }

        public Field Field { get; private set; }

        public ObservableCollection<FilterDropDownItem> DropDownItems { get; private set; }
    }

    /// <summary>
    /// A record filter's pending conditions changed.
    /// </summary>
    public class RecordFilterChangedEventArgs : EventArgs
    {
        public RecordFilterChangedEventArgs(RecordFilter recordFilter)
        {
            RecordFilter = recordFilter;
        }

        public RecordFilter RecordFilter { get; private set; }
    }

    /// <summary>
    /// A summary's value was calculated anew.
    /// </summary>
    public class SummaryResultChangedEventArgs : EventArgs
    {
        public SummaryResultChangedEventArgs(SummaryResult summaryResult)
        {
            SummaryResult = summaryResult;
        }

        public SummaryResult SummaryResult { get; private set; }
    }

    /// <summary>
    /// The selected records or cells changed.
    /// </summary>
    public class SelectedItemsChangedEventArgs : EventArgs
    {
    }
}
