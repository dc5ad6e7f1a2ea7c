/*
 * Hosts the driver allowance grid and keeps its column layout and selected driver group between
 * sessions. OnContentRendered adopts or creates the view model, records the grid's default column
 * layout, restores saved settings through SetSettings and then attaches grid listeners. OnClosing
 * writes the settings back through SaveSettings. A network (ClickOnce) deployment stores them as a
 * DriverAllowanceFieldsSetting XML file in the deployment data directory, and any other deployment
 * stores them in a DriverAllowanceFieldsSection of the application configuration. Each grid event
 * just asks the view model to raise its command-state change.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Configuration;
using System.Data;
using System.Deployment.Application;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Xml.Serialization;
using Infragistics.Windows.DataPresenter;
using Infragistics.Windows.DataPresenter.Events;
using Infragistics.Windows.Editors;
using Livet.EventListeners.WeakEvents;
using Belmeren.dss.Business;
using Belmeren.dss.Business.Defines;
using Belmeren.dss.Forms2;
using Belmeren.dss.Forms2.Criterias;
using Belmeren.Mivetia.Reports;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Controls2;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Utilities;
using Belmeren.Tools.Win32;

namespace Belmeren.Mivetia.Drivers2
{
    public partial class DriverAllowanceWindow : BaseWindow
    {
        /// <summary>
        /// Null until the first OnContentRendered; SetSettings, SaveSettings and every grid handler
        /// dereference it, so they rely on that method having run first.
        /// </summary>
        private DriverAllowanceViewModel _viewModel;

        public DriverAllowanceWindow()
        {
            InitializeComponent();
        }

        #region プロパティ

        /// <summary>
        /// Before the view model exists, the value is parked in the base field _operatorInfo.
        /// OnContentRendered copies it into a newly created view model, and from then on reads and
        /// writes go straight to the view model.
        /// </summary>
        public override OperatorInfo OperatorInfo
        {
            get => _viewModel != null ? _viewModel.OperatorInfo : _operatorInfo;
            set
            {
                if (_viewModel != null)
                    _viewModel.OperatorInfo = value;
                else
                    _operatorInfo = value;
            }
        }

        #endregion

        #region イベント処理

        /// <summary>
        /// The layout is saved after the base closing logic runs, and it is saved on every closing
        /// request.
        /// </summary>
        protected override void OnClosing(CancelEventArgs e)
        {
            base.OnClosing(e);
            SaveSettings();
        }

        protected override void OnContentRendered(EventArgs e)
        {
            base.OnContentRendered(e);
            // The guard makes setup of the view model run only once, even if this event fires
            // again.
            if (_viewModel == null)
            {
                // A DataContext supplied by XAML or by the caller wins. Otherwise a new view model
                // is created carrying the operator info set before rendering.
                if (DataContext == null)
                {
                    DataContext = new DriverAllowanceViewModel() { OperatorInfo = OperatorInfo };
                }
                _viewModel = DataContext as DriverAllowanceViewModel;
                _viewModel.DataPresenter = XamDataGrid1;
            }

            // Captured before SetSettings so it holds the grid's designed layout rather than the
            // restored one.
            _defaultFieldsInfo = FieldsSection.GetDefaultFieldsInfo(XamDataGrid1.FieldLayouts[0].Fields);

            // Must follow the view-model setup, because restoring settings also sets
            // _viewModel.SelectedGroup.
            SetSettings();

            SetVerticalScrollBarVisibility();
            MainGrid = XamDataGrid1;
            AddListeners();

            // Refreshes command state once, since the restored layout and group may change what
            // commands can do.
            _viewModel.RaiseCanExecuteChanged();
        }

        #endregion

        #region ビューイベント ハンドラー

        private void OnDataSourceChanged(
                    object sender,
                    RoutedPropertyChangedEventArgs<IEnumerable> e)
        {
            _viewModel.RaiseCanExecuteChanged();
        }

        private void OnInitializeRecord(object sender, InitializeRecordEventArgs e)
        {
            _viewModel.RaiseCanExecuteChanged();
        }

        private void OnRecordFilterChanged(object sender, RecordFilterChangedEventArgs e)
        {
            // Commits any pending filter conditions so the command state computed next sees the
            // filtered records.
            e.RecordFilter.ApplyPendingFilter();
            _viewModel.RaiseCanExecuteChanged();
        }

        #endregion

        #region イベント登録
        /// <summary>
        /// Each handler is wrapped in a weak listener and added to _compositeDisposable, so
        /// disposing that collection detaches all three from XamDataGrid1.
        /// </summary>
        protected override void AddListeners()
        {
            _compositeDisposable.Add(new LivetWeakEventListener<EventHandler<RoutedPropertyChangedEventArgs<IEnumerable>>, RoutedPropertyChangedEventArgs<IEnumerable>>(
                h => new EventHandler<RoutedPropertyChangedEventArgs<IEnumerable>>(h),
                h => XamDataGrid1.DataSourceChanged += OnDataSourceChanged,
                h => XamDataGrid1.DataSourceChanged -= OnDataSourceChanged,
                OnDataSourceChanged));
            _compositeDisposable.Add(new LivetWeakEventListener<EventHandler<InitializeRecordEventArgs>, InitializeRecordEventArgs>(
                h => new EventHandler<InitializeRecordEventArgs>(h),
                h => XamDataGrid1.InitializeRecord += OnInitializeRecord,
                h => XamDataGrid1.InitializeRecord -= OnInitializeRecord,
                OnInitializeRecord));
            _compositeDisposable.Add(new LivetWeakEventListener<EventHandler<RecordFilterChangedEventArgs>, RecordFilterChangedEventArgs>(
                h => new EventHandler<RecordFilterChangedEventArgs>(h),
                h => XamDataGrid1.RecordFilterChanged += OnRecordFilterChanged,
                h => XamDataGrid1.RecordFilterChanged -= OnRecordFilterChanged,
                OnRecordFilterChanged));
        }
        #endregion

        #region 主要処理

        private void SaveSettings()
        {
            try
            {
                FieldCollection fields = XamDataGrid1.FieldLayouts[0].Fields;
                // A ClickOnce network deployment writes to an XML file in the deployment's data
                // directory. Any other deployment writes to the configuration section.
                if (ApplicationDeployment.IsNetworkDeployed)
                {
                    StringBuilder builder = new StringBuilder();
                    // The per-field strings are appended with no separator here, so the ';' that
                    // SetSettings splits on has to come from GetFieldInfoString itself.
                    foreach (Field field in fields)
                    {
                        builder.Append(FieldsSection.GetFieldInfoString(field));
                    }
                    DriverAllowanceFieldsSetting setting = new DriverAllowanceFieldsSetting()
                    {
                        Fields = builder.ToString(),
                        DriverGroupName = _viewModel.SelectedGroup?.Name,
                    };

                    XmlSerializer serializer = new XmlSerializer(typeof(DriverAllowanceFieldsSetting));

                    // 書き込むファイルを開く
                    using (FileStream stream = new FileStream(ApplicationDeployment.CurrentDeployment.DataDirectory + @"\driver_allowance_fields_setting.xml", FileMode.Create, FileAccess.Write))
                    {
                        serializer.Serialize(stream, setting);
                    }
                }
                else
                {
                    Configuration configuration = ConfigurationExpress.GetConfiguration();
                    DriverAllowanceFieldsSection section = FieldsSection.GetSection<DriverAllowanceFieldsSection>(configuration);
                    // When the section is absent from the configuration, nothing is saved.
                    if (section != null)
                    {
                        StringBuilder builder = new StringBuilder();
                        foreach (Field field in fields)
                        {
                            builder.Append(FieldsSection.GetFieldInfoString(field));
                        }
                        section.Fields = builder.ToString();
                        section.DriverGroupName = _viewModel.SelectedGroup?.Name;
                        // ConfigurationSaveMode.Modified writes only the properties that changed.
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

        private void SetSettings()
        {
            //ロード時の設定読み込み
            try
            {
                FieldCollection fields = XamDataGrid1.FieldLayouts[0].Fields;
                // Restoring is done differently per deployment: the network path sets the group
                // before applying columns, and the configuration path sets it after.
                if (ApplicationDeployment.IsNetworkDeployed)
                {
                    try
                    {
                        string fieldInfos = "";

                        XmlSerializer serializer = new XmlSerializer(typeof(DriverAllowanceFieldsSetting));
                        // With no file yet, the default layout stays. Deserializing an empty or
                        // malformed file raises InvalidOperationException, which goes to the
                        // handler below.
                        if (!File.Exists(ApplicationDeployment.CurrentDeployment.DataDirectory + @"\driver_allowance_fields_setting.xml")) return;
                        using (FileStream stream = new FileStream(ApplicationDeployment.CurrentDeployment.DataDirectory + @"\driver_allowance_fields_setting.xml", FileMode.OpenOrCreate, FileAccess.Read))
                        {
                            DriverAllowanceFieldsSetting setting = serializer.Deserialize(stream) as DriverAllowanceFieldsSetting;
                            if (setting != null)
                            {
                                fieldInfos = setting.Fields;
                                // The group is matched by name. If nothing matches, or Groups is
                                // null, SelectedGroup becomes null.
                                _viewModel.SelectedGroup = _viewModel.Groups?.FirstOrDefault(g => g.Name == setting.DriverGroupName);
                            }
                        }
                        // An empty layout string leaves the grid's default columns in place,
                        // though the group has already been restored.
                        if (string.IsNullOrEmpty(fieldInfos)) return;
                        // For example, "A|p|q|r;Gone|p|q|r;" splits into three entries. The first
                        // is applied to field A. The second is skipped when no field is named
                        // Gone. The trailing empty entry is skipped because it has fewer than four
                        // parts.
                        foreach (string fieldInfo in fieldInfos.Split(';'))
                        {
                            string[] infos = fieldInfo.Split('|');
                            if (infos.Length >= 4 && fields.IndexOf(infos[0]) != -1)
                            {
                                FieldsSection.SetField(fields[infos[0]], infos);
                            }
                        }
                    }
                    catch (InvalidOperationException)
                    {
                        NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(),
                            "列情報設定ファイルの読み込みに失敗しました。既定の設定に復旧します。", "新規ドライバー手当登録", 48, 0,
                            "Belmeren.dss.Business.DriverAllowanceWindow.SetSettings");
                    }
                }
                else
                {
                    Configuration configuration = ConfigurationExpress.GetConfiguration();
                    DriverAllowanceFieldsSection section = FieldsSection.GetSection<DriverAllowanceFieldsSection>(configuration);
                    // A missing section leaves both the columns and the selected group untouched.
                    if (section != null)
                    {
                        string fieldInfos = section.Fields;
                        if (string.IsNullOrEmpty(fieldInfos)) return;
                        // Parsed with the same rules as the XML path: at least four '|' parts, and
                        // the first part must name an existing field.
                        foreach (string fieldInfo in fieldInfos.Split(';'))
                        {
                            string[] infos = fieldInfo.Split('|');
                            if (infos.Length >= 4 && fields.IndexOf(infos[0]) != -1)
                            {
                                FieldsSection.SetField(fields[infos[0]], infos);
                            }
                        }
                        _viewModel.SelectedGroup = _viewModel.Groups?.FirstOrDefault(g => g.Name == section.DriverGroupName);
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

        #endregion
    }
}
