Imports System.Reflection
Imports System.Text
Imports System.Windows
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Common
Imports SlipTypes = Belmeren.dss.Business.SlipTypes
Imports Belmeren.Tools.Utilities

''' <summary>
''' Registers new order slips, and updates existing ones, in MySQL from the SpotOrder held in Order.
''' The entry points are RegisterSpot, RegisterHomeDelivery, RegisterRegular, RegisterRegulars and
''' UpdateHomeDelivery. Each first resolves the four order customers, either matching existing
''' m_kokyaku rows or inserting new ones with their telephone and group rows. It then generates a
''' slip code, inserts the d_denpyou row, and writes per-customer rows, charges, stop-ats and
''' drivers keyed by the new OrderId. Order is shared mutable state: the steps write OrderId, Code,
''' UpdateDate and customer Id/Code back into it, and later steps read them, so customers come
''' before the slip and the slip before its child rows. Entry points that own a connection run in a
''' RepeatableRead transaction, roll back on failure and report deadlocks through IsDeadLock instead
''' of a message box.
''' </summary>
Public NotInheritable Class SpotOrderRegister

#Region " プロパティ "

    ''' <summary>
    ''' Backing field for IsDeadLock. Only the parameterless RegisterSpot clears it at entry; every
    ''' other path only ever sets it to True.
    ''' </summary>
    Private _IsDeadLock As Boolean

    ''' <summary>
    ''' データベースアクセスでデッドロックが発生した場合に True がセットされます。
    ''' </summary>
    Public Property IsDeadLock As Boolean
        Get
            Return _IsDeadLock
        End Get
        Private Set(value As Boolean)
            _IsDeadLock = value
        End Set
    End Property

    ''' <summary>
    ''' Written into the regist/update operator columns of every customer and slip row. The
    ''' parameterless entry points refuse to run while it is 0.
    ''' </summary>
    Public Property OperatorId As Integer

    ''' <summary>
    ''' The slip being registered. Nearly every method reads it, and registration writes the new
    ''' OrderId, Code, UpdateDate and the resolved customer Ids and Codes back into it.
    ''' </summary>
    Public Property Order As SpotOrder

#End Region

#Region " メソッド "

    ''' <summary>
    ''' ターゲットへ ID とコードをコピーします。
    ''' </summary>
    Private Sub CopyCustomerIdCode(ticket As Customer, org As Customer)

        ' ターゲットとオリジナルが同じ場合には、コードの代入をしない。
        If ticket.Id <> org.Id Then
            ' Code is copied together with Id because telephone and group rows are keyed by code;
            ' other fields are left alone since Compare already judged the two customers alike.
            ticket.Id = org.Id
            ticket.Code = org.Code
        End If

    End Sub

    ''' <summary>
    ''' Matches only when all seven fields are exactly equal: name, kana, prefecture id, both
    ''' address parts, branch and post. Telephone and code play no part, so several rows may match;
    ''' SetCustomerIdCode then picks one.
    ''' </summary>
    Private Function CustomerExistsQuery(customer As Customer) As MySqlCommand
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod())
        sql.AppendLine("select ")
        sql.AppendLine("	mk.id, ")
        sql.AppendLine("	mk.kokyaku_code, ")
        sql.AppendLine("	mk.kokyaku_mei, ")
        sql.AppendLine("	mk.kokyaku_mei_kana, ")
        sql.AppendLine("	mk.juusho1_id, ")
        sql.AppendLine("	mk.juusho2, ")
        sql.AppendLine("	mk.juusho3, ")
        sql.AppendLine("	mk.shiten_mei, ")
        sql.AppendLine("	mk.busho_mei ")
        sql.AppendLine("from ")
        sql.AppendLine("	m_kokyaku mk ")
        sql.AppendLine("where ")
        sql.AppendLine("	    mk.kokyaku_mei = @kokyaku_mei ")
        sql.AppendLine("	and mk.kokyaku_mei_kana = @kokyaku_mei_kana ")
        sql.AppendLine("	and mk.juusho1_id  = @juusho1_id ")
        sql.AppendLine("	and mk.juusho2     = @juusho2 ")
        sql.AppendLine("	and mk.juusho3     = @juusho3 ")
        sql.AppendLine("	and mk.shiten_mei  = @shiten_mei ")
        sql.AppendLine("	and mk.busho_mei   = @busho_mei ")
        ' Rows whose sakujo_flg is not 0 never match, so a customer that exists only in such rows
        ' is inserted again as a new customer by RegistCustomer.
        sql.AppendLine("    and mk.sakujo_flg  = 0 ")

        Dim cmd As New MySqlCommand(sql.ToString)
        cmd.Parameters.AddWithValue("@kokyaku_mei", customer.Name)
        cmd.Parameters.AddWithValue("@kokyaku_mei_kana", customer.Kana)
        cmd.Parameters.AddWithValue("@juusho1_id", customer.PrefectureId)
        cmd.Parameters.AddWithValue("@juusho2", customer.Address)
        cmd.Parameters.AddWithValue("@juusho3", customer.SubAddress)
        cmd.Parameters.AddWithValue("@shiten_mei", customer.Branch)
        cmd.Parameters.AddWithValue("@busho_mei", customer.Post)

        Return cmd
    End Function

    Private Sub DeleteOrder(db As MySqlFacade, orderId As Integer)
        Dim sql As New StringBuilder
        sql.AppendLine("delete from d_denpyou where id = @denpyou_id;")
        sql.AppendLine("delete from d_denpyou_kokyaku where denpyou_id = @denpyou_id;")
        sql.AppendLine("delete from d_denpyou_kokyaku_packing where denpyou_id = @denpyou_id;")
        sql.AppendLine("delete from d_denpyou_rider where denpyou_id = @denpyou_id;")
        sql.AppendLine("delete from d_denpyou_ryoukin where denpyou_id = @denpyou_id;")
        sql.AppendLine("delete from d_denpyou_ryoukin_fuka where denpyou_id = @denpyou_id;")
        sql.AppendLine("delete from d_denpyou_number where denpyou_id = @denpyou_id;")
        sql.AppendLine("delete from d_denpyou_request_transport where denpyou_id = @denpyou_id;")

        Using cmd As New MySqlCommand(sql.ToString)
            cmd.Parameters.AddWithValue("@denpyou_id", orderId)
            db.ExecuteNonQuery(cmd)
        End Using
    End Sub

    ''' <summary>
    ''' 立寄りから Customer オブジェクトを作成します。
    ''' </summary>
    Private Function GetCustomerStopAt(row As DataRow) As Customer
        ' CustomerType is forced to Stopat and Zipcode is never read, so it keeps its default.
        ' RegistStopAt later overwrites OrderNo, Person and StopAtType from the same row.
        Return New Customer With {
                       .Id = row.ToInt32("id"),
                       .AccountId = row.ToInt32("account_id"),
                       .Code = row("kokyaku_code").ToString,
                       .CompanyCode = row("kaisha_code").ToString,
                       .CustomerType = CustomerType.Stopat,
                       .Name = row("kokyaku_mei").ToString,
                       .Kana = row("kokyaku_mei_kana").ToString,
                       .PrefectureId = row.ToInt32("juusho1_id"),
                       .Address = row("juusho2").ToString,
                       .SubAddress = row("juusho3").ToString,
                       .Branch = row("shiten_mei").ToString,
                       .Post = row("busho_mei").ToString,
                       .Person = row("tantousha_mei").ToString,
                       .Note = row("bikou").ToString,
                       .Telephone = row("tel").ToString
                   }
    End Function

    Private Function InsertCustomerQuery(customer As Customer) As MySqlCommand

        ' A customer without a billing account is made its own account. For example, a new
        ' customer with Id 42 and AccountId 0 is inserted with account_id 42. This mutates the
        ' passed object.
        If customer.AccountId = 0 Then
            customer.AccountId = customer.Id
        End If

        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod())
        sql.AppendLine("insert into m_kokyaku ( ")
        sql.AppendLine("	id , ")
        sql.AppendLine("   account_id , ")
        sql.AppendLine("	kokyaku_code , ")
        sql.AppendLine("	kaisha_code , ")
        sql.AppendLine("	kokyaku_mei , ")
        sql.AppendLine("	kokyaku_mei_kana , ")
        sql.AppendLine("	shiten_mei , ")
        sql.AppendLine("	busho_mei , ")
        sql.AppendLine("	tantousha_mei , ")
        sql.AppendLine("	yuubin_bangou , ")
        sql.AppendLine("	juusho1_id, ")
        sql.AppendLine("	juusho2, ")
        sql.AppendLine("	juusho3, ")
        sql.AppendLine("	bikou , ")
        sql.AppendLine("	regist_date, ")
        sql.AppendLine("	regist_operator_id, ")
        sql.AppendLine("	update_date, ")
        sql.AppendLine("	update_operator_id, ")
        sql.AppendLine("	kakutei_flg ")
        sql.AppendLine(") ")

        sql.AppendLine("values ( ")
        sql.AppendLine("	@id , ")
        sql.AppendLine("   @account_id , ")
        sql.AppendLine("	@kokyaku_code , ")
        sql.AppendLine("	@kaisha_code , ")
        sql.AppendLine("	@kokyaku_mei , ")
        sql.AppendLine("	@kokyaku_mei_kana , ")
        sql.AppendLine("	@shiten_mei , ")
        sql.AppendLine("	@busho_mei , ")
        sql.AppendLine("	@tantousha_mei , ")
        sql.AppendLine("	@yuubin_bangou , ")
        sql.AppendLine("	@juusho1_id, ")
        sql.AppendLine("	@juusho2, ")
        sql.AppendLine("	@juusho3, ")
        sql.AppendLine("	@bikou , ")
        ' Both regist_date and update_date take the database server's clock, not the client's.
        sql.AppendLine("	now() , ")
        sql.AppendLine("	@regist_operator_id , ")
        sql.AppendLine("	now() , ")
        sql.AppendLine("	@update_operator_id , ")
        sql.AppendLine("	@kakutei_flg ")
        sql.AppendLine(") ")

        Dim cmd As New MySqlCommand(sql.ToString)
        cmd.Parameters.AddWithValue("@id", customer.Id)
        cmd.Parameters.AddWithValue("@account_id", customer.AccountId)
        cmd.Parameters.AddWithValue("@kokyaku_code", customer.Code)
        cmd.Parameters.AddWithValue("@kaisha_code", customer.CompanyCode)
        cmd.Parameters.AddWithValue("@kokyaku_mei", customer.Name)
        cmd.Parameters.AddWithValue("@kokyaku_mei_kana", customer.Kana)
        cmd.Parameters.AddWithValue("@shiten_mei", customer.Branch)
        cmd.Parameters.AddWithValue("@busho_mei", customer.Post)
        cmd.Parameters.AddWithValue("@tantousha_mei", customer.Person)
        cmd.Parameters.AddWithValue("@yuubin_bangou", customer.Zipcode)
        cmd.Parameters.AddWithValue("@juusho1_id", customer.PrefectureId)
        cmd.Parameters.AddWithValue("@juusho2", customer.Address)
        cmd.Parameters.AddWithValue("@juusho3", customer.SubAddress)
        cmd.Parameters.AddWithValue("@bikou", customer.Note)
        cmd.Parameters.AddWithValue("@regist_operator_id", OperatorId)
        cmd.Parameters.AddWithValue("@update_operator_id", OperatorId)
        cmd.Parameters.AddWithValue("@kakutei_flg", customer.Fixed)

        Return cmd
    End Function

    ''' <summary>
    ''' kokyaku_tel_id is numbered per customer code: with stored ids 1 and 2 the new row gets 3,
    ''' and with none it gets 1. customer.Code must already be set, because both the lookup and the
    ''' insert key on it.
    ''' </summary>
    Private Function InsertCustomerTelphoneQuery(customer As Customer) As MySqlCommand
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod())
        sql.AppendLine("insert into m_kokyaku_tel ( ")
        sql.AppendLine("	kokyaku_code, ")
        sql.AppendLine("	kokyaku_tel_id, ")
        sql.AppendLine("	tel ")
        sql.AppendLine(") ")
        sql.AppendLine("select ")
        sql.AppendLine("	@kokyaku_code as kokyaku_code, ")
        sql.AppendLine("	(select ")
        sql.AppendLine("	case when  ")
        sql.AppendLine("		exists ")
        sql.AppendLine("			(select kokyaku_tel_id ")
        sql.AppendLine("			 from m_kokyaku_tel  ")
        sql.AppendLine("			 where kokyaku_code = @kokyaku_code) ")
        sql.AppendLine("	THEN  ")
        sql.AppendLine("	-- 登録されていればインクリメントして登録 ")
        sql.AppendLine("		(select MAX(kokyaku_tel_id) +1 ")
        sql.AppendLine("		 from m_kokyaku_tel  ")
        sql.AppendLine("		 where kokyaku_code = @kokyaku_code) ")
        sql.AppendLine("	else ")
        sql.AppendLine("	-- 未登録なら 1 を登録 ")
        sql.AppendLine("		1 ")
        sql.AppendLine("	END) as kokyaku_tel_id, ")
        sql.AppendLine("	@tel as tel")

        Dim cmd As New MySqlCommand(sql.ToString)
        cmd.Parameters.Add(New MySqlParameter("@kokyaku_code", customer.Code))
        cmd.Parameters.Add(New MySqlParameter("@tel", customer.Telephone))

        Return cmd
    End Function

    ''' <summary>
    ''' The column list and the select list are built in parallel and must stay position-aligned.
    ''' kanryou_date is added in three places (column, select value and parameter) under the same
    ''' condition, so changing one condition without the others breaks the insert.
    ''' </summary>
    Public Function InsertOrderCustomerQuery(customer As Customer, schdule As Scheduler) As MySqlCommand
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod())
        sql.AppendLine("insert into d_denpyou_kokyaku ( ")
        sql.AppendLine("	denpyou_id, ")
        sql.AppendLine("	kokyaku_id, ")
        sql.AppendLine("	order_no, ")
        sql.AppendLine("	kokyaku_code, ")
        sql.AppendLine("	kaisha_code, ")
        sql.AppendLine("	kokyaku_mei, ")
        sql.AppendLine("	kokyaku_mei_kana, ")
        sql.AppendLine("	juusho1_id, ")
        sql.AppendLine("	juusho2, ")
        sql.AppendLine("	juusho3, ")
        sql.AppendLine("	shiten_mei, ")
        sql.AppendLine("	busho_mei, ")
        sql.AppendLine("	yuubin_bangou, ")
        sql.AppendLine("	bikou, ")
        sql.AppendLine("	tantousha_mei, ")
        sql.AppendLine("	tel, ")
        sql.AppendLine("	tachiyori_kubun_id, ")
        sql.AppendLine("	yotei_date, ")
        If Order.Status = SlipStatus.Finished Then
            ' When schdule is Nothing, the null-conditional yields a null Boolean, which If treats
            ' as False, so no kanryou_date column is emitted.
            If schdule?.ScheduledDate.HasValue Then
                sql.AppendLine("	kanryou_date, ")
            End If
        End If
        sql.AppendLine("	reserve_flg ")
        sql.AppendLine(") ")

        sql.AppendLine("select ")
        sql.AppendLine("	@denpyou_id as denpyou_id, ")
        sql.AppendLine("	@kokyaku_id as kokyaku_id, ")
        sql.AppendLine("	@order_no as order_no, ")
        sql.AppendLine("	@kokyaku_code as kokyaku_code, ")
        sql.AppendLine("	@kaisha_code as kaisha_code, ")
        sql.AppendLine("	@kokyaku_mei as kokyaku_mei, ")
        sql.AppendLine("	@kokyaku_mei_kana as kokyaku_mei_kana, ")
        sql.AppendLine("	@juusho1_id as juusho1_id, ")
        sql.AppendLine("	@juusho2 as juusho2, ")
        sql.AppendLine("	@juusho3 as juusho3, ")
        sql.AppendLine("	@shiten_mei as shiten_mei, ")
        sql.AppendLine("	@busho_mei as busho_mei, ")
        sql.AppendLine("	@yuubin_bangou as yuubin_bangou, ")
        sql.AppendLine("	@bikou as bikou, ")
        sql.AppendLine("	@tantousha_mei as tantousha_mei, ")
        sql.AppendLine("	@tel as tel, ")
        sql.AppendLine("	@tachiyori_kubun_id as tachiyori_kubun_id, ")

        'デフォルトの予定日
        '出荷、配送ならデフォルト時間を入れる
        '立寄りはデフォルト時間を入れない
        If schdule IsNot Nothing AndAlso schdule.ScheduledDate.HasValue Then
            ' An explicit scheduled date always wins. Its @yotei_date parameter is added later
            ' under the same condition, in the Else branch of the reserve_flg block.
            sql.AppendLine("	@yotei_date as yotei_date,")
        Else
            ' The pickup default is now plus the minutes stored in m_system under
            ' 'DefReceiptSchduleMinuits'; with a value of 30 at 10:00 the slip gets 10:30.
            If customer.OrderNo = DeliveryOrderNo.Receipt Then
                sql.AppendLine("	date_add( ")
                sql.AppendLine("		NOW(), ")
                sql.AppendLine("		INTERVAL ")
                sql.AppendLine("		(select value ")
                sql.AppendLine("		    from m_system ")
                sql.AppendLine("		where search_key = 'DefReceiptSchduleMinuits') ")
                sql.AppendLine("		MINUTE ")
                sql.AppendLine("	) as yotei_date, ")
            ElseIf customer.OrderNo = DeliveryOrderNo.Deliver Then
                '回数が19だったら(予定日がスライドする)

                '配送予定日を取得し、設定値の時間を加算する

                '日付がない場合は現在時刻を取得する
                sql.AppendLine("	date_add( ")
                ' The delivery default is the same slip's receipt yotei_date, or now when there is
                ' none, plus the 'DefDeliverSchduleMinuits' minutes. With receipt 10:30 and a
                ' value of 60 the result is 11:30. This works because every caller registers
                ' Receipt before Deliver.
                sql.AppendLine("		coalesce( ")

                sql.AppendLine("		    (select ")
                sql.AppendLine("   		    	yotei_date ")
                sql.AppendLine("		    from  d_denpyou_kokyaku ")
                sql.AppendLine("		    where denpyou_id = @denpyou_id ")
                ' The receipt order number is embedded as a literal integer. AppendFormat adds no
                ' newline, hence the bare AppendLine after it.
                sql.AppendFormat("		    and   order_no   = {0} LIMIT 1), ", Convert.ToInt32(DeliveryOrderNo.Receipt))
                sql.AppendLine()
                sql.AppendLine("		NOW() ), ")

                sql.AppendLine("		INTERVAL ")
                sql.AppendLine("		(select value ")
                sql.AppendLine("		    from m_system ")
                sql.AppendLine("		where search_key = 'DefDeliverSchduleMinuits') ")
                sql.AppendLine("		MINUTE ")
                sql.AppendLine("	) as yotei_date, ")
            Else
                ' 立寄りの場合は、日付を入れない
                sql.AppendLine("	NULL as yotei_date, ")
            End If
        End If

        '完了日
        'スライドフラグOn って完了したとき
        If Order.Status = SlipStatus.Finished Then
            If schdule?.ScheduledDate.HasValue Then
                sql.AppendLine("	@kanryou_date as kanryou_date, ")

            End If
        End If

        ' reserve_flg is always the last column, so every conditional column above ends with a
        ' comma.
        sql.AppendLine("	@reserve_flg as reserve_flg")

        Dim cmd As New MySqlCommand(sql.ToString)
        cmd.Parameters.AddWithValue("@denpyou_id", Order.OrderId)
        cmd.Parameters.AddWithValue("@kokyaku_id", customer.Id)
        cmd.Parameters.AddWithValue("@order_no", customer.OrderNo)
        cmd.Parameters.AddWithValue("@kokyaku_code", customer.Code)
        cmd.Parameters.AddWithValue("@kaisha_code", customer.CompanyCode)
        cmd.Parameters.AddWithValue("@kokyaku_mei", customer.Name)
        cmd.Parameters.AddWithValue("@kokyaku_mei_kana", customer.Kana)
        cmd.Parameters.AddWithValue("@juusho1_id", customer.PrefectureId)
        cmd.Parameters.AddWithValue("@juusho2", customer.Address)
        cmd.Parameters.AddWithValue("@juusho3", customer.SubAddress)
        cmd.Parameters.AddWithValue("@shiten_mei", customer.Branch)
        cmd.Parameters.AddWithValue("@busho_mei", customer.Post)
        cmd.Parameters.AddWithValue("@yuubin_bangou", customer.Zipcode)
        cmd.Parameters.AddWithValue("@bikou", customer.Note)
        cmd.Parameters.AddWithValue("@tantousha_mei", customer.Person)
        cmd.Parameters.AddWithValue("@tel", customer.Telephone)
        cmd.Parameters.AddWithValue("@tachiyori_kubun_id", customer.StopAtType)

        '完了日
        'スライドフラグOn って完了したとき
        If Order.Status = SlipStatus.Finished Then
            If schdule?.ScheduledDate.HasValue Then
                ' FinishDate is taken from the same scheduler whose ScheduledDate gated the
                ' column, so the three kanryou_date conditions agree.
                cmd.Parameters.AddWithValue("@kanryou_date", schdule.FinishDate)

            End If
        End If

        ' Without a scheduled date the flag is forced to 0 whatever schdule.Reserve holds.
        ' Otherwise both @yotei_date and the scheduler's Reserve are bound, which matches the SQL
        ' branch chosen at the yotei_date step.
        If schdule Is Nothing OrElse Not schdule.ScheduledDate.HasValue Then
            cmd.Parameters.AddWithValue("@reserve_flg", 0)
        Else
            DbModule.AddParams(cmd.Parameters, "@yotei_date", schdule.ScheduledDate, DbType.DateTime)
            cmd.Parameters.AddWithValue("@reserve_flg", schdule.Reserve)
        End If

        Return cmd
    End Function

    ''' <summary>
    ''' This is an upsert: when the key already exists, only packing id, count and weight are
    ''' overwritten. UpdateOrder does not clear d_denpyou_kokyaku_packing, and this is what lets a
    ''' re-registration replace the values instead of failing.
    ''' </summary>
    Public Function InsertOrderCustomerPacking(customer As Customer) As MySqlCommand
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod())
        sql.AppendLine("insert into d_denpyou_kokyaku_packing ( ")
        sql.AppendLine("	denpyou_id, ")
        sql.AppendLine("	kokyaku_id, ")
        sql.AppendLine("	order_no, ")
        sql.AppendLine("	packing_id, ")
        sql.AppendLine("	packing_count, ")
        sql.AppendLine("	weight ")
        sql.AppendLine(") values ( ")
        sql.AppendLine("	@denpyou_id, ")
        sql.AppendLine("	@kokyaku_id, ")
        sql.AppendLine("	@order_no, ")
        sql.AppendLine("	@packing_id, ")
        sql.AppendLine("	@packing_count, ")
        sql.AppendLine("	@weight ")
        sql.AppendLine(") ")
        sql.AppendLine("on duplicate key update ")
        sql.AppendLine("	packing_id = @packing_id,  ")
        sql.AppendLine("	packing_count = @packing_count,  ")
        sql.AppendLine("	weight = @weight; ")

        Dim cmd As New MySqlCommand(sql.ToString)
        cmd.Parameters.AddWithValue("@denpyou_id", Order.OrderId)
        cmd.Parameters.AddWithValue("@kokyaku_id", customer.Id)
        cmd.Parameters.AddWithValue("@order_no", customer.OrderNo)
        cmd.Parameters.AddWithValue("@packing_id", customer.PackingId)
        cmd.Parameters.AddWithValue("@packing_count", customer.PackingCount)
        cmd.Parameters.AddWithValue("@weight", customer.Weight)

        Return cmd
    End Function

    ''' <summary>
    ''' Builds the d_denpyou insert for a code generated beforehand. slipType goes to
    ''' denpyou_shubetsu_id, while all other values come from Order and OperatorId.
    ''' </summary>
    Public Function InsertOrderQuery(slipType As SlipTypes, code As String) As MySqlCommand
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod())
        sql.AppendLine("insert into d_denpyou ( ")
        sql.AppendLine("	denpyou_code , ")
        sql.AppendLine("	client_id , ")
        sql.AppendLine("	client_tantousha_mei , ")
        sql.AppendLine("	account_id , ")
        sql.AppendLine("	account_tantousha_mei , ")
        sql.AppendLine("	denpyou_status , ")
        sql.AppendLine("	denpyou_shubetsu_id , ")
        sql.AppendLine("	pattern_id , ")
        sql.AppendLine("	seikyuu_kokyaku_kubun_id , ")
        sql.AppendLine("	shiharai_houhou_id , ")
        sql.AppendLine("	cancel_flg , ")
        sql.AppendLine("	sakujo_flg , ")
        sql.AppendLine("	denpyou_bikou , ")
        sql.AppendLine("	seikyuu_bikou , ")
        sql.AppendLine("	rider_tsuuchi_flg , ")
        sql.AppendLine("	touroku_date , ")
        sql.AppendLine("	regist_operator_id, ")
        sql.AppendLine("	update_date , ")
        sql.AppendLine("	update_operator_id, ")
        ' account_date is listed when an explicit date exists or the system default type is
        ' RegistDate or ScheduleReceipt. Its value is chosen in the same order below: explicit
        ' date, then now(), then the receipt's scheduled date.
        If Order.AccountDate.HasValue OrElse SystemInfo.DefaultAccountDateType = DefaultAccountDateType.RegistDate OrElse SystemInfo.DefaultAccountDateType = DefaultAccountDateType.ScheduleReceipt Then
            sql.AppendLine("	account_date , ")
        End If
        ' Only slips tied to a regular schedule get teikibin_id; for the others the column keeps
        ' its table default.
        If Order.RegularId <> 0 Then
            sql.AppendLine("	teikibin_id, ")
        End If
        sql.AppendLine("	route_config, ")
        sql.AppendLine("	tag1, ")
        sql.AppendLine("	tag2, ")
        sql.AppendLine("	tag3, ")
        sql.AppendLine("	tag4, ")
        sql.AppendLine("	custom_option  ")
        sql.AppendLine(") ")

        sql.AppendLine("values ( ")
        sql.AppendLine("	@denpyou_code, ")
        sql.AppendLine("	@client_id, ")
        sql.AppendLine("	@client_person, ")
        sql.AppendLine("	@account_id, ")
        sql.AppendLine("	@account_person, ")
        sql.AppendLine("	@denpyou_status, ")
        sql.AppendLine("	@denpyou_shubetsu_id, ")
        sql.AppendLine("	@pattern_id, ")
        sql.AppendLine("	@seikyuu_kokyaku_kubun_id, ")
        sql.AppendLine("	@shiharai_houhou_id, ")
        ' cancel_flg and sakujo_flg always start at 0 for a new slip.
        sql.AppendLine("	0 , ")
        sql.AppendLine("	0 , ")
        sql.AppendLine("	@denpyou_bikou , ")
        sql.AppendLine("	@seikyuu_bikou , ")
        sql.AppendLine("	@rider_tsuuchi_flg , ")
        sql.AppendLine("	now(), ")
        sql.AppendLine("	@regist_operator_id, ")
        sql.AppendLine("	now() , ")
        sql.AppendLine("	@update_operator_id, ")
        If Order.AccountDate.HasValue Then
            sql.AppendLine("	@account_date, ")
        Else
            If SystemInfo.DefaultAccountDateType = DefaultAccountDateType.RegistDate Then
                'default accountdate = now()
                sql.AppendLine("	now() , ")
            ElseIf SystemInfo.DefaultAccountDateType = DefaultAccountDateType.ScheduleReceipt Then
                sql.AppendLine("	@account_date, ")
            End If

        End If
        If Order.RegularId <> 0 Then
            sql.AppendLine("	@teikibin_id, ")
        End If
        sql.AppendLine("	@route_config, ")
        sql.AppendLine("	@tag1, ")
        sql.AppendLine("	@tag2, ")
        sql.AppendLine("	@tag3, ")
        sql.AppendLine("	@tag4, ")
        sql.AppendLine("	@custom_option  ")
        sql.AppendLine("); ")

        Dim cmd As New MySqlCommand(sql.ToString)
        cmd.Parameters.AddWithValue("@denpyou_code", code)
        cmd.Parameters.AddWithValue("@client_id", Order.Client.Id)
        cmd.Parameters.AddWithValue("@client_person", Order.Client.Person)
        cmd.Parameters.AddWithValue("@account_id", Order.Account.Id)
        cmd.Parameters.AddWithValue("@account_person", Order.Account.Person)
        cmd.Parameters.AddWithValue("@denpyou_status", Order.Status)
        cmd.Parameters.AddWithValue("@denpyou_shubetsu_id", slipType)
        cmd.Parameters.AddWithValue("@pattern_id", Order.PatternId)
        cmd.Parameters.AddWithValue("@seikyuu_kokyaku_kubun_id", Order.AccountType)
        cmd.Parameters.AddWithValue("@shiharai_houhou_id", Order.PaymentWay)
        cmd.Parameters.AddWithValue("@denpyou_bikou", Order.OrderNote)
        cmd.Parameters.AddWithValue("@seikyuu_bikou", Order.AccountNote)
        cmd.Parameters.AddWithValue("@rider_tsuuchi_flg", Order.IsDriverNotice)
        cmd.Parameters.AddWithValue("@regist_operator_id", OperatorId)
        cmd.Parameters.AddWithValue("@update_operator_id", OperatorId)
        If Order.AccountDate.HasValue Then
            cmd.Parameters.AddWithValue("@account_date", Order.AccountDate)
        Else
            If SystemInfo.DefaultAccountDateType = DefaultAccountDateType.ScheduleReceipt Then
                ' Under ScheduleReceipt the receipt's scheduled date becomes the account date. The
                ' parameter is bound only when that date exists.
                If Order.ReceiptScheduler.ScheduledDate.HasValue Then
                    cmd.Parameters.AddWithValue("@account_date", Order.ReceiptScheduler.ScheduledDate)
                End If
            End If
        End If
        If Order.RegularId <> 0 Then
            cmd.Parameters.AddWithValue("@teikibin_id", Order.RegularId)
        End If
        cmd.Parameters.AddWithValue("@route_config", Order.RouteConfig)
        cmd.Parameters.AddWithValue("@tag1", Order.Tag1)
        cmd.Parameters.AddWithValue("@tag2", Order.Tag2)
        cmd.Parameters.AddWithValue("@tag3", Order.Tag3)
        cmd.Parameters.AddWithValue("@tag4", Order.Tag4)
        ' The custom option object is stored as its serialized text form in one column.
        cmd.Parameters.AddWithValue("@custom_option", CustomOption.Serialize(Order.CustomOption))

        Return cmd
    End Function

    ''' <summary>
    ''' Returns one row: the next id, which is the largest m_kokyaku id plus 1 or 1 on an empty
    ''' table, and that number left-padded with zeros to 8 characters as the code. For example, a
    ''' largest id of 41 gives 42 and "00000042".
    ''' </summary>
    Private Function MaxCustomerCodeQuery() As MySqlCommand
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod())
        sql.AppendLine("select ")
        sql.AppendLine("	( select IFNULL(MAX(id),0 ) + 1 from m_kokyaku ) as id, ")
        sql.AppendLine("	( select ")
        sql.AppendLine("		LPAD( ")
        sql.AppendLine("			CAST( ( select IFNULL(MAX( id ),0) + 1 from m_kokyaku ) as CHAR ), ")
        sql.AppendLine("			8, '0' ")
        sql.AppendLine("		) ")
        sql.AppendLine("	) as kokyaku_code ")

        Return New MySqlCommand(sql.ToString)
    End Function

    ''' <summary>
    ''' NewOrderCode の命令オブジェクトを取得します。
    ''' </summary>
    Public Function NewOrderCodeQuery(header As String) As MySqlCommand

        ' The date in the slip code comes from ReserveDate, else AccountDate, else the server's
        ' current date. It is inlined as a quoted yyyy-MM-dd literal through the text replace at
        ' the end, not bound as a parameter.
        Dim reserveDate As String
        If Order.ReserveDate.HasValue Then
            reserveDate = $"'{Order.ReserveDate:yyyy-MM-dd}'"
        ElseIf Order.AccountDate.HasValue Then
            reserveDate = $"'{Order.AccountDate:yyyy-MM-dd}'"
        Else
            reserveDate = "curdate()"
        End If

        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod())
        ' Codes take the form header + yymmdd + '-' + a four-digit sequence. When any code with
        ' that prefix exists, the one with the highest last four characters is incremented;
        ' otherwise '-0001' is used. For example, highest 'Xyymmdd-0041' becomes 'Xyymmdd-0042'.
        sql.AppendLine("select ")
        sql.AppendLine("	case when ")
        sql.AppendLine("		exists ( ")
        sql.AppendLine("			select ")
        sql.AppendLine("				denpyou_code ")
        sql.AppendLine("			from d_denpyou ")
        sql.AppendLine("			where denpyou_code LIKE  ")
        sql.AppendLine("			    concat( @header, date_format( @reg_date, '%y%m%d' ), '%' ) ")
        sql.AppendLine()
        sql.AppendLine("		) ")
        sql.AppendLine("	THEN ( ")
        sql.AppendLine("		select  ")
        sql.AppendLine("			CONCAT(  ")
        ' LEFT(…, 8) keeps exactly header, date and dash only when the header is one character
        ' long. REPLACE turns a dash among the last four characters into 0 so the sequence still
        ' casts to a number.
        sql.AppendLine("				LEFT( denpyou_code, 8 ) , ")
        sql.AppendLine("				LPAD( ")
        sql.AppendLine("					CAST( ")
        sql.AppendLine("                       CAST( ")
        sql.AppendLine("                           REPLACE( RIGHT( denpyou_code, 4 ), '-', '0' ) as UNSIGNED ")
        sql.AppendLine("                       ) + 1 as CHAR ")
        sql.AppendLine("					) ,4 ,'0' ")
        sql.AppendLine("				) ")
        sql.AppendLine("			) ")
        sql.AppendLine("		from d_denpyou ")
        sql.AppendLine("		where denpyou_code LIKE ")
        sql.AppendLine("		    concat( @header, date_format( @reg_date, '%y%m%d' ), '%' ) ")
        sql.AppendLine()
        sql.AppendLine("		order by REPLACE( RIGHT( denpyou_code, 4 ), '-', '0' ) DESC LIMIT 1 ")
        sql.AppendLine("	) ")
        sql.AppendLine("	else ")
        sql.AppendLine("		CONCAT( @header, date_format( @reg_date, '%y%m%d' ), '-0001' ) ")
        sql.AppendLine()
        sql.AppendLine("	end as ORDER_CODE ")
        ' Every @reg_date occurrence is swapped for the literal or curdate() chosen above, so the
        ' command carries only @header as a real parameter.
        sql.Replace("@reg_date", reserveDate)

        Dim cmd As New MySqlCommand(sql.ToString)
        cmd.Parameters.AddWithValue("@header", header)

        Return cmd
    End Function

    ''' <summary>
    ''' Reads back the auto-assigned id and the update_date of the slip just inserted. RegistOrder
    ''' stores update_date so that UpdateOrder can later require it to be unchanged.
    ''' </summary>
    Public Function OrderIdQuery(code As String) As MySqlCommand
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod())
        sql.AppendLine("select ")
        sql.AppendLine("	coalesce(id, 0) as id, update_date ")
        sql.AppendLine("from d_denpyou ")
        sql.AppendLine("where denpyou_code = @denpyou_code ")
        sql.AppendLine("limit 1")

        Dim cmd As New MySqlCommand(sql.ToString)
        cmd.Parameters.AddWithValue("@denpyou_code", code)

        Return cmd
    End Function

    ''' <summary>
    ''' 配送伝票を登録します。
    ''' </summary>
    Public Function RegisterHomeDelivery() As Boolean
        If OperatorId = 0 Then
            Throw New ArgumentException("_operatorId", "パラメーターにヌルの参照が渡されました。")
        End If

        If Order Is Nothing Then
            Throw New ArgumentNullException("_order", "パラメーターにヌルの参照が渡されました。")
        End If

        Dim result As Boolean = False

        ' Customer resolution runs on its own short connections before the transaction begins, so
        ' customers it inserts stay in place even when the slip is rolled back.
        Call RegistCustomers()

        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Try
                db.BeginTransaction(IsolationLevel.RepeatableRead)

                ' When no slip is created, nothing else is written, Commit is skipped and the
                ' method returns False.
                If RegistOrder(db, SlipTypes.HomeDelivery) Then

                    ' Receipt must be registered before Deliver, because the delivery default date
                    ' reads the receipt row of the same slip.
                    Call RegistOrderCustomer(db, Order.Client, Nothing)
                    Call RegistOrderCustomer(db, Order.Receipt, Order.ReceiptScheduler)
                    Call RegistOrderCustomer(db, Order.Deliver, Order.DeliverScheduler)

                    ' 請求先を登録。
                    Call RegistOrderCustomer(db, Order.Account, Nothing)

                    Call RegistOrderCharge(db)

                    ' 配送内容を登録。
                    Call RegistHomeDeliveries(db)

                    Call RegistDriverDeliveries(db)

                    ' Commit happens only after every child table is written, so the slip is
                    ' stored whole or not at all.
                    db.Commit()

                    result = True
                End If

            Catch ex As MySqlException
                ' Clearing Code and OrderId keeps Order from pointing at a slip the rollback
                ' removed.
                Order.Code = ""
                Order.OrderId = 0
                db.Rollback()
                ' 1213 is MySQL's deadlock error. It is reported through IsDeadLock so the caller
                ' can retry; every other MySQL error is shown to the user and the method returns
                ' False.
                If ex.Number = 1213 Then
                    IsDeadLock = True
                Else
                    MessageBox.Show($"登録エラーが発生したため、伝票の登録に失敗しました。{vbCrLf}{ex.Message}", GetCurrentMethodName(MethodBase.GetCurrentMethod()), MessageBoxButton.OK, MessageBoxImage.Error)
                End If

            Catch ex As Exception
                ' Non-MySQL failures also roll back, and are then rethrown to the caller.
                db.Rollback()
                Throw
            End Try

        End Using

        Return result
    End Function

    ''' <summary>
    ''' Runs entirely inside the caller's connection and transaction. It neither commits nor rolls
    ''' back, and uses the connection-taking RegistCustomers so customer inserts share that
    ''' transaction. The code header follows Order.SlipType.
    ''' </summary>
    Public Function RegisterRegular(db As MySqlFacade) As Boolean
        Dim result As Boolean = False

        Call RegistCustomers(db)

        If RegistOrder(db, Order.SlipType) Then
            Call RegistCarNumber(db)

            ' 依頼主を登録。
            Call RegistOrderCustomer(db, Order.Client, Nothing)

            ' 到着を登録。
            Call RegistOrderCustomer(db, Order.Receipt, Order.ReceiptScheduler)

            ' 搬出を登録。
            Call RegistOrderCustomer(db, Order.Deliver, Order.DeliverScheduler)

            ' 請求先を登録。
            Call RegistOrderCustomer(db, Order.Account, Nothing)

            Call RegistStopAt(db)

            Call RegistOrderCharge(db)

            ' Price options are written only after RegistOrder, because they need the new OrderId.
            PriceOptions.Update(Order.PriceOptions, db, Order.OrderId)

            ' Unlike the spot overloads, drivers are written whatever the slip status, as long as
            ' the list is not empty.
            If Order.Drivers IsNot Nothing AndAlso Order.Drivers.Count > 0 Then
                Call UpdateDriver(db)
            End If

            ' A nonzero DriverPrice is passed to DeliverManager as the subcontract amount for this
            ' slip.
            If Order.DriverPrice <> 0 Then
                DeliverManager.UpdateSubcontract(db, Order.OrderId, Order.DriverPrice, OperatorId)
            End If

            result = True
        End If

        Return result
    End Function

    ''' <summary>
    ''' 指定された複数の日付から定期便伝票との重複をチェックし、重複している日付を取得します。
    ''' </summary>
    ''' <param name="db">DB へのアクセスオブジェクト。</param>
    ''' <param name="dates">日付。</param>
    ''' <param name="regularId">定期便ID。</param>
    Public Function ExistsRegulars(db As MySqlFacade, dates As IEnumerable(Of Date), regularId As Integer) As Dictionary(Of Integer, Date)
        ' A zero id is rejected because it would check slips not tied to any regular schedule.
        If regularId = 0 Then
            Throw New ArgumentException("定期便ID パラメータの値に 0 が渡されました。確認ください。")
        End If

        ' Each date becomes a quoted yyyy-MM-dd literal inside the IN list. RegisterRegulars
        ' returns early for an empty sequence, so it never reaches this step with an empty list.
        Dim in_date = String.Join(",", dates.Select(Function(d) $"'{d:yyyy-MM-dd}'"))

        Dim sql As New StringBuilder
        sql.AppendLine("select dd.account_date, dd.id from d_denpyou dd ")
        sql.AppendLine("   where dd.teikibin_id = @teikibin_id and ")
        sql.AppendLine($"   dd.account_date in ({in_date}) and dd.sakujo_flg = 0; ")
        Dim dt As DataTable = Nothing
        Using cmd As New MySqlCommand(sql.ToString)
            cmd.Parameters.AddWithValue("@teikibin_id", regularId)
            dt = db.GetDataTable(cmd)
        End Using

        If dt Is Nothing Then
            Return Nothing
        Else
            ' Keys are slip ids, so two slips on the same account date both survive in the map.
            ' The value is the account date used to find slips to replace.
            Return dt.AsEnumerable.ToDictionary(Function(row) row.ToInt32("id"), Function(row) row.ToDateTime("account_date"))
        End If

    End Function


    ''' <summary>
    ''' Returns the number of slips written. It returns 0 for no dates or any MySQL failure, and -1
    ''' when the user declines to overwrite existing slips on the chosen dates.
    ''' </summary>
    Public Function RegisterRegulars(dates As IEnumerable(Of Date), driverId As Integer, agreed As Decimal) As Integer
        If dates Is Nothing OrElse Not dates.Any Then
            Return 0
        End If

        Dim total As Integer = 0

        ' 配送料金
        Dim price As Decimal = 0
        ' The delivery price comes from the charge row whose ryoukin_kubun_id is 19, looked up
        ' only when the table has more than two rows; First throws if no such row exists.
        If Order.ChargeTable IsNot Nothing AndAlso Order.ChargeTable.Rows.Count > 2 Then
            price = (From row In Order.ChargeTable Where row.ToInt32("ryoukin_kubun_id") = 19).First.ToDecimal("price")
        End If

        ' 登録済みの同一日付の伝票を取得します。
        ' ※【Dictionary】
        ' key = id, value = account_date
        Dim existsList As Dictionary(Of Integer, Date)
        ' The overwrite check runs on a separate connection before the transaction, so its results
        ' are a snapshot taken before the user is prompted.
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            existsList = ExistsRegulars(db, dates, Order.RegularId)
        End Using

        ' 既に定期便が存在している場合、上書きするか確認する。
        If existsList.Any Then
            If MessageBox.Show("選択した日付ですでに定期便伝票が作成済みです。上書きしてもよろしいですか?", "定期便伝票登録", MessageBoxButton.YesNo,
                               MessageBoxImage.Warning, MessageBoxResult.No) <> MessageBoxResult.Yes Then
                Return -1
            End If
        End If

        Dim deliverDate As Date? = Order.DeliverScheduler.ScheduledDate
        Dim receiptDate As Date? = Order.ReceiptScheduler.ScheduledDate
        ' Offsets from today let each generated slip keep the same relative times. For example, a
        ' delivery scheduled tomorrow at 09:00 gives a span of one day nine hours, so a slip dated
        ' d is delivered the day after d at 09:00. A missing date gives a zero span.
        Dim span1 As TimeSpan = Order.DeliverScheduler.ScheduledDate.GetValueOrDefault(Date.Today) - Date.Today
        Dim span2 As TimeSpan = Order.ReceiptScheduler.ScheduledDate.GetValueOrDefault(Date.Today) - Date.Today

        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Try
                db.BeginTransaction(IsolationLevel.RepeatableRead)
                Try
                    For Each d As Date In dates

                        ' Clearing Code and OrderId makes RegistOrder create a fresh slip for each
                        ' date instead of reusing the previous iteration's values.
                        Order.Code = ""
                        Order.OrderId = 0

                        ' Setting AccountDate also drives the yymmdd part of the slip code when
                        ' there is no ReserveDate, and the account_date written by
                        ' InsertOrderQuery.
                        Order.AccountDate = d
                        Order.DeliverScheduler.ScheduledDate = d + span1
                        Dim orderDate As Date = d + span2
                        Order.ReceiptScheduler.ScheduledDate = orderDate
                        ' The charge table is rebuilt for each date from the single price found
                        ' above.
                        Order.ChargeTable = DataTableFactory.CreateRegularCharge(Order.SlipType, price, 0, d)

                        ' ドライバーを設定します。
                        If driverId <> 0 Then
                            ' A chosen driver marks every generated slip as arranged, and the
                            ' driver is assigned against the receipt time computed for that date.
                            Order.Status = SlipStatus.Arranged

                            Order.SetOrderDriver(db, driverId, orderDate, price, agreed)
                        End If

                        ' 登録済み定期便は削除する。
                        If existsList.ContainsValue(d) Then
                            ' The loop variable is copied into a local before the query lambda
                            ' captures it.
                            Dim d1 = d
                            Dim ids = From k In existsList Where k.Value = d1 Select kid = k.Key
                            For Each v In ids
                                ' Existing slips on this date are deleted inside the same
                                ' transaction before the replacement is registered, so a rollback
                                ' restores them.
                                DeleteOrder(db, v)
                            Next
                        End If

                        ' total counts the dates processed; all of them are committed or rolled
                        ' back together below.
                        Call RegisterRegular(db)

                        total += 1
                    Next

                Finally
                    ' Only the two scheduled dates are put back. AccountDate, Status, ChargeTable
                    ' and the last slip's OrderId and Code keep the values from the final
                    ' iteration.
                    Order.DeliverScheduler.ScheduledDate = deliverDate
                    Order.ReceiptScheduler.ScheduledDate = receiptDate
                End Try

                db.Commit()

            Catch ex As MySqlException
                Order.Code = ""
                Order.OrderId = 0
                db.Rollback()

                ' Nothing survives the rollback, so the reported count drops to 0.
                total = 0

                If ex.Number = 1213 Then
                    IsDeadLock = True
                Else
                    MessageBox.Show($"登録エラーが発生したため、伝票の登録に失敗しました。{vbCrLf}{ex.Message}", GetCurrentMethodName(MethodBase.GetCurrentMethod()), MessageBoxButton.OK, MessageBoxImage.Error)
                End If

            Catch ex As Exception
                db.Rollback()
                Throw
            End Try
        End Using

        ' 登録の件数を返す
        Return total
    End Function

    ''' <summary>
    ''' スポット伝票を登録します。
    ''' </summary>
    Public Function RegisterSpot() As Boolean
        ' This is the only entry point that clears the deadlock flag before starting.
        IsDeadLock = False

        If OperatorId = 0 Then
            Throw New ArgumentException("_operatorId", "パラメーターにヌルの参照が渡されました。")
        End If

        If Order Is Nothing Then
            Throw New ArgumentNullException("_order", "パラメーターにヌルの参照が渡されました。")
        End If

        Dim result As Boolean = False

        Call RegistCustomers()

        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Try
                ' トランザクションを開始する。
                db.BeginTransaction(IsolationLevel.RepeatableRead)

                ' Branch and car number rows are written right after the slip exists, since both
                ' are keyed by Order.OrderId.
                If RegistOrder(db, SlipTypes.Spot) Then
                    Call RegistCarNumber(db)

                    '支店登録
                    Call RegistBranch(db)


                    ' 依頼主を登録。
                    Call RegistOrderCustomer(db, Order.Client, Nothing)

                    ' 到着を登録。
                    Call RegistOrderCustomer(db, Order.Receipt, Order.ReceiptScheduler)

                    ' 搬出を登録。
                    Call RegistOrderCustomer(db, Order.Deliver, Order.DeliverScheduler)

                    ' 請求先を登録。
                    Call RegistOrderCustomer(db, Order.Account, Nothing)

                    ' 立寄を登録。
                    Call RegistStopAt(db)

                    Call RegistOrderCharge(db)

                    PriceOptions.Update(Order.PriceOptions, db, Order.OrderId)

                    ' Drivers are written here only for finished slips that have at least one
                    ' driver.
                    If Order.Status = SlipStatus.Finished AndAlso Order.Drivers IsNot Nothing AndAlso Order.Drivers.Count > 0 Then
                        Call UpdateDriver(db)
                    End If

                    db.Commit()

                    result = True
                End If

            Catch ex As MySqlException
                Order.Code = ""
                Order.OrderId = 0
                db.Rollback()
                If ex.Number = 1213 Then
                    IsDeadLock = True
                Else
                    MessageBox.Show($"登録エラーが発生したため、伝票の登録に失敗しました。{vbCrLf}{ex.Message}", GetCurrentMethodName(MethodBase.GetCurrentMethod()), MessageBoxButton.OK, MessageBoxImage.Error)
                End If

            Catch ex As Exception
                db.Rollback()
                Throw
            End Try
        End Using

        Return result
    End Function

    Public Function RegisterSpot(db As MySqlFacade) As Boolean
        ' Same as the two-argument overload with the same-time deliverer option off.
        Return RegisterSpot(db, False)
    End Function

    ''' <summary>
    ''' Runs in the caller's transaction. Drivers are written when the slip is finished, or when
    ''' isRegistOrderSameTimeDeliverer is True; otherwise they are left out.
    ''' </summary>
    Public Function RegisterSpot(db As MySqlFacade, isRegistOrderSameTimeDeliverer As Boolean) As Boolean
        Dim result As Boolean = False

        ' This calls the parameterless RegistCustomers, so customer resolution uses its own
        ' connections, not db.
        Call RegistCustomers()

        If RegistOrder(db, SlipTypes.Spot) Then
            Call RegistCarNumber(db)

            ' 依頼主を登録。
            Call RegistOrderCustomer(db, Order.Client, Nothing)

            ' 到着を登録。
            Call RegistOrderCustomer(db, Order.Receipt, Order.ReceiptScheduler)

            ' 搬出を登録。
            Call RegistOrderCustomer(db, Order.Deliver, Order.DeliverScheduler)

            ' 請求先を登録。
            Call RegistOrderCustomer(db, Order.Account, Nothing)

            ' 立寄を登録。
            Call RegistStopAt(db)

            Call RegistOrderCharge(db)

            PriceOptions.Update(Order.PriceOptions, db, Order.OrderId)

            If Order.Drivers IsNot Nothing AndAlso Order.Drivers.Count > 0 Then
                If Order.Status = SlipStatus.Finished Then
                    Call UpdateDriver(db)
                ElseIf isRegistOrderSameTimeDeliverer Then
                    Call UpdateDriver(db)
                End If
            End If

            result = True
        End If

        Return result
    End Function

    ''' <summary>
    ''' Links the new slip to Order.BranchId and reports whether a row was inserted. Only the
    ''' parameterless RegisterSpot calls it.
    ''' </summary>
    Private Function RegistBranch(db As MySqlFacade) As Boolean
        Dim result As Boolean = False
        Dim sql As New StringBuilder
        sql.AppendLine("insert into d_denpyou_branch  ")
        sql.AppendLine("	(denpyou_id, branch_id) ")
        sql.AppendLine("values ")
        sql.AppendLine("	(@denpyou_id, @branch_id); ")

        Using cmd As New MySqlCommand(sql.ToString)
            cmd.Parameters.AddWithValue("@denpyou_id", Order.OrderId)
            cmd.Parameters.AddWithValue("@branch_id", Order.BranchId)

            result = db.ExecuteNonQuery(cmd) <> 0
        End Using
        Return result
    End Function

    ''' <summary>
    ''' Stores the two car numbers with driver_id fixed at 0.
    ''' </summary>
    Private Function RegistCarNumber(db As MySqlFacade) As Boolean
        Dim result As Boolean = False
        Dim sql As New StringBuilder
        sql.AppendLine("insert into d_denpyou_number  ")
        sql.AppendLine("	(denpyou_id, number, number2, driver_id) ")
        sql.AppendLine("values ")
        sql.AppendLine("	(@denpyou_id, @number, @number2, @driver_id); ")

        Using cmd As New MySqlCommand(sql.ToString)
            cmd.Parameters.AddWithValue("@denpyou_id", Order.OrderId)
            cmd.Parameters.AddWithValue("@number", Order.CarNumber)
            cmd.Parameters.AddWithValue("@number2", Order.CarNumber2)
            cmd.Parameters.AddWithValue("@driver_id", 0)

            result = db.ExecuteNonQuery(cmd) <> 0
        End Using
        Return result
    End Function

    ''' <summary>
    ''' Matches the customer against m_kokyaku. An exact match adopts the stored Id and Code;
    ''' otherwise the customer gets the next id and code and is inserted. Either way a new telephone
    ''' is recorded. It returns False only when the insert does not affect exactly one row.
    ''' </summary>
    Private Function RegistCustomer(db As MySqlFacade, customer As Customer) As Boolean
        If customer Is Nothing Then
            Throw New ArgumentNullException(NameOf(customer), "パラメーターにヌルの参照が渡されました。")
        End If

        Dim result As Boolean = False

        Using dt = db.GetDataTable(CustomerExistsQuery(customer))
            ' An IsEmpty customer never adopts a matched row, so it is always inserted as a new
            ' customer.
            If Not customer.IsEmpty AndAlso dt.Rows.Count > 0 Then
                Call SetCustomerIdCode(customer, dt)

                Call RegistCustomerTelephone(db, customer)

                result = True
            Else
                Dim row As DataRow
                ' MaxCustomerCodeQuery always returns exactly one row, so the first row is read
                ' without a count check.
                With db.GetDataTable(MaxCustomerCodeQuery()).Rows
                    row = .Item(0)
                    customer.Id = CInt(row("id"))
                    customer.Code = row("kokyaku_code").ToString
                End With

                ' 顧客を登録。
                Dim rowCount As Integer = db.ExecuteNonQuery(InsertCustomerQuery(customer))
                If rowCount = 1 Then
                    Call RegistCustomerTelephone(db, customer)

                    result = True
                End If
            End If

            dt.Reset()
        End Using
        Return result
    End Function

    ''' <summary>
    ''' Used when updating slips. A customer that already has an Id is accepted as is. An exact
    ''' match asks the user whether to reuse it, and answering No returns False. A new customer
    ''' takes its id, account id and code from CustomerCodeGenerator, which makes it its own billing
    ''' account.
    ''' </summary>
    Public Function RegistCustomer(db As MySqlFacade, customer As Customer, operatorId As Integer) As Boolean
        Dim result As Boolean = False

        If customer.Id > 0 Then
            result = True
            Return result
        End If

        Using dt = db.GetDataTable(OrderSelector.GetCustomerExists(customer))
            If Not customer.IsEmpty AndAlso dt.Rows.Count > 0 Then
                ' 既存あり = 既存の ID と Code にする
                Dim label As String = EnumUtilities.GetDescription(customer.CustomerType)
                Dim message As String = $"[{EnumUtilities.GetDescription(customer.CustomerType)}] {customer.Name}{vbCrLf}{BizMessageText.ConfirmCustomerExists}"
                Dim result2 = MessageBox.Show(message, "顧客確認", MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No)
                If result2 = MessageBoxResult.Yes Then
                    Dim row = dt.Rows(0)
                    ' Account id is taken from the stored row here, whereas the other overload
                    ' keeps the in-memory value.
                    customer.Id = row.ToInt32("id")
                    customer.AccountId = row.ToInt32("account_id")
                    customer.Code = row("kokyaku_code").ToString

                    ' 電話番号を登録。
                    Call RegistCustomerTelephone(db, customer)

                    result = True
                Else
                    result = False
                End If
            Else

                Dim generator = CustomerCodeGenerator.Create(db)

                customer.Id = generator.NewId
                customer.AccountId = generator.NewId
                customer.Code = generator.NewCustomerCode

                ' 顧客を登録。
                Dim rowCount As Integer = db.ExecuteNonQuery(OrderUpdater.GetInsertCustomer(customer, operatorId))
                If rowCount = 1 Then

                    ' 電話番号を登録。
                    Call RegistCustomerTelephone(db, customer)

                    result = True
                End If
            End If
            dt.Reset()
        End Using

        Return result
    End Function

    Private Sub RegistCustomerTelephone(db As MySqlFacade, customer As Customer)
        ' A customer without a telephone gets no telephone row.
        If String.IsNullOrEmpty(customer.Telephone) Then
            Return
        End If

        ' 顧客の電話番号の存在を調べる。
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod())
        sql.AppendLine("select ")
        sql.AppendLine("    COUNT(TEL.tel) ")
        sql.AppendLine("from ")
        sql.AppendLine("    m_kokyaku MK ")
        sql.AppendLine("    inner join m_kokyaku_tel TEL ")
        ' The join links the customer's id to its code, so the count is the number of telephone
        ' rows equal to @tel for that customer; rows whose sakujo_flg is not 0 are not counted.
        sql.AppendLine("        on  MK.id  = @kokyaku_id ")
        sql.AppendLine("        and MK.kokyaku_code = TEL.kokyaku_code ")
        sql.AppendLine("        and TEL.tel = @tel ")
        sql.AppendLine("        and MK.sakujo_flg = 0 ")

        Dim result As Object = Nothing
        Using cmd As New MySqlCommand(sql.ToString)
            cmd.Parameters.AddWithValue("@kokyaku_id", customer.Id)
            cmd.Parameters.AddWithValue("@tel", customer.Telephone)

            result = db.ExecuteScalar(cmd)
        End Using

        ' 顧客の電話番号が存在しない場合は、電話番号を登録する。
        If IsDBNull(result) OrElse CInt(result) = 0 Then
            db.ExecuteNonQuery(InsertCustomerTelphoneQuery(customer))
        End If
    End Sub

    ''' <summary>
    ''' Resolves Client, Receipt, Deliver and Account in that order. Each one reuses the Id and Code
    ''' of an earlier one that Compare deems alike, and is registered otherwise. Each step opens its
    ''' own connection outside any transaction. The first failure returns False, leaving later
    ''' customers unresolved.
    ''' </summary>
    Private Function RegistCustomers() As Boolean
        Dim result As Boolean = False

        ' 依頼主を登録。
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            If Not RegistCustomer(db, Order.Client) Then
                Return False
            End If
        End Using

        ' 依頼主と到着が同じであればコピーする。
        If Order.Client.Compare(Order.Receipt) Then
            CopyCustomerIdCode(Order.Receipt, Order.Client)
        Else
            ' 到着を登録。
            Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                result = RegistCustomer(db, Order.Receipt)
                If Not result Then
                    Return False
                End If
            End Using
        End If

        ' 依頼主と搬出が同じであればコピーする。
        If Order.Client.Compare(Order.Deliver) Then
            CopyCustomerIdCode(Order.Deliver, Order.Client)
        ElseIf Order.Receipt.Compare(Order.Deliver) Then
            CopyCustomerIdCode(Order.Deliver, Order.Receipt)
        Else
            ' 搬出を登録。
            Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                result = RegistCustomer(db, Order.Deliver)
                If Not result Then
                    Return False
                End If
            End Using
        End If

        ' 依頼主と請求先が同じであればコピーする。
        ' ※ 請求先の郵便番号と依頼主の郵便番号が異なる場合、依頼主の郵便番号を更新する。
        If Order.Client.Compare(Order.Account) Then
            CopyCustomerIdCode(Order.Account, Order.Client)

            ' After the copy, Account.Id equals Client.Id, so UpdateZipcode writes the account's
            ' zipcode onto the shared customer row. An empty zipcode is skipped by that statement.
            If Order.Account.Zipcode <> Order.Client.Zipcode Then
                Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                    Call UpdateZipcode(db)
                End Using
            End If
        Else
            ' 請求先を登録。
            Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                result = RegistCustomer(db, Order.Account)
                If Not result Then
                    Return False
                End If
            End Using
        End If

        ' Groups are recorded only once every Code is final, because the group table is keyed by
        ' code.
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Call UpdateCustomerGroup(db, Order.Client)
            Call UpdateCustomerGroup(db, Order.Receipt)
            Call UpdateCustomerGroup(db, Order.Deliver)
            Call UpdateCustomerGroup(db, Order.Account)
        End Using

        Return True
    End Function

    ''' <summary>
    ''' Same resolution order as the parameterless overload, but on the caller's connection. Each
    ''' customer's group is recorded right after it is resolved.
    ''' </summary>
    Private Function RegistCustomers(db As MySqlFacade) As Boolean
        Dim result As Boolean = False

        ' 依頼主を登録。
        If Not RegistCustomer(db, Order.Client) Then
            Return False
        End If

        Call UpdateCustomerGroup(db, Order.Client)

        ' 依頼主と到着が同じであればコピーする。
        If Order.Client.Compare(Order.Receipt) Then
            CopyCustomerIdCode(Order.Receipt, Order.Client)
        Else
            ' 到着を登録。
            result = RegistCustomer(db, Order.Receipt)
            If Not result Then
                Return False
            End If
        End If

        Call UpdateCustomerGroup(db, Order.Receipt)

        ' 依頼主と搬出が同じであればコピーする。
        If Order.Client.Compare(Order.Deliver) Then
            CopyCustomerIdCode(Order.Deliver, Order.Client)

        ElseIf Order.Receipt.Compare(Order.Deliver) Then
            CopyCustomerIdCode(Order.Deliver, Order.Receipt)

        Else
            ' 搬出を登録。
            result = RegistCustomer(db, Order.Deliver)
            If Not result Then
                Return False
            End If
        End If

        Call UpdateCustomerGroup(db, Order.Deliver)

        ' 依頼主と請求先が同じであればコピーする。
        ' ※ 請求先の郵便番号と依頼主の郵便番号が異なる場合、依頼主の郵便番号を更新する。
        If Order.Client.Compare(Order.Account) Then
            CopyCustomerIdCode(Order.Account, Order.Client)

            If Order.Account.Zipcode <> Order.Client.Zipcode Then
                Call UpdateZipcode(db)
            End If

        Else
            ' 請求先を登録。
            result = RegistCustomer(db, Order.Account)
            If Not result Then
                Return False
            End If
        End If

        Call UpdateCustomerGroup(db, Order.Account)

        Return True
    End Function

    Private Sub RegistDriverDeliveries(db As MySqlFacade)
        ' Child collections are written with Order.OrderId, so this must run after RegistOrder or
        ' UpdateOrder has set it.
        DriverDeliveries.Update(Order.DriverDeliveries, db, Order.OrderId)
    End Sub

    Private Sub RegistHomeDeliveries(db As MySqlFacade)
        HomeDeliveries.Update(Order.HomeDeliveries, db, Order.OrderId)
    End Sub

    ''' <summary>
    ''' Picks the code header for the slip type from system settings; any other type leaves the
    ''' header empty. It then generates the code, inserts the slip and reads back its id. Only a
    ''' nonzero id and a non-empty code count as success and are written into Order.
    ''' </summary>
    Private Function RegistOrder(db As MySqlFacade, slipType As SlipTypes) As Boolean
        Dim result As Boolean = False
        Dim header As String = ""

        Select Case slipType

            Case SlipTypes.Spot
                header = SystemInfo.Value("OrderHeadSpot")

            Case SlipTypes.Regular, SlipTypes.RegularMonthly
                header = SystemInfo.Value("OrderHeadReguler")

            Case SlipTypes.HomeDelivery
                header = SystemInfo.Value("OrderHeadHomeDelivery")
        End Select

        ' ToString is applied to the scalar directly, so the code query must always return a
        ' value.
        Dim code As String = db.ExecuteScalar(NewOrderCodeQuery(header)).ToString

        If DbModule.IsNotNull(code) Then

            db.ExecuteNonQuery(InsertOrderQuery(slipType, code))

            ' The id is looked up by code, not taken from the insert, so the code must identify a
            ' single slip.
            Dim dt As DataTable = db.GetDataTable(OrderIdQuery(code))
            Dim orderId As Integer = dt.Rows(0).ToInt32(0)
            Dim updateDate As Date = dt.Rows(0).ToDateTime(1)

            ' code is re-checked here so a result with a zero id or empty code never reaches
            ' Order.
            result = Not (orderId = 0) AndAlso Not String.IsNullOrEmpty(code)
            If result Then
                Order.OrderId = orderId
                Order.Code = code
                Order.UpdateDate = updateDate
                ' A freshly registered slip always starts as unchecked.
                Order.IsChecked = False
            End If
        End If

        Return result
    End Function

    Private Sub RegistOrderCustomer(db As MySqlFacade, customer As Customer, schedule As Scheduler)
        If customer Is Nothing Then
            Throw New ArgumentException("顧客オブジェクトが Null で渡されました。", NameOf(customer))
        End If

        ' StopAt の採番コードは、オーナーの採番コードによらず、
        ' 顧客区分により 1, 2 のどちらかの値になる。
        Select Case customer.CustomerType
            ' Receipt and Deliver customers always get their fixed type. A stop-at keeps the type
            ' from its row unless it is None, and every other customer gets Both.
            Case CustomerType.Receipt
                customer.StopAtType = StopAtType.Receipt

            Case CustomerType.Deliver
                customer.StopAtType = StopAtType.Deliver

            Case CustomerType.Stopat
                If customer.StopAtType = StopAtType.None Then
                    customer.StopAtType = StopAtType.Both
                End If

            Case Else
                customer.StopAtType = StopAtType.Both
        End Select

        ' 伝票への顧客登録
        db.ExecuteNonQuery(InsertOrderCustomerQuery(customer, schedule))

        ' Packing rows are written only when the setting is on, and only for order numbers from
        ' Receipt through StopAt10 or Deliver; any other order number gets none.
        If SystemInfo.UsePackingAndWeight Then
            Select Case customer.OrderNo
                Case DeliveryOrderNo.Receipt To DeliveryOrderNo.StopAt10, DeliveryOrderNo.Deliver
                    db.ExecuteNonQuery(InsertOrderCustomerPacking(customer))
            End Select
        End If

    End Sub

    Private Sub RegistOrderCharge(db As MySqlFacade)
        If Order.ChargeTable IsNot Nothing Then
            ' Column 0 of every charge row is stamped with the slip id before saving, so rows
            ' built before the slip existed point at it.
            For Each row As DataRow In Order.ChargeTable.Rows
                row(0) = Order.OrderId
            Next
            Dim cmdText As New StringBuilder
            DbModule.SetMethodAndDatabaseName(cmdText, MethodBase.GetCurrentMethod())
            cmdText.AppendLine("select ")
            cmdText.AppendLine("   denpyou_id, ")
            cmdText.AppendLine("   ryoukin_kubun_id, ")
            cmdText.AppendLine("   -- 以下二つの列は、MySqlDataAdapter.Update メソッドで使うため、COALESCE は使わない ")
            cmdText.AppendLine("   -- ※ COALESCE を使うと計算列になるため MySqlDataAdapter.Update に失敗する ")
            cmdText.AppendLine("   unit_size, ")
            cmdText.AppendLine("   price, ")
            cmdText.AppendLine("   bill_date, ")
            cmdText.AppendLine("   bill_no ")
            cmdText.AppendLine("from d_denpyou_ryoukin ")
            cmdText.AppendLine("where denpyou_id = @denpyou_id ")

            Using cmd As New MySqlCommand(cmdText.ToString)
                ' The select text describes which d_denpyou_ryoukin columns UpdateTable works
                ' against for this slip; each row's state in ChargeTable decides what gets
                ' written.
                cmd.Parameters.AddWithValue("denpyou_id", Order.OrderId)
                db.UpdateTable(Order.ChargeTable, cmd)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' 立寄りのあるオーダーの立寄り顧客を登録します。
    ''' </summary>
    Private Function RegistStopAt(db As MySqlFacade) As Boolean
        Dim result As Boolean = False

        ' 立寄りの無いオーダーの場合。
        If Order.StopAtTable Is Nothing Then
            ' An order without a stop-at table counts as success.
            Return True
        End If

        ' 立寄り顧客を登録。
        For Each row As DataRow In
            From r In Order.StopAtTable
            Where r.RowState <> DataRowState.Deleted

            ' Rows marked deleted are skipped, since their values can no longer be read normally.
            Dim customer As Customer = GetCustomerStopAt(row)

            ' A stop-at equal to the client reuses the client's Id and Code without touching
            ' m_kokyaku.
            If Order.Client.Compare(customer) Then
                customer.Id = Order.Client.Id
                customer.Code = Order.Client.Code
            Else
                ' 存在しない場合は新規に立寄り顧客を登録する。
                result = RegistCustomer(db, customer)
                If Not result Then
                    Return False
                End If
            End If

            Call UpdateCustomerGroup(db, customer)

            ' Order number, person and stop-at type come from the row after resolution, so they
            ' override whatever RegistCustomer left on the object.
            customer.OrderNo = CType(row("order_no"), DeliveryOrderNo)
            customer.Person = row("tantousha_mei").ToString
            customer.StopAtType = row.ToInt32("tachiyori_kubun_id")

            Dim s As Scheduler = Nothing
            ' A scheduler is built only when both columns exist. A null yotei_date leaves it
            ' without a date, so InsertOrderCustomerQuery writes a NULL date and reserve_flg 0
            ' even if the row's flag is set.
            If row.Table.Columns.Contains("yotei_date") AndAlso row.Table.Columns.Contains("reserve_flg") Then
                s = New Scheduler
                If Not IsDBNull(row("yotei_date")) Then
                    s.ScheduledDate = row.ToDateTime("yotei_date")
                End If
                s.Reserve = CInt(row("reserve_flg"))
            End If
            Call RegistOrderCustomer(db, customer, s)

        Next

        Return True
    End Function

    ''' <summary>
    ''' 対象レコードへ ID とコードを設定します。
    ''' </summary>
    Private Sub SetCustomerIdCode(customer As Customer, dt As DataTable)

        ' 複数のレコードがある場合には、対象 ID のレコードに付与されたコードを取得する。
        ' 但し、対象レコードへの代入は行わない。
        Dim dv As DataView = dt.DefaultView
        ' The filter text is built from an integer, so it is always a plain numeric comparison.
        ' Exactly one hit keeps the customer's current Id; any other count falls back to the first
        ' row. For example, a new customer with Id 0 takes the first match.
        dv.RowFilter = $"id = {customer.Id}"
        Dim dr As DataRowView
        If dv.Count = 1 Then
            dr = dv(0)
            customer.Id = CInt(dr("id"))
            customer.Code = dr("kokyaku_code").ToString
        Else
            With dt
                Dim row As DataRow = .Rows(0)
                customer.Id = row.ToInt32("id")
                customer.Code = row("kokyaku_code").ToString
            End With
        End If

    End Sub

    ''' <summary>
    ''' Handles the billing customer during an update. A fixed customer is not rewritten. An unfixed
    ''' one becomes fixed once the slip is Fixed or Finished, and is then updated together with
    ''' AccountInfo. After that its telephone is added if missing. A customer without an Id is
    ''' registered through the prompting overload. A null customer counts as success.
    ''' </summary>
    Private Function UpdateAccount(db As MySqlFacade, customer As Customer, operatorId As Integer) As Boolean
        If customer Is Nothing Then
            Return True
        End If
        Dim result As Boolean = False

        ' 既存の顧客の場合。
        If customer.Id > 0 Then
            ' 顧客を更新、または追加する場所。
            Dim rowCount As Integer
            If customer.Fixed Then
                rowCount = 1
            Else
                If Order.Status = SlipStatus.Fixed OrElse Order.Status = SlipStatus.Finished Then
                    customer.Fixed = True
                End If
                rowCount = db.ExecuteNonQuery(OrderUpdater.GetUpdateCustomer(customer, operatorId, Order.AccountInfo))
            End If
            If rowCount > 0 Then
                ' Whether the update ran or not, the telephone is inserted only when the existence
                ' query returns 0.
                rowCount = Convert.ToInt32(db.ExecuteScalar(OrderSelector.GetCustomerTelExists(customer)))
                If rowCount = 0 Then
                    rowCount = db.ExecuteNonQuery(OrderUpdater.GetInsertCustomerTelphone(customer))
                    result = rowCount > 0
                Else
                    result = True
                End If
            End If
        Else
            ' 新規作成の顧客なら登録を行う。
            result = RegistCustomer(db, customer, operatorId)
            If result Then
                result = UpdateCustomerGroup(db, customer)
            End If
        End If

        Return result
    End Function

    ''' <summary>
    ''' Same as UpdateAccount except that the update carries no account info, and a new customer is
    ''' registered without asking the user.
    ''' </summary>
    Private Function UpdateCustomer(db As MySqlFacade, customer As Customer, operatorId As Integer) As Boolean
        If customer Is Nothing Then
            Return True
        End If
        Dim result As Boolean = False

        ' 既存の顧客の場合。
        If customer.Id > 0 Then
            ' 顧客を更新、または追加する場所。
            Dim rowCount As Integer
            If customer.Fixed Then
                rowCount = 1
            Else
                If Order.Status = SlipStatus.Fixed OrElse Order.Status = SlipStatus.Finished Then
                    customer.Fixed = True
                End If
                rowCount = db.ExecuteNonQuery(OrderUpdater.GetUpdateCustomer(customer, operatorId))
            End If
            If rowCount > 0 Then
                rowCount = Convert.ToInt32(db.ExecuteScalar(OrderSelector.GetCustomerTelExists(customer)))
                If rowCount = 0 Then
                    rowCount = db.ExecuteNonQuery(OrderUpdater.GetInsertCustomerTelphone(customer))
                    result = rowCount > 0
                Else
                    result = True
                End If
            End If
        Else
            ' 新規作成の顧客なら登録を行う。
            result = RegistCustomer(db, customer)
            If result Then
                result = UpdateCustomerGroup(db, customer)
            End If
        End If

        Return result
    End Function

    ''' <summary>
    ''' Stores one group per customer code, overwritten on a duplicate key. The result is True
    ''' whenever ExecuteNonQuery reports zero or more rows, so an unchanged row also counts as
    ''' success.
    ''' </summary>
    Private Function UpdateCustomerGroup(db As MySqlFacade, customer As Customer) As Boolean

        Dim result As Boolean = False

        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod())
        sql.AppendLine("insert into m_kokyaku_kubun ( kokyaku_code, kokyaku_kubun_id ) ")
        sql.AppendLine("   values ( @kokyaku_code, @kokyaku_kubun_id )")
        sql.AppendLine("on duplicate key update kokyaku_code = @kokyaku_code, kokyaku_kubun_id = @kokyaku_kubun_id;")

        Using cmd As New MySqlCommand(sql.ToString)
            cmd.Parameters.AddWithValue("@kokyaku_code", customer.Code)
            cmd.Parameters.AddWithValue("@kokyaku_kubun_id", customer.CustomerType)
            result = db.ExecuteNonQuery(cmd) >= 0
        End Using

        Return result

    End Function

    ''' <summary>
    ''' Receipt and BestDiscount slips skip customer updates. Each of Client, Receipt and Deliver
    ''' must succeed before the next is tried. The billing customer goes through UpdateAccount only
    ''' when it is not fixed and account info is present; in that case a payment method of None
    ''' first becomes Cash.
    ''' </summary>
    Private Function UpdateCustomers(db As MySqlFacade, operatorId As Integer) As Boolean
        Select Case Order.SlipType
            Case SlipTypes.Receipt, SlipTypes.BestDiscount
                Return True
        End Select

        ' 依頼主を更新。
        Dim result As Boolean = UpdateCustomer(db, Order.Client, operatorId)
        If Not result Then
            Return result
        End If

        ' 顧客を更新。
        result = UpdateCustomer(db, Order.Receipt, operatorId)
        If Not result Then
            Return result
        End If

        ' 届け先を更新。
        result = UpdateCustomer(db, Order.Deliver, operatorId)
        If Not result Then
            Return result
        End If

        ' 請求先を更新。
        If Not Order.Account.Fixed AndAlso Order.AccountInfo IsNot Nothing Then
            If Order.AccountInfo.PaymentWay = PaymentWay.None Then
                Order.AccountInfo.PaymentWay = PaymentWay.Cash
            End If

            result = UpdateAccount(db, Order.Account, operatorId)
        Else
            result = UpdateCustomer(db, Order.Account, operatorId)
        End If

        Return result
    End Function

    ''' <summary>
    ''' Replaces the slip's drivers by deleting them and writing them again. Receipt and
    ''' BestDiscount slips and a null driver list are left alone.
    ''' </summary>
    Private Function UpdateDriver(db As MySqlFacade) As Boolean
        Select Case Order.SlipType
            Case SlipTypes.Receipt, SlipTypes.BestDiscount
                Return True
        End Select

        If Order.Drivers Is Nothing Then
            Return True
        End If

        ' A driver list built before the slip existed is given the slip's id here.
        If Order.Drivers.OrderId = 0 AndAlso Order.OrderId <> 0 Then
            Order.Drivers.OrderId = Order.OrderId
        End If

        Dim result As Boolean = Order.Drivers.Delete(db)

        ' A Reserved slip only has its drivers deleted, unless it is a charter type. In that case
        ' the result comes from the delete alone.
        If Order.Status <> SlipStatus.Reserved OrElse Order.SlipType = SlipTypes.Charter OrElse Order.SlipType = SlipTypes.CharterMonthly Then
            result = Order.Drivers.Update(db)
        End If

        Return result

    End Function

    ''' <summary>
    ''' Updates an existing home-delivery slip inside one transaction. It refreshes the customers
    ''' and the slip row, then rewrites the customer, charge, delivery and driver rows. If the
    ''' stored update_date no longer matches, nothing is committed and the method returns False.
    ''' </summary>
    Public Function UpdateHomeDelivery() As Boolean
        If OperatorId = 0 Then
            Throw New ArgumentException("_operatorId", "パラメーターにヌルの参照が渡されました。")
        End If

        If Order Is Nothing Then
            Throw New ArgumentNullException("_order", "パラメーターにヌルの参照が渡されました。")
        End If

        Dim result As Boolean = False

        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Try
                ' トランザクションを開始する。
                db.BeginTransaction(IsolationLevel.RepeatableRead)

                ' 顧客を更新。
                UpdateCustomers(db, OperatorId)

                ' UpdateOrder also deletes the old customer and charge rows, so the registrations
                ' below reinsert them rather than duplicating them.
                If UpdateOrder(db) Then

                    ' 依頼主を更新。
                    Call RegistOrderCustomer(db, Order.Client, Nothing)

                    ' 顧客を更新。
                    Call RegistOrderCustomer(db, Order.Receipt, Order.ReceiptScheduler)

                    ' 届け先を更新。
                    Call RegistOrderCustomer(db, Order.Deliver, Order.DeliverScheduler)

                    ' 請求先を更新。
                    Call RegistOrderCustomer(db, Order.Account, Nothing)

                    ' 料金情報を更新。
                    Call RegistOrderCharge(db)

                    ' 配送内容を更新。
                    Call RegistHomeDeliveries(db)

                    Call RegistDriverDeliveries(db)

                    ' ドライバーを更新。
                    Call UpdateDriver(db)

                    db.Commit()

                    result = True
                End If

            Catch ex As MySqlException
                ' Unlike registration, Code and OrderId are kept, because the slip already existed
                ' before this call.
                db.Rollback()
                If ex.Number = 1213 Then
                    IsDeadLock = True
                Else
                    MessageBox.Show($"更新エラーが発生したため、伝票の更新に失敗しました。{vbCrLf}{ex.Message}", GetCurrentMethodName(MethodBase.GetCurrentMethod()), MessageBoxButton.OK, MessageBoxImage.Error)
                End If

            Catch ex As Exception
                db.Rollback()
                Throw
            End Try
        End Using

        Return result
    End Function

    ''' <summary>
    ''' The update matches only when update_date still equals the value read earlier, so a slip
    ''' changed elsewhere updates no rows and returns False. Only on success are the slip's
    ''' customer, charge and fuka rows deleted so they can be rewritten.
    ''' </summary>
    Private Function UpdateOrder(db As MySqlFacade) As Boolean
        Dim result As Boolean = False
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod())
        sql.AppendLine("update d_denpyou ")
        sql.AppendLine("set ")
        sql.AppendLine("	client_id = @client_id, ")
        sql.AppendLine("	client_tantousha_mei  = @client_person, ")
        sql.AppendLine("	account_id = @account_id, ")
        sql.AppendLine("	account_tantousha_mei = @account_person, ")
        sql.AppendLine("	denpyou_status = @denpyou_status, ")
        sql.AppendLine("	denpyou_shubetsu_id = @denpyou_shubetsu_id, ")
        sql.AppendLine("	pattern_id = @pattern_id, ")
        sql.AppendLine("	seikyuu_kokyaku_kubun_id = @seikyuu_kokyaku_kubun_id, ")
        sql.AppendLine("	shiharai_houhou_id = @shiharai_houhou_id, ")
        sql.AppendLine("	denpyou_bikou = @denpyou_bikou, ")
        sql.AppendLine("	seikyuu_bikou = @seikyuu_bikou, ")
        sql.AppendLine("	update_date = now(), ")
        sql.AppendLine("   update_operator_id = @update_operator_id, ")
        sql.AppendLine("   account_date = @account_date ")
        sql.AppendLine("where ")
        sql.AppendLine("   id = @denpyou_id ")
        sql.AppendLine("   and update_date = @update_date ")
        sql.AppendLine()

        Using cmd As New MySqlCommand(sql.ToString)
            cmd.Parameters.AddWithValue("@denpyou_id", Order.OrderId)
            cmd.Parameters.AddWithValue("@client_id", Order.Client.Id)
            cmd.Parameters.AddWithValue("@client_person", Order.Client.Person)
            cmd.Parameters.AddWithValue("@account_id", Order.Account.Id)
            cmd.Parameters.AddWithValue("@account_person", Order.Account.Person)
            cmd.Parameters.AddWithValue("@denpyou_status", Order.Status)
            cmd.Parameters.AddWithValue("@denpyou_shubetsu_id", Order.SlipType)
            cmd.Parameters.AddWithValue("@pattern_id", Order.PatternId)
            cmd.Parameters.AddWithValue("@seikyuu_kokyaku_kubun_id", Order.AccountType)
            cmd.Parameters.AddWithValue("@shiharai_houhou_id", Order.PaymentWay)
            cmd.Parameters.AddWithValue("@denpyou_bikou", Order.OrderNote)
            cmd.Parameters.AddWithValue("@seikyuu_bikou", Order.AccountNote)
            cmd.Parameters.AddWithValue("@update_operator_id", OperatorId)
            cmd.Parameters.AddWithValue("@update_date", Order.UpdateDate)
            cmd.Parameters.AddWithValue("@account_date", Order.AccountDate)

            result = db.ExecuteNonQuery(cmd) <> 0
        End Using

        If result Then
            ' The builder is cleared and reused for the delete batch, which is seeded the same way
            ' as the update.
            sql.Length = 0
            DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod())
            sql.AppendLine("delete from d_denpyou_kokyaku ")
            sql.AppendLine("where denpyou_id = @denpyou_id; ")
            sql.AppendLine()
            sql.AppendLine("delete from d_denpyou_ryoukin ")
            sql.AppendLine("where denpyou_id = @denpyou_id; ")
            sql.AppendLine()
            sql.AppendLine("delete from d_denpyou_ryoukin_fuka ")
            sql.AppendLine("where denpyou_id = @denpyou_id; ")
            sql.AppendLine()

            Using cmd As New MySqlCommand(sql.ToString)
                cmd.Parameters.AddWithValue("denpyou_id", Order.OrderId)

                db.ExecuteNonQuery(cmd)
            End Using
        End If

        Return result
    End Function

    ''' <summary>
    ''' 請求先の郵便番号を更新します。
    ''' </summary>
    Private Sub UpdateZipcode(db As MySqlFacade)
        ' Writes the billing customer's zipcode onto its m_kokyaku row. The condition on the
        ' parameter makes an empty zipcode update nothing.
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod())
        sql.AppendLine("update m_kokyaku ")
        sql.AppendLine("set ")
        sql.AppendLine("	yuubin_bangou = @yuubin_bangou ")
        sql.AppendLine("where  ")
        sql.AppendLine("	id = @kokyaku_id and @yuubin_bangou != '' ;")

        Using cmd As New MySqlCommand(sql.ToString)
            cmd.Parameters.AddWithValue("@kokyaku_id", Order.Account.Id)
            cmd.Parameters.AddWithValue("@yuubin_bangou", Order.Account.Zipcode)
            db.ExecuteNonQuery(cmd)
        End Using
    End Sub

#End Region

End Class
