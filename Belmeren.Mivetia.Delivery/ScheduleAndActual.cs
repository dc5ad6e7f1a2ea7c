/*
 * Models for comparing the planned schedule of an instruction with the actual results recorded for
 * it. ScheduleAndActuals.Create pairs the two Schedule lists by position and produces one
 * ScheduleAndActual per position. Each row holds the planned values, and for the actual side only
 * the fields that differ from the plan. ActualResult is a separate change-notifying model that
 * Create does not use. In every model, each setter raises PropertyChanged only when the value
 * really changes.
 */
using Livet;
using System;
using System.Collections.ObjectModel;
using System.Linq;
using Belmeren.Mivetia.Common;

namespace Belmeren.Mivetia.Delivery
{
    /// <summary>
    /// Change-notifying holder for one recorded stop: arrival, departure, place, work, an order
    /// number and a deletion flag.
    /// </summary>
    public sealed class ActualResult : NotificationObject
    {
        #region Backing Filed

        private DateTime _ArrivalTime;

        private DateTime _DepartureTime;

        private bool _IsDeleted;

        private int _OrderNo;

        private string _Place;

        private string _Work;

        #endregion Backing Filed

        #region Properties

        public DateTime ArrivalTime
        {
            get => _ArrivalTime;
            set
            {
                if (_ArrivalTime == value)
                {
                    return;
                }

                _ArrivalTime = value;
                RaisePropertyChanged("ArrivalTime");
            }
        }

        public DateTime DepartureTime
        {
            get => _DepartureTime;
            set
            {
                if (_DepartureTime == value)
                {
                    return;
                }

                _DepartureTime = value;
                RaisePropertyChanged("DepartureTime");
            }
        }

        public bool IsDeleted
        {
            get => _IsDeleted;
            set
            {
                if (_IsDeleted == value)
                {
                    return;
                }

                _IsDeleted = value;
                RaisePropertyChanged("IsDeleted");
            }
        }

        public int OrderNo
        {
            get => _OrderNo;
            set
            {
                if (_OrderNo == value)
                {
                    return;
                }

                _OrderNo = value;
                RaisePropertyChanged("OrderNo");
            }
        }

        public string Place
        {
            get => _Place;
            set
            {
                if (_Place == value)
                {
                    return;
                }

                _Place = value;
                RaisePropertyChanged("Place");
            }
        }

        public string Work
        {
            get => _Work;
            set
            {
                if (_Work == value)
                {
                    return;
                }

                _Work = value;
                RaisePropertyChanged("Work");
            }
        }

        #endregion Properties
    }

    public sealed class ScheduleAndActuals
    {
        /// <summary>
        /// Pairs entries by index, not by OrderId or time: schedule entry i goes with actual entry
        /// i. The result length is the larger count, and the shorter side is padded with a new
        /// Schedule(). With 3 scheduled and 5 actual entries, 5 rows come back. Rows 3 and 4 have
        /// an empty plan, so any actual value that differs from the empty entry's defaults is shown
        /// as an actual.
        /// </summary>
        public static ObservableCollection<ScheduleAndActual> Create(Instruction instruction)
        {
            // 返却データ
            var scheduleAndActual = new ObservableCollection<ScheduleAndActual>();

            // スケジュール
            var schedule = instruction.Schedules;
            // 実績
            var actual = instruction.ActualResult;

            // データ数は最大値（余りは空白ないしはスケジュールなしとなっている）
            var counter = Math.Max(schedule.Count(), actual.Count());

            // nullも加える
            var tempSchedules = new Tuple<Schedule, Schedule>[counter];
            // Because counter is the larger count, at least one branch matches for every index, so
            // no slot in tempSchedules stays null and the foreach below can read Item1 and Item2
            // safely.
            for (var index = 0; index < counter; ++index)
            {
                if (schedule.Count() > index && actual.Count() > index)
                {
                    tempSchedules[index] = Tuple.Create(schedule.ElementAt(index), actual.ElementAt(index));
                }
                else if (schedule.Count() > index)
                {
                    tempSchedules[index] = Tuple.Create(schedule.ElementAt(index), new Schedule());
                }
                else if (actual.Count() > index)
                {
                    tempSchedules[index] = Tuple.Create(new Schedule(), actual.ElementAt(index));
                }
            }

            // Item1 is the planned entry and Item2 the actual one; each pair becomes exactly one
            // row, in index order.
            foreach (var s in tempSchedules)
            {
                // Actual times, place and work are filled only when they differ from the plan, so
                // planned 08:00 with actual 08:00 gives null, while actual 08:15 gives 08:15.
                // Strings compare by value, so a null plan against "A" counts as a difference.
                // ActualStatus is always copied. OperatedDate takes the planned date unless it is
                // MinValue, as on a padding entry, and then falls back to the actual's date.
                scheduleAndActual.Add(new ScheduleAndActual
                {
                    // 実績を入れておくところ
                    ActualArrivalTime = (s.Item2.ArrivalTime != s.Item1.ArrivalTime) ? s.Item2.ArrivalTime : (DateTime?)null,
                    ActualDepartureTime = (s.Item2.DepartureTime != s.Item1.DepartureTime) ? s.Item2.DepartureTime : (DateTime?)null,
                    // 差分であった場合だけ入ればいい
                    ActualPlace = s.Item2.Place != s.Item1.Place ? s.Item2.Place : null,
                    ActualStatus = s.Item2.Status,
                    ActualWork = s.Item2.Work != s.Item1.Work ? s.Item2.Work : null,

                    OperatedDate = s.Item1.OperatedDate != DateTime.MinValue ? s.Item1.OperatedDate : s.Item2.OperatedDate,

                    // 上書きしないもの
                    OrderId = s.Item1.OrderId,
                    ArrivalTime = s.Item1.ArrivalTime,
                    DepartureTime = s.Item1.DepartureTime,
                    Place = s.Item1.Place,
                    Work = s.Item1.Work,
                    Note = s.Item1.Note,
                });
            }

            return scheduleAndActual;
        }
    }

    /// <summary>
    /// One planned-versus-actual row for binding. Planned values sit in the unprefixed properties.
    /// As filled by Create, a null Actual* value means the actual matched the plan or there was
    /// nothing to compare.
    /// </summary>
    public sealed class ScheduleAndActual : NotificationObject
    {
        #region Backing Filed

        private DateTime? _ActualArrivalTime = null;

        private DateTime? _ActualDepartureTime = null;

        private string _ActualPlace = null;

        /// <summary>
        /// Not nullable, unlike the other Actual* fields; Create copies the actual status even when
        /// it equals the plan.
        /// </summary>
        private ScheduleStatus _ActualStatus;

        private string _ActualWork = null;

        private DateTime? _ArrivalTime = null;

        private DateTime? _DepartureTime = null;

        private string _Note = null;

        /// <summary>
        /// Nullable, but Create always assigns a DateTime here, possibly MinValue when both sides
        /// are padding defaults.
        /// </summary>
        private DateTime? _OperatedDate = null;

        private int _OrderId = 0;

        private string _Place = null;

        private string _Work = null;

        #endregion Backing Filed

        #region Properties

        public DateTime? ActualArrivalTime
        {
            get => _ActualArrivalTime;
            set
            {
                // Nullable comparison treats null == null as equal, so setting null again raises
                // no notification.
                if (_ActualArrivalTime == value)
                {
                    return;
                }

                _ActualArrivalTime = value;
                RaisePropertyChanged("ActualArrivalTime");
            }
        }

        public DateTime? ActualDepartureTime
        {
            get => _ActualDepartureTime;
            set
            {
                if (_ActualDepartureTime == value)
                {
                    return;
                }

                _ActualDepartureTime = value;
                RaisePropertyChanged("ActualDepartureTime");
            }
        }

        public string ActualPlace
        {
            get => _ActualPlace;
            set
            {
                if (_ActualPlace == value)
                {
                    return;
                }

                _ActualPlace = value;
                RaisePropertyChanged("ActualPlace");
            }
        }

        public ScheduleStatus ActualStatus
        {
            get => _ActualStatus;
            set
            {
                if (_ActualStatus == value)
                {
                    return;
                }

                _ActualStatus = value;
                RaisePropertyChanged("ActualStatus");
            }
        }

        public string ActualWork
        {
            get => _ActualWork;
            set
            {
                if (_ActualWork == value)
                {
                    return;
                }

                _ActualWork = value;
                RaisePropertyChanged("ActualWork");
            }
        }

        public DateTime? ArrivalTime
        {
            get => _ArrivalTime;
            set
            {
                if (_ArrivalTime == value)
                {
                    return;
                }

                _ArrivalTime = value;
                RaisePropertyChanged("ArrivalTime");
            }
        }

        public DateTime? DepartureTime
        {
            get => _DepartureTime;
            set
            {
                if (_DepartureTime == value)
                {
                    return;
                }

                _DepartureTime = value;
                RaisePropertyChanged("DepartureTime");
            }
        }

        public string Note
        {
            get => _Note;
            set
            {
                if (_Note == value)
                {
                    return;
                }

                _Note = value;
                RaisePropertyChanged("Note");
            }
        }

        public DateTime? OperatedDate
        {
            get => _OperatedDate;
            set
            {
                if (_OperatedDate == value)
                {
                    return;
                }

                _OperatedDate = value;
                RaisePropertyChanged("OperatedDate");
            }
        }

        public int OrderId
        {
            get => _OrderId;
            set
            {
                if (_OrderId == value)
                {
                    return;
                }

                _OrderId = value;
                RaisePropertyChanged("OrderId");
            }
        }

        public string Place
        {
            get => _Place;
            set
            {
                if (_Place == value)
                {
                    return;
                }

                _Place = value;
                RaisePropertyChanged("Place");
            }
        }

        public string Work
        {
            get => _Work;
            set
            {
                if (_Work == value)
                {
                    return;
                }

                _Work = value;
                RaisePropertyChanged("Work");
            }
        }

        #endregion Properties
    }
}
