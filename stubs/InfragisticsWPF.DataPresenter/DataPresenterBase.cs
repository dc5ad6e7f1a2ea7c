// Stand-in for Infragistics' DataPresenterBase: only the members this program calls. Holds the
// data, records, field layouts, summaries, selection and active item; no grid is drawn.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Xml;
using System.Xml.Linq;
using Infragistics.Windows.DataPresenter.Events;

namespace Infragistics.Windows.DataPresenter
{
    /// <summary>
    /// Base of the data grids. Records are made from DataSource (or DataItems when no source is
    /// set), one per item, and follow the source's collection changes. The first item gives the
    /// first field layout its fields. The events that the grid's drawn UI raises (cell editing,
    /// filter drop-downs, the field chooser, field moving) are declared for handlers but are not raised here.
    /// </summary>
    public abstract class DataPresenterBase : Control
    {
        public static readonly DependencyProperty DataSourceProperty =
            DependencyProperty.Register("DataSource", typeof(IEnumerable), typeof(DataPresenterBase),
                new PropertyMetadata(null, (d, e) => ((DataPresenterBase)d).OnDataSourceChanged((IEnumerable)e.OldValue, (IEnumerable)e.NewValue)));

        public static readonly DependencyProperty ActiveDataItemProperty =
            DependencyProperty.Register("ActiveDataItem", typeof(object), typeof(DataPresenterBase),
                new FrameworkPropertyMetadata(null, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault));

        private readonly FieldLayoutCollection _fieldLayouts;
        private readonly RecordCollection _records = new RecordCollection();
        private readonly ObservableCollection<object> _dataItems = new ObservableCollection<object>();
        private readonly SelectedItemHolder _selectedItems = new SelectedItemHolder();
        private readonly Dictionary<SummaryDefinition, SummaryResult> _summaryResults = new Dictionary<SummaryDefinition, SummaryResult>();
        private bool _initializing;

        protected DataPresenterBase()
        {
            _fieldLayouts = new FieldLayoutCollection(this);
            _dataItems.CollectionChanged += (s, e) =>
            {
                if (DataSource == null) RefreshRecords();
            };
            _selectedItems.Records.CollectionChanged += (s, e) => OnSelectedItemsChanged();
            _selectedItems.Cells.CollectionChanged += (s, e) => OnSelectedItemsChanged();
        }

        /// <summary>
        /// 表示データを取得・設定します。
        /// </summary>
        public IEnumerable DataSource
        {
            get { return (IEnumerable)GetValue(DataSourceProperty); }
            set { SetValue(DataSourceProperty, value); }
        }

        /// <summary>
        /// The scrolling of the record area: its ScrollOwner is the grid's scroll viewer.
        /// </summary>
        public DataPresenterScrollInfo ScrollInfo
        {
            get { return new DataPresenterScrollInfo(this); }
        }

        /// <summary>
        /// 表示中のレコード (フィルターで外れていないもの) を取得します。
        /// </summary>
        public ReadOnlyCollection<Record> ViewableRecords
        {
            get { return _records.Where(r => !(r is DataRecord d && d.IsFilteredOut == true)).ToList().AsReadOnly(); }
        }

        /// <summary>
        /// 全フィールドの既定の設定を取得・設定します。
        /// </summary>
        public FieldSettings FieldSettings { get; set; }

        /// <summary>
        /// フィールドレイアウトの既定の設定を取得・設定します。
        /// </summary>
        public FieldLayoutSettings FieldLayoutSettings { get; set; }

        /// <summary>
        /// 選択中のレコードをデータの現在項目と揃えるかを取得・設定します。
        /// </summary>
        public bool? IsSynchronizedWithCurrentItem { get; set; }

        /// <summary>
        /// Items shown while no DataSource is set.
        /// </summary>
        public ObservableCollection<object> DataItems
        {
            get { return _dataItems; }
        }

        /// <summary>
        /// The data item of the active record, or null. Records made anew drop it when it is no
        /// longer among the items.
        /// </summary>
        public object ActiveDataItem
        {
            get { return GetValue(ActiveDataItemProperty); }
            set { SetValue(ActiveDataItemProperty, value); }
        }

        /// <summary>
        /// レコードの一覧を取得します。
        /// </summary>
        public RecordCollection Records
        {
            get { return _records; }
        }

        /// <summary>
        /// フィールドレイアウトの一覧を取得します。
        /// </summary>
        public FieldLayoutCollection FieldLayouts
        {
            get { return _fieldLayouts; }
        }

        /// <summary>
        /// 選択中のレコードとセルを取得します。
        /// </summary>
        public SelectedItemHolder SelectedItems
        {
            get { return _selectedItems; }
        }

        /// <summary>
        /// DataSource was replaced.
        /// </summary>
        public event RoutedPropertyChangedEventHandler<IEnumerable> DataSourceChanged;

        /// <summary>
        /// A summary's value was calculated anew.
        /// </summary>
        public event EventHandler<SummaryResultChangedEventArgs> SummaryResultChanged;

        /// <summary>
        /// Raised by the cell editors of the drawn grid while a value is edited.
        /// </summary>
        public event EventHandler<CellChangedEventArgs> CellChanged;

        /// <summary>
        /// Raised by the drawn grid before a cell edit ends.
        /// </summary>
        public event EventHandler<EditModeEndingEventArgs> EditModeEnding;

        /// <summary>
        /// Raised by the drawn grid before a cell enters edit mode, and once it has.
        /// </summary>
        public event EventHandler<EditModeStartingEventArgs> EditModeStarting;

        public event EventHandler<EditModeStartedEventArgs> EditModeStarted;

        /// <summary>
        /// Raised by the drawn grid before its field chooser opens.
        /// </summary>
        public event EventHandler<FieldChooserOpeningEventArgs> FieldChooserOpening;

        /// <summary>
        /// Raised by the drawn grid before the user moves a field.
        /// </summary>
        public event EventHandler<FieldPositionChangingEventArgs> FieldPositionChanging;

        /// <summary>
        /// Raised by the drawn grid before a filter drop-down opens.
        /// </summary>
        public event EventHandler<RecordFilterDropDownOpeningEventArgs> RecordFilterDropDownOpening;

        /// <summary>
        /// Raised by the drawn grid's filter row when a filter's conditions change.
        /// </summary>
        public event EventHandler<RecordFilterChangedEventArgs> RecordFilterChanged;

        /// <summary>
        /// A record was made for a data item.
        /// </summary>
        public event EventHandler<InitializeRecordEventArgs> InitializeRecord;

        /// <summary>
        /// The selected records or cells changed.
        /// </summary>
        public event EventHandler<SelectedItemsChangedEventArgs> SelectedItemsChanged;

        private void OnSelectedItemsChanged()
        {
            var handler = SelectedItemsChanged;
            if (handler != null) handler(this, new SelectedItemsChangedEventArgs());
        }

        /// <summary>
        /// A record's IsExpanded was set to false.
        /// </summary>
        public event EventHandler<RecordCollapsedEventArgs> RecordCollapsed;

        /// <summary>
        /// A record's IsExpanded was set to true.
        /// </summary>
        public event EventHandler<RecordExpandedEventArgs> RecordExpanded;

        internal void OnRecordExpandedChanged(Record record)
        {
            if (record.IsExpanded)
            {
                var handler = RecordExpanded;
                if (handler != null) handler(this, new RecordExpandedEventArgs(record));
            }
            else
            {
                var handler = RecordCollapsed;
                if (handler != null) handler(this, new RecordCollapsedEventArgs(record));
            }
        }

        /// <summary>
        /// Called once per field layout, when it has taken its fields from the first data item.
        /// </summary>
        protected virtual void OnFieldLayoutInitialized(FieldLayoutInitializedEventArgs args)
        {
        }

        #region Customizations

        /// <summary>
        /// The field order and visibility of every initialized field layout, as XML.
        /// </summary>
        public string SaveCustomizations()
        {
            return CreateCustomizations().ToString(SaveOptions.DisableFormatting);
        }

        /// <summary>
        /// The XML of SaveCustomizations(); the flag asks for every kind of customization, which
        /// is all this stand-in keeps anyway.
        /// </summary>
        public string SaveCustomizations(bool allCustomizations)
        {
            return SaveCustomizations();
        }

        /// <summary>
        /// Applies XML made by SaveCustomizations, leaving out the kinds of customization named by
        /// ignored (None applies all of them). Malformed text throws XmlException.
        /// </summary>
        public void LoadCustomizations(string customizations, CustomizationType ignored)
        {
            if (ignored == CustomizationType.All) return;
            LoadCustomizations(customizations);
        }

        /// <summary>
        /// Writes the XML of SaveCustomizations to the stream.
        /// </summary>
        public void SaveCustomizations(Stream stream)
        {
            if (stream == null) throw new ArgumentNullException("stream");
            using (var writer = XmlWriter.Create(stream, new XmlWriterSettings { Encoding = new UTF8Encoding(false), CloseOutput = false }))
            {
                CreateCustomizations().Save(writer);
            }
        }

        /// <summary>
        /// Applies XML made by SaveCustomizations: fields found by name take the saved visibility
        /// and order. Malformed text throws XmlException.
        /// </summary>
        public void LoadCustomizations(string customizations)
        {
            ApplyCustomizations(XDocument.Parse(customizations).Root);
        }

        /// <summary>
        /// Applies the customization XML read from the stream; an empty or malformed stream
        /// throws XmlException.
        /// </summary>
        public void LoadCustomizations(Stream stream)
        {
            if (stream == null) throw new ArgumentNullException("stream");
            ApplyCustomizations(XDocument.Load(stream).Root);
        }

        /// <summary>
        /// For All, puts every initialized layout's fields back in the order and visibility they
        /// had when the layout was initialized.
        /// </summary>
        public void ClearCustomizations(CustomizationType customizations)
        {
            // Field extents are not kept (no grid is drawn), so only All has anything to clear.
            if (customizations != CustomizationType.All) return;
            foreach (var layout in _fieldLayouts) layout.ClearCustomizations();
        }

        private XElement CreateCustomizations()
        {
            var root = new XElement("customizations");
            for (int i = 0; i < _fieldLayouts.Count; i++)
            {
                var layout = _fieldLayouts[i];
                if (!layout.IsInitialized) continue;
                root.Add(new XElement("fieldLayout",
                    new XAttribute("index", i),
                    layout.Fields.Select(f => new XElement("field",
                        new XAttribute("name", f.Name ?? string.Empty),
                        new XAttribute("visibility", f.Visibility)))));
            }
            return root;
        }

        private void ApplyCustomizations(XElement root)
        {
            if (root == null || root.Name != "customizations") throw new XmlException("Not a customizations document.");
            foreach (var layoutElement in root.Elements("fieldLayout"))
            {
                int index;
                if (!int.TryParse((string)layoutElement.Attribute("index"), out index)) continue;
                if (index < 0 || index >= _fieldLayouts.Count) continue;
                var fields = _fieldLayouts[index].Fields;
                int position = 0;
                foreach (var fieldElement in layoutElement.Elements("field"))
                {
                    var field = fields.Find((string)fieldElement.Attribute("name"));
                    if (field == null) continue;
                    Visibility visibility;
                    if (Enum.TryParse((string)fieldElement.Attribute("visibility"), out visibility))
                        field.Visibility = visibility;
                    int current = fields.IndexOf(field);
                    if (current != position) fields.Move(current, position);
                    position++;
                }
            }
        }

        #endregion

        #region Records and summaries

        /// <summary>
        /// The records shown in the grid's view. No grid is drawn and nothing scrolls out of
        /// view, so these are all the records (header records are never made).
        /// </summary>
        public Record[] GetRecordsInView(bool recordsInViewOnly)
        {
            return _records.ToArray();
        }

        /// <summary>
        /// The data record showing dataItem, or null.
        /// </summary>
        public DataRecord GetRecordFromDataItem(object dataItem, bool recursive)
        {
            return _records.OfType<DataRecord>().FirstOrDefault(r => Equals(r.DataItem, dataItem));
        }

        /// <summary>
        /// Scrolls record into view: every record is in view here, so this only tells whether the
        /// record is one of this grid's.
        /// </summary>
        public bool BringRecordIntoView(Record record)
        {
            return record != null && _records.Contains(record);
        }

        /// <summary>
        /// While XAML sets the grid up, records wait, so that field layouts declared in XAML are
        /// in place before the first data item meets them.
        /// </summary>
        public override void BeginInit()
        {
            base.BeginInit();
            _initializing = true;
        }

        public override void EndInit()
        {
            _initializing = false;
            RefreshRecords();
            base.EndInit();
        }

        private void OnDataSourceChanged(IEnumerable oldValue, IEnumerable newValue)
        {
            var oldNotify = oldValue as INotifyCollectionChanged;
            if (oldNotify != null) oldNotify.CollectionChanged -= OnSourceCollectionChanged;
            var newNotify = newValue as INotifyCollectionChanged;
            if (newNotify != null) newNotify.CollectionChanged += OnSourceCollectionChanged;

            RefreshRecords();

            var handler = DataSourceChanged;
            if (handler != null) handler(this, new RoutedPropertyChangedEventArgs<IEnumerable>(oldValue, newValue));
        }

        private void OnSourceCollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            RefreshRecords();
        }

        /// <summary>
        /// Makes the records anew from the current items: every item goes into the first field
        /// layout (made when there is none), sorted by that layout's SortedFields. Records that
        /// already showed an item are kept. The selection is cleared and summaries recalculated.
        /// </summary>
        private void RefreshRecords()
        {
            if (_initializing) return;
            IEnumerable source = DataSource ?? _dataItems;
            var items = source.Cast<object>().ToList();
            var previous = _records.OfType<DataRecord>().ToList();
            var records = new List<Record>();
            var made = new List<Record>();

            if (items.Count > 0)
            {
                if (_fieldLayouts.Count == 0) _fieldLayouts.Add(new FieldLayout());
                var layout = _fieldLayouts[0];
                bool initialized = false;
                if (!layout.IsInitialized)
                {
                    layout.Initialize(items[0]);
                    initialized = true;
                }

                foreach (var item in items)
                {
                    var record = previous.FirstOrDefault(r => ReferenceEquals(r.DataItem, item) && r.FieldLayout == layout);
                    if (record != null) previous.Remove(record);
                    if (record == null)
                    {
                        record = new DataRecord(layout, item);
                        made.Add(record);
                    }
                    records.Add(record);
                }
                records = Sort(records, layout);

                if (initialized) OnFieldLayoutInitialized(new FieldLayoutInitializedEventArgs(layout));
            }

            _records.Reset(records);
            if (ActiveDataItem != null && !items.Contains(ActiveDataItem)) SetCurrentValue(ActiveDataItemProperty, null);
            _selectedItems.Records.Clear();
            _selectedItems.Cells.Clear();
            CalculateSummaries();

            var initializeRecord = InitializeRecord;
            if (initializeRecord != null)
            {
                foreach (var record in made) initializeRecord(this, new InitializeRecordEventArgs(record));
            }
        }

        private static List<Record> Sort(List<Record> records, FieldLayout layout)
        {
            IOrderedEnumerable<Record> sorted = null;
            foreach (var description in layout.SortedFields)
            {
                var field = layout.Fields.Find(description.FieldName);
                if (field == null) continue;
                Func<Record, object> key = r => ((DataRecord)r).GetCell(field).Value;
                bool descending = description.Direction == ListSortDirection.Descending;
                if (sorted == null)
                    sorted = descending ? records.OrderByDescending(key, Comparer<object>.Default) : records.OrderBy(key, Comparer<object>.Default);
                else
                    sorted = descending ? sorted.ThenByDescending(key, Comparer<object>.Default) : sorted.ThenBy(key, Comparer<object>.Default);
            }
            return sorted == null ? records : sorted.ToList();
        }

        /// <summary>
        /// Runs each summary definition that has a calculator over the data records of its layout
        /// that are not filtered out, and raises SummaryResultChanged for each result.
        /// </summary>
        internal void CalculateSummaries()
        {
            foreach (var layout in _fieldLayouts)
            {
                foreach (var definition in layout.SummaryDefinitions.ToList())
                {
                    var calculator = definition.Calculator;
                    var field = layout.Fields.Find(definition.SourceFieldName);
                    if (calculator == null || field == null) continue;
                    if (!calculator.CanProcessDataType(field.DataType)) continue;

                    SummaryResult result;
                    if (!_summaryResults.TryGetValue(definition, out result))
                    {
                        result = new SummaryResult(definition, field);
                        _summaryResults.Add(definition, result);
                    }
                    result.SourceField = field;

                    calculator.BeginCalculation(result);
                    foreach (var record in _records.OfType<DataRecord>())
                    {
                        if (record.FieldLayout != layout || record.IsFilteredOut == true) continue;
                        calculator.Aggregate(record.GetCell(field).Value, result, record);
                    }
                    result.Value = calculator.EndCalculation(result);

                    var handler = SummaryResultChanged;
                    if (handler != null) handler(this, new SummaryResultChangedEventArgs(result));
                }
            }
        }

        #endregion
    }
}
