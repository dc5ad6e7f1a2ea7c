/*
 * Holds one customer group row of m_kaisha_code as a bindable object that validates itself, and
 * reads and writes that table. CustomerGroup raises a change notification per property and keeps a
 * map of error messages per property, exposed through IDataErrorInfo, so a required field reports
 * an error as soon as it is empty. Regist, Update and Delete each come in two forms: one opens a
 * MySqlFacade for the call, and the other uses a facade the caller passes in. CustomerGroups loads
 * every group that is not soft-deleted and soft-deletes a batch of groups in one transaction.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Text;
using MySql.Data.MySqlClient;
using Livet;
using Belmeren.Database;

namespace Belmeren.Mivetia.Master
{
	/// <summary>
	/// Validation state lives in _errors rather than being computed on demand. A message is set or
	/// cleared only when a validated setter sees a changed value, when the constructor seeds it, or
	/// when ExistsCode is set to true.
	/// </summary>
	public sealed class CustomerGroup : NotificationObject, IDataErrorInfo
	{
		string _Address = null;
		string _Code = null;
		bool _ExistsCode = false;
		string _Fax = null;
		bool _IsChecked = false;
		string _Kana = null;
		string _Name = null;
		string _Note = null;
		int _PrefectureId = 0;
		string _PrefectureName = null;
		DateTime _RegistDate = DateTime.MinValue;
		string _RegisterName = null;
		string _SubAddress = null;
		string _Telephone = null;
		DateTime _UpdateDate = DateTime.MinValue;
		string _UpdaterName = null;
		string _Zipcode = null;

		/// <summary>
		/// Maps a property name to its current message. A null value means the property was checked
		/// and passed, and a missing key means it is never checked.
		/// </summary>
		readonly Dictionary<string, string> _errors = new Dictionary<string, string>();

		/// <summary>
		/// Id 0 marks a group not yet stored. Validation runs only inside setters, so without
		/// seeding, a new instance would show no errors for its empty required fields. PrefectureId
		/// starts at 13, the same value CustomerGroups.Create uses for a null juusho1_id.
		/// </summary>
		public CustomerGroup( int id )
		{
			this.Id = id;

			if( id == 0 )
			{
				this.PrefectureId = 13;

				_errors[ "Address" ] = "住所が設定されていません。";
				_errors[ "Code" ] = "コードが設定されていません。";
				_errors[ "Kana" ] = "顧客グループ名カナが設定されていません。";
				_errors[ "Name" ] = "顧客グループ名が設定されていません。";
				_errors[ "Telephone" ] = "電話番号が設定されていません。";
				_errors["Zipcode"] = "郵便番号が設定されていません。";
			}
		}

		public string Address
		{
			get { return _Address ?? ""; }
			set
			{
				// Assigning the current value returns before revalidating or notifying. The
				// comparison uses the raw field while the getter maps null to "", so assigning ""
				// to a null field still runs validation.
				if( _Address == value ) { return; }
				_Address = value;

				if( string.IsNullOrEmpty( _Address ) ) { _errors[ "Address" ] = "住所が設定されていません。"; }
				else { _errors[ "Address" ] = null; }

				RaisePropertyChanged( "Address" );
			}
		}

		public string Code
		{
			get { return _Code ?? ""; }
			set
			{
				if( _Code == value ) { return; }
				_Code = value;

				if( string.IsNullOrEmpty( _Code ) ) { _errors[ "Code" ] = "コードが設定されていません。"; }
				else { _errors[ "Code" ] = null; }

				RaisePropertyChanged( "Code" );
			}
		}

		/// <summary>
		/// Regist and Update set this from their duplicate-code query. Setting it to true replaces
		/// the Code message and raises a change for Code so bound views re-read it. Setting it to
		/// false clears nothing, so the duplicate message stays until Code is assigned a different
		/// value.
		/// </summary>
		public bool ExistsCode
		{
			get { return _ExistsCode; }
			private set
			{
				_ExistsCode = value;
				if( _ExistsCode ) { _errors[ "Code" ] = "指定した顧客グループコードはすでに使われています。"; RaisePropertyChanged( "Code" ); }
			}
		}

		public string Fax
		{
			get { return _Fax ?? ""; }
			set
			{
				if( _Fax == value ) { return; }
				_Fax = value;
				RaisePropertyChanged( "Fax" );
			}
		}

		public int Id
		{
			get; private set;
		}

		public bool IsChecked
		{
			get { return _IsChecked; }
			set
			{
				if( _IsChecked == value ) { return; }
				_IsChecked = value;
				RaisePropertyChanged( "IsChecked" );
			}
		}

		public bool IsDeleted
		{
			get; set;
		}

		public string Kana
		{
			get { return _Kana ?? ""; }
			set
			{
				if( _Kana == value ) { return; }
				_Kana = value;

				if( string.IsNullOrEmpty( _Kana ) ) { _errors[ "Kana" ] = "顧客グループ名カナが設定されていません。"; }
				else { _errors[ "Kana" ] = null; }

				RaisePropertyChanged( "Kana" );
			}
		}

		public string Name
		{
			get { return _Name ?? ""; }
			set
			{
				if( _Name == value ) { return; }
				_Name = value;

				if( string.IsNullOrEmpty( _Name ) ) { _errors[ "Name" ] = "顧客グループ名が設定されていません。"; }
				else { _errors[ "Name" ] = null; }

				RaisePropertyChanged( "Name" );
			}
		}

		public string Note
		{
			get { return _Note ?? ""; }
			set
			{
				if( _Note == value ) { return; }
				_Note = value;
				RaisePropertyChanged( "Note" );
			}
		}

		public int PrefectureId
		{
			get { return _PrefectureId; }
			set
			{
				if( _PrefectureId == value ) { return; }
				_PrefectureId = value;
				RaisePropertyChanged( "PrefectureId" );
			}
		}

		/// <summary>
		/// Unlike the address, name and contact getters, this one and RegisterName and UpdaterName
		/// return the raw field, so they can yield null.
		/// </summary>
		public string PrefectureName
		{
			get { return _PrefectureName; }
			set
			{
				if( _PrefectureName == value ) { return; }
				_PrefectureName = value;
				RaisePropertyChanged( "PrefectureName" );
			}
		}

		public DateTime RegistDate
		{
			get { return _RegistDate; }
			set
			{
				if( _RegistDate == value ) { return; }
				_RegistDate = value;
				RaisePropertyChanged( "RegistDate" );
			}
		}

		public string RegisterName
		{
			get { return _RegisterName; }
			set
			{
				if( _RegisterName == value ) { return; }
				_RegisterName = value;
				RaisePropertyChanged( "RegisterName" );
			}
		}

		public string SubAddress
		{
			get { return _SubAddress ?? ""; }
			set
			{
				if( _SubAddress == value ) { return; }
				_SubAddress = value;
				RaisePropertyChanged( "SubAddress" );
			}
		}

		public string Telephone
		{
			get { return _Telephone ?? ""; }
			set
			{
				if( _Telephone == value ) { return; }
				_Telephone = value;
				RaisePropertyChanged( "Telephone" );

				if( string.IsNullOrEmpty( _Telephone ) ) { _errors[ "Telephone" ] = "電話番号が設定されていません。"; }
				else { _errors[ "Telephone" ] = null; }
			}
		}

		public DateTime UpdateDate
		{
			get { return _UpdateDate; }
			set
			{
				if( _UpdateDate == value ) { return; }
				_UpdateDate = value;
				RaisePropertyChanged( "UpdateDate" );
			}
		}
 
		public string UpdaterName
		{
			get { return _UpdaterName; }
			set
			{
				if( _UpdaterName == value ) { return; }
				_UpdaterName = value;
				RaisePropertyChanged( "UpdaterName" );
			}
		}

		public string Zipcode
		{
			get { return _Zipcode ?? ""; }
			set
			{
				if( _Zipcode == value ) { return; }
				_Zipcode = value;

				if( string.IsNullOrEmpty( _Zipcode ) ) { _errors[ "Zipcode" ] = "郵便番号が設定されていません。"; }
				else { _errors[ "Zipcode" ] = null; }

				RaisePropertyChanged( "Zipcode" );
			}
		}

		/// <summary>
		/// Joins every non-empty message in dictionary order, each followed by a newline, and
		/// returns "" when every checked property passes. For example, with only Name and Zipcode
		/// missing it returns those two messages on two lines.
		/// </summary>
		public string Error {
			get {
				var s = "";

				foreach( var err in _errors )
				{
					if( !string.IsNullOrEmpty( err.Value ) ) { s += err.Value + "\n"; }
				}

				return s;
			}
		}

		/// <summary>
		/// Returns null both for a property that passed and for one with no entry, such as Fax,
		/// because TryGetValue leaves msg null when the key is absent.
		/// </summary>
		public string this[ string propertyName ]
		{
			get
			{
				string msg;
				_errors.TryGetValue( propertyName, out msg );
				return msg;
			}
		}

		/// <summary>
		/// Opens a facade only for this call and disposes it afterwards, while the overload below
		/// does the work.
		/// </summary>
		public bool Delete( int operatorId)
		{
			var res = false;

			using (MySqlFacade db = MySqlFacade.Create( ConnectionInfo.ConnectionString ))
			{
				res = this.Delete( db, operatorId );
			}

			return res;
		}

		/// <summary>
		/// Marks the row deleted instead of removing it, and stamps the time and the operator. It
		/// returns true once the statement has run, whether or not any row matched Id. An exception
		/// from the facade propagates instead of yielding false.
		/// </summary>
		public bool Delete( MySqlFacade db, int operatorId )
		{
			var res = false;
			var sql = new StringBuilder();

			DbModule.SetMethodAndDatabaseName( sql, System.Reflection.MethodBase.GetCurrentMethod() );
			sql.AppendLine( "update m_kaisha_code mkc " );
			sql.AppendLine( "	set " );
			sql.AppendLine( "		mkc.sakujo_flg = 1, " );
			sql.AppendLine( "		mkc.update_date = now(), " );
			sql.AppendLine( "		mkc.update_operator_id = @operator_id " );
			sql.AppendLine( "	where  " );
			sql.AppendLine( "		mkc.id = @kaisha_id; " );

			using( var cmd = new MySqlCommand( sql.ToString() ) )
			{
				cmd.Parameters.AddWithValue( "@kaisha_id", Id );
				cmd.Parameters.AddWithValue( "@operator_id", operatorId );
				db.ExecuteNonQuery( cmd );

				res = true;
			}

			return res;
		}

		public bool Regist( int operatorId )
		{
			bool res = false;

			using (MySqlFacade db = MySqlFacade.Create( ConnectionInfo.ConnectionString ))
			{
				res = this.Regist( db, operatorId );
			}

			return res;
		}

		/// <summary>
		/// Checks that no row that is not soft-deleted already uses Code. If one does, it sets
		/// ExistsCode and returns false without inserting. Otherwise it inserts a row stamped with
		/// now() as both registration and update time and returns true. Id keeps its old value and
		/// is not given the new row's key.
		/// </summary>
		public bool Regist( MySqlFacade db, int operatorId )
		{
			bool res = false;
			StringBuilder sql = new StringBuilder();

			DbModule.SetMethodAndDatabaseName( sql, System.Reflection.MethodBase.GetCurrentMethod() );
			sql.AppendLine( "insert into m_kaisha_code ( " );
			sql.AppendLine( "	kaisha_code, " );
			sql.AppendLine( "	kaisha_mei, " );
			sql.AppendLine( "	kaisha_mei_kana, " );
			sql.AppendLine( "	yuubin_bangou, " );
			sql.AppendLine( "	juusho1_id, " );
			sql.AppendLine( "	juusho2, " );
			sql.AppendLine( "	juusho3, " );
			sql.AppendLine( "	tel, " );
			sql.AppendLine( "	fax, " );
			sql.AppendLine( "	bikou, " );
			sql.AppendLine( "	regist_date, " );
			sql.AppendLine( "	regist_operator_id, " );
			sql.AppendLine( "	update_date, " );
			sql.AppendLine( "	update_operator_id, " );
			sql.AppendLine( "	current_flg, " );
			sql.AppendLine( "	begin_date, " );
			sql.AppendLine( "	end_date) " );
			sql.AppendLine( "values ( " );
			sql.AppendLine( "	@kaisha_code, " );
			sql.AppendLine( "	@kaisha_mei, " );
			sql.AppendLine( "	@kaisha_mei_kana, " );
			sql.AppendLine( "	@yuubin_bangou, " );
			sql.AppendLine( "	@juusho1_id, " );
			sql.AppendLine( "	@juusho2, " );
			sql.AppendLine( "	@juusho3, " );
			sql.AppendLine( "	@tel, " );
			sql.AppendLine( "	@fax, " );
			sql.AppendLine( "	@bikou, " );
			sql.AppendLine( "	now(), " );
			sql.AppendLine( "	@operator_id, " );
			sql.AppendLine( "	now(), " );
			sql.AppendLine( "	@operator_id, " );
			// current_flg and the begin and end dates are fixed literals here, not values taken
			// from this object.
			sql.AppendLine( "	1, " );
			sql.AppendLine( "	'2000-01-01 00:00', " );
			sql.AppendLine( "	'9999-12-31 23:59'); " );
			// Cleared first so a duplicate flag left from an earlier attempt does not decide this
			// one.
			this.ExistsCode = false;

			// Soft-deleted rows are ignored, so a code freed by a soft delete can be used again.
			// The count and the insert run as separate statements.
			using( var cmd2 = new MySqlCommand( "select count(*) from m_kaisha_code where kaisha_code = @kaisha_code and sakujo_flg = 0;" ) )
			{
				cmd2.Parameters.AddWithValue( "@kaisha_code", Code );

				if( Convert.ToInt32( db.ExecuteScalar( cmd2 ) ) > 0 )
				{
					this.ExistsCode = true;
					return false;
				}
			}

			using( var cmd = new MySqlCommand( sql.ToString() ) )
			{
				cmd.Parameters.AddWithValue( "@kaisha_code", Code );
				cmd.Parameters.AddWithValue( "@kaisha_mei", Name );
				cmd.Parameters.AddWithValue( "@kaisha_mei_kana", Kana );
				cmd.Parameters.AddWithValue( "@yuubin_bangou", Zipcode );
				cmd.Parameters.AddWithValue( "@juusho1_id", PrefectureId );
				cmd.Parameters.AddWithValue( "@juusho2", Address );
				cmd.Parameters.AddWithValue( "@juusho3", SubAddress );
				cmd.Parameters.AddWithValue( "@tel", Telephone );
				cmd.Parameters.AddWithValue( "@fax", Fax );
				cmd.Parameters.AddWithValue( "@bikou", Note );
				cmd.Parameters.AddWithValue( "@operator_id", operatorId );

				db.ExecuteNonQuery( cmd );
				res = true;
			}

			return res;
		}

		public bool Update( int operatorId )
		{
			bool ret = false;

			using (MySqlFacade db = MySqlFacade.Create( ConnectionInfo.ConnectionString ))
			{
				ret = this.Update( db, operatorId );
			}

			return ret;
		}

		/// <summary>
		/// Returns false in two cases. In the first, another row that is not soft-deleted already
		/// uses Code, and ExistsCode is set. In the second, no row matched both Id and the
		/// UpdateDate loaded with this object, so the row was saved elsewhere since it was read.
		/// </summary>
		public bool Update( MySqlFacade db, int operatorId )
		{
			int msr = 0;

			ExistsCode = false;

			// The id != @group_id test excludes this group's own row, so saving without changing
			// Code is not counted as a duplicate.
			using( var cmd = new MySqlCommand( "select count(*) from m_kaisha_code where id != @group_id and kaisha_code = @kaisha_code and sakujo_flg = 0;" ) )
			{
				cmd.Parameters.AddWithValue( "@group_id", Id );
				cmd.Parameters.AddWithValue( "@kaisha_code", Code );

				if( Convert.ToInt32( db.ExecuteScalar( cmd ) ) != 0 )
				{
					ExistsCode = true;
					return false;
				}
			}

			var sql = new StringBuilder();

			DbModule.SetMethodAndDatabaseName( sql, System.Reflection.MethodBase.GetCurrentMethod() );
			sql.AppendLine( "update m_kaisha_code " );
			sql.AppendLine( "set " );
			sql.AppendLine( "	kaisha_code = @kaisha_code, " );
			sql.AppendLine( "	kaisha_mei = @kaisha_mei, " );
			sql.AppendLine( "	kaisha_mei_kana = @kaisha_mei_kana, " );
			sql.AppendLine( "	yuubin_bangou = @yuubin_bangou, " );
			sql.AppendLine( "	juusho1_id = @juusho1_id, " );
			sql.AppendLine( "	juusho2 = @juusho2, " );
			sql.AppendLine( "	juusho3 = @juusho3, " );
			sql.AppendLine( "	tel = @tel, " );
			sql.AppendLine( "	fax = @fax, " );
			sql.AppendLine( "	bikou = @bikou, " );
			sql.AppendLine( "	update_date = now(), " );
			sql.AppendLine( "	update_operator_id = @operator_id " );
			// Matching on update_date makes this an optimistic check, and zero rows change if
			// another save has stamped a newer update_date. The row's update_date becomes now()
			// while this object keeps the loaded UpdateDate, so a later Update from the same
			// object matches no row until it is reloaded.
			sql.AppendLine( "where id = @group_id and update_date = @update_date; " );

			using( var cmd = new MySqlCommand( sql.ToString() ) )
			{
				cmd.Parameters.AddWithValue( "@group_id", Id );
				cmd.Parameters.AddWithValue( "@kaisha_code", Code );
				cmd.Parameters.AddWithValue( "@kaisha_mei", Name );
				cmd.Parameters.AddWithValue( "@kaisha_mei_kana", Kana );
				cmd.Parameters.AddWithValue( "@yuubin_bangou", Zipcode );
				cmd.Parameters.AddWithValue( "@juusho1_id", PrefectureId );
				cmd.Parameters.AddWithValue( "@juusho2", Address );
				cmd.Parameters.AddWithValue( "@juusho3", SubAddress );
				cmd.Parameters.AddWithValue( "@tel", Telephone );
				cmd.Parameters.AddWithValue( "@fax", Fax );
				cmd.Parameters.AddWithValue( "@bikou", Note );
				cmd.Parameters.AddWithValue( "@operator_id", operatorId );
				cmd.Parameters.AddWithValue( "@update_date", UpdateDate );

				msr = db.ExecuteNonQuery( cmd );
			}

			return msr != 0;
		}
	}

	public static class CustomerGroups
	{
		/// <summary>
		/// Each row is built through the public setters, so messages come from the loaded values: a
		/// stored empty code, name, kana, zipcode, address or telephone shows its error at once.
		/// ExistsCode starts false for every loaded group.
		/// </summary>
		public static System.Collections.ObjectModel.ObservableCollection<CustomerGroup> Create()
		{
			var groups = new System.Collections.ObjectModel.ObservableCollection<CustomerGroup>();

			var sql = new StringBuilder();
			sql.AppendLine( "select " );
			sql.AppendLine( "	mkc.id, " );
			sql.AppendLine( "	coalesce(mkc.kaisha_code, '') as kaisha_code, " );
			sql.AppendLine( "	coalesce(mkc.kaisha_mei, '') as kaisha_mei, " );
			sql.AppendLine( "	coalesce(mkc.kaisha_mei_kana, '') as kaisha_mei_kana, " );
			sql.AppendLine( "	coalesce(mkc.yuubin_bangou, '') as yuubin_bangou, " );
			// A null prefecture falls back to 13, the same default a new CustomerGroup uses.
			sql.AppendLine( "	coalesce(mkc.juusho1_id, 13) as juusho1_id, " );
			sql.AppendLine( "	coalesce(mkc.juusho2, '') as juusho2, " );
			sql.AppendLine( "	coalesce(mkc.juusho3, '') as juusho3, " );
			sql.AppendLine( "	coalesce(mkc.tel, '') as tel, " );
			sql.AppendLine( "	coalesce(mkc.fax, '') as fax, " );
			sql.AppendLine( "	coalesce(mkc.bikou, '') as bikou, " );
			sql.AppendLine( "	coalesce(mkc.sakujo_flg, 0) as sakujo_flg, " );
			sql.AppendLine( "	coalesce(mkc.regist_date, '') as regist_date, " );
			sql.AppendLine( "	coalesce(morg.operator_mei, '') as regist_operator_name, " );
			sql.AppendLine( "	coalesce(mkc.update_date, '') as update_date, " );
			sql.AppendLine( "	coalesce(moup.operator_mei, '') as update_operator_name " );
			sql.AppendLine( "from " );
			sql.AppendLine( "	m_kaisha_code as mkc " );
			sql.AppendLine( "	    left join m_operator morg " );
			sql.AppendLine( "	        on mkc.regist_operator_id = morg.id " );
			sql.AppendLine( "	    left join m_operator moup " );
			sql.AppendLine( "	        on mkc.update_operator_id = moup.id " );
			sql.AppendLine( "where " );
			sql.AppendLine( "	mkc.sakujo_flg = 0 " );
			sql.AppendLine( "order by kaisha_code; " );

			System.Data.DataTable dt = null;

			using( var cmd = new MySql.Data.MySqlClient.MySqlCommand( sql.ToString() ) )
			{
				using (MySqlFacade db = MySqlFacade.Create( ConnectionInfo.ConnectionString ))
				{
					dt = db.GetDataTable( cmd );
				}
			}

			foreach( DataRow r in dt?.Rows )
			{
				var g = new CustomerGroup( r.ToInt32( "id" ) ) {
					Code = r[ "kaisha_code" ].ToString()
					,Name = r[ "kaisha_mei" ].ToString()
					,Kana = r[ "kaisha_mei_kana" ].ToString()
					,Zipcode = r[ "yuubin_bangou" ].ToString()
					,PrefectureId = r.ToInt32( "juusho1_id" )
					,Address = r[ "juusho2" ].ToString()
					,SubAddress = r[ "juusho3" ].ToString()
					,Telephone = r[ "tel" ].ToString()
					,Fax = r[ "fax" ].ToString()
					,Note = r[ "bikou" ].ToString()
					,RegistDate = r.ToDateTime( "regist_date" )
					,RegisterName = r[ "regist_operator_name" ].ToString()
					,UpdateDate = r.ToDateTime( "update_date" )
					,UpdaterName = r[ "update_operator_name" ].ToString()
				};

				groups.Add( g );
			}

			// Clears the table once every row has been copied into a CustomerGroup.
			dt?.Reset();

			return groups;
		}

		/// <summary>
		/// Soft-deletes each group on one facade, reusing a single command whose parameters are
		/// rebound per group. If any update throws, Rollback runs and the exception is rethrown.
		/// Commit is reached only after every update has run, and an empty sequence commits with no
		/// changes.
		/// </summary>
		public static void Delete( IEnumerable<CustomerGroup> groups, int operatorId )
		{
			var sql = new StringBuilder();

			sql.AppendLine("update m_kaisha_code mkc ");
			sql.AppendLine("	set ");
			sql.AppendLine("		mkc.sakujo_flg = 1, ");
			sql.AppendLine("		mkc.update_date = now(), ");
			sql.AppendLine("		mkc.update_operator_id = @operator_id ");
			sql.AppendLine("	where  ");
			sql.AppendLine("		mkc.id = @kaisha_id; ");

			using( var cmd = new MySqlCommand( sql.ToString() ) )
			{
				using (MySqlFacade db = MySqlFacade.Create( ConnectionInfo.ConnectionString ))
				{
					try
					{
						foreach( var g in groups )
						{
							// Without Clear, each pass would add a second @kaisha_id and
							// @operator_id to the reused command.
							cmd.Parameters.Clear();
							cmd.Parameters.AddWithValue( "@kaisha_id", g.Id );
							cmd.Parameters.AddWithValue( "@operator_id", operatorId );
							db.ExecuteNonQuery( cmd );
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
