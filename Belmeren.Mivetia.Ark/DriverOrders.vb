' Loads one driver's slips for a single account date as numbered DriverOrder rows, and records
' that driver's daily settlement. Create runs one joined query and splits the rows into cash and
' non-cash groups through GetCashies and GetMonths. Both groups build their objects through
' CreateOrder and are numbered in one running sequence. IsRegistered checks whether a settlement
' row not flagged deleted already exists for the driver and date. Regist inserts such a row after
' GetNewAccountCode draws a fresh account code on the same connection.
Imports System.Text
Imports Belmeren.Database
Imports Belmeren.dss.Forms2

Public NotInheritable Class DriverOrders
	''' <summary>
	''' Returns the cash slips first and then the rest, numbered 1, 2, 3… across both groups. With
	''' two cash slips and one non-cash slip the list is 1, 2, an empty separator DriverOrder, then
	''' 3. An empty collection comes back when no slip matches.
	''' </summary>
	Public Shared Function Create(driverId As Integer, accountDate As Date) As ObjectModel.ObservableCollection(Of DriverOrder)
		Dim orders = New ObjectModel.ObservableCollection(Of DriverOrder)
		Dim sql = New StringBuilder
		DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())
		sql.AppendLine("select  ")
		sql.AppendLine("	dd.id as denpyou_id, ")
		sql.AppendLine("	dd_rider.rider_id as rider_id, ")
		sql.AppendLine("	dd.denpyou_code, ")
		sql.AppendLine("	ddk.kokyaku_mei, ")
		sql.AppendLine("	pay.value as payment, ")
		' Every charge comes from a left join, so a slip lacking that kind of charge row still
		' appears, with the column read as 0.
		sql.AppendLine("	coalesce(ddr01.unit_size, 0) as distance, ")
		sql.AppendLine("	coalesce(ddr01.price, 0) as base, ")
		sql.AppendLine("	coalesce(ddr07.price, 0) as stopat, ")
		sql.AppendLine("	coalesce(ddr02.price, 0) as extra, ")
		sql.AppendLine("	coalesce(ddr06.price, 0) as storage, ")
		sql.AppendLine("	coalesce(ddr03.price, 0) as wait, ")
		sql.AppendLine("	coalesce(ddr11.price, 0) as cancel, ")
		sql.AppendLine("	coalesce(ddr10.price, 0) as other,	 ")
		sql.AppendLine("	coalesce(ddr19.price, 0) as sales, ")
		sql.AppendLine("	coalesce(dd_rider.agreed_value, 0) as agreed, ")
		sql.AppendLine("	coalesce(ddr23.price, 0) as tollway, ")
		sql.AppendLine("	coalesce(dd_rider.advance, 0) as advance, ")
		sql.AppendLine("	coalesce(dd_rider.extra_charge1, 0) as extra_charge1, ")
		sql.AppendLine("	coalesce(dd_rider.extra_charge2, 0) as extra_charge2, ")
		sql.AppendLine("	coalesce(dd_rider.extra_charge3, 0) as extra_charge3, ")
		sql.AppendLine("	coalesce(dd_rider.extra_charge4, 0) as extra_charge4 ")
		sql.AppendLine("from  ")
		' Only slips whose account date falls on the requested day, with status 60 and not flagged
		' deleted, are considered; casting both sides to date ignores any time part.
		sql.AppendLine("	(select * from d_denpyou where cast(account_date as date) = cast(@account_date as date) and denpyou_status = 60 and sakujo_flg = 0) as dd ")
		sql.AppendLine("	-- 配送者 ")
		sql.AppendLine("	inner join d_denpyou_rider dd_rider ")
		sql.AppendLine("		on dd_rider.denpyou_id = dd.id ")
		' This inner join keeps only slips that have a rider row for this driver.
		sql.AppendLine("		and dd_rider.rider_id = @rider_id ")
		sql.AppendLine("	-- 依頼主 ")
		sql.AppendLine("	inner join d_denpyou_kokyaku ddk ")
		sql.AppendLine("		on ddk.denpyou_id = dd.id ")
		' Only the requester row with order_no -1 is joined, and a slip without such a row is
		' dropped by the inner join.
		sql.AppendLine("		and ddk.order_no = -1 ")
		sql.AppendLine("	-- 支払方法 ")
		sql.AppendLine("	inner join item pay ")
		sql.AppendLine("		on pay.sub_id = dd.shiharai_houhou_id ")
		' The payment method text is taken from item rows with id 17, matched on the slip's
		' payment method id; GetCashies and GetMonths compare against this text.
		sql.AppendLine("		and pay.id = 17 ")
		sql.AppendLine("	-- 基本料金 ")
		sql.AppendLine("	left join d_denpyou_ryoukin ddr01 ")
		sql.AppendLine("		on ddr01.denpyou_id = dd.id ")
		sql.AppendLine("		and ddr01.ryoukin_kubun_id =01 ")
		sql.AppendLine("	-- 立寄料金 ")
		sql.AppendLine("	left join d_denpyou_ryoukin ddr07 ")
		sql.AppendLine("		on ddr07.denpyou_id = dd.id ")
		sql.AppendLine("		and ddr07.ryoukin_kubun_id =07 ")
		sql.AppendLine("	-- 割増料金 ")
		sql.AppendLine("	left join d_denpyou_ryoukin ddr02 ")
		sql.AppendLine("		on ddr02.denpyou_id = dd.id ")
		sql.AppendLine("		and ddr02.ryoukin_kubun_id =02 ")
		sql.AppendLine("	-- 割増料金 ")
		sql.AppendLine("	left join d_denpyou_ryoukin ddr06 ")
		sql.AppendLine("		on ddr06.denpyou_id = dd.id ")
		sql.AppendLine("		and ddr06.ryoukin_kubun_id =06 ")
		sql.AppendLine("	-- 待機料金 ")
		sql.AppendLine("	left join d_denpyou_ryoukin ddr03 ")
		sql.AppendLine("		on ddr03.denpyou_id = dd.id ")
		sql.AppendLine("		and ddr03.ryoukin_kubun_id =03 ")
		sql.AppendLine("	-- キャンセル料金 ")
		sql.AppendLine("	left join d_denpyou_ryoukin ddr11 ")
		sql.AppendLine("		on ddr11.denpyou_id = dd.id ")
		sql.AppendLine("		and ddr11.ryoukin_kubun_id =11 ")
		sql.AppendLine("	--  その他料金 ")
		sql.AppendLine("	left join d_denpyou_ryoukin ddr10 ")
		sql.AppendLine("		on ddr10.denpyou_id = dd.id ")
		sql.AppendLine("		and ddr10.ryoukin_kubun_id =10 ")
		sql.AppendLine("	--  その他料金 ")
		sql.AppendLine("	left join d_denpyou_ryoukin ddr19 ")
		sql.AppendLine("		on ddr19.denpyou_id = dd.id ")
		sql.AppendLine("		and ddr19.ryoukin_kubun_id =19 ")
		sql.AppendLine("	--  高速料金 ")
		sql.AppendLine("	left join d_denpyou_ryoukin ddr23 ")
		sql.AppendLine("		on ddr23.denpyou_id = dd.id ")
		sql.AppendLine("		and ddr23.ryoukin_kubun_id =23 ")
		sql.AppendLine()
		' Ordering by payment method and then slip id fixes the sequence the numbering follows,
		' because the LINQ filters keep row order.
		sql.AppendLine("order by dd.shiharai_houhou_id, dd.id ")
		Dim dt As DataTable
		Using cmd = New MySql.Data.MySqlClient.MySqlCommand(sql.ToString)
			cmd.Parameters.AddWithValue("@rider_id", driverId)
			' .Date drops the time, so the parameter carries only the day.
			cmd.Parameters.AddWithValue("@account_date", accountDate.Date)
			Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
				dt = db.GetDataTable(cmd)
			End Using
		End Using

		' Both are deferred queries over dt, so nothing is built until they are enumerated. Each
		' enumeration, including Any(), runs CreateOrder again and yields new objects.
		Dim cashOrders = GetCashies(dt)
		Dim monthOrders = GetMonths(dt)

		'現金払い
		Dim number = 1
		For Each order As DriverOrder In cashOrders
			order.Number = number
			orders.Add(order)
			number += 1
		Next
		' The blank separator is added only when both groups are non-empty. It takes no number, so
		' the count carries straight on into the non-cash group.
		If cashOrders.Any() AndAlso monthOrders.Any() Then
			orders.Add(New DriverOrder())
		End If
		' 掛売り
		For Each order As DriverOrder In monthOrders
			order.Number = number
			orders.Add(order)
			number += 1
		Next

		' Reset has to stay after the loops: the queries are deferred, so clearing the table
		' earlier would leave them no rows to read.
		dt.Reset()

		Return orders
	End Function

	''' <summary>
	''' Maps one result row to a DriverOrder; the column names must match the aliases in Create's
	''' query. OrderTollway and ReallyTollway both start from the same tollway charge.
	''' </summary>
	Private Shared Function CreateOrder(row As DataRow) As DriverOrder
		Return New DriverOrder() With {
			.OrderCode = row("denpyou_code").ToString(),
			.ClientName = row("kokyaku_mei").ToString(),
			.PaymentWay = row("payment").ToString(),
			.Distance = row.ToInt32("distance"),
			.PriceBase = row.ToDecimal("base"),
			.PriceStopAt = row.ToDecimal("stopat"),
			.PriceExtra = row.ToDecimal("extra"),
			.PriceStorage = row.ToDecimal("storage"),
			.PriceWait = row.ToDecimal("wait"),
			.PriceCancel = row.ToDecimal("cancel"),
			.PriceOther = row.ToDecimal("other"),
			.PriceSales = row.ToDecimal("sales"),
			.Agreed = row.ToDecimal("agreed"),
			.OrderTollway = row.ToDecimal("tollway"),
			.ReallyTollway = row.ToDecimal("tollway"),
			.Advance = row.ToDecimal("advance"),
			.Extra1 = row.ToDecimal("extra_charge1"),
			.Extra2 = row.ToDecimal("extra_charge2"),
			.Extra3 = row.ToDecimal("extra_charge3"),
			.Extra4 = row.ToDecimal("extra_charge4")
		}
	End Function

	Private Shared Function GetCashies(dt As DataTable) As IEnumerable(Of DriverOrder)
		' A row counts as cash only when its payment text equals 現金 exactly. GetMonths takes the
		' exact complement, so every row lands in exactly one of the two groups.
		Return From row In dt
		       Where row("payment").Equals("現金")
		       Select CreateOrder(row)
	End Function

	Private Shared Function GetMonths(dt As DataTable) As IEnumerable(Of DriverOrder)
		Return From row In dt
		       Where Not row("payment").Equals("現金")
		       Select CreateOrder(row)
	End Function

	''' <summary>
	''' True when at least one settlement row not flagged deleted exists for the driver on that day;
	''' the date casts ignore time parts on either side.
	''' </summary>
	Public Shared Function IsRegistered(driverId As Integer, accountDate As Date) As Boolean
		Dim isRgst = False
		Dim sql = New StringBuilder
		sql.AppendLine("select count(*) ")
		sql.AppendLine("from d_seikyuu_driver_daily dsdd ")
		sql.AppendLine("	where dsdd.driver_id = @driver_id ")
		sql.AppendLine("	and cast(dsdd.account_date as date) = cast(@account_date as date) ")
		sql.AppendLine("	and dsdd.sakujo_flg = 0; ")
		Using cmd = New MySql.Data.MySqlClient.MySqlCommand(sql.ToString)
			cmd.Parameters.AddWithValue("@driver_id", driverId)
			cmd.Parameters.AddWithValue("@account_date", accountDate.Date)
			Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
				' count(*) without grouping returns exactly one row, so the scalar here is a
				' number, 0 when nothing matches.
				isRgst = CType(db.ExecuteScalar(cmd), Integer) > 0
			End Using
		End Using
		Return isRgst
	End Function

	''' <summary>
	''' Inserts one settlement row and returns its newly generated account code. The result is an
	''' empty string when the insert does not report exactly one affected row. Both timestamps come
	''' from the database's now(), and both operator columns take the same operator id.
	''' </summary>
	Public Shared Function Regist(
									operatorInfo As OperatorInfo,
									driverId As Integer,
									accountDate As Date,
									rate As Decimal,
									orderTollway As Decimal,
									reallyTollway As Decimal,
									advanceTollway As Decimal,
									base As Decimal,
									sales As Decimal,
									agreed As Decimal,
									extra1 As Decimal,
									extra2 As Decimal,
									extra3 As Decimal,
									extra4 As Decimal,
									tax As Decimal,
									dailyWages As Decimal,
									monthlyWages As Decimal) As String
		Dim resAccountCode = ""
		Dim sql = New StringBuilder
		sql.AppendLine("insert into d_seikyuu_driver_daily ( ")
		sql.AppendLine("	driver_id, ")
		sql.AppendLine("	account_date, ")
		sql.AppendLine("	account_code, ")
		sql.AppendLine("	rate, ")
		sql.AppendLine("	order_tollway, ")
		sql.AppendLine("	really_tollway, ")
		sql.AppendLine("	advance_tollway, ")
		sql.AppendLine("	base, ")
		sql.AppendLine("	sales, ")
		sql.AppendLine("	agreed, ")
		sql.AppendLine("	extra1, ")
		sql.AppendLine("	extra2, ")
		sql.AppendLine("	extra3, ")
		sql.AppendLine("	extra4, ")
		sql.AppendLine("	tax, ")
		sql.AppendLine("	daily_wages, ")
		sql.AppendLine("	total, ")
		sql.AppendLine("	regist_date, ")
		sql.AppendLine("	regist_operator_id, ")
		sql.AppendLine("	update_date, ")
		sql.AppendLine("	update_operator_id ) ")
		sql.AppendLine("values ( ")
		sql.AppendLine("	@driver_id, ")
		sql.AppendLine("	@account_date, ")
		sql.AppendLine("	@account_code, ")
		sql.AppendLine("	@rate, ")
		sql.AppendLine("	@order_tollway, ")
		sql.AppendLine("	@really_tollway, ")
		sql.AppendLine("	@advance_tollway, ")
		sql.AppendLine("	@base, ")
		sql.AppendLine("	@sales, ")
		sql.AppendLine("	@agreed, ")
		sql.AppendLine("	@extra1, ")
		sql.AppendLine("	@extra2, ")
		sql.AppendLine("	@extra3, ")
		sql.AppendLine("	@extra4, ")
		sql.AppendLine("	@tax, ")
		sql.AppendLine("	@daily_wages, ")
		sql.AppendLine("	@total, ")
		sql.AppendLine("	now(), ")
		sql.AppendLine("	@operator_id, ")
		sql.AppendLine("	now(), ")
		sql.AppendLine("	@operator_id ) ")
		Using cmd = New MySql.Data.MySqlClient.MySqlCommand(sql.ToString)
			cmd.Parameters.AddWithValue("@driver_id", driverId)
			cmd.Parameters.AddWithValue("@account_date", accountDate)
			cmd.Parameters.AddWithValue("@operator_id", operatorInfo.OperatorId)
			cmd.Parameters.AddWithValue("@rate", rate)
			cmd.Parameters.AddWithValue("@order_tollway", orderTollway)
			cmd.Parameters.AddWithValue("@really_tollway", reallyTollway)
			cmd.Parameters.AddWithValue("@advance_tollway", advanceTollway)
			cmd.Parameters.AddWithValue("@base", base)
			cmd.Parameters.AddWithValue("@sales", sales)
			cmd.Parameters.AddWithValue("@agreed", agreed)
			cmd.Parameters.AddWithValue("@extra1", extra1)
			cmd.Parameters.AddWithValue("@extra2", extra2)
			cmd.Parameters.AddWithValue("@extra3", extra3)
			cmd.Parameters.AddWithValue("@extra4", extra4)
			cmd.Parameters.AddWithValue("@tax", tax)
			cmd.Parameters.AddWithValue("@daily_wages", dailyWages)
			cmd.Parameters.AddWithValue("@total", monthlyWages)
			Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
				' The account code is fetched on the same connection just before the insert. Its
				' parameter can only be added now, because its value depends on that query.
				Dim accountCode = GetNewAccountCode(db, accountDate)
				cmd.Parameters.AddWithValue("@account_code", accountCode)
				If db.ExecuteNonQuery(cmd) = 1 Then
					resAccountCode = accountCode
				End If
			End Using
		End Using
		Return resAccountCode
	End Function

	''' <summary>
	''' 新しい締め後コードを生成して返します。
	''' </summary>
	''' <param name="db"></param>
	''' <returns></returns>
	Private Shared Function GetNewAccountCode(db As MySqlFacade, accountDate As Date) As String
		' Returns the next code for the account date in the form yymmdd-NNNN. The first code of a
		' day is yymmdd-0001, and each later one adds 1 to the highest existing four-character
		' suffix.
		Dim newCode = ""
		Dim sql = New StringBuilder
		sql.AppendLine("select ")
		sql.AppendLine("	case when ")
		sql.AppendLine("		exists ( ")
		sql.AppendLine("			select ")
		sql.AppendLine("				account_code ")
		sql.AppendLine("			from d_seikyuu_driver_daily ")
		sql.AppendLine("			where account_code like  ")
		sql.AppendLine("			    concat( date_format( @reg_date, '%y%m%d' ), '%' ) ")
		sql.AppendLine("		) ")
		sql.AppendLine("	then ( ")
		sql.AppendLine("		select  ")
		sql.AppendLine("			concat(  ")
		sql.AppendLine("				left( account_code, 7 ) , ")
		sql.AppendLine("				lpad( ")
		sql.AppendLine("					cast( ")
		' For example, if yymmdd-0003 is the highest code, right(…,4) gives 0003, which casts to
		' 3. Adding 1 gives 4, lpad restores 0004, and the 7-character prefix yymmdd- is
		' reattached, giving yymmdd-0004. Any '-' within the last four characters is read as 0.
		sql.AppendLine("						cast( replace( right( account_code, 4 ), '-', '0' ) as unsigned ) + 1 as char ")
		sql.AppendLine("					) ,4 ,'0' ")
		sql.AppendLine("				) ")
		sql.AppendLine("			) ")
		sql.AppendLine("		from d_seikyuu_driver_daily ")
		sql.AppendLine("		where account_code like ")
		sql.AppendLine("		    concat( date_format( @reg_date, '%y%m%d' ), '%' ) ")
		' The suffixes are compared as strings, which matches numeric order as long as lpad keeps
		' them all four characters wide.
		sql.AppendLine("		order by replace( right( account_code, 4 ), '-', '0' ) desc limit 1 ")
		sql.AppendLine("	) ")
		sql.AppendLine("	else ")
		sql.AppendLine("		concat( date_format( @reg_date, '%y%m%d' ), '-0001' ) ")
		sql.AppendLine("	end as order_code ")
		Using cmd = New MySql.Data.MySqlClient.MySqlCommand(sql.ToString)
			cmd.Parameters.AddWithValue("@reg_date", accountDate)
			newCode = db.ExecuteScalar(cmd).ToString()
		End Using
		Return newCode
	End Function
End Class
