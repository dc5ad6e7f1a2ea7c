' Saves a regular (standing) delivery and its customer links to MySQL, either as a new b_teikibin
' row or as an update of an existing one. Regist and Update share one flow inside a single
' transaction: register the order's customers, write the b_teikibin row, then insert one
' b_teikibin_kokyaku row each for client, receipt, deliver, every stopover and account. The
' regular row must be written first, because each customer-link insert takes its teikibin_id from
' _regular.RegularId. Any failure rolls everything back, and an exception also shows an error
' dialog. Both methods return True only after a commit.
Imports System.Data
Imports System.Text
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Imports Belmeren.Tools.Utilities
Imports Belmeren.Tools.Utilities.Message

Public NotInheritable Class RegularRegister
    Inherits OrderRegister

#Region " 変数部 "

    ''' <summary>常駐便</summary>
    Private ReadOnly _regular As Regular

    ''' <summary>荷受時間（常駐便）</summary>
    Private _startTime As String = "0000"
    ''' <summary>荷渡時間（常駐便）</summary>
    Private _endTime As String = "0000"

#End Region

#Region "生成"

    ''' <summary>
    ''' Passes the same Regular to the base class and keeps its own typed reference, which every
    ''' query builder below reads its parameter values from.
    ''' </summary>
    Public Sub New(ByRef regular As Regular)
        MyBase.New(regular)
        Me._regular = regular
    End Sub

#End Region

#Region "公開プロパティ"

    ''' <summary>
    ''' Time stored as yotei_time on the deliver customer row. It starts as "0000" until a caller
    ''' sets it, and it is separate from the start_time and end_time columns of b_teikibin.
    ''' </summary>
    Public Property EndTime() As String
        Get
            Return _endTime
        End Get
        Set(ByVal value As String)
            If Not Object.Equals(_endTime, value) Then
                _endTime = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Time stored as yotei_time on the client, receipt and account customer rows. It starts as
    ''' "0000", and it is separate from _regular.BeginTime, which feeds the start_time column.
    ''' </summary>
    Public Property StartTime() As String
        Get
            Return _startTime
        End Get
        Set(ByVal value As String)
            If Not Object.Equals(_startTime, value) Then
                _startTime = value
            End If
        End Set
    End Property

#End Region

#Region "公開関数"

    ''' <summary>
    ''' Builds a parameterized insert for one b_teikibin row from the current _regular values. It
    ''' only builds the command; RegistRegular runs it and reads back the generated id. The column
    ''' list and the value list must stay in the same order, since the insert maps them by position.
    ''' </summary>
    Public Function GetInsertQuery(ByVal operatorId As Integer) As MySqlCommand

        Dim sql As StringBuilder = New StringBuilder

        ' DbModule is given the builder and the current method before any SQL text is appended, so
        ' whatever it writes comes ahead of the statement.
        Call DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())

        sql.AppendLine("insert into b_teikibin ")
        sql.AppendLine("( ")
        sql.AppendLine("	-- 伝票共通 ")
        sql.AppendLine("	client_id, ")
        sql.AppendLine("	client_tantousha_mei, ")
        sql.AppendLine("	account_id, ")
        sql.AppendLine("	account_tantousha_mei, ")
        sql.AppendLine("	teikibin_shubetu_id, ")
        sql.AppendLine("	pattern_id, ")
        sql.AppendLine("	rider_tsuuchi_flg, ")
        sql.AppendLine("	denpyou_bikou, ")
        sql.AppendLine("	seikyuu_bikou, ")
        sql.AppendLine("	regist_date, ")
        sql.AppendLine("	regist_operator_id, ")
        sql.AppendLine("	update_date, ")
        sql.AppendLine("	update_operator_id, ")
        sql.AppendLine("	-- 定期便 ")
        sql.AppendLine("	title, ")
        sql.AppendLine("	contract_begin_date, ")
        sql.AppendLine("	contract_end_date, ")
        sql.AppendLine("	distance, ")
        sql.AppendLine("	price, ")
        sql.AppendLine("	discount, ")
        sql.AppendLine("	youbi, ")
        sql.AppendLine("	-- 常駐便 ")
        sql.AppendLine("	rider_id, ")
        sql.AppendLine("   rider_type, ")
        sql.AppendLine("   rider_price, ")
        sql.AppendLine("	start_time, ")
        sql.AppendLine("	end_time ")
        sql.AppendLine(")  ")
        sql.AppendLine("-- INSERT VALUES ")
        sql.AppendLine("value ( ")
        sql.AppendLine("	-- 伝票共通 ")
        sql.AppendLine("	@client_id, ")
        sql.AppendLine("	@client_person, ")
        sql.AppendLine("	@account_id, ")
        sql.AppendLine("	@account_person, ")
        sql.AppendLine("	@teikibin_shubetu_id, ")
        sql.AppendLine("	@pattern_id, ")
        sql.AppendLine("	@rider_tsuuchi_flg, ")
        sql.AppendLine("	@denpyou_bikou, ")
        sql.AppendLine("	@seikyuu_bikou, ")
        ' Both the registration date and the update date come from the server clock at insert
        ' time, so a new row starts with the two equal.
        sql.AppendLine("	NOW(), ")
        ' The one @operator_id parameter fills both regist_operator_id and update_operator_id.
        sql.AppendLine("	@operator_id, ")
        sql.AppendLine("	NOW(), ")
        sql.AppendLine("	@operator_id, ")
        sql.AppendLine("	-- 定期便 ")
        sql.AppendLine("	@title, ")
        sql.AppendLine("	@begin_date, ")
        sql.AppendLine("	@end_date, ")
        sql.AppendLine("	@distance, ")
        sql.AppendLine("	@price, ")
        sql.AppendLine("	@discount, ")
        sql.AppendLine("	@youbi, ")
        sql.AppendLine("	-- 常駐便 ")
        sql.AppendLine("	@rider_id, ")
        sql.AppendLine("	@rider_type, ")
        sql.AppendLine("	@rider_price, ")
        sql.AppendLine("	@start_time, ")
        sql.AppendLine("	@end_time ")
        sql.AppendLine(") ")

        ' SQLコマンド
        Dim sqlCommand As New MySqlCommand(sql.ToString)
        ' パラメータを設定する
        sqlCommand.Parameters.AddWithValue("@client_id", _regular.ClientId)
        sqlCommand.Parameters.AddWithValue("@client_person", _regular.ClientPerson)
        sqlCommand.Parameters.AddWithValue("@account_id", _regular.AccountId)
        sqlCommand.Parameters.AddWithValue("@account_person", _regular.AccountPerson)
        sqlCommand.Parameters.AddWithValue("@teikibin_shubetu_id", _regular.SlipType)
        sqlCommand.Parameters.AddWithValue("@pattern_id", _regular.PatternId)
        sqlCommand.Parameters.AddWithValue("@rider_tsuuchi_flg", _regular.DriverNoticeFlag)
        sqlCommand.Parameters.AddWithValue("@denpyou_bikou", _regular.OrderNote)
        sqlCommand.Parameters.AddWithValue("@seikyuu_bikou", _regular.AccountNote)
        sqlCommand.Parameters.AddWithValue("@operator_id", operatorId)
        sqlCommand.Parameters.AddWithValue("@title", _regular.Title)
        sqlCommand.Parameters.AddWithValue("@begin_date", _regular.BeginDate)
        sqlCommand.Parameters.AddWithValue("@end_date", _regular.EndDate)
        sqlCommand.Parameters.AddWithValue("@distance", _regular.Distance)
        sqlCommand.Parameters.AddWithValue("@price", _regular.Price)
        sqlCommand.Parameters.AddWithValue("@discount", _regular.Discount)
        sqlCommand.Parameters.AddWithValue("@youbi", _regular.Week)
        sqlCommand.Parameters.AddWithValue("@rider_id", _regular.DriverId)
        sqlCommand.Parameters.AddWithValue("@rider_type", _regular.RiderType)
        sqlCommand.Parameters.AddWithValue("@rider_price", _regular.RiderPrice)
        ' start_time and end_time come from the Regular itself, not from this class's StartTime
        ' and EndTime properties.
        sqlCommand.Parameters.AddWithValue("@start_time", _regular.BeginTime)
        sqlCommand.Parameters.AddWithValue("@end_time", _regular.EndTime)

        Return sqlCommand

    End Function
    ''' <summary>
    ''' Builds an insert of one b_teikibin_kokyaku row that links a customer to _regular.RegularId.
    ''' The row records the stop kind, the scheduled time and the reserve value. RegularId must
    ''' already hold the id of the saved regular, or the link points at the wrong row.
    ''' </summary>
    Private Function GetInsertRegularCustomerQuery(ByVal customer As Customer, _
                                                   ByVal stopAtType As Integer, _
                                                   ByVal time As String, ByVal reserve As Integer) As MySqlCommand

        Dim sql As StringBuilder = New StringBuilder

        Call DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())

        sql.AppendLine("insert into b_teikibin_kokyaku ( ")
        sql.AppendLine("	teikibin_id, ")
        sql.AppendLine("	kokyaku_id, ")
        sql.AppendLine("	order_no, ")
        sql.AppendLine("	tantousha_mei, ")
        sql.AppendLine("	tachiyori_kubun_id, ")
        sql.AppendLine("	yotei_time, ")
        sql.AppendLine("	reserve_flg ")
        sql.AppendLine(") ")
        ' An insert-select with no FROM clause produces exactly one row, made from the parameter
        ' values.
        sql.AppendLine("select ")
        sql.AppendLine("	@teikibin_id as teikibin_id, ")
        sql.AppendLine("	@kokyaku_id as kokyaku_id, ")
        sql.AppendLine("	@order_no as order_no, ")
        sql.AppendLine("	@tantousha_mei as tantousha_mei, ")
        sql.AppendLine("	@tachiyori_kubun_id as tachiyori_kubun_id, ")
        sql.AppendLine("	@yotei_time as yotei_time, ")
        sql.AppendLine("   @reserve_flg as reserve_flg ")
        ' SQLコマンド
        Dim sqlCommand As New MySqlCommand(sql.ToString)
        ' パラメータを設定する
        sqlCommand.Parameters.AddWithValue("@teikibin_id", _regular.RegularId)
        ' OrderNo and Person are read from the customer object, so callers set them before
        ' building the command, as RegistStopAt does.
        sqlCommand.Parameters.AddWithValue("@kokyaku_id", customer.Id)
        sqlCommand.Parameters.AddWithValue("@order_no", customer.OrderNo)
        sqlCommand.Parameters.AddWithValue("@tantousha_mei", customer.Person)
        sqlCommand.Parameters.AddWithValue("@tachiyori_kubun_id", stopAtType)
        sqlCommand.Parameters.AddWithValue("@yotei_time", time)
        sqlCommand.Parameters.AddWithValue("@reserve_flg", reserve)

        Return sqlCommand

    End Function
    ''' <summary>
    ''' Builds a two-statement batch: it updates the b_teikibin row whose id is _regular.RegularId,
    ''' then deletes all of that regular's customer links. The customer links are then re-inserted
    ''' by Update.
    ''' </summary>
    Private Function GetUpdateRegular(ByVal opratorId As Integer) As MySqlCommand
        Dim sql As StringBuilder = New StringBuilder

        Call DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())

        sql.AppendLine("update b_teikibin ")
        sql.AppendLine("set ")
        sql.AppendLine("	--  伝票共通 ")
        sql.AppendLine("	client_id = @client_id, ")
        sql.AppendLine("	client_tantousha_mei  = @client_person, ")
        sql.AppendLine("	account_id = @account_id, ")
        sql.AppendLine("	account_tantousha_mei = @account_person, ")
        sql.AppendLine("	teikibin_shubetu_id = @shubetu_id, ")
        sql.AppendLine("	pattern_id = @pattern_id, ")
        sql.AppendLine("	denpyou_bikou = @denpyou_bikou, ")
        sql.AppendLine("	seikyuu_bikou = @seikyuu_bikou, ")
        sql.AppendLine("	rider_tsuuchi_flg = @rider_tsuuchi_flg, ")
        sql.AppendLine("	update_date = now(), ")
        sql.AppendLine("   update_operator_id = @operator_id, ")
        sql.AppendLine("	-- 定期便 ")
        sql.AppendLine("	title = @title, ")
        sql.AppendLine("	contract_begin_date = @begin_date, ")
        sql.AppendLine("	contract_end_date = @end_date, ")
        sql.AppendLine("	distance = @distance, ")
        sql.AppendLine("	price = @price, ")
        sql.AppendLine("	discount = @discount, ")
        sql.AppendLine("	youbi = @youbi, ")
        sql.AppendLine("	-- 常駐便 ")
        sql.AppendLine("	rider_id = @rider_id, ")
        sql.AppendLine("	rider_type = @rider_type, ")
        sql.AppendLine("	rider_price = @rider_price, ")
        sql.AppendLine("	start_time = @start_time, ")
        sql.AppendLine("	end_time = @end_time ")
        sql.AppendLine("where ")
        sql.AppendLine("   id = @teikibin_id ; ")
        sql.AppendLine()
        ' Clearing the old links lets Update re-insert the full current set without duplicating
        ' rows from the earlier save.
        sql.AppendLine("delete from b_teikibin_kokyaku ")
        sql.AppendLine("where teikibin_id = @teikibin_id ; ")
        sql.AppendLine()

        ' SQLコマンド
        Dim sqlCommand As New MySqlCommand(sql.ToString)
        ' パラメータを設定する
        sqlCommand.Parameters.AddWithValue("@teikibin_id", _regular.RegularId)
        ' The parameter is named @shubetu_id here, while the insert uses @teikibin_shubetu_id;
        ' each name only has to match its own SQL text.
        sqlCommand.Parameters.AddWithValue("@client_id", _regular.ClientId)
        sqlCommand.Parameters.AddWithValue("@client_person", _regular.ClientPerson)
        sqlCommand.Parameters.AddWithValue("@account_id", _regular.AccountId)
        sqlCommand.Parameters.AddWithValue("@account_person", _regular.AccountPerson)
        sqlCommand.Parameters.AddWithValue("@shubetu_id", _regular.SlipType)
        sqlCommand.Parameters.AddWithValue("@pattern_id", _regular.PatternId)
        sqlCommand.Parameters.AddWithValue("@denpyou_bikou", _regular.OrderNote)
        sqlCommand.Parameters.AddWithValue("@seikyuu_bikou", _regular.AccountNote)
        sqlCommand.Parameters.AddWithValue("@rider_tsuuchi_flg", _regular.DriverNoticeFlag)
        sqlCommand.Parameters.AddWithValue("@operator_id", opratorId)
        sqlCommand.Parameters.AddWithValue("@title", _regular.Title)
        sqlCommand.Parameters.AddWithValue("@begin_date", _regular.BeginDate)
        sqlCommand.Parameters.AddWithValue("@end_date", _regular.EndDate)
        sqlCommand.Parameters.AddWithValue("@distance", _regular.Distance)
        sqlCommand.Parameters.AddWithValue("@price", _regular.Price)
        sqlCommand.Parameters.AddWithValue("@discount", _regular.Discount)
        sqlCommand.Parameters.AddWithValue("@youbi", _regular.Week)
        sqlCommand.Parameters.AddWithValue("@rider_id", _regular.DriverId)
        sqlCommand.Parameters.AddWithValue("@rider_type", _regular.RiderType)
        sqlCommand.Parameters.AddWithValue("@rider_price", _regular.RiderPrice)
        sqlCommand.Parameters.AddWithValue("@start_time", _regular.BeginTime)
        sqlCommand.Parameters.AddWithValue("@end_time", _regular.EndTime)

        Return sqlCommand

    End Function

    ''' <summary>
    ''' Creates a new regular together with all its customer links in one transaction. It returns
    ''' True only when everything was committed. It returns False when customer registration, the
    ''' regular insert or a stopover fails, or when an exception occurs.
    ''' </summary>
    Public Function Regist(ByVal operatorId As Integer) As Boolean

        Dim ret As Boolean = False

        Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Try
                ' Everything from here to Commit runs on this one connection and transaction,
                ' which RegistRegular relies on when it reads last_insert_id.
                db.BeginTransaction(IsolationLevel.RepeatableRead)

                ' The order's customers are registered before the regular row is written, so the
                ' links inserted below can use their ids.
                If Not RegistCustomers(db, operatorId) Then
                    db.Rollback()
                    Return ret
                End If

                ' When the regular insert yields no id, nothing is committed and ret stays False.
                If RegistRegular(db, operatorId) Then

                    ' Links are inserted in a fixed order: client, receipt and deliver, then
                    ' stopovers, then account. Client, receipt and account use the start time;
                    ' deliver uses the end time.
                    Call RegistRegularCustomer(db, _client, _startTime)
                    Call RegistRegularCustomer(db, _receipt, _startTime)
                    Call RegistRegularCustomer(db, _deliver, _endTime)
                    ' A stopover that returns False rolls the transaction back, so nothing is
                    ' committed.
                    If Not RegistStopAt(db, operatorId) Then
                        db.Rollback()
                        Return ret
                    End If
                    ' The account link is inserted only after every stopover succeeds.
                    Call RegistRegularCustomer(db, _account, _startTime)

                    db.Commit()

                    ret = True

                End If
            Catch ex As Exception
                ' Any exception from a step above undoes the whole transaction before the error is
                ' reported, and ret stays False.
                db.Rollback()
                ' A temporary topmost Form owns the message box so the dialog opens in front of
                ' other windows; it is disposed right after the dialog closes.
                Using owner As New Form With {.TopMost = True}
                    MessageBox.Show(owner, String.Format(ErrorDatabaseInsert, ex.Message), _
                                    CommonModule.GetCurrentMethodName(System.Reflection.MethodBase.GetCurrentMethod()), _
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Using
            End Try
        End Using


        Return ret

    End Function

    ''' <summary>
    ''' Runs the insert and stores the generated id in _regular.RegularId, so later link inserts
    ''' refer to the new row. It returns False if there is no Regular or the id comes back as 0.
    ''' </summary>
    Private Function RegistRegular(ByVal db As MySqlFacade, ByVal operatorId As Integer) As Boolean

        If _regular Is Nothing Then
            Return False
        End If

        db.ExecuteNonQuery(GetInsertQuery(operatorId))

        ' last_insert_id is per connection, so it must be read on the same db that ran the insert
        ' and before any other insert on it.
        _regular.RegularId = Convert.ToInt32(db.ExecuteScalar("select last_insert_id();"))

        Return _regular.RegularId <> 0

    End Function
    ''' <summary>
    ''' Inserts the link row for one fixed party of the regular; a Nothing customer is skipped
    ''' silently. Receipt maps to stop kind 1 with ReceiptScheduler.Reserve, and Deliver maps to 2
    ''' with DeliverScheduler.Reserve.
    ''' </summary>
    Private Sub RegistRegularCustomer(ByVal db As MySqlFacade, ByVal customer As Customer, ByVal time As String)
        If customer Is Nothing Then
            Return
        End If
        Dim type As Integer
        Dim reserve As Integer
        Select Case customer.CustomerType
            Case CustomerType.Receipt
                type = 1
                reserve = ReceiptScheduler.Reserve
            Case CustomerType.Deliver
                type = 2
                reserve = DeliverScheduler.Reserve
            ' Any other customer type is stored as kind 3, and reserve keeps the Integer default
            ' of 0.
            Case Else
                type = 3
        End Select
        db.ExecuteNonQuery(GetInsertRegularCustomerQuery(customer, type, time, reserve))
    End Sub

    ''' <summary>
    ''' Inserts one link row per stopover in _regular.StopAtTable, registering new customers as it
    ''' goes. It returns False as soon as a customer registration fails, which makes the caller roll
    ''' back. A table that is Nothing counts as success with no rows.
    ''' </summary>
    Private Function RegistStopAt(ByVal db As MySqlFacade, ByVal operatorId As Integer) As Boolean
        Dim ret As Boolean = False

        If _regular.StopAtTable Is Nothing Then
            ret = True
            Return ret
        End If

        ' Deleted rows are skipped because their current values can no longer be read; rows that
        ' are only modified or added are still inserted.
        For Each row As DataRow In From row1 In _regular.StopAtTable Where row1.RowState <> DataRowState.Deleted
            Dim customer As Customer = GetCustomerStopAt(row)

            ' An Id of 0 marks a stopover customer that is not yet in the database.
            If customer.Id = 0 Then
                ' A stopover matching the client takes the client's data and reuses the client
                ' record rather than creating a second customer.
                If _client.BusinessEqual(customer) Then
                    _client.CopyTo(customer)
                Else
                    ' Any other new stopover is marked Fixed, registered and added to its group
                    ' before the link is inserted.
                    customer.Fixed = True
                    ret = RegistCustomer(db, customer, operatorId)
                    If ret Then
                        Call RegistCustomerGroup(db, customer)
                    Else
                        Return ret
                    End If
                End If
            End If

            ' Order number and contact person come from the table row, overwriting whatever the
            ' customer object carried.
            customer.OrderNo = CType(row("order_no"), DeliveryOrderNo)
            customer.Person = row("tantousha_mei").ToString()

            Dim AtType As Integer = row.ToInt32("tachiyori_kubun_id") '立ち寄り区分

            ' Stopover links carry an empty scheduled time and reserve 0, and the stop kind comes
            ' from the row's tachiyori_kubun_id.
            Using command As MySqlCommand = GetInsertRegularCustomerQuery(customer, AtType, "", 0)
                db.ExecuteNonQuery(command)
            End Using

        Next

        ret = True

        Return ret
    End Function

    ''' <summary>
    ''' Saves changes to an existing regular, following the same flow as Regist. The difference is
    ''' the first step: UpdateRegular rewrites the b_teikibin row and deletes the old links, then
    ''' every link is re-inserted. It returns True only after a commit.
    ''' </summary>
    Public Function Update(ByVal operatorId As Integer) As Boolean

        ' Left unassigned, ret is False, which every early return and the catch path return.
        Dim ret As Boolean

        Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Try
                db.BeginTransaction(IsolationLevel.RepeatableRead)

                If Not RegistCustomers(db, operatorId) Then
                    db.Rollback()
                    Return ret
                End If

                ' When RegularId is 0, or no rows are reported affected, nothing is committed and
                ' False is returned.
                If UpdateRegular(db, operatorId) Then
                    Call RegistRegularCustomer(db, _client, _startTime)
                    Call RegistRegularCustomer(db, _receipt, _startTime)
                    Call RegistRegularCustomer(db, _deliver, _endTime)
                    If Not RegistStopAt(db, operatorId) Then
                        db.Rollback()
                        Return ret
                    End If
                    Call RegistRegularCustomer(db, _account, _startTime)

                    db.Commit()

                    ret = True

                End If
            Catch ex As Exception
                db.Rollback()
                Using owner As New Form With {.TopMost = True}
                    MessageBox.Show(owner, String.Format(ErrorDatabaseUpdate, ex.Message), _
                                    CommonModule.GetCurrentMethodName(System.Reflection.MethodBase.GetCurrentMethod()), _
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Using
            End Try
        End Using

        Return ret

    End Function


    ''' <summary>
    ''' Runs the update-and-delete batch only when the regular already has an id, and returns
    ''' whether ExecuteNonQuery reported any affected rows.
    ''' </summary>
    Private Function UpdateRegular(ByVal db As MySqlFacade, ByVal operatorId As Integer) As Boolean

        Dim ret As Boolean = False

        If _regular.RegularId <> 0 Then
            ' The count covers the whole batch, so it includes both the updated regular and the
            ' deleted link rows.
            ret = db.ExecuteNonQuery(GetUpdateRegular(operatorId)) > 0
        End If

        Return ret

    End Function

#End Region

End Class
