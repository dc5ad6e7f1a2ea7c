' Builds parameterized MySqlCommand objects that write order slips (d_denpyou) and customer master
' data (m_kokyaku and its customer-type and telephone tables). The methods soft-delete and insert
' orders, insert and update customers with or without billing terms from an Account, and add
' customer-type and telephone rows. Every method follows the same path: a fresh StringBuilder goes
' to SetMethodAndDatabaseName, the SQL is appended line by line, the text is wrapped in a
' MySqlCommand, and the values are bound. No command gets a connection or transaction here, so the
' caller attaches them, executes, and decides the order of related writes such as a customer row
' followed by its type and telephone rows. The methods share no state, and where audit columns
' exist the times come from the database's NOW() while operator ids come from the caller.
Imports System.Text
Imports Belmeren.dss.Business.Data
Imports MySql.Data.MySqlClient
Imports Belmeren.Database.DbModule
Imports System.Reflection
Imports Belmeren.Tools.Utilities.CommonModule
Imports Belmeren.Mivetia.Common

''' <summary>
''' A stateless holder of Shared command builders; being NotInheritable with a private constructor,
''' it is neither subclassed nor instantiated.
''' </summary>
Public NotInheritable Class OrderUpdater

    Private Sub New()

    End Sub

    ''' <summary>
    ''' Soft-deletes an order slip: the d_denpyou row with the given id stays in the table with
    ''' sakujo_flg set to 1, and the update audit columns record operatorId and the server time. An
    ''' id that matches no row affects zero rows and raises no error.
    ''' </summary>
    Public Shared Function GetDeleteOrder(orderId As Integer, operatorId As Integer) As MySqlCommand
        ' 実行クラス名・メソッド名出力
        Dim builder As New StringBuilder
        ' SetMethodAndDatabaseName receives the builder before any SQL is appended, so anything it
        ' writes comes ahead of the statement text; the same call opens every builder in this
        ' class.
        SetMethodAndDatabaseName(builder, MethodBase.GetCurrentMethod())

        builder.AppendLine("update d_denpyou ")
        builder.AppendLine("set ")
        builder.AppendLine("   sakujo_flg = 1, ")
        builder.AppendLine("   update_operator_id = @operator_id, ")
        builder.AppendLine("   update_date = NOW() ")
        builder.AppendLine("where id = @id ")
        ' The command is created without a connection; the caller must set Connection, and any
        ' transaction, before executing it.
        Dim result As New MySqlCommand(builder.ToString)
        result.Parameters.AddWithValue("id", orderId)
        result.Parameters.AddWithValue("operator_id", operatorId)
        Return result
    End Function

    ''' <summary>
    ''' 客先INSERTクエリ
    ''' </summary>
    ''' <param name="customer"></param>
    ''' <returns></returns>
    Public Shared Function GetInsertCustomer(customer As Customer, operatorId As Integer) As MySqlCommand
        ' 実行クラス名・メソッド名出力
        Dim builder As New StringBuilder
        SetMethodAndDatabaseName(builder, MethodBase.GetCurrentMethod())

        ' Inserts a customer with an explicit id taken from customer.Id, so the caller supplies
        ' the key. regist_date and update_date both come from NOW() in one statement, so a new row
        ' starts with identical registration and update times, and both operator columns get
        ' operatorId.
        builder.AppendLine("insert into m_kokyaku ( ")
        builder.AppendLine("	id , ")
        builder.AppendLine("	account_id , ")
        builder.AppendLine("	kokyaku_code , ")
        builder.AppendLine("	kaisha_code , ")
        builder.AppendLine("	kokyaku_mei , ")
        builder.AppendLine("	kokyaku_mei_kana , ")
        builder.AppendLine("	shiten_mei , ")
        builder.AppendLine("	busho_mei , ")
        builder.AppendLine("	tantousha_mei , ")
        builder.AppendLine("	yuubin_bangou , ")
        builder.AppendLine("	juusho1_id, ")
        builder.AppendLine("	juusho2, ")
        builder.AppendLine("	juusho3, ")
        builder.AppendLine("	fax, ")
        builder.AppendLine("	bikou , ")
        builder.AppendLine("	memo, ")
        builder.AppendLine("	regist_date, ")
        builder.AppendLine("	regist_operator_id, ")
        builder.AppendLine("	update_date, ")
        builder.AppendLine("	update_operator_id, ")
        builder.AppendLine("	kakutei_flg, ")
        builder.AppendLine("	is_seal ")
        builder.AppendLine(") ")
        builder.AppendLine("values ( ")
        builder.AppendLine("	@id , ")
        builder.AppendLine("	@account_id , ")
        builder.AppendLine("	@kokyaku_code , ")
        builder.AppendLine("	@kaisha_code , ")
        builder.AppendLine("	@kokyaku_mei , ")
        builder.AppendLine("	@kokyaku_mei_kana , ")
        builder.AppendLine("	@shiten_mei , ")
        builder.AppendLine("	@busho_mei , ")
        builder.AppendLine("	@tantousha_mei , ")
        builder.AppendLine("	@yuubin_bangou , ")
        builder.AppendLine("	@juusho1_id, ")
        builder.AppendLine("	@juusho2, ")
        builder.AppendLine("	@juusho3, ")
        builder.AppendLine("	@fax, ")
        builder.AppendLine("	@bikou , ")
        builder.AppendLine("	@memo, ")
        builder.AppendLine("	now() , ")
        builder.AppendLine("	@regist_operator_id , ")
        builder.AppendLine("	now() , ")
        builder.AppendLine("	@update_operator_id , ")
        builder.AppendLine("	@kakutei_flg, ")
        builder.AppendLine("	@is_seal ")
        builder.AppendLine(") ")

        Dim command As New MySqlCommand(builder.ToString)
        ' Placeholders are bound by name, so the order of these calls need not follow the column
        ' list, but each @name in the SQL above needs a matching parameter here.
        command.Parameters.AddWithValue("@id", customer.Id)
        command.Parameters.AddWithValue("@account_id", customer.AccountId)
        command.Parameters.AddWithValue("@kokyaku_code", customer.Code)
        command.Parameters.AddWithValue("@kaisha_code", customer.CompanyCode)
        command.Parameters.AddWithValue("@kokyaku_mei", customer.Name)
        ' Kana passes through TrimAllSpace before binding, and the other three customer insert and
        ' update methods apply the same call to this field, so stored kana is treated alike on
        ' insert and update.
        command.Parameters.AddWithValue("@kokyaku_mei_kana", TrimAllSpace(customer.Kana))
        command.Parameters.AddWithValue("@shiten_mei", customer.Branch)
        command.Parameters.AddWithValue("@busho_mei", customer.Post)
        command.Parameters.AddWithValue("@tantousha_mei", customer.Person)
        command.Parameters.AddWithValue("@yuubin_bangou", customer.Zipcode)
        command.Parameters.AddWithValue("@juusho1_id", customer.PrefectureId)
        command.Parameters.AddWithValue("@juusho2", customer.Address)
        command.Parameters.AddWithValue("@juusho3", customer.SubAddress)
        command.Parameters.AddWithValue("@fax", customer.Fax)
        command.Parameters.AddWithValue("@bikou", customer.Note)
        command.Parameters.AddWithValue("@memo", customer.Memo)
        command.Parameters.AddWithValue("@regist_operator_id", operatorId)
        command.Parameters.AddWithValue("@update_operator_id", operatorId)
        command.Parameters.AddWithValue("@kakutei_flg", customer.Fixed)
        command.Parameters.AddWithValue("@is_seal", customer.IsSeal)
        Return command
    End Function

    ''' <summary>
    ''' Extended customer insert: the core columns of the shorter overload plus sales person,
    ''' default pattern, validity dates, history search start date, and a billing block taken from
    ''' the separate Account. Unlike the Account update overload, BeginDate and EndDate are bound as
    ''' they are, with no fallback values applied.
    ''' </summary>
    Public Shared Function GetInsertCustomer(customer As Customer, account As Account, operatorId As Integer) As MySqlCommand
        ' 実行クラス名・メソッド名出力
        Dim builder As New StringBuilder
        SetMethodAndDatabaseName(builder, MethodBase.GetCurrentMethod())

        builder.AppendLine("insert into m_kokyaku ( ")
        builder.AppendLine("	id , ")
        builder.AppendLine("	account_id , ")
        builder.AppendLine("	kokyaku_code , ")
        builder.AppendLine("	kaisha_code , ")
        builder.AppendLine("	kokyaku_mei , ")
        builder.AppendLine("	kokyaku_mei_kana , ")
        builder.AppendLine("	shiten_mei , ")
        builder.AppendLine("	busho_mei , ")
        builder.AppendLine("	tantousha_mei , ")
        builder.AppendLine("	yuubin_bangou , ")
        builder.AppendLine("	juusho1_id, ")
        builder.AppendLine("	juusho2, ")
        builder.AppendLine("	juusho3, ")
        builder.AppendLine("	fax, ")
        builder.AppendLine("	eigyou_tantou_mei, ")
        builder.AppendLine("	bikou , ")
        builder.AppendLine("	memo, ")
        builder.AppendLine("	default_pattern_id, ")
        builder.AppendLine("	regist_date, ")
        builder.AppendLine("	regist_operator_id, ")
        builder.AppendLine("	update_date, ")
        builder.AppendLine("	update_operator_id, ")
        builder.AppendLine("	kakutei_flg , ")
        builder.AppendLine("	begin_date, ")
        builder.AppendLine("	end_date, ")
        builder.AppendLine("	history_search_begin_date, ")
        builder.AppendLine("	is_seal, ")
        ' This SQL comment sits inside the column list and works only because AppendLine ends each
        ' fragment with a line break; without it, the -- comment would swallow the columns that
        ' follow.
        builder.AppendLine("-- 請求情報 ")
        builder.AppendLine("	shiharai_houhou_id, ")
        builder.AppendLine("	shime_bi, ")
        builder.AppendLine("	shiharai_bi, ")
        builder.AppendLine("   shiharai_site, ")
        builder.AppendLine("   furikomi_id, ")
        builder.AppendLine("   shuuryou_houkoku_umu_flg ")
        builder.AppendLine(") ")
        builder.AppendLine("values ( ")
        builder.AppendLine("	@id , ")
        builder.AppendLine("	@account_id , ")
        builder.AppendLine("	@kokyaku_code , ")
        builder.AppendLine("	@kaisha_code , ")
        builder.AppendLine("	@kokyaku_mei , ")
        builder.AppendLine("	@kokyaku_mei_kana , ")
        builder.AppendLine("	@shiten_mei , ")
        builder.AppendLine("	@busho_mei , ")
        builder.AppendLine("	@tantousha_mei , ")
        builder.AppendLine("	@yuubin_bangou , ")
        builder.AppendLine("	@juusho1_id, ")
        builder.AppendLine("	@juusho2, ")
        builder.AppendLine("	@juusho3, ")
        builder.AppendLine("	@fax, ")
        builder.AppendLine("	@eigyou_tantou_mei, ")
        builder.AppendLine("	@bikou , ")
        builder.AppendLine("	@memo, ")
        builder.AppendLine("	@default_pattern_id, ")
        builder.AppendLine("	now() , ")
        builder.AppendLine("	@regist_operator_id , ")
        builder.AppendLine("	now() , ")
        builder.AppendLine("	@update_operator_id , ")
        builder.AppendLine("	@kakutei_flg, ")
        builder.AppendLine("	@begin_date, ")
        builder.AppendLine("	@end_date, ")
        builder.AppendLine("	@history_search_begin_date, ")
        builder.AppendLine("	@is_seal, ")
        builder.AppendLine("-- 請求情報 ")
        builder.AppendLine("	@shiharai_houhou_id, ")
        builder.AppendLine("	@shime_bi, ")
        builder.AppendLine("	@shiharai_bi, ")
        builder.AppendLine("   @shiharai_site, ")
        builder.AppendLine("   @furikomi_id, ")
        ' @umu_flg feeds shuuryou_houkoku_umu_flg; placeholder names need not match column names,
        ' only their position in the values list and the name of a bound parameter.
        builder.AppendLine("   @umu_flg ")
        builder.AppendLine(") ;")

        ' Values come from two sources, customer for the master columns and account for the
        ' billing block, so a Nothing account throws at the first account property read.
        Dim command As New MySqlCommand(builder.ToString)
        command.Parameters.AddWithValue("@id", customer.Id)
        command.Parameters.AddWithValue("@account_id", customer.AccountId)
        command.Parameters.AddWithValue("@kokyaku_code", customer.Code)
        command.Parameters.AddWithValue("@kaisha_code", customer.CompanyCode)
        command.Parameters.AddWithValue("@kokyaku_mei", customer.Name)
        command.Parameters.AddWithValue("@kokyaku_mei_kana", TrimAllSpace(customer.Kana))
        command.Parameters.AddWithValue("@shiten_mei", customer.Branch)
        command.Parameters.AddWithValue("@busho_mei", customer.Post)
        command.Parameters.AddWithValue("@tantousha_mei", customer.Person)
        command.Parameters.AddWithValue("@yuubin_bangou", customer.Zipcode)
        command.Parameters.AddWithValue("@juusho1_id", customer.PrefectureId)
        command.Parameters.AddWithValue("@juusho2", customer.Address)
        command.Parameters.AddWithValue("@juusho3", customer.SubAddress)
        command.Parameters.AddWithValue("@fax", customer.Fax)
        command.Parameters.AddWithValue("@eigyou_tantou_mei", customer.Sales)
        command.Parameters.AddWithValue("@bikou", customer.Note)
        command.Parameters.AddWithValue("@memo", customer.Memo)
        command.Parameters.AddWithValue("@default_pattern_id", customer.DefaultPatternId)
        command.Parameters.AddWithValue("@regist_operator_id", operatorId)
        command.Parameters.AddWithValue("@update_operator_id", operatorId)
        command.Parameters.AddWithValue("@kakutei_flg", customer.Fixed)
        command.Parameters.AddWithValue("@begin_date", customer.BeginDate)
        command.Parameters.AddWithValue("@end_date", customer.EndDate)
        command.Parameters.AddWithValue("@history_search_begin_date", customer.HistorySearchBeginDate)
        command.Parameters.AddWithValue("@is_seal", customer.IsSeal)
        ' 請求情報
        command.Parameters.AddWithValue("@shiharai_houhou_id", account.PaymentWay)
        command.Parameters.AddWithValue("@shime_bi", account.CutOff)
        command.Parameters.AddWithValue("@shiharai_bi", account.Payment)
        command.Parameters.AddWithValue("@shiharai_site", account.Site)
        command.Parameters.AddWithValue("@furikomi_id", account.Transfer)
        command.Parameters.AddWithValue("@umu_flg", account.IsCompletionReport)

        Return command
    End Function

    ''' <summary>
    ''' 顧客区分INSERTクエリ
    ''' </summary>
    ''' <param name="customerCode"></param>
    ''' <param name="customerType"></param>
    ''' <returns></returns>
    Public Shared Function GetInsertCustomerGroup(customerCode As String, customerType As CustomerType) As MySqlCommand
        ' 実行クラス名・メソッド名出力
        Dim builder As New StringBuilder
        SetMethodAndDatabaseName(builder, MethodBase.GetCurrentMethod())

        ' Links a customer code to one customer-type id; the row is keyed by kokyaku_code rather
        ' than the customer id, so the code must already be set, and each call inserts a single
        ' type row.
        builder.AppendLine("insert into m_kokyaku_kubun ( ")
        builder.AppendLine("	kokyaku_code, ")
        builder.AppendLine("	kokyaku_kubun_id ")
        builder.AppendLine(") ")
        builder.AppendLine("values ( ")
        builder.AppendLine("	@kokyaku_code, ")
        builder.AppendLine("	@kokyaku_kubun_id ")
        builder.AppendLine(") ")

        Dim result As New MySqlCommand(builder.ToString)
        result.Parameters.AddWithValue("@kokyaku_code", customerCode)
        result.Parameters.AddWithValue("@kokyaku_kubun_id", customerType)
        Return result
    End Function

    ''' <summary>
    ''' 客先の電話番号の登録をするコマンドオブジェクトを生成します。kokyaku_tel_id(sequence)は呼び出し先で調整します。
    ''' </summary>
    ''' <param name="customer"></param>
    ''' <returns></returns>
    Public Shared Function GetInsertCustomerTelphone(customer As Customer) As MySqlCommand
        ' 実行クラス名・メソッド名出力
        Dim builder As New StringBuilder
        SetMethodAndDatabaseName(builder, MethodBase.GetCurrentMethod())


        ' Appends a telephone number for a customer code and numbers it within that code in the
        ' same statement. If the customer already has rows, the next id is MAX(kokyaku_tel_id)+1;
        ' otherwise it is 1. For example, existing ids 1, 2 and 5 give 6, and a customer with no
        ' rows gets 1; gaps are not refilled.
        builder.AppendLine("insert into m_kokyaku_tel ( ")
        builder.AppendLine("	kokyaku_code, ")
        builder.AppendLine("	kokyaku_tel_id, ")
        builder.AppendLine("	tel ")
        builder.AppendLine(") ")
        builder.AppendLine("select ")
        builder.AppendLine("	@kokyaku_code as kokyaku_code, ")
        ' The CASE is needed because MAX over zero rows yields NULL and NULL+1 stays NULL; the
        ' ELSE branch supplies 1 for a customer's first number instead.
        builder.AppendLine("	(select ")
        builder.AppendLine("	case when  ")
        builder.AppendLine("		exists ")
        builder.AppendLine("			(select kokyaku_tel_id ")
        builder.AppendLine("			 from m_kokyaku_tel  ")
        builder.AppendLine("			 where kokyaku_code = @kokyaku_code) ")
        builder.AppendLine("	THEN  ")
        builder.AppendLine("	-- 登録されていればインクリメントして登録 ")
        builder.AppendLine("		(select MAX(kokyaku_tel_id) +1 ")
        builder.AppendLine("		 from m_kokyaku_tel  ")
        builder.AppendLine("		 where kokyaku_code = @kokyaku_code) ")
        builder.AppendLine("	else ")
        builder.AppendLine("	-- 未登録なら 1 を登録 ")
        builder.AppendLine("		1 ")
        builder.AppendLine("	END) as kokyaku_tel_id, ")
        builder.AppendLine("	@tel as tel; ")

        Dim command = New MySqlCommand(builder.ToString)
        ' One bound value serves all three @kokyaku_code references in the SQL, so the code used
        ' for numbering always equals the code inserted.
        command.Parameters.Add(New MySqlParameter("kokyaku_code", customer.Code))
        command.Parameters.Add(New MySqlParameter("tel", customer.Telephone))
        Return command
    End Function

    Public Shared Function GetInsertOrder(order As Order, orderCode As String, opratorId As Integer) As MySqlCommand
        Dim builder As New StringBuilder
        SetMethodAndDatabaseName(builder, MethodBase.GetCurrentMethod())

        builder.AppendLine("insert into d_denpyou ( ")
        builder.AppendLine("	denpyou_code , ")
        builder.AppendLine("	client_id , ")
        builder.AppendLine("	client_tantousha_mei , ")
        builder.AppendLine("	account_id , ")
        builder.AppendLine("	account_tantousha_mei , ")
        builder.AppendLine("	denpyou_status , ")
        builder.AppendLine("	denpyou_shubetsu_id , ")
        builder.AppendLine("	pattern_id , ")
        builder.AppendLine("	seikyuu_kokyaku_kubun_id , ")
        builder.AppendLine("	shiharai_houhou_id , ")
        builder.AppendLine("	cancel_flg , ")
        builder.AppendLine("	sakujo_flg , ")
        builder.AppendLine("	denpyou_bikou , ")
        builder.AppendLine("	seikyuu_bikou , ")
        builder.AppendLine("	rider_tsuuchi_flg , ")
        builder.AppendLine("	touroku_date , ")
        builder.AppendLine("	regist_operator_id, ")
        builder.AppendLine("	update_date , ")
        builder.AppendLine("	update_operator_id, ")

        ' 計上日付は請求済みの時しかない
        If order.AccountDate.HasValue Then
            builder.AppendLine("	account_date , ")
        End If
        builder.AppendLine("	route_config, ")
        builder.AppendLine("	tag1, ")
        builder.AppendLine("	tag2, ")
        builder.AppendLine("	tag3, ")
        builder.AppendLine("	tag4, ")
        builder.AppendLine("	custom_option  ")
        builder.AppendLine(") ")

        builder.AppendLine("values ( ")

        ' Values map to columns by position, so @client_person lands in client_tantousha_mei and
        ' @account_person in account_tantousha_mei; a column added above needs its value added at
        ' the same position here.
        builder.AppendLine("	@denpyou_code, ")
        builder.AppendLine("	@client_id, ")
        builder.AppendLine("	@client_person, ")
        builder.AppendLine("	@account_id, ")
        builder.AppendLine("	@account_person, ")
        builder.AppendLine("	@denpyou_status, ")
        builder.AppendLine("	@denpyou_shubetsu_id, ")
        builder.AppendLine("	@pattern_id, ")
        builder.AppendLine("	@seikyuu_kokyaku_kubun_id, ")
        builder.AppendLine("	@shiharai_houhou_id, ")
        builder.AppendLine("	@cancel_flg , ")
        builder.AppendLine("	@sakujo_flg , ")
        builder.AppendLine("	@denpyou_bikou , ")
        builder.AppendLine("	@seikyuu_bikou , ")
        builder.AppendLine("	@rider_tsuuchi_flg , ")
        ' Fills touroku_date: NOW() inline when RegistDate is empty, in which case no @regist_date
        ' parameter is bound, otherwise the caller's date.
        If Not order.RegistDate.HasValue Then
            builder.AppendLine("	now(), ")
        Else
            builder.AppendLine("	@regist_date, ")
        End If
        builder.AppendLine("	@regist_operator_id, ")
        ' update_date always takes the insert time, even when touroku_date is supplied by the
        ' caller, so the two can differ on a new row.
        builder.AppendLine("	now() , ")
        builder.AppendLine("	@update_operator_id, ")

        ' 計上日付は請求済みの時しかない
        If order.AccountDate.HasValue Then
            builder.AppendLine("	@account_date , ")
        End If
        builder.AppendLine("	@route_config, ")
        builder.AppendLine("	@tag1, ")
        builder.AppendLine("	@tag2, ")
        builder.AppendLine("	@tag3, ")
        builder.AppendLine("	@tag4,  ")
        builder.AppendLine("	@custom_option  ")

        builder.AppendLine(") ")

        Dim command As New MySqlCommand(builder.ToString)

        command.Parameters.AddWithValue("@denpyou_code", orderCode)
        command.Parameters.AddWithValue("@client_id", order.ClientId)
        command.Parameters.AddWithValue("@client_person", order.ClientPerson)
        command.Parameters.AddWithValue("@account_id", order.AccountId)
        command.Parameters.AddWithValue("@account_person", order.AccountPerson)
        command.Parameters.AddWithValue("@denpyou_status", order.Status)
        command.Parameters.AddWithValue("@denpyou_shubetsu_id", order.SlipType)
        command.Parameters.AddWithValue("@pattern_id", order.PatternId)
        command.Parameters.AddWithValue("@seikyuu_kokyaku_kubun_id", order.AccountType)
        command.Parameters.AddWithValue("@shiharai_houhou_id", order.PaymentWay)
        command.Parameters.AddWithValue("@cancel_flg", order.IsCanceled)
        command.Parameters.AddWithValue("@sakujo_flg", order.IsDeleted)
        command.Parameters.AddWithValue("@denpyou_bikou", order.OrderNote)
        command.Parameters.AddWithValue("@seikyuu_bikou", order.AccountNote)
        command.Parameters.AddWithValue("@rider_tsuuchi_flg", order.DriverNoticeFlag)
        ' 登録時
        If order.RegistDate.HasValue Then
            command.Parameters.AddWithValue("@regist_date", order.RegistDate)
        End If
        ' 計上日付は請求済みの時しかない
        If order.AccountDate.HasValue Then
            command.Parameters.AddWithValue("@account_date", order.AccountDate)
        End If

        ' opratorId fills both the registration and update operator columns, as operatorId does in
        ' the customer inserts.
        command.Parameters.AddWithValue("@regist_operator_id", opratorId)
        command.Parameters.AddWithValue("@update_operator_id", opratorId)

        command.Parameters.AddWithValue("@route_config", order.RouteConfig)
        command.Parameters.AddWithValue("@tag1", order.Tag1)
        command.Parameters.AddWithValue("@tag2", order.Tag2)
        command.Parameters.AddWithValue("@tag3", order.Tag3)
        command.Parameters.AddWithValue("@tag4", order.Tag4)
        ' The option object is stored as whatever CustomOption.Serialize returns, not as the
        ' object itself.
        command.Parameters.AddWithValue("@custom_option", CustomOption.Serialize(order.CustomOption))

        Return command

    End Function

    ''' <summary>
    ''' Short customer update keyed by id. It rewrites name, branch, post, address, account and
    ''' company columns, and it leaves kokyaku_code, tantousha_mei, fax, memo, sales person,
    ''' is_seal, default pattern, dates and billing terms unchanged. kakutei_flg takes
    ''' customer.Fixed here, whereas the Account overload forces it to 1.
    ''' </summary>
    Public Shared Function GetUpdateCustomer(customer As Customer, operatorId As Integer) As MySqlCommand
        ' 実行クラス名・メソッド名出力
        Dim builder As New StringBuilder
        SetMethodAndDatabaseName(builder, MethodBase.GetCurrentMethod())

        builder.AppendLine("update m_kokyaku ")
        builder.AppendLine("set ")
        builder.AppendLine("	account_id           = @account_id, ")
        builder.AppendLine("	kaisha_code          = @kaisha_code, ")
        builder.AppendLine("	kokyaku_mei          = @kokyaku_mei, ")
        builder.AppendLine("	kokyaku_mei_kana     = @kokyaku_mei_kana, ")
        builder.AppendLine("	shiten_mei           = @shiten_mei, ")
        builder.AppendLine("	busho_mei            = @busho_mei, ")
        builder.AppendLine("	yuubin_bangou        = @yuubin_bangou, ")
        builder.AppendLine("	juusho1_id           = @juusho1_id, ")
        builder.AppendLine("	juusho2              = @juusho2, ")
        builder.AppendLine("	juusho3              = @juusho3, ")
        builder.AppendLine("	bikou                = @bikou, ")
        builder.AppendLine("	kakutei_flg          = @kakutei_flg, ")
        builder.AppendLine("	update_date          = NOW(), ")
        builder.AppendLine("	update_operator_id   = @update_operator_id ")
        builder.AppendLine("where ")
        builder.AppendLine("   id = @id ")

        Dim command As New MySqlCommand(builder.ToString)
        command.Parameters.AddWithValue("@id", customer.Id)
        command.Parameters.AddWithValue("@account_id", customer.AccountId)
        command.Parameters.AddWithValue("@kaisha_code", customer.CompanyCode)
        command.Parameters.AddWithValue("@kokyaku_mei", customer.Name)
        command.Parameters.AddWithValue("@kokyaku_mei_kana", TrimAllSpace(customer.Kana))
        command.Parameters.AddWithValue("@shiten_mei", customer.Branch)
        command.Parameters.AddWithValue("@busho_mei", customer.Post)
        command.Parameters.AddWithValue("@yuubin_bangou", customer.Zipcode)
        command.Parameters.AddWithValue("@juusho1_id", customer.PrefectureId)
        command.Parameters.AddWithValue("@juusho2", customer.Address)
        command.Parameters.AddWithValue("@juusho3", customer.SubAddress)
        command.Parameters.AddWithValue("@bikou", customer.Note)
        command.Parameters.AddWithValue("@kakutei_flg", customer.Fixed)
        command.Parameters.AddWithValue("@update_operator_id", operatorId)

        Return command
    End Function

    ''' <summary>
    ''' 取引先更新クエリ
    ''' </summary>
    ''' <param name="customer"></param>
    ''' <param name="operatorId"></param>
    ''' <returns></returns>
    Public Shared Function GetUpdateCustomer(customer As Customer, operatorId As Integer, account As Account) As MySqlCommand
        ' 実行クラス名・メソッド名出力
        Dim builder As New StringBuilder
        SetMethodAndDatabaseName(builder, MethodBase.GetCurrentMethod())

        ' Full customer update keyed by id that also rewrites the billing terms from the Account.
        ' kakutei_flg is set to 1 whatever customer.Fixed holds, and kokyaku_code and the
        ' registration columns are left untouched.
        builder.AppendLine("update m_kokyaku ")
        builder.AppendLine("set ")
        builder.AppendLine("	account_id         = @account_id, ")
        builder.AppendLine("	kaisha_code        = @kaisha_code, ")
        builder.AppendLine("	kokyaku_mei        = @kokyaku_mei, ")
        builder.AppendLine("	kokyaku_mei_kana   = @kokyaku_mei_kana, ")
        builder.AppendLine("	shiten_mei         = @shiten_mei, ")
        builder.AppendLine("	busho_mei          = @busho_mei, ")
        builder.AppendLine("	tantousha_mei	   = @tantousha_mei, ")
        builder.AppendLine("	yuubin_bangou	   = @yuubin_bangou, ")
        builder.AppendLine("	juusho1_id	       = @juusho1_id, ")
        builder.AppendLine("	juusho2		       = @juusho2, ")
        builder.AppendLine("	juusho3		       = @juusho3, ")
        builder.AppendLine("	fax			       = @fax, ")
        builder.AppendLine("	eigyou_tantou_mei  = @eigyou_tantou_mei, ")
        builder.AppendLine("	bikou		       = @bikou, ")
        builder.AppendLine("	memo		       = @memo, ")
        builder.AppendLine("	update_date        = NOW(), ")
        builder.AppendLine("	update_operator_id = @update_operator_id, ")
        builder.AppendLine("   default_pattern_id = @default_pattern_id, ")
        builder.AppendLine("	kakutei_flg        = 1, ")
        builder.AppendLine("	begin_date	       = @begin_date, ")
        builder.AppendLine("	end_date	       = @end_date, ")
        builder.AppendLine("	is_seal	       = @is_seal, ")
        builder.AppendLine("-- 請求情報 ")
        builder.AppendLine("	shiharai_houhou_id = @shiharai_houhou_id, ")
        builder.AppendLine("	shime_bi	       = @shime_bi, ")
        builder.AppendLine("	shiharai_bi	       = @shiharai_bi, ")
        builder.AppendLine("	shiharai_site	   = @shiharai_site, ")
        builder.AppendLine("	furikomi_id	       = @furikomi_id, ")
        builder.AppendLine("	shuuryou_houkoku_umu_flg = @umu_flg ")
        builder.AppendLine("where ")
        builder.AppendLine("	id = @id; ")

        Dim command As New MySqlCommand(builder.ToString)
        command.Parameters.AddWithValue("@id", customer.Id)
        command.Parameters.AddWithValue("@account_id", customer.AccountId)
        command.Parameters.AddWithValue("@kaisha_code", customer.CompanyCode)
        command.Parameters.AddWithValue("@kokyaku_mei", customer.Name)
        command.Parameters.AddWithValue("@kokyaku_mei_kana", TrimAllSpace(customer.Kana))
        command.Parameters.AddWithValue("@shiten_mei", customer.Branch)
        command.Parameters.AddWithValue("@busho_mei", customer.Post)
        command.Parameters.AddWithValue("@tantousha_mei", customer.Person)
        command.Parameters.AddWithValue("@yuubin_bangou", customer.Zipcode)
        command.Parameters.AddWithValue("@juusho1_id", customer.PrefectureId)
        command.Parameters.AddWithValue("@juusho2", customer.Address)
        command.Parameters.AddWithValue("@juusho3", customer.SubAddress)
        command.Parameters.AddWithValue("@fax", customer.Fax)
        command.Parameters.AddWithValue("@eigyou_tantou_mei", customer.Sales)
        command.Parameters.AddWithValue("@bikou", customer.Note)
        command.Parameters.AddWithValue("@memo", customer.Memo)
        command.Parameters.AddWithValue("@update_operator_id", operatorId)
        command.Parameters.AddWithValue("@default_pattern_id", customer.DefaultPatternId)

        ' 入力項目ではないので NULL の場合何もしないで整合性のある値を入れる
        If Not customer.BeginDate.HasValue Then
            customer.BeginDate = New DateTime(2000, 1, 1)
        End If
        command.Parameters.AddWithValue("@begin_date", customer.BeginDate)
        If Not customer.EndDate.HasValue Then
            customer.EndDate = New DateTime(9999, 12, 31, 23, 59, 59)
        End If
        command.Parameters.AddWithValue("@end_date", customer.EndDate)
        command.Parameters.AddWithValue("@history_search_begin_date", customer.HistorySearchBeginDate)
        command.Parameters.AddWithValue("@is_seal", customer.IsSeal)

        ' 請求情報
        command.Parameters.AddWithValue("@shiharai_houhou_id", account.PaymentWay)
        command.Parameters.AddWithValue("@shime_bi", account.CutOff)
        command.Parameters.AddWithValue("@shiharai_bi", account.Payment)
        command.Parameters.AddWithValue("@shiharai_site", account.Site)
        command.Parameters.AddWithValue("@furikomi_id", account.Transfer)
        command.Parameters.AddWithValue("@umu_flg", account.IsCompletionReport)

        Return command
    End Function

End Class
