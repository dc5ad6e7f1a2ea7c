/*
 * Collects the period, start and end places and addresses, and driver for a new instruction, then
 * hands it on to route generation. Dates and addresses are written straight into one held
 * Instruction object, and each setter records a per-field message in _errors. CanCreate refuses
 * while the base Error string is non-empty. Initialize loads the driver list, driver groups, place
 * lists and a default loading time. Group check changes and ShowRetired re-run SetDrivers, which
 * filters OriginDrivers on a worker task into Drivers. Create copies the driver and place names
 * onto the Instruction, stops if the period is already taken, and otherwise opens a
 * RouteGeneratorViewModel on the same Instruction.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using Livet;
using Livet.Commands;
using Livet.EventListeners;
using Livet.EventListeners.WeakEvents;
using Livet.Messaging;
using Belmeren.Mivetia.Common;
using Belmeren.Mivetia.Windows;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;

namespace Belmeren.Mivetia.Delivery
{
    public class ReportCreateViewModel : BaseViewModel
    {

        #region BeginDate変更通知プロパティ
        /// <summary>
        /// Has no backing field: it reads and writes _Instruction.BeginDate, so the edited value is
        /// the one later passed to route generation.
        /// </summary>
        public DateTime? BeginDate
        {
            get
            { return _Instruction.BeginDate; }
            set
            {
                if (_Instruction.BeginDate == value)
                    return;
                _Instruction.BeginDate = value;
                // Checks run in order: missing, not before EndDate, then a span over 8 days. If
                // EndDate is null, both lifted comparisons are false, so the value is accepted.
                // Example: 06:00 today to 20:00 two days later is 2 days 14 hours, which passes.
                if (value == null)
                    _errors["BeginDate"] = "出庫日時を設定して下さい。";
                else if (value >= EndDate)
                    _errors["BeginDate"] = "入庫日時より前の日時を設定してください。";
                else if (EndDate - value > new TimeSpan(8, 0, 0, 0))
                    _errors["BeginDate"] = "一週間を超える運行指示は設定できません。";
                else
                {
                    _errors["BeginDate"] = null;
                    // Once BeginDate is valid, an ordering or span error on EndDate is cleared
                    // too, because it depended on this value. EndDate's "must be set" message is
                    // kept because EndDate is still empty.
                    if (_errors.ContainsKey("EndDate"))
                    {
                        if (_errors["EndDate"] != "入庫日時を設定して下さい。")
                        {
                            _errors["EndDate"] = null;
                            // Raised so the bound EndDate field re-reads its now-cleared error.
                            RaisePropertyChanged("EndDate");
                        }
                    }
                }
                RaisePropertyChanged();
                CreateCommand.RaiseCanExecuteChanged();
            }
        }
        #endregion
        #region DefaultLoadingAndUnloadingTime変更通知プロパティ
        private int _DefaultLoadingAndUnloadingTime;

        public int DefaultLoadingAndUnloadingTime
        {
            get
            { return _DefaultLoadingAndUnloadingTime; }
            set
            {
                if (_DefaultLoadingAndUnloadingTime == value)
                    return;
                _DefaultLoadingAndUnloadingTime = value;
                RaisePropertyChanged();
            }
        }
        #endregion
        #region DriverGroups変更通知プロパティ
        private ObservableCollection<DriverGroup> _DriverGroups;

        public ObservableCollection<DriverGroup> DriverGroups
        {
            get
            { return _DriverGroups; }
            set
            {
                if (Object.Equals(_DriverGroups, value))
                    return;
                _DriverGroups = value;
                RaisePropertyChanged();
                // Groups are marked checked before their listeners are attached, so this initial
                // checking does not trigger a refilter per group. A single SetDrivers call follows
                // the loop instead.
                if (value != null)
                {
                    foreach (var passGroup in _DriverGroups)
                    {
                        passGroup.IsChecked = true;
                        // Uses a weak listener so a group does not keep this view model alive. It
                        // is added to CompositeDisposable only when that exists.
                        CompositeDisposable?.Add(new PropertyChangedWeakEventListener(passGroup, (sender, e) =>
                        {
                            // Skipped while IsWorking, so bulk check and uncheck runs do not
                            // refilter once per group. Those commands call SetDrivers once
                            // themselves.
                            if (IsWorking)
                                return;
                            if (e.PropertyName == "IsChecked" && !IsWorking)
                                SetDrivers();
                        }));
                    }
                    SetDrivers();
                }
            }
        }
        #endregion
        #region Driver変更通知プロパティ
        /// <summary>
        /// The filtered list shown to the user. SetDrivers assigns it from a worker task.
        /// </summary>
        private IEnumerable<Driver> _Drivers;

        public IEnumerable<Driver> Drivers
        {
            get
            { return _Drivers; }
            private set
            {
                if (_Drivers == value)
                    return;
                _Drivers = value;
                RaisePropertyChanged();
            }
        }
        #endregion

        #region EndAddress変更通知プロパティ
        public string EndAddress
        {
            get
            { return _Instruction.EndAddress; }
            set
            {
                if (_Instruction.EndAddress == value)
                    return;
                _Instruction.EndAddress = value;
                if (string.IsNullOrEmpty(_Instruction.EndAddress))
                    _errors["EndAddress"] = "入庫場所の住所は空にできません。";
                else
                    _errors["EndAddress"] = null;
                RaisePropertyChanged();
                CreateCommand.RaiseCanExecuteChanged();
            }
        }
        #endregion

        #region EndDate変更通知プロパティ
        public DateTime? EndDate

        {
            get
            { return _Instruction.EndDate; }
            set
            {
                if (_Instruction.EndDate == value)
                    return;
                _Instruction.EndDate = value;
                // Mirrors BeginDate's checks, but fills a null BeginDate with default(DateTime),
                // year 1. Any EndDate then exceeds the 8-day span and gets the span error.
                if (value == null)
                    _errors["EndDate"] = "入庫日時を設定して下さい。";
                else if (value <= BeginDate)
                    _errors["EndDate"] = "出庫日時より後の日時を設定してください。";
                else if (value.GetValueOrDefault() - BeginDate.GetValueOrDefault() > new TimeSpan(8, 0, 0, 0))
                    _errors["EndDate"] = "一週間を超える運行指示は設定できません。";
                else
                {
                    _errors["EndDate"] = null;
                    // A valid EndDate clears an ordering or span error on BeginDate, but keeps
                    // BeginDate's "must be set" message.
                    if (_errors.ContainsKey("BeginDate"))
                    {
                        if (_errors["BeginDate"] != "出庫日時を設定して下さい。")
                        {
                            _errors["BeginDate"] = null;
                            RaisePropertyChanged("BeginDate");
                        }
                    }
                }
                RaisePropertyChanged();
                CreateCommand.RaiseCanExecuteChanged();
            }
        }

        #endregion
        #region EndPlace変更通知プロパティ
        private string _EndPlace;
        public string EndPlace
        {
            get
            { return _EndPlace; }
            set
            {
                if (_EndPlace == value)
                    return;
                _EndPlace = value;
                if (string.IsNullOrEmpty(_EndPlace))
                    _errors["EndPlace"] = "入庫場所は空にできません。";
                else
                    _errors["EndPlace"] = null;
                RaisePropertyChanged();
                CreateCommand.RaiseCanExecuteChanged();
            }
        }
        #endregion
        #region Instruction変更通知プロパティ
        /// <summary>
        /// Created once and never replaced. The constructor, the date and address setters,
        /// SelectedDriver and Create all write into this same object.
        /// </summary>
        private readonly Instruction _Instruction = new Instruction();

        public Instruction Instruction
        {
            get
            {
                return _Instruction;
            }
        }
        #endregion
        #region LoadingPlaces変更通知プロパティ
        private IEnumerable<LoadingPlace> _LoadingPlaces;

        public IEnumerable<LoadingPlace> LoadingPlaces
        {
            get
            { return _LoadingPlaces; }
            set
            {
                if (_LoadingPlaces == value)
                    return;
                _LoadingPlaces = value;
                RaisePropertyChanged();
                // Setting the list makes EndPlace its first entry's name, which runs EndPlace
                // validation. LoadingPlaces feeds EndPlace, while UnloadingPlaces feeds
                // StartPlace.
                if (_LoadingPlaces.Any())
                    EndPlace = _LoadingPlaces.First().Name;
            }
        }
        #endregion
        #region OriginDrivers変更通知プロパティ
        private IEnumerable<Driver> _OriginDrivers;

        public IEnumerable<Driver> OriginDrivers
        {
            get
            { return _OriginDrivers; }
            private set
            {
                if (_OriginDrivers == value)
                    return;
                _OriginDrivers = value;
                // Shows the unfiltered list until SetDrivers replaces it.
                Drivers = _OriginDrivers;
            }
        }
        #endregion
        #region SelectedDriver変更通知プロパティ
        private Driver _SelectedDriver;

        public Driver SelectedDriver
        {
            get
            { return _SelectedDriver; }
            set
            {
                if (_SelectedDriver == value)
                    return;
                _SelectedDriver = value;
                // The selected driver's vehicle number and name are copied onto the Instruction.
                // Clearing the selection clears them.
                if (_SelectedDriver == null)
                {
                    Instruction.CarNumber = null;
                    Instruction.CarName = null;
                }
                else
                {
                    Instruction.CarNumber = _SelectedDriver.VehicleNo;
                    Instruction.CarName = _SelectedDriver.VehicleName;
                }
                RaisePropertyChanged();
                CreateCommand.RaiseCanExecuteChanged();
            }
        }
        #endregion
        #region SelectedEndPlace変更通知プロパティ
        private LoadingPlace _SelectedEndPlace;

        public LoadingPlace SelectedEndPlace
        {
            get
            { return _SelectedEndPlace; }
            set
            {
                if (_SelectedEndPlace == value)
                    return;
                _SelectedEndPlace = value;
                RaisePropertyChanged();
                // A null selection leaves the existing EndAddress unchanged.
                if (_SelectedEndPlace != null)
                    EndAddress = _SelectedEndPlace.Address;
            }
        }
        #endregion
        #region SelectedStartPlace変更通知プロパティ
        private LoadingPlace _SelectedStartPlace;

        public LoadingPlace SelectedStartPlace
        {
            get
            { return _SelectedStartPlace; }
            set
            {
                if (_SelectedStartPlace == value)
                    return;
                _SelectedStartPlace = value;
                RaisePropertyChanged();
                if (_SelectedStartPlace != null)
                    StartAddress = _SelectedStartPlace.Address;
            }
        }
        #endregion

        #region StartAddress変更通知プロパティ
        public string StartAddress
        {
            get
            { return _Instruction.StartAddress; }
            set
            {
                if (_Instruction.StartAddress == value)
                    return;
                _Instruction.StartAddress = value;
                if (string.IsNullOrEmpty(_Instruction.StartAddress))
                    _errors["StartAddress"] = "出庫場所の住所は空にできません。";
                else
                    _errors["StartAddress"] = null;
                RaisePropertyChanged();
                CreateCommand.RaiseCanExecuteChanged();
            }
        }
        #endregion
        #region StartPlace変更通知プロパティ
        private string _StartPlace;
        public string StartPlace
        {
            get
            { return _StartPlace; }
            set
            {
                if (_StartPlace == value)
                    return;
                _StartPlace = value;
                if (string.IsNullOrEmpty(_StartPlace))
                    _errors["StartPlace"] = "出庫場所は空にできません。";
                else
                    _errors["StartPlace"] = null;
                RaisePropertyChanged();
                CreateCommand.RaiseCanExecuteChanged();
            }
        }
        #endregion
        #region ShowRetired変更通知プロパティ
        private bool _ShowRetired;
        public bool ShowRetired
        {
            get
            { return _ShowRetired; }
            set
            {
                if (_ShowRetired == value)
                    return;
                _ShowRetired = value;
                RaisePropertyChanged();
                // Retired drivers are shown or hidden by Filter, so a change here re-runs it.
                SetDrivers();
            }
        }
        #endregion
        #region UnloadingPlaces変更通知プロパティ
        private IEnumerable<LoadingPlace> _UnloadingPlaces;

        public IEnumerable<LoadingPlace> UnloadingPlaces
        {
            get
            { return _UnloadingPlaces; }
            set
            {
                if (_UnloadingPlaces == value)
                    return;
                _UnloadingPlaces = value;
                RaisePropertyChanged();
                if (_UnloadingPlaces.Any())
                    StartPlace = _UnloadingPlaces.First().Name;
            }
        }
        #endregion


        #region AllCheckGroupsCommand
        private ViewModelCommand _AllCheckGroupsCommand;

        public ViewModelCommand AllCheckGroupsCommand
        {
            get
            {
                if (_AllCheckGroupsCommand == null)
                {
                    _AllCheckGroupsCommand = new ViewModelCommand(AllCheckGroups, CanAllCheckGroups);
                }
                return _AllCheckGroupsCommand;
            }
        }

        public bool CanAllCheckGroups()
        {
            // Enabled only while at least one group is unchecked. It is false when no groups are
            // loaded.
            return DriverGroups?.Any(p => !p.IsChecked) ?? false;
        }

        public async void AllCheckGroups()
        {
            // IsWorking is set first so the per-group listeners ignore each IsChecked change. The
            // groups are changed on the UI dispatcher, and SetDrivers is then called once from the
            // worker task.
            IsWorking = true;
            await Task.Run(() =>
            {
                DispatcherHelper.UIDispatcher?.Invoke(() =>
                {
                    foreach (var passGroup in DriverGroups)
                        passGroup.IsChecked = true;
                });
                SetDrivers();
            });
            IsWorking = false;
        }
        #endregion
        #region AllUnCheckGroupsCommand
        private ViewModelCommand _AllUnCheckGroupsCommand;

        public ViewModelCommand AllUnCheckGroupsCommand
        {
            get
            {
                if (_AllUnCheckGroupsCommand == null)
                {
                    _AllUnCheckGroupsCommand = new ViewModelCommand(AllUnCheckGroups, CanAllUnCheckGroups);
                }
                return _AllUnCheckGroupsCommand;
            }
        }

        public bool CanAllUnCheckGroups()
        {
            // Enabled only while at least one group is checked.
            return DriverGroups?.Any(p => p.IsChecked) ?? false;
        }

        public async void AllUnCheckGroups()
        {
            // Same flow as AllCheckGroups, but clears every group's check.
            IsWorking = true;
            await Task.Run(() =>
            {
                DispatcherHelper.UIDispatcher?.Invoke(() =>
                {
                    foreach (var passGroup in DriverGroups)
                        passGroup.IsChecked = false;
                });
                SetDrivers();
            });
            IsWorking = false;
        }
        #endregion
        #region CreateCommand
        private ViewModelCommand _CreatetCommand;

        public ViewModelCommand CreateCommand
        {
            get
            {
                if (_CreatetCommand == null)
                {
                    _CreatetCommand = new ViewModelCommand(Create, CanCreate);
                }
                return _CreatetCommand;
            }
        }

        public bool CanCreate()
        {
            // Refuses on any validation message, no selected driver, a driver whose DriverId is 0,
            // or running work.
            if (!string.IsNullOrEmpty(Error))
                return false;
            else if (SelectedDriver == null)
                return false;
            else if (SelectedDriver.DriverId == 0)
                return false;
            else if (IsWorking)
                return false;
            else
                return true;
        }

        public void Create()
        {
            if (IsWorking)
                return;
            // Driver and place names live on this view model rather than the Instruction, so they
            // are copied across before the duplicate check and the handoff.
            Instruction.DriverCode = SelectedDriver.DriverCode;
            Instruction.DriverId = SelectedDriver.DriverId;
            Instruction.DriverName = SelectedDriver.Name;
            Instruction.StartPlace = StartPlace;
            Instruction.EndPlace = EndPlace;
            // When CheckDuplicateDatePeriod reports an existing instruction for the period, a
            // message box is shown and no transition happens.
            if (Instruction.CheckDuplicateDatePeriod())
            {
                Messenger.Raise(new InformationMessage("運行指示書は指定期間で作成済みです。", "運行指示書作成", "MessageBox"));
                return;
            }
            // Instruction.Create receives the default loading time before the same Instruction
            // object and that time are passed to the next screen.
            Instruction.Create(DefaultLoadingAndUnloadingTime);
            var viewModel = new RouteGeneratorViewModel() { OperatorInfo = OperatorInfo, Instruction = Instruction, DefaultLoadingAndUnloadingTime = DefaultLoadingAndUnloadingTime };
            Messenger.Raise(new TransitionMessage(viewModel, "CreateCommand"));
        }
        #endregion
        #region PlaceListCommand
        private ViewModelCommand _PlaceListCommand;

        public ViewModelCommand PlaceListCommand
        {
            get
            {
                if (_PlaceListCommand == null)
                {
                    _PlaceListCommand = new ViewModelCommand(PlaceList, CanPlaceList);
                }
                return _PlaceListCommand;
            }
        }

        public bool CanPlaceList()
        {
            return !IsWorking;
        }

        public void PlaceList()
        {
            if (IsWorking)
                return;
            var viewModel = new PlaceListViewModel() { OperatorInfo = OperatorInfo };
            Messenger.Raise(new TransitionMessage(viewModel, "PlaceListCommand"));
            // The current names are saved because reassigning the place lists overwrites
            // StartPlace and EndPlace with each list's first name. They are restored right after
            // the reload.
            var startPlace = StartPlace;
            var endPlace = EndPlace;
            LoadingPlaces = Belmeren.Mivetia.Delivery.LoadingPlaces.Create();
            UnloadingPlaces = Belmeren.Mivetia.Delivery.LoadingPlaces.Create();
            StartPlace = startPlace;
            EndPlace = endPlace;
        }
        #endregion

        public ReportCreateViewModel() : base()
        {
            // Writes through the field, not the setters, so no validation entries or notifications
            // are produced. The default period is today 06:00 to two days later 20:00, a span of 2
            // days 14 hours.
            _Instruction.BeginDate = DateTime.Today.AddHours(6);
            _Instruction.EndDate = DateTime.Today.AddDays(2).AddHours(20);
        }
        /// <summary>
        /// Keeps drivers whose DeliverGroup equals the name of a checked group. A retired driver
        /// passes only when ShowRetired is true. A driver appears once for each checked group with
        /// a matching name, and an empty input gives an empty collection.
        /// </summary>
        private ObservableCollection<Driver> Filter(IEnumerable<Driver> origin)
        {
            var groups = DriverGroups.Where(p => p.IsChecked);
            if (origin.Any())
            {
                origin = from d in origin.Where(o => !o.IsRetired || o.IsRetired == ShowRetired)
                         join p in groups on d.DeliverGroup equals p.Name
                         select d;
            }
            return new ObservableCollection<Driver>(origin);
        }

        public void Initialize()
        {
            // OriginDrivers must be set before DriverGroups, because the DriverGroups setter calls
            // SetDrivers, which returns early while OriginDrivers is null.
            OriginDrivers = Belmeren.dss.Business.Drivers.Create(OperatorInfo, DriverAciveType.All, true, true);
            DriverGroups = Belmeren.dss.Business.DriverGroups.Create(null);
            LoadingPlaces = Belmeren.Mivetia.Delivery.LoadingPlaces.Create();
            UnloadingPlaces = Belmeren.Mivetia.Delivery.LoadingPlaces.Create();
            DefaultLoadingAndUnloadingTime = SystemInfo.DefaultLoadingAndUnloadingTime;
        }

        /// <summary>
        /// Re-evaluates the enabled state of every command on this screen after the base refresh.
        /// </summary>
        public override void RaiseCanExecuteChanged()
        {
            base.RaiseCanExecuteChanged();
            AllCheckGroupsCommand.RaiseCanExecuteChanged();
            AllUnCheckGroupsCommand.RaiseCanExecuteChanged();
            PlaceListCommand.RaiseCanExecuteChanged();
            CreateCommand.RaiseCanExecuteChanged();
        }

        /// <summary>
        /// Does nothing until OriginDrivers is loaded. Filtering runs on the thread pool with
        /// IsWorking set for its duration.
        /// </summary>
        public async void SetDrivers()
        {
            if (OriginDrivers == null)
                return;
            IsWorking = true;
            await Task.Run(() => Drivers = Filter(OriginDrivers));
            IsWorking = false;
        }

        protected override void SetTitle()
        {
            Title = "運行指示書作成";
            // Division and operator names are appended only when operator info is set.
            if (_OperatorInfo != null)
                Title += $" - [{_OperatorInfo.DivisionName} - {_OperatorInfo.OperatorName}]";
        }
    }
}
