/*
 * Code-behind for a WPF window that lists driver reports in an Infragistics XamDataGrid bound to a
 * DriverReportListViewModel. The constructor gives the grid to the view model and wires Loaded,
 * ContentRendered and Closed through Livet weak listeners. Loaded adds three bottom-fixed time
 * totals to the first field layout and records its starting column layout for Reset.
 * ContentRendered applies the saved column layout, and Closed saves it. Layouts are stored in an
 * XML file in the ClickOnce data directory when network deployed, or otherwise in a configuration
 * section.
 */
using System.Linq;
using System.Windows;
using System.Windows.Markup;
using Infragistics.Windows.DataPresenter;
using Livet;
using Livet.EventListeners.WeakEvents;
using Livet.Messaging;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Controls2;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Utilities;
using Belmeren.Tools.Win32;

namespace Belmeren.Mivetia.Drivers2
{
    /// <summary>DriverReportList のロジック。</summary>
    public partial class DriverReportListWindow : BaseWindow
    {
        /// <summary>
        /// Set once in the constructor from DataContext; the rest of the window reaches the view
        /// model through this field.
        /// </summary>
        private DriverReportListViewModel _viewModel;

        #region コンストラクタ
        /// <summary>コンストラクタ</summary>
        public DriverReportListWindow()
        {
            InitializeComponent();

            // After InitializeComponent, DataContext must already hold a
            // DriverReportListViewModel; otherwise the as cast yields null and the next line
            // throws NullReferenceException.
            this._viewModel = this.DataContext as DriverReportListViewModel;
            this._viewModel.DataPresenter = this.XamDataGrid1;

            this.AddListeners();
        }
        #endregion

        #region プロパティ
        /// <summary>オペレーター情報</summary>
        public override Belmeren.dss.Forms2.OperatorInfo OperatorInfo
        {
            get
            {
                // Unlike the setter, the getter does not check for null, so reading it while
                // _viewModel is unset throws.
                return this._viewModel.OperatorInfo;
            }
            set
            {
                // A value set while _viewModel is still null, before the constructor assigns it,
                // is dropped rather than stored.
                if (this._viewModel != null)
                {
                    this._viewModel.OperatorInfo = value;
                }
            }
        }
        #endregion

        #region イベントハンドラ
        /// <summary>[Loaded]イベントハンドラ：画面表示時に実行</summary>
        /// <param name="sender">呼び出しもと</param>
        /// <param name="e">イベント情報</param>
        private void OnLoaded(object sender, RoutedEventArgs e)
        {
            // Loaded is raised before ContentRendered, so this records the layout defined in XAML
            // before SetSettings applies the saved one; Reset restores from this value.
            this._defaultFieldsInfo = Belmeren.Tools.Controls2.FieldsSection.GetDefaultFieldsInfo(this.XamDataGrid1.FieldLayouts[0].Fields);

            // Each summary is added only if its key is missing, so the first field layout never
            // gets a duplicate key if this handler runs again.
            if (!this.XamDataGrid1.FieldLayouts[0].SummaryDefinitions.Any(s => s.Key == "WorkSpan"))
            {
                // Totals the WorkSpan values and shows the result under the WorkTime column,
                // pinned to the bottom; the next two blocks follow the same pattern for BreakSpan
                // and ActualWorkSpan.
                var summaryWorkSpan = new SummaryDefinition
                {
                    Key = "WorkSpan",
                    SourceFieldName = "WorkSpan",
                    Calculator = new TimeSpanCalculator(),
                    PositionFieldName = "WorkTime",
                    DisplayArea = SummaryDisplayAreas.BottomFixed,
                    StringFormat = "{0}",
                    ToolTip = "稼働時間の合計"
                };

                this.XamDataGrid1.FieldLayouts[0].SummaryDefinitions.Add(summaryWorkSpan);
            }

            if (!this.XamDataGrid1.FieldLayouts[0].SummaryDefinitions.Any(s => s.Key == "BreakSpan"))
            {
                var summaryBreakSpan = new SummaryDefinition
                {
                    Key = "BreakSpan",
                    SourceFieldName = "BreakSpan",
                    Calculator = new TimeSpanCalculator(),
                    PositionFieldName = "BreakTime",
                    DisplayArea = SummaryDisplayAreas.BottomFixed,
                    StringFormat = "{0}",
                    ToolTip = "休憩時間の合計"
                };

                this.XamDataGrid1.FieldLayouts[0].SummaryDefinitions.Add(summaryBreakSpan);
            }

            if (!this.XamDataGrid1.FieldLayouts[0].SummaryDefinitions.Any(s => s.Key == "ActualWorkSpan"))
            {
                var summaryActualWorkSpan = new SummaryDefinition
                {
                    Key = "ActualWorkSpan",
                    SourceFieldName = "ActualWorkSpan",
                    Calculator = new TimeSpanCalculator(),
                    PositionFieldName = "ActualWorkTime",
                    DisplayArea = SummaryDisplayAreas.BottomFixed,
                    StringFormat = "{0}",
                    ToolTip = "実働時間の合計"
                };

                this.XamDataGrid1.FieldLayouts[0].SummaryDefinitions.Add(summaryActualWorkSpan);
            }
        }

        /// <summary>[Closed]イベントハンドラ：画面クローズ後に実行</summary>
        /// <param name="sender">呼び出しもと</param>
        /// <param name="e">イベント情報</param>
        private void OnWindowClosed(object sender, System.EventArgs e)
        {
            this.SaveSettings();
        }

        /// <summary>[ContentRendered]イベントハンドラ：コンテンツ表示後に実行</summary>
        /// <param name="sender">呼び出しもと</param>
        /// <param name="e">イベント情報</param>
        private void OnWindowContentRendered(object sender, System.EventArgs e)
        {
            // Keeps the vertical scroll bar always shown, then restores columns now that the grid
            // has been rendered.
            this.XamDataGrid1.ScrollInfo.ScrollOwner.VerticalScrollBarVisibility = System.Windows.Controls.ScrollBarVisibility.Visible;
            this.SetSettings();
        }
        #endregion

        #region メソッド
        /// <summary>イベントを指定する</summary>
        protected override void AddListeners()
        {
            // Every subscription goes into this one composite, so disposing it detaches all three
            // handlers together.
            _compositeDisposable = new LivetCompositeDisposable();

            #region Loaded イベント OnLoaded
            _compositeDisposable.Add(new LivetWeakEventListener<RoutedEventHandler, RoutedEventArgs>(
                h => h.Invoke,
                h => this.Loaded += h,
                h => this.Loaded -= h,
                this.OnLoaded));
            #endregion

            #region ContentRendered イベント OnWindowContentRendered
            _compositeDisposable.Add(new LivetWeakEventListener<System.EventHandler, System.EventArgs>(
                h => h.Invoke,
                h => this.ContentRendered += h,
                h => this.ContentRendered -= h,
                this.OnWindowContentRendered));
            #endregion

            #region Closed イベント OnWindowClosed
            _compositeDisposable.Add(new LivetWeakEventListener<System.EventHandler, System.EventArgs>(
                h => h.Invoke,
                h => this.Closed += h,
                h => this.Closed -= h,
                this.OnWindowClosed));
            #endregion
        }
        
        /// <summary>列情報をリセットする</summary>
        public void Reset()
        {
            // Only a Yes answer changes the grid. Sorting is cleared and the columns go back to
            // the layout captured in OnLoaded, so Reset only works after Loaded has run.
            if (MessageBox.Show(this, "列の設定を初期化しますか?", "運転日報一覧", MessageBoxButton.YesNo) == MessageBoxResult.Yes)
            {
                this.XamDataGrid1.FieldLayouts[0].SortedFields.Clear();
                FieldsSection.SetFieldsFromDefaultString(XamDataGrid1.FieldLayouts[0].Fields, this._defaultFieldsInfo);
            }
        }

        /// <summary>設定を保存する</summary>
        private void SaveSettings()
        {
            // Any exception is swallowed, so a failed save loses the layout silently but never
            // stops the window from closing.
            try
            {
                var fields = this.XamDataGrid1.FieldLayouts[0].Fields;

                #region ネットワーク配備か通常実行かによって情報を取得するクラスを変更する
                if (System.Deployment.Application.ApplicationDeployment.IsNetworkDeployed)
                {
                    // The file name must match the one SetSettings reads from the ClickOnce data
                    // directory.
                    FieldsSetting.SaveFieldsFromSetting<DriverReportListFieldsSetting>(fields, "driver_report_list_fields_setting.xml");
                }
                else
                {
                    FieldsSection.SaveFieldsFromConfigSection<DriverReportListFieldsSection>(fields);
                }
                #endregion
            }
            catch (System.Exception)
            {
            }
        }

        /// <summary>列情報設定を読み込む</summary>
        private void SetSettings()
        {
            // Only ConfigurationErrorsException and FileLoadException are swallowed here; any
            // other exception escapes to the ContentRendered handler.
            try
            {
                var fields = this.XamDataGrid1.FieldLayouts[0].Fields;

                #region ネットワーク配備か通常実行かによって処理を変更する
                if (System.Deployment.Application.ApplicationDeployment.IsNetworkDeployed)
                {
                    #region ClickOnce 配備の場合はアプリケーション定義ファイルから列情報を読み込む
                    try
                    {
                        // Starts empty so that a null deserialized setting falls through to the
                        // empty check below and leaves the default layout.
                        var fieldInfos = "";

                        System.Xml.Serialization.XmlSerializer serializer = new System.Xml.Serialization.XmlSerializer(typeof(DriverReportListFieldsSetting));

                        // With no file yet, the default layout stays; the file gets written on
                        // close by SaveSettings. An empty or malformed file makes Deserialize throw
                        // InvalidOperationException, and the user sees the message box below.
                        if (!System.IO.File.Exists(System.Deployment.Application.ApplicationDeployment.CurrentDeployment.DataDirectory + "\\" + "driver_report_list_fields_setting.xml"))
                        {
                            return;
                        }
                        using (System.IO.FileStream fs = new System.IO.FileStream(System.Deployment.Application.ApplicationDeployment.CurrentDeployment.DataDirectory + "\\" + "driver_report_list_fields_setting.xml", System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.Read))
                        {
                            DriverReportListFieldsSetting setting = (DriverReportListFieldsSetting)serializer.Deserialize(fs);

                            if (setting != null)
                            {
                                fieldInfos = setting.Fields;
                            }
                        }

                        if (string.IsNullOrEmpty(fieldInfos))
                        {
                            return;
                        }

                        // Saved text is a list of entries separated by ';', each split on '|'. For
                        // "WorkTime|80|a|b;Gone|50|a|b;X", the first entry is applied if a field
                        // named WorkTime exists. The second is skipped when no field is named
                        // Gone, and "X" has only one part and is skipped. A trailing ';' gives an
                        // empty entry that is skipped the same way.
                        foreach (string fieldInfo in fieldInfos.Split(';'))
                        {
                            var keyWidthWeight = fieldInfo.Split('|');

                            if (keyWidthWeight.Length >= 4)
                            {
                                if (fields.IndexOf(keyWidthWeight[0]) != -1)
                                {
                                    // SetField receives the entire split array, with the field key
                                    // first.
                                    FieldsSection.SetField(fields[keyWidthWeight[0]], keyWidthWeight);
                                }
                            }
                        }
                    }
                    catch (System.InvalidOperationException)
                    {
                        // Deserialize throws before any SetField call, so the grid still has its
                        // XAML layout when this message appears. SHMessageBoxCheck shows a box
                        // with a do-not-show-again check box; the last argument is the name under
                        // which that choice is remembered.
                        NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "列情報設定ファイルの読み込みに失敗しました。既定の設定に復旧します。", "運転日報一覧", 48, 0, "Belmeren.Mivetia.Master.CustomerListWindow.SetSettings");
                    }
                    catch (System.Exception)
                    {
                        // Rethrown so that only InvalidOperationException is handled inside this
                        // branch.
                        throw;
                    }
                    #endregion
                }
                else
                {
                    #region ビルド構成によって user.config から列情報を読み込む
                    // When there is no section, or its Fields text is empty, nothing is applied
                    // and the XAML layout stays.
                    var section = FieldsSection.GetSection<DriverReportListFieldsSection>(ConfigurationExpress.GetConfiguration());
                    
                    if (section != null)
                    {
                        var fieldInfos = section.Fields;

                        if (string.IsNullOrEmpty(fieldInfos))
                        {
                            return;
                        }

                        // Same entry format and skipping rules as the network-deployed branch.
                        foreach (string fieldInfo in fieldInfos.Split(';'))
                        {
                            var keyWidthWeight = fieldInfo.Split('|');

                            if (keyWidthWeight.Length >= 4)
                            {
                                if (fields.IndexOf(keyWidthWeight[0]) != -1)
                                {
                                    FieldsSection.SetField(fields[keyWidthWeight[0]], keyWidthWeight);
                                }
                            }
                        }
                    }
                    #endregion
                }
                #endregion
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
