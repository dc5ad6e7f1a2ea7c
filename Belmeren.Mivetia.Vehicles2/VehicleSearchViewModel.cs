/*
 * Drives a vehicle search screen. The filter fields (code, model number, name, registration
 * number, selected options and selected types) are gathered into a search condition, the matching
 * vehicles are loaded into Vehicles, and the first match becomes the selected Vehicle. Setting
 * OperatorInfo is the start-up step: it sets the title and loads the option and type lists, while
 * Initialize loads the groups. Edit, new, option, type and group maintenance each hide the current
 * window, raise a Livet TransitionMessage for another view model, then reshow the window modally
 * and refresh what that screen may have changed. Each command with a CanExecute check is blocked
 * while the shared IsWorking flag is set, and RaiseCanExecuteChanged re-queries them all together.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Data;
using System.Windows.Input;
using System.Windows.Threading;
using Infragistics.Collections;
using Infragistics.Controls.Editors;
using Infragistics.Windows.Reporting;
using Livet;
using Livet.Commands;
using Livet.EventListeners;
using Livet.EventListeners.WeakEvents;
using Livet.Messaging;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Reports;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Utilities;
using Belmeren.Tools.Win32;

namespace Belmeren.Mivetia.Vehicles2
{
    /// <summary>
    /// IsWorking, Title, DataPresenter, _OperatorInfo and CanExportExcel are not declared here and
    /// come from BaseViewModel or its bases, as do Livet's Messenger and CompositeDisposable.
    /// </summary>
    public sealed class VehicleSearchViewModel : BaseViewModel
    {
        // 車コード
        private string _Code;

        // グループID
        private int _GroupId;

        // 車グループコレクション
        private ObservableCollection<VehicleGroup> _Groups;

        // 型式
        private string _ModelNumber;

        // 名称
        private string _Name;

        // 登録番号
        private string _Number;

        // オプションコレクション
        private ObservableCollection<VehicleOption> _Options;

        // 選択されたオプションコレクション
        private ObservableCollection<VehicleOption> _SelectedOptions;

        // 選択された車タイプコレクション
        private ObservableCollection<VehicleType> _SelectedTypes;

        // 車タイプコレクション
        private ObservableCollection<VehicleType> _Types;

        // 車
        private Vehicle _Vehicle;

        // 車コレクション
        private ObservableCollection<Vehicle> _Vehicles = new ObservableCollection<Vehicle>();

        // ウィンドウ
        private VehicleSearchWindow _Window;

        /// <summary>
        ///  VehicleSearchViewModelクラスの新しいインスタンスを初期化します。
        /// </summary>
        public VehicleSearchViewModel()
        {
        }

        /// <summary>
        ///  車コードを取得または設定します。
        /// </summary>
        public string Code
        {
            get
            {
                return _Code;
            }

            set
            {
                // object.Equals treats two nulls as equal, so clearing an already empty code
                // raises no PropertyChanged.
                if (Equals(_Code, value))
                    return;
                _Code = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        ///  グループIDを取得または設定します。
        /// </summary>
        public int GroupId
        {
            get
            {
                return _GroupId;
            }

            set
            {
                // Value comparison on the int, so reassigning the same group id notifies nobody.
                if (_GroupId == value)
                    return;
                _GroupId = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        ///  車グループコレクションを取得または設定します。
        /// </summary>
        public ObservableCollection<VehicleGroup> Groups
        {
            get
            {
                return _Groups;
            }

            set
            {
                if (Equals(_Groups, value))
                    return;
                _Groups = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        ///  型式を取得または設定します。
        /// </summary>
        public string ModelNumber
        {
            get
            {
                return _ModelNumber;
            }

            set
            {
                if (object.Equals(_ModelNumber, value))
                {
                    return;
                }

                _ModelNumber = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        ///  名称を取得または設定します。
        /// </summary>
        public string Name
        {
            get
            {
                return _Name;
            }

            set
            {
                if (Equals(_Name, value))
                {
                    return;
                }

                _Name = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        ///  登録番号を取得または設定します。
        /// </summary>
        public string Number
        {
            get
            {
                return _Number;
            }

            set
            {
                if (Equals(_Number, value))
                    return;
                _Number = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        ///  オペレータ情報を取得または設定します。
        /// </summary>
        public override OperatorInfo OperatorInfo
        {
            [DebuggerNonUserCode]
            get
            {
                return _OperatorInfo;
            }

            set
            {
                // No equality check here, so assigning the same operator again still reloads the
                // option and type lists and empties Vehicles.
                _OperatorInfo = value;
                RaisePropertyChanged();
                // A null operator is stored and announced, but nothing is loaded for it.
                if (_OperatorInfo == null)
                {
                    return;
                }

                // SetTitle reads _OperatorInfo, so the field has to be assigned before this call.
                SetTitle();
                // Options and Types are rebuilt from the business layer on every non-null
                // assignment, replacing whatever the combos were bound to.
                Options = VehicleOptions.Create();
                Types = VehicleTypes.Create();
                // Goes through the Vehicles setter, so Clear and Edit re-evaluate against the
                // empty list.
                Vehicles = new ObservableCollection<Vehicle>();
            }
        }

        /// <summary>
        ///  オプションコレクションを取得または設定します。
        /// </summary>
        public ObservableCollection<VehicleOption> Options
        {
            get
            {
                return _Options;
            }

            set
            {
                // Options has no equality check, so reassigning the same collection still raises
                // PropertyChanged and rebinds the combo.
                _Options = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        ///  選択されたオプションコレクションを取得または設定します。
        /// </summary>
        public ObservableCollection<VehicleOption> SelectedOptions
        {
            [DebuggerNonUserCode]
            get
            {
                return _SelectedOptions;
            }

            set
            {
                _SelectedOptions = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        ///  選択された車タイプコレクションを取得または設定します。
        /// </summary>
        public ObservableCollection<VehicleType> SelectedTypes
        {
            [DebuggerNonUserCode]
            get
            {
                return _SelectedTypes;
            }

            set
            {
                _SelectedTypes = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        ///  車タイプコレクションを取得または設定します。
        /// </summary>
        public ObservableCollection<VehicleType> Types
        {
            [DebuggerNonUserCode]
            get
            {
                return _Types;
            }

            set
            {
                _Types = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        ///  車を取得または設定します。
        /// </summary>
        public Vehicle Vehicle
        {
            get
            {
                return _Vehicle;
            }

            set
            {
                _Vehicle = value;
                RaisePropertyChanged();
                if (_Vehicle != null)
                {
                    // The weak listener watches only IsChecked on the newly selected vehicle, so
                    // ticking it re-runs CanDelete without the view model holding the vehicle
                    // alive.
                    var propertyChangedListener = new PropertyChangedWeakEventListener(_Vehicle);
                    propertyChangedListener.Add("IsChecked", (sender, e) =>
                    {
                        DeleteCommand.RaiseCanExecuteChanged();
                    });
                    // The listener is owned by CompositeDisposable and is released when the view
                    // model's disposables are disposed. A new listener is added on each non-null
                    // assignment.
                    CompositeDisposable.Add(propertyChangedListener);
                }

                // Edit depends on Vehicle being non-null, so both commands must re-query after
                // every selection change, including a change to null.
                ClearCommand.RaiseCanExecuteChanged();
                EditCommand.RaiseCanExecuteChanged();
            }
        }

        /// <summary>
        ///  車コレクションを取得または設定します。
        /// </summary>
        public ObservableCollection<Vehicle> Vehicles
        {
            get
            {
                return _Vehicles;
            }

            set
            {
                // The setter replaces the whole collection, so bindings see a new list rather than
                // item-level changes.
                _Vehicles = value;
                RaisePropertyChanged();
                ClearCommand.RaiseCanExecuteChanged();
                EditCommand.RaiseCanExecuteChanged();
            }
        }

        /// <summary>
        ///  ウィンドウを取得または設定します。
        /// </summary>
        public VehicleSearchWindow Window
        {
            [DebuggerNonUserCode]
            get
            {
                return _Window;
            }

            set
            {
                if (Equals(_Window, value))
                    return;
                _Window = value;
                RaisePropertyChanged();
            }
        }

        #region AllCheckOptionsCommand
        /// <summary>
        /// Every command field below is created lazily on first access to its property and then
        /// reused, so RaiseCanExecuteChanged always talks to the same instance the view bound.
        /// </summary>
        private ViewModelCommand _AllCheckOptionsCommand;

        /// <summary>
        ///  全てチェックオプションコマンドを取得します。
        /// </summary>
        public ViewModelCommand AllCheckOptionsCommand
        {
            get
            {
                if (_AllCheckOptionsCommand == null)
                {
                    _AllCheckOptionsCommand = new ViewModelCommand(AllCheckOptions, CanAllCheckOptions);
                }

                return _AllCheckOptionsCommand;
            }
        }

        /// <summary>
        /// Enabled only when idle, the option list is non-empty, the options combo has been
        /// attached and its selection collection exists.
        /// </summary>
        private bool CanAllCheckOptions()
        {
            if (IsWorking)
            {
                return false;
            }

            if (Options == null)
            {
                return false;
            }

            if (!Options.Any())
            {
                return false;
            }

            if (ComboOptions == null)
            {
                return false;
            }

            if (ComboOptions.SelectedItems == null)
            {
                return false;
            }

            // True while at least one combo item is unchecked. For example, with 3 items of which
            // 2 are selected this returns true, and with all 3 selected it returns false.
            return ComboOptions.Items.Any(o => !o.IsSelected);
        }

        private void AllCheckOptions()
        {
            try
            {
                Mouse.OverrideCursor = Cursors.Wait;
                IsWorking = true;
                // Selects the combo's visual items rather than editing SelectedOptions directly,
                // and relies on the combo to push its selection back through the binding.
                foreach (ComboEditorItem item in ComboOptions.Items)
                {
                    item.IsSelected = true;
                }

                // After everything is checked, this disables AllCheck and enables AllUncheck.
                RaiseCanExecuteChanged();
            }
            finally
            {
                // The finally block restores the cursor and the idle flag even if selecting an
                // item throws.
                IsWorking = false;
                Mouse.OverrideCursor = null;
            }
        }
        #endregion

        /// <summary>
        ///  オプションコンボを取得または設定します。
        /// </summary>
        public XamComboEditor ComboOptions { get; set; }

        #region AllUncheckOptionsCommand
        private ViewModelCommand _AllUncheckOptionsCommand;

        /// <summary>
        ///  全てチェック外オプションコマンドを取得します。
        /// </summary>
        public ViewModelCommand AllUncheckOptionsCommand
        {
            get
            {
                if (_AllUncheckOptionsCommand == null)
                {
                    _AllUncheckOptionsCommand = new ViewModelCommand(AllUncheckOptions, CanAllUncheckOptions);
                }

                return _AllUncheckOptionsCommand;
            }
        }

        private bool CanAllUncheckOptions()
        {
            if (IsWorking)
            {
                return false;
            }

            if (Options == null)
            {
                return false;
            }

            if (!Options.Any())
            {
                return false;
            }

            if (ComboOptions == null)
            {
                return false;
            }

            if (ComboOptions.SelectedItems == null)
            {
                return false;
            }

            // Enabled whenever at least one option is currently selected in the combo.
            return ComboOptions.SelectedItems.Any();
        }

        private void AllUncheckOptions()
        {
            Mouse.OverrideCursor = Cursors.Wait;
            IsWorking = true;
            try
            {
                // Emptying the combo's SelectedItems deselects every option at once. The refresh
                // that follows flips AllCheck back on and AllUncheck off.
                ComboOptions.SelectedItems.Clear();
                RaiseCanExecuteChanged();
            }
            finally
            {
                IsWorking = false;
                Mouse.OverrideCursor = null;
            }
        }
        #endregion

        #region AllCheckTypesCommand
        private ViewModelCommand _AllCheckTypesCommand;

        /// <summary>
        ///  全てチェック車種コマンドを取得します。
        /// </summary>
        public ViewModelCommand AllCheckTypesCommand
        {
            get
            {
                if (_AllCheckTypesCommand == null)
                {
                    _AllCheckTypesCommand = new ViewModelCommand(AllCheckTypes, CanAllCheckTypes);
                }

                return _AllCheckTypesCommand;
            }
        }

        private bool CanAllCheckTypes()
        {
            if (IsWorking)
            {
                return false;
            }

            if (Types == null)
            {
                return false;
            }

            if (!Types.Any())
            {
                return false;
            }

            if (ComboTypes == null)
            {
                return false;
            }

            if (ComboTypes.SelectedItems == null)
            {
                return false;
            }

            // Same rule as for options. For example, with 5 types and 5 selected this returns
            // false, and with 4 selected it returns true.
            return ComboTypes.Items.Any(o => !o.IsSelected);
        }

        private void AllCheckTypes()
        {
            Mouse.OverrideCursor = Cursors.Wait;
            IsWorking = true;
            try
            {
                // Marks every type item in the combo as selected one by one.
                foreach (ComboEditorItem item in ComboTypes.Items)
                {
                    item.IsSelected = true;
                }

                RaiseCanExecuteChanged();
            }
            finally
            {
                IsWorking = false;
                Mouse.OverrideCursor = null;
            }
        }
        #endregion

        /// <summary>
        ///  車種コンボを取得または設定します。
        /// </summary>
        public XamComboEditor ComboTypes { get; set; }

        #region AllUncheckTypesCommand
        private ViewModelCommand _AllUncheckTypesCommand;

        /// <summary>
        ///  全てチェック外車種コマンドを取得します。
        /// </summary>
        public ViewModelCommand AllUncheckTypesCommand
        {
            get
            {
                if (_AllUncheckTypesCommand == null)
                {
                    _AllUncheckTypesCommand = new ViewModelCommand(AllUncheckTypes, CanAllUncheckTypes);
                }

                return _AllUncheckTypesCommand;
            }
        }

        private bool CanAllUncheckTypes()
        {
            if (IsWorking)
            {
                return false;
            }

            if (Types == null)
            {
                return false;
            }

            if (!Types.Any())
            {
                return false;
            }

            if (ComboTypes == null)
            {
                return false;
            }

            if (ComboTypes.SelectedItems == null)
            {
                return false;
            }

            // True as soon as one type is selected.
            return ComboTypes.SelectedItems.Any();
        }

        private void AllUncheckTypes()
        {
            Mouse.OverrideCursor = Cursors.Wait;
            IsWorking = true;
            try
            {
                ComboTypes.SelectedItems.Clear();
                RaiseCanExecuteChanged();
            }
            finally
            {
                IsWorking = false;
                Mouse.OverrideCursor = null;
            }
        }
        #endregion

        #region ClearCommand
        private ViewModelCommand _ClearCommand;

        /// <summary>
        ///  クリアコマンドを取得します。
        /// </summary>
        public ViewModelCommand ClearCommand
        {
            get
            {
                if (_ClearCommand == null)
                {
                    _ClearCommand = new ViewModelCommand(Clear, CanClear);
                }

                return _ClearCommand;
            }
        }

        /// <summary>
        /// Clear is blocked only while work is in progress. An empty result list does not disable
        /// it.
        /// </summary>
        private bool CanClear()
        {
            if (IsWorking)
            {
                return false;
            }

            return true;
        }

        private void Clear()
        {
            // Empties the existing collection in place, so the Vehicles setter and its command
            // refresh are not triggered here.
            Vehicles.Clear();
            // Setting Vehicle to null goes through its setter, which re-queries Clear and Edit and
            // so disables Edit.
            Vehicle = null;
            Code = null;
            ModelNumber = null;
            Name = null;
            Number = null;
            // The selection collections can still be null if the view never supplied them, so they
            // are cleared only when present.
            if (SelectedOptions != null)
                SelectedOptions.Clear();
            if (SelectedTypes != null)
                SelectedTypes.Clear();
            // Refreshes every command so Delete, the check-all and uncheck-all commands and the
            // rest match the emptied state.
            RaiseCanExecuteChanged();
        }
        #endregion

        #region DeleteCommand
        private ViewModelCommand _DeleteCommand;

        /// <summary>
        ///  削除コマンドを取得します。
        /// </summary>
        public ViewModelCommand DeleteCommand
        {
            get
            {
                if (_DeleteCommand == null)
                {
                    _DeleteCommand = new ViewModelCommand(Delete, CanDelete);
                }

                return _DeleteCommand;
            }
        }

        private bool CanDelete()
        {
            if (IsWorking)
            {
                return false;
            }

            if (Vehicles == null)
            {
                return false;
            }

            // Counts the ticked rows: any non-zero count enables Delete.
            return Vehicles.Cast<Vehicle>().Count(v => v.IsChecked) != 0;
        }

        private void Delete()
        {
            // Asks for confirmation through a native shell message box. Any answer other than
            // ID_YES leaves the list untouched.
            if (NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "チェックされた車両情報を削除します。よろしいですか？", "車両検索", (Int32)NativeMethods.SHMB.MB_YESNO, (Int32)NativeMethods.AnswerValue.ID_YES, "Belmeren.Mivetia.Order.VehicleSearchViewModel.Delete") != (Int32)NativeMethods.AnswerValue.ID_YES)
                return;

            // The query is lazy, so each Count and ElementAt call re-filters the current Vehicles.
            var list = Vehicles.Where(v => v.IsChecked);
            // Walks backwards because each removal shrinks the re-filtered sequence. For checked
            // A, B and C, cnt is 3: index 2 removes C, index 1 removes B, index 0 removes A. Going
            // forwards, removing A would shift C to index 1 and skip B.
            var cnt = list.Count();
            // 削除
            for (var i = cnt - 1; i >= 0; i--)
            {

                var vehicle = list.ElementAt(i);
                // Deletes from the data store first. The row leaves the on-screen collection only
                // after that call returns.
                vehicle.Delete();
                // コレクションから削除
                Vehicles.Remove(list.ElementAt(i));
            }

            // With the checked rows gone, Delete normally becomes disabled again.
            DeleteCommand.RaiseCanExecuteChanged();
        }
        #endregion

        #region EditCommand
        private ViewModelCommand _EditCommand;

        /// <summary>
        ///  編集コマンドを取得します。
        /// </summary>
        public ViewModelCommand EditCommand
        {
            get
            {
                if (_EditCommand == null)
                {
                    _EditCommand = new ViewModelCommand(Edit, CanEdit);
                }

                return _EditCommand;
            }
        }

        private bool CanEdit()
        {
            if (IsWorking)
            {
                return false;
            }

            // Edit needs a selected vehicle. Search, Clear and the Vehicle setter keep this state
            // current.
            return Vehicle != null;
        }

        private void Edit()
        {
            // Captured before hiding so that the same window can be reshown in the finally block.
            var window = WindowHelper.GetCurrentWindow();
            try
            {
                // Passes along the rows that currently pass the data presenter's filter, together
                // with the selected vehicle.
                var infos = DataPresenterHelper.GetFilteredInItems<Vehicle>(DataPresenter);
                var vehicleViewModel = new VehicleViewModel(Vehicle, infos) { OperatorInfo = OperatorInfo };
                // The search window is hidden while the edit screen is open, and the
                // TransitionMessage key tells the view which window to open.
                window.Hide();
                Messenger.Raise(new TransitionMessage(vehicleViewModel, "EditCommand"));
                // The flag is read right after Raise, so this step depends on the transition
                // returning only once the edit screen has closed.
                if (vehicleViewModel.IsDeleted)
                {
                    // 削除が行われたよ
                    Search();
                }
            }
            finally
            {
                // Runs even if the edit screen throws, so the search window always comes back as a
                // modal dialog.
                window.ShowDialog();
            }
        }
        #endregion

        #region GroupCommand
        private ViewModelCommand _GroupCommand;

        /// <summary>
        ///  グループコマンドを取得します。
        /// </summary>
        public ViewModelCommand GroupCommand
        {
            get
            {
                if (_GroupCommand == null)
                {
                    // Created without a CanExecute delegate, so Group stays enabled while
                    // IsWorking is set and is not part of RaiseCanExecuteChanged.
                    _GroupCommand = new ViewModelCommand(Group);
                }

                return _GroupCommand;
            }
        }

        private void Group()
        {
            Window window = WindowHelper.GetCurrentWindow();
            try
            {
                // The group screen shares this operator, and the search window stays hidden until
                // it closes.
                var infoViewModel = new VehicleGroupViewModel { OperatorInfo = OperatorInfo };
                window.Hide();
                Messenger.Raise(new TransitionMessage(infoViewModel, "GroupCommand"));
                // Re-reads the window's vehicle-type data provider after group maintenance.
                UpdateProvider();
            }
            finally
            {
                // Reloads the groups in the finally block, so the group list is refreshed even
                // when the group screen fails.
                Groups = VehicleGroups.Create();
                window.ShowDialog();
            }
        }
        #endregion

        #region NewCommand
        private ViewModelCommand _NewCommand;

        /// <summary>
        ///  新規コマンドを取得します。
        /// </summary>
        public ViewModelCommand NewCommand
        {
            get
            {
                if (_NewCommand == null)
                {
                    _NewCommand = new ViewModelCommand(NewMethod, CanNew);
                }

                return _NewCommand;
            }
        }

        private bool CanNew()
        {
            return !IsWorking;
        }

        private void NewMethod()
        {
            var window = WindowHelper.GetCurrentWindow();
            try
            {
                // One server timestamp seeds every date field of the new vehicle, so all seven
                // dates start equal.
                var now = ServerDate.Now();
                var infoViewModel = new VehicleViewModel(
                    new Vehicle()
                    {
                        FirstRegistration = now,
                        InspectionDate = now,
                        InsuranceBeginDate = now,
                        InsuranceEndDate = now,
                        LeaseBeginDate = now,
                        LeaseEndDate = now,
                        PurchaseDate = now
                    }, (IEnumerable<Vehicle>)null)
                    {
                        // The null list means the new-vehicle screen receives no filtered rows,
                        // unlike Edit.
                        OperatorInfo = OperatorInfo
                    };
                window.Hide();
                Messenger.Raise(new TransitionMessage(infoViewModel, "EditCommand"));
            }
            finally
            {
                // The list is re-searched whether or not a vehicle was saved. Search is async
                // void, so the window reappears while the query may still be running.
                Search();
                window.ShowDialog();
            }
        }
        #endregion

        #region OptionCommand
        private ViewModelCommand _OptionCommand;

        /// <summary>
        ///  オプションコマンドを取得します。
        /// </summary>
        public ViewModelCommand OptionCommand
        {
            get
            {
                if (_OptionCommand == null)
                {
                    _OptionCommand = new ViewModelCommand(OptionMethod, CanOption);
                }

                return _OptionCommand;
            }
        }

        private bool CanOption()
        {
            return !IsWorking;
        }

        private void OptionMethod()
        {
            var window = WindowHelper.GetCurrentWindow();
            try
            {
                // The option screen is given the current Options collection.
                var viewModel = new VehicleOptionViewModel(Options) { OperatorInfo = OperatorInfo };
                window.Hide();
                Messenger.Raise(new TransitionMessage(viewModel, "OptionCommand"));
                // Reads back OriginOptions after the screen closes and assigns it, which raises
                // PropertyChanged for the options combo.
                Options = viewModel.OriginOptions;
            }
            finally
            {
                window.ShowDialog();
            }
        }
        #endregion

        #region PrintCommand
        private ViewModelCommand _PrintCommand;

        /// <summary>
        ///  印刷コマンドを取得します。
        /// </summary>
        public ViewModelCommand PrintCommand
        {
            get
            {
                if (_PrintCommand == null)
                {
                    // Print's availability is decided by CanExportExcel from the base class rather
                    // than by its own check.
                    _PrintCommand = new ViewModelCommand(Print, CanExportExcel);
                }

                return _PrintCommand;
            }
        }

        /// <summary>
        /// async void, so callers get no completion signal. IsWorking stays set and the wait cursor
        /// stays up until the preview window is closed.
        /// </summary>
        private async void Print()
        {
            Mouse.OverrideCursor = Cursors.Wait;
            IsWorking = true;
            // The work is pushed back onto the UI dispatcher at Send priority because the report
            // embeds a live visual. Task.Run only lets the command handler return while the
            // preview is open.
            await Task.Run(() => Application.Current.Dispatcher.Invoke(() =>
            {
                var report = new Report();
                // 横方向のページ分割方法を設定
                report.ReportSettings.HorizontalPaginationMode = HorizontalPaginationMode.Mosaic;
                // マージンを設定
                report.ReportSettings.Margin = new Thickness(0, 18, 18, 24);

                // Pages are laid out landscape, and Mosaic pagination splits a grid wider than the
                // page across extra pages horizontally.
                report.ReportSettings.PageOrientation = PageOrientation.Landscape;
                // Prints the on-screen data presenter as it stands, so the grid's current
                // filtering, sorting and columns appear in the report.
                var section = new EmbeddedVisualReportSection(DataPresenter);
                report.Sections.Add(section);
                // The preview window uses the screen title built by SetTitle.
                var window = new PreviewWindow(Title);
                // ページフッタコンテンツを設定します。
                report.PageFooterTemplate = (DataTemplate)Application.Current.Resources["FooterTemplate"];
                // 最初にレポート プレビューを生成する
                window.Preview.GeneratePreview(report, false, true);
                // ShowDialog blocks until the preview closes, and only then does the awaited task
                // finish.
                window.ShowDialog();
            }, DispatcherPriority.Send));
            // Restored after the await, once the preview has been dismissed.
            IsWorking = false;
            Mouse.OverrideCursor = null;
        }
        #endregion

        #region SearchCommand
        private ViewModelCommand _SearchCommand;

        /// <summary>
        ///  検索コマンドを取得します。
        /// </summary>
        public ViewModelCommand SearchCommand
        {
            get
            {
                if (_SearchCommand == null)
                {
                    _SearchCommand = new ViewModelCommand(Search, CanSearch);
                }

                return _SearchCommand;
            }
        }

        private bool CanSearch()
        {
            return !IsWorking;
        }

        /// <summary>
        /// async void, and called both by the command and directly by Edit and NewMethod, which
        /// therefore do not wait for its results.
        /// </summary>
        private async void Search()
        {
            IsWorking = true;
            try
            {
                await Task.Run(() =>
                {
                    // The condition is captured from the current filter values at the moment the
                    // task starts. Edits made while the query runs are not included.
                    var condition = new VehiclesSearchCondition
                    {
                        Code = Code,
                        ModelNumber = ModelNumber,
                        Name = Name,
                        Number = Number,
                        SelectedOptions = SelectedOptions,
                        SelectedTypes = SelectedTypes
                    };
                    // The result replaces the whole collection through the Vehicles setter, which
                    // also re-queries Clear and Edit.
                    Vehicles = Belmeren.dss.Business.Vehicles.Create(condition, true);
                    // When nothing matches, no vehicle is selected here and the current Vehicle
                    // keeps its value.
                    if (Vehicles.Any())
                    {
                        // Goes through the Vehicle setter, which attaches the IsChecked listener
                        // and enables Edit.
                        Vehicle = Vehicles.First(); // 先頭のアイテムを選択状態にする
                    }
                });
            }
            finally
            {
                // Cleared in the finally block so that a failed query does not leave every command
                // disabled.
                IsWorking = false;
            }
        }
        #endregion

        #region TypesCommand
        private ViewModelCommand _TypesCommand;

        /// <summary>
        ///  タイプコマンドを取得します。
        /// </summary>
        public ViewModelCommand TypesCommand
        {
            get
            {
                if (_TypesCommand == null)
                {
                    _TypesCommand = new ViewModelCommand(TypesMethod, CanTypes);
                }

                return _TypesCommand;
            }
        }

        private bool CanTypes()
        {
            return !IsWorking;
        }

        private void TypesMethod()
        {
            var window = WindowHelper.GetCurrentWindow();
            try
            {
                // The type screen works on the current Types collection.
                var viewModel = new VehicleTypeViewModel(Types) { OperatorInfo = OperatorInfo };
                window.Hide();
                Messenger.Raise(new TransitionMessage(viewModel, "TypesCommand"));
                // Takes OriginTypes back from the closed type screen.
                Types = viewModel.OriginTypes;
                // Refreshes the window's type provider so any type list it feeds picks up the
                // maintenance changes.
                UpdateProvider();
            }
            finally
            {
                window.ShowDialog();
            }
        }
        #endregion

        /// <summary>
        ///  初期化します。
        /// </summary>
        public void Initialize()
        {
            // Groups are loaded here and not in the OperatorInfo setter, so the view has to call
            // Initialize separately.
            Groups = VehicleGroups.Create();
            // Puts a default-constructed group at the top of the list, ahead of every loaded
            // group.
            Groups.Insert(0, new VehicleGroup());
        }

        /// <summary>
        ///  CanExecuteChanged() を全て OnExecute() してまわります。
        /// </summary>
        public override void RaiseCanExecuteChanged()
        {
            // The base refresh runs first, then each command defined here, twelve in total.
            // GroupCommand is left out because it has no CanExecute.
            base.RaiseCanExecuteChanged();
            AllCheckOptionsCommand.RaiseCanExecuteChanged();
            AllUncheckOptionsCommand.RaiseCanExecuteChanged();
            AllCheckTypesCommand.RaiseCanExecuteChanged();
            AllUncheckTypesCommand.RaiseCanExecuteChanged();
            ClearCommand.RaiseCanExecuteChanged();
            DeleteCommand.RaiseCanExecuteChanged();
            EditCommand.RaiseCanExecuteChanged();
            NewCommand.RaiseCanExecuteChanged();
            OptionCommand.RaiseCanExecuteChanged();
            PrintCommand.RaiseCanExecuteChanged();
            SearchCommand.RaiseCanExecuteChanged();
            TypesCommand.RaiseCanExecuteChanged();
        }

        /// <summary>
        ///  タイトルを設定します
        /// </summary>
        protected override void SetTitle()
        {
            // With no operator the title is left as it was.
            if (_OperatorInfo != null)
            {
                // For division "Sales" and operator "Tanaka" the title becomes "車両検索 - [Sales -
                // Tanaka]".
                Title = "車両検索 - [" + _OperatorInfo.DivisionName + " - " + _OperatorInfo.OperatorName + "]";
            }
        }

        /// <summary>
        ///  ソースのプロパティを全て再取得します。
        /// </summary>
        private void UpdateProvider()
        {
            // Needs Window to have been assigned, and looks up the "vehicleTypeProvider" resource
            // on it. A missing resource, or one that is not an ObjectDataProvider, yields null and
            // nothing is refreshed.
            var dataProvider = Window.Resources["vehicleTypeProvider"] as ObjectDataProvider;
            if (dataProvider != null)
            {
                // ObjectDataProvider.Refresh re-invokes its source method, so bindings to this
                // provider receive freshly loaded data.
                dataProvider.Refresh();
            }
        }
    }
}
