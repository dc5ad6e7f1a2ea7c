/*
 * Code-behind for a WPF window that lists drivers, each with a horizontal list of deliveries, and
 * lets the user drag every delivery of one order into another driver's list or to a position
 * within a list. A mouse press in a delivery list selects the item and records the pressed
 * container, its same-order siblings and the press point. The item's mouse-move handler starts
 * DoDragDrop with semi-transparent adorner ghosts once the pointer moves far enough.
 * QueryContinueDrag keeps the ghosts under the cursor, and Drop removes the deliveries from their
 * old collections and appends or inserts them in the target list. Driver rows are filtered by
 * attendance and group, and totals are recomputed on each refresh; context-menu handlers show
 * notes or open order edit forms and then search again.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Data;
using System.Windows.Documents;
using System.Windows.Input;
using Belmeren.Tools.Presentation;
using Belmeren.Mivetia.Gantt.ViewModels;
using System.Windows.Media;
using Livet;
using Livet.EventListeners.WeakEvents;
using Belmeren.Mivetia.Gantt.Models;
using Belmeren.Mivetia.Windows;
using Belmeren.dss.Forms2;
using System.Windows;
using Belmeren.dss.Business;
using Driver = Belmeren.Mivetia.Gantt.Models.Driver;


namespace Belmeren.Mivetia.Gantt.Views
{
    /// <summary>
    /// DeliveryGanttWindow.xaml の相互作用ロジック
    /// </summary>
    public sealed partial class DeliveryGanttWindow : BaseWindow
    {
        

        /// <summary>
        /// Taken from DataContext in the constructor; the filter, the refresh and the drop all read
        /// and write state through it.
        /// </summary>
        private DeliveryGanttViewModel _viewModel;
        /// <summary>
        /// Ghost adorners for the running drag; non-null only between drag start and the end of
        /// DoDragDrop, which also stops a second drag from starting inside the first.
        /// </summary>
        private List<DragAdorner> _dragGhosts;
        /// <summary>
        /// Container pressed at mouse down; its move and drag handlers are attached then and
        /// detached when a drag ends.
        /// </summary>
        private ListBoxItem _dragItem;
        /// <summary>
        /// Containers of every delivery in the pressed list that shares the pressed delivery's
        /// OrderId, each with its ghost start offset; this list is also the drag payload.
        /// </summary>
        private List<DragItem> _dragItems;

        /// <summary>
        /// Set in OnContentRendered; until then the filter returns before touching any driver, so
        /// every row stays visible.
        /// </summary>
        private bool _IsRendered = false;
        /// <summary>
        /// List that received the last press; owner of the ghosts and origin for ghost coordinates.
        /// </summary>
        private ListBox _lb;
        /// <summary>
        /// Press point relative to the pressed container, used as the reference for the 12-unit
        /// drag and drop thresholds.
        /// </summary>
        private Point _position;
        /// <summary>
        /// Horizontal scroll offset of listBox1 saved at a press; zero means nothing is saved, so
        /// an actual offset of zero is never restored.
        /// </summary>
        private double _offset;

        #region IDisposable 
        /// <summary>
        /// リソースの破棄処理を行ったかどうかを表します。
        /// </summary>
        private bool disposedValue = false;

        /// <summary>
        /// リソースの破棄処理を実行します。
        /// </summary>
        /// <param name="disposing">
        /// コードから呼ばれた場合はtrue。ガベージコレクタなどによるファイナライザの呼び出しの場合はfalseを指定します。
        /// </param>
        protected override void Dispose(bool disposing)
        {
            if (!this.disposedValue)
            {
                // Close runs on the first call whether it comes from code or a finalizer.
                this.Close();

                if (disposing)
                {
                    
                    // Disposing the composite detaches the weak listeners added in AddListeners
                    // and OnContentRendered.
                    if(_compositeDisposable != null)
                    {
                        this._compositeDisposable.Clear();
                        this._compositeDisposable.Dispose();
                        this._compositeDisposable = null;
                    }
                    
                    
                    if(_dragGhosts != null)
                    {
                        this._dragGhosts.Clear();
                        this._dragGhosts = null;
                    }
                    
                    if(_dragItems != null)
                    {
                        this._dragItems.Clear();
                        this._dragItem = null;
                    }
                    
                    // With the view model gone, RefreshViewSource and the filter return early if
                    // they still run.
                    this._viewModel = null;
                    this._lb = null;
                }
            }

            this.disposedValue = true;
        }
        #endregion


        public DeliveryGanttWindow()
        {
            this.InitializeComponent();

            // The DataContext must already be a DeliveryGanttViewModel after InitializeComponent;
            // otherwise the event subscription below throws NullReferenceException.
            this._viewModel = this.DataContext as DeliveryGanttViewModel;
            // Each change notification widens or narrows the delivery area to fit the longest
            // delivery row.
            this._viewModel.DeliveriesChaned += (sender, e) =>
            {
                this.SetListWidth(e.MaxCount);
            };

            // Creates _compositeDisposable, which OnContentRendered adds to, so it must run before
            // the window renders.
            this.AddListeners();
        }

        public override OperatorInfo OperatorInfo
        {
            get { return this._viewModel.OperatorInfo; }
            set
            {
                // Skips assignment when the value equals the current one.
                if (value == this._viewModel.OperatorInfo) return;
                this._viewModel.OperatorInfo = value;
            }
        }

        protected override void OnContentRendered(EventArgs e)
        {
            base.OnContentRendered(e);
            // Set before RefreshViewSource below so the filter starts applying its rules on that
            // refresh.
            _IsRendered = true;

            // 日付コンボのテキストボックス部分の設定
            DependencyObject parts = UIChildFinder.FindChild(this.datePicker, typeof(DatePickerTextBox), "PART_TextBox");
            // When the date picker template has no such text box, no key filtering is installed.
            if (parts != null)
            {
                // Turning the input method off keeps composed text from bypassing the key filter
                // below.
                InputMethod.SetIsInputMethodEnabled(parts as DatePickerTextBox, false);

                var txtBox = parts as TextBox;
                // A weak listener lets the text box hold the handler without keeping the window
                // alive; the composite disposes it with the window.
                var handler =
                    new LivetWeakEventListener<KeyEventHandler, KeyEventArgs>(
                        h => new KeyEventHandler(h.Invoke),
                        h => txtBox.KeyDown += h,
                        h => txtBox.KeyDown -= h,
                        (sender, args) =>
                        {
                            // Allows digits, keypad digits, Back, Delete, Left, Right, keypad
                            // Divide, Tab and both Shift keys; every other key is marked handled
                            // so the text box never receives it.
                            switch (args.Key)
                            {
                                // 数字キー
                                case Key.D0:
                                case Key.D1:
                                case Key.D2:
                                case Key.D3:
                                case Key.D4:
                                case Key.D5:
                                case Key.D6:
                                case Key.D7:
                                case Key.D8:
                                case Key.D9:

                                // テンキー
                                case Key.NumPad0:
                                case Key.NumPad1:
                                case Key.NumPad2:
                                case Key.NumPad3:
                                case Key.NumPad4:
                                case Key.NumPad5:
                                case Key.NumPad6:
                                case Key.NumPad7:
                                case Key.NumPad8:
                                case Key.NumPad9:

                                // Backspace, Delete, カーソル移動(左右)
                                case Key.Back:
                                case Key.Delete:
                                case Key.Left:
                                case Key.Right:

                                // スラッシュ, Tab, Shift
                                case Key.Divide:
                                case Key.Tab:
                                case Key.LeftShift:
                                case Key.RightShift:
                                    break;

                                // 上記以外のキー対応
                                default:
                                    args.Handled = true;
                                    break;
                            }
                        });

                _compositeDisposable.Add(handler);
            }

            RefreshViewSource();

        }

        /// <summary>
        /// A new selection changes the group the filter compares against, so the view is refreshed.
        /// </summary>
        private void ComboBox_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            RefreshViewSource();
        }

        private void CollectionViewSource_Filter(object sender, FilterEventArgs e)
        {
            // Before the first render every item is accepted.
            if (!_IsRendered) return;

            if (this._viewModel == null) return;
            
            var driver = e.Item as Driver;

            if (driver != null)
            {
                // Attendance is checked first: for example a driver with IsAttend true is hidden
                // while IsShowAttend is false, whatever its group.
                if (driver.IsAttend && !_viewModel.IsShowAttend)
                {
                    e.Accepted = false;
                    return;
                }
                if (!driver.IsAttend && !_viewModel.IsShowNotAttend)
                {
                    e.Accepted = false;
                    return;
                }
                // Group id 0 means all groups; otherwise only drivers whose GroupId matches stay.
                // Items that are not Driver are left accepted.
                if (_viewModel.DriverGroupId == 0) return;
                e.Accepted = driver.GroupId == _viewModel.DriverGroupId;
            }

            return;
        }

        private void comboDriverGroup_DropDownOpening(object sender, CancelEventArgs e)
        {

        }

        private void comboPatterns_DropDownClosed(object sender, EventArgs e)
        {

        }

        private void MenuAccountNote_Click(object sender, RoutedEventArgs e)
        {
            // The menu item's nearest ItemsPresenter ancestor carries the Delivery as its
            // DataContext; if none is found nothing happens.
            var itemPresenter = UIChildFinder.FindParent(sender as UIElement, "ItemsPresenter") as ItemsPresenter;
            if (itemPresenter != null)
            {
                var delivery = itemPresenter.DataContext as Delivery;
                MessageBox.Show(this, delivery.AccountNote);
            }

        }

        private void MenuEdit_Click(object sender, RoutedEventArgs e)
        {
            var itemPresenter = UIChildFinder.FindParent(sender as UIElement, "ItemsPresenter") as ItemsPresenter;
            if (itemPresenter != null)
            {
                var delivery = itemPresenter.DataContext as Delivery;

                // Charter deliveries open the charter form loaded with the first order matching
                // OrderId, or null when the search finds none; all other deliveries open the
                // general edit form by id.
                if (delivery.DeliverType == DeliverType.Charter)
                {
                    using (var charterOrderForm = new CharterOrderForm())
                    {
                        var searcher = new OrderSearcher
                        {
                            OrderId = delivery.OrderId,
                        };
                        charterOrderForm.Current = searcher.GetCollection().FirstOrDefault();
                        charterOrderForm.OperatorInfo = this.OperatorInfo;
                        charterOrderForm.ShowDialog();
                    }

                }
                else
                {
                    using (var orderEditForm = new OrderEditForm(delivery.OrderId, this.OperatorInfo))
                    {
                        orderEditForm.ShowDialog();
                    }
                }
                // Searches again after either dialog closes, whether or not anything was saved.
                _viewModel.Search();

            }

        }

        private void MenuCustomerNote_Click(object sender, RoutedEventArgs e)
        {
            var itemPresenter = UIChildFinder.FindParent(sender as UIElement, "ItemsPresenter") as ItemsPresenter;
            if (itemPresenter != null)
            {
                var delivery = itemPresenter.DataContext as Delivery;
                MessageBox.Show(delivery.CustomerNote);
            }
        }

        private void MenuOrderNote_Click(object sender, RoutedEventArgs e)
        {
            var itemPresenter = UIChildFinder.FindParent(sender as UIElement, "ItemsPresenter") as ItemsPresenter;
            if (itemPresenter != null)
            {
                var delivery = itemPresenter.DataContext as Delivery;
                MessageBox.Show(delivery.OrderNote);
            }

        }


        private void DateTimeEditor_PreviewMouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            // Saves the scroll offset before the click so listBox1_RequestBringIntoView can put it
            // back.
            if (_offset == 0)
            {
                var scroller = this.listBox1.Descendants<ScrollViewer>().First();
                _offset = scroller.HorizontalOffset;
            }
        }

        /// <summary>
        /// ドラッグオーバー
        /// </summary>
        private void ListBox_DragOver(object sender, DragEventArgs e)
        {
            // 配送ドラッグを許可
            if (e.Data.GetDataPresent(typeof(List<DragItem>)))
            {
                // Only a List<DragItem> payload gets a Move effect; any other data keeps the
                // default effects.
                e.Effects = DragDropEffects.Move;
            }
        }

        /// <summary>
        /// ドロップ
        /// </summary>
        private void ListBox_Drop(object sender, DragEventArgs e)
        {
            // ドロップされた座標が移動元と近かったら何もしない
            if (!CheckDistance(_position, e.GetPosition(sender as UIElement), 12))
            {
                // The press point is relative to the pressed item while the drop point is relative
                // to the target list; the drop proceeds only when they differ by at least 12 on
                // one axis.
                return;
            }

            // ドロップ先の運転手がいなかったら処理を行わない
            if (_viewModel.Driver == null)
            {
                // Without a selected target driver nothing is moved.
                return;
            }

            // データのリストを変数に入れる
            var removedItems = e.Data.GetData(typeof(List<DragItem>)) as List<DragItem>;
            if (removedItems == null)
            {
                return;
            }

            // 編集対象の配送
            var editedContent = removedItems.Where(item => item.Item != null).Select(item => item.Item.Content as Delivery).ToArray();

            // One active or one closed delivery blocks the whole order from moving.
            if (editedContent.Any(d => d.IsActive))
            {
                MessageBox.Show(this, "稼働中の配送がある伝票は移動できません。", "配送管理");
                return;
            }

            if (editedContent.Any(d => d.IsClosed))
            {
                MessageBox.Show(this, "完了した配送がある伝票は移動できません。", "配送管理");
                return;
            }

            ListBox list = sender as ListBox;
            if (list == null)
            {
                return;
            }

            // The offset is read before the collections change and restored in finally, so the
            // edit does not jump the horizontal scroll.
            var scroller = this.listBox1.Descendants<ScrollViewer>().First();
            var offset = scroller.HorizontalOffset;

            try
            {               
                // The target list's ItemsSource must be an ObservableCollection<Delivery>;
                // anything else leaves collection null.
                var collection = list.ItemsSource as ObservableCollection<Delivery>;

                // 運転手の配送件数が0件だったら、配送情報置き換えして処理終了
                
                if (collection.Count == 0)
                {
                    // ドラッグ配送を削除して、運転手につける
                    RemoveDelivery(editedContent);
                    AddDelivery(editedContent, collection);
                    return;
                }

                // マウスの位置座標から、挿入位置を取得
                int index = -1;
                // Hit-tests each realised container against the drop point in that container's own
                // coordinates; the first container that contains it gives the target index, and
                // unrealised containers are skipped.
                for (int i = 0; i < collection.Count; i++)
                {
                    ListBoxItem item = list.ItemContainerGenerator.ContainerFromIndex(i) as ListBoxItem;
                    if (item != null && ContainPointOnTarget(item, e.GetPosition(item)))
                    {
                        index = i;
                        break;
                    }
                }

                // 挿入位置がありの場合
                if (0 <= index && index < collection.Count)
                {
                    // ドラッグ開始したアイテムと同じ場合は、処理終了
                    if (collection[index] != _dragItem.Content)
                    {
                        // ドラッグ配送を削除して、挿入位置配送後に挿入
                        // RemoveDelivery runs before the insert, so when dragged deliveries sat
                        // before the drop target in this same list, the index is moved back to
                        // the slot just after the target.
                        var before = collection.Take(index).Count(d => editedContent.Contains(d));
                        // Example: [A,B,X,C] with A and B dragged onto X at index 2 gives before
                        // 2, index 1; after removal [X,C] becomes [X,A,B,C]. From another list,
                        // [P,Q,X,C] onto X keeps index 2 and gives [P,Q,A,B,X,C].
                        if (before > 0) index -= before - 1;
                        RemoveDelivery(editedContent);                        
                        InsertDelivery(editedContent, collection, index);
                        return;
                    }
                }
                else
                {
                    // ドラッグ配送を削除して、運転手につける
                    RemoveDelivery(editedContent);                    
                    // No container under the pointer, so the deliveries are appended to the end of
                    // the target list.
                    AddDelivery(editedContent, collection);
                }
            }
            finally
            {
                scroller.ScrollToHorizontalOffset(offset);
                // Re-evaluates whether AcceptCommand can run after every drop that got past the
                // early returns.
                this._viewModel.AcceptCommand.RaiseCanExecuteChanged();
            }
        }

        /// <summary>
        /// プレビュー左クリック
        /// </summary>
        private void ListBox_PreviewMouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            // Selecting the item under the pointer first makes SelectedItem the pressed delivery.
            SetSelectedItem(sender as DependencyObject);

            if (_offset == 0)
            {
                var scroller = this.listBox1.Descendants<ScrollViewer>().First();
                _offset = scroller.HorizontalOffset;
            }

            _lb = sender as ListBox;
            if (_lb != null && _lb.SelectedItem != null)
            {
                // Handlers are attached here on every press and removed only when a drag finishes.
                _dragItem = _lb.ItemContainerGenerator.ContainerFromItem(_lb.SelectedItem) as ListBoxItem;
                _dragItem.PreviewMouseMove += listBoxItem_PreviewMouseMove;
                _dragItem.QueryContinueDrag += listBoxItem_QueryContinueDrag;
                _position = e.GetPosition(_dragItem);

                // Gathers every delivery of the same order in this list so the whole order moves
                // together.
                _dragItems = GetSameOrderItems(_dragItem);

                // Position of the pressed item among its siblings, used to space the ghosts.
                var me = _dragItems.FindIndex(d => Equals(d.Item, _dragItem));
                var height = _dragItem.ActualHeight;
                var width = _dragItem.ActualWidth;
                // Each sibling's ghost is placed whole item sizes away from the press point
                // according to its distance from the pressed item. Example: press at (10,5) on a
                // 70×30 item; for a sibling two places later whose own point differs on both axes,
                // X = 10 − 140 = −130 and Y = 5 − 60 = −55.
                for (int i = 0; i < _dragItems.Count; i++)
                {
                    var point = e.GetPosition(_dragItems[i].Item);
                    if (point.Y != _position.Y)
                    {
                        point.Y = _position.Y - (height * (i - me));
                    }
                    if (point.X != _position.X)
                    {
                        point.X = _position.X - (width * (i - me));
                    }
                    _dragItems[i].Position = point;
                }
                
            }
        }

        /// <summary>
        /// マウス移動
        /// </summary>
        private void listBoxItem_PreviewMouseMove(object sender, MouseEventArgs e)
        {

            // マウスの左クリックが押下されていない場合には何もしない
            if (e.LeftButton != MouseButtonState.Pressed)
            {
                return;
            }

            // リストボックスアイテムがありフォーカスがあたっていない場合にはフォーカスを当てる
            var item = sender as ListBoxItem;
            // Gives the parent list keyboard focus before any drag starts.
            if (item != null && item.Parent != null)
            {
                (item.Parent as ListBox).Focus();
            }

            // Starts only from the pressed container and only when no drag is already running.
            if ((_dragGhosts == null) && (_dragItem == item))
            {
                var currentPos = e.GetPosition(item);

                // マウスの座標がドラッグした位置から一定距離離れていなければ何もしない
                if (!CheckDistance(currentPos, _position, 12))
                {
                    return;
                }

                AdornerLayer adornerLayer = null;
                try
                {
                    // Ghosts live on listBox1's adorner layer; siblings without a ContentPresenter
                    // get no ghost.
                    adornerLayer = AdornerLayer.GetAdornerLayer(listBox1);
                    _dragGhosts = new List<DragAdorner>();
                    foreach (DragItem dtm in _dragItems)
                    {
                        var contentPresenter = UIChildFinder.FindChild(dtm.Item, typeof(ContentPresenter)) as ContentPresenter;
                        if (contentPresenter != null)
                        {
                            var dragGhost = new DragAdorner(_lb, contentPresenter, 0.5, dtm.Position);
                            _dragGhosts.Add(dragGhost);
                            adornerLayer.Add(dragGhost);
                        }
                    }

                    // Blocks until the drop or cancel; ListBox_Drop runs inside this call, while
                    // _dragItem is still set.
                    DragDrop.DoDragDrop(item, _dragItems, DragDropEffects.Move);

                }
                finally
                {
                    // 選択ドラッグ情報よりアドーナリストを削除
                    if (adornerLayer != null)
                    {
                        // Whatever the drag outcome, ghosts are removed and the pressed
                        // container's handlers detached, so the next drag needs a new press.
                        foreach (var dtm in _dragGhosts)
                        {
                            adornerLayer.Remove(dtm);
                        }
                    }

                    _dragGhosts.Clear();
                    _dragGhosts = null;

                    // イベントハンドラー解放
                    _dragItem.PreviewMouseMove -= listBoxItem_PreviewMouseMove;
                    _dragItem.QueryContinueDrag -= listBoxItem_QueryContinueDrag;
                    _dragItem = null;
                }

            }
        }

        /// <summary>
        /// ドラック
        /// </summary>
        private void listBoxItem_QueryContinueDrag(object sender, QueryContinueDragEventArgs e)
        {
            // マウスの座標を元にドラッグ情報、アドーナ情報更新
            if (_dragGhosts != null && _dragGhosts.Any())
            {
                // The cursor in window coordinates minus the list origin in window coordinates
                // gives the cursor relative to the list. Example: cursor (300,200) and list origin
                // (100,50) give offsets (200,150).
                var mouse = CursorInfo.GetNowPosition(this as Visual);
                var zero = this.PointFromScreen(_lb.PointToScreen(new Point(0, 0)));
                foreach (var item in _dragGhosts)
                {
                    item.LeftOffset = mouse.X - zero.X;
                    item.TopOffset = mouse.Y - zero.Y;
                }
            }
        }

        private void listBox1_RequestBringIntoView(object sender, RequestBringIntoViewEventArgs e)
        {

            // Applies the offset saved at a press once, undoing the horizontal jump of bringing
            // the selected item into view, then clears it.
            if (_offset == 0) return;
            var scroller = this.listBox1.Descendants<ScrollViewer>().First();
            scroller.ScrollToHorizontalOffset(_offset);
            _offset = 0;
        }


        private void AddDelivery(IEnumerable<Delivery> contents, IList<Delivery> deliveries)
        {
            foreach (var delivery in contents)
            {
                // Recording the owning list lets RemoveDelivery find it on a later move; the
                // deliveries keep their order.
                delivery.Parrent = deliveries;
                deliveries.Add(delivery);
            }
        }
        protected override void AddListeners()
        {
            // A fresh composite replaces any previous one; Dispose releases it.
            this._compositeDisposable = new LivetCompositeDisposable();
            

            PropertyChangedWeakEventListener _pcl = new PropertyChangedWeakEventListener(this._viewModel);

            // Attendance flags affect the filter, so a change re-runs it; group changes arrive
            // through ComboBox_SelectionChanged instead.
            _pcl.Add("IsShowAttend", (sender, e) => 
            {
                RefreshViewSource();
            });

            _pcl.Add("IsShowNotAttend", (sender, e) =>
            {
                RefreshViewSource();
            });

            PropertyChangedWeakEventListener pcl = _pcl;

            this._compositeDisposable.Add(pcl);
            
        }

        private bool CheckDistance(Point x, Point y, double distance)
        {
            // True when either axis differs by at least distance, so the threshold is a square,
            // not a circle. Example: (0,0) and (12,3) give true; (0,0) and (11,11) give false.
            return Math.Abs(x.X - y.X) >= distance || Math.Abs(x.Y - y.Y) >= distance;
        }
        private bool ContainPointOnTarget(Visual target, Point point)
        {
            // Bounds are in the target's own coordinates, so the point must be taken relative to
            // the target.
            var rect = VisualTreeHelper.GetDescendantBounds(target);

            return rect.Contains(point);
        }
        private void InsertDelivery(IEnumerable<Delivery> contents, IList<Delivery> deliveries, int index)
        {
            foreach (var delivery in contents)
            {
                // Each delivery records its new owning list before it is placed.
                delivery.Parrent = deliveries;
                // Falls back to appending when the index is past the end, which can happen after
                // removals shrink the list. The index advances after each insert so the contents
                // keep their order.
                if (deliveries.Count <= index)
                {
                    deliveries.Add(delivery);
                }
                else
                {
                    deliveries.Insert(index++, delivery);
                }
            }
        }
        public void RefreshViewSource()
        {
            if (this._viewModel == null) return;
            // Skips the refresh until the view model reports it is initialised.
            if (!this._viewModel.IsInitialized) return;

            ICollectionView View = listBox1.ItemsSource as ICollectionView;
            if (View != null)
            {
                // Refresh re-runs the filter, so the count and totals below cover visible drivers
                // only.
                View.Refresh();
                var drivers = View.Cast<Driver>();

                this._viewModel.DriversCount = drivers.Count();
                this._viewModel.TotalContract = drivers.Sum(d => d.Contract);
                this._viewModel.TotalSales = drivers.Sum(d => d.Sales);

                // Example: sales 500 and contract 420 give 80.
                this._viewModel.Subtract = this._viewModel.TotalSales - this._viewModel.TotalContract;
                
            }
            
        }
        /// <summary>
        /// Each delivery is removed from the list recorded in Parrent, which must be an
        /// ObservableCollection&lt;Delivery&gt;.
        /// </summary>
        private void RemoveDelivery(IEnumerable<Delivery> deliveries)
        {
            foreach (Delivery delivery in deliveries)
            {
                (delivery.Parrent as ObservableCollection<Delivery>).Remove(delivery);
            }
        }
        private List<DragItem> GetSameOrderItems(ListBoxItem item)
        {
            List<DragItem> sameOrderItems = new List<DragItem>();
            var delivery = item.Content as Delivery;
            // Returns an empty list when the item is not inside a ListBox.
            DependencyObject obj = UIChildFinder.FindParent(item, "ListBox");
            var lb = obj as ListBox;
            if (lb != null)
            {

                var listBoxItems = lb.Items.Cast<Delivery>();
                // Position is still default here, so the stable sort keeps list order; unrealised
                // containers give entries with a null Item.
                sameOrderItems = listBoxItems.Where(d => d.OrderId == delivery.OrderId)
                    .Select(d => new DragItem
                    {
                        Item = lb.ItemContainerGenerator.ContainerFromItem(d) as ListBoxItem
                    })
                    .OrderBy(d => d.Position.Y).ThenBy(d => d.Position.X).ToList();

            }
            return sameOrderItems;
        }
        private void SetListWidth(int maxCount)
        {
            if (this.listBox1 == null) return;
            // Reserves 216 from the window's list width, then uses the larger of that and 71.26
            // per delivery. Example: ActualWidth 1000 gives 784; maxCount 12 gives 855.12, so
            // 855.12 wins.
            var width = this.listBox1.ActualWidth - 216;
            if (this._viewModel != null)
            {
                var forcedWidth = maxCount * 71.26;
                this._viewModel.DriversListWidth = width > forcedWidth ? width : forcedWidth;
            }
        }
        /// <summary>
        /// リストボックスアイテムに選択を設定する
        /// </summary>
        private void SetSelectedItem(DependencyObject obj)
        {
            // Selects the enclosing ListBoxItem; an already selected item or a point outside any
            // item is left unchanged.
            var item = UIChildFinder.FindParent(obj, "ListBoxItem") as ListBoxItem;
            if (item != null && !item.IsSelected)
            {
                item.IsSelected = true;
            }
        }

        /// <summary>
        /// Pairs a sibling container with its ghost start offset relative to the press point.
        /// </summary>
        private sealed class DragItem
        {
            public ListBoxItem Item { get; set; }
            public Point Position { get; set; }
        }
    }
}
