/*
 * Reads and saves m_subcontract_driver rows as Subcontract objects. Create queries the table,
 * optionally filtered by part of the company name. It builds each object through the constructor
 * that records original values, so loaded objects start unmodified. The public Update saves
 * changes on one MySqlFacade in a fixed order: it deletes the given records by id, updates
 * existing records flagged as modified, inserts records whose Id is zero, and then commits. The
 * private steps write back to the objects, filling Id for new rows and clearing IsModified.
 */
using System.Text;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using System.Data.SqlClient;
using System.Linq;

using MySql.Data.MySqlClient;

using Belmeren.Database;

namespace Belmeren.Mivetia.Gantt.Models
{
	/// <summary>
	/// 委託仕入先情報のコレクションクラス
	/// </summary>
	public sealed class Subcontracts
	{
		/// <summary>
		/// 委託仕入先情報のコレクションを作成します。
		/// </summary>
		/// <param name="subcontractName">会社名</param>
		/// <returns>コレクション</returns>
		public static ObservableCollection<Subcontract> Create( string subcontractName = null )
		{
			var collection = new ObservableCollection<Subcontract>( );

			var sql = new StringBuilder( );
			sql.AppendLine( "select  " );
			sql.AppendLine( "	id, " );
			// coalesce replaces nulls with an empty string or zero, so every column except id is
			// never DBNull when read below.
			sql.AppendLine( "	coalesce(subcontract_code, '') as subcontract_code, " );
			sql.AppendLine( "	coalesce(subcontract_name, '') as subcontract_name, " );
			sql.AppendLine( "	coalesce(car_number, '') as car_number, " );
			sql.AppendLine( "	coalesce(driver_name, '') as driver_name," );
			sql.AppendLine( "	coalesce(cellular_tel, '') as cellular_tel, " );
			sql.AppendLine( "	coalesce(client_name, '') as client_name, " );
			sql.AppendLine( "	coalesce(car_type, '') as car_type," );
			sql.AppendLine( "	coalesce(capacity, 0) as capacity " );
			sql.AppendLine( "from m_subcontract_driver " );
			// The where clause and its parameter are guarded by the same test and must stay in
			// step. The name matches anywhere in subcontract_name, and a % or _ inside it still
			// acts as a LIKE wildcard.
			if(!string.IsNullOrEmpty( subcontractName ))
			{
				sql.AppendLine( "where subcontract_name like concat('%', @subcontract_name, '%') " );
			}
			sql.AppendLine( "order by subcontract_code, car_number, driver_name;" );

			DataTable dt = null;
			using (var command = new MySqlCommand( sql.ToString( ) ))
			{
				if (!string.IsNullOrEmpty(subcontractName))
				{
					command.Parameters.AddWithValue( "@subcontract_name", subcontractName );
				}
				using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
				{
					dt = db.GetDataTable( command );
				}
			}
			// Unlike the restraint-time loader, this method catches nothing, so database errors
			// reach the caller.
			foreach (DataRow row in dt.Rows)
			{
				var subcontract = new Subcontract(
					id : row.ToInt32( "id" ),
					companycode : row[ "subcontract_code" ].ToString( ),
					companyname : row[ "subcontract_name" ].ToString( ),
					carNumber : row[ "car_number" ].ToString( ),
					driverName : row[ "driver_name" ].ToString( ),
					cellphone : row[ "cellular_tel" ].ToString( ),
					client : row[ "client_name" ].ToString( ),
					carType : row[ "car_type" ].ToString( ),
					capacity : row.ToDecimal( "capacity" )
				);
				collection.Add( subcontract );
			}
			// Reset empties the DataTable once every object is built; the objects keep their own
			// values.
			dt.Reset( );

			return collection;
		}
		/// <summary>
		/// 仕入先情報を削除します。
		/// </summary>
		/// <param name="deletes">削除対象のコレクション</param>
		/// <param name="db">MySqlFacadeオブジェクト</param>
		private static void Delete( IEnumerable<Subcontract> deletes, MySqlFacade db )
		{
			// A null or empty input returns without running a query; an empty list would otherwise
			// produce "in ()", which MySQL rejects.
			if(deletes == null)
			{
				return;
			}
			if (!deletes.Any())
			{
				return;
			}

			// The integer ids are joined into the statement text, so ids 3 and 7 give "delete from
			// m_subcontract_driver where id in (3,7)", a single statement for all deletions.
			string idexp = string.Join(",", deletes.Select( d => d.Id ));
			using (var command = new MySqlCommand("delete from m_subcontract_driver where id in (" + idexp + ")"))
			{
				db.ExecuteNonQuery(command);
			}
		}
		/// <summary>
		/// 仕入先情報を登録します。
		/// </summary>
		/// <param name="source">登録対象のデータ</param>
		/// <param name="db">MySqlFacadeオブジェクト</param>
		private static void Insert( IEnumerable<Subcontract> source, MySqlFacade db )
		{
			var sql = new StringBuilder( );
			sql.AppendLine( "insert into m_subcontract_driver ( " );
			sql.AppendLine( "    subcontract_code, " );
			sql.AppendLine( "    subcontract_name, " );
			sql.AppendLine( "    car_number, " );
			sql.AppendLine( "    driver_name, " );
			sql.AppendLine( "    cellular_tel, " );
			sql.AppendLine( "    client_name, " );
			sql.AppendLine( "    car_type, " );
			sql.AppendLine( "    capacity " );
			sql.AppendLine( ") values ( " );
			sql.AppendLine( "    @subcontract_code, " );
			sql.AppendLine( "    @subcontract_name, " );
			sql.AppendLine( "    @car_number, " );
			sql.AppendLine( "    @driver_name, " );
			sql.AppendLine( "    @cellular_tel, " );
			sql.AppendLine( "    @client_name, " );
			sql.AppendLine( "    @car_type, " );
			sql.AppendLine( "    @capacity " );
			sql.AppendLine( "); " );
			using (var command = new MySqlCommand(sql.ToString()))
			{
				// Only records with Id zero are inserted; the new id is read back, so a second
				// save updates them rather than inserting them again.
				foreach (var s in source.Where( s => s.Id == 0 ))
				{
					command.Parameters.Clear( );
					command.Parameters.AddWithValue( "@subcontract_code", s.CompanyCode );
					command.Parameters.AddWithValue( "@subcontract_name", s.CompanyName );
					command.Parameters.AddWithValue( "@car_number", s.CarNumber );
					command.Parameters.AddWithValue( "@driver_name", s.DriverName );
					command.Parameters.AddWithValue( "@cellular_tel", s.Cellphone );
					command.Parameters.AddWithValue( "@client_name", s.ClientName );
					command.Parameters.AddWithValue( "@car_type", s.CarType );
					command.Parameters.AddWithValue( "@capacity", s.Capacity );

					db.ExecuteNonQuery( command );
					// LastInsertedId holds the key generated by this insert. Setting Id notifies
					// bindings but, because Id has no origin, does not touch IsModified, so the
					// flag is cleared on the next line.
					s.Id = (int)command.LastInsertedId;
					s.IsModified = false;
				}
			}
		}
		/// <summary>
		/// 仕入先情報を更新します。
		/// </summary>
		/// <param name="source">更新対象のデータ</param>
		/// <param name="db">MySqlFacadeオブジェクト</param>
		private static void Update( IEnumerable<Subcontract> source, MySqlFacade db )
		{
			var sql = new StringBuilder( );
			sql.AppendLine( "update m_subcontract_driver " );
			sql.AppendLine( "set " );
			sql.AppendLine( "    subcontract_code = @subcontract_code, " );
			sql.AppendLine( "    subcontract_name = @subcontract_name, " );
			sql.AppendLine( "    car_number = @car_number, " );
			sql.AppendLine( "    driver_name = @driver_name, " );
			sql.AppendLine( "    cellular_tel = @cellular_tel, " );
			sql.AppendLine( "    client_name = @client_name, " );
			sql.AppendLine( "    car_type = @car_type, " );
			sql.AppendLine( "    capacity = @capacity " );
			sql.AppendLine( "where " );
			sql.AppendLine( "    id = @id " );
			using (var command = new MySqlCommand(sql.ToString()))
			{
				// Only stored rows (nonzero Id) that were edited are written, so unedited rows
				// cost no statement. @id must be added on every pass along with the others,
				// because Clear removes it.
				foreach (var s in source.Where( s => s.Id != 0 && s.IsModified ))
				{
					command.Parameters.Clear( );
					command.Parameters.AddWithValue( "@subcontract_code", s.CompanyCode );
					command.Parameters.AddWithValue( "@subcontract_name", s.CompanyName );
					command.Parameters.AddWithValue( "@car_number", s.CarNumber );
					command.Parameters.AddWithValue( "@driver_name", s.DriverName );
					command.Parameters.AddWithValue( "@cellular_tel", s.Cellphone );
					command.Parameters.AddWithValue( "@client_name", s.ClientName );
					command.Parameters.AddWithValue( "@car_type", s.CarType );
					command.Parameters.AddWithValue( "@capacity", s.Capacity );
					command.Parameters.AddWithValue( "@id", s.Id );

					db.ExecuteNonQuery( command );
					// After the flag is cleared, the record is not written again until a setter
					// marks it modified.
					s.IsModified = false;
				}
			}
		}
		/// <summary>
		/// 仕入先情報を更新します。
		/// </summary>
		/// <param name="source">更新対象のコレクション</param>
		/// <param name="deletes">削除対象のコレクション</param>
		/// <returns></returns>
		public static bool Update( IEnumerable<Subcontract> source, IEnumerable<Subcontract> deletes )
		{
			// ret stays false unless every step and the Commit complete.
			bool ret = false;

			using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
			{
				try
				{
					// All three steps share db, so one Commit covers them. Update skips new
					// records because their Id is still zero, and Insert clears their flag after
					// giving them an id.
					Delete( deletes, db );
					Update( source, db );
					Insert( source, db );

					db.Commit( );
					ret = true;
				}
				catch(MySqlException)
				{
					db.Rollback( );
				}
			}

			return ret;
		}
	}
}
