/*
 * Base WinForms form for the quick slip entry screens. It holds the order on display, an original
 * list and a filtered list of OrderRow items, and a Current row used for paging, plus the customer
 * and payment controls that a derived form supplies through SetControls. A map control and a
 * stop-at grid are created on demand inside tlpMain and take turns with the account and payment
 * controls. Their property setters move event handlers so that map-load, stop-at close, table
 * change and search events come back to this form. Route search uses the receipt address as start,
 * the stop-at addresses as waypoints and the deliver address as goal. Most state and data methods
 * are empty virtual hooks for derived forms, and OnLoad rescales tlpMain to percentages and for
 * DPI.
 */
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Common;
using Belmeren.Tools.Controls2;

namespace Belmeren.Mivetia.Order2
{
    #region Class：BaseOrderForm2

    /// <summary>
    /// 快速伝票入力画面の基底クラスです。
    /// </summary>
    public class BaseOrderForm2 : BaseForm
    {
        protected bool _closeFunction;
        /// <summary>
        /// Created in the constructor and disposed in Dispose, so one instance lives as long as the
        /// form.
        /// </summary>
        protected OrderMediator _mediator;
        protected Regular _regular = new Regular();
        /// <summary>
        /// Handed to a newly created StopAtControl in SetStopAtControl(bool), so it must be set
        /// before the stop-at grid is first opened.
        /// </summary>
        protected CustomerSearchStyle _searchStyle;
        #region フィールド

        /// <summary>
        /// The page and map buttons are set only by AddPageButtons and AddMapButton. SetPageInfo,
        /// SetMapControl and SetAccountControl dereference them, so a derived form must register
        /// them first.
        /// </summary>
        private Button _btnCount;
        private Button _btnNext;
        private Button _btnPrev;
        private Button _btnMap;
        protected HistoryControl dg;
        /// <summary>
        /// When false, m_stopAtControl_DataTableChanged still updates stopInform but stops before
        /// pushing the new waypoints to the map.
        /// </summary>
        protected bool _isFixedMapSearch = true;
        protected int _oldAccountId;
        protected DateTime? _oldAccountDate;
        /// <summary>
        /// The customer and payment controls are assigned by SetControls. Route search reads
        /// m_receipt and m_deliver, and the map or account switch hides and shows m_account and
        /// m_payment.
        /// </summary>
        protected CustomerControl m_account;
        protected CustomerControl m_client;
        protected CustomerControl m_deliver;
        protected PaymentControl m_payment;
        protected CustomerControl m_receipt;

        /// <summary>
        /// 地図サーチコントロールを保持します。
        /// </summary>
        private Belmeren.dss.Map.MapControl __mapControl;

        /// <summary>
        /// 立ち寄り先を保持するコントロールを保持します。
        /// </summary>
        private StopAtControl __stopAtControl;

        /// <summary>
        /// 立ち寄り先情報表示コントロールを保持します。
        /// </summary>
        private StopAtInformControl _stopInform;

        protected TableLayoutPanel tlpMain;

        private ObservableCollection<OrderRow> _OriginOrders = null;
        /// <summary>
        /// Paging works on this list. Current is located in it by IndexOf, so Current is expected
        /// to be one of its elements.
        /// </summary>
        private ObservableCollection<OrderRow> _FilteredInOrders = null;
        private OrderRow _Current = null;
        private bool _IsUpdated = false;

        /// <summary>
        /// 表示している伝票情報を保持します。
        /// </summary>
        protected Belmeren.dss.Business.Order _order = new Belmeren.dss.Business.Order();

        #endregion

        #region イベント



        #endregion

        #region プロパティ

        /// <summary>
        /// The setter moves the MaploadComplete handler from the old control to the new one.
        /// Assigning the same control again, as SetMapControl(string) does through its ref round
        /// trip, unsubscribes and then resubscribes, so exactly one handler remains. SearchClick is
        /// attached only where a new control is created, not here.
        /// </summary>
        protected virtual Belmeren.dss.Map.MapControl _mapControl
        {
            // Synchronized locks on this instance, so the get and the set of this property never
            // run at the same time on two threads.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get { return __mapControl; }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (__mapControl != null)
                {
                    __mapControl.MaploadComplete -= this.m_mapControl_MaploadComplete;
                }
                __mapControl = value;
                if (__mapControl != null)
                {
                    __mapControl.MaploadComplete += this.m_mapControl_MaploadComplete;
                }
            }
        }

        /// <summary>
        /// The setter moves the Closed, DataTableChanged and Searched handlers to whichever control
        /// is assigned, so only the current grid reports back to this form.
        /// </summary>
        protected virtual StopAtControl _stopAtControl
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return __stopAtControl;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (__stopAtControl != null)
                {
                    __stopAtControl.Closed -= this.m_stopAtControl_Closed;
                    __stopAtControl.DataTableChanged -= this.m_stopAtControl_DataTableChanged;
                    __stopAtControl.Searched -= this.m_stopAtControl_Searched;
                }
                __stopAtControl = value;
                if (__stopAtControl != null)
                {
                    __stopAtControl.Closed += this.m_stopAtControl_Closed;
                    __stopAtControl.DataTableChanged += this.m_stopAtControl_DataTableChanged;
                    __stopAtControl.Searched += this.m_stopAtControl_Searched;
                }
            }
        }

        /// <summary>
        /// Moves ButtonShowClicked to the assigned control. That click opens the stop-at grid
        /// through m_stopat_ButtonShowClicked.
        /// </summary>
        protected virtual StopAtInformControl stopInform
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _stopInform;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_stopInform != null)
                {
                    _stopInform.ButtonShowClicked -= this.m_stopat_ButtonShowClicked;
                }
                _stopInform = value;
                if (_stopInform != null)
                {
                    _stopInform.ButtonShowClicked += this.m_stopat_ButtonShowClicked;
                }
            }
        }

        /// <summary>
        /// 入力前の伝票情報のリストを設定／取得します。
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public ObservableCollection<OrderRow> OriginOrders
        {
            get
            {
                return _OriginOrders;
            }
            set
            {
                _OriginOrders = value;
            }
        }

        /// <summary>
        /// 絞込み込み後の伝票情報のリストを設定／取得します。
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public ObservableCollection<OrderRow> FilteredInOrders
        {
            get
            {
                return _FilteredInOrders;
            }
            set
            {
                _FilteredInOrders = value;
            }
        }

        /// <summary>
        /// 入力対象の伝票情報を設定／取得します。
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public OrderRow Current
        {
            get
            {
                return _Current;
            }
            set
            {
                _Current = value;
            }
        }

        /// <summary>
        /// Currentの絞込み済リスト上の位置を表すテキストです。
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public string CurrentIndexString
        {
            get
            {
                // Gives a two-digit, one-based position and count. For example, Current at index 2
                // of 15 items gives "03 / 15". A Current not found in the list gives index -1,
                // which is shown as "00".
                if ((null == Current) || (null == FilteredInOrders))
                {
                    return "";
                }
                else
                {
                    return string.Format("{0:D2} / {1:D2}", this.FilteredInOrders.IndexOf(Current) + 1, this.FilteredInOrders.Count);
                }
            }
        }

        /// <summary>
        /// 先頭の伝票か否かを判定します。
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public bool First
        {
            get
            {
                if ((null == Current) || (null == FilteredInOrders))
                {
                    return false;
                }
                return (this.FilteredInOrders.IndexOf(Current) == 0);
            }
        }
        /// <summary>
        /// 最後尾の伝票か否かを判定します。
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public bool Last
        {
            get
            {
                if ((null == Current) || (null == FilteredInOrders))
                {
                    return false;
                }
                // IndexOf returns -1 for a Current not in the list, which equals Count - 1 only
                // when the list is empty.
                return (this.FilteredInOrders.IndexOf(Current) == this.FilteredInOrders.Count - 1);
            }
        }

        /// <summary>
        /// 伝票が削除された状態か否かを判定します。
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public bool IsDelete
        {
            get { return _order.IsDeleted; }
        }

        /// <summary>
        /// 地図コントロールが表示しているか否かを判定します。
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public bool IsShowMap
        {
            get
            {
                // False when no map has been created yet, so callers need no null check.
                if (_mapControl == null)
                {
                    return false;
                }
                else
                {
                    return _mapControl.Visible;
                }
            }
        }

        /// <summary>
        /// 入力画面より削除ボタンを押下された場合に、true を返します。
        /// </summary>
        public bool IsUpdated
        {
            get { return _IsUpdated; }
            // Can be set only by this class or derived forms. No code in this class sets it.
            protected set { _IsUpdated = value; }
        }

        public Belmeren.dss.Business.Order Order
        {
            get { return _order; }
            set { _order = value; }
        }

        /// <summary>
        /// 編集状態を取得します。
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public SlipStatus Status
        {
            get
            {
                return _order.Status;
            }
        }

        #endregion

        #region コンストラクタ

        public BaseOrderForm2()
        {
            this._mediator = new OrderMediator();
            // The form is made top-level so it can be shown as its own window.
            this.TopLevel = true;
        }

        #endregion

        #region メソッド-基本系

        /// <summary>
        /// 使用リソースを解放します。
        /// </summary>
        /// <param name="disposing"></param>
        protected override void Dispose(bool disposing)
        {
            try
            {
                // Disposes the mediator and each child control that exists. The null checks cover
                // controls that were never created, such as a map that was never opened.
                if (disposing)
                {
                    _mediator.Dispose();
                    if (dg != null) { dg.Dispose(); }
                    if (this._mapControl != null) { _mapControl.Dispose(); }
                    if (_stopAtControl != null) { _stopAtControl.Dispose(); }
                    if (m_account != null) { m_account.Dispose(); }
                    if (m_client != null) { m_client.Dispose(); }
                    if (m_deliver != null) { m_deliver.Dispose(); }
                    if (m_payment != null) { m_payment.Dispose(); }
                    if (m_receipt != null) { m_receipt.Dispose(); }
                    if (this.stopInform != null) { this.stopInform.Dispose(); }
                }
            }
            finally
            {
                // Runs in finally so the base form is disposed even if disposing a child throws.
                base.Dispose(disposing);
            }
        }

        #endregion

        #region メソッド-イベント系

        private void m_mapControl_MaploadComplete(object sender, EventArgs e)
        {
            // Brings this form back to the front with focus once the map finishes loading.
            this.Activate();
        }

        /// <summary>
        /// 地図サーチコントロールの「検索ボタン」が押下された際に実行されます。
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        protected void m_mapControl_SearchClick(object sender, System.EventArgs e)
        {
            // Searches only when both receipt and deliver addresses are non-empty. Otherwise the
            // click does nothing.
            if (!string.IsNullOrEmpty(this.m_receipt.FullAddress) &&
                !string.IsNullOrEmpty(this.m_deliver.FullAddress))
            {
                // Application-wide wait cursor. The finally block resets it even when a map call
                // throws.
                System.Windows.Forms.Application.UseWaitCursor = true;
                try
                {
                    this._mapControl.SetStartPoint(this.m_receipt.FullAddress);
                    // Waypoints come from the open stop-at grid if it exists, or else from the
                    // summary stopInform control. If neither exists, no waypoints are set.
                    if (this._stopAtControl != null)
                    {
                        _mapControl.SetStopAtPoint(_stopAtControl.GetAddresses());
                    }
                    else if (this.stopInform != null)
                    {
                        _mapControl.SetStopAtPoint(this.stopInform.GetAddresses());
                    }

                    // The search runs only if the map accepts the goal address.
                    if (this._mapControl.SetGoalPoint(this.m_deliver.FullAddress))
                    {
                        this._mapControl.Search();
                    }
                }
                finally
                {
                    System.Windows.Forms.Application.UseWaitCursor = false;
                }
            }
        }

        protected void m_stopat_ButtonShowClicked(object sender, EventArgs e)
        {
            Cursor prevCur = this.Cursor;
            this.Cursor = Cursors.WaitCursor;
            try
            {
                // The sender is cast directly, so this handler must be attached only to
                // StopAtInformControl events, as the stopInform setter does. The control's
                // IsRegular flag is passed on to the grid.
                StopAtInformControl f = (StopAtInformControl)sender;
                this.SetStopAtControl(f.IsRegular);
            }
            finally
            {
                this.Cursor = prevCur;
            }
        }

        protected void m_stopAtControl_Closed(object sender, EventArgs e)
        {
            // Does nothing if the grid was never created.
            if (_stopAtControl == null) { return; }
            Cursor prevCur = this.Cursor;
            this.Cursor = Cursors.WaitCursor;
            try
            {
                this.SuspendLayout();
                _stopAtControl.Hide();
                // The grid is hidden and the form's other controls are restored before the summary
                // receives the grid's table. This keeps the summary showing the edited rows.
                this.SetControlsVisibled(true);
                // stopInform is used without a null check, so a form that opens the stop-at grid
                // must have set stopInform.
                stopInform.Table = _stopAtControl.Table;
                stopInform.Update();
            }
            finally
            {
                this.ResumeLayout();
                this.Cursor = prevCur;
            }
        }

        protected void m_stopAtControl_DataTableChanged(object sender, EventArgs e)
        {
            if (_stopAtControl == null) { return; }
            try
            {
                this.SuspendLayout();
                // Keeps the summary control in step with every table edit, even when map updates
                // are turned off.
                stopInform.Table = _stopAtControl.Table;
                stopInform.Update();
                if (!_isFixedMapSearch)
                {
                    // Leaving here still runs ResumeLayout in the finally block.
                    return;
                }
                Belmeren.dss.Map.MapControl c = _mapControl;
                if (c == null) { return; }
                c.SetStopAtPoint(_stopAtControl.GetAddresses());
            }
            finally
            {
                this.ResumeLayout();
            }
        }

        protected void m_stopAtControl_Searched(object sender, EventArgs e)
        {
            ExecuteRouteSearch();
        }

        protected void ExecuteRouteSearch()
        {
            // Does nothing when no map exists or the map was disposed.
            if (_mapControl != null && !_mapControl.IsDisposed)
            {
                // Centering is turned off during the route setup and restored in finally, even if
                // a map call throws.
                _mapControl.Centering = false;
                try
                {
                    _mapControl.SetStartPoint(m_receipt.FullAddress);
                    // _stopAtControl is read without a null check. This method is reached from the
                    // grid's Searched event, which is wired only while a grid is assigned.
                    _mapControl.SetStopAtPoint(_stopAtControl.GetAddresses());
                    if (_mapControl.SetGoalPoint(m_deliver.FullAddress))
                    {
                        _mapControl.Search();
                    }
                }
                finally
                {
                    _mapControl.Centering = true;
                }
            }
        }

        protected override void OnClosed(EventArgs e)
        {
            // Detaches the handlers that the property setters attached, before the base class
            // raises Closed.
            if (_mapControl != null)
            {
                _mapControl.MaploadComplete -= this.m_mapControl_MaploadComplete;
            }
            if (stopInform != null)
            {
                stopInform.ButtonShowClicked -= this.m_stopat_ButtonShowClicked;
            }

            if (_stopAtControl != null)
            {
                _stopAtControl.Closed -= this.m_stopAtControl_Closed;
                _stopAtControl.DataTableChanged -= this.m_stopAtControl_DataTableChanged;
                _stopAtControl.Searched -= this.m_stopAtControl_Searched;
            }
            base.OnClosed(e);
        }

        protected override void OnLoad(EventArgs e)
        {
            // The base call comes first, so Load event handlers run before the layout adjustments
            // below.
            base.OnLoad(e);
            try
            {
                // The order matters: columns and rows are first converted to percentages of their
                // measured sizes, then children are scaled for DPI, then the stop-at grid is
                // resized.
                this.AdjustTableLayoutPanelToPercent(this.tlpMain);
                this.ScaleTableLayoutChildrenForDpi(this.tlpMain);
                this.AdjustFixedRuntimeControlsForDpi();
            }
            catch
            {
                // レイアウト補正に失敗しても画面表示は継続する。
            }
        }

        private void AdjustTableLayoutPanelToPercent(TableLayoutPanel tlp)
        {
            if (tlp == null) { return; }
            try
            {
                // Converts each column and row from its measured pixel size to a percentage of the
                // total, so the table keeps its proportions when the form resizes. For example,
                // columns of 100 and 300 px become 25% and 75%.
                int[] colWidths = tlp.GetColumnWidths();
                int totalWidth = colWidths.Sum();
                // Skipped when the total is 0 or there are fewer styles than measured columns,
                // which would otherwise cause a divide by zero or an index error.
                if (totalWidth > 0 && tlp.ColumnStyles.Count >= colWidths.Length)
                {
                    for (int i = 0; i < colWidths.Length; i++)
                    {
                        ColumnStyle cs = tlp.ColumnStyles[i];
                        cs.SizeType = SizeType.Percent;
                        cs.Width = (float)colWidths[i] / totalWidth * 100f;
                        // ColumnStyle is written back after its fields are changed, which applies
                        // the new size type and width to the panel.
                        tlp.ColumnStyles[i] = cs;
                    }
                }

                int[] rowHeights = tlp.GetRowHeights();
                int totalHeight = rowHeights.Sum();
                if (totalHeight > 0 && tlp.RowStyles.Count >= rowHeights.Length)
                {
                    for (int i = 0; i < rowHeights.Length; i++)
                    {
                        RowStyle rs = tlp.RowStyles[i];
                        rs.SizeType = SizeType.Percent;
                        rs.Height = (float)rowHeights[i] / totalHeight * 100f;
                        tlp.RowStyles[i] = rs;
                    }
                }
            }
            catch
            {
                // 個別画面のレイアウト差で失敗しても画面表示は継続する。
            }
        }

        private void ScaleTableLayoutChildrenForDpi(TableLayoutPanel tlp)
        {
            if (tlp == null) { return; }
            // The scale factor is relative to 96 DPI, and ratios within 1% of 1 are skipped. At
            // 144 DPI the ratio is 1.5, so a 4 px margin becomes 6 px and a 9 pt font becomes 13.5
            // pt. Casting to int truncates, so at 120 DPI (ratio 1.25) a 3 px margin becomes 3 px.
            float ratio = this.DeviceDpi / 96f;
            if (Math.Abs(ratio - 1f) < 0.01f) { return; }

            // Only the panel's direct children are scaled, not their nested controls.
            foreach (Control child in tlp.Controls)
            {
                try
                {
                    Padding m = child.Margin;
                    child.Margin = new Padding((int)(m.Left * ratio), (int)(m.Top * ratio), (int)(m.Right * ratio), (int)(m.Bottom * ratio));
                    Padding p = child.Padding;
                    child.Padding = new Padding((int)(p.Left * ratio), (int)(p.Top * ratio), (int)(p.Right * ratio), (int)(p.Bottom * ratio));
                    if (child.Font != null)
                    {
                        child.Font = new Font(child.Font.FontFamily, child.Font.Size * ratio, child.Font.Style, child.Font.Unit);
                    }

                    // Any child with a public int RowHeight property has it scaled through
                    // reflection, whatever its type.
                    var rowHeightProp = child.GetType().GetProperty("RowHeight");
                    if (rowHeightProp != null && rowHeightProp.PropertyType == typeof(int))
                    {
                        int h = (int)rowHeightProp.GetValue(child);
                        rowHeightProp.SetValue(child, (int)(h * ratio));
                    }
                }
                catch
                {
                    // コントロール固有の設定で失敗しても残りを継続する。
                }
            }
        }

        private void AdjustFixedRuntimeControlsForDpi()
        {
            // Runs only from OnLoad, so it resizes a stop-at grid only if one already exists at
            // load time. Grids created later by SetStopAtControl keep their designed size.
            float ratio = this.DeviceDpi / 96f;
            if (Math.Abs(ratio - 1f) < 0.01f) { return; }

            try
            {
                if (_stopAtControl != null)
                {
                    _stopAtControl.Height = (int)(_stopAtControl.Height * ratio);
                    _stopAtControl.Width = (int)(_stopAtControl.Width * ratio);
                }
            }
            catch
            {
                // 動的生成コントロールの初期化前などは調整をスキップする。
            }
        }

        /// <summary>
        /// 「変更取消」ボタンが押下された時実行されます。
        /// </summary>
        public void Cancel()
        {
            // No is the default button, so pressing Enter keeps the changes. Yes returns the form
            // to the select state through ChangeToSelect.
            if (MessageBox.Show(this, "変更を取り消して入力前の状態に戻します。よろしいですか?"
                         , "変更取消確認"
                         , MessageBoxButtons.YesNo
                         , MessageBoxIcon.None
                         , MessageBoxDefaultButton.Button2
                         ) == DialogResult.Yes)
            {
                this.ChangeToSelect();

            }
        }

        /// <summary>
        /// 確定状態へ変更します。
        /// </summary>
        public virtual void ChangeToAccept()
        {
        }

        /// <summary>
        /// 変更入力状態へ変更します。
        /// </summary>
        public virtual void ChangeToModify()
        {
        }

        /// <summary>
        /// 選択状態へ変更します。
        /// </summary>
        public virtual void ChangeToSelect()
        {
        }

        /// <summary>
        /// 入力待ち状態へ変更します。
        /// </summary>
        public virtual void ChangeToWait()
        {

        }

        /// <summary>
        /// 入力情報を初期状態に戻します。
        /// </summary>
        public virtual void Clear()
        {
        }

        protected virtual OrderRegister CreateRegister()
        {
            // Returns null in the base class. Derived forms that register orders override it.
            return null;
        }

        /// <summary>
        /// 対象の伝票を削除します。
        /// </summary>
        public virtual void DeleteOrder()
        {
        }

        /// <summary>
        /// Currentリスト上の次の伝票に移動する。
        /// </summary>
        public void MoveNext()
        {
            // Does nothing without a Current or a filtered list, or when Current is already the
            // last item. If Current is not in the list, IndexOf gives -1 and the move lands on
            // item 0.
            if (null == Current)
            {
                return;
            }
            if (null == FilteredInOrders)
            {
                return;
            }
            int index = FilteredInOrders.IndexOf(Current);
            if (index >= FilteredInOrders.Count - 1)
            {
                return;
            }
            Current = FilteredInOrders[index + 1];
            // Refreshes the counter and the Prev/Next enabled states for the new position.
            this.SetPageInfo();
        }
        /// <summary>
        /// Currentリスト上の前の伝票に移動する。
        /// </summary>
        public void MovePrevious()
        {
            if (null == Current)
            {
                return;
            }
            if (null == FilteredInOrders)
            {
                return;
            }
            int index = FilteredInOrders.IndexOf(Current);
            // index <= 0 covers both the first item and a Current that is not in the list (-1), so
            // neither case moves.
            if (index <= 0)
            {
                return;
            }
            Current = FilteredInOrders[index - 1];
            this.SetPageInfo();
        }

        /// <summary>
        /// Stores the buttons that SetPageInfo updates. They must be registered before any paging
        /// happens.
        /// </summary>
        protected void AddPageButtons(Button btnCount, Button btnPrev, Button btnNext)
        {
            this._btnCount = btnCount;
            this._btnPrev = btnPrev;
            this._btnNext = btnNext;
        }

        protected void AddMapButton(Button btnMap)
        {
            this._btnMap = btnMap;
        }

        /// <summary>
        /// 地図サーチコントロールを有効化します。
        /// </summary>
        public void SetMapControl(ref Belmeren.dss.Map.MapControl map, OperatorInfo opInfo, string caption)
        {
            // Shows the map in place of the account and payment controls. The map passed in is
            // reused unless it is null or disposed; otherwise a new one is built and placed at
            // column 3, row 0 of tlpMain, spanning 4 rows. The map in use is written back through
            // ref, and _btnMap, which must already be registered, gets the caption.
            try
            {
                this.SuspendLayout();
                if (m_account != null)
                {
                    m_account.Hide();
                }
                if (m_payment != null)
                {
                    m_payment.Hide();
                }

                this._mapControl = map;

                if (_mapControl == null || _mapControl.IsDisposed)
                {
                    _mapControl = new Belmeren.dss.Map.MapControl(opInfo)
                    {
                        Dock = DockStyle.Fill,
                        Margin = new System.Windows.Forms.Padding(0),
                    };
                    if (SystemInfo.HasInstance)
                    {
                        // A route configuration is attached only when a SystemInfo instance
                        // exists.
                        _mapControl.RouteConfig = Belmeren.dss.Map.RouteConfigFactory.Create();
                    }
                    _mapControl.SearchClick += this.m_mapControl_SearchClick;
                    // 「検索ボタン」タブオーダーを「伝票コントロール」の次にする。
                    if (m_account != null)
                    {
                        _mapControl.TabIndex = m_account.TabIndex;
                    }
                    // Added only when newly created, so a reused map keeps its existing place in
                    // the table.
                    tlpMain.Controls.Add(_mapControl, 3, 0);
                    this.tlpMain.SetRowSpan(_mapControl, 4);
                }

                _mapControl.Show();
                map = this._mapControl;
                this._btnMap.Text = caption;

                return;
            }
            catch (AxHost.InvalidActiveXStateException ex)
            {
                // A broken ActiveX install cannot be recovered from. A temporary topmost owner
                // keeps the message above other windows, and Environment.Exit(0) then ends the
                // whole process.
                MessageBox.Show(new Form() { TopMost= true }, "地図コントロールが正常にインストールされてないためエラーが発生しました。" + "\r\n\r\n" + ex.Message + "\r\n\r\n快走韋駄天は継続不能のため終了します。\r\n「快走韋駄天 地図コントロール」をアンインストールし、快走韋駄天を再起動して下さい。", "地図コントロール", System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                Environment.Exit(0);
                return;
            }
            finally
            {
                this.ResumeLayout();
            }
        }

        /// <summary>
        /// Currentが示す番号と件数を設定する。
        /// </summary>
        protected virtual void SetPageInfo()
        {
            try
            {
                // ChangeToSelect runs before the buttons are updated, so moving between orders
                // always leaves the form in the select state.
                this.ChangeToSelect();

                // For example, index 0 of 3 items disables Prev, shows "01 / 03" and enables Next.
                int current = this.FilteredInOrders.IndexOf(Current);
                this._btnPrev.Enabled = (0 < current);
                this._btnCount.Text = this.CurrentIndexString;
                this._btnNext.Enabled = (current < this.FilteredInOrders.Count - 1);
            }
            catch (Exception ex)
            {
                // Any failure, such as unregistered buttons or a null list, is shown in a message
                // box under a temporary topmost owner that is disposed afterwards, and is not
                // rethrown.
                using (var owner = new Form() { TopMost = true })
                    MessageBox.Show(owner, ex.Message, "BaseOrderForm2.SetPageInfo");
            }
        }

        /// <summary>
        /// 請求書を印刷する。
        /// </summary>
        public virtual void PrintBill()
        {
        }

        /// <summary>
        /// 新規の伝票を登録する。
        /// </summary>
        public virtual void Regist()
        {
        }

        /// <summary>
        /// 手配依頼
        /// </summary>
        public virtual void RequestTranport()
        {
        }

        /// <summary>
        /// Google Mapで道順検索サービスが起動
        /// </summary>
        public void SearchHand()
        {
            // Hands the receipt address as the start and the deliver address as the goal to
            // GoogleMaps.SearchRoute.
            Belmeren.dss.Map.GoogleMaps.SearchRoute(this.m_receipt.FullAddress, this.m_deliver.FullAddress);
        }

        /// <summary>
        /// Google Mapで道順検索を実行。
        /// </summary>
        public virtual void SearchRoute()
        {
        }

        /// <summary>
        /// 伝票情報表示コントロールを設定する。
        /// </summary>
        public void SetAccountControl(string caption)
        {
            try
            {
                this.SuspendLayout();
                // The reverse of SetMapControl: when a live map exists, it is hidden and its tab
                // position passes to m_account, with m_payment right after. m_account, m_payment
                // and _btnMap are used without null checks here.
                if (_mapControl != null && !_mapControl.IsDisposed)
                {
                    _mapControl.Hide();
                    this.m_account.TabIndex = this._mapControl.TabIndex;
                    this.m_payment.TabIndex = this._mapControl.TabIndex + 1;
                }
                m_account.Show();
                m_payment.Show();

                this._btnMap.Text = caption;
            }
            finally
            {
                this.ResumeLayout();
            }
        }

        /// <summary>
        /// Derived forms pass in their controls here. These references are the ones that route
        /// search, swapping, validation and Dispose act on.
        /// </summary>
        protected virtual void SetControls(CustomerControl account, CustomerControl client, CustomerControl deliver, PaymentControl payment, CustomerControl receipt)
        {
            m_account = account;
            m_client = client;
            m_deliver = deliver;
            m_payment = payment;
            m_receipt = receipt;
        }

        protected virtual void SetControlsVisibled(bool visible)
        {
        }

        public virtual void SetHistoryControl()
        {
        }

        /// <summary>
        /// 地図サーチコントロールを有効化します。
        /// </summary>
        /// <param name="caption">地図サーチコントロールのキャプションを表す文字列。</param>
        public virtual void SetMapControl(string caption)
        {
            Cursor prevCur = this.Cursor;
            this.Cursor = Cursors.WaitCursor;
            try
            {
                // A property cannot be passed by ref, so the map goes through a local variable and
                // is assigned back afterwards.
                Belmeren.dss.Map.MapControl tmp = this._mapControl;
                this.SetMapControl(ref tmp, OperatorInfo, caption);
                this._mapControl = tmp;
            }
            finally
            {
                this.Cursor = prevCur;
            }
        }

        protected virtual void SetOrder()
        {

        }

        /// <summary>
        /// 立ち寄り先を保持するコントロールを有効化します。
        /// </summary>
        /// <param name="isRegular"></param>
        protected virtual void SetStopAtControl(bool isRegular)
        {
            // Layout is suspended before the try and resumed in its finally block, so it is
            // balanced even if setup throws.
            this.SuspendLayout();
            Cursor prevCur = Cursor;
            this.Cursor = Cursors.WaitCursor;
            try
            {
                // Hides the form's other controls and the history control so the stop-at grid can
                // take their space.
                this.SetControlsVisibled(false);
                if (dg != null) { dg.Hide(); }
                // EventLock is set only for the duration of the grid setup below.
                stopInform.EventLock = true;

                StopAtControl sa = _stopAtControl;
                this.SetStopAtControl(ref sa, OperatorInfo, this._searchStyle);
                _stopAtControl = sa;
                _stopAtControl.IsRegular = isRegular;
                // Copies the summary's table into the grid so that editing starts from the rows
                // already shown.
                if (stopInform.Table != null)
                {
                    _stopAtControl.Table = stopInform.Table;
                }

                // The grid is tagged with the displayed order's id each time it is opened.
                _stopAtControl.OrderId = this._order.OrderId;
                stopInform.EventLock = false;
            }
            finally
            {
                this.Cursor = prevCur;
                this.ResumeLayout();
            }
        }

        public void SetStopAtControl(ref StopAtControl stopAt, OperatorInfo operatorInfo, CustomerSearchStyle searchStyle)
        {
            try
            {
                this.SuspendLayout();
                this._stopAtControl = stopAt;
                // A new grid is created only when none is passed in. It goes at column 1, row 4 of
                // tlpMain, spanning 3 columns and 3 rows. An existing grid is just shown again.
                if (_stopAtControl == null)
                {
                    _stopAtControl = new StopAtControl()
                    {
                        CustomerSearchStyle = searchStyle,
                        Dock = DockStyle.Fill,
                        OperatorInfo = operatorInfo,
                        TabIndex = 3,
                    };
                    // ここで新規にデータを作る
                    DataTable dt = _stopAtControl.Table;
                    // If the new grid has no rows yet, SetGridData fills it. Otherwise its own
                    // table is assigned back to it.
                    if (dt == null || dt.Rows.Count == 0)
                    {
                        _stopAtControl.SetGridData();
                    }
                    else
                    {
                        _stopAtControl.Table = dt;
                    }
                    tlpMain.Controls.Add(_stopAtControl, 1, 4);             // コントロール
                    tlpMain.SetColumnSpan(_stopAtControl, 3);
                    tlpMain.SetRowSpan(_stopAtControl, 3);
                }
                _stopAtControl.Show();
                // The grid in use is written back through ref, so the caller's variable matches
                // _stopAtControl.
                stopAt = _stopAtControl;
            }
            finally
            {
                this.ResumeLayout();
            }
        }

        /// <summary>
        /// 依頼主と集荷先を入換えする。
        /// </summary>
        public virtual void SwapClientRecipt()
        {
            // After the swap, the map start point is refreshed only for a fixed receipt. Unlike
            // SwapReciptDeliver, no new search is started.
            this.m_client.Swap(this.m_receipt);
            if (this.m_receipt.EditState == EditState.Fixed && this._mapControl != null)
            {
                // The start point is updated only when a map exists.
                this._mapControl.SetStartPoint(this.m_receipt.FullAddress);
            }
        }

        /// <summary>
        /// 集荷先と配達先を入換えする。
        /// </summary>
        public virtual void SwapReciptDeliver()
        {
            // The swap changes both ends of the route. Without a map there is nothing to update,
            // so the method returns.
            this.m_receipt.Swap(this.m_deliver);
            if (this._mapControl == null) { return; }

            if (this.m_receipt.EditState == EditState.Fixed)
            {
                this._mapControl.SetStartPoint(this.m_receipt.FullAddress);
            }
            // A search is started only when the deliver address is fixed and the map accepts it as
            // the goal.
            if (this.m_deliver.EditState == EditState.Fixed)
            {
                if (this._mapControl.SetGoalPoint(this.m_deliver.FullAddress))
                {
                    this._mapControl.Search();
                }
            }
        }

        /// <summary>
        /// Empty in the base class. isFix defaults to true for callers that omit it.
        /// </summary>
        public virtual void UpdateData(bool isFix = true)
        {
        }

        /// <summary>
        /// 登録処理を実行する前に入力欄やコントロールの状態を判定し、登録出来えない場合にfalseを返します。
        /// </summary>
        /// <returns></returns>
        protected bool ValidateControl()
        {
            // Registration is blocked while the history control or the stop-at grid is open. Only
            // the first blocking case is reported, in a single message.
            if (dg != null && dg.Visible == true)
            {
                MessageBox.Show(this, "履歴が開いている間は、この処理を実行できません。\r\n履歴コントロールを閉じてください。", "登録エラー");
                return false;
            }
            if (_stopAtControl != null && _stopAtControl.Visible == true)
            {
                MessageBox.Show(this, "立寄先の設定が開いている間は、この処理を実行できません。\r\n立寄先コントロールを閉じてください。", "登録エラー");
                return false;
            }
            return true;
        }

        /// <summary>
        /// 依頼主・集荷先・配達先に値が確定済み（ドロップダウンリストで選択済み）である事を判定します。
        /// </summary>
        /// <remarks>
        /// 伝票の新規登録時は伝票情報が依頼主：部屋単位、集荷先・配達先：店単位の宅配便の伝票になる。
        /// </remarks>
        protected virtual bool ValidateCustomerFixed()
        {
            // Controls that are null are skipped, so they count as fixed. If any present control
            // is not fixed, a warning is shown and false is returned.
            if ((this.m_client != null && this.m_client.EditState != EditState.Fixed) ||
                (this.m_receipt != null && this.m_receipt.EditState != EditState.Fixed) ||
                (this.m_deliver != null && this.m_deliver.EditState != EditState.Fixed))
            {
                MessageBox.Show(this, BizMessageText.WarnNotFixed, "伝票登録", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }
            return true;
        }

        protected virtual bool ValidateDateTime()
        {
            // Always passes in the base class. Derived forms override it to add date checks.
            return true;
        }

        #endregion

    }

    #endregion

}
