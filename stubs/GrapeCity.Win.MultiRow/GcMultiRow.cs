// Stand-in for the multi-row grid: a WinForms control that builds its rows from a template and a data source and shows them in a DataGridView.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace GrapeCity.Win.MultiRow
{
	/// <summary>
	/// A grid whose rows are copies of its <see cref="Template" />'s row. Bound to a
	/// <see cref="DataSource" />, it holds one row per item and its cells read and write the items'
	/// fields; unbound, rows are added with <c>Rows.Add</c>. The rows are shown in a DataGridView,
	/// one column per cell of the template row (captions from the header cell above it), and the
	/// footer cells' values in a line below.
	/// </summary>
	public class GcMultiRow : UserControl, ISupportInitialize
	{
		private readonly DataGridView _view;
		private readonly Label _footer;
		private readonly RowCollection _rows;
		private readonly ColumnHeaderSectionCollection _columnHeaders = new ColumnHeaderSectionCollection ();
		private readonly ColumnFooterSectionCollection _columnFooters = new ColumnFooterSectionCollection ();
		private Template _template;
		private object _dataSource;
		private IList _list;
		private IBindingList _bindingList;
		private int[] _columnCells = new int[0];
		private Cell[] _headerCells = new Cell[0];
		private string _sortedCellName;
		private bool _sortedDescending;
		private bool _readOnly;

		public GcMultiRow ()
		{
			_rows = new RowCollection (this);
			Columns = new ColumnCollection (this);
			_view = new DataGridView {
				Dock = DockStyle.Fill,
				VirtualMode = true,
				AllowUserToAddRows = false,
				AllowUserToDeleteRows = false,
				AllowUserToResizeRows = false,
				RowHeadersVisible = false,
				BorderStyle = BorderStyle.None,
				BackgroundColor = SystemColors.Window,
				ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing,
			};
			_footer = new Label {
				Dock = DockStyle.Bottom,
				Visible = false,
				TextAlign = ContentAlignment.MiddleLeft,
			};
			Controls.Add (_view);
			Controls.Add (_footer);

			_view.CellValueNeeded += OnViewCellValueNeeded;
			_view.CellValuePushed += OnViewCellValuePushed;
			_view.CellFormatting += OnViewCellFormatting;
			_view.CellBeginEdit += OnViewCellBeginEdit;
			_view.CellContentClick += OnViewCellContentClick;
			_view.CellDoubleClick += OnViewCellDoubleClick;
			_view.CellMouseUp += OnViewCellMouseUp;
			_view.CurrentCellDirtyStateChanged += OnViewCurrentCellDirtyStateChanged;
			_view.SelectionChanged += (sender, e) => OnSelectionChanged (e);
			_view.ColumnHeaderMouseClick += OnViewColumnHeaderMouseClick;
			_view.KeyDown += (sender, e) => OnKeyDown (e);
			_view.DataError += (sender, e) => e.ThrowException = false;
		}

		// The designer brackets its property settings with BeginInit and EndInit; every setting applies at once.
		void ISupportInitialize.BeginInit ()
		{
		}

		void ISupportInitialize.EndInit ()
		{
		}

		#region Events

		public event EventHandler<CellEventArgs> CellContentClick;

		public event EventHandler<CellEventArgs> CellDoubleClick;

		public event EventHandler<CellMouseEventArgs> CellMouseUp;

		public event EventHandler<CellFormattingEventArgs> CellFormatting;

		public event EventHandler<CellEditedFormattedValueChangedEventArgs> CellEditedFormattedValueChanged;

		public event EventHandler SelectionChanged;

		public event EventHandler<RowsAddedEventArgs> RowsAdded;

		public event EventHandler<RowsRemovedEventArgs> RowsRemoved;

		protected virtual void OnSelectionChanged (EventArgs e)
		{
			SelectionChanged?.Invoke (this, e);
		}

		#endregion

		#region Layout and data

		/// <summary>The layout of the rows, headers and footers.</summary>
		[DefaultValue (null)]
		public Template Template {
			get { return _template; }
			set {
				_template = value;
				CopySections ();
				BuildColumns ();
				RebuildRows ();
			}
		}

		/// <summary>The data the rows show: a list, a list source (DataTable, BindingSource) or null.</summary>
		[DefaultValue (null), AttributeProvider (typeof (IListSource))]
		public object DataSource {
			get { return _dataSource; }
			set {
				_dataSource = value;
				Bind ();
			}
		}

		public RowCollection Rows {
			get { return _rows; }
		}

		[Browsable (false)]
		public int RowCount {
			get { return _rows.Count; }
		}

		/// <summary>The grid's copies of the template's header sections.</summary>
		[Browsable (false)]
		public ColumnHeaderSectionCollection ColumnHeaders {
			get { return _columnHeaders; }
		}

		/// <summary>The grid's copies of the template's footer sections.</summary>
		[Browsable (false)]
		public ColumnFooterSectionCollection ColumnFooters {
			get { return _columnFooters; }
		}

		/// <summary>The columns shown, one per cell of the template row, by cell name.</summary>
		[Browsable (false)]
		public ColumnCollection Columns { get; }

		#endregion

		#region Current cell

		/// <summary>The row of the current cell, or null.</summary>
		[Browsable (false)]
		public Row CurrentRow {
			get {
				var position = CurrentCellPosition;
				return position.RowIndex >= 0 && position.RowIndex < _rows.Count ? _rows[position.RowIndex] : null;
			}
		}

		/// <summary>The current cell, or null.</summary>
		[Browsable (false)]
		public Cell CurrentCell {
			get {
				var row = CurrentRow;
				var index = CurrentCellPosition.CellIndex;
				return row != null && index >= 0 && index < row.Cells.Count ? row.Cells[index] : null;
			}
		}

		/// <summary>
		/// Where the current cell is; RowIndex -1 when there is none. Setting a row index of -1 clears
		/// the current cell; a position outside the rows or cells throws ArgumentException.
		/// </summary>
		[Browsable (false)]
		public CellPosition CurrentCellPosition {
			get {
				var current = _view.CurrentCell;
				if (current == null || current.RowIndex < 0 || current.RowIndex >= _rows.Count) return new CellPosition (-1, -1);
				return new CellPosition (current.RowIndex, current.ColumnIndex < _columnCells.Length ? _columnCells[current.ColumnIndex] : -1);
			}
			set {
				if (value.RowIndex == -1) {
					_view.CurrentCell = null;
					return;
				}
				var column = Array.IndexOf (_columnCells, value.CellIndex);
				if (value.RowIndex < 0 || value.RowIndex >= _rows.Count || column < 0 || value.RowIndex >= _view.RowCount) {
					throw new ArgumentException ("The CellPosition (" + value.RowIndex + ", " + value.CellIndex + ") is not in the grid.", nameof (value));
				}
				if (!_view.Columns[column].Visible) column = FirstVisibleColumn ();
				if (column >= 0) _view.CurrentCell = _view[column, value.RowIndex];
			}
		}

		/// <summary>Commits the text being edited into the cell's value.</summary>
		public bool CommitEdit ()
		{
			return _view.CommitEdit (DataGridViewDataErrorContexts.Commit);
		}

		/// <summary>Ends editing, keeping the edited value.</summary>
		public bool EndEdit ()
		{
			return _view.EndEdit ();
		}

		/// <summary>The value being typed into <paramref name="cell" />, when it is being edited.</summary>
		internal bool TryGetEditingValue (Cell cell, out object value)
		{
			value = null;
			var current = _view.CurrentCell;
			if (current == null || !_view.IsCurrentCellInEditMode) return false;
			if (current.RowIndex != cell.RowIndex || current.ColumnIndex >= _columnCells.Length || _columnCells[current.ColumnIndex] != cell.CellIndex) return false;
			value = current.EditedFormattedValue;
			return true;
		}

		#endregion

		#region Behaviour settings

		/// <summary>Whether no cell can be edited.</summary>
		[DefaultValue (false)]
		public bool ReadOnly {
			get { return _readOnly; }
			set {
				_readOnly = value;
				_view.ReadOnly = value;
				UpdateColumnReadOnly ();
			}
		}

		[DefaultValue (true)]
		public bool MultiSelect {
			get { return _view.MultiSelect; }
			set { _view.MultiSelect = value; }
		}

		[DefaultValue (ScrollBars.Both)]
		public ScrollBars ScrollBars {
			get { return _view.ScrollBars; }
			set { _view.ScrollBars = value; }
		}

		/// <summary>Kept; rows are added through Rows.Add or the data source.</summary>
		public bool AllowUserToAddRows { get; set; }

		/// <summary>Kept; rows are removed through the data source.</summary>
		public bool AllowUserToDeleteRows { get; set; }

		[DefaultValue (true)]
		public bool AllowUserToResize {
			get { return _view.AllowUserToResizeColumns; }
			set { _view.AllowUserToResizeColumns = value; }
		}

		public bool AllowUserToZoom { get; set; }

		public bool AllowClipboard {
			get { return _view.ClipboardCopyMode != DataGridViewClipboardCopyMode.Disable; }
			set { _view.ClipboardCopyMode = value ? DataGridViewClipboardCopyMode.EnableWithoutHeaderText : DataGridViewClipboardCopyMode.Disable; }
		}

		public ClipboardCopyMode ClipboardCopyMode {
			get { return AllowClipboard ? ClipboardCopyMode.EnableWithoutHeaderText : ClipboardCopyMode.Disable; }
			set { AllowClipboard = value != ClipboardCopyMode.Disable; }
		}

		public EditMode EditMode {
			get { return _view.EditMode == DataGridViewEditMode.EditOnEnter ? EditMode.EditOnEnter : EditMode.EditOnKeystrokeOrShortcutKey; }
			set { _view.EditMode = value == EditMode.EditOnEnter ? DataGridViewEditMode.EditOnEnter : DataGridViewEditMode.EditOnKeystrokeOrF2; }
		}

		/// <summary>Kept; the grid is not split.</summary>
		public SplitMode SplitMode { get; set; }

		/// <summary>How rows are selected: Row and ListBox select whole rows.</summary>
		public ViewMode ViewMode {
			get { return _viewMode; }
			set {
				_viewMode = value;
				_view.SelectionMode = value == ViewMode.Row || value == ViewMode.ListBox
					? DataGridViewSelectionMode.FullRowSelect
					: DataGridViewSelectionMode.CellSelect;
			}
		}

		private ViewMode _viewMode;

		/// <summary>Whether odd rows take AlternatingRowsDefaultCellStyle.</summary>
		public bool UseAlternatingRowsCellStyle { get; set; }

		public CellStyle AlternatingRowsDefaultCellStyle { get; set; } = new CellStyle ();

		public CellStyle ColumnHeadersDefaultHeaderCellStyle { get; set; } = new CellStyle ();

		public bool ShowCellToolTips {
			get { return _view.ShowCellToolTips; }
			set { _view.ShowCellToolTips = value; }
		}

		/// <summary>Kept; no resize tip shows.</summary>
		public ResizeMode ShowResizeTip { get; set; }

		/// <summary>Kept; the frame is the control's BorderStyle.</summary>
		public Color SingleBorderColor { get; set; }

		protected override void OnBackColorChanged (EventArgs e)
		{
			base.OnBackColorChanged (e);
			_view.BackgroundColor = BackColor;
		}

		protected override void OnContextMenuStripChanged (EventArgs e)
		{
			base.OnContextMenuStripChanged (e);
			_view.ContextMenuStrip = ContextMenuStrip;
		}

		#endregion

		#region Building

		private void CopySections ()
		{
			foreach (var section in _columnHeaders) section.Grid = null;
			foreach (var section in _columnFooters) section.Grid = null;
			_columnHeaders.Clear ();
			_columnFooters.Clear ();
			if (_template == null) return;
			foreach (var section in _template.ColumnHeaders) {
				var copy = (ColumnHeaderSection)section.Clone ();
				copy.Grid = this;
				_columnHeaders.Add (copy);
			}
			foreach (var section in _template.ColumnFooters) {
				var copy = (ColumnFooterSection)section.Clone ();
				copy.Grid = this;
				_columnFooters.Add (copy);
			}
		}

		private void BuildColumns ()
		{
			_view.Columns.Clear ();
			if (_template == null) {
				_columnCells = new int[0];
				_headerCells = new Cell[0];
				return;
			}
			var cells = _template.Row.Cells;
			// Each template cell becomes one column of a single line, ordered top to bottom and
			// then left to right by Location. MultiRow itself places a row's cells at their
			// Locations, so one record can span several lines.
			_columnCells = Enumerable.Range (0, cells.Count)
				.OrderBy (i => cells[i].Location.Y).ThenBy (i => cells[i].Location.X).ToArray ();
			_headerCells = new Cell[_columnCells.Length];
			for (var c = 0; c < _columnCells.Length; c++) {
				var cell = cells[_columnCells[c]];
				DataGridViewColumn column;
				if (cell is CheckBoxCell) {
					column = new DataGridViewCheckBoxColumn ();
				} else if (cell is ButtonCell) {
					column = new DataGridViewButtonColumn ();
				} else if (cell is RadioGroupCell radio) {
					var combo = new DataGridViewComboBoxColumn ();
					foreach (var item in radio.Items) combo.Items.Add (item?.ToString () ?? "");
					column = combo;
				} else {
					column = new DataGridViewTextBoxColumn ();
					if (cell is TextBoxCell text) ((DataGridViewTextBoxColumn)column).MaxInputLength = text.MaxLength;
				}
				column.Name = cell.Name;
				// DataGridView refuses a width under MinimumWidth (5); a template cell may be narrower.
				column.MinimumWidth = 2;
				column.Width = Math.Max (2, cell.Width);
				column.Visible = cell.Visible && cell.Width > 0;
				column.SortMode = DataGridViewColumnSortMode.Programmatic;
				_headerCells[c] = FindHeaderCell (cell);
				_view.Columns.Add (column);
			}
			_view.RowTemplate.Height = Math.Max (2, _template.Row.Height);
			var headerHeight = _columnHeaders.Sum (s => s.Height);
			_view.ColumnHeadersVisible = _columnHeaders.Count > 0;
			if (headerHeight > 4) _view.ColumnHeadersHeight = headerHeight;
			UpdateHeaderTexts ();
			UpdateColumnReadOnly ();
			UpdateFooter ();
		}

		/// <summary>The header cell above a row cell: same left edge (lowest one), else the one spanning it.</summary>
		private Cell FindHeaderCell (Cell cell)
		{
			var headers = _columnHeaders.SelectMany (s => s.Cells).Where (h => h.Visible).ToList ();
			return headers.Where (h => h.Location.X == cell.Location.X).OrderByDescending (h => h.Location.Y).FirstOrDefault ()
				?? headers.Where (h => h.Location.X <= cell.Location.X && cell.Location.X < h.Location.X + h.Width).OrderByDescending (h => h.Location.Y).FirstOrDefault ();
		}

		private void UpdateHeaderTexts ()
		{
			for (var c = 0; c < _headerCells.Length && c < _view.Columns.Count; c++) {
				// Each column shows the caption of only one header cell, the one FindHeaderCell
				// picked. MultiRow draws each header section whole, with every header cell at its
				// own Location.
				_view.Columns[c].HeaderText = _headerCells[c]?.Value?.ToString () ?? "";
				_view.Columns[c].ToolTipText = _headerCells[c]?.ToolTipText ?? "";
			}
		}

		private void UpdateColumnReadOnly ()
		{
			if (_template == null) return;
			for (var c = 0; c < _columnCells.Length && c < _view.Columns.Count; c++) {
				var cell = _template.Row.Cells[_columnCells[c]];
				_view.Columns[c].ReadOnly = _readOnly || cell.ReadOnly;
			}
		}

		private void UpdateFooter ()
		{
			var texts = _columnFooters.SelectMany (s => s.Cells)
				.Where (c => c.Visible)
				.OrderBy (c => c.Location.Y).ThenBy (c => c.Location.X)
				.Select (c => c.FormattedValue?.ToString ())
				.Where (t => !string.IsNullOrEmpty (t));
			// The footer cells' formatted values are joined into one line of text in a Label.
			// MultiRow draws footer sections as cells laid out like the template.
			_footer.Text = string.Join ("    ", texts);
			_footer.Height = Math.Max (_footer.PreferredHeight, Math.Min (60, _columnFooters.Sum (s => s.Height)));
			_footer.Visible = _columnFooters.Count > 0;
		}

		private int FirstVisibleColumn ()
		{
			for (var c = 0; c < _view.Columns.Count; c++) {
				if (_view.Columns[c].Visible) return c;
			}
			return -1;
		}

		internal void OnSectionCellChanged (Section section, Cell cell)
		{
			if (section is ColumnHeaderSection) {
				UpdateHeaderTexts ();
			} else if (section is ColumnFooterSection) {
				UpdateFooter ();
			}
		}

		internal void OnRowCellValueChanged (Row row, Cell cell)
		{
			if (row.Index >= 0 && row.Index < _view.RowCount) _view.InvalidateRow (row.Index);
		}

		internal void SetColumnWidth (string cellName, int width)
		{
			var column = _view.Columns[cellName];
			if (column == null) return;
			column.Visible = width > 0;
			if (width > 0) column.Width = Math.Max (2, width);
		}

		internal int GetColumnWidth (string cellName)
		{
			var column = _view.Columns[cellName];
			return column == null || !column.Visible ? 0 : column.Width;
		}

		#endregion

		#region Rows

		private void Bind ()
		{
			if (_bindingList != null) _bindingList.ListChanged -= OnListChanged;
			_bindingList = null;
			_list = _dataSource == null ? null : ListBindingHelper.GetList (_dataSource) as IList;
			_bindingList = _list as IBindingList;
			if (_bindingList != null) _bindingList.ListChanged += OnListChanged;
			RebuildRows ();
		}

		internal bool IsBound {
			get { return _list != null; }
		}

		internal Row CreateRow (object item)
		{
			var row = (Row)_template.Row.Clone ();
			row.Grid = this;
			row.DataBoundItem = item;
			return row;
		}

		private void RebuildRows ()
		{
			var removed = _rows.Count;
			_rows.ClearItems ();
			SyncView ();
			if (removed > 0) RowsRemoved?.Invoke (this, new RowsRemovedEventArgs (0, removed));
			if (_list == null || _template == null) return;
			foreach (var item in _list) {
				_rows.InsertRow (_rows.Count, CreateRow (item));
			}
			SyncView ();
			if (_rows.Count > 0) RowsAdded?.Invoke (this, new RowsAddedEventArgs (0, _rows.Count));
		}

		private void OnListChanged (object sender, ListChangedEventArgs e)
		{
			if (_template == null) return;
			switch (e.ListChangedType) {
			case ListChangedType.ItemAdded:
				if (e.NewIndex >= 0 && e.NewIndex < _list.Count && e.NewIndex <= _rows.Count) {
					_rows.InsertRow (e.NewIndex, CreateRow (_list[e.NewIndex]));
					SyncView ();
					RowsAdded?.Invoke (this, new RowsAddedEventArgs (e.NewIndex, 1));
				} else {
					RebuildRows ();
				}
				break;
			case ListChangedType.ItemDeleted:
				if (e.NewIndex >= 0 && e.NewIndex < _rows.Count) {
					_rows.RemoveRow (e.NewIndex);
					SyncView ();
					RowsRemoved?.Invoke (this, new RowsRemovedEventArgs (e.NewIndex, 1));
				} else {
					RebuildRows ();
				}
				break;
			case ListChangedType.ItemChanged:
				if (e.NewIndex >= 0 && e.NewIndex < _view.RowCount) _view.InvalidateRow (e.NewIndex);
				break;
			default:
				RebuildRows ();
				break;
			}
		}

		/// <summary>Adds an unbound row made from the template; returns its index.</summary>
		internal int AddRow ()
		{
			if (IsBound) throw new InvalidOperationException ("Rows cannot be added to a grid bound to a data source.");
			if (_template == null) throw new InvalidOperationException ("The grid has no template to make a row from.");
			var index = _rows.Count;
			_rows.InsertRow (index, CreateRow (null));
			SyncView ();
			RowsAdded?.Invoke (this, new RowsAddedEventArgs (index, 1));
			return index;
		}

		/// <summary>Removes every unbound row.</summary>
		internal void ClearRows ()
		{
			if (IsBound) throw new InvalidOperationException ("Rows of a grid bound to a data source are cleared through the data source.");
			var removed = _rows.Count;
			_rows.ClearItems ();
			SyncView ();
			if (removed > 0) RowsRemoved?.Invoke (this, new RowsRemovedEventArgs (0, removed));
		}

		private void SyncView ()
		{
			if (_view.ColumnCount == 0) return;
			if (_view.RowCount != _rows.Count) {
				if (_view.IsCurrentCellInEditMode) _view.CancelEdit ();
				_view.RowCount = _rows.Count;
			}
			_view.Invalidate ();
		}

		/// <summary>The cell the rows were last sorted by, or null.</summary>
		[Browsable (false)]
		public string SortedCellName {
			get { return _sortedCellName; }
		}

		/// <summary>The order of the last sort, or None.</summary>
		[Browsable (false)]
		public SortOrder SortOrder {
			get { return _sortedCellName == null ? SortOrder.None : _sortedDescending ? SortOrder.Descending : SortOrder.Ascending; }
		}

		/// <summary>Raised after the rows are sorted (a header click or <see cref="Sort" />).</summary>
		public event EventHandler Sorted;

		/// <summary>Sorts the rows by a cell of the template row.</summary>
		public void Sort (string cellName, SortOrder order)
		{
			SortBy (cellName, order == SortOrder.Descending);
		}

		private void SortBy (string cellName, bool descending)
		{
			var index = _template.Row.Cells.IndexOf (_template.Row.Cells.FirstOrDefault (c => c.Name == cellName));
			if (index < 0) return;
			_sortedDescending = descending;
			_sortedCellName = cellName;
			var field = _template.Row.Cells[index].DataField;
			var property = _bindingList != null && _bindingList.SupportsSorting && !string.IsNullOrEmpty (field)
				? ListBindingHelper.GetListItemProperties (_list).Find (field, true) : null;
			if (property != null) {
				_bindingList.ApplySort (property, _sortedDescending ? ListSortDirection.Descending : ListSortDirection.Ascending);
			} else {
				_rows.Sort (index, _sortedDescending);
				_view.Invalidate ();
			}
			Sorted?.Invoke (this, EventArgs.Empty);
		}

		#endregion

		#region View events

		private Cell CellAt (int rowIndex, int columnIndex)
		{
			if (rowIndex < 0 || rowIndex >= _rows.Count || columnIndex < 0 || columnIndex >= _columnCells.Length) return null;
			return _rows[rowIndex].Cells[_columnCells[columnIndex]];
		}

		private int CellIndexAt (int columnIndex)
		{
			return columnIndex >= 0 && columnIndex < _columnCells.Length ? _columnCells[columnIndex] : -1;
		}

		private string CellNameAt (int columnIndex)
		{
			var index = CellIndexAt (columnIndex);
			return index >= 0 && _template != null ? _template.Row.Cells[index].Name : "";
		}

		private void OnViewCellValueNeeded (object sender, DataGridViewCellValueEventArgs e)
		{
			var cell = CellAt (e.RowIndex, e.ColumnIndex);
			if (cell == null) return;
			var value = cell.FormattedValue;
			if (CellFormatting != null) {
				// The handler gets the cell's value (DBNull for a null field) and may replace it; a
				// replaced value is formatted like a cell value.
				var raw = cell.Value;
				var args = new CellFormattingEventArgs (e.RowIndex, cell.CellIndex, cell.Name, raw);
				CellFormatting (this, args);
				if (!ReferenceEquals (args.Value, raw)) value = Cell.Format (args.Value, cell.Section?.EffectiveStyle (cell) ?? cell.Style);
			}
			if (cell is RadioGroupCell radio) {
				var i = value is int n ? n : -1;
				value = i >= 0 && i < radio.Items.Count ? radio.Items[i]?.ToString () : null;
			}
			e.Value = value;
		}

		private void OnViewCellValuePushed (object sender, DataGridViewCellValueEventArgs e)
		{
			var cell = CellAt (e.RowIndex, e.ColumnIndex);
			if (cell == null) return;
			if (cell is RadioGroupCell radio) {
				cell.Value = radio.Items.IndexOf (e.Value);
			} else if (cell is CheckBoxCell) {
				cell.Value = CheckBoxCell.ToBoolean (e.Value);
			} else {
				cell.Value = cell.ParseEdited (e.Value);
			}
		}

		private void OnViewCellFormatting (object sender, DataGridViewCellFormattingEventArgs e)
		{
			var cell = CellAt (e.RowIndex, e.ColumnIndex);
			if (cell == null) return;
			var style = UseAlternatingRowsCellStyle && e.RowIndex % 2 == 1
				? (cell.Style ?? new CellStyle ()).Over (AlternatingRowsDefaultCellStyle).Over (cell.Section.DefaultCellStyle)
				: cell.Section.EffectiveStyle (cell);
			var back = cell.Enabled ? (style.BackColor.IsEmpty ? cell.Section.BackColor : style.BackColor) : (style.DisabledBackColor.IsEmpty ? SystemColors.Control : style.DisabledBackColor);
			var fore = cell.Enabled ? style.ForeColor : (style.DisabledForeColor.IsEmpty ? SystemColors.GrayText : style.DisabledForeColor);
			if (!back.IsEmpty && back != Color.Transparent) e.CellStyle.BackColor = back;
			if (!fore.IsEmpty) e.CellStyle.ForeColor = fore;
			if (!style.SelectionBackColor.IsEmpty) e.CellStyle.SelectionBackColor = style.SelectionBackColor;
			if (!style.SelectionForeColor.IsEmpty) e.CellStyle.SelectionForeColor = style.SelectionForeColor;
			if (style.Font != null) e.CellStyle.Font = style.Font;
			if (style.Padding != Padding.Empty) e.CellStyle.Padding = style.Padding;
			if (style.WordWrap != MultiRowTriState.NotSet) e.CellStyle.WrapMode = style.WordWrap == MultiRowTriState.True ? DataGridViewTriState.True : DataGridViewTriState.False;
			switch (style.TextAlign) {
			case MultiRowContentAlignment.TopLeft: e.CellStyle.Alignment = DataGridViewContentAlignment.TopLeft; break;
			case MultiRowContentAlignment.TopCenter: e.CellStyle.Alignment = DataGridViewContentAlignment.TopCenter; break;
			case MultiRowContentAlignment.TopRight: e.CellStyle.Alignment = DataGridViewContentAlignment.TopRight; break;
			case MultiRowContentAlignment.MiddleLeft: e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft; break;
			case MultiRowContentAlignment.MiddleCenter: e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter; break;
			case MultiRowContentAlignment.MiddleRight: e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleRight; break;
			case MultiRowContentAlignment.BottomLeft: e.CellStyle.Alignment = DataGridViewContentAlignment.BottomLeft; break;
			}
		}

		private void OnViewCellBeginEdit (object sender, DataGridViewCellCancelEventArgs e)
		{
			var cell = CellAt (e.RowIndex, e.ColumnIndex);
			if (cell == null || _readOnly || cell.ReadOnly || !cell.Enabled) e.Cancel = true;
		}

		private void OnViewCellContentClick (object sender, DataGridViewCellEventArgs e)
		{
			var cell = CellAt (e.RowIndex, e.ColumnIndex);
			if (cell == null || !cell.Enabled) return;
			CellContentClick?.Invoke (this, new CellEventArgs (e.RowIndex, cell.CellIndex, cell.Name));
		}

		private void OnViewCellDoubleClick (object sender, DataGridViewCellEventArgs e)
		{
			CellDoubleClick?.Invoke (this, new CellEventArgs (e.RowIndex, CellIndexAt (e.ColumnIndex), CellNameAt (e.ColumnIndex)));
		}

		private void OnViewCellMouseUp (object sender, DataGridViewCellMouseEventArgs e)
		{
			CellMouseUp?.Invoke (this, new CellMouseEventArgs (e.RowIndex, CellIndexAt (e.ColumnIndex), CellNameAt (e.ColumnIndex), e));
		}

		private void OnViewCurrentCellDirtyStateChanged (object sender, EventArgs e)
		{
			var current = _view.CurrentCell;
			if (current == null || !_view.IsCurrentCellDirty) return;
			CellEditedFormattedValueChanged?.Invoke (this, new CellEditedFormattedValueChangedEventArgs (current.RowIndex, CellIndexAt (current.ColumnIndex), CellNameAt (current.ColumnIndex)));
		}

		private void OnViewColumnHeaderMouseClick (object sender, DataGridViewCellMouseEventArgs e)
		{
			if (e.Button != MouseButtons.Left || e.ColumnIndex < 0 || e.ColumnIndex >= _headerCells.Length) return;
			if (!(_headerCells[e.ColumnIndex] is ColumnHeaderCell header) || header.SortMode != SortMode.Automatic) return;
			var name = header.SortCellName;
			if (string.IsNullOrEmpty (name) && header.SortCellIndex >= 0 && header.SortCellIndex < _template.Row.Cells.Count) {
				name = _template.Row.Cells[header.SortCellIndex].Name;
			}
			if (string.IsNullOrEmpty (name)) name = CellNameAt (e.ColumnIndex);
			SortBy (name, _sortedCellName == name && !_sortedDescending);
		}

		#endregion
	}

	/// <summary>The rows of a grid.</summary>
	public sealed class RowCollection : IEnumerable<Row>
	{
		private readonly GcMultiRow _owner;
		private readonly List<Row> _rows = new List<Row> ();

		internal RowCollection (GcMultiRow owner)
		{
			_owner = owner;
		}

		public int Count {
			get { return _rows.Count; }
		}

		public Row this[int index] {
			get { return _rows[index]; }
		}

		/// <summary>Adds a row made from the template to an unbound grid; returns its index.</summary>
		public int Add ()
		{
			return _owner.AddRow ();
		}

		/// <summary>Removes every row of an unbound grid.</summary>
		public void Clear ()
		{
			_owner.ClearRows ();
		}

		public IEnumerator<Row> GetEnumerator ()
		{
			return _rows.ToList ().GetEnumerator ();
		}

		IEnumerator IEnumerable.GetEnumerator ()
		{
			return GetEnumerator ();
		}

		internal void InsertRow (int index, Row row)
		{
			_rows.Insert (index, row);
			Renumber (index);
		}

		internal void RemoveRow (int index)
		{
			_rows[index].Grid = null;
			_rows[index].Index = -1;
			_rows.RemoveAt (index);
			Renumber (index);
		}

		internal void ClearItems ()
		{
			foreach (var row in _rows) {
				row.Grid = null;
				row.Index = -1;
			}
			_rows.Clear ();
		}

		internal void Sort (int cellIndex, bool descending)
		{
			var sorted = _rows.OrderBy (r => r.Cells[cellIndex].Value, NullFirstComparer.Instance).ToList ();
			if (descending) sorted.Reverse ();
			_rows.Clear ();
			_rows.AddRange (sorted);
			Renumber (0);
		}

		private void Renumber (int from)
		{
			for (var i = from; i < _rows.Count; i++) {
				_rows[i].Index = i;
			}
		}

		private sealed class NullFirstComparer : IComparer<object>
		{
			public static readonly NullFirstComparer Instance = new NullFirstComparer ();

			public int Compare (object x, object y)
			{
				if (x == null) return y == null ? 0 : -1;
				if (y == null) return 1;
				try {
					return Comparer.Default.Compare (x, y);
				} catch (ArgumentException) {
					return string.CompareOrdinal (x.ToString (), y.ToString ());
				}
			}
		}
	}

	/// <summary>The grid's columns, one per cell of the template row, found by cell name.</summary>
	public sealed class ColumnCollection
	{
		private readonly GcMultiRow _owner;

		internal ColumnCollection (GcMultiRow owner)
		{
			_owner = owner;
		}

		public Column this[string cellName] {
			get { return new Column (_owner, cellName); }
		}
	}

	/// <summary>The column of one template cell; a width of 0 hides it.</summary>
	public sealed class Column
	{
		private readonly GcMultiRow _owner;

		internal Column (GcMultiRow owner, string cellName)
		{
			_owner = owner;
			Name = cellName;
		}

		public string Name { get; }

		public int Width {
			get { return _owner.GetColumnWidth (Name); }
			set { _owner.SetColumnWidth (Name, value); }
		}
	}
}
