/*
 * Code-behind for a WPF window that shows order rows in an Infragistics XamDataGrid and keeps its
 * view model behind a weak reference, so the strong reference is the DataContext set by XAML.
 * AddListeners attaches grid and window events through Livet weak-event listeners gathered in
 * _compositeDisposable. OnLoaded snapshots the default column layout, then restores the saved
 * layout and the view model's search flags. OnClosing writes them back. On a ClickOnce network
 * deployment they go to an XML file in the deployment data directory; otherwise they go to a
 * configuration section. The EditModeStarting handlers make some cells read-only, with an
 * explanatory tooltip, based on the row's slip type, its billing number and the column.
 */
#pragma warning restore 1591

namespace Belmeren.Mivetia.Order2
{
    using System;
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    using System.ComponentModel;
    using System.Configuration;
    using System.Data;
    using System.Deployment.Application;
    using System.IO;
    using System.Linq;
    using System.Windows;
    using System.Windows.Controls;
    using System.Xml;
    using System.Xml.Serialization;
    using Infragistics.Windows.Controls.Events;
    using Infragistics.Windows.DataPresenter;
    using Infragistics.Windows.DataPresenter.Events;
    using Infragistics.Windows.Editors;
    using Livet;
    using Belmeren.Mivetia.Windows;
    using Belmeren.dss.Business;
    using Belmeren.dss.Forms2;
    using Belmeren.Tools.Controls2;
    using Belmeren.Tools.Presentation;
    using Belmeren.Tools.Utilities;

    /// <summary>
    /// OrderList.xaml の相互作用ロジック
    /// </summary>
    public sealed partial class OrderListWindow : BaseWindow
    {
        /// <summary>
        /// Guards Dispose so the teardown block runs at most once. It is set to true at the end of
        /// every call, including calls that skipped the block.
        /// </summary>
        private bool disposedValue;

        /// <summary>
        /// ViewModel
        /// </summary>
        private WeakReference _weakViewModel;

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public OrderListWindow()
        {
            // Must run first: it builds XamDataGrid1 and, through XAML, the DataContext that the
            // following lines read.
            this.InitializeComponent();
            // The DataContext must already be an OrderListViewModel, or this cast throws. Only a
            // weak reference is kept here, so DataContext is what keeps the view model alive until
            // OnClosed clears it.
            this.ViewModel = (OrderListViewModel)this.DataContext;
            // MainGrid and XamDataGrid1 are the same grid from here on. Reset reaches the sorted
            // fields and record filters through MainGrid and the fields through XamDataGrid1.
            this.MainGrid = this.XamDataGrid1;
            // Called after InitializeComponent because the add lambdas subscribe to XamDataGrid1,
            // which must already exist. Loaded and ContentRendered are wired only here, so
            // OnLoaded and WindowContentRendered depend on this call.
            this.AddListeners();
        }

        #region IDisposable Support

        /// <summary>
        /// 解放処理
        /// </summary>
        /// <param name="disposing">デストラクタフラグ</param>
        protected override void Dispose(bool disposing)
        {
            // Everything inside runs only on the first call. Later calls only set the flag again.
            if (!this.disposedValue)
            {
                // Close runs OnClosing, which calls SaveSettings while the view model is still
                // reachable, and then OnClosed, which disposes the listeners and clears the view
                // model and DataContext.
                this.Close();
                // Detaches the handlers registered in AddListeners. OnClosed, reached through
                // Close just above, disposes the same collection as well.
                this._compositeDisposable.Dispose();
                // Empties the grid's data items so the grid no longer holds the order rows.
                this.XamDataGrid1.DataItems.Clear();
                ((Grid)this.Content).Children.Clear();

                // Only an explicit dispose (disposing true) drops the DataContext and view model
                // references here. The finalizer path skips managed objects.
                if (disposing)
                {
                    this.DataContext = null;
                    this.ViewModel = null;
                }
            }

            // Set outside the if, so the flag is true after any call.
            this.disposedValue = true;
        }

        #endregion

        /// <summary>
        /// 注文明細行情報リスト取得プロパティ
        /// </summary>
        public ObservableCollection<OrderRow> Orders
        {
            get
            {
                // Reads through the weak ViewModel, which is null once OnClosed has run. Reading
                // or writing Orders after the window closes throws NullReferenceException.
                return this.ViewModel.Orders;
            }
            set
            {
                this.ViewModel.Orders = value;
            }
        }

        /// <summary>
        /// オペレータ情報プロパティ
        /// </summary>
        public override OperatorInfo OperatorInfo
        {
            get
            {
                // Same forwarding as Orders; only valid while the view model is still referenced.
                return this.ViewModel.OperatorInfo;
            }
            set
            {
                this.ViewModel.OperatorInfo = value;
            }
        }

        /// <summary>
        /// ViewModelプロパティ
        /// </summary>
        public OrderListViewModel ViewModel
        {
            get
            {
                // Returns null when no view model was ever set or when it was set to null, as
                // OnClosed and Dispose do.
                if (this._weakViewModel == null)
                {
                    return null;
                }

                // Target is null if the view model has been collected, so callers can get null
                // here even while the window is open.
                return (OrderListViewModel)this._weakViewModel.Target;
            }

            private set
            {
                // Null drops the WeakReference entirely instead of wrapping null, so the getter
                // takes its early null return.
                if (value == null)
                {
                    this._weakViewModel = null;
                    return;
                }

                this._weakViewModel = new WeakReference(value);
            }
        }

        /// <summary>
        /// ウィンドウクローズイベント
        /// </summary>
        /// <param name="e">e</param>
        protected override void OnClosing(CancelEventArgs e)
        {
            // Base handlers run first and may set e.Cancel. SaveSettings below runs whether or not
            // the close was cancelled.
            base.OnClosing(e);
            // Runs before OnClosed nulls the view model, because SaveSettings reads the search
            // flags from it.
            this.SaveSettings();
        }

        /// <summary>
        /// ウィンドウクローズ完了イベント
        /// </summary>
        /// <param name="e">e</param>
        protected override void OnClosed(EventArgs e)
        {
            // Detaches the grid and window handlers, so no late grid event reaches handlers that
            // read the view model after it is cleared below.
            this._compositeDisposable.Dispose();

            // Clears the bindings of the window's child elements before the view model goes away.
            UIChildFinder.ClearAllBindings(this);
            // The view model and then the DataContext are cleared, after which ViewModel returns
            // null for any caller.
            this.ViewModel = null;
            this.DataContext = null;
            base.OnClosed(e);
        }

        /// <summary>
        /// DataSource変更通知処理
        /// </summary>
        /// <param name="sender">sender</param>
        /// <param name="e">e</param>
        private void OnDataSourceChanged(object sender, RoutedPropertyChangedEventArgs<System.Collections.IEnumerable> e)
        {   // 隠れてるとフラグが反映されないようなので、中途半端だがこうしている。
            // Lets the view model re-evaluate its commands' CanExecute when the grid gets a new
            // data source.
            this.ViewModel.RaiseCanExecuteChanged();
        }

        /// <summary>
        /// Runs four checks in a fixed order. Each one can only set the editor to read-only and
        /// none sets it back. For example, on a spot row that has a billing number, 基本料金_変更可 passes
        /// SetReadOnlyNonSpot but is already locked by the billed check in SetReadOnlyValueEditor.
        /// </summary>
        private void OnEditModeStarting(object sender, EditModeStartingEventArgs e)
        {
            this.SetReadOnlyValueEditor(e);
            this.SetReadOnlyClosing(e);
            this.SetReadOnlyNonSpot(e);
            this.SetReadOnlyNonRegularOnce(e);
        }

        private void OnEditModeStarted(object sender, EditModeStartedEventArgs e)
        {
            // Filter rows, headers and other non-data records are left alone.
            if (e.Cell.Record.IsDataRecord == false)
            {
                return;
            }
            ValueEditor editor = e.Editor;
            // Only editors that the EditModeStarting checks made read-only get the selection
            // handling below.
            if (editor.IsReadOnly == false)
            {
                return;
            }

            // editor.SelectAll() では机トップの背景黒が反転して見えにくいので、SelectionLength を 0 にすることで対応してる
            if (editor is XamCurrencyEditor)
            {
                // Only currency and date-time editors are adjusted. A read-only editor of any
                // other type keeps its default selection.
                XamCurrencyEditor xedt = (XamCurrencyEditor)editor;
                xedt.SelectionLength = 0;
                // Marks the event handled and returns, so no later code in this method touches the
                // editor.
                e.Handled = true;

                return;
            }
            if (editor is XamDateTimeEditor)
            {
                XamDateTimeEditor xedt = (XamDateTimeEditor)editor;
                xedt.SelectionLength = 0;
                e.Handled = true;

                return;
            }
        }

        private void OnFieldChooserOpening(object sender, FieldChooserOpeningEventArgs e)
        {
            // Builds the column-group filters the first time the field chooser opens.
            // SetFieldChooserFilters skips the work when filters already exist.
            this.SetFieldChooserFilters(e.FieldChooser);
        }
        
        private void OnFieldPositionChanging(object sender, FieldPositionChangingEventArgs e)
        {
            // Columns pinned to the near edge cannot be dragged to another position. Unpinned
            // columns can still move freely.
            if (e.Field.FixedLocation == FixedFieldLocation.FixedToNearEdge)
            {
                e.Cancel = true;
            }
        }

        /// <summary>
        /// ロード時イベント
        /// </summary>
        /// <param name="sender">sender</param>
        /// <param name="e">e</param>
        private void OnLoaded(object sender, RoutedEventArgs e)
        {
            // Assumes the grid has at least one field layout. FieldLayouts[0] throws if none has
            // been created yet.
            FieldCollection fields = this.XamDataGrid1.FieldLayouts[0].Fields;
            // The defaults must be captured before SetFieldsSettings overwrites the layout. Reset
            // later restores from this snapshot, so reversing these two calls would make Reset
            // restore the saved layout instead of the defaults.
            this._defaultFieldsInfo = FieldsSection.GetDefaultFieldsInfo(fields);
            // Restores saved column order and widths and the view model's search flags. A missing
            // or unreadable store leaves the defaults in place.
            this.SetFieldsSettings();
            // Adjusts the grid's vertical scroll bar once the layout is in place.
            this.SetVerticalScrollBarVisibility();
        }

        /// <summary>
        /// 伝票番号変更イベント
        /// </summary>
        /// <param name="sender">sender</param>
        /// <param name="e">e</param>
        private void OnOrderCodeChanged(object sender, TextChangedEventArgs e)
        {
            // Sends the number of lines in the order-code text box to the view model, so each
            // change of the text updates the count.
            this.ViewModel.OrderCodeCount = this.textOrderCode.LineCount;
        }

        /// <summary>
        /// レコードフィルタ変更イベント
        /// </summary>
        /// <param name="sender">イベントソース</param>
        /// <param name="e">イベント引数</param>
        private void OnRecordFilterChanged(object sender, RecordFilterChangedEventArgs e)
        {
            // Commits the filter the user is editing at once, so the record set the commands check
            // reflects it.
            e.RecordFilter.ApplyPendingFilter();
            // Filtering changes which records are visible, so command availability is checked
            // again.
            this.ViewModel.RaiseCanExecuteChanged();
        }

        /// <summary>
        /// 初期表示時イベント
        /// </summary>
        /// <param name="sender">sender</param>
        /// <param name="e">e</param>
        private void WindowContentRendered(object sender, EventArgs e)
        {
            // The grid is handed to the view model only after the content has rendered, so the
            // view model works with a grid that is already laid out.
            this.ViewModel.DataPresenter = this.XamDataGrid1;
            // 0件で画面遷移した時に垂直スクロールバーが表示されてくれないので強制対応
            this.XamDataGrid1.ScrollInfo.ScrollOwner.VerticalScrollBarVisibility = System.Windows.Controls.ScrollBarVisibility.Visible;
        }

        /// <summary>
        /// リスナーの追加を行う
        /// </summary>
        protected override void AddListeners()
        {
            // Each listener's add lambda ignores the wrapper h and subscribes the window's own
            // method directly. Disposing the listener runs the remove lambda, which detaches
            // exactly that method. The same pattern repeats for all eight events below.
            this._compositeDisposable.Add(new Livet.EventListeners.WeakEvents.LivetWeakEventListener<EventHandler<RoutedPropertyChangedEventArgs<System.Collections.IEnumerable>>, RoutedPropertyChangedEventArgs<System.Collections.IEnumerable>>(h => new EventHandler<RoutedPropertyChangedEventArgs<System.Collections.IEnumerable>>(h.Invoke), h => this.XamDataGrid1.DataSourceChanged += new RoutedPropertyChangedEventHandler<System.Collections.IEnumerable>(this.OnDataSourceChanged), h => this.XamDataGrid1.DataSourceChanged -= new RoutedPropertyChangedEventHandler<System.Collections.IEnumerable>(this.OnDataSourceChanged), this.OnDataSourceChanged));
            this._compositeDisposable.Add(new Livet.EventListeners.WeakEvents.LivetWeakEventListener<EventHandler<EditModeStartingEventArgs>, EditModeStartingEventArgs>(h => new EventHandler<EditModeStartingEventArgs>(h.Invoke), h => this.XamDataGrid1.EditModeStarting += new EventHandler<EditModeStartingEventArgs>(this.OnEditModeStarting), h => this.XamDataGrid1.EditModeStarting -= new EventHandler<EditModeStartingEventArgs>(this.OnEditModeStarting), this.OnEditModeStarting));
            this._compositeDisposable.Add(new Livet.EventListeners.WeakEvents.LivetWeakEventListener<EventHandler<EditModeStartedEventArgs>, EditModeStartedEventArgs>(h => new EventHandler<EditModeStartedEventArgs>(h.Invoke), h => this.XamDataGrid1.EditModeStarted += new EventHandler<EditModeStartedEventArgs>(this.OnEditModeStarted), h => this.XamDataGrid1.EditModeStarted -= new EventHandler<EditModeStartedEventArgs>(this.OnEditModeStarted), this.OnEditModeStarted));
            this._compositeDisposable.Add(new Livet.EventListeners.WeakEvents.LivetWeakEventListener<EventHandler<FieldChooserOpeningEventArgs>, FieldChooserOpeningEventArgs>(h => new EventHandler<FieldChooserOpeningEventArgs>(h.Invoke), h => this.XamDataGrid1.FieldChooserOpening += new EventHandler<FieldChooserOpeningEventArgs>(this.OnFieldChooserOpening), h => this.XamDataGrid1.FieldChooserOpening -= new EventHandler<FieldChooserOpeningEventArgs>(this.OnFieldChooserOpening), this.OnFieldChooserOpening));
            this._compositeDisposable.Add(new Livet.EventListeners.WeakEvents.LivetWeakEventListener<EventHandler<FieldPositionChangingEventArgs>, FieldPositionChangingEventArgs>(h => new EventHandler<FieldPositionChangingEventArgs>(h.Invoke), h => this.XamDataGrid1.FieldPositionChanging += new EventHandler<FieldPositionChangingEventArgs>(this.OnFieldPositionChanging), h => this.XamDataGrid1.FieldPositionChanging -= new EventHandler<FieldPositionChangingEventArgs>(this.OnFieldPositionChanging), this.OnFieldPositionChanging));
            this._compositeDisposable.Add(new Livet.EventListeners.WeakEvents.LivetWeakEventListener<EventHandler<RecordFilterChangedEventArgs>, RecordFilterChangedEventArgs>(h => new EventHandler<RecordFilterChangedEventArgs>(h.Invoke), h => this.XamDataGrid1.RecordFilterChanged += new EventHandler<RecordFilterChangedEventArgs>(this.OnRecordFilterChanged), h => this.XamDataGrid1.RecordFilterChanged -= new EventHandler<RecordFilterChangedEventArgs>(this.OnRecordFilterChanged), this.OnRecordFilterChanged));
            // Loaded is wired here and not in XAML, so OnLoaded, which captures defaults and
            // restores settings, runs only because of this registration.
            this._compositeDisposable.Add(new Livet.EventListeners.WeakEvents.LivetWeakEventListener<EventHandler<RoutedEventArgs>, RoutedEventArgs>(h => new EventHandler<RoutedEventArgs>(h.Invoke), h => this.Loaded += new RoutedEventHandler(this.OnLoaded), h => this.Loaded -= new RoutedEventHandler(this.OnLoaded), this.OnLoaded));
            // ContentRendered drives WindowContentRendered, which gives the grid to the view
            // model.
            this._compositeDisposable.Add(new Livet.EventListeners.WeakEvents.LivetWeakEventListener<EventHandler<RoutedEventArgs>, RoutedEventArgs>(h => new EventHandler<RoutedEventArgs>(h.Invoke), h => this.ContentRendered += new EventHandler(this.WindowContentRendered), h => this.ContentRendered -= new EventHandler(this.WindowContentRendered), this.WindowContentRendered));
        }

        /// <summary>
        /// 不要なタグ1フィールドを削除
        /// </summary>
        /// <param name="fields">フィールドコレクション</param>
        private void RemoveTagField(FieldCollection fields)
        {
            // Does nothing when the layout has no Tag1 field.
            if (fields.IndexOf("Tag1") >= 0)
            {
                Field field = fields["Tag1"];
                // The field is kept when SystemInfo.IsUseOrderTag1 is true. This runs after every
                // layout restore and after Reset, so neither saved settings nor defaults can bring
                // the column back when the option is off.
                if (SystemInfo.IsUseOrderTag1 == false)
                {
                    fields.Remove(field);
                }
            }
        }

        /// <summary>
        /// 設定を初期化する
        /// </summary>
        /// <param name="caption">キャプション</param>
        public override void Reset(string caption)
        {   // デフォルトフィールドを作成
            // Everything is undone only on Yes. The view model's search flags are not reset either
            // way.
            if (MessageBox.Show(this, "列の設定を初期化しますか?", caption, MessageBoxButton.YesNo) == MessageBoxResult.Yes)
            {
                // Sorting is cleared before fields are restored, so a sort on a column that the
                // defaults hide does not stay active.
                this.MainGrid.FieldLayouts[0].SortedFields.Clear();
                FieldCollection fields = this.XamDataGrid1.FieldLayouts[0].Fields;
                // Restores from the snapshot taken in OnLoaded. Calling Reset before the window
                // has loaded would pass a null snapshot.
                FieldsSection.SetFieldsFromDefaultString(fields, this._defaultFieldsInfo);
                // The defaults may include Tag1, so it is removed again when the option is off.
                this.RemoveTagField(fields);
                // Filters are cleared last, so the grid shows all records under the default
                // layout.
                this.MainGrid.FieldLayouts[0].RecordFilters.Clear();
            }
        }

        /// <summary>
        /// 設定を保存する
        /// </summary>
        private void SaveSettings()
        {
            try
            {
                // Both storage paths save the same layout string and the same seventeen view-model
                // values, only to a different store.
                FieldCollection fields = this.XamDataGrid1.FieldLayouts[0].Fields;
                // ClickOnce network deployments save to an XML file and return here. All other
                // runs fall through to the configuration section.
                if (ApplicationDeployment.IsNetworkDeployed == true)
                {
                    string infos = string.Empty;
                    foreach (Field field in fields)
                    {
                        // Concatenates one info string per field, in field order.
                        // SetFieldsSettings later splits this value on ';' into entries and each
                        // entry on '|'.
                        infos += FieldsSection.GetFieldInfoString(field);
                    }

                    OrderListFieldsSetting setting = new OrderListFieldsSetting
                    {
                        Fields = infos,
                        DateType = this.ViewModel.DateType.Type,
                        IsCharter = this.ViewModel.IsCharter,
                        IsClosing = this.ViewModel.IsClosing,
                        IsHomeDelivery = this.ViewModel.IsHomeDelivery,
                        IsRegular = this.ViewModel.IsRegular,
                        IsSpot = this.ViewModel.IsSpot,
                        IsSpotAndRegular = this.ViewModel.IsSpotAndRegular,
                        IsArrange = this.ViewModel.IsArrange,
                        IsDeliver = this.ViewModel.IsDeliver,
                        IsFinish = this.ViewModel.IsFinish,
                        IsFixed = this.ViewModel.IsFixed,
                        IsJoint = this.ViewModel.IsJoint,
                        IsNotYet = this.ViewModel.IsNotYet,
                        IsReceipt = this.ViewModel.IsReceipt,
                        IsReserve = this.ViewModel.IsReserve,
                        IsSeekingCar = this.ViewModel.IsSeekingCar,
                        IsWaitJoint = this.ViewModel.IsWaitJoint
                    };

                    XmlSerializer serializer = new XmlSerializer(typeof(OrderListFieldsSetting));
                    // Create makes the file when it is missing and otherwise replaces its whole
                    // content with the new settings.
                    using (FileStream stream = new FileStream(ApplicationDeployment.CurrentDeployment.DataDirectory + "\\order_list_fields_setting.xml", FileMode.Create, FileAccess.Write))
                    {
                        // The whole settings object is written in one call. An exception while
                        // writing leaves the file already truncated by FileMode.Create.
                        serializer.Serialize(stream, setting);
                    }
                    return;
                }

                System.Configuration.Configuration config = ConfigurationExpress.GetConfiguration();
                OrderListFieldsSection section = FieldsSection.GetSection<OrderListFieldsSection>(config);
                // With no section available nothing is saved and no error is raised.
                if (section != null)
                {
                    string infos = string.Empty;
                    foreach (Field field in fields)
                    {
                        infos += FieldsSection.GetFieldInfoString(field);
                    }
                    // Built the same way as the XML path, so both stores hold an identical layout
                    // format.
                    section.Fields = infos;
                    section.DateType = this.ViewModel.DateType.Type;
                    section.IsCharter = this.ViewModel.IsCharter;
                    section.IsClosing = this.ViewModel.IsClosing;
                    section.IsHomeDelivery = this.ViewModel.IsHomeDelivery;
                    section.IsRegular = this.ViewModel.IsRegular;
                    section.IsSpot = this.ViewModel.IsSpot;
                    section.IsSpotAndRegular = this.ViewModel.IsSpotAndRegular;
                    section.IsArrange = this.ViewModel.IsArrange;
                    section.IsDeliver = this.ViewModel.IsDeliver;
                    section.IsFinish = this.ViewModel.IsFinish;
                    section.IsFixed = this.ViewModel.IsFixed;
                    section.IsJoint = this.ViewModel.IsJoint;
                    section.IsNotYet = this.ViewModel.IsNotYet;
                    section.IsReceipt = this.ViewModel.IsReceipt;
                    section.IsReserve = this.ViewModel.IsReserve;
                    section.IsSeekingCar = this.ViewModel.IsSeekingCar;
                    section.IsWaitJoint = this.ViewModel.IsWaitJoint;
                    // Modified mode writes only the changed values back to the configuration file.
                    config.Save(ConfigurationSaveMode.Modified);
                }
            }
            catch (ConfigurationErrorsException)
            {   // 保存失敗時は何もしない
            }
            catch (FileLoadException)
            {
            }
        }

        /// <summary>
        /// 列の表示フィルタを設定する
        /// </summary>
        /// <param name="chooser">表示フィルタ</param>
        private void SetFieldChooserFilters(FieldChooser chooser)
        {
            // Returns when any filter is already present, so opening the chooser again does not
            // add duplicate groups.
            if (chooser.FieldFilters.Any() == true)
            {   // 既に設定済みならなにもしない
                return;
            }
            // 伝票
            FieldChooserFilter campaign = new FieldChooserFilter
            {
                Description = "伝票情報",
                ToolTip = "伝票情報",
                Filter = f => Array.IndexOf(new[] { "請求基準日", "請求番号", "伝票種別", "定期便名", "配送種別", "配送状態", "車両番号", "荷台番号", "Tag1", "キャンセルフラグ", "伝票備考", "請求備考", "登録者名", "登録日時", "更新者名", "更新日時", "配車日時", "立寄件数", "距離", "配送者数", "支払方法", "営業所ID_1", "営業所ID_2" }, f.Name) >= 0,
            };
            // Each group matches fields by exact name through Array.IndexOf. A name listed in two
            // groups shows in both, as 距離 and 立寄件数 do in this group and in the charges group.
            chooser.FieldFilters.Add(campaign);
            // 依頼主
            FieldChooserFilter ishainushi = new FieldChooserFilter
            {
                Description = "依頼主",
                ToolTip = "依頼主",
                Filter = f => Array.IndexOf(new[] { "依頼主コード", "依頼主顧客グループコード", "依頼主名", "依頼主名カナ", "依頼主電話番号", "依頼主郵便番号", "依頼主住所", "依頼主支店名", "依頼主部署名", "依頼主担当者名", "依頼主備考" }, f.Name) >= 0,
            };
            // The arrays are rebuilt on every call of a filter delegate, once per field being
            // tested.
            chooser.FieldFilters.Add(ishainushi);
            // 荷受先
            FieldChooserFilter isakisaki = new FieldChooserFilter
            {
                Description = "荷受先",
                ToolTip = "荷受先",
                Filter = f => Array.IndexOf(new[] {
                    "荷受先コード",  "荷受先顧客グループコード", "荷受先名", "荷受先名カナ", "荷受先電話番号", "荷受先郵便番号", "荷受先住所",
                    "荷受先支店名", "荷受先部署名", "荷受先担当者名", "荷受先備考", "引取予定日時", "引取完了日時"
                }, f.Name) >= 0,
            };
            // Besides the consignee's contact fields, this group also holds the pickup planned and
            // done times.
            chooser.FieldFilters.Add(isakisaki);
            // 荷届先
            FieldChooserFilter nikufukusaki = new FieldChooserFilter
            {
                Description = "荷届先",
                ToolTip = "荷届先",
                Filter = f => Array.IndexOf(new[] {
                    "荷届先コード",  "荷届先顧客グループコード", "荷届先名", "荷届先名カナ", "荷届先電話番号", "荷届先郵便番号", "荷届先住所",
                    "荷届先支店名", "荷届先部署名", "荷届先担当者名", "荷届先備考", "配送予定日時", "配送完了日時"
                }, f.Name) >= 0,
            };
            // Besides the delivery address fields, this group also holds the delivery planned and
            // done times.
            chooser.FieldFilters.Add(nikufukusaki);
            // 請求先
            FieldChooserFilter haitatsumoto = new FieldChooserFilter
            {
                Description = "請求先",
                ToolTip = "請求先",
                Filter = f => Array.IndexOf(new[] {
                    "請求先コード",  "請求先顧客グループコード", "請求先名", "請求先名カナ", "請求先電話番号", "請求先郵便番号", "請求先住所",
                    "請求先支店名", "請求先部署名", "請求先担当者名", "請求先備考", "請求先締日", "請求先支払日", "請求先支払サイト",
                    "請求先割引タイプ", "請求先割引率", "請求先割引額"
                }, f.Name) >= 0,
            };
            // The billing group also holds the closing day, payment day, payment cycle and
            // discount settings.
            chooser.FieldFilters.Add(haitatsumoto);
            // 配送者１
            FieldChooserFilter haisouchaichi = new FieldChooserFilter
            {                
                Description = "配送者 1",
                ToolTip = "配送者 1",
                Filter = f => Array.IndexOf(new[] {
                    "配送者01コード", "配送者01名", "配送者01電話番号", "配送者01歩合", "配送者01下払売上", "配送者01下払額", "配送者01手当1", "配送者01手当2",
                    "配送者01手当3", "配送者01手当4", "配送者01立替"
                }, f.Name) >= 0,
            };
            // The five delivery-person groups differ only in the two-digit number inside each
            // field name, from 01 to 05.
            chooser.FieldFilters.Add(haisouchaichi);
            // 配送者２
            FieldChooserFilter haisouguruma = new FieldChooserFilter
            {
                Description = "配送者 2",
                ToolTip = "配送者 2",
                Filter = f => Array.IndexOf(new[] {
                  "配送者02コード", "配送者02名", "配送者02電話番号", "配送者02歩合", "配送者02下払売上", "配送者02下払額", "配送者02手当1", "配送者02手当2",
                  "配送者02手当3", "配送者02手当4", "配送者02立替"
                }, f.Name) >= 0,
            };
            chooser.FieldFilters.Add(haisouguruma);
            // 配送者３
            FieldChooserFilter haisousha = new FieldChooserFilter
            {
                Description = "配送者 3",
                ToolTip = "配送者 3",
                Filter = f => Array.IndexOf(new[] {
                  "配送者03コード", "配送者03名", "配送者03電話番号", "配送者03歩合", "配送者03下払売上", "配送者03下払額", "配送者03手当1", "配送者03手当2",
                  "配送者03手当3", "配送者03手当4", "配送者03立替"
                }, f.Name) >= 0,
            };
            chooser.FieldFilters.Add(haisousha);
            // 配送者4
            FieldChooserFilter haisousha4 = new FieldChooserFilter
            {
                Description = "配送者 4",
                ToolTip = "配送者 4",
                Filter = f => Array.IndexOf(new[] {
                  "配送者04コード", "配送者04名", "配送者04電話番号", "配送者04歩合", "配送者04下払売上", "配送者04下払額", "配送者04手当1", "配送者04手当2",
                  "配送者04手当3", "配送者04手当4", "配送者04立替"
                }, f.Name) >= 0,
            };
            chooser.FieldFilters.Add(haisousha4);
            // 配送者5
            FieldChooserFilter haisousha5 = new FieldChooserFilter
            {
                Description = "配送者 5",
                ToolTip = "配送者 5",
                Filter = f => Array.IndexOf(new[] {
                  "配送者05コード", "配送者05名", "配送者05電話番号", "配送者05歩合", "配送者05下払売上", "配送者05下払額", "配送者05手当1", "配送者05手当2",
                  "配送者05手当3", "配送者05手当4", "配送者05立替"
                }, f.Name) >= 0,
            };
            chooser.FieldFilters.Add(haisousha5);
            // 料金
            FieldChooserFilter ryoukin = new FieldChooserFilter
            {
                Description = "料金",
                ToolTip = "料金",
                Filter = f => Array.IndexOf(new[] {
                  "距離", "基本料金_変更可", "割増料金", "規格外料金", "立寄件数", "立寄料金", "荷待料金", "代行手数料", "荷扱料金", "宵積保管料",
                  "助手料金", "付加料金", "高速料金_売上_変更可", "その他料金", "顧客値引_変更可", "キャンセル料金", "常駐便超過料金_時間",
                  "常駐便超過料金_距離", "常駐便一便金額_変更可", "常駐便月極金額", "発送料金_立替", "現地配達料_立替", "高速料金_立替_変更可", "交通宿泊費_立替",
                  "付加料金_立替", "その他料金_立替", "売上小計", "消費税", "立替小計", "単体値引", "合計"
                }, f.Name) >= 0,
            };
            // The charges group repeats 距離 and 立寄件数 from the first group, so those two columns
            // show under both headings.
            chooser.FieldFilters.Add(ryoukin);
            // 立寄先1
            FieldChooserFilter tachiyorisaki01 = new FieldChooserFilter
            {
                Description = "立寄先 1",
                ToolTip = "立寄先 1",
                Filter = f => Array.IndexOf(new[] {
                    "立寄先01コード", "立寄先01顧客グループコード", "立寄先01名", "立寄先01名カナ", "立寄先01電話番号", "立寄先01郵便番号", "立寄先01住所",
                    "立寄先01支店名", "立寄先01部署名", "立寄先01担当者名", "立寄先01備考", "立寄先01予定日時", "立寄先01完了日時"
                }, f.Name) >= 0,
            };
            // The ten stop groups follow one name pattern with a two-digit number, 01 to 10, and
            // each adds a planned and a done time.
            chooser.FieldFilters.Add(tachiyorisaki01);
            // 立寄先2
            FieldChooserFilter tachiyorisaki02 = new FieldChooserFilter
            {
                Description = "立寄先 2",
                ToolTip = "立寄先 2",
                Filter = f => Array.IndexOf(new[] {
                   "立寄先02コード", "立寄先02顧客グループコード", "立寄先02名", "立寄先02名カナ", "立寄先02電話番号", "立寄先02郵便番号", "立寄先02住所",
                    "立寄先02支店名", "立寄先02部署名", "立寄先02担当者名", "立寄先02備考", "立寄先02予定日時", "立寄先02完了日時"
                }, f.Name) >= 0,
            };
            chooser.FieldFilters.Add(tachiyorisaki02);
            // 立寄先3
            FieldChooserFilter tachiyorisaki03 = new FieldChooserFilter
            {
                Description = "立寄先 3",
                ToolTip = "立寄先 3",
                Filter = f => Array.IndexOf(new[] {
                    "立寄先03コード", "立寄先03顧客グループコード", "立寄先03名", "立寄先03名カナ", "立寄先03電話番号", "立寄先03郵便番号", "立寄先03住所",
                    "立寄先03支店名", "立寄先03部署名", "立寄先03担当者名", "立寄先03備考", "立寄先03予定日時", "立寄先03完了日時"
                }, f.Name) >= 0,
            };
            chooser.FieldFilters.Add(tachiyorisaki03);
            // 立寄先4
            FieldChooserFilter tachiyorisaki04 = new FieldChooserFilter
            {
                Description = "立寄先 4",
                ToolTip = "立寄先 4",
                Filter = f => Array.IndexOf(new[] {
                   "立寄先04コード", "立寄先04顧客グループコード", "立寄先04名", "立寄先04名カナ", "立寄先04電話番号", "立寄先04郵便番号", "立寄先04住所",
                    "立寄先04支店名", "立寄先04部署名", "立寄先04担当者名", "立寄先04備考", "立寄先04予定日時", "立寄先04完了日時"
                }, f.Name) >= 0,
            };
            chooser.FieldFilters.Add(tachiyorisaki04);
            // 立寄先5
            FieldChooserFilter tachiyorisaki05 = new FieldChooserFilter
            {
                Description = "立寄先 5",
                ToolTip = "立寄先 5",
                Filter = f => Array.IndexOf(new[] {
                    "立寄先05コード", "立寄先05顧客グループコード", "立寄先05名", "立寄先05名カナ", "立寄先05電話番号", "立寄先05郵便番号", "立寄先05住所",
                    "立寄先05支店名", "立寄先05部署名", "立寄先05担当者名", "立寄先05備考", "立寄先05予定日時", "立寄先05完了日時"
                }, f.Name) >= 0,
            };
            chooser.FieldFilters.Add(tachiyorisaki05);
            // 立寄先6
            FieldChooserFilter tachiyorisaki06 = new FieldChooserFilter
            {
                Description = "立寄先 6",
                ToolTip = "立寄先 6",
                Filter = f => Array.IndexOf(new[] {
                    "立寄先06コード", "立寄先06顧客グループコード", "立寄先06名", "立寄先06名カナ", "立寄先06電話番号", "立寄先06郵便番号", "立寄先06住所",
                    "立寄先06支店名", "立寄先06部署名", "立寄先06担当者名", "立寄先06備考", "立寄先06予定日時", "立寄先06完了日時"
                }, f.Name) >= 0,
            };
            chooser.FieldFilters.Add(tachiyorisaki06);
            // 立寄先7
            FieldChooserFilter tachiyorisaki07 = new FieldChooserFilter
            {
                Description = "立寄先 7",
                ToolTip = "立寄先 7",
                Filter = f => Array.IndexOf(new[] {
                    "立寄先07コード", "立寄先07顧客グループコード", "立寄先07名", "立寄先07名カナ", "立寄先07電話番号", "立寄先07郵便番号", "立寄先07住所",
                    "立寄先07支店名", "立寄先07部署名", "立寄先07担当者名", "立寄先07備考", "立寄先07予定日時", "立寄先07完了日時"
                }, f.Name) >= 0,
            };
            chooser.FieldFilters.Add(tachiyorisaki07);
            // 立寄先8
            FieldChooserFilter tachiyorisaki08 = new FieldChooserFilter
            {
                Description = "立寄先 8",
                ToolTip = "立寄先 8",
                Filter = f => Array.IndexOf(new[] {
                    "立寄先08コード", "立寄先08顧客グループコード", "立寄先08名", "立寄先08名カナ", "立寄先08電話番号", "立寄先08郵便番号", "立寄先08住所",
                    "立寄先08支店名", "立寄先08部署名", "立寄先08担当者名", "立寄先08備考", "立寄先08予定日時", "立寄先08完了日時"
                }, f.Name) >= 0,
            };
            chooser.FieldFilters.Add(tachiyorisaki08);
            // 立寄先9
            FieldChooserFilter tachiyorisaki09 = new FieldChooserFilter
            {
                Description = "立寄先 9",
                ToolTip = "立寄先 9",
                Filter = f => Array.IndexOf(new[] {
                    "立寄先09コード", "立寄先09顧客グループコード", "立寄先09名", "立寄先09名カナ", "立寄先09電話番号", "立寄先09郵便番号", "立寄先09住所",
                    "立寄先09支店名", "立寄先09部署名", "立寄先09担当者名", "立寄先09備考", "立寄先09予定日時", "立寄先09完了日時"
                }, f.Name) >= 0,
            };
            chooser.FieldFilters.Add(tachiyorisaki09);
            // 立寄先10
            FieldChooserFilter tachiyorisaki10 = new FieldChooserFilter
            {
                Description = "立寄先10",
                ToolTip = "立寄先10",
                Filter = f => Array.IndexOf(new[] {
                    "立寄先10コード", "立寄先10顧客グループコード", "立寄先10名", "立寄先10名カナ", "立寄先10電話番号", "立寄先10郵便番号", "立寄先10住所",
                    "立寄先10支店名", "立寄先10部署名", "立寄先10担当者名", "立寄先10備考", "立寄先10予定日時", "立寄先10完了日時"
                }, f.Name) >= 0,
            };
            // The last group added is stop 10. The groups are added in the order written above.
            chooser.FieldFilters.Add(tachiyorisaki10);
        }

        /// <summary>
        /// 列と表示順・幅を設定する
        /// </summary>
        private void SetFieldsSettings()
        {
            // The outer catches cover both paths. A configuration error, a load failure or a
            // missing settings file leaves the layout as captured in OnLoaded.
            try
            {
                FieldCollection fields = this.XamDataGrid1.FieldLayouts[0].Fields;
                // Mirrors the branch in SaveSettings, so the settings are read from the same store
                // they were written to.
                if (ApplicationDeployment.IsNetworkDeployed == true)
                {
                    // Stays empty when the file deserializes to null or holds malformed XML, which
                    // ends this branch early below.
                    string fieldInfos = string.Empty;
                    XmlSerializer serializer = new XmlSerializer(typeof(OrderListFieldsSetting));
                    // Open requires the file to exist. A missing file is caught below and the
                    // layout keeps its defaults.
                    using (FileStream stream = new FileStream(ApplicationDeployment.CurrentDeployment.DataDirectory + "\\order_list_fields_setting.xml", FileMode.Open, FileAccess.Read))
                    {
                        // Catches only deserialization failures caused by malformed XML; other
                        // InvalidOperationExceptions are rethrown.
                        try
                        {
                            OrderListFieldsSetting setting = (OrderListFieldsSetting)serializer.Deserialize(stream);
                            if (setting != null)
                            {
                                fieldInfos = setting.Fields;
                                // First throws InvalidOperationException when DateTypes has no
                                // entry with the saved Type. That exception has no XmlException
                                // inside, so the catch below rethrows it and it leaves OnLoaded.
                                this.ViewModel.DateType = this.ViewModel.DateTypes.Where(t => t.Type == setting.DateType).First();
                                // In this path the flags are restored before the column layout and
                                // even when the saved layout string is empty. The configuration
                                // path does neither.
                                this.ViewModel.IsCharter = setting.IsCharter;
                                this.ViewModel.IsClosing = setting.IsClosing;
                                this.ViewModel.IsHomeDelivery = setting.IsHomeDelivery;
                                this.ViewModel.IsRegular = setting.IsRegular;
                                this.ViewModel.IsSpot = setting.IsSpot;
                                this.ViewModel.IsSpotAndRegular = setting.IsSpotAndRegular;
                                this.ViewModel.IsArrange = setting.IsArrange;
                                this.ViewModel.IsDeliver = setting.IsDeliver;
                                this.ViewModel.IsFinish = setting.IsFinish;
                                this.ViewModel.IsFixed = setting.IsFixed;
                                this.ViewModel.IsJoint = setting.IsJoint;
                                this.ViewModel.IsNotYet = setting.IsNotYet;
                                this.ViewModel.IsReceipt = setting.IsReceipt;
                                this.ViewModel.IsReserve = setting.IsReserve;
                                this.ViewModel.IsSeekingCar = setting.IsSeekingCar;
                                this.ViewModel.IsWaitJoint = setting.IsWaitJoint;
                            }
                        }
                        catch (InvalidOperationException ex)
                        {
                            // XmlSerializer wraps malformed input in an InvalidOperationException
                            // with an XmlException inside. Only that case is ignored.
                            if (ex.InnerException is XmlException)
                            {   // 読込失敗時は初期値のまま
                            }
                            else
                            {
                                throw;
                            }
                        }
                    }

                    // An empty or missing layout string keeps the defaults, and Tag1 is not
                    // removed in that case.
                    if (string.IsNullOrEmpty(fieldInfos))
                    {   // 処理なし
                        return;
                    }

                    // The string is split into entries on ';' and each entry on '|'. For example,
                    // "A|x|y|z;B|1;" gives "A|x|y|z", applied if field A exists; "B|1", skipped
                    // with only 2 parts; and a trailing "", skipped with 1 part.
                    string[] infos = fieldInfos.Split(';');
                    foreach (string info in infos)
                    {
                        string[] fieldInfo = info.Split('|');
                        // Entries need at least four parts; shorter ones, including the empty tail
                        // after a final ';', are skipped.
                        if (fieldInfo.Length < 4)
                        {   // 処理なし
                            continue;
                        }

                        // Saved entries for fields that no longer exist in the layout are ignored,
                        // not added.
                        if (fields.IndexOf(fieldInfo[0]) == -1)
                        {   //処理なし
                            continue;
                        }
                        // Part 0 names the field, and the whole array is passed on so
                        // FieldsSection.SetField can apply the remaining parts.
                        FieldsSection.SetField(fields[fieldInfo[0]], fieldInfo);
                    }
                    // Runs after the restore so a saved layout that still lists Tag1 does not show
                    // it when the option is off.
                    this.RemoveTagField(fields);
                    return;
                }

                System.Configuration.Configuration config = ConfigurationExpress.GetConfiguration();
                OrderListFieldsSection section = FieldsSection.GetSection<OrderListFieldsSection>(config);
                // A null section leaves both the layout and the view-model flags at their
                // defaults.
                if (section != null)
                {
                    string fieldInfos = section.Fields;
                    // Unlike the file path, an empty layout string here also skips restoring every
                    // view-model flag below.
                    if (string.IsNullOrEmpty(fieldInfos))
                    {   // 処理なし
                        return;
                    }

                    string[] infos = fieldInfos.Split(';');
                    foreach (string info in infos)
                    {
                        string[] fieldInfo = info.Split('|');
                        if (fieldInfo.Length < 4)
                        {   // 処理なし
                            continue;
                        }

                        if (fields.IndexOf(fieldInfo[0]) == -1)
                        {   //処理なし
                            continue;
                        }
                        FieldsSection.SetField(fields[fieldInfo[0]], fieldInfo);
                    }
                    this.RemoveTagField(fields);
                    // Like the file path, this needs DateTypes to contain the saved Type, or First
                    // throws an exception that none of the catches below handle.
                    this.ViewModel.DateType = this.ViewModel.DateTypes.Where(t => t.Type == section.DateType).First();
                    this.ViewModel.IsCharter = section.IsCharter;
                    this.ViewModel.IsClosing = section.IsClosing;
                    this.ViewModel.IsHomeDelivery = section.IsHomeDelivery;
                    this.ViewModel.IsRegular = section.IsRegular;
                    this.ViewModel.IsSpot = section.IsSpot;
                    this.ViewModel.IsSpotAndRegular = section.IsSpotAndRegular;
                    this.ViewModel.IsArrange = section.IsArrange;
                    this.ViewModel.IsDeliver = section.IsDeliver;
                    this.ViewModel.IsFinish = section.IsFinish;
                    this.ViewModel.IsFixed = section.IsFixed;
                    this.ViewModel.IsJoint = section.IsJoint;
                    this.ViewModel.IsNotYet = section.IsNotYet;
                    this.ViewModel.IsReceipt = section.IsReceipt;
                    this.ViewModel.IsReserve = section.IsReserve;
                    this.ViewModel.IsSeekingCar = section.IsSeekingCar;
                    this.ViewModel.IsWaitJoint = section.IsWaitJoint;
                }
            }
            catch (ConfigurationErrorsException)
            {   // 取得失敗時は表示順とサイズをデフォルトの状態とする
            }
            catch (FileLoadException)
            {
            }
            catch (FileNotFoundException)
            {
            }
        }

        /// <summary>
        /// 料金変更可列を、請求済みの場合に編集不可に処置する。
        /// </summary>
        /// <param name="e">イベント引数</param>
        private void SetReadOnlyValueEditor(EditModeStartingEventArgs e)
        {
            // Cells that are not attached to a record cell are ignored.
            if (e.Cell == null)
            {   // 処理なし
                return;
            }
            // Special records such as filter or summary rows carry no order data to check.
            if (e.Cell.Record != null && e.Cell.Record.IsSpecialRecord == true)
            {
                return;
            }

            if (e.Cell.Record.DataItem == null)
            {   // 処理なし
                return;
            }

            // Only these five columns are subject to the billed lock; every other column returns
            // here unchanged.
            if (e.Cell.Field.Name != "基本料金_変更可"
                && e.Cell.Field.Name != "顧客値引_変更可"
                && e.Cell.Field.Name != "高速料金_立替_変更可"
                && e.Cell.Field.Name != "消費税_変更可"
                && e.Cell.Field.Name != "請求基準日")
            {
                return;
            }

            // Locks the cell only when the row has a billing number. e.Handled is set for these
            // five columns whether or not the lock applied.
            this.SetReadOnlyBilled(e);
            e.Handled = true;
        }

        /// <summary>
        /// 常駐便締め情報生成（月極）伝票を編集不可にする
        /// </summary>
        /// <param name="e">イベント引数</param>
        private void SetReadOnlyClosing(EditModeStartingEventArgs e)
        {
            // The data item must be an OrderRow, or this cast throws InvalidCastException. A null
            // item is skipped.
            OrderRow row = (OrderRow)e.Cell.Record.DataItem;
            if (row == null)
            {   // 処理なし
                return;
            }

            // Rows of the Close slip type are locked in every column, not only the charge columns.
            if (row.伝票種別ID == (int)SlipTypes.Close)
            {
                e.Editor.IsReadOnly = true;
                // A tooltip is created only when the editor has none, so an existing tooltip,
                // including one set by an earlier check, is kept.
                if (e.Editor.ToolTip == null)
                {
                    ToolTip tool = new ToolTip();
                    // Zero delay shows the tooltip at once, and 12000 ms keeps it up for 12
                    // seconds.
                    ToolTipService.SetInitialShowDelay(tool, 0);
                    ToolTipService.SetShowDuration(tool, 12000);
                    tool.Content = new TextBlock { Text = "月極伝票は、この画面で料金変更や削除することができません。\r\n修正画面で変更・削除してください。" };
                    e.Editor.ToolTip = tool;
                }
            }
        }

        /// <summary>
        /// 請求済み伝票の料金を編集不可に処置する。
        /// </summary>
        /// <param name="e">イベント引数</param>
        private void SetReadOnlyBilled(EditModeStartingEventArgs e)
        {
            OrderRow row = (OrderRow)e.Cell.Record.DataItem;
            if (row == null)
            {   // 処理なし
                return;
            }

            // A row counts as billed when 請求番号 has any text. Null or empty leaves the cell as it
            // is.
            if (string.IsNullOrEmpty(row.請求番号) == true)
            {
                return;
            }

            // The lock applies to whichever of the five columns from SetReadOnlyValueEditor is
            // being edited.
            e.Editor.IsReadOnly = true;
            if (e.Editor.ToolTip == null)
            {
                ToolTip tool = new ToolTip();
                ToolTipService.SetInitialShowDelay(tool, 0);
                ToolTipService.SetShowDuration(tool, 12000);
                tool.Content = new TextBlock { Text = "請求済み伝票はこの画面で料金を変更することができません。\r\n修正/確定画面で変更してください。" };
                e.Editor.ToolTip = tool;
            }
        }

        /// <summary>
        /// 定期便/常駐便以外での一便金額を編集不可に処置する。
        /// </summary>
        /// <param name="e">イベント引数</param>
        private void SetReadOnlyNonRegularOnce(EditModeStartingEventArgs e)
        {
            OrderRow row = (OrderRow)e.Cell.Record.DataItem;
            if (row == null)
            {   // 処理なし
                return;
            }

            // This check concerns only the per-trip amount column; every other column returns
            // here.
            if (e.Cell.Field.Name != "常駐便一便金額_変更可")
            {
                return;
            }

            // Charter, monthly charter, regular and monthly regular slips keep the column
            // editable, and any other slip type is locked. For example, a Spot row is locked here.
            if (row.伝票種別ID == (int)SlipTypes.Charter ||
                row.伝票種別ID == (int)SlipTypes.CharterMonthly ||
                row.伝票種別ID == (int)SlipTypes.Regular ||
                row.伝票種別ID == (int)SlipTypes.RegularMonthly)
            {
                return;
            }

            e.Editor.IsReadOnly = true;
            if (e.Editor.ToolTip == null)
            {
                ToolTip tool = new ToolTip();
                ToolTipService.SetInitialShowDelay(tool, 0);
                ToolTipService.SetShowDuration(tool, 12000);
                tool.Content = new TextBlock { Text = "定期・常駐便以外で一便料金を変更することはできません。" };
                e.Editor.ToolTip = tool;
            }
        }

        /// <summary>
        /// スポット以外での基本料金を編集不可に処置する。
        /// </summary>
        /// <param name="e">イベント引数</param>
        private void SetReadOnlyNonSpot(EditModeStartingEventArgs e)
        {
            OrderRow row = (OrderRow)e.Cell.Record.DataItem;
            if (row == null)
            {   // 処理なし
                return;
            }

            // This check concerns only the base charge column.
            if (e.Cell.Field.Name != "基本料金_変更可")
            {
                return;
            }

            // Only Spot slips keep the base charge editable here. A billed Spot row is still
            // locked earlier by SetReadOnlyValueEditor.
            if (row.伝票種別ID == (int)SlipTypes.Spot)
            {
                return;
            }

            // Applies to every slip type other than Spot, including charter and regular rows.
            e.Editor.IsReadOnly = true;
            if (e.Editor.ToolTip == null)
            {
                ToolTip tool = new ToolTip();
                ToolTipService.SetInitialShowDelay(tool, 0);
                ToolTipService.SetShowDuration(tool, 12000);
                tool.Content = new TextBlock { Text = "スポット便以外で基本料金を変更することはできません。" };
                e.Editor.ToolTip = tool;
            }
        }
    }
}
