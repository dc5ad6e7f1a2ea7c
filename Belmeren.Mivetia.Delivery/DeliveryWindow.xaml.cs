/*
 * Hosts the delivery screen: four Infragistics grids for charter, spot, deliverer and vehicle data
 * sit in a dock manager and are bound to a DeliveryMainViewModel. The constructor hands each grid
 * to its child view model, records the starting dock layout and subscribes event handlers through
 * a disposable listener set. When content first renders, saved layout, grid customizations and
 * pattern, group and vehicle selections are restored before the view model initializes its data.
 * On close the same state is written back, either to the deployment data directory or to the
 * application configuration file. The public Reset methods return parts of the UI to defaults.
 */
using System;
using System.Configuration;
using System.Deployment.Application;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using Infragistics.Controls.Editors;
using Infragistics.Windows.DataPresenter;
using Infragistics.Windows.DataPresenter.Events;
using Infragistics.Windows.DockManager;
using Infragistics.Windows.Editors;
using Livet;
using Livet.EventListeners;
using Livet.EventListeners.WeakEvents;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Utilities;
using System.Xml.Serialization;

namespace Belmeren.Mivetia.Delivery {
	public sealed partial class DeliveryWindow : BaseWindow {
		/// <summary>
		/// Name of the dock layout file. It has no leading separator, so the network-deployed paths
		/// insert one before it.
		/// </summary>
		private static readonly string _xmlLayout = "delivery_layout.xml";
		/// <summary>
		/// Name of the XML settings file, used only when network deployed; its leading separator
		/// lets it be appended directly to the data directory.
		/// </summary>
		private static readonly string _xmlSetting = "\\delivery_setting.xml";
		/// <summary>
		/// Taken from DataContext in the constructor and used by nearly every handler below.
		/// </summary>
		private readonly DeliveryMainViewModel _viewModel;
		/// <summary>
		/// Serialized dock layout captured once in the constructor; ResetAll and ResetLayout reload
		/// it.
		/// </summary>
		private readonly string _defaultLayout;
		/// <summary>
		/// Set at the end of Dispose so a repeat call returns at once.
		/// </summary>
		private bool _disposed;

		public DeliveryWindow() {
			this.InitializeComponent();

			// 初期化情報
			_viewModel = this.DataContext as DeliveryMainViewModel;
			// Each child view model gets its own grid before any listener is attached, so the view
			// model can work on the grid once events start arriving.
			_viewModel.CharterViewModel.DataPresenter = this.CharterGrid;
			_viewModel.SpotViewModel.DataPresenter = this.SpotGrid;
			_viewModel.DelivererViewModel.DataPresenter = this.DelivererGrid;
			_viewModel.VehicleViewModel.DataPresenter = this.VehicleGrid;
			_viewModel.VehiclePane = this.VehiclePane;

			// 車両一覧ペインを非表示にするか？
			if (SystemInfo.IsHiddenVehiclePane) {
				// Closing the pane before SaveLayout below makes the hidden vehicle pane part of
				// the default layout, so later resets keep it hidden.
				ContentPaneCommands.Close.Execute(this.VehiclePane, this.VehiclePane);
			}

			// 既定のレイアウト
			_defaultLayout = this.dockManager.SaveLayout();

			// リスナー登録
			AddListeners();
		}
		/// <summary>
		/// Tears down in order: listeners first so no handler fires on a half-cleared window, then
		/// combo selections, then the visual tree, then the base class.
		/// </summary>
		protected override void Dispose(bool disposing) {
			if (_disposed) {
				return;
			}

			// リスナー削除
			_compositeDisposable.Dispose();
			// Cleared so the listener set is not disposed twice.
			_compositeDisposable = null;

			// Selections are nulled before the content is removed.
			this.comboCharter.SelectedItem = null;
			this.comboDriverGroup.SelectedItem = null;
			this.comboSpot.SelectedItem = null;

			(this.Content as Grid).Children.Clear();
			this.Content = null;

			// The flag is set only after base disposal finishes.
			base.Dispose(disposing);

			_disposed = true;
		}
		/// <summary>
		/// Forwards straight to the view model, which holds the value.
		/// </summary>
		public override OperatorInfo OperatorInfo {
			get {
				return _viewModel.OperatorInfo;
			}
			set {
				_viewModel.OperatorInfo = value;
			}
		}
		// ドロップダウンを閉じる
		private void CharterComboEditor_DropDownClosed(object sender, EventArgs e) {
			// After the pattern dropdown closes, the view model refreshes its pattern check states
			// and then re-evaluates command availability.
			_viewModel?.CharterViewModel.RaiseIsCheckedPatterns();
			_viewModel?.CharterViewModel.RaiseCanExecuteChanged();
		}
		/// <summary>
		/// Same as the charter handler, for the spot pattern dropdown.
		/// </summary>
		private void SpotComboEditor_DropDownClosed(object sender, EventArgs e) {
			_viewModel?.SpotViewModel.RaiseIsCheckedPatterns();
			_viewModel?.SpotViewModel.RaiseCanExecuteChanged();
		}
		// アクティブペインが変化した
		private void OnActivePaneChanged(object sender, RoutedPropertyChangedEventArgs<ContentPane> e) {
			// 除外項目
			if (e.NewValue == this.DelivererPane || e.NewValue == this.VehiclePane) {
				// Activating the deliverer or vehicle pane never changes the view model's
				// ActivePane, so it keeps pointing at the last main pane.
				return;
			}

			// A null new value or the pane already recorded is ignored, so the property is not set
			// again with the same value.
			if (e.NewValue != null && _viewModel.ActivePane != e.NewValue) {
				_viewModel.ActivePane = e.NewValue;
			}
		}
		/// <summary>
		/// Settings are saved after base close handling; SaveSettings still reads the grids and
		/// view model at this point.
		/// </summary>
		protected override void OnClosed(EventArgs e) {

			base.OnClosed(e);

			SaveSettings();
		}
		// レンダリングした
		private void OnContentRendered(object sender, EventArgs e) {
			// システム情報が未生成であれば
			if (!SystemInfo.HasInstance) {
				// Without system info, restoring settings, hiding columns and initializing the
				// view model are all skipped.
				return;
			}

			// Layout and saved selections are restored before the column rules below and before
			// Initialize.
			SetSettings();

			if (!SystemInfo.IsHighwayClient) {
				// Hides the column and sets AllowHiding to Never so the user cannot toggle it when
				// the feature is off.
				this.SpotGrid.FieldLayouts[0].Fields["IsHighwayClient"].AllowHiding = AllowFieldHiding.Never;
				this.SpotGrid.FieldLayouts[0].Fields["IsHighwayClient"].Visibility = Visibility.Collapsed;
			}

			// 夜間フラグ
			if (!SystemInfo.IsHighwayNight) {
				// Same handling for the night column when that feature is off.
				this.SpotGrid.FieldLayouts[0].Fields["IsHighwayNight"].AllowHiding = AllowFieldHiding.Never;
				this.SpotGrid.FieldLayouts[0].Fields["IsHighwayNight"].Visibility = Visibility.Collapsed;
			}

			// 初期化するデーたソースを取得
			_viewModel.Initialize();
		}
		// データアイテムのフィルタが変化した
		private void OnRecordFilterChanged(object sender, RecordFilterChangedEventArgs e) {
			// 未適応なフィルタを実行する
			e.RecordFilter.ApplyPendingFilter();

			// The pending filter is applied before commands are re-evaluated, so their state
			// reflects the filtered records.
			_viewModel.RaiseCanExecuteChanged();
		}
		// スポットグリッドのデータソースが変わった
		private void SpotGrid_DataSourceChanged(object sender, RoutedPropertyChangedEventArgs<System.Collections.IEnumerable> e) {
			// Null-conditional so a data source change arriving without a view model is ignored.
			_viewModel?.RaiseCanExecuteChanged();
		}
		/// <summary>
		/// Shortens the text of the filter dropdown for the deliverer status column: each item's
		/// value is cast to DelivererStatus and its label becomes that status's First value. Other
		/// columns are untouched.
		/// </summary>
		private void DelivererGrid_RecordFilterDropdownOpning(object sender, RecordFilterDropDownOpeningEventArgs e) {
			// ドライバ状態フィールドでなければ何もしない
			if (e.Field.DataType != typeof(DelivererStatus)) {
				return;
			}

			// 状態の短縮名で
			foreach (FilterDropDownItem item in e.DropDownItems) {
				// The casts expect every dropdown item to be a ComboBoxDataItem holding a
				// DelivererStatus.
				var status = (DelivererStatus)((ComboBoxDataItem)item).Value;
				((ComboBoxDataItem)item).DisplayText = status.First;
			}
		}
		/// <summary>
		/// Keeps the view model's tab index and active pane in step with the tab group.
		/// </summary>
		private void TabGroupPane_SelectionChanged(object sender, System.Windows.Controls.SelectionChangedEventArgs e) {
			if (_viewModel == null) {
				return;
			}

			// Example: the view model holds index 0 and the user picks tab 1, so both index and
			// ActivePane are updated; with the same index they update only while ActivePane is
			// still null.
			if ((_viewModel.SelectedTabIndex != this.GroupPanel.SelectedIndex) || (_viewModel.ActivePane == null)) {
				_viewModel.SelectedTabIndex = this.GroupPanel.SelectedIndex;
				_viewModel.ActivePane = (ContentPane)this.GroupPanel.SelectedItem;
			}
		}

		/// <summary>
		/// Builds the listener set that Dispose releases. Each weak-event listener's add and remove
		/// lambdas ignore the handler passed in and attach or detach the named method directly, so
		/// disposing the set unsubscribes every handler listed here.
		/// </summary>
		protected override void AddListeners() {

			base.AddListeners();

			// リスナ作成
			_compositeDisposable = new LivetCompositeDisposable {

				// ダブルクリックトリガー
				DataPresenterDoubleClickTrigger.CreateListener(this.CharterGrid),
				DataPresenterDoubleClickTrigger.CreateListener(this.SpotGrid),

				// セル編集完了トリガ
				DataPresenterCommitCellChangedTrigger.CreateListener(this.CharterGrid),
				DataPresenterCommitCellChangedTrigger.CreateListener(this.SpotGrid),

				// フィールド選択メニューの開くトリガー
				DataPresenterFieldChooserOpeningTrigger.CreateListener(this.CharterGrid),
				DataPresenterFieldChooserOpeningTrigger.CreateListener(this.SpotGrid),

				// フィルタドロップダウンの開くトリガー
				DataPresenterFilterDropDownOpeningTrigger.CreateListener(this.CharterGrid),
				DataPresenterFilterDropDownOpeningTrigger.CreateListener(this.SpotGrid),
				
				new LivetWeakEventListener<EventHandler<RecordFilterChangedEventArgs>, RecordFilterChangedEventArgs>(
					h => new EventHandler<RecordFilterChangedEventArgs>(h.Invoke),
					h => this.CharterGrid.RecordFilterChanged += new EventHandler<RecordFilterChangedEventArgs>(OnRecordFilterChanged),
					h => this.CharterGrid.RecordFilterChanged -= new EventHandler<RecordFilterChangedEventArgs>(OnRecordFilterChanged),
					OnRecordFilterChanged
				),
				new LivetWeakEventListener<EventHandler<RecordFilterChangedEventArgs>, RecordFilterChangedEventArgs>(
					h => new EventHandler<RecordFilterChangedEventArgs>(h.Invoke),
					h => this.DelivererGrid.RecordFilterChanged += new EventHandler<RecordFilterChangedEventArgs>(OnRecordFilterChanged),
					h => this.DelivererGrid.RecordFilterChanged -= new EventHandler<RecordFilterChangedEventArgs>(OnRecordFilterChanged),
					OnRecordFilterChanged
				),
				new LivetWeakEventListener<EventHandler<RoutedPropertyChangedEventArgs<System.Collections.IEnumerable>>,RoutedPropertyChangedEventArgs<System.Collections.IEnumerable>>(
					h => new EventHandler<RoutedPropertyChangedEventArgs<System.Collections.IEnumerable>>(h.Invoke),
					h => this.SpotGrid.DataSourceChanged += new RoutedPropertyChangedEventHandler<System.Collections.IEnumerable>(SpotGrid_DataSourceChanged),
					h => this.SpotGrid.DataSourceChanged -= new RoutedPropertyChangedEventHandler<System.Collections.IEnumerable>(SpotGrid_DataSourceChanged),
					SpotGrid_DataSourceChanged
				),
				new LivetWeakEventListener<EventHandler<RecordFilterChangedEventArgs>,RecordFilterChangedEventArgs>(
					h => new EventHandler<RecordFilterChangedEventArgs>(h.Invoke),
					h => this.SpotGrid.RecordFilterChanged += new EventHandler<RecordFilterChangedEventArgs>(OnRecordFilterChanged),
					h => this.SpotGrid.RecordFilterChanged -= new EventHandler<RecordFilterChangedEventArgs>(OnRecordFilterChanged),
					OnRecordFilterChanged
				),
				new LivetWeakEventListener<EventHandler<RecordFilterDropDownOpeningEventArgs>,RecordFilterDropDownOpeningEventArgs>(
					h => new EventHandler<RecordFilterDropDownOpeningEventArgs>(h.Invoke),
					h => this.DelivererGrid.RecordFilterDropDownOpening +=new EventHandler<RecordFilterDropDownOpeningEventArgs>(DelivererGrid_RecordFilterDropdownOpning),
					h => this.DelivererGrid.RecordFilterDropDownOpening -= new EventHandler<RecordFilterDropDownOpeningEventArgs>(DelivererGrid_RecordFilterDropdownOpning),
					DelivererGrid_RecordFilterDropdownOpning
				),
				new LivetWeakEventListener<EventHandler<RecordFilterChangedEventArgs>,RecordFilterChangedEventArgs>(
					h => new EventHandler<RecordFilterChangedEventArgs>(h.Invoke),
					h => this.VehicleGrid.RecordFilterChanged += new EventHandler<RecordFilterChangedEventArgs>(OnRecordFilterChanged),
					h => this.VehicleGrid.RecordFilterChanged -= new EventHandler<RecordFilterChangedEventArgs>(OnRecordFilterChanged),
					OnRecordFilterChanged
				),
				new LivetWeakEventListener<EventHandler<RoutedPropertyChangedEventArgs<ContentPane>>,RoutedPropertyChangedEventArgs<ContentPane>>(
					h => new EventHandler<RoutedPropertyChangedEventArgs<ContentPane>>(h.Invoke),
					h => this.dockManager.ActivePaneChanged += new RoutedPropertyChangedEventHandler<ContentPane>(OnActivePaneChanged),
					h => this.dockManager.ActivePaneChanged -= new RoutedPropertyChangedEventHandler<ContentPane>(OnActivePaneChanged),
					OnActivePaneChanged
				),
				new LivetWeakEventListener<EventHandler,EventArgs>(
					h => new EventHandler(h.Invoke),
					h => this.ContentRendered += new EventHandler(OnContentRendered),
					h => this.ContentRendered -= new EventHandler(OnContentRendered),
					OnContentRendered
				),
				new LivetWeakEventListener<RoutedEventHandler,RoutedEventArgs>(
					h => new RoutedEventHandler(h.Invoke),
					h => this.comboCharter.DropDownClosed += new EventHandler(CharterComboEditor_DropDownClosed),
					h => this.comboCharter.DropDownClosed -= new EventHandler(CharterComboEditor_DropDownClosed),
					CharterComboEditor_DropDownClosed
				),
				new LivetWeakEventListener<RoutedEventHandler,RoutedEventArgs>(
					h => new RoutedEventHandler(h.Invoke),
					h => this.comboSpot.DropDownClosed += new EventHandler(SpotComboEditor_DropDownClosed),
					h => this.comboSpot.DropDownClosed -= new EventHandler(SpotComboEditor_DropDownClosed),
					SpotComboEditor_DropDownClosed
				),
				new LivetWeakEventListener<SelectionChangedEventHandler,System.Windows.Controls.SelectionChangedEventArgs>(
					h => new SelectionChangedEventHandler(h.Invoke),
					h => this.GroupPanel.SelectionChanged += new SelectionChangedEventHandler(TabGroupPane_SelectionChanged),
					h => this.GroupPanel.SelectionChanged -= new SelectionChangedEventHandler(TabGroupPane_SelectionChanged),
					TabGroupPane_SelectionChanged
				),
			};
		}

		/// <summary>
		/// レイアウトを既定値に戻す
		/// </summary>
		// CharterGrid / DelivererGrid / SpotGrid / VehicleGridをすべて既定に戻す
		public void ResetAll() {
			// Clears every kind of grid customization on all four grids.
			this.CharterGrid.ClearCustomizations(CustomizationType.All);
			this.DelivererGrid.ClearCustomizations(CustomizationType.All);
			this.SpotGrid.ClearCustomizations(CustomizationType.All);
			this.VehicleGrid.ClearCustomizations(CustomizationType.All);

			// Re-applies the system feature flags to the spot and deliverer view models; each is
			// skipped when its view model is null or system info is not yet created.
			if (_viewModel != null) {
				if (_viewModel.SpotViewModel != null && SystemInfo.HasInstance) {
					_viewModel.SpotViewModel.UseHighwayClient = SystemInfo.IsHighwayClient;
					_viewModel.SpotViewModel.UseHighwayNight = SystemInfo.IsHighwayNight;
				}

				if (_viewModel.DelivererViewModel != null && SystemInfo.HasInstance) {
					_viewModel.DelivererViewModel.IsVisibleDelivererPassage = SystemInfo.IsVisibleDelivererPassage;
				}
			}

			// レイアウト初期化
			this.dockManager.LoadLayout(_defaultLayout);

			// Vehicle type selection is cleared, and below every charter and spot pattern is
			// checked again, so the reset leaves nothing filtered.
			_viewModel.VehicleViewModel.SelectedType = null;
			// パターンコンボボックスの表示はすべてチェックする
			_viewModel.CharterViewModel.AllCheckPatterns();
			// Restores the dock layout recorded in the constructor.
			_viewModel.SpotViewModel.AllCheckPatterns();
		}
		/// <summary>
		/// カスタマイズを既定値に戻す
		/// </summary>
		// CharterGrid / DelivererGrid / SpotGrid / VehicleGridのフィールド幅を既定に戻す
		public void ResetExtent() {
			// Only field widths are cleared; sorting, filters, dock layout and pattern selections
			// remain.
			this.CharterGrid.ClearCustomizations(CustomizationType.FieldExtent);
			this.DelivererGrid.ClearCustomizations(CustomizationType.FieldExtent);
			this.SpotGrid.ClearCustomizations(CustomizationType.FieldExtent);
			this.VehicleGrid.ClearCustomizations(CustomizationType.FieldExtent);

			// The feature flags are re-applied under the same null checks as in ResetAll.
			if (_viewModel != null) {
				if (_viewModel.SpotViewModel != null && SystemInfo.HasInstance) {
					_viewModel.SpotViewModel.UseHighwayClient = SystemInfo.IsHighwayClient;
					_viewModel.SpotViewModel.UseHighwayNight = SystemInfo.IsHighwayNight;
				}

				if (_viewModel.DelivererViewModel != null && SystemInfo.HasInstance) {
					_viewModel.DelivererViewModel.IsVisibleDelivererPassage = SystemInfo.IsVisibleDelivererPassage;
				}
			}
		}
		/// <summary>
		/// ペインレイアウトを既定値に戻す
		/// </summary>
		public void ResetLayout() {
			// レイアウト初期化
			this.dockManager.LoadLayout(_defaultLayout);
		}
		/// <summary>
		/// ソートのみ既定値に戻す
		/// </summary>
		// CharterGridもDelivererGridもSpotGridもVehicleGridも
		public void ResetSort() {
			// Every field layout of each grid loses its sort fields; widths, filters and dock
			// layout stay as they are.
			foreach (var grid in this.CharterGrid.FieldLayouts) {
				grid.SortedFields.Clear();
			}

			foreach (var grid in this.DelivererGrid.FieldLayouts) {
				grid.SortedFields.Clear();
			}

			foreach (var grid in this.SpotGrid.FieldLayouts) {
				grid.SortedFields.Clear();
			}

			foreach (var grid in this.VehicleGrid.FieldLayouts) {
				grid.SortedFields.Clear();
			}
		}
		/// <summary>
		/// Writes the current state to one of two stores: when network deployed, the dock layout
		/// file and an XML-serialized DeliverySetting in the deployment data directory; otherwise
		/// the layout file in the application base directory and a DeliverySection in the
		/// configuration file. XmlException, ConfigurationErrorsException and FileLoadException are
		/// swallowed so closing goes on; other exceptions propagate.
		/// </summary>
		private void SaveSettings() {
			try {
				// ネットワーク配置？
				if (ApplicationDeployment.IsNetworkDeployed) {
					// FileMode.Truncate opens the existing layout file and empties it before the
					// new layout is written.
					using (var fs = new FileStream(ApplicationDeployment.CurrentDeployment.DataDirectory + @"\" + _xmlLayout, FileMode.Truncate, FileAccess.Write)) {
						this.dockManager.SaveLayout(fs);
					}

					// The settings object carries the same fields as DeliverySection in the else
					// branch, and SetSettings reads both back in the same order.
					var setting = new DeliverySetting {
						CharterGridCustomizations = this.CharterGrid.SaveCustomizations(true),
						DelivererGridCustomizations = this.DelivererGrid.SaveCustomizations(true),
						SpotGridCustomizations = this.SpotGrid.SaveCustomizations(true),
						VehicleGridCustomizations = this.VehicleGrid.SaveCustomizations(true),
						SelectedCharterPatterns = PatternInfos.GetSelectedInfos(_viewModel.CharterViewModel.Patterns),
						SelectedSpotPatterns = PatternInfos.GetSelectedInfos(_viewModel.SpotViewModel.Patterns),
						SelectedDriverGroup = DriverGroups.GetSelectedGroups(_viewModel.DelivererViewModel.DriverGroups),
						SelectedVehicleType = _viewModel.VehicleViewModel.SelectedType?.Name
					};
					var serializer = new XmlSerializer(typeof(DeliverySetting));
					// FileMode.Create creates the settings file or overwrites it.
					using (var fs = new FileStream(ApplicationDeployment.CurrentDeployment.DataDirectory + _xmlSetting, FileMode.Create, FileAccess.Write)) {
						serializer.Serialize(fs, setting);
					}
				}
				// ネットワーク配置ではない
				else {
					// Same layout write, relative to the application base directory.
					using (var fs = new FileStream(AppDomain.CurrentDomain.BaseDirectory + _xmlLayout, FileMode.Truncate, FileAccess.Write)) {
						this.dockManager.SaveLayout(fs);
					}

					// App.config
					var configuration = ConfigurationExpress.GetConfiguration();
					// A null configuration skips saving the grid and selection state; the layout
					// file is already written.
					if (configuration != null) {
						try {
							// A missing or differently typed section means nothing is stored.
							DeliverySection section = configuration.GetSection("DeliverySection") as DeliverySection;
							if (section != null) {
								section.CharterGridCustomizations = this.CharterGrid.SaveCustomizations(true);
								section.DelivererGridCustomizations = this.DelivererGrid.SaveCustomizations(true);
								section.SpotGridCustomizations = this.SpotGrid.SaveCustomizations(true);
								section.VehicleGridCustomizations = this.VehicleGrid.SaveCustomizations(true);
								section.SelectedCharterPatterns = PatternInfos.GetSelectedInfos(_viewModel.CharterViewModel.Patterns);
								section.SelectedSpotPatterns = PatternInfos.GetSelectedInfos(_viewModel.SpotViewModel.Patterns);
								section.SelectedDriverGroup = DriverGroups.GetSelectedGroups(_viewModel.DelivererViewModel.DriverGroups);
								// Only the vehicle type's name is stored; SetSettings matches it
								// by name against the loaded types.
								section.SelectedVehicleType = _viewModel.VehicleViewModel.SelectedType?.Name;
								// Modified mode saves only changed configuration values.
								configuration.Save(ConfigurationSaveMode.Modified);
							}
						}
						catch (ConfigurationErrorsException) {
							// 何もしない
						}
					}
				}
			}
			catch (System.Xml.XmlException) {
				// 何もしない
			}
			catch (ConfigurationErrorsException) {
				// 何もしない
			}
			catch (System.IO.FileLoadException) {
				// 何もしない
			}
		}
		/// <summary>
		/// Mirror of SaveSettings, called on first render: loads the dock layout and then grid
		/// customizations and the selected charter patterns, spot patterns, driver groups and
		/// vehicle type from the same store. On success both list view models then fetch their
		/// deliveries with the restored selections.
		/// </summary>
		private void SetSettings() {
			try {
				// ネットワーク配置？
				if (ApplicationDeployment.IsNetworkDeployed) {
					// OpenOrCreate leaves an empty file when none exists yet.
					using (var fs = new FileStream(ApplicationDeployment.CurrentDeployment.DataDirectory + @"\" + _xmlLayout, FileMode.OpenOrCreate, FileAccess.Read)) {
						this.dockManager.LoadLayout(fs);
					}

					// Deserialization sits inside an inner try because malformed or empty content
					// is raised as an InvalidOperationException.
					var serializer = new XmlSerializer(typeof(DeliverySetting));
					using (var fs = new FileStream(ApplicationDeployment.CurrentDeployment.DataDirectory + _xmlSetting, FileMode.OpenOrCreate, FileAccess.Read)) {
						try {
							var value = serializer.Deserialize(fs);
							var setting = value as DeliverySetting;
							// A result that is not a DeliverySetting leaves grids and selections
							// as they are.
							if (setting != null) {
								this.CharterGrid.LoadCustomizations(setting.CharterGridCustomizations, CustomizationType.None);
								this.DelivererGrid.LoadCustomizations(setting.DelivererGridCustomizations, CustomizationType.None);
								this.SpotGrid.LoadCustomizations(setting.SpotGridCustomizations, CustomizationType.None);
								this.VehicleGrid.LoadCustomizations(setting.VehicleGridCustomizations, CustomizationType.None);
								PatternInfos.SetSelectedInfos(_viewModel.CharterViewModel.Patterns, setting.SelectedCharterPatterns);
								PatternInfos.SetSelectedInfos(_viewModel.SpotViewModel.Patterns, setting.SelectedSpotPatterns);
								DriverGroups.SetSelectedGroups(_viewModel.DelivererViewModel.DriverGroups, setting.SelectedDriverGroup);
								// Ver ３前で保存された情報が、トラック種別がなくなった場合は、対応しない。
								var vehcileType = _viewModel.VehicleViewModel.Types.FirstOrDefault(t => t.Name == setting.SelectedVehicleType);
								// When no loaded type has the saved name, the current selection is
								// kept.
								if (vehcileType != null) {
									_viewModel.VehicleViewModel.SelectedType = vehcileType;
								}
							}
						}
						catch (System.InvalidOperationException ex) {
							// XmlExceptionが内部で発生した場合、InvalidOperationEceptionがなるため、それをキャツチする。
							if (!(ex.InnerException is System.Xml.XmlException)) {
								// Only the XML-parse case is absorbed; other
								// InvalidOperationExceptions propagate, since the outer try does
								// not catch them.
								throw;
							}
						}
					}
				}
				// ネットワーク配置ではない
				else {
					// Same layout load, relative to the application base directory.
					using (var fs = new FileStream(AppDomain.CurrentDomain.BaseDirectory + _xmlLayout, FileMode.OpenOrCreate, FileAccess.Read)) {
						this.dockManager.LoadLayout(fs);
					}

					// App.config
					var configuration = ConfigurationExpress.GetConfiguration();
					// A null configuration skips restoring customizations and selections.
					if (configuration != null) {
						try {
							// typeof(DeliverySection).Name gives the same section name that
							// SaveSettings uses as a literal.
							ConfigurationSection section = configuration.GetSection(typeof(DeliverySection).Name);
							DeliverySection deliverySsection = section as DeliverySection;
							// A missing section leaves grids and selections at their defaults.
							if (deliverySsection != null) {
								this.CharterGrid.LoadCustomizations(deliverySsection.CharterGridCustomizations, CustomizationType.None);
								this.DelivererGrid.LoadCustomizations(deliverySsection.DelivererGridCustomizations, CustomizationType.None);
								this.SpotGrid.LoadCustomizations(deliverySsection.SpotGridCustomizations, CustomizationType.None);
								this.VehicleGrid.LoadCustomizations(deliverySsection.VehicleGridCustomizations, CustomizationType.None);
								PatternInfos.SetSelectedInfos(_viewModel.CharterViewModel.Patterns, deliverySsection.SelectedCharterPatterns);
								PatternInfos.SetSelectedInfos(_viewModel.SpotViewModel.Patterns, deliverySsection.SelectedSpotPatterns);
								DriverGroups.SetSelectedGroups(_viewModel.DelivererViewModel.DriverGroups, deliverySsection.SelectedDriverGroup);
								// Ver ３前で保存された情報が、トラック種別がなくなった場合は、対応しない。
								var vehcileType = _viewModel.VehicleViewModel.Types.FirstOrDefault(t => t.Name == deliverySsection.SelectedVehicleType);
								// An unmatched saved name leaves the current vehicle type
								// selection unchanged.
								if (vehcileType != null) {
									_viewModel.VehicleViewModel.SelectedType = vehcileType;
								}
							}
						}
						catch (ConfigurationErrorsException) {
							// パターンの表示をすべてチェックする
							foreach (var pattern in _viewModel.CharterViewModel.Patterns) {
								// When the configuration cannot be read, every charter and spot
								// pattern is checked, so all are shown.
								pattern.IsChecked = true;
							}
							foreach (var pattern in _viewModel.SpotViewModel.Patterns) {
								pattern.IsChecked = true;
							}
						}
					}
				}

				// 明示的に配送指示を取得しておく
				_viewModel.CharterViewModel.SetDeliveries();
				// Runs after either branch only when no exception escaped it; any of the three
				// exceptions caught below skips both calls.
				_viewModel.SpotViewModel.SetDeliveries();
			}
			catch (System.Xml.XmlException) {
				// 何もしない
			}
			catch (ConfigurationErrorsException) {
				// 何もしない
			}
			catch (System.IO.FileLoadException) {
				// 何もしない
			}
		}
	}
}
