/*
 * Holds one driver's daily report as a change-notifying model, loads it from the d_report table
 * together with the rider and driver-group names, and writes it back by insert or by update. Each
 * editable value has a baseline twin: setting the baseline copies it into the editable value and
 * clears its modified flag, and any later edit is compared against that baseline. Begin and end
 * times feed a work span, and the rests collection feeds a break span through per-rest listeners.
 * Both spans feed the actual work span and the Japanese display strings. Create fills the
 * baselines, so a freshly loaded report starts with no modified flags set.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using System.Globalization;
using System.Linq;
using System.Net;
using System.Text;
using System.Windows;
using MySql.Data.MySqlClient;
using Livet;
using Livet.EventListeners.WeakEvents;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Belmeren.Database;
using Belmeren.Tools.Utilities;

namespace Belmeren.Mivetia.Drivers2
{
    /// <summary>
    /// 運転日報クラスです。
    /// </summary>
    public sealed class DriverReport : NotificationObject
    {
        /// <summary>
        /// Holds the PropertyChanged listeners attached to each rest in the current Rests
        /// collection; it is cleared and refilled when Rests is replaced with a non-null collection
        /// or when its contents change.
        /// </summary>
        private readonly LivetCompositeDisposable _CompositeDisposable;
        private string _DriverCode;
        private int    _DriverId;
        private string _DriverName;
        private string _VehicleNo;
        /// <summary>
        /// True while VehicleNo differs from _OriginVehicleNo; the VehicleNo setter recomputes it
        /// on every real change.
        /// </summary>
        private bool   _IsModifiedVehicleNo;
        /// <summary>
        /// Baseline vehicle number from the database. The comparison uses string equality, so null
        /// and an empty string count as different values.
        /// </summary>
        private string _OriginVehicleNo;

        /// <summary>
        /// Work span minus break span, written only by SetActualWorkTime; when breaks exceed work
        /// it is left at its previous value.
        /// </summary>
        private TimeSpan _ActualWorkSpan;
        /// <summary>
        /// Set to "0分" during construction, because both spans start at zero; it becomes empty when
        /// breaks exceed work.
        /// </summary>
        private string   _ActualWorkTime;

        /// <summary>
        /// Sum over all rests of end time of day minus start time of day, rebuilt from zero on each
        /// recompute.
        /// </summary>
        private TimeSpan _BreakSpan;
        private string   _BreakTime;

        /// <summary>
        /// Full date and time of clocking in; only its TimeOfDay takes part in the work span and is
        /// written to the database.
        /// </summary>
        private DateTime _BeginDate;
        private bool     _IsModifiedBeginDate;
        private DateTime _OriginBeginDate;

        /// <summary>
        /// Full date and time of clocking out; like _BeginDate, only its time of day is used for
        /// the span and for storage.
        /// </summary>
        private DateTime _EndDate;
        private Boolean  _IsModifiedEndDate;
        private DateTime _OriginEndDate;

        /// <summary>
        /// End time of day minus begin time of day, or zero when the end time of day is earlier
        /// than the begin time of day.
        /// </summary>
        private TimeSpan _WorkSpan;
        /// <summary>
        /// Starts as "0分" to match the zero span, because the constructor does not call
        /// SetWorkTime; the text changes only when a begin or end time is first set.
        /// </summary>
        private string   _WorkTime = "0分";

        /// <summary>
        /// Begin meter reading; together with _EndDistance it yields _TotalDistance.
        /// </summary>
        private int  _BeginDistance;
        private bool _IsModifiedBeginDistance;
        private int  _OriginBeginDistance;

        private int  _EndDistance;
        private bool _IsModifiedEndDistance;
        private int  _OriginEndDistance;

        /// <summary>
        /// End reading minus begin reading, recomputed from the two fields by either distance
        /// setter; it can be negative, for example while only one reading has been loaded.
        /// </summary>
        private int _TotalDistance;

        /// <summary>
        /// Fuel price and its baseline; decimal equality compares values, so 150.0 and 150.00 count
        /// as unchanged.
        /// </summary>
        private decimal _FuelPrice;
        private bool    _IsModifiedFuelPrice;
        private decimal _OriginFuelPrice;

        private decimal _FuelVolume;
        private bool    _IsModifiedFuelVolume;
        private decimal _OriginFuelVolume;

        private decimal _TollwayPrice;
        private bool   _IsModifiedTollwayPrice;
        private decimal _OriginTollwayPrice;

        private string _Note;
        private bool   _IsModifiedNote;
        private string _OriginNote;

        /// <summary>
        /// The setter compares this by reference, so a different sequence with equal content still
        /// replaces it and raises the change.
        /// </summary>
        private IEnumerable<DailyInspection> _DailyInspections;

        /// <summary>
        /// The sign fields start as empty strings rather than null, so a report that never had them
        /// set still sends empty strings for the sign columns.
        /// </summary>
        private string _Sign1 = string.Empty;
        private string _Sign2 = string.Empty;
        private string _Sign3 = string.Empty;
        private string _Sign4 = string.Empty;
        private string _Sign5 = string.Empty;

        private string _GroupName;

        /// <summary>
        /// Report day; Regist and Update send only its Date part.
        /// </summary>
        private DateTime _ReportDate;
        /// <summary>
        /// Row id in d_report. Create sets it from the row and Regist sets it after a successful
        /// insert; Update uses it as its only key. It is zero on a report that was never stored.
        /// </summary>
        private int _ReportId;
        /// <summary>
        /// Rest periods; the Rests setter and PrintCollectionChanged keep _BreakSpan in step with
        /// this collection and with each rest's properties.
        /// </summary>
        private ObservableCollection<Rest> _Rests;

        /// <summary>
        /// <see cref="DriverReport" />クラスのインスタンスを初期化します。
        /// </summary>
        public DriverReport()
        {
            // Assigned through the property so the break totals are computed once at start. The
            // disposable is created first, because the listener code runs for every collection.
            this._CompositeDisposable = new LivetCompositeDisposable();
            this.Rests = new ObservableCollection<Rest>();
        }

        /// <summary>
        /// ドライバーコードを取得または設定します。
        /// </summary>
        public string DriverCode
        {
            get { return _DriverCode; }
            set
            {
                // An equal value returns early, so bindings get no notification when nothing
                // changed; every setter below follows the same pattern.
                if (_DriverCode == value)
                    return;
                _DriverCode = value;
                RaisePropertyChanged(() => DriverCode);
            }
        }

        /// <summary>
        /// ドライバーを取得または設定します。
        /// </summary>
        public int DriverId
        {
            get { return _DriverId; }
            set
            {
                if (_DriverId == value)
                    return;
                _DriverId = value;
                RaisePropertyChanged(() => DriverId);
            }
        }

        /// <summary>
        /// ドライバー名を取得または設定します。
        /// </summary>
        public string DriverName
        {
            get { return _DriverName; }
            set
            {
                if (_DriverName == value)
                    return;
                _DriverName = value;
                RaisePropertyChanged(() => DriverName);
            }
        }

        /// <summary>
        /// 車輌番号を取得または設定します。
        /// </summary>
        public string VehicleNo
        {
            get { return _VehicleNo; }
            set
            {
                if (_VehicleNo == value)
                    return;
                _VehicleNo = value;
                RaisePropertyChanged(() => VehicleNo);
                // Computed after the field has changed: setting VehicleNo back to its baseline,
                // for example "12-34" after an edit, clears the flag again.
                IsModifiedVehicleNo = _OriginVehicleNo != value;
            }
        }

        /// <summary>
        /// 車輌番号を変更しているかを取得または設定します。
        /// </summary>
        public bool IsModifiedVehicleNo
        {
            get { return _IsModifiedVehicleNo; }
            set
            {
                if (_IsModifiedVehicleNo == value)
                    return;
                _IsModifiedVehicleNo = value;
                RaisePropertyChanged(() => IsModifiedVehicleNo);
            }
        }

        /// <summary>
        /// 初期値の車輌番号を設定します。
        /// </summary>
        public string OriginVehicleNo
        {
            get { return _OriginVehicleNo; }
            set
            {
                // A baseline equal to the current one returns early, so reassigning it does not
                // reset an edited value. With baseline "A" and VehicleNo "B", setting the baseline
                // to "A" again leaves "B" flagged as modified.
                if (_OriginVehicleNo == value)
                    return;
                // The field is stored before VehicleNo is set, so the VehicleNo setter already
                // compares against the new baseline.
                _OriginVehicleNo = value;
                this.VehicleNo = value;
                // This is needed when VehicleNo already equals the new baseline: its setter then
                // returns early and would leave a stale true flag behind.
                this.IsModifiedVehicleNo = false;
                RaisePropertyChanged(() => OriginVehicleNo);
                RaisePropertyChanged(() => IsModifiedVehicleNo);
            }
        }

        /// <summary>
        /// 勤務時間から休憩時間を引いて実労働時間を取得または設定します。
        /// </summary>
        public TimeSpan ActualWorkSpan
        {
            get { return _ActualWorkSpan; }
            private set
            {
                if (_ActualWorkSpan == value)
                    return;
                _ActualWorkSpan = value;
                RaisePropertyChanged(() => ActualWorkSpan);
            }
        }

        /// <summary>
        /// ActualWorkSpanの日本語表示を取得または設定します。
        /// </summary>
        public string ActualWorkTime
        {
            get { return _ActualWorkTime; }
            private set
            {
                if (_ActualWorkTime == value)
                    return;
                _ActualWorkTime = value;
                RaisePropertyChanged(() => ActualWorkTime);
            }
        }

        /// <summary>
        /// 休憩時間を取得または設定します。
        /// </summary>
        public TimeSpan BreakSpan
        {
            get { return _BreakSpan; }
            private set
            {
                if (_BreakSpan == value)
                    return;
                _BreakSpan = value;
                RaisePropertyChanged(() => BreakSpan);
            }
        }

        /// <summary>
        /// 休憩時間の日本語表示を取得または設定します。
        /// </summary>
        public string BreakTime
        {
            get { return _BreakTime; }
            private set
            {
                if (_BreakTime == value)
                    return;
                _BreakTime = value;
                RaisePropertyChanged(() => BreakTime);
            }
        }

        /// <summary>
        /// 出勤時間を取得または設定します。
        /// </summary>
        public DateTime BeginDate
        {
            get { return _BeginDate; }
            set
            {
                if (_BeginDate == value)
                    return;
                _BeginDate = value;
                RaisePropertyChanged(() => BeginDate);
                // The flag compares the whole DateTime, so the same clock time on a different day
                // still counts as modified.
                this.IsModifiedBeginDate = _OriginBeginDate != value;
                // Recomputes WorkSpan and WorkTime and, through SetActualWorkTime, the actual work
                // figures.
                this.SetWorkTime();
            }
        }

        /// <summary>
        /// 出勤時間が初期値の設定から変更されているかを取得または設定します。
        /// </summary>
        public bool IsModifiedBeginDate
        {
            get { return _IsModifiedBeginDate; }
            set
            {
                if (_IsModifiedBeginDate == value)
                    return;
                _IsModifiedBeginDate = value;
                RaisePropertyChanged(() => IsModifiedBeginDate);
            }
        }

        /// <summary>
        /// 初期の出勤時間を設定します。
        /// </summary>
        public DateTime OriginBeginDate
        {
            get { return _OriginBeginDate; }
            set
            {
                if (_OriginBeginDate == value)
                    return;
                _OriginBeginDate = value;
                // This runs BeginDate's setter, so loading a baseline also recomputes the work
                // time.
                this.BeginDate = value;
                this.IsModifiedBeginDate = false;
                RaisePropertyChanged(() => OriginBeginDate);
                RaisePropertyChanged(() => IsModifiedBeginDate);
            }
        }

        /// <summary>
        /// 退勤時間を取得または設定します。
        /// </summary>
        public DateTime EndDate
        {
            get { return _EndDate; }
            set
            {
                if (_EndDate == value)
                    return;
                _EndDate = value;
                RaisePropertyChanged(() => EndDate);
                this.IsModifiedEndDate = _OriginEndDate != value;
                // Either time can change the span, so both setters trigger the same recompute.
                this.SetWorkTime();
            }
        }

        /// <summary>
        /// 退勤時間が初期値の設定から変更されているかを取得または設定します。
        /// </summary>
        public bool IsModifiedEndDate
        {
            get { return _IsModifiedEndDate; }
            set
            {
                if (_IsModifiedEndDate == value)
                    return;
                _IsModifiedEndDate = value;
                RaisePropertyChanged(() => IsModifiedEndDate);
            }
        }

        /// <summary>
        /// 初期の退勤時間を取得または設定します。
        /// </summary>
        public DateTime OriginEndDate
        {
            get { return _OriginEndDate; }
            set
            {
                if (_OriginEndDate == value)
                    return;
                _OriginEndDate = value;
                // This runs EndDate's setter, which recomputes the work time; the explicit false
                // below covers the case where EndDate already held the value.
                this.EndDate = value;
                this.IsModifiedEndDate = false;
                RaisePropertyChanged(() => OriginEndDate);
                RaisePropertyChanged(() => IsModifiedEndDate);
            }
        }

        /// <summary>
        /// 勤務時間を取得または設定します。
        /// </summary>
        public System.TimeSpan WorkSpan
        {
            get { return _WorkSpan; }
            // This public setter does not recompute the actual work span; only SetWorkTime keeps
            // WorkSpan, WorkTime and the actual figures in step.
            set
            {
                if (_WorkSpan == value)
                    return;
                _WorkSpan = value;
                RaisePropertyChanged(() => WorkSpan);
            }
        }

        /// <summary>
        /// WorkSpanの日本語表示を取得または設定します。
        /// </summary>
        public string WorkTime
        {
            get { return _WorkTime; }
            private set
            {
                if (_WorkTime == value)
                    return;
                _WorkTime = value;
                RaisePropertyChanged(() => WorkTime);
            }
        }

        /// <summary>
        /// 乗務開始時のキロメーター値を取得または設定します。
        /// </summary>
        public int BeginDistance
        {
            get { return _BeginDistance; }
            set
            {
                if (_BeginDistance == value)
                    return;
                _BeginDistance = value;
                RaisePropertyChanged(() => BeginDistance);
                // Computed after the field is stored, so editing back to the baseline clears the
                // flag.
                this.IsModifiedBeginDistance = _OriginBeginDistance != value;
                // Uses both fields, so the total reflects whichever reading was set last. Loading
                // begin 12000 while end is still 0 gives -12000, and a later end of 12150 brings
                // it to 150.
                this.TotalDistance = this._EndDistance - this._BeginDistance;
            }
        }

        /// <summary>
        /// 乗務開始時のキロメーター値が初期値から変更されているかを取得または設定します。
        /// </summary>
        public bool IsModifiedBeginDistance
        {
            get { return _IsModifiedBeginDistance; }
            set
            {
                if (_IsModifiedBeginDistance == value)
                    return;
                _IsModifiedBeginDistance = value;
                RaisePropertyChanged(() => IsModifiedBeginDistance);
            }
        }

        /// <summary>
        /// 初期の開始キロメーターを取得または設定します。
        /// </summary>
        public int OriginBeginDistance
        {
            get { return _OriginBeginDistance; }
            set
            {
                if (_OriginBeginDistance == value)
                    return;
                _OriginBeginDistance = value;
                // Drives BeginDistance's setter, so the total is recomputed from the new baseline
                // as well.
                this.BeginDistance = value;
                this.IsModifiedBeginDistance = false;
                RaisePropertyChanged(() => OriginBeginDistance);
                RaisePropertyChanged(() => IsModifiedBeginDistance);
            }
        }

        /// <summary>
        /// 乗務終了時のキロメーター値を取得または設定します。
        /// </summary>
        public int EndDistance
        {
            get { return _EndDistance; }
            set
            {
                if (_EndDistance == value)
                    return;
                _EndDistance = value;
                RaisePropertyChanged(() => EndDistance);
                this.IsModifiedEndDistance = _OriginEndDistance != value;
                this.TotalDistance = this._EndDistance - this._BeginDistance;
            }
        }

        /// <summary>
        /// 乗務終了時のキロメーター値が初期値から変更されているかを取得または設定します。
        /// </summary>
        public bool IsModifiedEndDistance
        {
            get { return _IsModifiedEndDistance; }
            set
            {
                if (_IsModifiedEndDistance == value)
                    return;
                _IsModifiedEndDistance = value;
                RaisePropertyChanged(() => IsModifiedEndDistance);
            }
        }

        /// <summary>
        /// 初期の終了キロメーターを取得または設定します。
        /// </summary>
        public int OriginEndDistance
        {
            get { return _OriginEndDistance; }
            set
            {
                if (_OriginEndDistance == value)
                    return;
                _OriginEndDistance = value;
                // Drives EndDistance's setter, which recomputes the total against the begin
                // reading already loaded.
                this.EndDistance = value;
                this.IsModifiedEndDistance = false;
                RaisePropertyChanged(() => OriginEndDistance);
                RaisePropertyChanged(() => IsModifiedEndDistance);
            }
        }

        /// <summary>
        /// 総走行距離を取得または設定します。
        /// </summary>
        public int TotalDistance
        {
            get { return _TotalDistance; }
            private set
            {
                if (_TotalDistance == value)
                    return;
                _TotalDistance = value;
                RaisePropertyChanged(() => TotalDistance);
            }
        }

        /// <summary>
        /// 燃料単価を取得または設定します。
        /// </summary>
        public decimal FuelPrice
        {
            get { return _FuelPrice; }
            set
            {
                if (_FuelPrice == value)
                    return;
                _FuelPrice = value;
                RaisePropertyChanged(() => FuelPrice);
                // Compares against the baseline after storing; only a change in numeric value sets
                // the flag.
                this.IsModifiedFuelPrice = _OriginFuelPrice != value;
            }
        }

        /// <summary>
        /// 燃料単価が初期値から変更されているかを取得または設定します。
        /// </summary>
        public bool IsModifiedFuelPrice
        {
            get { return _IsModifiedFuelPrice; }
            set
            {
                if (_IsModifiedFuelPrice == value)
                    return;
                _IsModifiedFuelPrice = value;
                RaisePropertyChanged(() => IsModifiedFuelPrice);
            }
        }

        /// <summary>
        /// 初期の燃料単価を取得または設定します。
        /// </summary>
        public decimal OriginFuelPrice
        {
            get { return _OriginFuelPrice; }
            set
            {
                if (_OriginFuelPrice == value)
                    return;
                _OriginFuelPrice = value;
                // Same baseline pattern as the vehicle number: the price follows the baseline and
                // the flag is cleared explicitly for the case where the price was already equal.
                this.FuelPrice = value;
                this.IsModifiedFuelPrice = false;
                RaisePropertyChanged(() => OriginFuelPrice);
                RaisePropertyChanged(() => IsModifiedFuelPrice);
            }
        }

        /// <summary>
        /// 燃料給油量を取得または設定します。
        /// </summary>
        public decimal FuelVolume
        {
            get { return _FuelVolume; }
            set
            {
                if (_FuelVolume == value)
                    return;
                _FuelVolume = value;
                RaisePropertyChanged(() => FuelVolume);
                // Fuel volume is tracked against its baseline in the same way as the price.
                this.IsModifiedFuelVolume = _OriginFuelVolume != value;
            }
        }

        /// <summary>
        /// 給油量が初期値から変更されているかを取得または設定します。
        /// </summary>
        public bool IsModifiedFuelVolume
        {
            get { return _IsModifiedFuelVolume; }
            set
            {
                if (_IsModifiedFuelVolume == value)
                    return;
                _IsModifiedFuelVolume = value;
                RaisePropertyChanged(() => IsModifiedFuelVolume);
            }
        }

        /// <summary>
        /// 初期の給油量を取得または設定します。
        /// </summary>
        public decimal OriginFuelVolume
        {
            get { return _OriginFuelVolume; }
            set
            {
                if (_OriginFuelVolume == value)
                    return;
                _OriginFuelVolume = value;
                // Copies the baseline into FuelVolume, and the flag is reset even when
                // FuelVolume's setter returned early.
                this.FuelVolume = value;
                this.IsModifiedFuelVolume = false;
                RaisePropertyChanged(() => OriginFuelVolume);
                RaisePropertyChanged(() => IsModifiedFuelVolume);
            }
        }

        /// <summary>
        /// 高速通行料を取得または設定します。
        /// </summary>
        public decimal TollwayPrice
        {
            get { return _TollwayPrice; }
            set
            {
                if (_TollwayPrice == value)
                    return;
                _TollwayPrice = value;
                RaisePropertyChanged(() => TollwayPrice);
                // Toll changes are compared against the baseline like the fuel values.
                this.IsModifiedTollwayPrice = _OriginTollwayPrice != value;
            }
        }

        /// <summary>
        /// 高速通行料が初期値から変更されているかを取得または設定します。
        /// </summary>
        public bool IsModifiedTollwayPrice
        {
            get { return _IsModifiedTollwayPrice; }
            set
            {
                if (_IsModifiedTollwayPrice == value)
                    return;
                _IsModifiedTollwayPrice = value;
                RaisePropertyChanged(() => IsModifiedTollwayPrice);
            }
        }

        /// <summary>
        /// 初期の高速通行料を取得または設定します。
        /// </summary>
        public decimal OriginTollwayPrice
        {
            get { return _OriginTollwayPrice; }
            set
            {
                if (_OriginTollwayPrice == value)
                    return;
                _OriginTollwayPrice = value;
                // Copies the baseline into TollwayPrice and clears its flag.
                this.TollwayPrice = value;
                this.IsModifiedTollwayPrice = false;
                RaisePropertyChanged(() => OriginTollwayPrice);
                RaisePropertyChanged(() => IsModifiedTollwayPrice);
            }
        }

        /// <summary>
        /// 備考を取得または設定します。
        /// </summary>
        public string Note
        {
            get { return _Note; }
            set
            {
                if (_Note == value)
                    return;
                _Note = value;
                RaisePropertyChanged(() => Note);
                // String equality: a note edited and then typed back to its original text is no
                // longer modified, but null and "" count as different.
                this.IsModifiedNote = _OriginNote != value;
            }
        }

        /// <summary>
        /// 備考が初期値から変更されているかを取得または設定します。
        /// </summary>
        public bool IsModifiedNote
        {
            get { return _IsModifiedNote; }
            set
            {
                if (_IsModifiedNote == value)
                    return;
                _IsModifiedNote = value;
                RaisePropertyChanged(() => IsModifiedNote);
            }
        }

        /// <summary>
        /// 初期の備考を取得または設定します。
        /// </summary>
        public string OriginNote
        {
            get { return _OriginNote; }
            set
            {
                if (_OriginNote == value)
                    return;
                _OriginNote = value;
                // Create passes the coalesced memo, which is never null, so a loaded note starts
                // as a string even when the column was empty.
                this.Note = value;
                this.IsModifiedNote = false;
                RaisePropertyChanged(() => OriginNote);
                RaisePropertyChanged(() => IsModifiedNote);
            }
        }

        /// <summary>
        /// 日常点検の状態を取得または設定します。
        /// </summary>
        public IEnumerable<DailyInspection> DailyInspections
        {
            get { return _DailyInspections; }
            set
            {
                // Reference comparison: only assigning the very same instance is skipped.
                if (_DailyInspections == value)
                    return;
                _DailyInspections = value;
                RaisePropertyChanged(() => DailyInspections);
            }
        }

        /// <summary>
        /// ドライバーグループ名を取得または設定します。
        /// </summary>
        public string GroupName
        {
            get { return _GroupName; }
            set
            {
                if (_GroupName == value)
                    return;
                _GroupName = value;
                RaisePropertyChanged(() => GroupName);
            }
        }

        /// <summary>
        /// 報告日付を取得または設定します。
        /// </summary>
        public DateTime ReportDate
        {
            get { return _ReportDate; }
            set
            {
                if (_ReportDate == value)
                    return;
                _ReportDate = value;
                RaisePropertyChanged(() => ReportDate);
            }
        }

        /// <summary>
        /// 報告IDを取得または設定します。
        /// </summary>
        public int ReportId
        {
            get { return _ReportId; }
            set
            {
                if (_ReportId == value)
                    return;
                _ReportId = value;
                RaisePropertyChanged(() => ReportId);
            }
        }

        /// <summary>
        /// 休憩一覧を取得または設定します。
        /// </summary>
        public ObservableCollection<Rest> Rests
        {
            get { return _Rests; }
            set
            {
                // A different collection instance passes this check even when it holds the same
                // rests, and rebuilds every listener.
                if (_Rests == value)
                    return;

                _Rests = value;
                RaisePropertyChanged(() => Rests);
                // Sums the breaks of the new collection before any listener is attached, because
                // it reads through the Rests property, which now returns the new value.
                this.SetBreakTime();

                // 休憩時間が変更された場合は休憩時間を再計算します。
                if (_Rests != null)
                {
                    // Removes the listeners of the previous collection's rests before subscribing
                    // to the new ones, so old rests no longer trigger a recompute here.
                    _CompositeDisposable.Clear();

                    foreach (var rest in _Rests)
                    {
                        // A weak listener, so a rest's PropertyChanged subscription does not hold
                        // this report strongly. A change to any property of any rest re-sums all
                        // breaks, not only the one that changed.
                        this._CompositeDisposable.Add(new PropertyChangedWeakEventListener(rest,
                                                                                           (sender, e) =>
                                                                                               {
                                                                                                   this.SetBreakTime();
                                                                                               }));

                    }

                    // Adding or removing rests rebuilds the listeners. This handler is attached
                    // even when the new collection is empty, so rests added later get listeners.
                    _Rests.CollectionChanged += PrintCollectionChanged;
                }
            }
        }

        /// <summary>
        /// 道路交通法の運転手の状態[過労]を取得または設定します。
        /// </summary>
        public string Sign1
        {
            get { return _Sign1; }
            set
            {
                if (_Sign1 == value)
                    return;
                _Sign1 = value;
                RaisePropertyChanged(() => Sign1);
            }
        }

        /// <summary>
        /// 道路交通法の運転手の状態[病気]を取得または設定します。
        /// </summary>
        public string Sign2
        {
            get { return _Sign2; }
            set
            {
                if (_Sign2 == value)
                    return;
                _Sign2 = value;
                RaisePropertyChanged(() => Sign2);
            }
        }

        /// <summary>
        /// 道路交通法の運転手の状態[睡眠不足]を取得または設定します。
        /// </summary>
        public string Sign3
        {
            get { return _Sign3; }
            set
            {
                if (_Sign3 == value)
                    return;
                _Sign3 = value;
                RaisePropertyChanged(() => Sign3);
            }
        }

        /// <summary>
        /// 運転手の状態[体調不良]を取得または設定します。
        /// </summary>
        public string Sign4
        {
            get { return _Sign4; }
            set
            {
                if (_Sign4 == value)
                    return;
                _Sign4 = value;
                RaisePropertyChanged(() => Sign4);
            }
        }


        /// <summary>
        /// 運転手の状態[寝過ごし]を取得または設定します。
        /// </summary>
        public string Sign5
        {
            get { return _Sign5; }
            set
            {
                if (_Sign5 == value)
                    return;
                _Sign5 = value;
                RaisePropertyChanged(() => Sign5);
            }
        }

        /// <summary>
        /// Rests の CollectionChanged イベント ハンドラーです。
        /// </summary>
        private void PrintCollectionChanged(object sender, System.Collections.Specialized.NotifyCollectionChangedEventArgs e)
        {

            // Every listener is rebuilt on any collection change so that removed rests stop
            // notifying and new ones start. The break total is recomputed as well.
            this._CompositeDisposable.Clear();
            // Recomputes from the collection as it is after the change, so an added or removed
            // rest is already counted or dropped.
            this.SetBreakTime();

            // Rebuilds from the whole collection rather than from e.NewItems and e.OldItems, which
            // also covers Reset notifications that carry no item lists.
            foreach (var rest in _Rests)
            {
                this._CompositeDisposable.Add(new PropertyChangedWeakEventListener(rest,
                                                                                   (obj, args) =>
                                                                                       {
                                                                                           this.SetBreakTime();
                                                                                       }));
            }
        }

        /// <summary>
        /// 運転日報情報一覧を生成します。
        /// </summary>
        /// <param name="driverId">ドライバーID</param>
        /// <param name="date">出勤日</param>
        /// <returns>運転日報情報</returns>
        public static DriverReport Create(int driverId, DateTime date)
        {
            // Created before the query so both branches return an instance; the constructor has
            // already given it an empty Rests collection.
            var report = new DriverReport();

            // Each nullable column is wrapped in coalesce, so the conversions below see '', 0 or
            // '00:00' instead of DBNull.
            var sb = new StringBuilder();
            sb.AppendLine("select  ");
            sb.AppendLine("\tdr.id, ");
            sb.AppendLine("\tdr.rider_id, ");
            sb.AppendLine("\tcoalesce(mr.rider_code, '') as driver_code, ");
            sb.AppendLine("\tcoalesce(mr.rider_mei, '') as driver_name, ");
            sb.AppendLine("\tcoalesce(mdg.group_mei, '') as group_name,");
            sb.AppendLine("\tdr.report_date, ");
            sb.AppendLine("\tcoalesce(dr.start_time, '00:00') as start_time, ");
            sb.AppendLine("\tcoalesce(dr.end_time, '00:00') as end_time, ");
            sb.AppendLine("\tcoalesce(dr.start_distance_meter, 0) as start_distance_meter, ");
            sb.AppendLine("\tcoalesce(dr.end_distance_meter, 0) as end_distance_meter,");
            sb.AppendLine("\tcoalesce(dr.rest, '') as rest, ");
            sb.AppendLine("\tcoalesce(dr.vehicle_no, '') as vehicle_no, ");
            sb.AppendLine("\tcoalesce(dr.memo, '') as memo,");
            sb.AppendLine("\tcoalesce(dr.fuel_volume, 0) as fuel_volume,");
            sb.AppendLine("\tcoalesce(dr.fuel_price, 0) as fuel_price, ");
            sb.AppendLine("\tcoalesce(dr.tollway_price, 0) as tollway_price,");
            sb.AppendLine("\tcoalesce(dr.sign1, '') as sign1, ");
            sb.AppendLine("\tcoalesce(dr.sign2, '') as sign2, ");
            sb.AppendLine("\tcoalesce(dr.sign3, '') as sign3, ");
            sb.AppendLine("\tcoalesce(dr.sign4, '') as sign4, ");
            sb.AppendLine("\tcoalesce(dr.sign5, '') as sign5, ");
            sb.AppendLine("\tcoalesce(dr.inspection, '') as inspection ");
            sb.AppendLine("from d_report dr ");
            // Inner joins: a report whose rider or group row is missing yields no row, and the
            // method then returns an empty report as if none existed.
            sb.AppendLine("    inner join m_rider mr on dr.rider_id = mr.id");
            sb.AppendLine("    inner join m_driver_group mdg on mr.group_id = mdg.id ");
            // Rider and date are passed as named parameters; the query is matched on both values.
            sb.AppendLine("where dr.rider_id = @rider_id and dr.report_date = @report_date; ");

            using (var cmd = new MySqlCommand(sb.ToString()))
            {
                cmd.Parameters.AddWithValue("@rider_id", driverId);
                cmd.Parameters.AddWithValue("@report_date", date);

                DataTable dt;
                // The connection is held only while the table is read; the rows are used after it
                // has been disposed.
                using (var mySql = MySqlFacade.Create(ConnectionInfo.ConnectionString))
                {
                    dt = mySql.GetDataTable(cmd);
                }

                // With no matching row, every baseline stays at its default, so the else branch
                // sets only the driver id and the date.
                if (dt.AsEnumerable().Any())
                {
                    // Only the first row is used if several match.
                    var row = dt.AsEnumerable().First();

                    // Distances go through the Origin setters, so the editable readings follow the
                    // baselines and their flags stay false. The begin reading is set first, so the
                    // total is briefly negative until the end reading arrives.
                    report.OriginBeginDistance = row.ToInt32("start_distance_meter");
                    report.OriginEndDistance = row.ToInt32("end_distance_meter");
                    report.DriverId = driverId;
                    report.DriverCode = row["driver_code"].ToString();
                    report.DriverName = row["driver_name"].ToString();
                    report.GroupName = row["group_name"].ToString();
                    report.OriginNote = row["memo"].ToString();
                    report.ReportDate = date;
                    report.ReportId = row.ToInt32("id");
                    // Sets VehicleNo to the same value and clears its flag.
                    report.OriginVehicleNo = row["vehicle_no"].ToString();

                    // Rest times are stored as "HH:mm" text inside the JSON, and the same
                    // converter format is used when writing in Regist and Update. Dates and
                    // seconds are therefore not kept.
                    var rests = JsonConvert.DeserializeObject<IEnumerable<Rest>>(row["rest"].ToString(), new IsoDateTimeConverter { DateTimeFormat = "HH:mm" });

                    // When the deserializer yields null, the constructor's empty collection stays.
                    // Otherwise the Rests setter sums the breaks and attaches listeners to the
                    // loaded rests.
                    if (rests != null)
                        report.Rests = new ObservableCollection<Rest>(rests);

                    // Only the TimeOfDay of the parsed text is kept and added to date. A
                    // start_time of "08:30" gives date plus 8 h 30 min, and the coalesced "00:00"
                    // gives date itself.
                    report.OriginBeginDate = date + Convert.ToDateTime(row["start_time"].ToString()).TimeOfDay;
                    // Both times are placed on the same date, so an end earlier than the start is
                    // not moved to the next day and SetWorkTime shows "―――" for it.
                    report.OriginEndDate = date + Convert.ToDateTime(row["end_time"].ToString()).TimeOfDay;
                    // The fuel and toll baselines are loaded through their Origin setters, so the
                    // editable copies start unmodified.
                    report.OriginFuelVolume = row.ToDecimal("fuel_volume");
                    report.OriginFuelPrice = row.ToDecimal("fuel_price");
                    report.OriginTollwayPrice = row.ToDecimal("tollway_price");

                    // Signs have no baseline, so loading or editing them never sets a modified
                    // flag.
                    report.Sign1 = row["sign1"].ToString();
                    report.Sign2 = row["sign2"].ToString();
                    report.Sign3 = row["sign3"].ToString();
                    report.Sign4 = row["sign4"].ToString();
                    report.Sign5 = row["sign5"].ToString();

                    report.DailyInspections = Belmeren.Mivetia.Drivers2.DailyInspections.Create(row["inspection"].ToString());
                }
                else
                {
                    // A report with no stored row keeps its default values; ReportId stays zero,
                    // which marks it as not yet inserted.
                    report.DriverId = driverId;
                    report.ReportDate = date;
                }

                // The table has already been read, so it is released before the command's using
                // block ends.
                dt.Dispose();
            }

            return report;
        }

        /// <summary>
        /// 運転日報登録処理を行います。
        /// </summary>
        /// <returns>登録成功時はTrue、それ以外はFalse</returns>
        public bool Regist()
        {
            // Stays false unless the insert reports affected rows.
            var result = false;
            var sb = new StringBuilder();
            // The column list and the values list must stay in the same order; every value is a
            // named parameter.
            sb.AppendLine("insert into d_report ( ");
            sb.AppendLine("\trider_id, ");
            sb.AppendLine("\treport_date, ");
            sb.AppendLine("\tstart_time, ");
            sb.AppendLine("\tstart_distance_meter, ");
            sb.AppendLine("\trest, ");
            sb.AppendLine("\tend_time, ");
            sb.AppendLine("\tend_distance_meter, ");
            sb.AppendLine("\tvehicle_no, ");
            sb.AppendLine("\tmemo, ");
            sb.AppendLine("\tfuel_volume, ");
            sb.AppendLine("\tfuel_price, ");
            sb.AppendLine("\ttollway_price, ");
            sb.AppendLine("\tsign1, ");
            sb.AppendLine("\tsign2, ");
            sb.AppendLine("\tsign3, ");
            sb.AppendLine("\tsign4, ");
            sb.AppendLine("\tsign5, ");
            sb.AppendLine("\tinspection) ");
            sb.AppendLine("values ( ");
            sb.AppendLine("\t@rider_id, ");
            sb.AppendLine("\t@report_date, ");
            sb.AppendLine("\t@start_time, ");
            sb.AppendLine("\t@start_distance_meter, ");
            sb.AppendLine("\t@rest, ");
            sb.AppendLine("\t@end_time, ");
            sb.AppendLine("\t@end_distance_meter, ");
            sb.AppendLine("\t@vehicle_no, ");
            sb.AppendLine("\t@memo, ");
            sb.AppendLine("\t@fuel_volume, ");
            sb.AppendLine("\t@fuel_price, ");
            sb.AppendLine("\t@tollway_price, ");
            sb.AppendLine("\t@sign1, ");
            sb.AppendLine("\t@sign2, ");
            sb.AppendLine("\t@sign3, ");
            sb.AppendLine("\t@sign4, ");
            sb.AppendLine("\t@sign5, ");
            sb.AppendLine("\t@inspection) ");

            using (var cmd = new MySqlCommand(sb.ToString()))
            {
                cmd.Parameters.AddWithValue("@rider_id", this.DriverId);
                // Only the calendar date of ReportDate is sent. The times go as TimeSpan values
                // taken from TimeOfDay, so the dates inside BeginDate and EndDate are not stored.
                cmd.Parameters.AddWithValue("@report_date", this.ReportDate.Date);
                cmd.Parameters.AddWithValue("@start_time", this.BeginDate.TimeOfDay);
                cmd.Parameters.AddWithValue("@start_distance_meter", this.BeginDistance);

                // Uses the same "HH:mm" format that Create reads back, so any seconds in rest
                // times are dropped on save.
                var json = JsonConvert.SerializeObject(this.Rests, new IsoDateTimeConverter { DateTimeFormat = "HH:mm" });
                cmd.Parameters.AddWithValue("@rest", json);
                cmd.Parameters.AddWithValue("@end_time", this.EndDate.TimeOfDay);
                cmd.Parameters.AddWithValue("@end_distance_meter", this.EndDistance);
                cmd.Parameters.AddWithValue("@vehicle_no", this.VehicleNo);
                cmd.Parameters.AddWithValue("@memo", this.Note);
                cmd.Parameters.AddWithValue("@fuel_volume", this.FuelVolume);
                cmd.Parameters.AddWithValue("@fuel_price", this.FuelPrice);
                cmd.Parameters.AddWithValue("@tollway_price", this.TollwayPrice);

                // 道路交通法に伴う状態異常を記録
                cmd.Parameters.AddWithValue("@sign1", this.Sign1);
                cmd.Parameters.AddWithValue("@sign2", this.Sign2);
                cmd.Parameters.AddWithValue("@sign3", this.Sign3);
                cmd.Parameters.AddWithValue("@sign4", this.Sign4);
                cmd.Parameters.AddWithValue("@sign5", this.Sign5);

                // 日常点検簿
                cmd.Parameters.AddWithValue("@inspection", Belmeren.Mivetia.Drivers2.DailyInspections.ToJson(this.DailyInspections));

                // The insert, the id lookup and the commit all run on this one facade.
                using (var facade = MySqlFacade.Create(ConnectionInfo.ConnectionString))
                {
                    try
                    {
                        // Any affected-row count other than zero counts as success.
                        result = facade.ExecuteNonQuery(cmd) != 0;

                        if (result)
                        {
                            // In MySQL, last_insert_id() is scoped to the connection, so it must
                            // run on this same facade, before it is disposed, to return the id of
                            // the row just inserted.
                            var id = facade.ExecuteScalar("select last_insert_id();");
                            // Stores the new id so that a later Update on this instance targets
                            // the inserted row.
                            ReportId = ConverterModule.ToInt32(id);
                        }

                        // The commit runs whether or not a row was inserted.
                        facade.Commit();
                    }

                    catch (MySqlException ex)
                    {
                        // Each catch rolls back and reports the problem in a warning dialog. No
                        // exception caught here reaches the caller, which only sees the returned
                        // bool.
                        facade.Rollback();

                        // The server error number is cast to MySqlErrorCode. Numbers that match no
                        // case fall to the default message, which shows the number itself.
                        switch ((MySqlErrorCode)ex.Number)
                        {
                            case MySqlErrorCode.UnableToConnectToHost:
                                MessageBox.Show("データベースへの接続に失敗しました。サーバーに接続できません。\nネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。", "運転日報登録", MessageBoxButton.OK, MessageBoxImage.Warning);
                                break;
                            case MySqlErrorCode.BadFieldError:
                                MessageBox.Show("存在しないフィールドを指定しました。開発元に連絡してください。\n\n" + ex.Message, "運転日報登録", MessageBoxButton.OK, MessageBoxImage.Warning);
                                break;
                            case MySqlErrorCode.ParseError:
                                MessageBox.Show("不正なクエリが検出されました。開発元に連絡してください。\n\n" + ex.Message, "運転日報登録", MessageBoxButton.OK, MessageBoxImage.Warning);
                                break;
                            case MySqlErrorCode.SyntaxError:
                                MessageBox.Show("不正なクエリが検出されました。開発元に連絡してください。\n\n" + ex.Message, "運転日報登録", MessageBoxButton.OK, MessageBoxImage.Warning);
                                break;
                            case MySqlErrorCode.LockDeadlock:
                                MessageBox.Show("サーバーでデッドロックが発生しました。\nしばらく時間を置いてから再度実行ください。", "運転日報登録", MessageBoxButton.OK, MessageBoxImage.Warning);
                                break;

                            default:
                                MessageBox.Show(string.Format("データベースとの接続で問題が発生しました。 エラーコード : {0}\nネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。\n\n{1}", ex.Number, ex.Message), "運転日報登録", MessageBoxButton.OK, MessageBoxImage.Warning);
                                break;
                        }
                    }

                    catch (WebException ex)
                    {
                        facade.Rollback();

                        // With no response there was no HTTP answer to report; otherwise the
                        // status code is shown.
                        if (ex.Response == null)
                            MessageBox.Show("リモートへの接続に失敗しました。\nネットワークの接続を確認してください。", "運転日報登録", MessageBoxButton.OK, MessageBoxImage.Warning);
                        else
                        {
                            var response = ex.Response as HttpWebResponse;
                            MessageBox.Show(string.Format("リモートへの接続に失敗しました。\nエラーコード : {0}\nネットワークに障害が発生しています。", response.StatusCode), "運転日報登録", MessageBoxButton.OK, MessageBoxImage.Warning);
                        }
                    }

                    catch (Exception ex)
                    {
                        // Any other exception is rolled back as well and shows its message in the
                        // dialog.
                        facade.Rollback();

                        MessageBox.Show("問題が発生しました。\n\n" + ex.Message + "\n\n暫く時間を置いてから再度操作するか、管理者に確認ください。", "運転日報登録", MessageBoxButton.OK, MessageBoxImage.Warning);

                    }
                }
            }

            // Reflects the affected-row check, even when a catch has run afterwards.
            return result;
        }

        /// <summary>
        /// 実労働時間を計算します
        /// </summary>
        private void SetActualWorkTime()
        {
            // The empty string is the text left when breaks exceed work.
            string actualWorkTime = string.Empty;

            // Example: work 9:15 with breaks of 1:00 gives 8:15, shown as "8時間15分". With breaks of
            // 10:00, the span keeps its old value and the text becomes empty.
            if (this.WorkSpan >= this.BreakSpan)
            {
                this.ActualWorkSpan = this.WorkSpan - this.BreakSpan;
                // At 60 minutes or more the text shows hours and minutes; below that it shows
                // minutes only, so 45 minutes gives "45分".
                if (this.ActualWorkSpan.TotalMinutes >= 60)
                    actualWorkTime = this.ActualWorkSpan.ToString(@"h\時\間m\分", new CultureInfo("ja-JP"));
                else
                    actualWorkTime = this.ActualWorkSpan.ToString(@"m\分", new CultureInfo("ja-JP"));
                
                // Removes a zero minute part: 8:00 first formats as "8時間0分" and becomes "8時間".
                actualWorkTime = actualWorkTime.Replace("時間0分", "時間");
            }

            // Assigned in both cases, so an empty text replaces an earlier value when breaks
            // exceed work.
            this.ActualWorkTime = actualWorkTime;
        }

        /// <summary>
        /// 休憩時間を計算します。
        /// </summary>
        private void SetBreakTime()
        {
            string diffString;
            // Reset to zero before summing; each addition below goes through the property, so
            // listeners may see the intermediate totals.
            this.BreakSpan = new TimeSpan();
            foreach (var rest in this.Rests)
            {
                // Only times of day are used. A rest from 12:00 to 13:00 adds one hour, and a rest
                // whose end time of day is earlier than its start adds a negative span.
                this.BreakSpan += rest.EndTime.TimeOfDay - rest.StartTime.TimeOfDay;
            }

            // Same display rule as the work time: an hour and 30 minutes gives "1時間30分", and 50
            // minutes gives "50分".
            if (this.BreakSpan.TotalMinutes >= 60)
                diffString = this.BreakSpan.ToString(@"h\時\間m\分", new CultureInfo("ja-JP"));
            else
                diffString = this.BreakSpan.ToString(@"m\分", new CultureInfo("ja-JP"));

            // A whole number of hours drops its "0分" tail, so 1:00 is shown as "1時間".
            diffString = diffString.Replace("時間0分", "時間");
            this.BreakTime = diffString;

            // Actual work depends on the break total, so it is recomputed after every break
            // change.
            this.SetActualWorkTime();
        }

        /// <summary>
        /// 勤務時間を計算します。
        /// </summary>
        private void SetWorkTime()
        {
            // Reads the current fields and only their times of day; the dates play no part.
            var start = this._BeginDate.TimeOfDay;
            var end = this._EndDate.TimeOfDay;

            // Shown when the end time of day is earlier than the start, as with a 22:00 to 06:00
            // shift, whose WorkSpan then stays zero.
            string diffString = "―――";

            // Reset to zero first, so the case where end is earlier than start does not keep the
            // previous span.
            this.WorkSpan = new TimeSpan();

            // Equal times give a zero span shown as "0分". Example: 08:30 to 17:45 gives 9:15,
            // shown as "9時間15分".
            if (end >= start)
            {
                this.WorkSpan = end - start;
                if (this.WorkSpan.TotalMinutes >= 60)
                    diffString = this.WorkSpan.ToString(@"h\時\間m\分", new CultureInfo("ja-JP"));
                else
                    diffString = this.WorkSpan.ToString(@"m\分", new CultureInfo("ja-JP"));

                diffString = diffString.Replace("時間0分", "時間");
            }

            this.WorkTime = diffString;

            // The actual work depends on WorkSpan, so it is recomputed after every change to the
            // work time.
            this.SetActualWorkTime();
        }

        /// <summary>
        /// 運転日報更新処理を行います。
        /// </summary>
        /// <returns>更新成功時はTrue、それ以外はFalse</returns>
        public bool Update()
        {
            // Stays false unless the update reports affected rows.
            var result = false;
            var sb = new StringBuilder();
            sb.AppendLine("update d_report  ");
            sb.AppendLine("\tset ");
            sb.AppendLine("\t\trider_id = @rider_id, ");
            sb.AppendLine("\t\treport_date = @report_date, ");
            sb.AppendLine("\t\tstart_time = @start_time, ");
            sb.AppendLine("\t\tstart_distance_meter = @start_distance_meter, ");
            sb.AppendLine("\t\trest = @rest, ");
            sb.AppendLine("\t\tend_time = @end_time, ");
            sb.AppendLine("\t\tend_distance_meter = @end_distance_meter, ");
            sb.AppendLine("\t\tvehicle_no = @vehicle_no, ");
            sb.AppendLine("\t\tmemo = @memo, ");
            sb.AppendLine("\t\tfuel_volume = @fuel_volume, ");
            sb.AppendLine("\t\tfuel_price = @fuel_price, ");
            sb.AppendLine("\t\ttollway_price = @tollway_price, ");
            sb.AppendLine("\t\tsign1 = @sign1, ");
            sb.AppendLine("\t\tsign2 = @sign2, ");
            sb.AppendLine("\t\tsign3 = @sign3, ");
            sb.AppendLine("\t\tsign4 = @sign4, ");
            sb.AppendLine("\t\tsign5 = @sign5, ");
            sb.AppendLine("\t\tinspection = @inspection ");
            // Keyed only by id, so ReportId must come from Create or Regist; with zero or an
            // unknown id no row matches and the method returns false. The rider and date columns
            // are rewritten too.
            sb.AppendLine("where id = @report_id; ");

            using (var cmd = new MySqlCommand(sb.ToString()))
            {
                cmd.Parameters.AddWithValue("@rider_id", this.DriverId);
                cmd.Parameters.AddWithValue("@report_date", this.ReportDate.Date);
                cmd.Parameters.AddWithValue("@report_id", this.ReportId);
                // As in Regist, only times of day are sent for the start and end, and only the
                // date part for report_date.
                cmd.Parameters.AddWithValue("@start_time", this.BeginDate.TimeOfDay);
                cmd.Parameters.AddWithValue("@start_distance_meter", this.BeginDistance);

                // Same "HH:mm" rest format as Regist, so Create can read the saved rests back.
                var json = JsonConvert.SerializeObject(this.Rests, new IsoDateTimeConverter { DateTimeFormat = "HH:mm" });
                cmd.Parameters.AddWithValue("@rest", json);
                cmd.Parameters.AddWithValue("@end_time", this.EndDate.TimeOfDay);
                cmd.Parameters.AddWithValue("@end_distance_meter", this.EndDistance);
                cmd.Parameters.AddWithValue("@vehicle_no", this.VehicleNo);
                cmd.Parameters.AddWithValue("@memo", this.Note);
                cmd.Parameters.AddWithValue("@fuel_volume", this.FuelVolume);
                cmd.Parameters.AddWithValue("@fuel_price", this.FuelPrice);
                cmd.Parameters.AddWithValue("@tollway_price", this.TollwayPrice);

                // 道路交通法に伴う状態異常を記録
                cmd.Parameters.AddWithValue("@sign1", this.Sign1);
                cmd.Parameters.AddWithValue("@sign2", this.Sign2);
                cmd.Parameters.AddWithValue("@sign3", this.Sign3);
                cmd.Parameters.AddWithValue("@sign4", this.Sign4);
                cmd.Parameters.AddWithValue("@sign5", this.Sign5);

                // 日常点検簿
                cmd.Parameters.AddWithValue("@inspection", Belmeren.Mivetia.Drivers2.DailyInspections.ToJson(this.DailyInspections));

                using (var facade = MySqlFacade.Create(ConnectionInfo.ConnectionString))
                {
                    try
                    {
                        // Unlike Regist there is no id to read back; any non-zero affected-row
                        // count counts as success.
                        result = facade.ExecuteNonQuery(cmd) != 0;
                        // The commit runs whether or not a row matched.
                        facade.Commit();
                    }

                    catch (MySqlException ex)
                    {
                        // Same rollback and dialog handling as Regist, with the dialog title for
                        // updating.
                        facade.Rollback();

                        switch ((MySqlErrorCode)ex.Number)
                        {
                            case MySqlErrorCode.UnableToConnectToHost:
                                MessageBox.Show("データベースへの接続に失敗しました。サーバーに接続できません。\nネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。", "運転日報更新", MessageBoxButton.OK, MessageBoxImage.Warning);
                                break;
                            case MySqlErrorCode.BadFieldError:
                                MessageBox.Show("存在しないフィールドを指定しました。開発元に連絡してください。\n\n" + ex.Message, "運転日報更新", MessageBoxButton.OK, MessageBoxImage.Warning);
                                break;
                            case MySqlErrorCode.ParseError:
                                MessageBox.Show("不正なクエリが検出されました。開発元に連絡してください。\n\n" + ex.Message, "運転日報更新", MessageBoxButton.OK, MessageBoxImage.Warning);
                                break;
                            case MySqlErrorCode.SyntaxError:
                                MessageBox.Show("不正なクエリが検出されました。開発元に連絡してください。\n\n" + ex.Message, "運転日報更新", MessageBoxButton.OK, MessageBoxImage.Warning);
                                break;
                            case MySqlErrorCode.LockDeadlock:
                                MessageBox.Show("サーバーでデッドロックが発生しました。\nしばらく時間を置いてから再度実行ください。", "運転日報更新", MessageBoxButton.OK, MessageBoxImage.Warning);
                                break;

                            default:
                                MessageBox.Show(string.Format("データベースとの接続で問題が発生しました。 エラーコード : {0}\nネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。\n\n{1}", ex.Number, ex.Message), "運転日報更新", MessageBoxButton.OK, MessageBoxImage.Warning);
                                break;
                        }
                    }

                    catch (WebException ex)
                    {
                        facade.Rollback();

                        if (ex.Response == null)
                            MessageBox.Show("リモートへの接続に失敗しました。\nネットワークの接続を確認してください。", "運転日報更新", MessageBoxButton.OK, MessageBoxImage.Warning);
                        else
                        {
                            var response = ex.Response as HttpWebResponse;
                            MessageBox.Show(string.Format("リモートへの接続に失敗しました。\nエラーコード : {0}\nネットワークに障害が発生しています。", response.StatusCode), "運転日報更新", MessageBoxButton.OK, MessageBoxImage.Warning);
                        }
                    }

                    catch (Exception ex)
                    {
                        facade.Rollback();

                        MessageBox.Show("問題が発生しました。\n\n" + ex.Message + "\n\n暫く時間を置いてから再度操作するか、管理者に確認ください。", "運転日報更新", MessageBoxButton.OK, MessageBoxImage.Warning);

                    }
                }
            }

            // False after any caught failure that happened before the affected-row count was
            // taken.
            return result;
        }
    }
}
