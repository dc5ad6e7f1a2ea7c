/*
 * Loads driver master rows from MySQL into Driver objects, either as a filtered and sorted list or
 * as one driver by id, and switches drivers on or off duty while writing an attendance log. Every
 * method builds its SQL in a StringBuilder that SetMethodAndDatabaseName writes to first, then
 * runs it through a MySqlFacade opened for that one command from the shared connection string. The
 * two loaders join the same tables and map the same aliases, so a column added to one select list
 * needs adding to the other and to both mapping blocks. UpdateAttend and UpdateLeave decide what
 * to write from the IsAttend flags the loaders filled, and flip those flags after each write.
 * GetDriverPassage then works out shift lengths from the log rows those two methods insert.
 */
using MySql.Data.MySqlClient;
using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Reflection;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Common;
using Belmeren.Mivetia.Windows;

using static Belmeren.Database.DbModule;
using static Belmeren.Database.DataRowExtension;

namespace Belmeren.dss.Business
{
    /// <summary>
    /// Holds no fields, so calls share nothing but the SystemInfo settings and the database. The
    /// order of calls matters only because the attendance updates act on IsAttend values loaded
    /// earlier.
    /// </summary>
    public static class Drivers
    {
        /// <summary>
        /// Builds the driver list for lists and combo boxes: choosing active, retired or all
        /// drivers, filtering by operator group when the system setting is on, and sorting by the
        /// configured key.
        /// </summary>
        public static ObservableCollection<Driver> Create(OperatorInfo operatorInfo, DriverAciveType activeType, bool hasBlank = false, bool isMarkRetired = false)
        {
            // A null, a DBNull or text that cannot be parsed becomes null rather than throwing.
            // This is why the nullable date columns are read through here instead of ToDateTime.
            DateTime? ParseDate(object value)
            {
                if (value == null || value == DBNull.Value)
                {
                    return null;
                }
                else
                {
                    // value.ToString() and TryParse both use the current culture, so a boxed
                    // DateTime comes back as the same date and time. The round trip drops
                    // fractions of a second, because the default string form stops at seconds.
                    if (DateTime.TryParse(value.ToString(), out DateTime date))
                    {
                        return date;
                    }
                    return null;
                }
            }

            // The returned collection is filled in query order, with the optional blank entry
            // placed before any row.
            var list = new ObservableCollection<Driver>();
            var sql = new System.Text.StringBuilder();
            // Called before the first select line, so whatever it writes comes ahead of the
            // statement text.
            SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod());
            sql.AppendLine("select ");
            sql.AppendLine("	mr.id, ");
            sql.AppendLine("	mr.rider_code as code, ");
            sql.AppendLine("	mr.rider_mei as name, ");
            sql.AppendLine("	mr.rider_mei_kana as kana, ");
            sql.AppendLine("	mr.cellular_mail as cellular_mail, ");
            sql.AppendLine("	mr.cellular_tel as cellular_tel, ");
            sql.AppendLine("	mr.line_id as line_id, ");
            sql.AppendLine("	mr.use_line_id as use_line_id, ");
            sql.AppendLine("	mr.use_mail as use_mail, ");
            // group_mei comes through a left join and is not coalesced, so a driver without a
            // group has DBNull here. DBNull.ToString() yields an empty string, which is what
            // DeliverGroup then gets.
            sql.AppendLine("	MDG.group_mei as group_name, ");
            // charge_group is not coalesced either. A DBNull becomes an empty AccountGroup through
            // ToString().
            sql.AppendLine("	mr.charge_group as charge_group, ");
            // The coalesce calls to '' make these columns always arrive as strings, even when the
            // stored value is null.
            sql.AppendLine("	coalesce( mr.invoice_number, '' ) as invoice_number, ");
            sql.AppendLine("	mr.taishoku_flg, ");
            sql.AppendLine("	mr.tax_included, ");
            sql.AppendLine("	mr.is_exclusive, ");
            sql.AppendLine("	mr.driver_type, ");
            sql.AppendLine();
            sql.AppendLine("	coalesce( mr.vehicle_mei, '' ) as vehicle_name, ");
            sql.AppendLine("	coalesce( mr.vehicle_no, '' ) as vehicle_no, ");
            sql.AppendLine("	coalesce( mr.vehicle_mei2, '' ) as vehicle_name2, ");
            sql.AppendLine("	coalesce( mr.vehicle_no2, '' ) as vehicle_no2, ");
            // Left as raw nullable columns so that ParseDate can turn a null into a null DateTime
            // instead of an empty or zero value.
            sql.AppendLine("	mr.safety_check_date, ");
            sql.AppendLine();
            sql.AppendLine("   mr.contract_date, ");
            sql.AppendLine("	coalesce( mr.tel, '' ) as tel, ");
            sql.AppendLine("	coalesce( mr.fax, '' ) as fax, ");
            sql.AppendLine();
            sql.AppendLine("	coalesce( mr.yuubin_bangou, '' ) as yuubin_bangou, ");
            // The address region id falls back to 0, so PrefectureId 0 marks a driver with no
            // region stored.
            sql.AppendLine("	coalesce( mr.juusho1_id, 0 )  as juusho1_id, ");
            sql.AppendLine("	coalesce( mr.juusho2, '' )  as juusho2, ");
            sql.AppendLine("	coalesce( mr.juusho3, '' )  as juusho3, ");
            sql.AppendLine("	coalesce( mr.note, '' )  as note, ");
            sql.AppendLine();
            // The payee columns come from a left join, so a driver with no payee row still gets a
            // row here, with empty strings and deposit_type 0.
            sql.AppendLine("	coalesce(mp.account_holder, '') as account_holder, ");
            sql.AppendLine("	coalesce(mp.account_number, '') as account_number, ");
            sql.AppendLine("	coalesce(mp.bank_code, '') as bank_code, ");
            sql.AppendLine("	coalesce(mp.bank_name, '') as bank_name, ");
            sql.AppendLine("	coalesce(mp.branch_code, '') as branch_code, ");
            sql.AppendLine("	coalesce(mp.branch_name, '') as branch_name, ");
            sql.AppendLine("	coalesce(mp.deposit_type, 0) as deposit_type, ");
            sql.AppendLine();
            sql.AppendLine("	mr.regist_date, ");
            // Correlated lookups of the operator name. A null or unmatched operator id gives an
            // empty string rather than dropping the driver.
            sql.AppendLine("	coalesce( (select mo.operator_mei from m_operator mo where mo.id = mr.regist_operator_id), '' )  as regist_name, ");
            sql.AppendLine("	mr.update_date, ");
            sql.AppendLine("	coalesce( (select mo.operator_mei from m_operator mo where mo.id = mr.update_operator_id), '' )  as update_name, ");
            sql.AppendLine();
            sql.AppendLine("	coalesce( MRS.standby_locate, '' ) as standby_place, ");
            // A driver counts as on duty only when their d_rider row has rider_kintai_id 1. A
            // missing d_rider row counts as off duty.
            sql.AppendLine("	case when DR.rider_kintai_id = 1 then 1 else 0 end as is_attend, ");
            // Without a current salary row the amounts fall back to 0, so a zero rate cannot tell
            // "no salary row" apart from "rate stored as 0".
            sql.AppendLine("	coalesce( s.contract_base, 0 ) as contract_base, ");
            sql.AppendLine("	coalesce( s.rate, 0 ) as rate, ");
            sql.AppendLine("	coalesce( s.deduction, 0 ) as deduction, ");
            // The period dates are not coalesced, so a driver without a current salary row gets
            // null SalaryBeginDate and SalaryEndDate from ParseDate.
            sql.AppendLine("	s.begin_date as salary_begin_date, ");
            sql.AppendLine("	s.end_date as salary_end_date, ");
            // This is the last select column and has no trailing comma. The from clause is added
            // by the switch below.
            sql.AppendLine("	coalesce( s.max_daily_wages, 0 ) as max_daily_wages ");
            // activeType only changes the derived table that every join hangs from, so the rest of
            // the statement is shared by all three cases.
            switch (activeType)
            {
                case DriverAciveType.Active:
                    // Deleted drivers (sakujo_flg = 1) never appear, whichever activeType is
                    // chosen.
                    sql.AppendLine("from (select * from m_rider where sakujo_flg = 0 and taishoku_flg = 0) as mr ");
                    break;
                case DriverAciveType.Retired:
                    sql.AppendLine("from (select * from m_rider where sakujo_flg = 0 and taishoku_flg = 1) as mr ");
                    break;
                // Any value outside the listed cases also falls through to the unfiltered list
                // here.
                case DriverAciveType.All:
                default:
                    sql.AppendLine("from (select * from m_rider where sakujo_flg = 0) as mr ");
                    break;
            }
            // Every join is a left join, so a driver missing a group, a standby place, attendance,
            // payee or salary row is still listed.
            sql.AppendLine("	left join m_driver_group MDG ");
            sql.AppendLine("		on mr.group_id = MDG.id ");
            sql.AppendLine("	left join m_rider_standby MRS ");
            sql.AppendLine("		on mr.rider_standby_id = MRS.id ");
            // Each driver is expected to have at most one row in d_rider and at most one in
            // m_rider_payee. Any extra row in either table repeats the driver in the result.
            sql.AppendLine("	left join d_rider DR ");
            sql.AppendLine("		on DR.rider_id = mr.id ");
            sql.AppendLine("	left join m_rider_payee mp ");
            sql.AppendLine("		on mp.rider_id = mr.id ");
            // The salary subquery is aliased s, and the select list above reads its columns
            // through that alias.
            sql.AppendLine("	left join ");
            sql.AppendLine("	    -- 期間内の最新の給与レコード ");
            sql.AppendLine("       (select s.* from m_rider_salary s  ");
            sql.AppendLine("	        inner join ");
            // The inner query picks, per driver, the latest begin_date among salary rows whose
            // period contains the current time. The outer join then brings back the full row for
            // that date, so a driver without a current salary row gets zeros from the coalesce
            // calls in the select list.
            sql.AppendLine("	        (select rider_id, max(begin_date) as begin_date ");
            sql.AppendLine("			    from m_rider_salary ");
            // The between test includes both ends, so a salary row still applies on its end_date
            // itself. A row whose end_date is null never matches.
            sql.AppendLine("				where now() between begin_date and end_date and sakujo_flg = 0 ");
            // order by null tells MySQL it need not sort the grouped rows, since the order plays
            // no part in the join.
            sql.AppendLine("				group by rider_id order by null) a ");
            // If two live salary rows share the same rider and begin_date, both match here and the
            // driver appears twice in the list.
            sql.AppendLine("		    on s.rider_id = a.rider_id and s.begin_date = a.begin_date and s.sakujo_flg = 0) as s ");
            // When no current salary row exists, the join leaves s null, and the select list
            // coalesces the amounts to 0.
            sql.AppendLine("       on s.rider_id = mr.id ");


            // ドライバーグループフィルタリング設定が有効な場合は指定グループのドライバーのみ一覧に表示する
            if (operatorInfo != null && operatorInfo.GroupId != 0 && SystemInfo.IsFilterDriverGroup)
            {
                // This is the only where clause on the outer query. It must come after the joins
                // and before the order by added below, which the order of these appends keeps.
                sql.AppendLine("where mr.group_id = @group_id ");
            }

            // The sort key is read from SystemInfo on every call, so a changed setting takes
            // effect on the next load.
            switch (SystemInfo.DriverComboBoxSortType)
            {
                case DriverComboBoxSortType.DriverCode:
                    // The order by uses the select alias, so it sorts on rider_code.
                    sql.AppendLine("order by code ");
                    break;
                case DriverComboBoxSortType.Kana:
                    sql.AppendLine("order by kana ");
                    break;
                case DriverComboBoxSortType.Name:
                    sql.AppendLine("order by name ");
                    break;
                // Any sort type that is not listed here falls back to the driver code.
                default:
                    sql.AppendLine("order by code ");
                    break;
            }

            System.Data.DataTable tbl;
            // The command is created without a connection. The facade is expected to attach one
            // when it runs it.
            using (var cmd = new MySqlCommand(sql.ToString()))
            {
                // ドライバーグループフィルタリング設定が有効な場合は指定グループのドライバーのみ一覧に表示する
                if (operatorInfo != null && operatorInfo.GroupId != 0 && SystemInfo.IsFilterDriverGroup)
                {
                    // This test must stay identical to the one that added the where clause, so
                    // that the @group_id placeholder and its value always appear together.
                    cmd.Parameters.AddWithValue("@group_id", operatorInfo.GroupId);
                }

                // The facade is disposed right after the query. The DataTable it returned stays
                // usable, because it holds its own copy of the rows.
                using (var facade = MySqlFacade.Create(Belmeren.Database.ConnectionInfo.ConnectionString))
                {
                    tbl = facade.GetDataTable(cmd);
                }
            }

            // ブランク要素が必要な場合は先に入れておく
            if (hasBlank)
            {
                // A default-constructed Driver goes in at index 0, ahead of all loaded drivers, so
                // a combo box can offer an empty choice.
                list.Add(new Driver());
            }

            // A null table gives an empty list, or only the blank entry when hasBlank is set.
            for (int i = 0; tbl != null && i < tbl.Rows.Count; i++)
            {
                // The four date columns are read into locals first so that ParseDate gets the raw
                // value, DBNull included.
                var row = tbl.Rows[i];
                var contractDate = row["contract_date"];
                var safetyCheckDate = row["safety_check_date"];
                var salaryBeginDate = row["salary_begin_date"];
                var salaryEndDate = row["salary_end_date"];
                // Each alias read here must exist in the select list above. A missing alias makes
                // the indexer throw at run time instead of yielding a default.
                var driver = new Driver
                {
                    AccountGroup = row["charge_group"].ToString(),
                    Address = row["juusho2"].ToString(),
                    CellularMail = row["cellular_mail"].ToString(),
                    CellularTel = row["cellular_tel"].ToString(),
                    ContractBase = row.ToDecimal("contract_base"),
                    ContractDate = ParseDate(contractDate),
                    Deduction = row.ToDecimal("deduction"),
                    DeliverGroup = row["group_name"].ToString(),
                    DriverId = row.ToInt32("id"),
                    DriverCode = row["code"].ToString(),
                    DriverType = (DriverType)row.ToInt32("driver_type"),
                    Fax = row["fax"].ToString(),
                    Kana = row["kana"].ToString(),
                    InvoiceNumber = row["invoice_number"].ToString(),
                    IsAttend = row.ToBool("is_attend"),
                    IsExclusive = row.ToBool("is_exclusive"),
                    IsRetired = row.ToBool("taishoku_flg"),
                    MaxDailyWages = row.ToDecimal("max_daily_wages"),
                    LineId = row["line_id"].ToString(),
                    Name = row["name"].ToString(),
                    Note = row["note"].ToString(),
                    PrefectureId = row.ToInt32("juusho1_id"),
                    Rate = row.ToDecimal("rate"),
                    RegistDate = row.ToDateTime("regist_date"),
                    RegisterName = row["regist_name"].ToString(),
                    SafetyCheckDate = ParseDate(safetyCheckDate),
                    SalaryBeginDate = ParseDate(salaryBeginDate),
                    SalaryEndDate = ParseDate(salaryEndDate),
                    StandbyPlace = row["standby_place"].ToString(),
                    SubAddress = row["juusho3"].ToString(),
                    TaxIncluded = row.ToBool("tax_included"),
                    Telephone = row["tel"].ToString(),
                    UseLineId = row.ToBool("use_line_id"),
                    UseMail = row.ToBool("use_mail"),
                    UpdateDate = row.ToDateTime("update_date"),
                    UpdateName = row["update_name"].ToString(),
                    VehicleName = row["vehicle_name"].ToString(),
                    VehicleNo = row["vehicle_no"].ToString(),
                    VehicleName2 = row["vehicle_name2"].ToString(),
                    VehicleNo2 = row["vehicle_no2"].ToString(),
                    Zipcode = row["yuubin_bangou"].ToString(),
                };

                // 退職者にマークを付ける
                if (isMarkRetired && driver.IsRetired)
                {
                    // The mark is put into Name itself, so anything that later reads Name sees the
                    // prefixed text. With DriverAciveType.Active no retired rows are loaded, so
                    // nothing is marked.
                    driver.Name = "【退】 " + driver.Name;
                }

                // A Payee is always attached, even when the driver has no payee row. In that case
                // its fields hold the coalesced empty strings and deposit type 0.
                driver.Payee = new Payee
                {
                    AccountHolder = row["account_holder"].ToString(),
                    AccountNumber = row["account_number"].ToString(),
                    BankCode = row["bank_code"].ToString(),
                    BankName = row["bank_name"].ToString(),
                    BranchCode = row["branch_code"].ToString(),
                    BranchName = row["branch_name"].ToString(),
                    DepositType = (DepositType)row.ToInt32("deposit_type"),
                };

                list.Add(driver);
            }

            // The table has already been copied into Driver objects, so it is cleared once reading
            // is done.
            tbl?.Reset();
            // An empty list, or a list with only the blank entry, means no driver matched the
            // filters.
            return list;
        }

        /// <summary>
        /// Loads one driver that has not been deleted. Returns null when no such row exists. This
        /// uses the same column set as the list loader.
        /// </summary>
        public static Driver Create(int driverId)
        {
            // Same conversion as in the list loader: null, DBNull or unparsable text becomes null.
            DateTime? ParseDate(object value)
            {
                if (value == null || value == DBNull.Value)
                {
                    return null;
                }
                else
                {
                    if (DateTime.TryParse(value.ToString(), out DateTime date))
                    {
                        return date;
                    }
                    return null;
                }
            }

            // The select list below matches the list loader column for column, so the mapping code
            // can read the same aliases.
            var sql = new System.Text.StringBuilder();
            SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod());
            sql.AppendLine("select ");
            sql.AppendLine("	mr.id, ");
            sql.AppendLine("	mr.rider_code as code, ");
            sql.AppendLine("	mr.rider_mei as name, ");
            sql.AppendLine("	mr.rider_mei_kana as kana, ");
            sql.AppendLine("	mr.cellular_mail as cellular_mail, ");
            sql.AppendLine("	mr.cellular_tel as cellular_tel, ");
            sql.AppendLine("	mr.line_id as line_id, ");
            sql.AppendLine("	mr.use_line_id as use_line_id, ");
            sql.AppendLine("	mr.use_mail as use_mail, ");
            sql.AppendLine("	MDG.group_mei as group_name, ");
            sql.AppendLine("	mr.charge_group as charge_group, ");
            sql.AppendLine("	coalesce( mr.invoice_number, '' ) as invoice_number, ");
            sql.AppendLine("	mr.taishoku_flg, ");
            sql.AppendLine("	mr.tax_included, ");
            sql.AppendLine("	mr.is_exclusive, ");
            sql.AppendLine("	mr.driver_type, ");
            sql.AppendLine();
            sql.AppendLine("	coalesce( mr.vehicle_mei, '' ) as vehicle_name, ");
            sql.AppendLine("	coalesce( mr.vehicle_no, '' ) as vehicle_no, ");
            sql.AppendLine("	coalesce( mr.vehicle_mei2, '' ) as vehicle_name2, ");
            sql.AppendLine("	coalesce( mr.vehicle_no2, '' ) as vehicle_no2, ");
            sql.AppendLine("	mr.safety_check_date, ");
            sql.AppendLine();
            sql.AppendLine("   mr.contract_date, ");
            sql.AppendLine("	coalesce( mr.tel, '' ) as tel, ");
            sql.AppendLine("	coalesce( mr.fax, '' ) as fax, ");
            sql.AppendLine();
            sql.AppendLine("	coalesce( mr.yuubin_bangou, '' ) as yuubin_bangou, ");
            sql.AppendLine("	coalesce( mr.juusho1_id, 0 )  as juusho1_id, ");
            sql.AppendLine("	coalesce( mr.juusho2, '' )  as juusho2, ");
            sql.AppendLine("	coalesce( mr.juusho3, '' )  as juusho3, ");
            sql.AppendLine("	coalesce( mr.note, '' )  as note, ");
            sql.AppendLine();
            sql.AppendLine("	coalesce(mp.account_holder, '') as account_holder, ");
            sql.AppendLine("	coalesce(mp.account_number, '') as account_number, ");
            sql.AppendLine("	coalesce(mp.bank_code, '') as bank_code, ");
            sql.AppendLine("	coalesce(mp.bank_name, '') as bank_name, ");
            sql.AppendLine("	coalesce(mp.branch_code, '') as branch_code, ");
            sql.AppendLine("	coalesce(mp.branch_name, '') as branch_name, ");
            sql.AppendLine("	coalesce(mp.deposit_type, 0) as deposit_type, ");
            sql.AppendLine();
            sql.AppendLine("	mr.regist_date, ");
            sql.AppendLine("	coalesce( (select mo.operator_mei from m_operator mo where mo.id = mr.regist_operator_id), '' )  as regist_name, ");
            sql.AppendLine("	mr.update_date, ");
            sql.AppendLine("	coalesce( (select mo.operator_mei from m_operator mo where mo.id = mr.update_operator_id), '' )  as update_name, ");
            sql.AppendLine();
            sql.AppendLine("	coalesce( MRS.standby_locate, '' ) as standby_place, ");
            sql.AppendLine("	case when DR.rider_kintai_id = 1 then 1 else 0 end as is_attend, ");
            sql.AppendLine("	coalesce( s.contract_base, 0 ) as contract_base, ");
            sql.AppendLine("	coalesce( s.rate, 0 ) as rate, ");
            sql.AppendLine("	coalesce( s.deduction, 0 ) as deduction, ");
            sql.AppendLine("	s.begin_date as salary_begin_date, ");
            sql.AppendLine("	s.end_date as salary_end_date, ");
            sql.AppendLine("	coalesce( s.max_daily_wages, 0 ) as max_daily_wages ");
            sql.AppendLine();
            // Only deleted drivers are excluded, so a retired driver is still returned here,
            // unlike with DriverAciveType.Active.
            sql.AppendLine("from (select * from m_rider where id = @driver_id and sakujo_flg = 0) as mr ");
            sql.AppendLine();
            sql.AppendLine("	left join m_driver_group MDG ");
            sql.AppendLine("		on mr.group_id = MDG.id ");
            sql.AppendLine("	left join m_rider_standby MRS ");
            sql.AppendLine("		on mr.rider_standby_id = MRS.id ");
            sql.AppendLine("	left join d_rider DR ");
            sql.AppendLine("		on DR.rider_id = mr.id ");
            sql.AppendLine("	left join m_rider_payee mp ");
            sql.AppendLine("		on mp.rider_id = mr.id ");
            sql.AppendLine("	left join ");
            sql.AppendLine("	    -- 期間内の最新の給与レコード ");
            sql.AppendLine("       (select s.* from m_rider_salary s ");
            sql.AppendLine("	        inner join ");
            sql.AppendLine("	        (select rider_id, max(begin_date) as begin_date ");
            sql.AppendLine("			    from m_rider_salary ");
            sql.AppendLine("				where ");
            // Restricting the salary subquery to the one driver keeps the grouping small. The
            // outer join still matches on rider_id.
            sql.AppendLine("				    rider_id = @driver_id and ");
            sql.AppendLine("				    now() between begin_date and end_date and sakujo_flg = 0 ");
            sql.AppendLine("				group by rider_id order by null) a ");
            sql.AppendLine("		    on s.rider_id = a.rider_id and s.begin_date = a.begin_date and s.sakujo_flg = 0) as s ");
            // As in the list query, a driver with no current salary row keeps its row and gets
            // zero amounts.
            sql.AppendLine("       on s.rider_id = mr.id ");

            using (var cmd = new MySqlCommand(sql.ToString()))
            {
                // The same parameter feeds both the outer filter and the salary subquery.
                cmd.Parameters.AddWithValue("@driver_id", driverId);

                using (var facade = MySqlFacade.Create(Belmeren.Database.ConnectionInfo.ConnectionString))
                {
                    System.Data.DataTable tbl = facade.GetDataTable(cmd);
                    // Only the first row is used. If the joins yield more than one row for this
                    // driver, the rest are ignored.
                    System.Data.DataRow row = tbl?.Rows.Cast<System.Data.DataRow>().FirstOrDefault();
                    // Also reached when the facade returns a null table, because the ?. above
                    // leaves row null.
                    if (row == null)
                    {
                        return null;
                    }
                    var contractDate = row["contract_date"];
                    var safetyCheckDate = row["safety_check_date"];
                    var salaryBeginDate = row["salary_begin_date"];
                    var salaryEndDate = row["salary_end_date"];

                    // Unlike the list loader, no retired mark is added to Name here.
                    var driver = new Driver
                    {
                        AccountGroup = row["charge_group"].ToString(),
                        Address = row["juusho2"].ToString(),
                        CellularMail = row["cellular_mail"].ToString(),
                        CellularTel = row["cellular_tel"].ToString(),
                        ContractBase = row.ToDecimal("contract_base"),
                        ContractDate = ParseDate(contractDate),
                        Deduction = row.ToDecimal("deduction"),
                        DeliverGroup = row["group_name"].ToString(),
                        DriverId = row.ToInt32("id"),
                        DriverCode = row["code"].ToString(),
                        DriverType = (DriverType)row.ToInt32("driver_type"),
                        Fax = row["fax"].ToString(),
                        Kana = row["kana"].ToString(),
                        InvoiceNumber = row["invoice_number"].ToString(),
                        IsAttend = row.ToBool("is_attend"),
                        IsExclusive = row.ToBool("is_exclusive"),
                        IsRetired = row.ToBool("taishoku_flg"),
                        MaxDailyWages = row.ToDecimal("max_daily_wages"),
                        LineId = row["line_id"].ToString(),
                        Name = row["name"].ToString(),
                        Note = row["note"].ToString(),
                        PrefectureId = row.ToInt32("juusho1_id"),
                        Rate = row.ToDecimal("rate"),
                        RegistDate = row.ToDateTime("regist_date"),
                        RegisterName = row["regist_name"].ToString(),
                        SafetyCheckDate = ParseDate(safetyCheckDate),
                        SalaryBeginDate = ParseDate(salaryBeginDate),
                        SalaryEndDate = ParseDate(salaryEndDate),
                        StandbyPlace = row["standby_place"].ToString(),
                        SubAddress = row["juusho3"].ToString(),
                        TaxIncluded = row.ToBool("tax_included"),
                        Telephone = row["tel"].ToString(),
                        UpdateDate = row.ToDateTime("update_date"),
                        UpdateName = row["update_name"].ToString(),
                        UseLineId = row.ToBool("use_line_id"),
                        UseMail = row.ToBool("use_mail"),
                        VehicleName = row["vehicle_name"].ToString(),
                        VehicleNo = row["vehicle_no"].ToString(),
                        VehicleName2 = row["vehicle_name2"].ToString(),
                        VehicleNo2 = row["vehicle_no2"].ToString(),
                        Zipcode = row["yuubin_bangou"].ToString(),
                    };

                    // As in the list loader, a Payee is attached even when no payee row exists.
                    driver.Payee = new Payee
                    {
                        AccountHolder = row["account_holder"].ToString(),
                        AccountNumber = row["account_number"].ToString(),
                        BankCode = row["bank_code"].ToString(),
                        BankName = row["bank_name"].ToString(),
                        BranchCode = row["branch_code"].ToString(),
                        BranchName = row["branch_name"].ToString(),
                        DepositType = (DepositType)row.ToInt32("deposit_type"),
                    };

                    // The table is reset before the driver is returned, while still inside the
                    // facade's using block.
                    tbl?.Reset();
                    return driver;
                }
            }
        }

        /// <summary>
        /// Marks every driver not already on duty as on duty and standing by, and logs each change.
        /// Returns how many drivers were changed. Drivers already flagged IsAttend are skipped, so
        /// the result depends on the flags loaded earlier, not on the current rows.
        /// </summary>
        public static int UpdateAttend(System.Collections.Generic.IEnumerable<Driver> drivers)
        {
            // Counts only drivers whose write succeeded, because the increment follows the write.
            var count = 0;
            var sql = new System.Text.StringBuilder();
            SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod());
            // The upsert resets the state start to the current date and time and clears the
            // arrival time, so every new shift starts from a clean d_rider row.
            sql.AppendLine("insert into d_rider ");
            // Both date and time columns of the state start are set together from the server
            // clock, so the pair always comes from one statement.
            sql.AppendLine("	(rider_id, rider_kintai_id, rider_state_id, rider_standby_confirm_flg, ");
            sql.AppendLine("	    rider_state_begin_date, rider_state_begin_time, rider_arrival_date, rider_arrival_time) ");
            sql.AppendLine("values ");
            sql.AppendLine("	(@rider_id, @rider_kintai_id, @rider_state_id, @rider_standby_confirm_flg, ");
            sql.AppendLine("	    CURRENT_DATE(), CURRENT_TIME(), NULL, NULL) ");
            // The update branch runs only when the insert hits an existing primary or unique key
            // on d_rider. Which key that is depends on the table definition.
            sql.AppendLine("on duplicate key update ");
            // Setting rider_id to the same value leaves it unchanged. The other assignments
            // overwrite the state in full.
            sql.AppendLine("	rider_id = @rider_id, ");
            sql.AppendLine("	rider_kintai_id = @rider_kintai_id, ");
            sql.AppendLine("	rider_state_id = @rider_state_id, ");
            sql.AppendLine("	rider_standby_confirm_flg = @rider_standby_confirm_flg, ");
            sql.AppendLine("	rider_state_begin_date =  CURRENT_DATE(), ");
            sql.AppendLine("	rider_state_begin_time = CURRENT_TIME(), ");
            sql.AppendLine("	rider_arrival_date =  NULL, ");
            sql.AppendLine("	rider_arrival_time = NULL; ");
            sql.AppendLine();
            sql.AppendLine("/* ドライバー状態の変更をログに吐き出す */ ");
            // Both statements go through in one command per driver, with no transaction, so the
            // d_rider row and the log row are written separately.
            sql.AppendLine("insert into log_rider_attendance ");
            sql.AppendLine("	(rider_id, rider_kintai_id, rider_state_begin_date, created) ");
            sql.AppendLine("values ");
            // The log row takes both its state start and created time from now(). GetDriverPassage
            // later measures shifts from created.
            sql.AppendLine("	(@rider_id, @rider_kintai_id, now(), now()); ");
            try
            {
                // Each driver gets its own command and connection. An exception stops the loop, so
                // the drivers before it are already written and have IsAttend set, while the rest
                // are left unchanged.
                foreach (var driver in drivers)
                {
                    // Only drivers flagged off duty are written. Calling this twice with the same
                    // objects writes nothing the second time.
                    if (!driver.IsAttend)
                    {
                        // The SQL text is rebuilt from the same builder for each driver. Both
                        // statements share the four named parameters.
                        using (var cmd = new MySqlCommand(sql.ToString()))
                        {
                            cmd.Parameters.AddWithValue("@rider_id", driver.DriverId);
                            // The log rows written with this value are the ones GetDriverPassage
                            // treats as on-duty entries (rider_kintai_id 1). The two must stay in
                            // step.
                            cmd.Parameters.AddWithValue("@rider_kintai_id", RiderAttendState.Working);
                            cmd.Parameters.AddWithValue("@rider_state_id", RiderState.StandBy);
                            cmd.Parameters.AddWithValue("@rider_standby_confirm_flg", StandByConfirm.Confirmed);

                            using (var facade = MySqlFacade.Create(Belmeren.Database.ConnectionInfo.ConnectionString))
                            {
                                // The upsert and the log insert run as a single multi-statement
                                // command on a fresh connection.
                                facade.ExecuteNonQuery(cmd);
                            }
                        }
                        // The in-memory flag is set only after the write succeeds, so a driver
                        // whose update throws keeps its old flag.
                        driver.IsAttend = true;
                        // Incremented only for drivers that were actually written, so the result
                        // can be smaller than the number of drivers passed in.
                        count++;
                    }
                }
            }
            catch (MySqlException ex)
            {
                // A message box appears only for errors 1064 and 1149. Every MySqlException is
                // still rethrown to the caller.
                if (ex.Number == 1064 || ex.Number == 1149)
                {   // クエリの構文解析時に見つかったエラーか、SELECT構文以外を呼んだか調べる
                    // This call also passes a default result and DefaultDesktopOnly, which
                    // UpdateLeave's message box does not.
                    System.Windows.MessageBox.Show(
                        "不正なクエリが検出されました。開発元に連絡してください。" + Environment.NewLine + Environment.NewLine +
                        ex.Message,
                        "ドライバー更新",
                        System.Windows.MessageBoxButton.OK,
                        System.Windows.MessageBoxImage.Exclamation,
                        System.Windows.MessageBoxResult.No,
                        System.Windows.MessageBoxOptions.DefaultDesktopOnly);
                }
                // A bare throw keeps the original stack trace for the caller.
                throw;
            }
            // When the input is empty, or every driver is already on duty, the result is 0.
            return count;
        }

        /// <summary>
        /// The reverse of UpdateAttend: every driver flagged on duty is set off duty, with no state
        /// and standby unconfirmed, and the change is logged. Returns how many drivers were
        /// changed.
        /// </summary>
        public static int UpdateLeave(System.Collections.Generic.IEnumerable<Driver> drivers)
        {
            // Same SQL shape as UpdateAttend. Only the parameter values and the IsAttend test
            // differ.
            var count = 0;
            var sql = new System.Text.StringBuilder();
            SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod());
            sql.AppendLine("insert into d_rider ");
            sql.AppendLine("	(rider_id, rider_kintai_id, ");
            sql.AppendLine("       rider_state_id, rider_standby_confirm_flg, ");
            sql.AppendLine("	    rider_state_begin_date, rider_state_begin_time, ");
            sql.AppendLine("	    rider_arrival_date, rider_arrival_time) ");
            sql.AppendLine("values ");
            sql.AppendLine("	(@rider_id, @rider_kintai_id, ");
            sql.AppendLine("       @rider_state_id, @rider_standby_confirm_flg, ");
            sql.AppendLine("	    CURRENT_DATE(), CURRENT_TIME(), ");
            sql.AppendLine("	    NULL, NULL) ");
            sql.AppendLine("on duplicate key update ");
            sql.AppendLine("	rider_id = @rider_id, ");
            sql.AppendLine("	rider_kintai_id = @rider_kintai_id, ");
            sql.AppendLine("   rider_state_id = @rider_state_id, ");
            sql.AppendLine("   rider_standby_confirm_flg = @rider_standby_confirm_flg, ");
            sql.AppendLine("	rider_state_begin_date =  CURRENT_DATE(), ");
            sql.AppendLine("	rider_state_begin_time = CURRENT_TIME(), ");
            sql.AppendLine("	rider_arrival_date = NULL, ");
            sql.AppendLine("	rider_arrival_time = NULL; ");
            sql.AppendLine();
            sql.AppendLine("/* ドライバー状態の変更をログに吐き出す */ ");
            sql.AppendLine("insert into log_rider_attendance ");
            sql.AppendLine("	(rider_id, rider_kintai_id, rider_state_begin_date, created) ");
            sql.AppendLine("values ");
            sql.AppendLine("	(@rider_id, @rider_kintai_id, now(), now()); ");
            try
            {
                foreach (var driver in drivers)
                {
                    // Only drivers flagged on duty are written, so a list of drivers who are all
                    // off duty results in no writes and returns 0.
                    if (driver.IsAttend)
                    {

                        using (var cmd = new MySqlCommand(sql.ToString()))
                        {
                            cmd.Parameters.AddWithValue("@rider_id", driver.DriverId);
                            // GetDriverPassage treats log rows with rider_kintai_id 2 as off-duty
                            // entries, so this value must match that literal for shifts to end in
                            // the passage report.
                            cmd.Parameters.AddWithValue("@rider_kintai_id", RiderAttendState.Off);
                            cmd.Parameters.AddWithValue("@rider_state_id", RiderState.None);
                            cmd.Parameters.AddWithValue("@rider_standby_confirm_flg", StandByConfirm.Unconfirmed);
                            using (var facade = MySqlFacade.Create(Belmeren.Database.ConnectionInfo.ConnectionString))
                            {
                                // As in UpdateAttend, a failure here stops the loop. The earlier
                                // drivers are already written and flipped.
                                facade.ExecuteNonQuery(cmd);
                            }
                        }
                        // The flag is cleared only after the write returns, so a driver whose
                        // write throws keeps IsAttend true.
                        driver.IsAttend = false;
                        count++;
                    }
                }
            }
            catch (MySqlException ex)
            {
                // Only these two error numbers show a message. Every MySqlException is still
                // rethrown below.
                if (ex.Number == 1064 || ex.Number == 1149)
                {   // クエリの構文解析時に見つかったエラーか、SELECT構文以外を呼んだか調べる
                    System.Windows.MessageBox.Show(
                        "不正なクエリが検出されました。開発元に連絡してください。" + Environment.NewLine + Environment.NewLine +
                        ex.Message,
                        "ドライバー更新",
                        System.Windows.MessageBoxButton.OK,
                        System.Windows.MessageBoxImage.Exclamation);
                }
                throw;
            }
            // When the input is empty, or no driver is flagged on duty, the result is 0.
            return count;
        }

        /// <summary>
        /// Reports, for each driver currently counted as on duty, when the shift began and the
        /// elapsed time as hours and minutes. It reads only the attendance log, not d_rider.
        /// </summary>
        public static System.Collections.Generic.List<DriverPassage> GetDriverPassage()
        {
            // The list holds one entry per driver who has an on-duty log row with no later
            // off-duty row.
            var list = new System.Collections.Generic.List<DriverPassage>();

            var sql = new System.Text.StringBuilder();
            SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod());
            sql.AppendLine("select ");
            sql.AppendLine("    log2.rider_id as rider_id, ");
            // min picks the earliest surviving on-duty entry per driver, which is where the shift
            // is counted from.
            sql.AppendLine("    min(log2.created) as created, ");
            // The passage counts from the earliest on-duty entry made after the driver's most
            // recent off-duty entry (rider_kintai_id 2), so repeated on-duty marks inside one
            // shift do not restart the clock. For example, off at 08:00, on at 09:00, on again at
            // 10:30, now 12:15 gives 03:15.
            sql.AppendLine("    time_format(timediff(now(), min(log2.created)), '%H:%i' ) as passage ");
            sql.AppendLine("from log_rider_attendance log2 ");
            // A driver with no off-duty entry at all counts from the earliest on-duty entry.
            sql.AppendLine("where not exists ");
            sql.AppendLine("    (select 1 from log_rider_attendance base ");
            // Because the test is >=, an off-duty entry logged at the same instant as an on-duty
            // entry cancels that on-duty entry.
            sql.AppendLine("        where base.rider_id = log2.rider_id and base.rider_kintai_id = 2 and base.created >= log2.created) ");
            // Only on-duty entries are counted. A driver whose latest entry is off duty has no
            // surviving rows and is left out of the result.
            sql.AppendLine("    and log2.rider_kintai_id = 1 ");
            // Grouping by rider gives one row per driver. order by null skips sorting, so the list
            // order is not defined.
            sql.AppendLine("group by log2.rider_id order by null; ");

            System.Data.DataTable tbl;
            using (var cmd = new MySqlCommand(sql.ToString()))
            {
                using (var facade = MySqlFacade.Create(Belmeren.Database.ConnectionInfo.ConnectionString))
                {
                    // The facade is disposed once the table is read. The rows stay in tbl for the
                    // loop below.
                    tbl = facade.GetDataTable(cmd);
                }
            }

            // If the table comes back null, this loop throws a NullReferenceException; the ?. does
            // not guard a foreach.
            foreach (System.Data.DataRow row in tbl?.Rows)
            {
                // Each row becomes one DriverPassage. DriverId links it back to a Driver loaded by
                // the other methods.
                var driver = new DriverPassage
                {
                    BeginDate = row.ToDateTime("created"),
                    DriverId = row.ToInt32("rider_id"),
                    PassageTime = row["passage"].ToString()
                };
                list.Add(driver);
            }

            // Clears the table once its rows have been copied into DriverPassage objects.
            tbl?.Reset();
            // An empty list means no driver currently has an open on-duty entry in the log.
            return list;
        }
    }
}
