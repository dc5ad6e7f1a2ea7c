' Builds the MySqlCommand objects that billing uses to choose customers and read their billing
' state. The main builder produces one multi-statement batch that fills four session temporary
' tables: temp_ds (each account's latest bill balance), WK1 (customer codes to process), WK2
' (per-slip sales amounts) and WK3 (per-customer receipt totals). Any later query that reads those
' tables has to run on the same connection, because MySQL temporary tables belong to one session.
' The other functions return single lookups: a customer header, bill counts, a new bill code and
' the unbilled total. One private helper appends a select-list fragment to a caller's
' StringBuilder instead of returning a command.
Imports System.Text
Imports System.Reflection
Imports Belmeren.Database
Imports Belmeren.Mivetia.Common
Imports Belmeren.dss.Business.ItemDef
Imports MySql.Data.MySqlClient
Imports Belmeren.Tools.Utilities

Partial Public NotInheritable Class BillSelector


	''' <summary>
	''' 顧客単位のテーブルを作成するSQL
	''' ※期間前請求残高
	''' </summary>
	''' <param name="beginDate"></param>
	''' <param name="endDate"></param>
	''' <param name="cutoffDay"></param>
	''' <returns></returns>
	Public Shared Function GetCreateTemporalyTable(ByVal beginDate As Date, ByVal endDate As Date, cutoffDay As Byte, beginCode As String, endCode As String, hasSales As Boolean, hasBalance As Boolean, hasReceipt As Boolean) As MySqlCommand

		' Every statement below goes into one batch, so it runs in the order appended and each
		' later statement can see the tables that earlier ones created.
		Dim sql As StringBuilder = New StringBuilder

		' The batch drops all four tables before creating them so it can run again on the same
		' session. Without these drops, a second run would fail because the temporary tables
		' already exist.
		sql.AppendLine("drop temporary table if exists temp_ds; ")

		sql.AppendLine("drop temporary table if exists WK1; ")
		sql.AppendLine("drop temporary table if exists WK2; ")
		sql.AppendLine("drop temporary table if exists WK3; ")
		sql.AppendLine()

		' temp_ds takes no code range or date parameter, so it covers every account whatever
		' filters the caller passes. Its index is on (account_code, balance, last_submit).
		sql.AppendLine("create temporary table temp_ds (key denpyou_id_idx(account_code, balance, last_submit)) engine = InnoDB as ")
		sql.AppendLine("select ")
		sql.AppendLine("	ds1.account_code,   ")
		sql.AppendLine("	ds1.present_balance as balance,   ")
		sql.AppendLine("	ds1.end_date as last_submit   ")
		sql.AppendLine("from   ")
		' This self anti-join keeps a bill row only when the same account has no non-deleted bill
		' with a later end_date, nor one with the same end_date and a higher id, so temp_ds holds
		' each account's latest balance once.
		sql.AppendLine("	(select ds.id, ds.account_code, ds.end_date, dsd.present_balance from d_seikyuu ds inner join d_seikyuu_detail dsd on ds.id = dsd.id and ds.sakujo_flg = 0) as ds1  ")
		sql.AppendLine("left join   ")
		sql.AppendLine("	(select ds.id, ds.account_code, ds.end_date, dsd.present_balance from d_seikyuu ds inner join d_seikyuu_detail dsd on ds.id = dsd.id and ds.sakujo_flg = 0) as ds2  ")
		' Worked example: when one account has bills id 5 and 7 with the same end_date, row 5
		' pairs with row 7 and is dropped. Row 7 finds no partner, so its null ds2 columns pass
		' the test below.
		sql.AppendLine("	on ds1.account_code = ds2.account_code and (ds1.end_date < ds2.end_date or (ds1.end_date = ds2.end_date and ds1.id < ds2.id))  ")
		sql.AppendLine("where ds2.present_balance is null; ")
		' WK1 is the set of customer codes to process. Each enabled flag adds a UNION DISTINCT
		' branch, so a code that qualifies under several flags still appears once.
		sql.AppendLine("create temporary table WK1 (key denpyou_id_idx(kokyaku_code)) engine = InnoDB as ")
		sql.AppendLine("-- -------------------------------------------------------- ")
		sql.AppendLine("-- すべてのフラグが OFF の場合 ")
		' With all three flags false this seed row is the whole statement, and WK1 holds only -1.
		' When any flag is set, -1 is still there next to the real codes.
		sql.AppendLine("                select -1 as kokyaku_code ")
		sql.AppendLine(" ")


		' The sales branch selects customers with non-deleted parent-level slips of the listed
		' types, status 60 and payment method 2 or 3, dated in the period and not yet tied to a
		' non-deleted bill.
		If hasSales Then

			sql.AppendLine("-- -------------------------------------------------------- ")
			sql.AppendLine("-- 対象期間中に売上が存在するか ")
			sql.AppendLine("                UNION distinct ")
			sql.AppendLine(" ")
			sql.AppendLine("                select ")
			sql.AppendLine("                    ddk.kokyaku_code ")
			sql.AppendLine("                -- 伝票 ")
			sql.AppendLine("                from d_denpyou as DD ")
			sql.AppendLine("                -- 伝票顧客 ")
			sql.AppendLine("                inner join d_denpyou_kokyaku as ddk ")
			sql.AppendLine("                    on ddk.denpyou_id = DD.id ")
			' order_no = -9999 picks a single d_denpyou_kokyaku row per slip. The slip's rows with
			' other order_no values never add codes here.
			sql.AppendLine("                    and ddk.order_no = -9999 ")
			sql.AppendLine("	                 and DD.parent_id <= 0 ")
			sql.AppendLine("                    and DD.sakujo_flg = 0 ")

			sql.AppendLine("                -- 2013/12/17 追加：0円伝票は検索対象としない ")
			' This is an inner join, so a slip with no ryoukin_kubun_id 49 row at all is excluded
			' too, not only one whose price is 0.
			sql.AppendLine("                inner join d_denpyou_ryoukin ddr ")
			sql.AppendLine("                    on DD.id = ddr.denpyou_id ")
			sql.AppendLine("                        and ddr.ryoukin_kubun_id = 49 ")
			sql.AppendLine("                        and ddr.price != 0 ")

			sql.AppendLine("                where DD.account_date between @begin_date and @end_date ")
			sql.AppendLine("                    and DD.denpyou_shubetsu_id in (100, 110, 111, 120, 121, 130, 150) ")
			sql.AppendLine("                    and DD.denpyou_status = 60 ")
			sql.AppendLine("                    and DD.shiharai_houhou_id in (2, 3) ")
			sql.AppendLine("                    -- 請求to伝票に存在しない伝票ID ")
			' The join requires DS.sakujo_flg = 0, so a slip linked only to deleted bills still
			' counts as unbilled and qualifies.
			sql.AppendLine("                    and not exists ( ")
			sql.AppendLine("                            select * from d_seikyuu_to_denpyou as DSD ")
			sql.AppendLine("                                inner join d_seikyuu as DS ")
			sql.AppendLine("                                on DSD.seikyuu_id = DS.id and DS.sakujo_flg = 0 ")
			sql.AppendLine("                                where DD.id = DSD.denpyou_id ")
			sql.AppendLine("                    ) ")

			'売上
			If Not String.IsNullOrEmpty(beginCode) AndAlso Not String.IsNullOrEmpty(endCode) Then
				sql.AppendLine("                    and ddk.kokyaku_code between @begin_code and @end_code ")
			ElseIf Not String.IsNullOrEmpty(endCode) Then
				sql.AppendLine("                    and ddk.kokyaku_code <= @end_code ")
			ElseIf Not String.IsNullOrEmpty(beginCode) Then
				sql.AppendLine("                    and ddk.kokyaku_code >= @begin_code ")
			End If
		End If

		' The join goes through DSMAX on (account_code, end_date). If two bills share an account's
		' maximum end_date, both rows join, and UNION DISTINCT collapses the duplicate code.
		If hasBalance Then

			sql.AppendLine("-- -------------------------------------------------------- ")
			sql.AppendLine("-- 対象期間中に請求残高が存在するか ")
			sql.AppendLine("                UNION distinct ")
			sql.AppendLine(" ")
			sql.AppendLine("                select ")
			sql.AppendLine("                        MK.kokyaku_code ")
			sql.AppendLine("                from m_kokyaku as MK ")
			' This block has no date filter and ignores sakujo_flg. Any customer with a bill that
			' has a detail row qualifies by the latest such bill by end_date, whatever the balance.
			' The code filter sits in the ON clause, which an inner join treats like WHERE.
			sql.AppendLine("                   inner Join d_seikyuu as DS on DS.account_code = MK.kokyaku_code ")

			'前回請求残高 
			If Not String.IsNullOrEmpty(beginCode) AndAlso Not String.IsNullOrEmpty(endCode) Then
				sql.AppendLine("                        and MK.kokyaku_code between @begin_code and @end_code ")
			ElseIf Not String.IsNullOrEmpty(endCode) Then
				sql.AppendLine("                        and MK.kokyaku_code <= @end_code ")
			ElseIf Not String.IsNullOrEmpty(beginCode) Then
				sql.AppendLine("                        and MK.kokyaku_code >= @begin_code ")
			End If

			sql.AppendLine(" ")
			sql.AppendLine("                inner join d_seikyuu_detail as DSD on DS.id = DSD.id ")
			sql.AppendLine("                inner join ( ")
			sql.AppendLine("                        select ")
			sql.AppendLine("                                DS.account_code, MAX( DS.end_date ) as end_date ")
			sql.AppendLine("                        from d_seikyuu DS ")
			' Only bills that have a detail row are considered for the maximum. A later bill
			' without a detail row therefore does not hide an earlier bill that has one.
			sql.AppendLine("                        where exists (select * from d_seikyuu_detail as DSD2 where DSD2.id = DS.id) ")
			' ORDER BY NULL tells MySQL not to sort the grouped result. The join that follows does
			' not need any order.
			sql.AppendLine("                        group by DS.account_code order by null")
			sql.AppendLine("                    ) as DSMAX ")
			sql.AppendLine("                on DS.account_code = DSMAX.account_code and DS.end_date = DSMAX.end_date ")

		End If

		' The receipt branch selects slips of type 210, status 60 and payment method 11 in the
		' period. Unlike the sales branch, it has no d_seikyuu_to_denpyou check and no price
		' check, so a receipt already on a bill still qualifies its customer.
		If hasReceipt Then

			sql.AppendLine("-- -------------------------------------------------------- ")
			sql.AppendLine("-- 対象期間に入金が存在するか ")
			sql.AppendLine("                UNION distinct ")
			sql.AppendLine(" ")
			sql.AppendLine("                select ")
			sql.AppendLine("                    ddk.kokyaku_code ")
			sql.AppendLine("                from d_denpyou as DD ")
			sql.AppendLine("                -- 伝票顧客 ")
			sql.AppendLine("                inner join d_denpyou_kokyaku as ddk ")
			sql.AppendLine("                    on ddk.denpyou_id = DD.id ")
			sql.AppendLine("                    and DD.account_date between @begin_date and @end_date ")
			sql.AppendLine("                    and ddk.order_no = -9999 ")
			sql.AppendLine("                    and DD.denpyou_shubetsu_id = 210 ")
			sql.AppendLine("                    and DD.denpyou_status = 60 ")
			sql.AppendLine("                    and DD.shiharai_houhou_id =11 ")
			sql.AppendLine("	                 and DD.parent_id <= 0 ")
			sql.AppendLine("                    and DD.sakujo_flg = 0 ")

			If Not String.IsNullOrEmpty(beginCode) AndAlso Not String.IsNullOrEmpty(endCode) Then
				sql.AppendLine("                        and ddk.kokyaku_code between @begin_code and @end_code ")
			ElseIf Not String.IsNullOrEmpty(endCode) Then
				sql.AppendLine("                        and ddk.kokyaku_code <= @end_code ")
			ElseIf Not String.IsNullOrEmpty(beginCode) Then
				sql.AppendLine("                        and ddk.kokyaku_code >= @begin_code ")
			End If
		End If

		' This terminator closes the WK1 statement whichever branches were appended. Append
		' without a newline is enough, because the next statement begins with its own keyword.
		sql.Append("; ")



		' WK2 is built whatever hasSales is. It keeps one row per qualifying slip, not summed. The
		' kubun 19, 29 and 42 prices become 0 when a slip lacks that row. Unlike WK1, WK2 does not
		' require a nonzero kubun 49 price, so zero-total slips appear here.
		sql.AppendLine("create temporary table WK2 (key denpyou_id_idx(kokyaku_code, sales, advance, discount)) engine = InnoDB as ")

		sql.AppendLine("-- 対象期間中に売上が存在する場合 ")
		sql.AppendLine("          	select ")
		sql.AppendLine("          		ddk.kokyaku_code, ")
		sql.AppendLine("          		coalesce(DDR19.price, 0) as sales, ")
		sql.AppendLine("          		coalesce(DDR29.price, 0) as advance, ")
		sql.AppendLine("          		coalesce(DDR42.price, 0) as discount ")
		sql.AppendLine("          	-- 伝票 ")
		sql.AppendLine("          	from d_denpyou as DD ")
		sql.AppendLine("          	-- 伝票顧客 ")
		sql.AppendLine("          	inner join d_denpyou_kokyaku as ddk ")
		' All slip conditions sit in the ON clause of this inner join, where they filter rows
		' exactly as WHERE would.
		sql.AppendLine("          		on  DD.account_date between @begin_date and @end_date ")
		sql.AppendLine("          		and DD.denpyou_shubetsu_id in (100, 110, 111, 120, 121, 130, 150) ")
		sql.AppendLine("          		and DD.denpyou_status = 60 ")
		sql.AppendLine("          		and DD.shiharai_houhou_id in (2, 3) ")
		sql.AppendLine("          		and DD.parent_id <= 0 ")
		sql.AppendLine("          		and DD.sakujo_flg = 0 ")
		sql.AppendLine("          		-- 請求to伝票に存在しない伝票ID ")
		sql.AppendLine("          		and not exists ( ")
		sql.AppendLine("          			select * from d_seikyuu_to_denpyou as DSD ")
		sql.AppendLine("          					inner join d_seikyuu as DS on DSD.seikyuu_id = DS.id and DS.sakujo_flg = 0 ")
		sql.AppendLine("          			where DD.id = DSD.denpyou_id  ")
		sql.AppendLine("          		)  ")
		sql.AppendLine("          		and ddk.denpyou_id = DD.id ")
		sql.AppendLine("          		and ddk.order_no = -9999 ")

		'※Bugですっとindexの効いたキーを使用せずフルスキャンしてました

		If Not String.IsNullOrEmpty(beginCode) AndAlso Not String.IsNullOrEmpty(endCode) Then
			sql.AppendLine("               and ddk.kokyaku_code between @begin_code and @end_code ")
		ElseIf Not String.IsNullOrEmpty(endCode) Then
			sql.AppendLine("               and ddk.kokyaku_code <= @end_code ")
		ElseIf Not String.IsNullOrEmpty(beginCode) Then
			sql.AppendLine("               and ddk.kokyaku_code >= @begin_code ")
		End If

		sql.AppendLine("          	left join d_denpyou_ryoukin DDR19 ")
		sql.AppendLine("          		on DD.id = DDR19.denpyou_id and DDR19.ryoukin_kubun_id = 19 ")
		sql.AppendLine("          	left join d_denpyou_ryoukin DDR29 ")
		sql.AppendLine("          		on DD.id = DDR29.denpyou_id and DDR29.ryoukin_kubun_id = 29 ")
		sql.AppendLine("          	left join d_denpyou_ryoukin DDR42 ")
		sql.AppendLine("          		on DD.id = DDR42.denpyou_id and DDR42.ryoukin_kubun_id = 42; ")

		' WK3 is built whatever hasReceipt is. It finds the customer through DD.account_id =
		' m_kokyaku.id, not through d_denpyou_kokyaku, and sums kubun 78 prices per customer. A
		' receipt slip with no kubun 78 row still counts, adding 0.
		sql.AppendLine("create temporary table WK3 (key denpyou_id_idx(kokyaku_code, price)) engine = InnoDB as ")

		sql.AppendLine("        -- 対象期間中に入金が存在する場合 ")
		sql.AppendLine("            select ")
		sql.AppendLine("                MK.kokyaku_code, ")
		sql.AppendLine("                coalesce(sum(DDR.price), 0) as price -- 期間内に複数の入金がある場合に対応")
		sql.AppendLine("            -- 伝票 ")
		sql.AppendLine("            from d_denpyou as DD ")
		sql.AppendLine("            -- 顧客マスタ ")
		sql.AppendLine("            inner join m_kokyaku as MK ")
		sql.AppendLine("                    on DD.account_id = MK.id ")
		sql.AppendLine("            left join d_denpyou_ryoukin DDR ")
		sql.AppendLine("                    on DD.id = DDR.denpyou_id and DDR.ryoukin_kubun_id = 78 ")
		sql.AppendLine("            where DD.account_date between ")
		sql.AppendLine("")
		sql.AppendLine("                -- ここでの条件は「最後の請求期間終了日」と「今回請求期間開始日」を比較し、")
		sql.AppendLine("                -- 請求開始日が先であれば、それを開始日として between 検索するというもの ")
		sql.AppendLine("                -- なんでこんなめんどい処理をしてるかというと、 ")
		sql.AppendLine("                -- 1. 最後の請求日(例 3/31)と今回の請求開始日(例 5/1)が離れている場合、入金を取りこぼす恐れがある ")
		sql.AppendLine("                -- 2. 最後の請求日(例 5/31)以前に、請求書から漏れた入金伝票(例 5/15)が存在した場合、取りこぼす恐れがある ")
		' Worked example: @begin_date is the 1st of a month, and the customer's last non-deleted
		' bill with a detail row ended on the 15th of the previous month. The subquery gives the
		' 16th, least picks it, and receipts from the 16th onward count. If that bill ended after
		' @begin_date, @begin_date wins. If there is no such bill, coalesce falls back to
		' @begin_date.
		sql.AppendLine("                least( -- least は引数のうち最小値を返す ")
		sql.AppendLine("                    coalesce( ")
		sql.AppendLine("                        (select ")
		' DATE drops any time part of end_date before one day is added. The lower bound is
		' therefore always the start of the day after the last bill.
		sql.AppendLine("                            ADDDATE( DATE(MAX( DS.end_date ) ), INTERVAL 1 DAY ) as end_date ")
		sql.AppendLine("                        from ")
		sql.AppendLine("                            d_seikyuu DS ")
		sql.AppendLine("                        where ")
		sql.AppendLine("                            DS.account_code = MK.kokyaku_code and ")
		sql.AppendLine("                            -- 2015/06/02 空請求対策(空請求の場合、請求詳細テーブルが作られない) ")
		' This correlated IN is only an existence test for a detail row of the same bill.
		sql.AppendLine("                            DS.id in (select dsd.id from d_seikyuu_detail dsd where dsd.id = DS.id) and ")
		sql.AppendLine("                            DS.sakujo_flg = 0 ), @begin_date ), ")
		sql.AppendLine("                        @begin_date ")
		sql.AppendLine("                ) ")
		sql.AppendLine("                and @end_date ")
		sql.AppendLine("")
		sql.AppendLine("                and DD.denpyou_shubetsu_id = 210 ")
		sql.AppendLine("                and DD.denpyou_status = 60 ")
		sql.AppendLine("                and DD.shiharai_houhou_id = 11 ")
		sql.AppendLine("                and DD.parent_id <= 0 ")
		sql.AppendLine("                and DD.sakujo_flg = 0 ")
		sql.AppendLine("                -- 請求to伝票に存在しない伝票ID ")
		sql.AppendLine("                and not exists ( ")
		sql.AppendLine("                    select * from d_seikyuu_to_denpyou as DSD ")
		sql.AppendLine("                        inner join d_seikyuu as DS ")
		sql.AppendLine("                           on DSD.seikyuu_id = DS.id and DS.sakujo_flg = 0 ")
		sql.AppendLine("                        where DD.id = DSD.denpyou_id ")
		sql.AppendLine("                ) ")

		If Not String.IsNullOrEmpty(beginCode) AndAlso Not String.IsNullOrEmpty(endCode) Then
			sql.AppendLine("               and MK.kokyaku_code between @begin_code and @end_code ")
		ElseIf Not String.IsNullOrEmpty(endCode) Then
			sql.AppendLine("               and MK.kokyaku_code <= @end_code ")
		ElseIf Not String.IsNullOrEmpty(beginCode) Then
			sql.AppendLine("               and MK.kokyaku_code >= @begin_code ")
		End If

		sql.AppendLine("            -- 全ての顧客を検索する場合、顧客コードで Group By しないと入金が一件しか出ない ")
		sql.AppendLine("            group by MK.kokyaku_code order by null; ")

		' The command is returned unexecuted. The caller supplies the connection, and that
		' connection's session owns the temporary tables.
		Dim cmd As MySqlCommand = New MySqlCommand(sql.ToString)
		cmd.Parameters.AddWithValue("@begin_date", beginDate)
		cmd.Parameters.AddWithValue("@end_date", endDate)

		If cutoffDay <> 0 Then
			cmd.Parameters.AddWithValue("@cutoff_date", cutoffDay)
		End If

		' Both code parameters are always bound, even when empty. The SQL references them only in
		' the branches chosen above.
		cmd.Parameters.AddWithValue("@begin_code", beginCode)
		cmd.Parameters.AddWithValue("@end_code", endCode)

		Return cmd
	End Function

	''' <summary>
	''' 顧客マスタのヘッダ取得SQL
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function GetCustomer(ByVal customerCode As String) As MySqlCommand

		Dim sql As StringBuilder = New StringBuilder
		DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)

		sql.AppendLine("select ")
		' Nullable columns are coalesced to '' or 0 so readers get non-null values. begin_date and
		' end_date are returned as stored and can still be null.
		sql.AppendLine("	coalesce(mk.id, 0) as id, ")
		sql.AppendLine("	coalesce(mk.kokyaku_code, '') as kokyaku_code, ")
		sql.AppendLine("	coalesce(mk.kaisha_code, '') as kaisha_code, ")
		sql.AppendLine("	coalesce(mk.kokyaku_mei, '') as kokyaku_mei, ")
		sql.AppendLine("	coalesce(mk.kokyaku_mei_kana, '') as kokyaku_mei_kana, ")
		sql.AppendLine("	coalesce(mk.shiten_mei, '') as shiten_mei, ")
		sql.AppendLine("	coalesce(mk.busho_mei, '') as busho_mei, ")
		sql.AppendLine("	coalesce(mk.tantousha_mei, '') as tantousha_mei, ")
		sql.AppendLine("	coalesce(mk.yuubin_bangou, '') as yuubin_bangou, ")
		sql.AppendLine("	coalesce(mk.juusho1_id, 0) as juusho1_id, ")
		sql.AppendLine("	coalesce(itm24.value, '') as prefecture_name, ")
		sql.AppendLine("	coalesce(mk.juusho2, '') as address2, ")
		sql.AppendLine("	coalesce(mk.juusho3, '') as address3, ")
		sql.AppendLine("	coalesce(mkt.tel, '') as tel, ")
		sql.AppendLine("	coalesce(mk.fax, '') as fax, ")
		sql.AppendLine("	coalesce(mk.eigyou_tantou_mei, '') as eigyou_tantou_mei, ")
		sql.AppendLine("	coalesce(mk.bikou, '') as bikou, ")
		sql.AppendLine("	coalesce(mk.memo, '') as memo, ")
		sql.AppendLine("	coalesce(mk.shiharai_houhou_id, 0) as method_of_payment_id, ")
		sql.AppendLine("	coalesce(itm17.value, '') as method_of_payment, ")
		sql.AppendLine("	coalesce(mk.shime_bi, 0) as closing_day, ")
		sql.AppendLine("	coalesce(mk.shiharai_bi, 0) as payment_day, ")
		sql.AppendLine("	coalesce(mk.shiharai_site, 0) as payment_site, ")
		sql.AppendLine("	coalesce(mk.furikomi_id, 0) as furikomi_id, ")
		sql.AppendLine("	coalesce(itm30.value, '') as furikomi_name, ")
		sql.AppendLine("	mk.begin_date, ")
		sql.AppendLine("	mk.end_date ")
		sql.AppendLine("from m_kokyaku as mk ")
		' This left join keeps a customer that has no phone row with kokyaku_tel_id 1, and tel
		' becomes ''. Several matching phone rows would repeat the customer row.
		sql.AppendLine("LEFT OUTER JOIN m_kokyaku_tel as mkt ")
		sql.AppendLine("	on mkt.kokyaku_code = mk.kokyaku_code ")
		sql.AppendLine("	and mkt.kokyaku_tel_id = 1 ")
		' Each item lookup matches a category id from ItemDef.ItemId plus the customer's stored
		' value as sub_id. A stored value with no matching item yields '' rather than dropping the
		' customer.
		sql.AppendLine("LEFT OUTER JOIN item as itm17 ")
		sql.AppendLine("	on itm17.id = @payway ")
		sql.AppendLine("	and itm17.sub_id = mk.shiharai_houhou_id ")
		sql.AppendLine("LEFT OUTER JOIN item as itm24 ")
		sql.AppendLine("	on itm24.id = @prefecture ")
		sql.AppendLine("	and itm24.sub_id = mk.juusho1_id ")
		sql.AppendLine("LEFT OUTER JOIN item as itm30 ")
		sql.AppendLine("	on itm30.id = @transfer ")
		sql.AppendLine("	and itm30.sub_id = mk.furikomi_id ")
		sql.AppendLine("where ")
		' The match is on kokyaku_code only, with no validity-date or deletion check. An unknown
		' code returns no rows.
		sql.AppendLine("	mk.kokyaku_code = @customer_code")

		Dim cmd As MySqlCommand = New MySqlCommand(sql.ToString)

		cmd.Parameters.AddWithValue("payway", ItemDef.ItemId.PayWay)
		cmd.Parameters.AddWithValue("prefecture", ItemDef.ItemId.Prefecture)
		cmd.Parameters.AddWithValue("transfer", ItemDef.ItemId.Transfer)
		cmd.Parameters.AddWithValue("customer_code", customerCode)

		Return cmd

	End Function

	''' <summary>
	''' 伝票の存在チェック
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function GetCustomerHasBilling(ByVal customerCode As String) As MySqlCommand

		Dim sql As StringBuilder = New StringBuilder
		DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)

		' COUNT(*) always returns one row. There is no sakujo_flg filter, so deleted bills are
		' counted too, and a result above 0 means the account has had any bill.
		sql.AppendLine("select ")
		sql.AppendLine("   COUNT(*) ")
		sql.AppendLine("from ")
		sql.AppendLine("   d_seikyuu ")
		sql.AppendLine("where account_code = @account_code ")

		Dim cmd As MySqlCommand = New MySqlCommand(sql.ToString)

		cmd.Parameters.AddWithValue("account_code", customerCode)

		Return cmd

	End Function

	''' <summary>
	''' Appends one select-list expression ending in a comma, so the caller must append another
	''' column after it. The caller's query must also supply the aliases WK (with
	''' denpyou_shubetsu_id) and ddk, plus the grouping that MAX and group_concat work over.
	''' </summary>
	Private Shared Sub GetCustomerInfoOfBillDetail(sql As StringBuilder)
		' When the largest denpyou_shubetsu_id in the group is 210, the column is blank. Otherwise
		' it lists the group's customer rows.
		sql.AppendLine("   case when MAX(WK.denpyou_shubetsu_id) = 210 then ")
		sql.AppendLine("       '' ")
		sql.AppendLine("   else ")
		' Each customer row becomes "name branch department", a line break, then "address2
		' address3". Trimming CR LF from both ends drops the break when the address is empty: name
		' A with no address gives "A" rather than "A" plus a line break.
		sql.AppendLine("	    group_concat( trim( both '\r\n' from ")
		sql.AppendLine("           concat( ")
		sql.AppendLine("               trim( concat( coalesce(ddk.kokyaku_mei, ''), ' ', coalesce(ddk.shiten_mei, ''), ' ', coalesce(ddk.busho_mei, '') ) ), ")
		sql.AppendLine("               '\r\n', ")
		sql.AppendLine("               /* 社名と住所の区別が判りにくいのでインデント考慮したが、違和感あるとのことで、とりあえずコメントアウトして保留 */ ")
		sql.AppendLine("               trim( concat( /* if(concat(ddk.juusho2, ddk.juusho3) = '', '', '　'), */ coalesce(ddk.juusho2, ''), ' ', coalesce(ddk.juusho3, '') ) ) ")
		sql.AppendLine("           ) ")
		sql.AppendLine("       ) ")
		' Rows are joined with CR LF in ascending order_no, so the -9999 row comes first. The
		' result is subject to MySQL's group_concat_max_len limit.
		sql.AppendLine("       order by ddk.order_no ASC SEPARATOR '\r\n') ")
		sql.AppendLine("   end as kokyaku_mei, ")
	End Sub

	''' <summary>
	''' 本日作成された請求書があるかを取得する
	''' </summary>
	''' <param name="accountCode"></param>
	''' <param name="date"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function GetFinishedTodayBill(ByVal accountCode As String, ByVal [date] As Date) As MySqlCommand

		Dim sql As New StringBuilder
		DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)

		' Counts non-deleted bills whose end_date falls on the same calendar day as the given
		' date, whatever the time parts. The comparison is against the supplied date, not the
		' server's current date.
		sql.AppendLine("select ")
		sql.AppendLine("	count(id) ")
		sql.AppendLine("from d_seikyuu ")
		sql.AppendLine("where ")
		sql.AppendLine("    account_code = @account_code ")
		sql.AppendLine("    and date(end_date) = date(@date) ")
		sql.AppendLine("    and sakujo_flg = 0; ")

		Dim cmd As MySqlCommand = New MySqlCommand(sql.ToString)
		cmd.Parameters.AddWithValue("account_code", accountCode)
		cmd.Parameters.AddWithValue("date", [date])

		Return cmd

	End Function

	''' <summary>
	''' 新しい請求書コードの生成
	''' </summary>
	''' <param name="endDate"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function GetNewSeikyuuCode(endDate As Date) As MySqlCommand

		Dim sql As New System.Text.StringBuilder
		DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)

		' The code has the form yymmdd-NNNN. NNNN is one more than the number of bills ending on
		' that day, left-padded with zeros to four characters: three existing bills give suffix
		' 0004.
		sql.AppendLine("select ")
		sql.AppendLine("	CONCAT( ")
		sql.AppendLine("		date_format(?target_date, '%y%m%d'), ")
		sql.AppendLine("		'-', ")
		sql.AppendLine("		LPAD( ")
		sql.AppendLine("			CAST( ")
		' DATEDIFF compares date parts only, so bills with any time on that day count. There is no
		' sakujo_flg filter, so deleted bills also raise the number.
		sql.AppendLine("				(select COUNT(id) + 1 from d_seikyuu where DATEDIFF(end_date, @target_date) = 0) ")
		sql.AppendLine("			as CHAR), 4, '0') ")
		sql.AppendLine("	) as seikyuu_code; ")

		Dim cmd = New MySqlCommand(sql.ToString)
		cmd.Parameters.AddWithValue("target_date", endDate)
		Return cmd

	End Function

	''' <summary>
	''' 売上はインサートされているが請求が行われていないものを取得する
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function GetNonRequested(ByVal accountCode As String) As MySqlCommand

		' Has no date range. Sums the total charge of every result-status monthly parent slip
		' (parent_id <= 0) whose main customer row (order_no -9999) is this customer and that is
		' not linked to one of its non-deleted bills. Returns no row when nothing is unbilled.
		Dim sql As New StringBuilder
		DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)

		' Grouping by the one bound code yields a single row holding the summed total, or no row
		' at all.
		sql.AppendLine("select c.kokyaku_code, SUM( r.price ) as price ")
		sql.AppendLine("from d_denpyou d ")
		sql.AppendLine("	inner join d_denpyou_ryoukin r ")
		sql.AppendLine("		on  d.id = r.denpyou_id ")
		sql.AppendLine("       and r.ryoukin_kubun_id = @ryoukin_kubun ")
		sql.AppendLine("		and d.denpyou_status = @denpyou_status ")
		sql.AppendLine("       and d.shiharai_houhou_id in (@monthly_charge, @monthly_collect) ")
		sql.AppendLine("		and NOT d.id in  ")
		sql.AppendLine("		    ( select distinct d.id ")
		sql.AppendLine("			  from d_denpyou d ")
		sql.AppendLine("				inner join d_seikyuu_to_denpyou dsd ")
		sql.AppendLine("				    on d.id = dsd.denpyou_id ")
		sql.AppendLine("				inner join d_seikyuu s ")
		' The subquery excludes a slip only when its bill belongs to this same account. A slip
		' tied to another account's non-deleted bill is therefore still summed here.
		sql.AppendLine("				    on  s.account_code = @account_code ")
		sql.AppendLine("					and dsd.seikyuu_id = s.id ")
		sql.AppendLine("	                and d.parent_id <= 0 ")
		sql.AppendLine("					and s.sakujo_flg = 0 ")
		sql.AppendLine("		    ) ")
		sql.AppendLine("		and d.sakujo_flg = 0 ")
		sql.AppendLine("		and d.parent_id <= 0 ")
		sql.AppendLine("	inner join d_denpyou_kokyaku c ")
		sql.AppendLine("		on  c.denpyou_id = d.id ")
		sql.AppendLine("		and c.kokyaku_code = @account_code ")
		sql.AppendLine("		and c.order_no = -9999 ")
		sql.AppendLine("group by c.kokyaku_code; ")

		Dim cmd As MySqlCommand = New MySqlCommand(sql.ToString)
		cmd.Parameters.AddWithValue("ryoukin_kubun", PriceTypes.Total)
		cmd.Parameters.AddWithValue("denpyou_status", SlipStatus.Result)
		cmd.Parameters.AddWithValue("monthly_charge", PaymentWay.MonthlyCharge)
		cmd.Parameters.AddWithValue("monthly_collect", PaymentWay.MonthlyCollect)
		cmd.Parameters.AddWithValue("account_code", accountCode)

		Return cmd
	End Function

End Class
