/*
 * Customer search list window: a XamDataGrid of customers whose selection, filtering and command
 * state run through a CustomerListViewModel taken from DataContext. The constructor gives the view
 * model a back-reference to the window and registers weak listeners for the load, render, filter,
 * data-source and close events. On load the grid's default column layout is captured so Reset can
 * restore it; after rendering, SetSettings applies the saved layout, and on close SaveSettings
 * writes it back. Storage depends on deployment: a ClickOnce install uses an XML file in the
 * deployment data directory, any other install a configuration section.
 */
using System;
using System.Configuration;
using System.Deployment.Application;
using System.IO;
using System.Windows.Input;
using System.Xml.Serialization;
using Infragistics.Windows.DataPresenter;
using Infragistics.Windows.DataPresenter.Events;
using Livet;
using Livet.EventListeners.WeakEvents;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Controls2;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Utilities;
using Belmeren.Tools.Win32;

namespace Belmeren.Mivetia.Master
{
    /// <summary>
    /// CustomerListWindow.xaml の相互作用ロジック
    /// </summary>
    public sealed partial class CustomerListWindow : BaseWindow
    {
        #region フィールド

        /// <summary>
        /// Set once in the constructor from DataContext; most members dereference it without a
        /// check, so the XAML must supply a CustomerListViewModel.
        /// </summary>
        readonly CustomerListViewModel _viewModel = null;

        #endregion

        #region コンストラクタ

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public CustomerListWindow()
        {
            InitializeComponent();

            _viewModel = DataContext as CustomerListViewModel;
            _viewModel.Window = this;

            // The handlers registered here use _viewModel, so registration comes after it is set.
            AddListeners();
        }

        #endregion

        #region プロパティ

        /// <summary>
        /// Customerを取得します
        /// </summary>
        public Customer Customer
        {
            // Null while nothing is selected; OnSelectClick then keeps the window open.
            get { return _viewModel.SelectedCustomer; }
        }

        /// <summary>
        /// Customersを取得、設定します。
        /// </summary>
        public System.Collections.ObjectModel.ObservableCollection<Customer> Customers
        {
            get { return _viewModel.Customers; }
            set { _viewModel.Customers = value; }
        }

        /// <summary>
        /// 呼び出し元 (顧客コントロール) の顧客検索のスタイルを取得、設定します。
        /// </summary>
        public CustomerSearchStyle CustomerSearchStyle { get; set; }

        /// <summary>
        /// IsMonthlyを取得、設定します。
        /// </summary>
        public bool IsMonthly
        {
            get { return _viewModel.IsMonthly; }
            set
            {
                if (_viewModel != null) _viewModel.IsMonthly = value;
            }
        }

        /// <summary>
        /// オペレータ情報を取得、設定します
        /// </summary>
        public override OperatorInfo OperatorInfo
        {
            get { return _viewModel.OperatorInfo; }
            set
            {
                if (_viewModel != null) _viewModel.OperatorInfo = value;
            }
        }


        #endregion

        #region イベントハンドラ

        /// <summary>
        /// ウィンドウがロードされた時に呼び出されます。
        /// </summary>
        /// <param name="sender">イベントの発生元</param>
        /// <param name="e">イベントパラメータ</param>
        void OnLoaded(object sender, System.Windows.RoutedEventArgs e)
        {
            // Loaded fires before ContentRendered, so this captures the XAML column layout before
            // SetSettings overwrites it with the saved one; Reset therefore returns to the
            // built-in defaults rather than the user's layout.
            _defaultFieldsInfo = FieldsSection.GetDefaultFieldsInfo(XamDataGrid1.FieldLayouts[0].Fields);
        }

        /// <summary>
        /// データソースが変更された時に呼び出されます
        /// </summary>
        /// <param name="sender">イベントの発生元</param>
        /// <param name="e">イベントパラメータ</param>
        void OnDataSourceChanged(object sender, System.Windows.RoutedPropertyChangedEventArgs<System.Collections.IEnumerable> e)
        {
            // A new data source can change which commands may run, so their CanExecute state is
            // refreshed.
            _viewModel.RaiseCanExecuteChanged();
        }


        /// <summary>
        /// レコードフィルタの状態が変更された時に呼び出されます。
        /// </summary>
        /// <param name="sender">イベントの発生元</param>
        /// <param name="e">イベントパラメータ</param>
        void OnRecordFilterChanged(object sender, RecordFilterChangedEventArgs e)
        {
            // Commits the filter being edited so the records are refiltered at once; the command
            // state is then refreshed against the result.
            e.RecordFilter.ApplyPendingFilter();
            _viewModel.RaiseCanExecuteChanged();
        }

        /// <summary>
        /// ウィンドウが閉じられた時に呼び出されます。
        /// </summary>
        /// <param name="sender">イベントの発生元</param>
        /// <param name="e">イベントパラメータ</param>
        void OnWindowClosed(object sender, EventArgs e)
        {
            // Persists the layout on every close; any failure is swallowed inside SaveSettings.
            SaveSettings();
        }

        /// <summary>
        /// ウィンドウの表示が完了した時に呼び出されます。
        /// </summary>
        /// <param name="sender">イベントの発生元</param>
        /// <param name="e">イベントパラメータ</param>
        void OnWindowContentRendered(object sender, EventArgs e)
        {
            // The grid is handed to the view model only once the content is rendered.
            _viewModel.DataPresenter = XamDataGrid1;

            // Forces the vertical scrollbar to show even when every row fits.
            XamDataGrid1.ScrollInfo.ScrollOwner.VerticalScrollBarVisibility = System.Windows.Controls.ScrollBarVisibility.Visible;

            // Runs after OnLoaded has captured the defaults, so the saved layout does not become
            // the reset target.
            SetSettings();
        }

        /// <summary>
        /// 「列の初期化」が選ばれた時に呼び出されます。
        /// </summary>
        void OnResetExecuted(object sender, ExecutedRoutedEventArgs e)
        {
            Reset();
        }

        /// <summary>
        /// 「選択」が押された時に呼び出されます。選ばれている顧客 (Customer) を返して閉じます。
        /// </summary>
        void OnSelectClick(object sender, System.Windows.RoutedEventArgs e)
        {
            // With no selection, DialogResult is left unset and the window stays open.
            if (_viewModel.SelectedCustomer == null) return;
            // Setting DialogResult closes a window opened with ShowDialog and makes ShowDialog
            // return true.
            DialogResult = true;
        }

        #endregion

        #region パブリックメソッド

        /// <summary>
        /// 列のレイアウトをリセットします。
        /// </summary>
        public void Reset()
        {
            // Sorting is cleared, the columns are rebuilt from the string captured in OnLoaded,
            // and then the record filters are cleared; before OnLoaded has run, no default string
            // exists yet.
            XamDataGrid1.FieldLayouts[0].SortedFields.Clear();
            FieldsSection.SetFieldsFromDefaultString(XamDataGrid1.FieldLayouts[0].Fields, _defaultFieldsInfo);
            XamDataGrid1.FieldLayouts[0].RecordFilters.Clear();
        }

        #endregion

        #region パブリックフィールド

        /// <summary>
        /// Routed command for resetting the columns; it is static, so all instances share it.
        /// </summary>
        public static RoutedCommand ResetCommand = new RoutedCommand();

        #endregion

        #region プライベートメソッド

        /// <summary>
        /// 各イベントを登録します。
        /// </summary>
        protected override void AddListeners()
        {
            // Each entry subscribes a handler through add and remove lambdas; disposing
            // _compositeDisposable detaches all five together.
            _compositeDisposable = new LivetCompositeDisposable();
            _compositeDisposable.Add(new LivetWeakEventListener<System.EventHandler<System.Windows.RoutedEventArgs>, System.Windows.RoutedEventArgs>((h) => h.Invoke, (h) => Loaded += new System.Windows.RoutedEventHandler(OnLoaded), (h) => Loaded -= new System.Windows.RoutedEventHandler(OnLoaded), OnLoaded));
            _compositeDisposable.Add(new LivetWeakEventListener<System.EventHandler<System.Windows.RoutedEventArgs>, System.Windows.RoutedEventArgs>((h) => h.Invoke, (h) => ContentRendered += new System.EventHandler(OnWindowContentRendered), (h) => ContentRendered -= new System.EventHandler(OnWindowContentRendered), OnWindowContentRendered));
            _compositeDisposable.Add(new LivetWeakEventListener<System.EventHandler<RecordFilterChangedEventArgs>, RecordFilterChangedEventArgs>((h) => h.Invoke, (h) => XamDataGrid1.RecordFilterChanged += new System.EventHandler<RecordFilterChangedEventArgs>(OnRecordFilterChanged), (h) => XamDataGrid1.RecordFilterChanged -= new System.EventHandler<RecordFilterChangedEventArgs>(OnRecordFilterChanged), OnRecordFilterChanged));
            _compositeDisposable.Add(new LivetWeakEventListener<System.EventHandler<System.Windows.RoutedPropertyChangedEventArgs<System.Collections.IEnumerable>>, System.Windows.RoutedPropertyChangedEventArgs<System.Collections.IEnumerable>>((h) => h.Invoke, (h) => XamDataGrid1.DataSourceChanged += new System.Windows.RoutedPropertyChangedEventHandler<System.Collections.IEnumerable>(OnDataSourceChanged), (h) => XamDataGrid1.DataSourceChanged -= new System.Windows.RoutedPropertyChangedEventHandler<System.Collections.IEnumerable>(OnDataSourceChanged), OnDataSourceChanged));
            _compositeDisposable.Add(new LivetWeakEventListener<System.EventHandler, System.EventArgs>((h) => h.Invoke, (h) => Closed += new System.EventHandler(OnWindowClosed), (h) => Closed -= new System.EventHandler(OnWindowClosed), OnWindowClosed));
        }

        /// <summary>
        /// 現在のフィールドレイアウトの設定を保存します。
        /// </summary>
        void SaveSettings()
        {
            // Any exception while saving is swallowed, so the window closes with the layout
            // unsaved.
            try
            {
                // Only the first field layout is persisted or restored.
                FieldCollection _Fields = this.XamDataGrid1.FieldLayouts[0].Fields;
                // IsNetworkDeployed is true for ClickOnce installs.
                if (ApplicationDeployment.IsNetworkDeployed)
                {
                    FieldsSetting.SaveFieldsFromSetting<CustomerListFieldsSetting>(_Fields, "customer_list_fields_setting.xml");
                }
                else
                {
                    FieldsSection.SaveFieldsFromConfigSection<CustomerListFieldsSection>(_Fields);
                }
            }
            catch (System.Exception)
            {
            }
        }

        /// <summary>
        /// 保存されている情報から、フィールドレイアウトの設定を反映します。
        /// </summary>
        void SetSettings()
        {
            try
            {
                FieldCollection _Fields = this.XamDataGrid1.FieldLayouts[0].Fields;
                if (ApplicationDeployment.IsNetworkDeployed)
                {
                    try
                    {
                        // Stays empty when the file deserializes to null, leaving the default
                        // layout in place.
                        string _FieldInfos = "";
                        XmlSerializer serializer = new XmlSerializer(typeof(CustomerListFieldsSetting));
                        // With no file yet, the default layout stays; deserializing an empty
                        // or malformed file throws InvalidOperationException, which is caught
                        // below.
                        if (!File.Exists(ApplicationDeployment.CurrentDeployment.DataDirectory + "\\customer_list_fields_setting.xml")) return;
                        using (System.IO.FileStream __FileStream = new FileStream(ApplicationDeployment.CurrentDeployment.DataDirectory + "\\customer_list_fields_setting.xml", FileMode.OpenOrCreate, System.IO.FileAccess.Read))
                        {
                            CustomerListFieldsSetting _Section = (CustomerListFieldsSetting)serializer.Deserialize(__FileStream);
                            if (_Section != null)
                            {
                                _FieldInfos = _Section.Fields;
                            }
                        }
                        // The stored string holds entries separated by ';', and each entry holds
                        // parts separated by '|' with the field name first. For example,
                        // "A|1|2|3;B|x" applies A and skips B, which has only two parts.
                        if (!String.IsNullOrEmpty(_FieldInfos))
                        {
                            foreach (string fieldInfo in _FieldInfos.Split(';'))
                            {
                                string[] infos = fieldInfo.Split('|');
                                if (infos.Length >= 4)
                                {
                                    // Names that no longer exist in the grid are skipped rather
                                    // than throwing.
                                    if (_Fields.IndexOf(infos[0]) != -1) FieldsSection.SetField(_Fields[infos[0]], infos);
                                }
                            }
                        }
                    }
                    catch (System.InvalidOperationException)
                    {
                        // XmlSerializer reports unreadable content as InvalidOperationException,
                        // raised before any field is set, so the defaults remain;
                        // SHMessageBoxCheck offers a "don't show again" choice remembered under
                        // the last argument, after which the warning is suppressed.
                        NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "列情報設定ファイルの読み込みに失敗しました。既定の設定に復旧します。", "顧客検索", (uint)System.Windows.MessageBoxButton.OK | (uint)System.Windows.MessageBoxImage.Warning, 0, "Belmeren.Mivetia.Master.CustomerListWindow.SetSettings");
                    }
                    catch (System.Exception)
                    {
                        // Anything other than the caught types leaves SetSettings, since the outer
                        // handlers catch only configuration and FileLoad errors.
                        throw;
                    }
                }
                else
                {
                    // Outside ClickOnce, the layout is read from a configuration section in the
                    // same ';' and '|' format.
                    CustomerListFieldsSection section = FieldsSection.GetSection<CustomerListFieldsSection>(ConfigurationExpress.GetConfiguration());
                    if (section != null)
                    {
                        string _FieldInfos = section.Fields;
                        if (!String.IsNullOrEmpty(_FieldInfos))
                        {
                            foreach (string fieldInfo in _FieldInfos.Split(';'))
                            {
                                string[] infos = fieldInfo.Split('|');
                                if (infos.Length >= 4)
                                {
                                    if (_Fields.IndexOf(infos[0]) != -1) FieldsSection.SetField(_Fields[infos[0]], infos);
                                }
                            }
                        }
                    }
                }
            }
            catch (System.Configuration.ConfigurationErrorsException)
            {
            }
            catch (System.IO.FileLoadException)
            {
            }
        }

        #endregion
    }
}
