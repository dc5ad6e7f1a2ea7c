// Stand-in for Infragistics' FieldLayout and FieldLayoutCollection: only the members this program calls.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Windows;
using System.Windows.Markup;

namespace Infragistics.Windows.DataPresenter
{
    /// <summary>
    /// Describes how records are shown: their fields, summaries, filters and sort order.
    /// </summary>
    [ContentProperty("Fields")]
    public class FieldLayout
    {
        private readonly FieldCollection _fields;
        private readonly SummaryDefinitionCollection _summaryDefinitions = new SummaryDefinitionCollection();
        private readonly RecordFilterCollection _recordFilters = new RecordFilterCollection();
        private readonly FieldSortDescriptionCollection _sortedFields = new FieldSortDescriptionCollection();
        private List<KeyValuePair<Field, Visibility>> _initialFields;

        public FieldLayout()
        {
            _fields = new FieldCollection(this);
            _summaryDefinitions.CollectionChanged += (s, e) =>
            {
                if (Presenter != null) Presenter.CalculateSummaries();
            };
        }

        /// <summary>
        /// フィールドの一覧を取得します。
        /// </summary>
        public FieldCollection Fields
        {
            get { return _fields; }
        }

        /// <summary>
        /// 集計定義の一覧を取得します。
        /// </summary>
        public SummaryDefinitionCollection SummaryDefinitions
        {
            get { return _summaryDefinitions; }
        }

        /// <summary>
        /// レコードフィルターの一覧を取得します。
        /// </summary>
        public RecordFilterCollection RecordFilters
        {
            get { return _recordFilters; }
        }

        /// <summary>
        /// 並べ替えに使うフィールドの一覧を取得します。
        /// </summary>
        public FieldSortDescriptionCollection SortedFields
        {
            get { return _sortedFields; }
        }

        /// <summary>
        /// The data presenter whose FieldLayouts hold this layout.
        /// </summary>
        internal DataPresenterBase Presenter { get; set; }

        /// <summary>
        /// True once the layout has met its first data item and taken its fields from it.
        /// </summary>
        internal bool IsInitialized
        {
            get { return _initialFields != null; }
        }

        /// <summary>
        /// Takes the field types from the item's properties and adds a field for each property
        /// that has none yet; then records the order and visibility that ClearCustomizations
        /// returns to.
        /// </summary>
        internal void Initialize(object dataItem)
        {
            foreach (PropertyDescriptor property in TypeDescriptor.GetProperties(dataItem))
            {
                var field = _fields.Find(property.Name);
                if (field == null)
                    _fields.Add(new Field(property.Name, property.PropertyType));
                else
                    field.DataType = property.PropertyType;
            }
            _initialFields = new List<KeyValuePair<Field, Visibility>>();
            foreach (var field in _fields)
                _initialFields.Add(new KeyValuePair<Field, Visibility>(field, field.Visibility));
        }

        /// <summary>
        /// Puts the fields back in the order and visibility they had when the layout was initialized.
        /// </summary>
        internal void ClearCustomizations()
        {
            if (_initialFields == null) return;
            int position = 0;
            foreach (var pair in _initialFields)
            {
                int index = _fields.IndexOf(pair.Key);
                if (index < 0) continue;
                pair.Key.Visibility = pair.Value;
                if (index != position) _fields.Move(index, position);
                position++;
            }
        }
    }

    /// <summary>
    /// Field layouts of a data presenter.
    /// </summary>
    public class FieldLayoutCollection : ObservableCollection<FieldLayout>
    {
        private readonly DataPresenterBase _owner;

        internal FieldLayoutCollection(DataPresenterBase owner)
        {
            _owner = owner;
        }

        protected override void InsertItem(int index, FieldLayout item)
        {
            if (item == null) throw new ArgumentNullException("item");
            item.Presenter = _owner;
            base.InsertItem(index, item);
        }

        protected override void SetItem(int index, FieldLayout item)
        {
            if (item == null) throw new ArgumentNullException("item");
            this[index].Presenter = null;
            item.Presenter = _owner;
            base.SetItem(index, item);
        }

        protected override void RemoveItem(int index)
        {
            this[index].Presenter = null;
            base.RemoveItem(index);
        }

        protected override void ClearItems()
        {
            foreach (var layout in this) layout.Presenter = null;
            base.ClearItems();
        }
    }
}
