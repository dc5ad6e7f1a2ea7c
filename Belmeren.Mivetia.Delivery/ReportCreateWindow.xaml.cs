/*
 * Saves the report-creation choices (selected driver groups, start place and end place) when the
 * window closes, and restores them once its content has rendered. Under ClickOnce network
 * deployment the values are serialized as XML to a file in the deployment's data directory.
 * Otherwise they are stored in a configuration section obtained through ConfigurationExpress.
 * Restoring applies the saved groups, calls SetDrivers on the view model, and only then sets the
 * places. Configuration errors, file-load errors, a missing settings file and an XML file that
 * cannot be parsed are all absorbed, so the view model keeps its current values.
 */
using System;
using System.ComponentModel;
using System.Configuration;
using System.Deployment.Application;
using System.IO;
using System.Windows;
using System.Xml;
using System.Xml.Serialization;
using GrapeCity.Windows.InputMan;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Controls;
using Belmeren.Tools.Utilities;

namespace Belmeren.Mivetia.Delivery
{
    /// <summary>
    /// ReportCreateWindow.xaml の相互作用ロジック
    /// </summary>
    public partial class ReportCreateWindow : BaseWindow
    {
        /// <summary>
        /// Taken from the DataContext set in XAML; both settings methods read and write through it,
        /// so the data context must be a ReportCreateViewModel.
        /// </summary>
        private readonly ReportCreateViewModel _viewModel;

        public ReportCreateWindow()
        {
            InitializeComponent();
            _viewModel = DataContext as ReportCreateViewModel;

            AddListeners();
        }

        public override OperatorInfo OperatorInfo
        {
            get { return _viewModel.OperatorInfo; }
            set
            {
                if (_viewModel != null)
                    _viewModel.OperatorInfo = value;
            }
        }

        /// <summary>
        /// ウインドウが閉じられるときに発生します。
        /// </summary>
        /// <param name="e">このイベントに関するデータ。</param>
        protected override void OnClosing(CancelEventArgs e)
        {
            base.OnClosing(e);

            // 設定を保存
            SaveSettings();
        }

        /// <summary>
        /// ウィンドウのコンテンツがレンダリングされるときに発生します。
        /// </summary>
        /// <param name="e">このイベントに関するデータ。</param>
        protected override void OnContentRendered(EventArgs e)
        {
            base.OnContentRendered(e);

            // 設定を復元
            SetSettings();
        }

        /// <summary>
        /// 設定を保存します。
        /// </summary>
        private void SaveSettings()
        {
            // Configuration and file-load errors are ignored so that a failed save does not stop
            // the window from closing; any other exception still propagates.
            try
            {
                ReportCreateSetting setting;
                XmlSerializer ser;

                // ClickOnce installs keep the settings in an XML file in the per-deployment data
                // directory; every other install writes them into the application configuration.
                if (ApplicationDeployment.IsNetworkDeployed)
                {
                    // A new snapshot is built from the view model: the list of selected driver
                    // groups plus the two place values.
                    setting = new ReportCreateSetting
                    {
                        SelectedGroup =
                            DriverGroups.GetSelectedGroups(
                                _viewModel.DriverGroups),
                        StartPlace = _viewModel.StartPlace,
                        EndPlace = _viewModel.EndPlace
                    };

                    ser = new XmlSerializer(typeof(ReportCreateSetting));
                    // FileMode.Create creates the file when it is missing and truncates it
                    // otherwise.
                    using (var stream = new FileStream(
                        ApplicationDeployment.CurrentDeployment.DataDirectory +
                        "\\report_create_setting.xml", FileMode.Create,
                        FileAccess.Write))
                    {
                        ser.Serialize(stream, setting);
                    }
                }
                else
                {
                    // With no configuration there is nowhere to write, so the save is skipped.
                    var configuration = ConfigurationExpress.GetConfiguration();
                    if (configuration == null)
                        return;

                    var section =
                        configuration.GetSection(typeof(ReportCreateSection).Name)
                            as ReportCreateSection;
                    // If the section is not present in the configuration, nothing is saved.
                    if (section != null)
                    {
                        section.SelectedGroup = DriverGroups.GetSelectedGroups(_viewModel.DriverGroups);
                        section.StartPlace = _viewModel.StartPlace;
                        section.EndPlace = _viewModel.EndPlace;
                        // Modified mode writes back only the properties that were changed in
                        // memory.
                        configuration.Save(ConfigurationSaveMode.Modified);
                    }
                }
            }
            catch (ConfigurationErrorsException)
            {
            }
            catch (FileLoadException)
            {
            }
        }

        /// <summary>
        /// 設定を読み込みます。
        /// </summary>
        private void SetSettings()
        {
            // A missing settings file, a configuration error or a file-load error ends the restore
            // early and leaves the view model's current values in place.
            try
            {
                XmlSerializer ser;

                if (ApplicationDeployment.IsNetworkDeployed)
                {
                    ser = new XmlSerializer(typeof(ReportCreateSetting));
                    // FileMode.Open throws FileNotFoundException when no settings have been saved
                    // yet; that case is caught below and the defaults are kept.
                    using (
                        var stream = new FileStream(
                            ApplicationDeployment.CurrentDeployment.DataDirectory +
                                "\\report_create_setting.xml", FileMode.Open, FileAccess.Read))
                    {
                        try
                        {
                            // If deserialization produces something other than a
                            // ReportCreateSetting, the saved data is ignored.
                            if (ser.Deserialize(stream) is ReportCreateSetting setting)
                            {
                                // The order matters: groups first, then SetDrivers, then the
                                // places, so the driver list matches the restored groups before
                                // the places are applied.
                                DriverGroups.SetSelectedGroups(
                                    _viewModel.DriverGroups, setting.SelectedGroup);
                                _viewModel.SetDrivers();
                                _viewModel.StartPlace = setting.StartPlace;
                                _viewModel.EndPlace = setting.EndPlace;
                            }
                        }
                        catch (InvalidOperationException ex)
                        {
                            // XmlSerializer wraps parse errors in InvalidOperationException. A
                            // parse failure, such as an empty or truncated file, is treated as "no
                            // saved settings", while any other deserialization failure is
                            // rethrown.
                            if (ex.InnerException is XmlException)
                                return;

                            throw;
                        }
                    }
                }
                else
                {
                    var configuration = ConfigurationExpress.GetConfiguration();
                    if (configuration == null)
                        return;

                    var section =
                        configuration.GetSection(typeof(ReportCreateSection).Name)
                            as ReportCreateSection;
                    // The same order as the file branch applies here: groups, then SetDrivers,
                    // then places.
                    if (section != null)
                    {
                        DriverGroups.SetSelectedGroups(
                                    _viewModel.DriverGroups, section.SelectedGroup);
                        _viewModel.SetDrivers();
                        _viewModel.StartPlace = section.StartPlace;
                        _viewModel.EndPlace = section.EndPlace;
                    }
                }
            }
            catch (ConfigurationErrorsException)
            {
            }
            catch (FileLoadException)
            {
            }
            catch (FileNotFoundException)
            {
            }
        }
    }
}
