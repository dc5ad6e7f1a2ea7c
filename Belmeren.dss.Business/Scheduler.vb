' Models one customer row of an order slip's schedule: planned, arrival and finish dates, a
' receiver, a reserve flag, sex and sign type, with change notification through Livet. Create runs
' the parameterized query from GetCustomerSchedule through MySqlFacade. It copies the first row
' straight into the backing fields, so loading raises no PropertyChanged. The Receiver and Reserve
' setters never notify, unlike the other setters. ScheduleExtensions reads the three dates to tell
' whether each step has been recorded.
Imports System.Text
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Imports Belmeren.Tools.Utilities
Imports Belmeren.dss.Business.ItemDef

Public NotInheritable Class Scheduler
	Inherits Livet.NotificationObject

	Private _ArrivalDate As Date?
	Private _FinishDate As Date? = Nothing
	Private _Receiver As String = ""
	Private _Reserve As Integer = 0
	Private _ScheduledDate As Date? = Nothing
	Private _Sex As ItemDef.Sex
	Private _Sign As SignTypes

	''' <summary>
	''' The defaults go through the setters, so Sex and Sign notify only if Male or Seal differ from
	''' the enums' zero value.
	''' </summary>
	Public Sub New()
		Sex = ItemDef.Sex.Male
		Sign = ItemDef.SignTypes.Seal
	End Sub

	Public Property ArrivalDate As Date?
		Get
			Return _ArrivalDate
		End Get
		Set(value As Date?)
			' When either side is Nothing, the lifted comparison gives Nothing. Clearing an
			' already-empty date therefore still assigns and notifies. FinishDate and
			' ScheduledDate behave the same way.
			If Not (_ArrivalDate = value).GetValueOrDefault() Then
				_ArrivalDate = value
				RaisePropertyChanged("ArrivalDate")
			End If
		End Set
	End Property

	Public Property FinishDate As Date?
		<DebuggerNonUserCode()>
		Get
			Return _FinishDate
		End Get
		Set(value As Date?)
			If Not (_FinishDate = value).GetValueOrDefault() Then
				_FinishDate = value
				RaisePropertyChanged("FinishDate")
			End If
		End Set
	End Property

	Public Property Receiver As String
		<DebuggerNonUserCode()>
		Get
			Return _Receiver
		End Get
		Set(value As String)
			' The new value is stored without raising PropertyChanged; Reserve behaves the same
			' way.
			If Not Object.Equals(_Receiver, value) Then
				_Receiver = value
			End If
		End Set
	End Property

	Public Property Reserve As Integer
		<DebuggerNonUserCode()>
		Get
			Return _Reserve
		End Get
		Set(value As Integer)
			If _Reserve <> value Then
				_Reserve = value
			End If
		End Set
	End Property

	Public Property ScheduledDate As Date?
		Get
			Return _ScheduledDate
		End Get
		Set(value As Date?)
			If Not (_ScheduledDate = value).GetValueOrDefault() Then
				_ScheduledDate = value
				RaisePropertyChanged("ScheduledDate")
			End If
		End Set
	End Property

	Public Property Sex As ItemDef.Sex
		<DebuggerNonUserCode()>
		Get
			Return _Sex
		End Get
		Set(value As ItemDef.Sex)
			If _Sex <> value Then
				_Sex = value
				RaisePropertyChanged("Sex")
			End If
		End Set
	End Property

	Public Property Sign As SignTypes
		<DebuggerNonUserCode()>
		Get
			Return _Sign
		End Get
		Set(value As SignTypes)
			If _Sign <> value Then
				_Sign = value
				RaisePropertyChanged("Sign")
			End If
		End Set
	End Property

	''' <summary>
	''' Dates, Receiver and Reserve are reset silently through their fields. Sex and Sign go through
	''' their setters and notify if they change.
	''' </summary>
	Public Sub Clear()
		_ArrivalDate = Nothing
		_FinishDate = Nothing
		_Receiver = ""
		_Reserve = 0
		_ScheduledDate = Nothing
		Sex = ItemDef.Sex.Male
		Sign = SignTypes.Seal
	End Sub

	''' <summary>
	''' Returns Nothing when no row matches, or after a MySqlException has been shown in a message
	''' box. Any other exception is rethrown unchanged.
	''' </summary>
	Public Shared Function Create( ByVal orderId As Integer, ByVal customerId As Integer, ByVal orderNo As Integer ) As Scheduler
		Dim schedule As Scheduler = Nothing
		Try
			Dim _dt As DataTable = Nothing
			Using f As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
				_dt = f.GetDataTable(GetCustomerSchedule(orderId, customerId, orderNo))
			End Using

			' A Nothing table makes the comparison Nothing, which If treats as False. If several
			' rows match, only the first is read.
			If ( _dt?.Rows.Count > 0 ) Then
				With _dt?.Rows(0)
					schedule = New Scheduler
					' The query does not coalesce the date columns, so each one is checked for
					' DBNull before conversion.
					If IsDBNull( .Item("yotei_date") ) Then
						schedule._ScheduledDate = Nothing
					Else
						schedule._ScheduledDate = .ToDateTime( "yotei_date" )
					End If
					If isDBNull( .Item("arrival_date") ) Then
						schedule._ArrivalDate = Nothing
					Else
						schedule._ArrivalDate = .ToDateTime( "arrival_date" )
					End If
					If isDBNull( .Item("kanryou_date") ) Then
						schedule._FinishDate = Nothing
					Else
						schedule._FinishDate = .ToDateTime( "kanryou_date" )
					End If
					' The query coalesces receiver, reserve, sign and sex to '' or 0, so these
					' reads need no DBNull check. A null sex or sign becomes enum value 0.
					schedule._Receiver = .Item( "receipt_person" ).ToString
					schedule._Reserve = .ToInt32( "reserve_flg" )
					schedule._Sex = CType(.Item( "sex_id" ), ItemDef.Sex)
					schedule._Sign = CType(.Item( "sign_id" ), ItemDef.SignTypes)
				End With
			End If
			if( _dt isNot Nothing ) Then
				_dt.reset
			End if
		Catch ex As MySqlException
			' A temporary TopMost owner keeps the error box above other windows. The owner is
			' disposed after the box closes.
			Using owner As New Windows.Forms.Form With {.TopMost = True}
				MessageBox.Show(owner,
				                String.Format(Message.MessageText.ErrorDatabaseSelect, ex.Message),
				                "belmeren.dss.Business.Scheduler.Create",
				                MessageBoxButtons.OK, MessageBoxIcon.Error)
			End Using
		Catch
			Throw
		End Try
		Return schedule
	End Function

	''' <summary>
	''' Builds the query but does not run it. The three values are bound as named parameters and are
	''' never spliced into the SQL text.
	''' </summary>
	private Shared Function GetCustomerSchedule( orderId As Integer, customerId As Integer, orderNo As Integer ) As MySqlCommand
		Dim sql As New StringBuilder
		DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)
		sql.AppendLine( "select " )
		sql.AppendLine( "	denpyou_id, " )
		sql.AppendLine( "	kokyaku_id, " )
		sql.AppendLine( "	order_no, " )
		sql.AppendLine( "	yotei_date, " )
		sql.AppendLine( "	coalesce( reserve_flg, 0 ) as reserve_flg, " )
		' The MySQL line comment ends at the newline that AppendLine adds, so the next column is
		' unaffected.
		sql.AppendLine( "	-- 2014/08/19 到着日時を追加 " )
		' A finished row with no arrival time reports its finish time as its arrival. For loaded
		' schedules, HasArrival is therefore true whenever HasFinish is.
		sql.AppendLine( "	case when (kanryou_date is not null) and (arrival_date is null) then " )
		sql.AppendLine( "                     kanryou_date else arrival_date end as arrival_date, " )
		sql.AppendLine( "	kanryou_date, " )
		sql.AppendLine( "	coalesce( receipt_person, '' ) as receipt_person, " )
		sql.AppendLine( "	coalesce( sign_id, 0 ) as sign_id, " )
		sql.AppendLine( "	coalesce( sex_id,  0 ) as sex_id " )
		sql.AppendLine( "from " )
		sql.AppendLine( "	d_denpyou_kokyaku " )
		sql.AppendLine( "where denpyou_id = @denpyou_id " )
		sql.AppendLine( "and   kokyaku_id = @kokyaku_id " )
		sql.AppendLine( "and   order_no   = @order_no " )

		Dim cmd As New MySqlCommand( sql.ToString() )
		cmd.Parameters.AddWithValue( "denpyou_id", orderId )
		cmd.Parameters.AddWithValue( "kokyaku_id", customerId )
		cmd.Parameters.AddWithValue( "order_no", orderNo )
		return cmd
	End Function
End Class
