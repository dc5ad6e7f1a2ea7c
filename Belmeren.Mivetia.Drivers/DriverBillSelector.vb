' Builds unexecuted MySqlCommand objects that read rider billing data: per-rider totals of
' unbilled slips and contract base amounts for a period, and previously issued bills with their
' computed amounts. GetDriverBill embeds the text of GetDriverBillDetail as derived table WK and
' reuses that detail command, so the parameters the detail method adds also serve the outer text.
' GetDriverBillHistory likewise wraps GetDriverBillHistoryDetail, but it adds its own date and
' rider parameters. SystemInfo.UseHomeDelivery adds extra columns and a join to both detail
' queries, and SystemInfo.TaxRoundType picks the SQL rounding function used for tax. The commands
' carry no connection, so callers attach one and execute them.
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Utilities

''' <summary>
''' Declared MustInherit and holding only Shared functions, so it is used through its type name and
''' is not instantiated itself.
''' </summary>
Public MustInherit Class DriverBillSelector

    Public Shared Function GetDriverBill(beginDate As DateTime, endDate As DateTime, riderId As Integer?) As MySqlCommand

        Dim sql As New Text.StringBuilder
        sql.SetMethodAndDatabaseName(System.Reflection.MethodBase.GetCurrentMethod)
        sql.AppendLine("/* ---------------------------------------------------- */ ")
        sql.AppendLine("/*  稼働伝票が存在するドライバー請求を抽出する */ ")
        sql.AppendLine("/* ---------------------------------------------------- */ ")
        sql.AppendLine("select ")
        sql.AppendLine("	WK.rider_id as rider_id, ")
        ' Grouping is by rider only, and every WK row of a rider joins the same m_rider row, so
        ' MAX over the MR columns returns that rider's single value while keeping each column
        ' aggregated for the group.
        sql.AppendLine("	MAX(MR.tax_included)            as tax_included, ")
        sql.AppendLine("	MAX(MR.rider_code)              as rider_code, ")
        sql.AppendLine("	MAX(MR.rider_mei)               as rider_mei, ")
        sql.AppendLine("	MAX(MR.rider_mei_kana)          as rider_mei_kana, ")
        sql.AppendLine("	MAX(MR.cellular_tel)            as cellular_tel, ")
        sql.AppendLine("	MAX(MR.cellular_mail)           as cellular_mail, ")
        sql.AppendLine("	MAX(MR.charge_group)            as charge_group, ")
        sql.AppendLine("	MAX(MR.driver_type)             as driver_type, ")
        ' A rider with no group_id gets 0 rather than NULL.
        sql.AppendLine("	COALESCE(MAX(MR.group_id), 0)   as group_id, ")
        ' When the left join below finds no salary record, rate falls back to 100, giving
        ' salary_rate_original 100.00 and salary_rate 1. A record with rate 80 gives 80.00 and
        ' 0.8.
        sql.AppendLine("	convert(coalesce(MAX(MRS.rate), 100), decimal(5,2)) as salary_rate_original, ")
        sql.AppendLine("	coalesce(MAX(MRS.rate), 100) / 100 as salary_rate, ")
        ' A rider without a matched salary record gets contract_base 0 here.
        sql.AppendLine("	convert(coalesce(MAX(MRS.contract_base), 0), decimal(12,2)) as contract_base, ")
        sql.AppendLine(" ")
        sql.AppendLine("-- 売上(伝票)合計 ")
        ' Each WK row is one rider's share of one slip, and subtotal_price and subtotal_advance
        ' are slip-level amounts. A slip shared by two riders therefore adds its full
        ' subtotal_price to each rider's sum.
        sql.AppendLine("	sum(WK.subtotal_price) as subtotal_price, ")
        sql.AppendLine("-- 立替合計 ")
        sql.AppendLine("	sum(WK.subtotal_advance) as subtotal_advance, ")
        sql.AppendLine("-- 下払売上合計 ")
        sql.AppendLine("	sum(WK.driver_sales) as driver_sales, ")
        sql.AppendLine("-- 下払額 ")
        sql.AppendLine("	sum(WK.agreed_value) as agreed_value, ")
        sql.AppendLine("-- 追加手当 ")
        sql.AppendLine("	sum(WK.extra_charge1) as extra_charge1, ")
        sql.AppendLine("	sum(WK.extra_charge2) as extra_charge2, ")
        sql.AppendLine("	sum(WK.extra_charge3) as extra_charge3, ")
        sql.AppendLine("	sum(WK.extra_charge4) as extra_charge4, ")
        sql.AppendLine("-- 立替金額 ")
        sql.AppendLine("	sum(WK.advance) as advance ")
        sql.AppendLine("from ( ")

        ' The detail query is built with the same arguments and embedded as WK. Its command object
        ' is kept and returned at the end, so the begin_date, end_date and rider_id parameters it
        ' already carries also bind every @ marker added below, including those in the second half
        ' and the deduction statement.
        Dim wde = GetDriverBillDetail(beginDate, endDate, riderId)
        sql.AppendLine(wde.CommandText)

        sql.AppendLine(") as WK ")
        sql.AppendLine("-- ドライバーマスタ ")
        ' The inner join with sakujo_flg = 0 drops riders flagged as deleted in m_rider, even if
        ' they have unbilled slips.
        sql.AppendLine("inner join m_rider as MR ")
        sql.AppendLine("	on WK.rider_id = MR.id and MR.sakujo_flg = 0 ")

        sql.AppendLine("-- ドライバー給与マスタ 基本請負額 ")
        '2014/02/12　最新の給与情報
        sql.AppendLine("-- 期間内の最新の給与レコード ")
        ' The left join keeps riders that have no salary record covering @end_date, and they get
        ' the fallbacks above. The inner select takes, per rider, the latest begin_date among
        ' non-deleted records whose range contains @end_date. The join back to m_rider_salary then
        ' fetches that record's columns.
        sql.AppendLine("left join (select s.* from m_rider_salary s  ")
        sql.AppendLine("   inner join ")
        sql.AppendLine("       (select rider_id, max(begin_date) as begin_date ")
        sql.AppendLine("           from m_rider_salary ")
        sql.AppendLine("           -- 請求期間締日を基に給与レコードを選択する 2015/02/12 ")
        sql.AppendLine("           where @end_date between begin_date and end_date and sakujo_flg = 0 ")
        ' order by null tells MySQL not to sort the grouped rows, because this result is only
        ' joined.
        sql.AppendLine("           group by rider_id order by null) a ")
        sql.AppendLine("               on s.rider_id = a.rider_id and s.begin_date = a.begin_date and s.sakujo_flg = 0) as MRS ")
        sql.AppendLine("   on MRS.rider_id = MR.id ")
        ' Collapses all WK rows of a rider into one row.
        sql.AppendLine("group by rider_id ")



        sql.AppendLine("/* ---------------------------------------------------- */ ")
        sql.AppendLine("/*  基本請負額のみのドライバー請求を抽出する */ ")
        sql.AppendLine("/* ---------------------------------------------------- */ ")
        ' union distinct appends the salary-only riders. The column count and order must match the
        ' select above, and the result keeps the first select's column names. Every rider in the
        ' first half has a non-deleted slip dated in the period, and the not exists below excludes
        ' such riders here, so no rider appears in both halves.
        sql.AppendLine("union distinct select ")
        sql.AppendLine("	mr.id as rider_id, ")
        sql.AppendLine("	mr.tax_included, ")
        sql.AppendLine("	mr.rider_code, ")
        sql.AppendLine("	mr.rider_mei, ")
        sql.AppendLine("	mr.rider_mei_kana, ")
        sql.AppendLine("	mr.cellular_tel, ")
        sql.AppendLine("	mr.cellular_mail, ")
        sql.AppendLine("	mr.charge_group, ")
        sql.AppendLine("	mr.driver_type, ")
        sql.AppendLine("	coalesce(mr.group_id, 0) as group_id, ")
        sql.AppendLine("	convert(coalesce(mrs.rate, 100), decimal(5,2)) as salary_rate_original, ")
        sql.AppendLine("	coalesce(mrs.rate, 100) / 100 as salary_rate, ")
        sql.AppendLine("	convert(coalesce(mrs.contract_base, 0), decimal(12,2)) as contract_base, ")
        sql.AppendLine(" ")
        sql.AppendLine("-- 売上(伝票)合計 ")
        ' These riders have no slips in the period, so every slip-based amount is a literal 0.
        sql.AppendLine("	0 as subtotal_price, ")
        sql.AppendLine("-- 立替合計 ")
        sql.AppendLine("	0 as subtotal_advance, ")
        sql.AppendLine("-- 下払売上合計 ")
        sql.AppendLine("	0 as driver_sales, ")
        sql.AppendLine("-- 下払額 ")
        sql.AppendLine("	0 as agreed_value, ")
        sql.AppendLine("-- 追加手当 ")
        sql.AppendLine("	0 as extra_charge1, ")
        sql.AppendLine("	0 as extra_charge2, ")
        sql.AppendLine("	0 as extra_charge3, ")
        sql.AppendLine("	0 as extra_charge4, ")
        sql.AppendLine("-- 立替金額 ")
        sql.AppendLine("	0 as advance ")
        sql.AppendLine("from  ")
        sql.AppendLine("-- ドライバーマスタ ")
        sql.AppendLine("	m_rider as mr ")
        sql.AppendLine("-- ドライバー給与マスタ 基本請負額 ")
        sql.AppendLine("-- 期間内の最新の給与レコード ")
        ' This is an inner join, so only riders whose in-force salary record has a nonzero
        ' contract_base appear. A rider with contract_base 0, or with no record covering
        ' @end_date, gets no row from this half.
        sql.AppendLine("	inner join ( ")
        sql.AppendLine("		select s.* from m_rider_salary s  ")
        sql.AppendLine("			inner join ")
        sql.AppendLine("				(select rider_id, max(begin_date) as begin_date from m_rider_salary ")
        sql.AppendLine("				-- 請求期間締日を基に給与レコードを選択する 2015/02/12 ")
        sql.AppendLine("				where @end_date between begin_date and end_date and sakujo_flg = 0 ")
        sql.AppendLine("				group by rider_id order by null) a ")
        ' Append rather than AppendLine is used so that the optional rider filter below continues
        ' this join condition on the same line.
        sql.Append("				    on s.rider_id = a.rider_id and s.begin_date = a.begin_date and s.sakujo_flg = 0 and s.contract_base != 0 ) as mrs on mrs.rider_id = mr.id and mr.sakujo_flg = 0 ")
        ' With riderId the filter becomes part of the join condition. Without it, AppendLine()
        ' only ends the line begun above.
        If riderId IsNot Nothing Then
            sql.AppendLine(" and mr.id = @rider_id ")
        Else
            sql.AppendLine()
        End If
        sql.AppendLine("   -- 伝票が存在する場合、除外する ")
        ' Excludes a rider with any non-deleted slip row dated in the period, whatever that slip's
        ' status or billing state. A rider whose only slips in the period are already billed, or
        ' not at status 60, thus appears in neither half.
        sql.AppendLine("   and not exists ( ")
        sql.AppendLine("	    select * from d_denpyou_rider ddr ")
        sql.AppendLine("		    inner join d_denpyou dd  ")
        sql.AppendLine("			    on dd.id = ddr.denpyou_id and dd.account_date between @begin_date and @end_date and dd.sakujo_flg = 0 ")
        sql.AppendLine("	    where ddr.rider_id = mr.id )")
        sql.AppendLine("   -- 請求書発行済みの場合、除外する ")
        ' Excludes a rider who already has a non-deleted bill whose end_date falls in the period,
        ' so an issued bill stops the contract base from being listed again for that period.
        sql.AppendLine("   and not exists ( ")
        sql.AppendLine("	    select * from d_seikyuu_rider dsr ")
        sql.AppendLine("		where dsr.rider_id = mr.id and dsr.end_date between @begin_date and @end_date and dsr.sakujo_flg = 0 ); ")
        sql.AppendLine()
        sql.AppendLine("-- 請求締日を基に給与レコードを選択する  2015/02/12 ")
        ' The second statement, after the semicolon above, is read as a second result set. It
        ' gives each rider's deduction, 0 when NULL. It has no rider filter and is not joined to
        ' the first statement, so it lists every rider with a non-deleted salary record covering
        ' @end_date.
        sql.AppendLine("select ")
        sql.AppendLine("	mrs1.rider_id, ")
        sql.AppendLine("	coalesce(mrs1.deduction, 0) as deduction ")
        sql.AppendLine("from m_rider_salary mrs1 ")
        ' The latest begin_date is taken over the rider's non-deleted salary records whose
        ' range contains @end_date, as in the salary lookup above. The row is kept only if
        ' that same record is not deleted and covers @end_date.
        sql.AppendLine("	inner join (select mrs.rider_id, max(mrs.begin_date) as latest from m_rider_salary mrs where @end_date between mrs.begin_date and mrs.end_date and mrs.sakujo_flg = 0 group by mrs.rider_id) mrs2 ")
        sql.AppendLine("		on mrs1.rider_id = mrs2.rider_id and mrs1.begin_date = mrs2.latest ")
        sql.AppendLine("			and @end_date between mrs1.begin_date and mrs1.end_date and mrs1.sakujo_flg = 0; ")

        ' Replaces the detail text on the same command with the full text, keeping the parameters
        ' already added.
        wde.CommandText = sql.ToString

        Return wde

    End Function

    ''' <summary>
    ''' Returns one row per rider per slip. It covers non-deleted slips at status 60 with
    ''' account_date in the period that have both an order_no 0 and an order_no 19 customer row. A
    ''' slip is left out for a rider who already has it on a non-deleted bill. It is used alone or
    ''' as table WK inside GetDriverBill.
    ''' </summary>
    Public Shared Function GetDriverBillDetail(beginDate As DateTime, endDate As DateTime, riderId As Integer?) As MySqlCommand

        Dim sql As New Text.StringBuilder
        sql.SetMethodAndDatabaseName(System.Reflection.MethodBase.GetCurrentMethod)
        sql.AppendLine("select ")
        sql.AppendLine("		DD.id, ")
        sql.AppendLine("		DD.denpyou_code, ")
        sql.AppendLine("	    date_format(DD.account_date, '%Y/%m/%d') as account_date, ")
        sql.AppendLine("		DD.denpyou_shubetsu_id, ")
        ' For type 100 with a pattern name, the pattern name is shown. Otherwise ')' is removed
        ' from the item name and '便(' becomes '便・'. Types other than 100 are wrapped with the
        ' regular route title. Example: title A and item value X便(Y) give "A (X便・Y)". Type 100
        ' without a pattern name gives just "X便・Y".
        sql.AppendLine("		case when  DD.denpyou_shubetsu_id = 100 and MRK.pattern_name is not null then ")
        sql.AppendLine("	        MRK.pattern_name ")
        sql.AppendLine("		else ")
        sql.AppendLine("		    concat( case when DD.denpyou_shubetsu_id = 100 then ''  ")
        sql.AppendLine("					else concat( coalesce(BT.title,''),  ' (' ) END , ")
        sql.AppendLine("		    replace( REPLACE( coalesce(ITM4.value,''), ')', '' ), '便(', '便・' ) , ")
        sql.AppendLine("			        case when DD.denpyou_shubetsu_id = 100 then ''  ")
        sql.AppendLine("                   else ')' end ) ")
        sql.AppendLine("		end as denpyou_shubetsu, ")
        sql.AppendLine("		DD.pattern_id, ")
        ' Full-width spaces in the car number become ASCII spaces, and a slip with no number row
        ' gives ''.
        sql.AppendLine("		replace(coalesce(ddn.number, ''), '　', ' ') as car_number, ")
        ' DDK00 is the order_no 0 customer and DDK19 the order_no 19 customer. Each address
        ' concatenates juusho2 and juusho3, with NULL parts treated as ''.
        sql.AppendLine("		DDK00.kokyaku_id as receipt_id, ")
        sql.AppendLine("		coalesce(DDK00.kokyaku_mei, '') as receipt_name, ")
        sql.AppendLine("		concat(coalesce(DDK00.juusho2, ''), coalesce(DDK00.juusho3, '')) as receipt_address, ")
        sql.AppendLine("		DDK19.kokyaku_id as deliver_id, ")
        sql.AppendLine("		coalesce(DDK19.kokyaku_mei, '') as deliver_name, ")
        sql.AppendLine("		concat(coalesce(DDK19.juusho2, ''), coalesce(DDK19.juusho3, '')) as deliver_address, ")
        sql.AppendLine("		DDR.rider_id, ")
        ' Each scalar subquery reads one charge row of the slip, by ryoukin_kubun_id 19 and 29
        ' respectively, and yields 0 when none exists. MySQL raises an error if more than one row
        ' matches.
        sql.AppendLine("		coalesce((select rk.price from d_denpyou_ryoukin rk where rk.denpyou_id = DD.id and rk.ryoukin_kubun_id = 19), 0) as subtotal_price, ")
        sql.AppendLine("		coalesce((select rk.price from d_denpyou_ryoukin rk where rk.denpyou_id = DD.id and rk.ryoukin_kubun_id = 29), 0) as subtotal_advance, ")
        ' Types 120, 121 and 150 always take the slip's kubun 19 price. Otherwise only the rider
        ' with rider_order_no 1 falls back to that price when its own sales is 0. Example: price
        ' 5000, rider 1 with sales 0 gives 5000, and rider 2 with sales 0 stays 0.
        sql.AppendLine("		case when (DD.denpyou_shubetsu_id in (120, 121, 150)) then ")
        sql.AppendLine("				coalesce(ddr19.price, 0) ")
        sql.AppendLine("		else ")
        sql.AppendLine("				case when DDR.rider_order_no = 1 then ")
        sql.AppendLine("					case when coalesce(DDR.sales, 0) != coalesce(ddr19.price, 0) and coalesce(DDR.sales, 0) = 0 then coalesce(ddr19.price,0) else coalesce(DDR.sales,0) end ")
        sql.AppendLine("				else ")
        sql.AppendLine("					coalesce(DDR.sales, 0) ")
        sql.AppendLine("				end ")
        sql.AppendLine("		end as driver_sales, ")
        ' Missing rider amounts become 0, and each value is fixed to decimal(12,2) so the outer
        ' sums add like-typed values.
        sql.AppendLine("		convert(coalesce(DDR.agreed_value, 0), decimal(12,2)) as agreed_value, ")
        sql.AppendLine("		convert(coalesce(DDR.extra_charge1, 0), decimal(12,2)) as extra_charge1, ")
        sql.AppendLine("		convert(coalesce(DDR.extra_charge2, 0), decimal(12,2)) as extra_charge2, ")
        sql.AppendLine("		convert(coalesce(DDR.extra_charge3, 0), decimal(12,2)) as extra_charge3, ")
        sql.AppendLine("		convert(coalesce(DDR.extra_charge4, 0), decimal(12,2)) as extra_charge4, ")
        sql.AppendLine("		convert(coalesce(DDR.advance, 0), decimal(12,2)) as advance, ")
        ' extra_charge_sum adds the four extra charges, and detail_sum adds agreed_value to them.
        ' Example: agreed_value 3000 and extras 500, 0, 0 and 200 give extra_charge_sum 700 and
        ' detail_sum 3700.
        sql.AppendLine("       convert(")
        sql.AppendLine("           coalesce(DDR.extra_charge1,0)+")
        sql.AppendLine("           coalesce(DDR.extra_charge2,0)+")
        sql.AppendLine("           coalesce(DDR.extra_charge3,0)+")
        sql.AppendLine("           coalesce(DDR.extra_charge4,0)")
        sql.AppendLine("       ,decimal(12,2)) as extra_charge_sum,")
        sql.AppendLine("       convert(")
        sql.AppendLine("           coalesce(DDR.agreed_value,0)+")
        sql.AppendLine("           coalesce(DDR.extra_charge1,0)+")
        sql.AppendLine("           coalesce(DDR.extra_charge2,0)+")
        sql.AppendLine("           coalesce(DDR.extra_charge3,0)+")
        sql.AppendLine("           coalesce(DDR.extra_charge4,0)")
        sql.AppendLine("       ,decimal(12,2)) as detail_sum,")
        ' A missing rate counts as 100, so rate_original is 100.00 and rate is 1.00. A rate of 85
        ' gives 85.00 and 0.85.
        sql.AppendLine("		convert(coalesce(DDR.rate, 100), decimal(5,2)) as rate_original, ")
        sql.AppendLine("		convert(coalesce(DDR.rate, 100) / 100, decimal(5,2)) as rate ")
        ' The extra columns reference alias tk, which is defined only by the join added under the
        ' same flag below, so both blocks must stay guarded alike.
        If SystemInfo.UseHomeDelivery = True Then
            sql.AppendLine("		, ")
            sql.AppendLine("		coalesce( tk.takuhaibin_mei, '' ) as  takuhaibin_mei, ")
            sql.AppendLine("		coalesce( tk.takuhaibin_price, 0) as takuhaibin_price, ")
            sql.AppendLine("		coalesce( tk.takuhaibin_count, 0) as takuhaibin_count ")
        End If
        sql.AppendLine("from ")
        sql.AppendLine("   d_denpyou as DD ")
        ' Inner joins drop slips that lack an order_no 0 or an order_no 19 customer row. For an
        ' inner join, the account_date condition in ON filters exactly as it would in WHERE.
        sql.AppendLine("	inner join d_denpyou_kokyaku as DDK00 on DD.id = DDK00.denpyou_id and DDK00.order_no =  0 ")
        sql.AppendLine("	inner join d_denpyou_kokyaku as DDK19 on DD.id = DDK19.denpyou_id and DDK19.order_no = 19 ")
        sql.AppendLine("		and DD.account_date between @begin_date and @end_date ")
        ' A slip with several riders yields one row per rider. The optional rider filter sits in
        ' this join condition.
        sql.AppendLine("	inner join d_denpyou_rider as DDR on DD.id = DDR.denpyou_id ")
        If riderId IsNot Nothing Then
            sql.AppendLine("		and DDR.rider_id = @rider_id")
        End If
        sql.AppendLine("	-- 伝票種別 名称 ")
        ' Item 4 supplies the slip type name by sub_id. The left join leaves it NULL when missing,
        ' and the expression above then uses ''.
        sql.AppendLine("	left join item as ITM4 on ITM4.id = 4 and ITM4.sub_id = DD.denpyou_shubetsu_id ")
        sql.AppendLine("	-- 定期便 ")
        sql.AppendLine("	left join b_teikibin as BT ")
        sql.AppendLine("	    on DD.teikibin_id = BT.id ")
        sql.AppendLine("	-- 伝票料金 ")
        ' Uses the same ryoukin_kubun_id 19 row as subtotal_price. Here it feeds driver_sales, and
        ' more than one such row per slip would repeat the slip's rows.
        sql.AppendLine("	left join d_denpyou_ryoukin ddr19 ")
        sql.AppendLine("		on DD.id = ddr19.denpyou_id and ddr19.ryoukin_kubun_id = 19 ")
        sql.AppendLine("   -- 車番 ")
        ' A slip with several number rows would appear once per number, and with none it gets ''.
        sql.AppendLine("   left join d_denpyou_number ddn ")
        sql.AppendLine("       on DD.id = ddn.denpyou_id  ")
        sql.AppendLine("   -- 料金基本マスタ ")
        ' distinct leaves one row per pattern_id and name pair, so a pattern_id carrying two names
        ' would repeat the slip row.
        sql.AppendLine("   left join ( select distinct pattern_id, pattern_name from m_ryoukin_kihon ) as MRK ")
        sql.AppendLine("       on DD.pattern_id = MRK.pattern_id ")

        If SystemInfo.UseHomeDelivery = True Then
            ' Aggregates per slip all of its driver delivery rows. Names come from the services
            ' linked to the slip's order_no 0 customer and are joined with CR LF, through MySQL's
            ' escape in the string literal. Prices and counts are summed, and slips without rows
            ' get '' and 0 from the columns above.
            sql.AppendLine("		left join  ")
            sql.AppendLine("			(select  ")
            sql.AppendLine("				dddt.denpyou_id, ")
            sql.AppendLine("				group_concat(coalesce(mt.takuhaibin_mei, '') separator '\r\n') as takuhaibin_mei, ")
            sql.AppendLine("				sum(dddt.sitabarai) as takuhaibin_price, ")
            sql.AppendLine("				sum(dddt.count) as takuhaibin_count ")
            sql.AppendLine("			from d_denpyou_driver_takuhaibin dddt ")
            sql.AppendLine("				inner join d_denpyou_kokyaku ddk ")
            sql.AppendLine("					on dddt.denpyou_id = ddk.denpyou_id and ddk.order_no = 0 ")
            sql.AppendLine("				left join m_kokyaku_takuhaibin mkt ")
            sql.AppendLine("					on mkt.kokyaku_id = ddk.kokyaku_id ")
            sql.AppendLine("				left join m_takuhaibin mt ")
            sql.AppendLine("					on mt.takuhaibin_id = mkt.takuhaibin_id ")
            sql.AppendLine("			group by dddt.denpyou_id) tk ")
            sql.AppendLine("			on tk.denpyou_id = DD.id ")
        End If
        sql.AppendLine("where ")
        ' Billing is checked per rider: a slip shared by two riders is still listed for the rider
        ' whose non-deleted bill does not include it.
        sql.AppendLine("	not exists ( ")
        sql.AppendLine("		select * from d_seikyuu_rider_to_denpyou as dsrd ")
        sql.AppendLine("		    inner join d_seikyuu_rider as dsr ")
        sql.AppendLine("		        on dsr.id = dsrd.rider_seikyuu_id and dsr.sakujo_flg = 0 ")
        sql.AppendLine("		where DD.id = dsrd.denpyou_id and DDR.rider_id = dsr.rider_id ")
        sql.AppendLine("	) ")
        ' Only slips at status 60 are billable here.
        sql.AppendLine("	and DD.denpyou_status = 60 ")
        sql.AppendLine("	and DD.sakujo_flg = 0 ")
        ' Sorts by the slip's date column, so rows come out oldest first.
        sql.AppendLine("order by ")
        sql.AppendLine("   DD.account_date ")

        ' end_date is bound as endDate.DateEnd, while begin_date is bound as given. rider_id is
        ' always added, even when riderId is Nothing and no text refers to it.
        Dim cmd = New MySqlCommand(sql.ToString)
        cmd.Parameters.AddWithValue("begin_date", beginDate)
        cmd.Parameters.AddWithValue("end_date", endDate.DateEnd)
        cmd.Parameters.AddWithValue("rider_id", riderId)

        Return cmd

    End Function

    ''' <summary>
    ''' Returns one row per issued, non-deleted bill with its computed totals. isIssue selects
    ''' whether the date window applies to submit_date or to end_date, and driverId optionally
    ''' narrows the result to one rider. Bills with linked slips come from the first half, and bills
    ''' without any linked slip come from the second.
    ''' </summary>
    Public Shared Function GetDriverBillHistory(beginDate As DateTime, endDate As DateTime, driverId As Integer?, Optional isIssue As Boolean = True) As MySqlCommand

        Dim sql As New Text.StringBuilder
        sql.SetMethodAndDatabaseName(System.Reflection.MethodBase.GetCurrentMethod)
        sql.AppendLine("/* ---------------------------------------------------- */ ")
        sql.AppendLine("/*  稼働伝票が存在するドライバー請求履歴を抽出する */ ")
        sql.AppendLine("/* ---------------------------------------------------- */ ")
        ' The first half covers bills that have linked slip rows, grouped per bill from the
        ' history detail rows.
        sql.AppendLine("select ")
        sql.AppendLine("	WK.rider_seikyuu_id, ")
        sql.AppendLine("	wk_dsr.rider_id, ")
        sql.AppendLine("	MR.rider_code, ")
        sql.AppendLine("	MR.rider_mei, ")
        sql.AppendLine("	MR.rider_mei_kana, ")
        sql.AppendLine("	MR.cellular_tel, ")
        sql.AppendLine("	MR.cellular_mail, ")
        sql.AppendLine("	MR.tax_included, ")
        sql.AppendLine("	MR.charge_group, ")
        sql.AppendLine("	coalesce(MR.group_id, 0) as group_id, ")
        sql.AppendLine("	wk_dsr.submit_date, ")
        sql.AppendLine("	wk_dsr.begin_date, ")
        sql.AppendLine("	wk_dsr.end_date, ")
        sql.AppendLine("	wk_dsr.payment_date, ")
        sql.AppendLine("	wk_dsr.is_paid, ")
        sql.AppendLine("	wk_dsr.driver_type, ")
        sql.AppendLine("	coalesce(mrp.bank_name, '') as bank_name, ")
        sql.AppendLine("	coalesce(mrp.bank_code, '') as bank_code, ")
        sql.AppendLine("	coalesce(mrp.branch_name, '') as branch_name, ")
        sql.AppendLine("	coalesce(mrp.branch_code, '') as branch_code, ")
        sql.AppendLine("	coalesce(mrp.deposit_type, 0) as deposit_type, ")
        sql.AppendLine("	coalesce(mrp.account_number, '') as account_number, ")
        sql.AppendLine("-- 売上合計 ")
        ' These sums add the slip rows linked to the bill. Contract base and allowances are
        ' bill-level values and are added once, not summed.
        sql.AppendLine("	sum(WK.subtotal_price) as subtotal_price, ")
        sql.AppendLine("-- 立替合計 ")
        sql.AppendLine("	sum(WK.subtotal_advance) as subtotal_advance, ")
        sql.AppendLine("-- 基本請負額 ")
        sql.AppendLine("	wk_dsr.contract_base, ")
        sql.AppendLine("-- 下払売上合計 ")
        sql.AppendLine("	sum(WK.driver_sales) as driver_sales, ")
        sql.AppendLine("-- 下払額 ")
        sql.AppendLine("	sum(WK.agreed_value) as agreed_value, ")
        sql.AppendLine("-- 下払額合計 ")
        ' Example: contract_base 10000 and agreed values summing to 20000 give contract_total
        ' 30000. A NULL contract_base counts as 0.
        sql.AppendLine("	coalesce(wk_dsr.contract_base, 0) + sum(WK.agreed_value) as contract_total, ")
        sql.AppendLine("-- 下払額値引率 ")
        ' agreed_discount_rate, agreed_discount and discount1 to discount4 come from the bill row
        ' and repeat on every detail row of that bill, so they are read directly rather than
        ' summed.
        sql.AppendLine("	WK.agreed_discount_rate, ")
        sql.AppendLine("-- 下払額値引 ")
        sql.AppendLine("	WK.agreed_discount, ")
        sql.AppendLine("-- 追加手当 ")
        sql.AppendLine("	SUM(WK.extra_charge1) as extra_charge1, ")
        sql.AppendLine("	SUM(WK.extra_charge2) as extra_charge2, ")
        sql.AppendLine("	SUM(WK.extra_charge3) as extra_charge3, ")
        sql.AppendLine("	SUM(WK.extra_charge4) as extra_charge4, ")
        sql.AppendLine("	wk_dsr.allowance1, ")
        sql.AppendLine("	wk_dsr.allowance2, ")
        sql.AppendLine("-- 売上小計 ")
        ' Example: contract_base 10000, agreed sum 20000, extras 1500, allowances 0 and
        ' agreed_discount 500 give a subtotal of 31000.
        sql.AppendLine("	coalesce(wk_dsr.contract_base, 0)  ")
        sql.AppendLine("		+ sum(WK.agreed_value)  ")
        sql.AppendLine("		+ sum(WK.extra_charge1) ")
        sql.AppendLine("		+ sum(WK.extra_charge2) ")
        sql.AppendLine("		+ sum(WK.extra_charge3) ")
        sql.AppendLine("		+ sum(WK.extra_charge4) ")
        sql.AppendLine("		+ coalesce(wk_dsr.allowance1,  0) ")
        sql.AppendLine("		+ coalesce(wk_dsr.allowance2,  0) ")
        sql.AppendLine("       - coalesce(WK.agreed_discount, 0) as subtotal,")
        sql.AppendLine("-- 消費税率 ")
        sql.AppendLine("	wk_dsr.tax_rate as tax_rate, ")
        sql.AppendLine("-- 消費税 ")

        ' Tax is the subtotal times tax_rate/100, rounded by the configured function, and zeroed
        ' when the rider's tax_included is nonzero. Example: subtotal 31005 at rate 10 gives
        ' 3100.5, which becomes 3100 with floor and 3101 with ceil or round.
        sql.AppendLine("	" & TaxRoundFunction() & "( ")

        sql.AppendLine("		(coalesce(wk_dsr.contract_base, 0)  ")
        sql.AppendLine("			+ sum(WK.agreed_value)  ")
        sql.AppendLine("			+ sum(WK.extra_charge1) ")
        sql.AppendLine("			+ sum(WK.extra_charge2) ")
        sql.AppendLine("			+ sum(WK.extra_charge3) ")
        sql.AppendLine("			+ sum(WK.extra_charge4) ")
        sql.AppendLine("			+ coalesce(wk_dsr.allowance1,  0) ")
        sql.AppendLine("			+ coalesce(wk_dsr.allowance2,  0) ")
        sql.AppendLine("           - coalesce(WK.agreed_discount, 0) ")
        sql.AppendLine("		) * (wk_dsr.tax_rate / 100) ")
        sql.AppendLine("	) *  ")
        sql.AppendLine("	case when MR.tax_included = 0 THEN 1 else 0 END as sales_tax, ")
        sql.AppendLine("-- 立替金額 ")
        sql.AppendLine("	sum(WK.advance) as advance, ")
        sql.AppendLine("-- 調整額 ")
        sql.AppendLine("	wk_dsr.adjustment, ")
        sql.AppendLine("-- 値引 ")
        sql.AppendLine("	WK.discount1, ")
        sql.AppendLine("	WK.discount2, ")
        sql.AppendLine("	WK.discount3, ")
        sql.AppendLine("	WK.discount4, ")
        sql.AppendLine("	wk_dsr.deduction, ")
        ' This discount total has no coalesce, so a NULL deduction makes the column NULL, while
        ' charge below treats a NULL deduction as 0.
        sql.AppendLine("	WK.discount1 + WK.discount2 + WK.discount3 + WK.discount4 + wk_dsr.deduction as discount, ")
        sql.AppendLine("-- 請求金額 ")
        ' charge is the subtotal plus tax, advances and adjustment, minus discount1 to discount4
        ' and the deduction. Example: subtotal 31000, tax 3100, advance 800, adjustment 0 and
        ' deduction 2000 give a charge of 32900.
        sql.AppendLine("	coalesce(wk_dsr.contract_base, 0)  ")
        sql.AppendLine("		+ sum(WK.agreed_value)  ")
        sql.AppendLine("		+ sum(WK.extra_charge1) ")
        sql.AppendLine("		+ sum(WK.extra_charge2) ")
        sql.AppendLine("		+ sum(WK.extra_charge3) ")
        sql.AppendLine("		+ sum(WK.extra_charge4) ")
        sql.AppendLine("		+ coalesce(wk_dsr.allowance1, 0) ")
        sql.AppendLine("		+ coalesce(wk_dsr.allowance2, 0) ")
        sql.AppendLine("       - coalesce(WK.agreed_discount, 0) ")

        sql.AppendLine("	+ " & TaxRoundFunction() & "( ")

        sql.AppendLine("			(coalesce(wk_dsr.contract_base, 0)  ")
        sql.AppendLine("				+ sum(WK.agreed_value)  ")
        sql.AppendLine("				+ SUM(WK.extra_charge1) ")
        sql.AppendLine("				+ SUM(WK.extra_charge2) ")
        sql.AppendLine("				+ SUM(WK.extra_charge3) ")
        sql.AppendLine("				+ SUM(WK.extra_charge4) ")
        sql.AppendLine("				+ coalesce(wk_dsr.allowance1,  0) ")
        sql.AppendLine("				+ coalesce(wk_dsr.allowance2,  0) ")
        sql.AppendLine("               - coalesce(WK.agreed_discount, 0) ")
        sql.AppendLine("			) * (wk_dsr.tax_rate / 100) ")
        ' The tax_included factor sits inside the rounding call here but outside it in sales_tax.
        ' Because the factor is 0 or 1, both give the same tax.
        sql.AppendLine("           * case when MR.tax_included = 0 THEN 1 else 0 END ")
        sql.AppendLine("		) ")
        sql.AppendLine("		+ sum(WK.advance) ")
        sql.AppendLine("		+ coalesce(wk_dsr.adjustment, 0) ")
        sql.AppendLine("		- coalesce(wk_dsr.discount1, 0) ")
        sql.AppendLine("		- coalesce(wk_dsr.discount2, 0) ")
        sql.AppendLine("		- coalesce(wk_dsr.discount3, 0) ")
        sql.AppendLine("		- coalesce(wk_dsr.discount4, 0) ")
        sql.AppendLine("		- coalesce(wk_dsr.deduction, 0) as charge,")

        sql.AppendLine("   wk_dsr.memo, ")
        sql.AppendLine("   wk_dsr.pay_memo ")
        sql.AppendLine("from ( ")

        ' Called without a bill id, the detail text covers slip rows of every non-deleted bill.
        ' Rider and date narrowing happen in the join to wk_dsr below, and the detail command
        ' carries no parameters before those added at the end.
        Dim wde = GetDriverBillHistoryDetail()
        sql.AppendLine(wde.CommandText)

        sql.AppendLine(") as WK ")
        sql.AppendLine("-- ドライバーマスタ ")
        sql.AppendLine("inner join m_rider as MR ")
        ' Unlike GetDriverBill, riders flagged as deleted in m_rider are not excluded here, so
        ' their past bills still list.
        sql.AppendLine("	on WK.rider_id = MR.id ")
        sql.AppendLine("-- 請求ドライバーテーブル ")
        ' Deleted bills need no check here, because WK rows come only from bills with sakujo_flg =
        ' 0.
        sql.AppendLine("inner join d_seikyuu_rider as wk_dsr ")
        sql.AppendLine("	on WK.rider_seikyuu_id = wk_dsr.id ")
        If driverId IsNot Nothing Then
            sql.AppendLine("	and wk_dsr.rider_id = @rider_id")
        End If
        ' With isIssue True, the window applies to the bill's submit date. Otherwise it applies to
        ' the bill's period end date.
        If isIssue Then
            sql.AppendLine("	and wk_dsr.submit_date between @begin_date and @end_date ")
        Else
            sql.AppendLine("	and wk_dsr.end_date between @begin_date and @end_date ")
        End If
        sql.AppendLine("-- ドライバー振込先テーブル ")
        ' The left join keeps riders without payee details, and the coalesce calls above give them
        ' '' and 0.
        sql.AppendLine("left join m_rider_payee as mrp ")
        sql.AppendLine("	on mrp.rider_id = MR.id ")
        ' One row per bill. The per-slip amounts of the bill collapse into the sums above.
        sql.AppendLine("group by WK.rider_seikyuu_id ")

        sql.AppendLine("/* ---------------------------------------------------- */ ")
        sql.AppendLine("/*  基本請負額のみのドライバー請求を抽出する */ ")
        sql.AppendLine("/* ---------------------------------------------------- */ ")
        ' union removes duplicate rows and follows the first select's column names. Every
        ' expression must stay in the same position as its counterpart above.
        sql.AppendLine("union select  ")
        sql.AppendLine("	dsr.id,  ")
        sql.AppendLine("	dsr.rider_id,  ")
        sql.AppendLine("	mr.rider_code,  ")
        sql.AppendLine("	mr.rider_mei,  ")
        sql.AppendLine("	mr.rider_mei_kana,  ")
        sql.AppendLine("	mr.cellular_tel,  ")
        sql.AppendLine("	mr.cellular_mail,  ")
        sql.AppendLine("	mr.tax_included,  ")
        sql.AppendLine("	mr.charge_group,  ")
        sql.AppendLine("	coalesce(mr.group_id, 0) as group_id,  ")
        sql.AppendLine("	dsr.submit_date,  ")
        sql.AppendLine("	dsr.begin_date,  ")
        sql.AppendLine("	dsr.end_date,  ")
        sql.AppendLine("	dsr.payment_date,  ")
        sql.AppendLine("	dsr.is_paid,  ")
        sql.AppendLine("	dsr.driver_type,  ")
        sql.AppendLine("	coalesce(mrp.bank_name, '') as bank_name,  ")
        sql.AppendLine("	coalesce(mrp.bank_code, '') as bank_code,  ")
        sql.AppendLine("	coalesce(mrp.branch_name, '') as branch_name,  ")
        sql.AppendLine("	coalesce(mrp.branch_code, '') as branch_code,  ")
        sql.AppendLine("	coalesce(mrp.deposit_type, 0) as deposit_type,  ")
        sql.AppendLine("	coalesce(mrp.account_number, '') as account_number,  ")
        sql.AppendLine("-- 売上合計  ")
        sql.AppendLine("	0 as subtotal_price,  ")
        sql.AppendLine("-- 立替合計  ")
        sql.AppendLine("	0 as subtotal_advance,  ")
        sql.AppendLine("-- 基本請負額  ")
        sql.AppendLine("	dsr.contract_base,  ")
        sql.AppendLine("-- 下払売上合計  ")
        sql.AppendLine("	0 as driver_sales,  ")
        sql.AppendLine("-- 下払額  ")
        sql.AppendLine("	0 as agreed_value,  ")
        sql.AppendLine("-- 下払額合計  ")
        sql.AppendLine("	coalesce(dsr.contract_base, 0) as contract_total,  ")
        sql.AppendLine("-- 下払額値引率  ")
        ' The unnamed zeros hold the positions of agreed_discount_rate and agreed_discount.
        sql.AppendLine("	0,  ")
        sql.AppendLine("-- 下払額値引  ")
        sql.AppendLine("	0,  ")
        sql.AppendLine("-- 追加手当  ")
        sql.AppendLine("	0 as extra_charge1,  ")
        sql.AppendLine("	0 as extra_charge2,  ")
        sql.AppendLine("	0 as extra_charge3,  ")
        sql.AppendLine("	0 as extra_charge4,  ")
        sql.AppendLine("	dsr.allowance1,  ")
        sql.AppendLine("	dsr.allowance2,  ")
        sql.AppendLine("-- 売上小計  ")
        ' Without slips, the subtotal is only the contract base and allowances. Example: 10000,
        ' 2000 and 0 give 12000.
        sql.AppendLine("	coalesce(dsr.contract_base, 0) +  ")
        sql.AppendLine("	coalesce(dsr.allowance1, 0) +  ")
        sql.AppendLine("	coalesce(dsr.allowance2, 0) as subtotal, ")
        sql.AppendLine("-- 消費税率  ")
        sql.AppendLine("	dsr.tax_rate as tax_rate,  ")
        sql.AppendLine("-- 消費税  ")
        ' This half rounds the tax by TaxRoundType, as the first half does.
        sql.AppendLine("	" & TaxRoundFunction() & "(  ")
        sql.AppendLine("		(coalesce(dsr.contract_base, 0)   ")
        sql.AppendLine("			+ coalesce(dsr.allowance1,  0)  ")
        sql.AppendLine("			+ coalesce(dsr.allowance2,  0)  ")
        sql.AppendLine("		) * (dsr.tax_rate / 100)  ")
        sql.AppendLine("	) *   ")
        sql.AppendLine("	case when mr.tax_included = 0 THEN 1 else 0 END as sales_tax,  ")
        sql.AppendLine("-- 立替金額  ")
        sql.AppendLine("	0 as advance,  ")
        sql.AppendLine("-- 調整額  ")
        sql.AppendLine("	dsr.adjustment,  ")
        sql.AppendLine("-- 値引  ")
        sql.AppendLine("	0 as discount1,  ")
        sql.AppendLine("	0 as discount2,  ")
        sql.AppendLine("	0 as discount3,  ")
        sql.AppendLine("	0 as discount4,  ")
        sql.AppendLine("	dsr.deduction,  ")
        ' With all four discounts fixed at 0, the discount total is the deduction alone.
        sql.AppendLine("	dsr.deduction as discount,  ")
        sql.AppendLine("-- 請求金額  ")
        ' Example: subtotal 12000 at tax rate 10 with tax_included 0 adds 1200 tax. Adjustment 0
        ' and deduction 500 then give a charge of 12700.
        sql.AppendLine("	coalesce(dsr.contract_base, 0)  ")
        sql.AppendLine("		+ coalesce(dsr.allowance1, 0)  ")
        sql.AppendLine("		+ coalesce(dsr.allowance2, 0)  ")
        sql.AppendLine("		+ " & TaxRoundFunction() & "(  ")
        sql.AppendLine("			(coalesce(dsr.contract_base, 0)   ")
        sql.AppendLine("				+ coalesce(dsr.allowance1, 0)  ")
        sql.AppendLine("				+ coalesce(dsr.allowance2, 0)  ")
        sql.AppendLine("			) * (dsr.tax_rate / 100) * case when mr.tax_included = 0 then 1 else 0 end ")
        sql.AppendLine("		)  ")
        sql.AppendLine("		+ coalesce(dsr.adjustment, 0)  ")
        sql.AppendLine("		- coalesce(dsr.discount1, 0)  ")
        sql.AppendLine("		- coalesce(dsr.discount2, 0)  ")
        sql.AppendLine("		- coalesce(dsr.discount3, 0)  ")
        sql.AppendLine("		- coalesce(dsr.discount4, 0)  ")
        sql.AppendLine("		- coalesce(dsr.deduction, 0) as charge, ")
        sql.AppendLine("   dsr.memo,  ")
        sql.AppendLine("   dsr.pay_memo  ")
        sql.AppendLine("from  ")
        sql.AppendLine("-- 請求ドライバーテーブル   ")
        sql.AppendLine("	d_seikyuu_rider as dsr  ")
        sql.AppendLine("-- ドライバーマスタ ")
        sql.AppendLine("	inner join m_rider as mr  ")
        sql.AppendLine("		on dsr.rider_id = mr.id ")
        If driverId IsNot Nothing Then
            sql.AppendLine("			and mr.id = @rider_id")
        End If
        If isIssue Then
            sql.AppendLine("			and dsr.submit_date between @begin_date and @end_date ")
        Else
            sql.AppendLine("			and dsr.end_date between @begin_date and @end_date ")
        End If
        ' Only bills with no linked slip rows at all are taken here. A bill whose linked slips are
        ' all deleted or not at status 60 matches neither half.
        sql.AppendLine("			and not exists (select * from d_seikyuu_rider_to_denpyou dsrtd where dsrtd.rider_seikyuu_id = dsr.id)  ")
        sql.AppendLine("			and	dsr.sakujo_flg = 0 ")
        sql.AppendLine("-- ドライバー振込先テーブル  ")
        sql.AppendLine("	left join m_rider_payee as mrp on mrp.rider_id = mr.id  ")
        sql.AppendLine("group by dsr.id  ")
        ' The ordering applies to the whole union and uses the first select's column names: by
        ' kana name, then code, then newest submit date first.
        sql.AppendLine("order by rider_mei_kana, rider_code, submit_date desc; ")

        wde.CommandText = sql.ToString
        ' endDate is bound unchanged here, unlike GetDriverBillDetail, which binds
        ' endDate.DateEnd.
        wde.Parameters.AddWithValue("@begin_date", beginDate)
        wde.Parameters.AddWithValue("@end_date", endDate)

        ' rider_id is added only when the text refers to it.
        If driverId IsNot Nothing Then
            wde.Parameters.AddWithValue("rider_id", driverId)
        End If

        Return wde

    End Function

    ''' <summary>
    ''' Returns one row per slip and rider linked to a non-deleted bill of that same rider, limited
    ''' to non-deleted slips at status 60. Bill-level discount fields are repeated on each row. With
    ''' driverBillId the rows are limited to that bill, and without it every bill's rows are
    ''' returned for GetDriverBillHistory to filter.
    ''' </summary>
    Public Shared Function GetDriverBillHistoryDetail(Optional driverBillId As Integer? = Nothing) As MySqlCommand

        Dim sql As New Text.StringBuilder
        sql.SetMethodAndDatabaseName(System.Reflection.MethodBase.GetCurrentMethod)
        sql.AppendLine("	select distinct ")
        sql.AppendLine("		DSR.id as rider_seikyuu_id, ")
        sql.AppendLine("		DSR.rider_id, ")
        ' Exposes the rider's position on the slip as rider_number, which the driver_sales rule
        ' below also uses.
        sql.AppendLine("       DDR.rider_order_no as rider_number, ")
        sql.AppendLine("		DSR.is_paid, ")
        sql.AppendLine("		DD.id, ")
        sql.AppendLine("		DD.denpyou_code, ")
        sql.AppendLine("	    date_format(DD.account_date, '%Y/%m/%d') as account_date, ")
        sql.AppendLine("		DD.denpyou_shubetsu_id, ")
        sql.AppendLine("		case when  DD.denpyou_shubetsu_id = 100 and MRK.pattern_name IS NOT NULL THEN ")
        sql.AppendLine("	        MRK.pattern_name ")
        sql.AppendLine("		else ")
        sql.AppendLine("		    concat( case when DD.denpyou_shubetsu_id = 100 THEN ''  ")
        sql.AppendLine("					else concat( coalesce(BT.title,''),  ' (' ) END , ")
        sql.AppendLine("		    REPLACE( REPLACE( coalesce(ITM4.value,''), ')', '' ), '便(', '便・' ) , ")
        sql.AppendLine("			        case when DD.denpyou_shubetsu_id = 100 THEN ''  ")
        sql.AppendLine("                   else ')' END ) ")
        sql.AppendLine("		END as denpyou_shubetsu, ")
        sql.AppendLine("		DD.pattern_id, ")
        sql.AppendLine("		DDK00.kokyaku_id as receipt_id, ")
        sql.AppendLine("		coalesce(DDK00.kokyaku_mei, '') as receipt_name, ")
        sql.AppendLine("		concat(coalesce(DDK00.juusho2, ''), coalesce(DDK00.juusho3, '')) as receipt_address, ")
        sql.AppendLine("		DDK19.kokyaku_id as deliver_id, ")
        sql.AppendLine("		coalesce(DDK19.kokyaku_mei, '') as deliver_name, ")
        sql.AppendLine("		concat(coalesce(DDK19.juusho2, ''), coalesce(DDK19.juusho3, '')) as deliver_address, ")
        sql.AppendLine("		coalesce((select rk.price from d_denpyou_ryoukin rk where rk.denpyou_id = DD.id and rk.ryoukin_kubun_id = 19), 0) as subtotal_price, ")
        sql.AppendLine("		coalesce((select rk.price from d_denpyou_ryoukin rk where rk.denpyou_id = DD.id and rk.ryoukin_kubun_id = 29), 0) as subtotal_advance, ")
        sql.AppendLine("		case when (DD.denpyou_shubetsu_id in (120, 121, 150)) then ")
        sql.AppendLine("				coalesce(ddr19.price, 0) ")
        sql.AppendLine("		else ")
        sql.AppendLine("				case when DDR.rider_order_no = 1 then ")
        sql.AppendLine("					case when coalesce(DDR.sales, 0) != coalesce(ddr19.price, 0) and coalesce(DDR.sales, 0) = 0 then coalesce(ddr19.price,0) else coalesce(DDR.sales,0) end ")
        sql.AppendLine("				else ")
        sql.AppendLine("					coalesce(DDR.sales, 0) ")
        sql.AppendLine("				end ")
        sql.AppendLine("		end as driver_sales, ")
        sql.AppendLine("		convert(coalesce(DDR.agreed_value, 0), decimal(12,2)) as agreed_value, ")
        sql.AppendLine("		convert(coalesce(DDR.extra_charge1, 0), decimal(12,2)) as extra_charge1, ")
        sql.AppendLine("		convert(coalesce(DDR.extra_charge2, 0), decimal(12,2)) as extra_charge2, ")
        sql.AppendLine("		convert(coalesce(DDR.extra_charge3, 0), decimal(12,2)) as extra_charge3, ")
        sql.AppendLine("		convert(coalesce(DDR.extra_charge4, 0), decimal(12,2)) as extra_charge4, ")
        sql.AppendLine("		convert(coalesce(DDR.advance, 0), decimal(12,2)) as advance, ")
        sql.AppendLine("		convert(coalesce(DDR.rate, 100), decimal(5,2)) as rate_original, ")
        sql.AppendLine("		convert(coalesce(DDR.rate, 100) / 100, decimal(5,2)) as rate, ")
        sql.AppendLine("       convert(")
        sql.AppendLine("           coalesce(DDR.extra_charge1,0) + ")
        sql.AppendLine("           coalesce(DDR.extra_charge2,0) + ")
        sql.AppendLine("           coalesce(DDR.extra_charge3,0) + ")
        sql.AppendLine("           coalesce(DDR.extra_charge4,0) ")
        sql.AppendLine("       ,decimal(12,2)) as extra_charge_sum,")
        sql.AppendLine("       convert(")
        sql.AppendLine("           coalesce(DDR.agreed_value,0) + ")
        sql.AppendLine("           coalesce(DDR.extra_charge1,0) + ")
        sql.AppendLine("           coalesce(DDR.extra_charge2,0) + ")
        sql.AppendLine("           coalesce(DDR.extra_charge3,0) + ")
        sql.AppendLine("           coalesce(DDR.extra_charge4,0) ")
        sql.AppendLine("       ,decimal(12,2)) as detail_sum, ")
        ' These bill-level values are the same on every row of one bill, and NULLs become 0.
        sql.AppendLine("       coalesce( DSR.agreed_discount_rate, 0 ) as agreed_discount_rate, ")
        sql.AppendLine("       coalesce( DSR.agreed_discount, 0 ) as agreed_discount, ")
        sql.AppendLine("       coalesce( DSR.discount1, 0 ) as discount1, ")
        sql.AppendLine("       coalesce( DSR.discount2, 0 ) as discount2, ")
        sql.AppendLine("       coalesce( DSR.discount3, 0 ) as discount3, ")
        sql.AppendLine("       coalesce( DSR.discount4, 0 ) as discount4  ")
        If SystemInfo.UseHomeDelivery = True Then
            sql.AppendLine("		, ")
            sql.AppendLine("		coalesce( tk.takuhaibin_mei, '' ) as  takuhaibin_mei, ")
            sql.AppendLine("		coalesce( tk.takuhaibin_price, 0) as takuhaibin_price, ")
            sql.AppendLine("		coalesce( tk.takuhaibin_count, 0) as takuhaibin_count ")
        End If
        sql.AppendLine("	from d_denpyou as DD ")
        sql.AppendLine("	inner join d_denpyou_kokyaku as DDK00 ")
        sql.AppendLine("		on DD.id = DDK00.denpyou_id ")
        sql.AppendLine("		and DDK00.order_no = 0 ")
        sql.AppendLine("	inner join d_denpyou_kokyaku as DDK19 ")
        sql.AppendLine("		on DD.id = DDK19.denpyou_id ")
        sql.AppendLine("		and DDK19.order_no = 19 ")
        sql.AppendLine("	inner join d_denpyou_rider as DDR ")
        sql.AppendLine("		on DD.id = DDR.denpyou_id ")
        ' The optional bill filter sits in this join condition. The join to DSR then also requires
        ' the bill's rider to be the slip row's rider, so a shared slip contributes only the
        ' billed rider's row.
        sql.AppendLine("	inner join d_seikyuu_rider_to_denpyou as DSRTD ")
        sql.AppendLine("	    on DD.id = DSRTD.denpyou_id ")
        If driverBillId IsNot Nothing Then
            sql.AppendLine("	   and DSRTD.rider_seikyuu_id = @rider_seikyuu_id")
        End If
        sql.AppendLine("	inner join d_seikyuu_rider as DSR ")
        sql.AppendLine("	    on DSR.id = DSRTD.rider_seikyuu_id ")
        sql.AppendLine("	    and DSR.rider_id = DDR.rider_id ")
        sql.AppendLine("	    and DSR.sakujo_flg = 0  ")
        sql.AppendLine("	-- 伝票種別 名称 ")
        sql.AppendLine("	left join item as ITM4 ")
        sql.AppendLine("		on ITM4.id = 4 ")
        sql.AppendLine("		and ITM4.sub_id = DD.denpyou_shubetsu_id ")
        sql.AppendLine("	-- 定期便 ")
        sql.AppendLine("	left join b_teikibin as BT ")
        sql.AppendLine("	    on DD.teikibin_id = BT.id ")
        sql.AppendLine("	-- 伝票料金 ")
        sql.AppendLine("	left join d_denpyou_ryoukin ddr19 ")
        sql.AppendLine("		on DD.id = ddr19.denpyou_id and ddr19.ryoukin_kubun_id = 19 ")
        sql.AppendLine("   -- 料金基本マスタ ")
        sql.AppendLine("   left join ( select distinct pattern_id, pattern_name from m_ryoukin_kihon ) as MRK ")
        sql.AppendLine("       on DD.pattern_id = MRK.pattern_id ")

        If SystemInfo.UseHomeDelivery Then
            sql.AppendLine("		left join  ")
            sql.AppendLine("			(select  ")
            sql.AppendLine("				dddt.denpyou_id, ")
            sql.AppendLine("				group_concat(coalesce(mt.takuhaibin_mei, '') separator '\r\n') as takuhaibin_mei, ")
            sql.AppendLine("				sum(dddt.sitabarai) as takuhaibin_price, ")
            sql.AppendLine("				sum(dddt.count) as takuhaibin_count ")

            sql.AppendLine("			from d_denpyou_driver_takuhaibin dddt ")

            sql.AppendLine("				inner join d_denpyou_kokyaku ddk ")
            sql.AppendLine("					on dddt.denpyou_id = ddk.denpyou_id and ddk.order_no = 0 ")

            sql.AppendLine("				left join m_kokyaku_takuhaibin mkt ")
            sql.AppendLine("					on mkt.kokyaku_id = ddk.kokyaku_id ")

            sql.AppendLine("				left join m_takuhaibin mt ")
            sql.AppendLine("					on mt.takuhaibin_id = mkt.takuhaibin_id ")

            sql.AppendLine("				group by dddt.denpyou_id) tk ")
            sql.AppendLine("			on tk.denpyou_id = DD.id ")

        End If
        ' There is no date filter here, because the bill chosen already fixes which slips apply.
        sql.AppendLine("	where ")
        sql.AppendLine("	    DD.sakujo_flg = 0 ")
        sql.AppendLine("	    and DD.denpyou_status = 60 ")
        ' The alias account_date is the formatted text yyyy/mm/dd. Since its parts are zero-padded
        ' and ordered from year down to day, text order matches date order.
        sql.AppendLine("	order by account_date ")

        Dim cmd = New MySqlCommand(sql.ToString)

        ' The parameter is added only when the filter text above was added.
        If driverBillId IsNot Nothing Then cmd.Parameters.AddWithValue("@rider_seikyuu_id", driverBillId)

        Return cmd

    End Function

    ''' <summary>
    ''' Returns a single-value command giving the highest bill id stored for the rider. Deleted
    ''' bills count too, and the value is NULL when the rider has no bills.
    ''' </summary>
    Public Shared Function GetDriverBillId(riderId As Integer) As MySqlCommand

        Dim sql As New Text.StringBuilder
        sql.SetMethodAndDatabaseName(System.Reflection.MethodBase.GetCurrentMethod)
        sql.AppendLine("select ")
        sql.AppendLine("	MAX(id)")
        sql.AppendLine("from d_seikyuu_rider ")
        sql.AppendLine("where rider_id = ?rider_id ")
        sql.AppendLine("LIMIT 1")

        Dim cmd As New MySqlCommand(sql.ToString)
        cmd.Parameters.AddWithValue("rider_id", riderId)

        Return cmd

    End Function

    ''' <summary>
    ''' Returns the SQL rounding function for tax from TaxRoundType; other values give floor. Both
    ''' halves of the bill query round through it.
    ''' </summary>
    Private Shared Function TaxRoundFunction() As String
        ' The returned name is written straight into the SQL text and can only be one of these
        ' three fixed function names.
        Select Case SystemInfo.TaxRoundType
            Case RoundType.Ceil
                Return "ceil"
            Case RoundType.Round
                Return "round"
            Case Else
                Return "floor"
        End Select
    End Function

End Class
