/*
 * Loads driver restraint-time records into an observable collection of RestraintTime, either from
 * the d_driver_restraint table or from a CSV file, and writes records back with one
 * insert-or-update statement each. Both loaders catch every exception, print its message to the
 * console and return whatever was added before the failure, so a short result looks the same as a
 * complete one. The writer runs in a repeatable-read transaction on its own connection and lets
 * exceptions reach the caller.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using System.Data.SqlClient;
using System.IO;
using System.Linq;
using System.Text;

using Belmeren.Database;
using Belmeren.Tools.Presentation;

using MySql.Data.MySqlClient;

namespace Belmeren.Mivetia.Gantt.Models
{
	/// <summary>
	/// 拘束時間のModelクラス
	/// </summary>
	public sealed class RestraintTimes
	{
		/// <summary>
		/// 拘束時間のコレクションを作成します。
		/// </summary>
		/// <returns></returns>
		public static ObservableCollection<RestraintTime> Create()
		{
			var collection = new ObservableCollection<RestraintTime>();

			var sql = new StringBuilder();
			sql.AppendLine("select  ");
			sql.AppendLine("	driver_code,  ");
			sql.AppendLine("	end_date,  ");
			sql.AppendLine("	restraint_time  ");
			sql.AppendLine("from d_driver_restraint; ");

			try
			{
				DataTable dt = null;
				using (var command = new MySqlCommand( sql.ToString( )))
				{
					using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
					{
						dt = db.GetDataTable(command);
					}
				}

				foreach (DataRow row in dt?.Rows)
				{
					// A null end_date or restraint_time fails the cast to DateTime or TimeSpan,
					// and the catch then returns only the rows read before it.
					var restraint = new RestraintTime()
					{
						DriverCode = row["driver_code"].ToString(),
						CurrentDate = (DateTime) row["end_date"],
						Total = (TimeSpan) row["restraint_time"]
					};
					collection.Add(restraint);
				}
			}
			catch (Exception ex)
			{
				Console.WriteLine(ex.Message);
			}
			return collection;
		}
		/// <summary>
		/// 拘束時間のコレクションを作成します。
		/// </summary>
		/// <param name="fileName">CSVファイル名</param>
		/// <returns>コレクション</returns>
		public static ObservableCollection<RestraintTime> Create( string fileName )
		{
			var collection = new ObservableCollection<RestraintTime>( );

			try
			{
				using (var sr = new StreamReader(fileName))
				{
					while(!sr.EndOfStream)
					{
						var line = sr.ReadLine( );
						if(!string.IsNullOrEmpty(line))
						{
							// Every double quote is removed before splitting, so "A","B","C"
							// becomes A, B and C. The columns are date, driver code and time, and
							// extra columns are ignored. A line with fewer than three columns
							// throws, and the catch keeps only the earlier lines.
							var columns = line.Replace("\"", "").Split(',');
							var restraint = new RestraintTime()
							{
								CurrentDate = DateTime.Parse(columns[0]),
								DriverCode = columns[1],
								Total = Tools.Presentation.TimeSpanConverter.ToTimeSpan(columns[2])
							};
							collection.Add(restraint);
						}
					}
				}
			}
			catch (Exception ex)
			{
				Console.WriteLine(ex.Message);
			}

			return collection;
		}
		/// <summary>
		/// データベースを更新します。
		/// </summary>
		/// <param name="restraints">拘束時間のコレクション</param>
		/// <returns>更新行数</returns>
		public static int Update( IEnumerable<RestraintTime> restraints )
		{
			var ret = 0;

			var sql = new StringBuilder();
			sql.AppendLine("insert into d_driver_restraint ");
			sql.AppendLine("	(driver_code, end_date, restraint_time) ");
			sql.AppendLine("values ");
			sql.AppendLine("	(@driver_code, @end_date, @restraint_time)  ");
			sql.AppendLine("on duplicate key update ");
			sql.AppendLine("	end_date = @end_date,  ");
			sql.AppendLine("	restraint_time = @restraint_time; ");
			using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
			{
				db.BeginTransaction(IsolationLevel.RepeatableRead);
				using (var command = new MySqlCommand(sql.ToString( )))
				{
					foreach (var r in restraints)
					{
						// One command is reused for every record, so the previous record's
						// parameters are cleared first.
						command.Parameters.Clear( );
						command.Parameters.AddWithValue("@driver_code", r.DriverCode);
						command.Parameters.AddWithValue("@end_date", r.CurrentDate);
						command.Parameters.AddWithValue("@restraint_time", r.Total);

						// ret adds up the count returned for each statement, so it reflects what
						// the server reports rather than the number of records.
						ret += db.ExecuteNonQuery(command);
					}
					// Commit is reached only after every record succeeds; an exception in the loop
					// skips it and propagates.
					db.Commit( );
				}
			}

			return ret;
		}
	}
}
