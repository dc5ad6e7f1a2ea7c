/*
 * Saves and restores the column layout of the bill submission grid, along with the view model's
 * no-charge display option. The window takes its view model from the DataContext and gives it the
 * grid as its DataPresenter. On load it captures the default field info and then applies any saved
 * layout. On closing it writes the layout back. When the app is network deployed, the settings go
 * to an XML file in the deployment data directory. Otherwise they go to a configuration section.
 * The saved layout is read back as entries split on ';', and each entry is split on '|'.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.ComponentModel;
using Infragistics.Windows.DataPresenter;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Controls2;
using Belmeren.Tools.Utilities;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Win32;
using System.IO;
using System.Xml.Serialization;
using System.Deployment.Application;
using System.Configuration;

namespace Belmeren.Mivetia.Drivers2
{
    /// <summary>
    /// DriverBillSubmitWindow.xaml の相互作用ロジック
    /// </summary>
    public partial class DriverBillSubmitWindow : BaseWindow
    {
        /// <summary>
        /// Reassigned whenever the DataContext changes, so the grid is handed to whichever view
        /// model is current.
        /// </summary>
        private DriverBillSubmitViewModel _viewModel;

        public DriverBillSubmitWindow()
        {
            InitializeComponent();

            // InitializeComponent creates the DataContext, so this read must come after it.
            _viewModel = DataContext as DriverBillSubmitViewModel;
            if (XamDataGrid1 != null) _viewModel.DataPresenter = XamDataGrid1;

            MainGrid = XamDataGrid1;

            AddListeners();
        }

        #region プロパティ

        /// <summary>
        /// The window keeps no operator state of its own; both the getter and the setter go
        /// straight to the current view model.
        /// </summary>
        public override Belmeren.dss.Forms2.OperatorInfo OperatorInfo
        {
            get
            {
                return _viewModel.OperatorInfo;
            }
            set
            {
                _viewModel.OperatorInfo = value;
            }
        }

        #endregion プロパティ

        #region ウィンドウ等のイベント

        protected override void OnClosing(CancelEventArgs e)
        {
            // The layout is saved on every close attempt, after the base class has handled the
            // event.
            base.OnClosing(e);

            // 列セッティングの保存
            SaveSettings();
        }

        private void OnDataContextChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            _viewModel = DataContext as DriverBillSubmitViewModel;
            // If the new DataContext is not this view model type, _viewModel becomes null and the
            // grid is not handed over.
            if (_viewModel != null && XamDataGrid1 != null) _viewModel.DataPresenter = XamDataGrid1;
        }

        private void OnLoaded(object sender, RoutedEventArgs e)
        {
            // 既定の列情報を保持
            _defaultFieldsInfo = FieldsSection.GetDefaultFieldsInfo(((DataPresenterBase)XamDataGrid1).FieldLayouts[0].Fields);

            // 列情報を復元
            SetSettings();

            SetVerticalScrollBarVisibility();
        }

        #endregion ウィンドウ等のイベント

        /// <summary>
        /// Intentionally empty: unlike the list window, Loaded is not hooked here.
        /// </summary>
        protected override void AddListeners()
        {

        }

        #region 列情報の格納･抽出

        /// <summary>
        /// 列情報を保存します。
        /// </summary>
        private void SaveSettings()
        {
            try
            {
                // Only the first field layout is saved, and SetSettings restores into the same
                // one.
                FieldCollection fields = ((DataPresenterBase)XamDataGrid1).FieldLayouts[0].Fields;
                
                // A network-deployed app writes an XML file in its deployment data directory. Any
                // other deployment writes to the application configuration instead.
                if (ApplicationDeployment.IsNetworkDeployed)
                {
                    // 列情報文字列の作成
                    var sFieldInfos = String.Empty;
                    foreach (var field in fields)
                    {
                        // Each field's string is appended in grid field order. No separator is
                        // added here, so the ';' that SetSettings splits on must come from
                        // GetFieldInfoString.
                        sFieldInfos += FieldsSection.GetFieldInfoString(field);
                    }

                    // The no-charge display option is stored together with the column layout.
                    var setting = new DriverBillSubmitFieldsSetting() { Fields = sFieldInfos, IsShowNoCharge = _viewModel.IsShowNoCharge };
                    var conf = new XmlSerializer(typeof(DriverBillSubmitFieldsSetting));

                    // Create makes the file on the first save and truncates an existing one.
                    using (var fs = new FileStream(ApplicationDeployment.CurrentDeployment.DataDirectory + @"\driver_bill_submit_fields_setting.xml", FileMode.Create, FileAccess.Write))
                    {
                        conf.Serialize(fs, setting);
                    }
                }
                else
                {
                    // If the configuration section is missing, nothing is saved in this branch.
                    var config = ConfigurationExpress.GetConfiguration();

                    var section = FieldsSection.GetSection<DriverBillSubmitFieldsSection>(config);
                    if (section != null)
                    {
                        // 列情報文字列の作成
                        var sFieldInfos = String.Empty;
                        foreach (var field in fields)
                        {
                            sFieldInfos += FieldsSection.GetFieldInfoString(field);
                        }

                        section.Fields = sFieldInfos;
                        section.IsShowNoCharge = _viewModel.IsShowNoCharge;
                        // Modified mode writes only the settings that changed.
                        config.Save(ConfigurationSaveMode.Modified);
                    }
                }

                ((DataPresenterBase)XamDataGrid1).DataSource = null;
            }
            catch (ConfigurationErrorsException) { }
            catch (FileLoadException) { }
        }

        /// <summary>
        /// 列情報を反映します。
        /// </summary>
        private void SetSettings()
        {
            try
            {
                FieldCollection fields = ((DataPresenterBase)XamDataGrid1).FieldLayouts[0].Fields;

                // Uses the same storage choice as SaveSettings, so settings are read back from
                // wherever they were written.
                if (ApplicationDeployment.IsNetworkDeployed)
                {
                    try
                    {
                        var sFieldInfos = String.Empty;

                        var conf = new XmlSerializer(typeof(DriverBillSubmitFieldsSetting));
                        // With no file yet, the default layout stays. Deserializing an empty or
                        // malformed file throws InvalidOperationException, which is caught below.
                        if (!File.Exists(ApplicationDeployment.CurrentDeployment.DataDirectory + @"\driver_bill_submit_fields_setting.xml"))
                            return;
                        using (var fs = new FileStream(ApplicationDeployment.CurrentDeployment.DataDirectory + @"\driver_bill_submit_fields_setting.xml", FileMode.OpenOrCreate, FileAccess.Read))
                        {
                            // The file holds a single DriverBillSubmitFieldsSetting written by
                            // SaveSettings. If the cast or the read fails, the warning below is
                            // shown and nothing is applied.
                            var setting = (DriverBillSubmitFieldsSetting)conf.Deserialize(fs);
                            if (setting != null)
                            {
                                sFieldInfos = setting.Fields;
                                _viewModel.IsShowNoCharge = setting.IsShowNoCharge;
                            }
                        }

                        // An empty layout returns early, but the IsShowNoCharge value already read
                        // above is kept.
                        if (String.IsNullOrEmpty(sFieldInfos))
                            return;

                        // 列情報文字列のパース
                        foreach (var str in sFieldInfos.Split(';'))
                        {
                            string[] fieldInfo = str.Split('|');
                            // An entry is applied only if it has at least 4 parts and names a
                            // field that still exists. For example, "Name|a|b|c" is applied only
                            // when the grid has a field "Name". Stale or short entries are
                            // skipped.
                            if (fieldInfo.Length >= 4 && fields.IndexOf(fieldInfo[0]) != -1)
                            {
                                FieldsSection.SetField(fields[fieldInfo[0]], fieldInfo);
                            }
                        }
                    }
                    catch (InvalidOperationException)
                    {
                        // The Shell check box lets the user suppress this warning, and the choice
                        // is remembered under the last argument. The grid keeps its default layout
                        // in that case.
                        NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle()
                            , "列情報設定ファイルの読み込みに失敗しました。既定の設定に復旧します。", "下払請求書発行", 0x00000030, 0, "Belmeren.Mivetia.Drivers.DriverBillSubmitWindow.SetSettings");
                    }
                }
                else
                {
                    // If the section is missing, neither the layout nor the no-charge flag is
                    // restored.
                    var section = FieldsSection.GetSection<DriverBillSubmitFieldsSection>(ConfigurationExpress.GetConfiguration());
                    if (section != null)
                    {
                        var sFieldInfos = section.Fields;

                        // In this branch the early return also skips restoring IsShowNoCharge,
                        // unlike the XML branch.
                        if (String.IsNullOrEmpty(sFieldInfos))
                            return;
                            
                        // 列情報文字列のパース
                        foreach (var str in sFieldInfos.Split(';'))
                        {
                            string[] fieldInfo = str.Split('|');
                            // Uses the same rule as the XML branch: an entry needs at least four
                            // parts and a field name that still exists in the grid.
                            if (fieldInfo.Length >= 4 && fields.IndexOf(fieldInfo[0]) != -1)
                            {
                                FieldsSection.SetField(fields[fieldInfo[0]], fieldInfo);
                            }
                        }

                        // Applied only after a non-empty layout string has been parsed.
                        _viewModel.IsShowNoCharge = section.IsShowNoCharge;
                    }
                }
            }
            catch (ConfigurationErrorsException) { }
            catch (FileLoadException) { }
        }
        #endregion 列情報の格納･抽出
    }
}
