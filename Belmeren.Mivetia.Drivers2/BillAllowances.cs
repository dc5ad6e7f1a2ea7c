/*
 * Reads and writes driver allowance rows in d_seikyuu_driver_allowance and turns each row into a
 * BillAllowance held in an ObservableCollection. Rows whose seikyuu_id is 0 are not yet tied to a
 * bill. Create loads those rows, Generate copies each driver's allowance settings from
 * m_rider_allowance and m_allowance into new rows of that kind and returns only the rows it
 * inserted, and GetHistories loads the rows of one bill. Update compares an edited list with the
 * originally loaded list, deletes rows that are gone, registers or updates the rest through
 * BillAllowance, then commits. All queries select the same column list, and MySQL parse or syntax
 * errors show a message box before the exception is rethrown.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using System.Linq;
using System.Text;
using System.Windows;
using MySql.Data.MySqlClient;
using Belmeren.Database;
using Belmeren.dss.Business;

namespace Belmeren.Mivetia.Drivers2
{
    /// <summary>
    /// 下払請求手当のコレクションを定義します。
    /// </summary>
    public static class BillAllowances
    {
        /// <summary>
        /// 下払請求手当コレクションを作成します。
        /// </summary>
        /// <returns></returns>
        public static ObservableCollection<BillAllowance> Create()
        {
	        // Loads every pending row (seikyuu_id 0) for all drivers on a connection this method
	        // opens and disposes itself.
	        var allowances = new ObservableCollection<BillAllowance>();
	        var sb = new StringBuilder();
	        sb.SetMethodAndDatabaseName(System.Reflection.MethodBase.GetCurrentMethod());
	        sb.AppendLine("select ");
	        sb.AppendLine("	dsda.id, ");
	        sb.AppendLine("	dsda.seikyuu_id, ");
	        // The correlated subquery returns the rider code, or an empty string when no m_rider
	        // row has this driver_id, so DriverCode is never null and the sort below still works.
	        sb.AppendLine("	coalesce((select mr.rider_code from m_rider mr where mr.id = dsda.driver_id), '') as driver_code, ");
	        sb.AppendLine("	dsda.driver_id, ");
	        // The group name is found only through riders whose sakujo_flg is 0, so a flagged
	        // rider, or a rider without a matching group, yields an empty string rather than null.
	        sb.AppendLine("	coalesce(");
	        sb.AppendLine("	    (select dg.group_mei from m_driver_group dg ");
	        sb.AppendLine("	        inner join m_rider mr on mr.group_id = dg.id and mr.sakujo_flg = 0 ");
	        sb.AppendLine("	     where mr.id = dsda.driver_id), ");
	        sb.AppendLine("	        '') as group_mei, ");
	        sb.AppendLine("	dsda.allowance_name, ");
	        sb.AppendLine("	dsda.is_payment, ");
	        sb.AppendLine("	dsda.is_tax, ");
	        sb.AppendLine("	dsda.price, ");
	        sb.AppendLine("	dsda.calculate_subject_type, ");
	        sb.AppendLine("	dsda.subject_percent ");
	        sb.AppendLine("from ");
	        sb.AppendLine("	d_seikyuu_driver_allowance dsda ");
	        sb.AppendLine("where  ");
	        // 0 is the value Generate writes into seikyuu_id, so this selects allowances that are
	        // generated but not yet attached to a bill.
	        sb.AppendLine("	dsda.seikyuu_id = 0 ");
	        sb.AppendLine("order by driver_code; ");

	        // This overload has no catch, so a MySqlException reaches the caller without the
	        // message box the other methods show.
	        DataTable dt;
	        using (var comm = new MySqlCommand(sb.ToString()))
	        using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
	        {
		        // Disposing the facade ends the connection, but the filled DataTable stays usable,
		        // so the rows are mapped after the using block.
		        dt = db.GetDataTable(comm);
	        }

            foreach(DataRow row in dt.Rows)
            {
		        // The enum fields use a direct cast from object, which unboxes, so the column's
		        // runtime type must match each enum's underlying type or the cast throws
		        // InvalidCastException.
		        var allow = new BillAllowance()
		        {
			        AllowanceName = row["allowance_name"].ToString(),
			        AllowanceType = (BillAllowanceType)row["is_payment"],
			        BillId = row.ToInt32("seikyuu_id"),
			        DriverCode = row["driver_code"].ToString(),
			        DriverId = row.ToInt32("driver_id"),
			        GroupName = row["group_mei"].ToString(),
			        Id = row.ToInt32("id"),
			        IsTax = row.ToBool("is_tax"),
			        Price = row.ToDecimal("price"),
			        CalculateSubjectType = (CalculateSubjectType)row["calculate_subject_type"],
			        SubjectPercent = row.ToDecimal("subject_percent")
		        };

		        allowances.Add(allow);
            }

	        // Reset clears the table's rows and columns once every value has been copied into
	        // BillAllowance objects, which are no longer tied to the table.
	        dt.Reset();

	        return allowances;
        }

		/// <summary>
		/// ドライバーに紐づく下払請求手当コレクションを作成します。
		/// </summary>
		/// <param name="driverId">ドライバーID</param>
		/// <returns></returns>
		public static ObservableCollection<BillAllowance> Create(int driverId)
        {
			// Same as Create() but limited to one driver's pending rows, with the driver id sent
			// as a query parameter rather than joined into the SQL text.
			var allowances = new ObservableCollection<BillAllowance>();
			DataTable dt;

			try
			{
				var sb = new StringBuilder();
				sb.SetMethodAndDatabaseName(System.Reflection.MethodBase.GetCurrentMethod());
				sb.AppendLine("select ");
				sb.AppendLine("	dsda.id, ");
				sb.AppendLine("	dsda.seikyuu_id, ");
				sb.AppendLine("	coalesce((select mr.rider_code from m_rider mr where mr.id = dsda.driver_id), '') as driver_code, ");
				sb.AppendLine("	dsda.driver_id, ");
				sb.AppendLine("	coalesce(");
				sb.AppendLine("	    (select dg.group_mei from m_driver_group dg ");
				sb.AppendLine("	        inner join m_rider mr on mr.group_id = dg.id and mr.sakujo_flg = 0 ");
				sb.AppendLine("	     where mr.id = dsda.driver_id), ");
				sb.AppendLine("	        '') as group_mei, ");
				sb.AppendLine("	dsda.allowance_name, ");
				sb.AppendLine("	dsda.is_payment, ");
				sb.AppendLine("	dsda.is_tax, ");
				sb.AppendLine("	dsda.price, ");
				sb.AppendLine("	dsda.calculate_subject_type, ");
				sb.AppendLine("	dsda.subject_percent ");
				sb.AppendLine("from ");
				sb.AppendLine("	d_seikyuu_driver_allowance dsda ");
				sb.AppendLine("where  ");
				// A driver with no pending rows gives an empty table, and the method returns an
				// empty collection.
				sb.AppendLine("	dsda.driver_id = @driver_id and dsda.seikyuu_id = 0 ");
				sb.AppendLine("order by driver_code; ");

				using (var comm = new MySqlCommand(sb.ToString()))
				{
					comm.Parameters.AddWithValue("@driver_id", driverId);
					using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
					{
						dt = db.GetDataTable(comm);
					}
				}
			}
			catch(MySqlException e)
			{
                // Only parse and syntax errors get a message; every MySqlException is then
                // rethrown with throw;, which keeps the original stack trace.
                if(e.Number == (int)MySqlErrorCode.ParseError || e.Number == (int)MySqlErrorCode.SyntaxError)
                {
	                MessageBox.Show(
		                $"不正なクエリが検出されました。開発元に連絡してください。\n\n{e.Message}", 
						"下払請求手当登録", 
						MessageBoxButton.OK,
						MessageBoxImage.Exclamation
						);
                }
				throw;
			}

            // dt is always assigned when control reaches here, because the catch block above never
            // completes normally.
            foreach(DataRow row in dt.Rows)
            {
		        var allow = new BillAllowance()
		        {
			        AllowanceName = row["allowance_name"].ToString(),
			        AllowanceType = (BillAllowanceType)row["is_payment"],
			        BillId = row.ToInt32("seikyuu_id"),
			        CalculateSubjectType = (CalculateSubjectType)row["calculate_subject_type"],
			        DriverCode = row["driver_code"].ToString(),
			        DriverId = row.ToInt32("driver_id"),
			        GroupName = row["group_mei"].ToString(),
			        Id = row.ToInt32("id"),
			        IsTax = row.ToBool("is_tax"),
			        Price = row.ToDecimal("price"),
			        SubjectPercent = row.ToDecimal("subject_percent")
		        };

		        allowances.Add(allow);
            }

	        dt.Reset();

	        return allowances;
        }

		/// <summary>
		/// ドライバーに紐づく下払請求手当コレクションを一括生成して返します。
		/// </summary>
		/// <returns>下払請求手当コレクションを返します。</returns>
        public static ObservableCollection<BillAllowance> Generate()
        {
	        // Inserts pending rows for every driver that has allowance settings, inside a
	        // RepeatableRead transaction, and returns only the rows that this call added.
	        var histories = new ObservableCollection<BillAllowance>();

			var sbRegist = new StringBuilder();
			sbRegist.SetMethodAndDatabaseName(System.Reflection.MethodBase.GetCurrentMethod());
			sbRegist.AppendLine("insert into d_seikyuu_driver_allowance ( ");
			sbRegist.AppendLine("	seikyuu_id, ");
			sbRegist.AppendLine("	driver_id, ");
			sbRegist.AppendLine("	allowance_name, ");
			sbRegist.AppendLine("	is_payment, ");
			sbRegist.AppendLine("	is_tax, ");
			sbRegist.AppendLine("	price, ");
			sbRegist.AppendLine("	calculate_subject_type, ");
			sbRegist.AppendLine("	subject_percent ");
			sbRegist.AppendLine(") ");
			sbRegist.AppendLine("select  ");
			// Each generated row starts with seikyuu_id 0, which is the value the Create overloads
			// filter on.
			sbRegist.AppendLine("	0 as seikyuu_id,  							/* 請求IDは初期値0 */ ");
			sbRegist.AppendLine("	mra.rider_id as driver_id,					/* ドライバーID */ ");
			sbRegist.AppendLine("	ma.allowance_name as allowance_name,		/* 手当名 */ ");
			sbRegist.AppendLine("	ma.is_payment as is_payment,				/* 支払か否か */ ");
			sbRegist.AppendLine("	ma.is_tax as is_tax,						/* 課税か否か */ ");
			// Price and subject_percent come from the driver's own setting in m_rider_allowance,
			// while name, payment flag, tax flag and calculation type come from the allowance
			// master.
			sbRegist.AppendLine("	mra.default_price as price,					/* 料金 (ドライバーに紐づく)  */ ");
			sbRegist.AppendLine("	ma.calculate_subject_type as calculate_subject_type,	/* 計算対象 */ ");
			sbRegist.AppendLine("	mra.subject_percent as subject_percent					/* 歩合 (ドライバーに紐づく) */ ");
			sbRegist.AppendLine("from m_rider_allowance mra ");
			sbRegist.AppendLine("	inner join m_allowance ma ");
			// using(allowance_id) joins on a column of that name that both tables must have.
			sbRegist.AppendLine("		using(allowance_id) ");
			sbRegist.AppendLine("where ");
			sbRegist.AppendLine("   /* 下払請求手当の重複排除 */ ");
			// Skips any driver and allowance-name pair that already has a pending row. For
			// example, if driver 7 already has a pending row named like one of its settings, only
			// its other settings are inserted, and a second run with no new settings inserts
			// nothing.
			sbRegist.AppendLine("	Not exists ( ");
			sbRegist.AppendLine("		select * from d_seikyuu_driver_allowance dsda  ");
			sbRegist.AppendLine("		where  ");
			sbRegist.AppendLine("			dsda.seikyuu_id = 0 And  ");
			sbRegist.AppendLine("			dsda.driver_id = mra.rider_id And  ");
			sbRegist.AppendLine("			dsda.allowance_name = ma.allowance_name  ");
			sbRegist.AppendLine("	); ");

			var sbSelect = new StringBuilder();
			sbSelect.SetMethodAndDatabaseName(System.Reflection.MethodBase.GetCurrentMethod());
			sbSelect.AppendLine("select ");
			sbSelect.AppendLine("	dsda.id, ");
			sbSelect.AppendLine("	dsda.seikyuu_id, ");
			sbSelect.AppendLine("	coalesce((select mr.rider_code from m_rider mr where mr.id = dsda.driver_id), '') as driver_code, ");
			sbSelect.AppendLine("	dsda.driver_id, ");
			sbSelect.AppendLine("	coalesce(");
			sbSelect.AppendLine("	    (select dg.group_mei from m_driver_group dg ");
			sbSelect.AppendLine("	        inner join m_rider mr on mr.group_id = dg.id and mr.sakujo_flg = 0 ");
			sbSelect.AppendLine("	     where mr.id = dsda.driver_id), ");
			sbSelect.AppendLine("	        '') as group_mei, ");
			sbSelect.AppendLine("	dsda.allowance_name, ");
			sbSelect.AppendLine("	dsda.is_payment, ");
			sbSelect.AppendLine("	dsda.is_tax, ");
			sbSelect.AppendLine("	dsda.price, ");
			sbSelect.AppendLine("	dsda.calculate_subject_type, ");
			sbSelect.AppendLine("	dsda.subject_percent ");
			sbSelect.AppendLine("from ");
			sbSelect.AppendLine("	d_seikyuu_driver_allowance dsda ");
			sbSelect.AppendLine("where  ");
			// Only rows whose id exceeds the maximum read before the insert are returned. If the
			// maximum was 120 and the insert added rows numbered 121 to 123, only those three come
			// back.
			sbSelect.AppendLine("	dsda.id > @max_id ");
			sbSelect.AppendLine("order by driver_code; ");

			DataTable dt = null;
            // This stays false when the count query throws or returns 0, and the branch after the
            // using block reads it.
            bool isRiderAllowanceExists = false;
			using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
			{
				// The count, the max-id read, the insert and the select all run inside this one
				// transaction, which is committed only on the path where allowance settings exist.
				db.BeginTransaction(IsolationLevel.RepeatableRead);
				try
				{
                    // 下請領収書の手当が存在するか
                    isRiderAllowanceExists = Convert.ToInt32(db.ExecuteScalar("select count(*) from m_rider_allowance;")) > 0;
                    // 存在する場合のみ一括作成処理
                    if (isRiderAllowanceExists)
                    {
                        // 現在登録してある最大IDを取得する
                        var maxId = Convert.ToInt32(db.ExecuteScalar("select coalesce(max(id), 0) from d_seikyuu_driver_allowance;"));
                        // 一括作成
                        using (var comm = new MySqlCommand(sbRegist.ToString()))
                        {
                            // Inserts every missing driver allowance in a single INSERT ... SELECT
                            // statement instead of one insert per row.
                            db.ExecuteNonQuery(comm);
                        }

                        // 実際に作成されたデータを取得する
                        using (var comm = new MySqlCommand(sbSelect.ToString()))
                        {
                            // maxId was read in the same transaction before the insert, so this
                            // parameter separates the new rows from the rows that existed earlier.
                            comm.Parameters.AddWithValue("@max_id", maxId);
                            dt = db.GetDataTable(comm);
                        }

                        // コミット
                        db.Commit();
                    }
				}
				catch (MySqlException e)
				{
					// Rolls back before deciding what to do. On a deadlock the whole method runs
					// again on a fresh connection and its result is returned in place of this
					// attempt.
					db.Rollback();
					if(e.Number == (int)MySqlErrorCode.LockDeadlock)
					{
						return Generate();
					}
					if (e.Number == (int)MySqlErrorCode.ParseError || e.Number == (int)MySqlErrorCode.SyntaxError)
					{
						MessageBox.Show(
							$"不正なクエリが検出されました。開発元に連絡してください。\n\n{e.Message}",
							"下払請求履歴",
							MessageBoxButton.OK,
							MessageBoxImage.Exclamation
						);
					}
					throw;
				}
				catch (Exception)
				{
					db.Rollback();
					throw;
				}
			}

			// Two cases meet here. If no allowance settings exist, dt is still null, null == 0 is
			// false, and the else branch shows the "no allowance linked" message. If settings
			// exist but every pair was already pending, the table is empty, Count is 0, and the
			// "already created" message is shown.
			if(dt?.Rows.Count == 0)
            {
	            MessageBox.Show("ドライバー手当はすでに一括作成されてます。", "ドライバー手当");
	            return histories;
            }
            else
            {
                if(!isRiderAllowanceExists)
                {
	                MessageBox.Show("ドライバーに手当が紐づいてないため登録できません。","ドライバー手当");
	                return histories;
                }
            }

            // When control reaches this loop, settings exist and the insert added at least one
            // row, so dt is not null.
            foreach (DataRow row in dt?.Rows)
	        {
		        var allow = new BillAllowance()
		        {
			        AllowanceName = row["allowance_name"].ToString(),
			        AllowanceType = (BillAllowanceType)row["is_payment"],
			        BillId = row.ToInt32("seikyuu_id"),
			        CalculateSubjectType = (CalculateSubjectType)row["calculate_subject_type"],
			        DriverCode = row["driver_code"].ToString(),
			        DriverId = row.ToInt32("driver_id"),
			        GroupName = row["group_mei"].ToString(),
			        Id = row.ToInt32("id"),
			        IsTax = row.ToBool("is_tax"),
			        Price = row.ToDecimal("price"),
			        SubjectPercent = row.ToDecimal("subject_percent")
		        };

		        histories.Add(allow);
	        }

			dt.Reset();

	        return histories;
        }

		/// <summary>
		/// ドライバーに紐づく下払請求手当コレクションを一括生成して返します。
		/// </summary>
		/// <param name="driverId">ドライバーID</param>
		/// <returns>下払請求手当コレクションを返します。</returns>
        public static ObservableCollection<BillAllowance> Generate(int driverId)
        {
	        // Same flow as Generate() but for one driver, with the driver id sent as a parameter
	        // to both the insert and the select. Unlike Generate(), it does not check
	        // m_rider_allowance first.
	        var histories = new ObservableCollection<BillAllowance>();

			var sbRegist = new StringBuilder();
			sbRegist.SetMethodAndDatabaseName(System.Reflection.MethodBase.GetCurrentMethod());
			sbRegist.AppendLine("insert into d_seikyuu_driver_allowance ( ");
			sbRegist.AppendLine("	seikyuu_id, ");
			sbRegist.AppendLine("	driver_id, ");
			sbRegist.AppendLine("	allowance_name, ");
			sbRegist.AppendLine("	is_payment, ");
			sbRegist.AppendLine("	is_tax, ");
			sbRegist.AppendLine("	price, ");
			sbRegist.AppendLine("	calculate_subject_type, ");
			sbRegist.AppendLine("	subject_percent ");
			sbRegist.AppendLine(") ");
			sbRegist.AppendLine("select  ");
			sbRegist.AppendLine("	0 as seikyuu_id,  							/* 請求IDは初期値0 */ ");
			sbRegist.AppendLine("	mra.rider_id as driver_id,					/* ドライバーID */ ");
			sbRegist.AppendLine("	ma.allowance_name as allowance_name,		/* 手当名 */ ");
			sbRegist.AppendLine("	ma.is_payment as is_payment,				/* 支払か否か */ ");
			sbRegist.AppendLine("	ma.is_tax as is_tax,						/* 課税か否か */ ");
			sbRegist.AppendLine("	mra.default_price as price,					/* 料金 (ドライバーに紐づく)  */ ");
			sbRegist.AppendLine("	ma.calculate_subject_type as calculate_subject_type,	/* 計算対象 */ ");
			sbRegist.AppendLine("	mra.subject_percent as subject_percent					/* 歩合 (ドライバーに紐づく) */ ");
			sbRegist.AppendLine("from m_rider_allowance mra ");
			sbRegist.AppendLine("	inner join m_allowance ma ");
			sbRegist.AppendLine("		using(allowance_id) ");
			sbRegist.AppendLine("where ");
			sbRegist.AppendLine("   /* 下払請求手当の重複排除 */ ");
			sbRegist.AppendLine("	not exists ( ");
			sbRegist.AppendLine("		select * from d_seikyuu_driver_allowance dsda  ");
			sbRegist.AppendLine("		where  ");
			sbRegist.AppendLine("			dsda.seikyuu_id = 0 and  ");
			sbRegist.AppendLine("			dsda.driver_id = mra.rider_id and  ");
			sbRegist.AppendLine("			dsda.allowance_name = ma.allowance_name  ");
			// The driver filter sits after the not-exists check, so only this driver's missing
			// allowances are inserted.
			sbRegist.AppendLine("	) and mra.rider_id = @driver_id; ");

			var sbSelect = new StringBuilder();
			sbSelect.SetMethodAndDatabaseName(System.Reflection.MethodBase.GetCurrentMethod());
			sbSelect.AppendLine("select ");
			sbSelect.AppendLine("	dsda.id, ");
			sbSelect.AppendLine("	dsda.seikyuu_id, ");
			sbSelect.AppendLine("	coalesce((select mr.rider_code from m_rider mr where mr.id = dsda.driver_id), '') as driver_code, ");
			sbSelect.AppendLine("	dsda.driver_id, ");
			sbSelect.AppendLine("	coalesce(");
			sbSelect.AppendLine("	    (select dg.group_mei from m_driver_group dg ");
			sbSelect.AppendLine("	        inner join m_rider mr on mr.group_id = dg.id and mr.sakujo_flg = 0 ");
			sbSelect.AppendLine("	     where mr.id = dsda.driver_id), ");
			sbSelect.AppendLine("	        '') as group_mei, ");
			sbSelect.AppendLine("	dsda.allowance_name, ");
			sbSelect.AppendLine("	dsda.is_payment, ");
			sbSelect.AppendLine("	dsda.is_tax, ");
			sbSelect.AppendLine("	dsda.price, ");
			sbSelect.AppendLine("	dsda.calculate_subject_type, ");
			sbSelect.AppendLine("	dsda.subject_percent ");
			sbSelect.AppendLine("from ");
			sbSelect.AppendLine("	d_seikyuu_driver_allowance dsda ");
			sbSelect.AppendLine("where  ");
			// Filtering on the driver as well as on id keeps rows that other drivers gained after
			// the max-id read out of the result.
			sbSelect.AppendLine("	dsda.driver_id = @driver_id and dsda.id > @max_id ");
			sbSelect.AppendLine("order by driver_code; ");

			DataTable dt = null;
			using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
			{
				try
				{
					// 現在登録してある最大IDを取得する
					var maxId = Convert.ToInt32(db.ExecuteScalar("select coalesce(max(id), 0) from d_seikyuu_driver_allowance;"));
					// 一括作成 ドライバーIDを指定
					using (var comm = new MySqlCommand(sbRegist.ToString()))
					{
						comm.Parameters.AddWithValue("@driver_id", driverId);
						db.ExecuteNonQuery(comm);
					}

					// 実際に作成されたデータを取得する
					using (var comm = new MySqlCommand(sbSelect.ToString()))
					{
						comm.Parameters.AddWithValue("@driver_id", driverId);
						comm.Parameters.AddWithValue("@max_id", maxId);
						dt = db.GetDataTable(comm);
					}

					// コミット
					db.Commit();
				}
				catch (MySqlException e)
				{
					db.Rollback();
					if (e.Number == (int)MySqlErrorCode.LockDeadlock)
					{
						// On a deadlock this call is repeated from the start with a new
						// connection, and that call's result is returned.
						return Generate(driverId);
					}
					if (e.Number == (int)MySqlErrorCode.ParseError || e.Number == (int)MySqlErrorCode.SyntaxError)
					{
						MessageBox.Show(
							$"不正なクエリが検出されました。開発元に連絡してください。\n\n{e.Message}",
							"下払請求履歴",
							MessageBoxButton.OK,
							MessageBoxImage.Exclamation
						);
					}
					throw;
				}
				catch (Exception)
				{
					db.Rollback();
					throw;
				}
			}

			// dt is assigned on every path that reaches here. An empty insert gives an empty
			// collection, and no message is shown, unlike Generate().
			foreach (DataRow row in dt?.Rows)
	        {
		        var allow = new BillAllowance()
		        {
			        AllowanceName = row["allowance_name"].ToString(),
			        AllowanceType = (BillAllowanceType)row["is_payment"],
			        BillId = row.ToInt32("seikyuu_id"),
			        CalculateSubjectType = (CalculateSubjectType)row["calculate_subject_type"],
			        DriverCode = row["driver_code"].ToString(),
			        DriverId = row.ToInt32("driver_id"),
			        GroupName = row["group_mei"].ToString(),
			        Id = row.ToInt32("id"),
			        IsTax = row.ToBool("is_tax"),
			        Price = row.ToDecimal("price"),
			        SubjectPercent = row.ToDecimal("subject_percent")
		        };

		        histories.Add(allow);
	        }

	        dt.Reset();

	        return histories;
        }

		/// <summary>
		/// Loads the rows attached to one bill through a facade supplied by the caller, which this
		/// method neither opens nor disposes, so the caller's connection and any transaction it
		/// holds are used.
		/// </summary>
		public static ObservableCollection<BillAllowance> GetHistories(MySqlFacade db, int billId)
        {
	        var histories = new ObservableCollection<BillAllowance>();
			DataTable dt = null;

	        try
	        {
				var sb = new StringBuilder();
				sb.SetMethodAndDatabaseName(System.Reflection.MethodBase.GetCurrentMethod());
				sb.AppendLine("select ");
				sb.AppendLine("	dsda.id, ");
				sb.AppendLine("	dsda.seikyuu_id, ");
				sb.AppendLine("	coalesce((select mr.rider_code from m_rider mr where mr.id = dsda.driver_id), '') as driver_code, ");
				sb.AppendLine("	dsda.driver_id, ");
				sb.AppendLine("	coalesce(");
				sb.AppendLine("	    (select dg.group_mei from m_driver_group dg ");
				sb.AppendLine("	        inner join m_rider mr on mr.group_id = dg.id and mr.sakujo_flg = 0 ");
				sb.AppendLine("	     where mr.id = dsda.driver_id), ");
				sb.AppendLine("	        '') as group_mei, ");
				sb.AppendLine("	dsda.allowance_name, ");
				sb.AppendLine("	dsda.is_payment, ");
				sb.AppendLine("	dsda.is_tax, ");
				sb.AppendLine("	dsda.price, ");
				sb.AppendLine("	dsda.calculate_subject_type, ");
				sb.AppendLine("	dsda.subject_percent ");
				sb.AppendLine("from ");
				sb.AppendLine("	d_seikyuu_driver_allowance dsda ");
				sb.AppendLine("where  ");
				// billId selects the rows of one bill. Passing 0 would return pending rows, the
				// same set Create() loads.
				sb.AppendLine("	dsda.seikyuu_id = @seikyuu_id ");
				sb.AppendLine("order by driver_code; ");

				using (var comm = new MySqlCommand(sb.ToString()))
				{
					comm.Parameters.AddWithValue("@seikyuu_id", billId);
					dt = db.GetDataTable(comm);
				}
			}
            catch(MySqlException e)
            {
                if( e.Number == (int)MySqlErrorCode.ParseError || e.Number == (int)MySqlErrorCode.SyntaxError )
                {
                    MessageBox.Show(
                        $"不正なクエリが検出されました。開発元に連絡してください。\n\n{e.Message}",
                        "下払請求履歴",
                        MessageBoxButton.OK,
                        MessageBoxImage.Exclamation
                        );
                }
                throw;
            }

	        // After the catch rethrows, dt is always assigned here, so a bill with no rows yields
	        // an empty collection.
	        foreach(DataRow row in dt?.Rows)
            {
		        var allow = new BillAllowance()
		        {
			        AllowanceName = row["allowance_name"].ToString(),
			        AllowanceType = (BillAllowanceType)row["is_payment"],
			        BillId = row.ToInt32("seikyuu_id"),
			        CalculateSubjectType = (CalculateSubjectType)row["calculate_subject_type"],
			        DriverCode = row["driver_code"].ToString(),
			        DriverId = row.ToInt32("driver_id"),
			        GroupName = row["group_mei"].ToString(),
			        Id = row.ToInt32("id"),
			        IsTax = row.ToBool("is_tax"),
			        Price = row.ToDecimal("price"),
			        SubjectPercent = row.ToDecimal("subject_percent")
		        };

		        histories.Add(allow);
            }

			dt.Reset();

	        return histories;
        }

        /// <summary>
        /// Opens a connection, saves the edited list through the private overload, and rolls back
        /// on any error. On a deadlock it runs the save again once on the same facade instead of
        /// rethrowing.
        /// </summary>
        public static void Update(
	        IEnumerable<BillAllowance> source,
	        IEnumerable<BillAllowance> origin,
	        int? driverId
			)
        {
	        using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
		        try
		        {
			        Update(source, origin, driverId, db);
		        }
		        catch (MySqlException e)
		        {
			        db.Rollback();
			        if (e.Number == (int)MySqlErrorCode.LockDeadlock)
			        {
				        // This rerun sits inside the catch block, so if it throws, the exception
				        // leaves the method without another rollback from the sibling catch below.
				        Update(source, origin, driverId, db);
			        }
					else
					{
                        if (e.Number == (int)MySqlErrorCode.ParseError || e.Number == (int)MySqlErrorCode.SyntaxError)
                        {
	                        MessageBox.Show(
		                        $"不正なクエリが検出されました。開発元に連絡してください。\n\n{e.Message}",
		                        "下払請求手当登録",
		                        MessageBoxButton.OK,
		                        MessageBoxImage.Exclamation
	                        );
                        }
						throw;
					}
		        }
		        catch (Exception)
		        {
			        db.Rollback();
			        throw;
		        }
	        }
        }

        /// <summary>
        /// Syncs the stored rows with the edited list: rows that were in origin but are missing
        /// from source are deleted, then each source item is either registered or updated, and the
        /// facade is committed last.
        /// </summary>
        private static void Update(IEnumerable<BillAllowance> source, IEnumerable<BillAllowance> origin, int? driverId, MySqlFacade db)
        {
	        // The ids are copied into an array once, so each Contains check below reads a fixed
	        // snapshot of source.
	        var sources = source.Select(s => s.Id).ToArray();
	        // The query is lazy and is evaluated both by Any and by the foreach. Example: origin
	        // ids 5, 6 and 7 with source ids 5 and 0 selects 6 and 7 for deletion.
	        var deletedAllowance = origin.Where(o => !sources.Contains(o.Id));
	        if (driverId != null)
	        {
		        // With a driver id, deletes are limited to that driver's rows. In the example
		        // above, if row 7 belongs to another driver, only row 6 is deleted.
		        deletedAllowance = deletedAllowance.Where(d => d.DriverId == driverId.Value);
	        }

	        if (deletedAllowance.Any())
	        {
		        foreach (var d in deletedAllowance)
		        {
			        BillAllowance.Delete(d.Id, db);
		        }
	        }

	        foreach (var a in source)
	        {
		        // An Id of 0 marks an item that is not stored yet, so it is registered rather than
		        // updated. Every new item in source must therefore still have Id 0.
		        if (a.Id == 0)
		        {
			        BillAllowance.Regist(a, db);
		        }
		        else
		        {
			        BillAllowance.Update(a, db);
		        }
	        }

	        // Commit runs only after all deletes and writes succeed, so an exception earlier
	        // leaves the rollback to the public Update.
	        db.Commit();
        }
    }
}
