/*
 * Loads delivery instructions for a date window from d_instruction into observable Instruction
 * objects and soft-deletes chosen instructions. Create builds its SQL with an optional driver
 * filter, reads the rows through MySqlFacade into a detached DataTable, and maps each row; it then
 * expands the actual_result and schedule JSON columns into Schedule collections. Delete reuses one
 * update command for every instruction inside a single transaction, so either every given row is
 * marked or none is.
 */
using MySql.Data.MySqlClient;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using System.Linq;
using System.Text;
using Belmeren.Database;
using Belmeren.Mivetia.Common;
using Belmeren.Tools.Utilities;

namespace Belmeren.Mivetia.Delivery
{
    public static class Instructions
    {
        /// <summary>
        /// Returns only rows whose whole span lies inside the window: begin_date must be on or
        /// after beginDate and end_date on or before endDate, so an instruction that starts before
        /// or ends after the window is left out. A driverId of 0 means all drivers. Rows come back
        /// ordered by driver code, then begin date, and soft-deleted rows are skipped.
        /// </summary>
        public static ObservableCollection<Instruction> Create(DateTime beginDate, DateTime endDate, int driverId)
        {
            var instructions = new ObservableCollection<Instruction>();

            var sql = new StringBuilder();
            sql.AppendLine("select ");
            sql.AppendLine("	di.id, ");
            sql.AppendLine("	di.driver_id, ");
            sql.AppendLine("	di.driver_code, ");
            sql.AppendLine("	di.driver_name, ");
            sql.AppendLine("	di.car_number, ");
            sql.AppendLine("	di.car_name, ");
            sql.AppendLine("	di.begin_date, ");
            sql.AppendLine("	di.end_date, ");
            sql.AppendLine("	di.actual_result, ");
            sql.AppendLine("	di.schedule, ");
            sql.AppendLine("	di.note, ");
            sql.AppendLine("	di.is_highway_night, ");
            sql.AppendLine("	di.created_at, ");
            sql.AppendLine("	di.created_operator_id, ");
            sql.AppendLine("	di.updated_at, ");
            sql.AppendLine("	di.updated_operator_id ");
            sql.AppendLine("from d_instruction di  ");
            sql.AppendLine("where @begin_date <= di.begin_date and di.end_date <= @end_date and di.is_deleted = 0 ");

            // This clause and the @driver_id parameter below are added under the same test; if one
            // were changed without the other, the query would have an unbound parameter or an
            // unused one.
            if (driverId != 0)
            {
                sql.AppendLine("    and driver_id = @driver_id ");
            }

            sql.AppendLine("order by di.driver_code, di.begin_date; ");

            DataTable table;

            using (var command = new MySqlCommand(sql.ToString()))
            {
                command.Parameters.AddWithValue("@begin_date", beginDate);
                command.Parameters.AddWithValue("@end_date", endDate);
                if (driverId != 0)
                {
                    command.Parameters.AddWithValue("@driver_id", driverId);
                }

                // The connection lives only while the table is filled; all mapping below works on
                // the DataTable after the facade is disposed.
                using (var db = MySqlFacade.Create(Database.ConnectionInfo.ConnectionString))
                {
                    table = db.GetDataTable(command);
                }
            }

            foreach (var row in table.AsEnumerable())
            {
                instructions.Add(new Instruction
                { 
                    Id = row.ToInt32("id"),
                    DriverId = row.ToInt32("driver_id"),
                    DriverCode = row["driver_code"].ToString(),
                    DriverName = row["driver_name"].ToString(),
                    CarNumber = row["car_number"].ToString(),
                    CarName = row["car_name"].ToString(),
                    BeginDate = row.ToDateTime("begin_date"),
                    EndDate =  row.ToDateTime("end_date").DateEnd(),
                    Note = row["note"].ToString(),
                    IsHighwayNight = row.ToBool("is_highway_night"),
                    CreateAt = row.ToDateTime("created_at"),
                    CreateOperatorId = row.ToInt32("created_operator_id"),
                    UpdateAt = row.ToDateTime("updated_at"),
                    UpdateOperatorId = row.ToInt32("updated_operator_id"),
                });

                // actual_result holds a JSON array of Schedule entries, and the converter reads
                // its DateTime values with the "HH:mm" pattern. The calendar date of each entry
                // comes separately from OperatedDateString in the loop below.
                var actualResult = JsonConvert.DeserializeObject<IEnumerable<Schedule>>(
                    row["actual_result"].ToString(),
                    new IsoDateTimeConverter { DateTimeFormat = "HH:mm" });

                foreach (var a in actualResult)
                {
                    // DateTime.Parse uses the current culture and throws on text it cannot read,
                    // which aborts the whole Create call.
                    a.OperatedDate = DateTime.Parse(a.OperatedDateString);
                }

                // Last() is the Instruction added at the top of this iteration, so both
                // collections attach to the row they were read from.
                instructions.Last().ActualResult = new ObservableCollection<Schedule>(actualResult);

                var schedule = JsonConvert.DeserializeObject<IEnumerable<Schedule>>(
                    row["schedule"].ToString(),
                    new IsoDateTimeConverter { DateTimeFormat = "HH:mm" });

                foreach (var a in schedule)
                {
                    a.OperatedDate = DateTime.Parse(a.OperatedDateString);
                }

                instructions.Last().Schedules = new ObservableCollection<Schedule>(schedule);
            }

            return instructions;
        }

        /// <summary>
        /// Soft delete: each row gets is_deleted = 1 plus the server's now() and the operator id,
        /// which makes it drop out of Create, since Create filters on is_deleted = 0. An empty
        /// sequence commits a transaction that changes nothing.
        /// </summary>
        public static void Delete(IEnumerable<Instruction> instructions, int operatorId)
        {
            var sql = new StringBuilder();
            sql.AppendLine("update d_instruction di ");
            sql.AppendLine("	set ");
            sql.AppendLine("		di.is_deleted = 1, ");
            sql.AppendLine("		di.updated_at = now(), ");
            sql.AppendLine("		di.updated_operator_id = @operator_id ");
            sql.AppendLine("	where  ");
            sql.AppendLine("		di.id = @instruction_id; ");

            using (var command = new MySqlCommand(sql.ToString()))
            {
                using (var db = MySqlFacade.Create(Database.ConnectionInfo.ConnectionString))
                {
                    try
                    {
                        // If any update fails, the earlier updates in this loop are rolled back
                        // and the exception is rethrown to the caller.
                        db.BeginTransaction(IsolationLevel.RepeatableRead);
                        foreach (var instruction in instructions)
                        {
                            // The command object is shared across iterations, so its parameters
                            // are cleared first; otherwise each pass would add a second copy of
                            // the same parameter names.
                            command.Parameters.Clear();
                            command.Parameters.AddWithValue("@instruction_id", instruction.Id);
                            command.Parameters.AddWithValue("@operator_id", operatorId);
                            db.ExecuteNonQuery(command);
                        }

                        db.Commit();
                    }
                    catch (Exception)
                    {
                        db.Rollback();
                        throw;
                    }
                }
            }
        }
    }
}
