/*
 * Holds one driver's delivery instruction for a date period and saves it in MySQL. Create builds
 * the planned timeline: a depot-departure entry at BeginDate, one entry per matching order stop
 * read from the database, a depot-return entry at EndDate, and a pair of break entries wherever
 * two neighbouring entries fall on different dates. Regist inserts a new d_instruction row and its
 * d_denpyou_instruction link rows in one transaction. Update rewrites an existing row by Id.
 * Schedules and ActualResult are stored as JSON, and each property setter raises a change
 * notification only when the value really changes.
 */
using Livet;
using MySql.Data.MySqlClient;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using System.Linq;
using System.Reflection;
using System.Text;
using Belmeren.Database;
using Belmeren.Mivetia.Common;
using Belmeren.Tools.Utilities;
namespace Belmeren.Mivetia.Delivery
{
    /// <summary>
    /// Derives from the Livet NotificationObject so a bound view sees each property change through
    /// RaisePropertyChanged.
    /// </summary>
    public class Instruction : NotificationObject
    {
        /// <summary>
        /// Backing field for ActualResult. Only Update writes it to the actual_result column;
        /// Regist stores the planned schedule there instead.
        /// </summary>
        private ObservableCollection<Schedule> _ActualResult;
        private DateTime? _BeginDate;
        private string _CarName;
        private string _CarNumber;
        private DateTime _CreateAt;
        private int _CreateOperatorId;
        private string _DriverCode;
        private int _DriverId;
        private string _DriverName;
        private string _EndAddress;
        private DateTime? _EndDate;
        private string _EndPlace;
        private int _Id;
        /// <summary>
        /// Kept in memory only: neither Regist nor Update writes IsChecked to the database.
        /// </summary>
        private bool _IsChecked;
        /// <summary>
        /// Written to is_deleted only by Update. Regist always inserts 0, and
        /// CheckDuplicateDatePeriod ignores rows whose is_deleted is not 0.
        /// </summary>
        private bool _IsDeleted;
        /// <summary>
        /// Set by Create from the custom_option of the last order stop, then stored by Regist and
        /// Update.
        /// </summary>
        private bool _IsHighwayNight;
        private string _Note;
        /// <summary>
        /// Backing field for Schedules, the planned timeline that Create fills and that Regist and
        /// Update serialize to JSON.
        /// </summary>
        private ObservableCollection<Schedule> _Schedules;
        private string _StartAddress;
        private string _StartPlace;
        private DateTime _UpdateAt;
        private int _UpdateOperatorId;
        /// <summary>
        /// Every property below follows this pattern: an equal value returns early, so no change
        /// event fires. For the collection properties the comparison is by reference. Adding or
        /// removing items in the same collection therefore raises nothing for the property itself.
        /// </summary>
        public ObservableCollection<Schedule> ActualResult
        {
            get =>
                _ActualResult;
            set
            {
                if (_ActualResult == value)
                    return;
                _ActualResult = value;
                RaisePropertyChanged(nameof(ActualResult));
            }
        }
        public DateTime? BeginDate
        {
            get =>
                _BeginDate;
            set
            {
                if (_BeginDate == value)
                    return;
                _BeginDate = value;
                RaisePropertyChanged(nameof(BeginDate));
            }
        }
        public string CarName
        {
            get =>
                _CarName;
            set
            {
                if (_CarName == value)
                    return;
                _CarName = value;
                RaisePropertyChanged(nameof(CarName));
            }
        }
        public string CarNumber
        {
            get =>
                _CarNumber;
            set
            {
                if (_CarNumber == value)
                    return;
                _CarNumber = value;
                RaisePropertyChanged(nameof(CarNumber));
            }
        }
        public DateTime CreateAt
        {
            get =>
                _CreateAt;
            set
            {
                if (_CreateAt == value)
                    return;
                _CreateAt = value;
                RaisePropertyChanged(nameof(CreateAt));
            }
        }
        public int CreateOperatorId
        {
            get =>
                _CreateOperatorId;
            set
            {
                if (_CreateOperatorId == value)
                    return;
                _CreateOperatorId = value;
                RaisePropertyChanged(nameof(CreateOperatorId));
            }
        }
        public string DriverCode
        {
            get =>
                _DriverCode;
            set
            {
                if (_DriverCode == value)
                    return;
                _DriverCode = value;
                RaisePropertyChanged(nameof(DriverCode));
            }
        }
        public int DriverId
        {
            get =>
                _DriverId;
            set
            {
                if (_DriverId == value)
                    return;
                _DriverId = value;
                RaisePropertyChanged(nameof(DriverId));
            }
        }
        public string DriverName
        {
            get =>
                _DriverName;
            set
            {
                if (_DriverName == value)
                    return;
                _DriverName = value;
                RaisePropertyChanged(nameof(DriverName));
            }
        }
        public string EndAddress
        {
            get =>
                _EndAddress;
            set
            {
                if (_EndAddress == value)
                    return;
                _EndAddress = value;
                RaisePropertyChanged(nameof(EndAddress));
            }
        }
        public DateTime? EndDate
        {
            get =>
                _EndDate;
            set
            {
                if (_EndDate == value)
                    return;
                _EndDate = value;
                RaisePropertyChanged(nameof(EndDate));
            }
        }
        public string EndPlace
        {
            get =>
                _EndPlace;
            set
            {
                if (_EndPlace == value)
                    return;
                _EndPlace = value;
                RaisePropertyChanged(nameof(EndPlace));
            }
        }
        public int Id
        {
            get =>
                _Id;
            set
            {
                if (_Id == value)
                    return;
                _Id = value;
                RaisePropertyChanged(nameof(Id));
            }
        }
        public bool IsChecked
        {
            get =>
                _IsChecked;
            set
            {
                if (_IsChecked == value)
                    return;
                _IsChecked = value;
                RaisePropertyChanged(nameof(IsChecked));
            }
        }
        public bool IsDeleted
        {
            get =>
                _IsDeleted;
            set
            {
                if (_IsDeleted == value)
                    return;
                _IsDeleted = value;
                RaisePropertyChanged(nameof(IsDeleted));
            }
        }
        public bool IsHighwayNight
        {
            get =>
                _IsHighwayNight;
            set
            {
                if (_IsHighwayNight == value)
                    return;
                _IsHighwayNight = value;
                RaisePropertyChanged(nameof(IsHighwayNight));
            }
        }
        public string Note
        {
            get =>
                _Note;
            set
            {
                if (_Note == value)
                    return;
                _Note = value;
                RaisePropertyChanged(nameof(Note));
            }
        }
        public ObservableCollection<Schedule> Schedules
        {
            get =>
                _Schedules;
            set
            {
                if (_Schedules == value)
                    return;
                _Schedules = value;
                RaisePropertyChanged(nameof(Schedules));
            }
        }
        public string StartAddress
        {
            get =>
                _StartAddress;
            set
            {
                if (_StartAddress == value)
                    return;
                _StartAddress = value;
                RaisePropertyChanged(nameof(StartAddress));
            }
        }
        public string StartPlace
        {
            get =>
                _StartPlace;
            set
            {
                if (_StartPlace == value)
                    return;
                _StartPlace = value;
                RaisePropertyChanged(nameof(StartPlace));
            }
        }
        public DateTime UpdateAt
        {
            get =>
                _UpdateAt;
            set
            {
                if (_UpdateAt == value)
                    return;
                _UpdateAt = value;
                RaisePropertyChanged(nameof(UpdateAt));
            }
        }
        public int UpdateOperatorId
        {
            get =>
                _UpdateOperatorId;
            set
            {
                if (_UpdateOperatorId == value)
                    return;
                _UpdateOperatorId = value;
                RaisePropertyChanged(nameof(UpdateOperatorId));
            }
        }
        public bool CheckDuplicateDatePeriod()
        {
            bool result = false;
            StringBuilder sb = new StringBuilder();
            // Prepends the calling method and database name to the SQL text through DbModule
            // before the query body is appended.
            DbModule.SetMethodAndDatabaseName(sb, MethodBase.GetCurrentMethod());
            sb.AppendLine("select count(*) from d_instruction di ");
            sb.AppendLine("	where di.driver_id = @driver_id and di.begin_date <= @end_date and di.end_date >= @begin_date and di.is_deleted = 0; ");
            using (MySqlCommand mysqlCommand = new MySqlCommand(sb.ToString()))
            {
                mysqlCommand.Parameters.AddWithValue("@driver_id", DriverId);
                mysqlCommand.Parameters.AddWithValue("@begin_date", BeginDate);
                mysqlCommand.Parameters.AddWithValue("@end_date", EndDate);
                using (MySqlFacade mySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString))
                    result = Convert.ToInt32(mySqlFacade.ExecuteScalar(mysqlCommand)) > 0;
            }
            return result;
        }
        /// <summary>
        /// Replaces Schedules with a newly built timeline. The defaultLoadingAndUnloadingTime
        /// argument is the number of minutes each order stop lasts, added to its arrival time to
        /// give its departure.
        /// </summary>
        public void Create(int defaultLoadingAndUnloadingTime)
        {
            // The list starts with the depot-departure entry. It has no arrival time and takes its
            // time and date from BeginDate. If BeginDate is null, GetValueOrDefault gives the date
            // of DateTime.MinValue.
            ObservableCollection<Schedule> observableCollection1 = new ObservableCollection<Schedule>();
            ObservableCollection<Schedule> observableCollection2 = observableCollection1;
            Schedule schedule1 = new Schedule();
            DateTime? nullable1 = new DateTime?();
            schedule1.ArrivalTime = nullable1;
            schedule1.DepartureTime = BeginDate;
            DateTime? nullable2 = BeginDate;
            schedule1.OperatedDate = nullable2.GetValueOrDefault().Date;
            schedule1.OrderId = 0;
            schedule1.Place = StartAddress;
            schedule1.Note = StartPlace;
            schedule1.Work = "出庫";
            observableCollection2.Add(schedule1);
            ObservableCollection<Schedule> source1 = observableCollection1;
            StringBuilder sb = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(sb, MethodBase.GetCurrentMethod());
            // Selects the distinct order stops for DriverId whose yotei_date lies between
            // BeginDate and EndDate. Orders with sakujo_flg set are left out, as are customers
            // whose kokyaku_mei is one of the listed names. Rows are ordered by yotei_date, so
            // entries are appended in time order.
            sb.AppendLine("select distinct ");
            sb.AppendLine("	ddk.denpyou_id, ");
            sb.AppendLine("	date(yotei_date) as date, ");
            sb.AppendLine("	mdg.group_mei as group_name, ");
            sb.AppendLine("	mr.id as driver_id, ");
            sb.AppendLine("	mr.rider_code as driver_code, ");
            sb.AppendLine("	mr.rider_mei as driver_name, ");
            sb.AppendLine("	ddk.yotei_date as yotei_date, ");
            // The address joins pref.value and juusho2, followed by juusho3 only when juusho2 is
            // empty and juusho3 is not; trim removes the trailing space left when the case yields
            // ''.
            sb.AppendLine("	trim(concat(pref.value, ddk.juusho2, ' ', case when ddk.juusho2 = '' and ddk.juusho3 != '' then ddk.juusho3 else '' end )) as address, ");
            // CASE branches are tested in order: order_no 0 is always 荷積み and 19 is always 荷降ろし,
            // whatever tachiyori_kubun_id is. Only other order numbers fall through to the
            // tachiyori_kubun_id test.
            sb.AppendLine("	case when ddk.order_no = 0 then '荷積み'  ");
            sb.AppendLine("		when ddk.order_no = 19 then '荷降ろし' ");
            sb.AppendLine("		when ddk.tachiyori_kubun_id = 1 then '荷積み' ");
            sb.AppendLine("		else '荷降ろし' end as content ");
            sb.AppendLine("	 ");
            sb.AppendLine("from d_denpyou dd ");
            sb.AppendLine("	inner Join d_denpyou_kokyaku ddk ");
            sb.AppendLine("		on dd.id = ddk.denpyou_id and ddk.yotei_date between @begin_date and @end_date and dd.sakujo_flg = 0 ");
            sb.AppendLine("    inner join d_denpyou_rider ddr ");
            sb.AppendLine("		on dd.id = ddr.denpyou_id and ddr.rider_id = @driver_id ");
            sb.AppendLine("	inner join m_rider mr ");
            sb.AppendLine("		on ddr.rider_id = mr.id  ");
            // The inner join on item requires a row with id 24 and a sub_id matching juusho1_id. A
            // stop without such a row is dropped from the result.
            sb.AppendLine("	inner join item pref ");
            sb.AppendLine("		on pref.sub_id = ddk.juusho1_id and pref.id = 24 ");
            sb.AppendLine("	inner Join m_kokyaku mk ");
            sb.AppendLine("		on mk.id = ddk.kokyaku_id and mk.kokyaku_mei not in ('半休', '有休', '公休', '代休', '振替休日', '特別休暇', '欠勤', '退職後', '洗車') ");
            // Left join, so a rider with no group still yields rows, with group_name null.
            sb.AppendLine("	left join m_driver_group mdg ");
            sb.AppendLine("		on mdg.id = mr.group_id ");
            sb.AppendLine("order by ddk.yotei_date; ");
            using (MySqlCommand mysqlCommand = new MySqlCommand(sb.ToString()))
            {
                mysqlCommand.Parameters.AddWithValue("@begin_date", BeginDate);
                mysqlCommand.Parameters.AddWithValue("@end_date", EndDate);
                mysqlCommand.Parameters.AddWithValue("@driver_id", DriverId);
                DataTable dataTable;
                using (MySqlFacade mySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString))
                    dataTable = mySqlFacade.GetDataTable(mysqlCommand);
                // Example: with num = 30 and a yotei_date of 10:00, the stop gets ArrivalTime
                // 10:00 and DepartureTime 10:30, each built by TimeJoin from OperatedDate and the
                // stop's time.
                int num = defaultLoadingAndUnloadingTime;
                foreach (DataRow row in dataTable.Rows)
                {
                    Schedule schedule2 = new Schedule()
                    {
                        OperatedDate = row.ToDateTime("date").Date,
                        OrderId = row.ToInt32("denpyou_id"),
                        Place = row["address"].ToString(),
                        Work = row["content"].ToString()
                    };
                    schedule2.ArrivalTime = new DateTime?(schedule2.OperatedDate.TimeJoin(row.ToDateTime("yotei_date")));
                    schedule2.DepartureTime = new DateTime?(schedule2.OperatedDate.TimeJoin(row.ToDateTime("yotei_date").AddMinutes(num)));
                    source1.Add(schedule2);
                }
                // Count above 1 means at least one order stop was added after the depot-departure
                // entry. Only then does a last order exist whose custom_option can be read.
                if (source1.Count() > 1)
                {
                    // The same command object is reused, so the old parameters must be cleared
                    // before the single @id query is attached.
                    mysqlCommand.Parameters.Clear();
                    mysqlCommand.CommandText = "select custom_option from d_denpyou where id = @id;";
                    // The last list entry is the latest stop, because the rows were read in
                    // yotei_date order.
                    mysqlCommand.Parameters.AddWithValue("@id", source1.Last().OrderId);
                    string json = "";
                    using (MySqlFacade mySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString))
                        json = mySqlFacade.ExecuteScalar(mysqlCommand).ToString();
                    CustomOption customOption = CustomOption.Deserialize(json);
                    IsHighwayNight = customOption.IsHighwayNight;
                }
            }
            // The depot-return entry closes the day: ArrivalTime is EndDate and there is no
            // departure. Its OperatedDate is EndDate's date, or the date of DateTime.MinValue when
            // EndDate is null.
            ObservableCollection<Schedule> source2 = source1;
            Schedule schedule3 = new Schedule()
            {
                ArrivalTime = EndDate
            };
            DateTime? nullable3 = new DateTime?();
            schedule3.DepartureTime = nullable3;
            nullable3 = EndDate;
            schedule3.OperatedDate = nullable3.GetValueOrDefault().Date;
            schedule3.OrderId = 0;
            schedule3.Place = EndAddress;
            schedule3.Note = EndPlace;
            schedule3.Work = "入庫";
            source2.Add(schedule3);
            // Count() is evaluated again on each pass, so the loop also covers entries inserted
            // during earlier passes. The check on 終了 keeps a break entry that was just inserted
            // from starting another split.
            for (int index = 0; index < source1.Count() - 1; ++index)
            {
                if (source1[index].OperatedDate != source1[index + 1].OperatedDate && source1[index].Work != "終了")
                {
                    // The break runs from 30 minutes after the earlier entry departs until 30
                    // minutes before the later one arrives. Example: departure 17:00 on day 1 and
                    // arrival 08:00 on day 2 give 17:30 and 07:30, a span of 14 hours.
                    DateTime? departureTime = source1[index].DepartureTime;
                    DateTime dateTime = departureTime.GetValueOrDefault().AddMinutes(30.0);
                    departureTime = source1[index + 1].ArrivalTime;
                    DateTime d2 = departureTime.GetValueOrDefault().AddMinutes(-30.0);
                    TimeSpan timeSpan = d2 - dateTime;
                    DateTime operatedDate1 = source1[index].OperatedDate;
                    DateTime operatedDate2 = source1[index + 1].OperatedDate;
                    ObservableCollection<Schedule> source3 = source1;
                    int num = index + 1;
                    Schedule schedule2 = new Schedule();
                    DateTime? nullable4 = new DateTime?();
                    schedule2.ArrivalTime = nullable4;
                    schedule2.DepartureTime = new DateTime?(d2);
                    schedule2.OperatedDate = operatedDate2;
                    schedule2.OrderId = 0;
                    schedule2.Place = "";
                    schedule2.Work = "開始";
                    // The 開始 entry is inserted first at index + 1, and the 終了 entry is inserted at
                    // the same position afterwards. This pushes 開始 one place back, so the order
                    // becomes earlier entry, 終了, 開始, later entry.
                    source3.Insert(num, schedule2);
                    ObservableCollection<Schedule> source4 = source1;
                    int num1 = index + 1;
                    Schedule schedule4 = new Schedule()
                    {
                        ArrivalTime = new DateTime?(dateTime)
                    };
                    DateTime? nullable5 = new DateTime?();
                    schedule4.DepartureTime = nullable5;
                    schedule4.OperatedDate = operatedDate1;
                    schedule4.OrderId = 0;
                    schedule4.Place = "";
                    schedule4.Work = "終了";
                    // The break length is formatted by CommonModule.GetFormatString and stored in
                    // the 終了 entry's Note after the 休憩 prefix.
                    schedule4.Note = "休憩 " + CommonModule.GetFormatString(timeSpan);
                    source4.Insert(num1, schedule4);
                    // Together with the loop's own ++index this moves the index three places, from
                    // the earlier entry to the later original entry. The next comparison then
                    // starts from that entry.
                    index += 2;
                }
            }
            // Assigning the new collection raises the Schedules change notification once, after
            // the whole timeline is built.
            Schedules = source1;
        }
        /// <summary>
        /// Inserts this instruction as a new row and links it to each distinct order in Schedules.
        /// Both inserts run in one RepeatableRead transaction on one connection.
        /// </summary>
        public void Regist(int operatorId)
        {
            int num;
            // Sorts by OperatedDate, then by the time of day of DepartureTime, or of ArrivalTime
            // when there is no departure. If both are null the key is null, and nulls sort before
            // any time. The query is deferred and runs again each time it is serialized below.
            var data = from sch in Schedules
                       orderby sch.OperatedDate, sch.DepartureTime != null ? sch.DepartureTime.Value.TimeOfDay : sch.ArrivalTime != null ? sch.ArrivalTime.Value.TimeOfDay : new TimeSpan?()
                       select sch;
            StringBuilder sb = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(sb, MethodBase.GetCurrentMethod());
            sb.AppendLine("insert into d_instruction ( ");
            sb.AppendLine("	driver_id, ");
            sb.AppendLine("	driver_code, ");
            sb.AppendLine("	driver_name, ");
            sb.AppendLine("	car_number, ");
            sb.AppendLine("	car_name, ");
            sb.AppendLine("	begin_date, ");
            sb.AppendLine("	end_date, ");
            sb.AppendLine("	schedule, ");
            sb.AppendLine("	actual_result, ");
            sb.AppendLine("	note, ");
            sb.AppendLine("	is_highway_night, ");
            sb.AppendLine("	is_deleted, ");
            sb.AppendLine("	created_at, ");
            sb.AppendLine("	created_operator_id, ");
            sb.AppendLine("	updated_at, ");
            sb.AppendLine("	updated_operator_id ) ");
            sb.AppendLine("values ( ");
            sb.AppendLine("	@driver_id, ");
            sb.AppendLine("	@driver_code, ");
            sb.AppendLine("	@driver_name, ");
            sb.AppendLine("	@car_number, ");
            sb.AppendLine("	@car_name, ");
            sb.AppendLine("	@begin_date, ");
            sb.AppendLine("	@end_date, ");
            sb.AppendLine("	@schedule, ");
            sb.AppendLine("	@actual_result, ");
            sb.AppendLine("	@note, ");
            sb.AppendLine("	@is_highway_night, ");
            sb.AppendLine("	0, ");
            sb.AppendLine("	now(), ");
            sb.AppendLine("	@operator_id, ");
            sb.AppendLine("	now(), ");
            sb.AppendLine("	@operator_id ); ");
            using (MySqlCommand mysqlCommand = new MySqlCommand(sb.ToString()))
            {
                mysqlCommand.Parameters.AddWithValue("@driver_id", DriverId);
                mysqlCommand.Parameters.AddWithValue("@driver_code", DriverCode);
                mysqlCommand.Parameters.AddWithValue("@driver_name", DriverName);
                mysqlCommand.Parameters.AddWithValue("@car_number", CarNumber);
                mysqlCommand.Parameters.AddWithValue("@car_name", CarName);
                mysqlCommand.Parameters.AddWithValue("@begin_date", BeginDate);
                mysqlCommand.Parameters.AddWithValue("@end_date", EndDate);
                // Both schedule and actual_result get the same sorted planned timeline. Because of
                // the HH:mm format, every DateTime value serialized from the entries is written as
                // hour and minute only.
                mysqlCommand.Parameters.AddWithValue("@schedule", JsonConvert.SerializeObject(data, new IsoDateTimeConverter()
                {
                    DateTimeFormat = "HH:mm"
                }));
                mysqlCommand.Parameters.AddWithValue("@actual_result", JsonConvert.SerializeObject(data, new IsoDateTimeConverter()
                {
                    DateTimeFormat = "HH:mm"
                }));
                mysqlCommand.Parameters.AddWithValue("@note", Note);
                mysqlCommand.Parameters.AddWithValue("@is_highway_night", IsHighwayNight);
                // A single @operator_id fills both created_operator_id and updated_operator_id;
                // created_at and updated_at both come from now().
                mysqlCommand.Parameters.AddWithValue("@operator_id", operatorId);
                using (MySqlFacade mySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString))
                {
                    mySqlFacade.BeginTransaction(IsolationLevel.RepeatableRead);
                    mySqlFacade.ExecuteNonQuery(mysqlCommand);
                    // last_insert_id() is read on the same connection and transaction as the
                    // insert. If it returns DBNull, the largest id in d_instruction is used
                    // instead.
                    object obj = mySqlFacade.ExecuteScalar("select last_insert_id(); ");
                    num = !DBNull.Value.Equals(obj) ? Convert.ToInt32(obj) : Convert.ToInt32(mySqlFacade.ExecuteScalar("select max(id) from d_instruction; "));
                    // Anonymous-type instances compare by value, so Distinct leaves one link per
                    // order. All entries with OrderId 0 (depot, return and break entries) collapse
                    // into a single link with denpyou_id 0.
                    var rows = (from sch in this.Schedules
                                select new
                                {
                                    denpyou_id = sch.OrderId,
                                    instruction_id = num,
                                    driver_id = this.DriverId
                                }).Distinct().ToList();
                    mysqlCommand.Parameters.Clear();
                    List<string> values = new List<string>();
                    // Each link gets its own numbered parameters, e.g. @denpyou_id0 and
                    // @instruction_id0 for the first. This lets every link go into one multi-row
                    // insert statement.
                    for (int index = 0; index < rows.Count; ++index)
                    {
                        values.Add(string.Format("(@denpyou_id{0}, @instruction_id{0}, @driver_id{0})", index));
                        mysqlCommand.Parameters.AddWithValue("@denpyou_id" + index, rows[index].denpyou_id);
                        mysqlCommand.Parameters.AddWithValue("@instruction_id" + index, rows[index].instruction_id);
                        mysqlCommand.Parameters.AddWithValue("@driver_id" + index, rows[index].driver_id);
                    }
                    // The statement has no column list, so each tuple fills the table's columns in
                    // their defined order.
                    mysqlCommand.CommandText = "insert into d_denpyou_instruction values " + string.Join(",", values);
                    mySqlFacade.ExecuteNonQuery(mysqlCommand);
                    // The commit covers both the instruction row and its links; no commit is
                    // reached if either insert throws.
                    mySqlFacade.Commit();
                }
            }
        }
        /// <summary>
        /// Replaces ActualResult with a copy sorted by date, then by ArrivalTime. Entries with no
        /// arrival sort first within their date, since null sorts before any value.
        /// </summary>
        public void SortActualResult() =>
            ActualResult = new ObservableCollection<Schedule>(ActualResult.OrderBy(sch => sch.OperatedDate).ThenBy(sch => sch.ArrivalTime));
        /// <summary>
        /// Same ordering as SortActualResult, applied to Schedules. A departure-only entry such as
        /// 出庫 or 開始 therefore leads its date.
        /// </summary>
        public void SortSchedule() =>
            Schedules = new ObservableCollection<Schedule>(Schedules.OrderBy(sch => sch.OperatedDate).ThenBy(sch => sch.ArrivalTime));
        /// <summary>
        /// Rewrites the row whose id equals Id. driver_id, begin_date, end_date and the created_*
        /// columns are left untouched. Schedules and ActualResult are stored in their current
        /// order, without the sorting Regist applies.
        /// </summary>
        public void Update(int operatorId)
        {
            StringBuilder sb = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(sb, MethodBase.GetCurrentMethod());
            sb.AppendLine("update d_instruction ");
            sb.AppendLine("set ");
            sb.AppendLine("	driver_code = @driver_code, ");
            sb.AppendLine("	driver_name = @driver_name, ");
            sb.AppendLine("	car_number = @car_number, ");
            sb.AppendLine("	car_name = @car_name, ");
            sb.AppendLine("	schedule = @schedule, ");
            sb.AppendLine("	actual_result = @actual_result, ");
            sb.AppendLine("	note = @note, ");
            sb.AppendLine("	is_highway_night = @is_highway_night, ");
            // Soft deletion goes through this column: setting IsDeleted and calling Update marks
            // the row, and CheckDuplicateDatePeriod then no longer counts it.
            sb.AppendLine("	is_deleted = @is_deleted, ");
            sb.AppendLine("	updated_at = now(), ");
            sb.AppendLine("	updated_operator_id = @updated_operator_id ");
            sb.AppendLine("where id = @id; ");
            using (MySqlCommand mysqlCommand = new MySqlCommand(sb.ToString()))
            {
                mysqlCommand.Parameters.AddWithValue("@driver_code", DriverCode);
                mysqlCommand.Parameters.AddWithValue("@driver_name", DriverName);
                mysqlCommand.Parameters.AddWithValue("@car_number", CarNumber);
                mysqlCommand.Parameters.AddWithValue("@car_name", CarName);
                mysqlCommand.Parameters.AddWithValue("@schedule", JsonConvert.SerializeObject(Schedules, new IsoDateTimeConverter()
                {
                    DateTimeFormat = "HH:mm"
                }));
                mysqlCommand.Parameters.AddWithValue("@actual_result", JsonConvert.SerializeObject(ActualResult, new IsoDateTimeConverter()
                {
                    DateTimeFormat = "HH:mm"
                }));
                mysqlCommand.Parameters.AddWithValue("@note", Note);
                mysqlCommand.Parameters.AddWithValue("@is_highway_night", IsHighwayNight);
                mysqlCommand.Parameters.AddWithValue("@is_deleted", IsDeleted);
                mysqlCommand.Parameters.AddWithValue("@updated_operator_id", operatorId);
                mysqlCommand.Parameters.AddWithValue("@id", Id);
                using (MySqlFacade mySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString))
                {
                    // A single statement runs inside the transaction, so the row is either fully
                    // updated or unchanged.
                    mySqlFacade.BeginTransaction(IsolationLevel.RepeatableRead);
                    mySqlFacade.ExecuteNonQuery(mysqlCommand);
                    mySqlFacade.Commit();
                }
            }
        }
    }
}
