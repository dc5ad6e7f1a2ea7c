' Builds, but does not run, a parameterized MySQL SELECT that lists the customers to bill for a
' period. For each one it returns sales, advance and discount totals, receipts, a carried balance,
' and whether a non-deleted invoice already ends inside the period. Each of three flags adds a
' UNION DISTINCT branch to the derived table WK of candidate customer codes. WK is inner-joined to
' the customer master and left-joined to per-slip amounts (WK2), per-customer receipts (WK3),
' temp_ds and the item lookup. An optional code range is written into every branch the same way,
' and an optional closing day goes into the outer WHERE.
Imports System.Text
Imports System.Diagnostics  ' Debug.Writeline用
Imports MySql.Data.MySqlClient

Imports Belmeren.Database
Imports Belmeren.Tools.Controls2

Imports Belmeren.dss.Data
Imports Belmeren.dss.Business.Filter
Imports Belmeren.dss.Common

Imports Belmeren.Tools.Utilities

Partial Public NotInheritable Class BillSelector

#Region "請求対象 の取得"

    ' 顧客を元にした請求ステートメントリストの取得
    Public Shared Function GetBillStatementsList2(beginDate As Date, _
                                            endDate As Date, _
                                            cutoffDay As Byte, _
                                            beginCode As String, _
                                            endCode As String, _
                                            hasSales As Boolean, _
                                            hasBalance As Boolean, _
                                            hasReceipt As Boolean) As MySqlCommand

        ' The SQL is assembled text, but every caller value reaches it only through the parameters
        ' bound at the end. The one exception is which fragments are included, which depends on
        ' the flags, the emptiness of the two codes and whether cutoffDay is zero.
        Dim sql = New StringBuilder

        Call Belmeren.Database.DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)

        sql.AppendLine("/* 13/11/05 入金・今回金額・残高オールゼロの請求が検索されないよう、以下サブクエリ化した */ ")
        sql.AppendLine("/* 23/07/21 実行計画に基づき全体のサブクエリ化から HAVING句を使うよう変更した。 */ ")

        sql.AppendLine("select ")
        sql.AppendLine("        mk.id as kokyaku_id, ")
        sql.AppendLine("        mk.kokyaku_code, ")
        sql.AppendLine("        coalesce(mk.kokyaku_mei,       '') as kokyaku_mei, ")
        sql.AppendLine("        coalesce(mk.shiten_mei,        '') as shiten_mei, ")
        sql.AppendLine("        coalesce(mk.busho_mei,         '') as busho_mei, ")
        sql.AppendLine("        coalesce(mk.tantousha_mei,     '') as tantousha_mei, ")
        sql.AppendLine("        coalesce(mk.eigyou_tantou_mei, '') as eigyou_tantou_mei, ")
        ' is_registed is always the constant 0 in this query.
        sql.AppendLine("        0 as is_registed, ")
        sql.AppendLine("        mk.shime_bi, ")
        sql.AppendLine("        mk.shiharai_bi, ")
        sql.AppendLine("        mk.shiharai_site, ")
        sql.AppendLine("        mk.shiharai_houhou_id, ")
        ' item17 is left-joined on sub_id = shiharai_houhou_id, so a customer with no matching
        ' item row gets '' here rather than being dropped.
        sql.AppendLine("        coalesce( item17.value, '' ) as shiharai_houhou, ")
        ' WK3 already holds one summed row per customer code, so its price is used unsummed here
        ' and only negated. For example, a WK3.price of -5000 shows as receipt 5000.
        sql.AppendLine("        coalesce( WK3.price, 0 ) * -1 as receipt, ")
        sql.AppendLine("        coalesce( sum( WK2.sales ), 0 ) as sum_sales, ")
        sql.AppendLine("        coalesce( sum( WK2.advance ), 0 ) as sum_advance, ")
        sql.AppendLine("        coalesce( sum( WK2.discount ), 0 ) as sum_discount, ")
        ' sum_total is the plain sum of the three coalesced totals, so a customer with no WK2 rows
        ' gets 0 rather than NULL.
        sql.AppendLine("        coalesce( sum( WK2.sales ), 0 ) + coalesce( sum( WK2.advance ), 0 ) + coalesce( sum( WK2.discount ), 0 ) as sum_total, ")
        ' The balance adds the unnegated receipt price to temp_ds.balance. With a temp_ds balance
        ' of 12000 and a WK3.price of -5000, the result is 7000. The query joins temp_ds by
        ' account_code, so that table must be resolvable on the connection that runs the command.
        sql.AppendLine("        coalesce( temp_ds.balance, 0 ) + coalesce( WK3.price, 0 ) as balance, ")
        sql.AppendLine("        -- 請求期間終了日が、発行済み請求の請求期間と重なるなら true ")
        ' submited is true when any invoice for the customer with sakujo_flg = 0 has an end_date
        ' between the two parameters. Its start date does not matter.
        sql.AppendLine("        exists (select * from d_seikyuu as ds ")
        sql.AppendLine("            where ds.account_code = mk.kokyaku_code ")
        sql.AppendLine("                  and ds.end_date between @begin_date and @end_date ")
        sql.AppendLine("                  and ds.sakujo_flg = 0) as submited ")
        sql.AppendLine("-- 顧客マスタ ")
        sql.AppendLine("from ")
        sql.AppendLine("        m_kokyaku as mk ")
        sql.AppendLine("        inner join ")
        sql.AppendLine("                ( ")
        sql.AppendLine(" ")
        sql.AppendLine("-- -------------------------------------------------------- ")
        sql.AppendLine("-- すべてのフラグが OFF の場合 ")
        ' This seed row keeps WK a valid derived table even when all three flags are false. In
        ' that case WK holds only the code -1, so the join to m_kokyaku can match only a customer
        ' whose code equals -1.
        sql.AppendLine("                select -1 as kokyaku_code ")
        sql.AppendLine(" ")

        ' Each enabled branch is joined with UNION DISTINCT. A customer who qualifies under
        ' several flags therefore still gives one WK row, and the left-joined WK2 and WK3 rows are
        ' not repeated per branch.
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
            ' Only the d_denpyou_kokyaku row with order_no -9999 is used, giving one customer code
            ' per slip.
            sql.AppendLine("                    and ddk.order_no = -9999 ")
            sql.AppendLine("	                 and DD.parent_id <= 0 ")
            sql.AppendLine("                    and DD.sakujo_flg = 0 ")
            sql.AppendLine("                -- 2013/12/17 追加：0円伝票は検索対象としない ")
            ' This inner join keeps a slip only if it has a d_denpyou_ryoukin row of category 49
            ' with a nonzero price.
            sql.AppendLine("                inner join d_denpyou_ryoukin ddr ")
            sql.AppendLine("                    on DD.id = ddr.denpyou_id ")
            sql.AppendLine("                        and ddr.ryoukin_kubun_id = 49 ")
            sql.AppendLine("                        and ddr.price != 0 ")
            sql.AppendLine("                where DD.account_date between @begin_date and @end_date ")
            ' WK2 repeats these slip conditions without the category-49 join. A change here should
            ' be mirrored there, or WK and WK2 will disagree on which slips count.
            sql.AppendLine("                    and DD.denpyou_shubetsu_id in (100, 110, 111, 120, 121, 130, 150) ")
            sql.AppendLine("                    and DD.denpyou_status = 60 ")
            sql.AppendLine("                    and DD.shiharai_houhou_id in (2, 3) ")
            sql.AppendLine("                    -- 請求to伝票に存在しない伝票ID ")
            ' A slip already linked through d_seikyuu_to_denpyou to a non-deleted invoice is
            ' excluded. Links to invoices with sakujo_flg set do not exclude it.
            sql.AppendLine("                    and not exists ( ")
            sql.AppendLine("                            select * from d_seikyuu_to_denpyou as DSD ")
            sql.AppendLine("                                inner join d_seikyuu as DS ")
            sql.AppendLine("                                on DSD.seikyuu_id = DS.id and DS.sakujo_flg = 0 ")
            sql.AppendLine("                                where DD.id = DSD.denpyou_id ")
            sql.AppendLine("                    ) ")

            ' The same three-way range rule is repeated in every branch and subquery. With both
            ' codes set it uses BETWEEN, with only endCode it uses <=, and with only beginCode it
            ' uses >=. An empty or Nothing code adds no bound, and with both empty there is no
            ' filter at all.
            If Not String.IsNullOrEmpty(beginCode) AndAlso Not String.IsNullOrEmpty(endCode) Then
                sql.AppendLine("                    and ddk.kokyaku_code between @begin_code and @end_code ")
            ElseIf Not String.IsNullOrEmpty(endCode) Then
                sql.AppendLine("                    and ddk.kokyaku_code <= @end_code ")
            ElseIf Not String.IsNullOrEmpty(beginCode) Then
                sql.AppendLine("                    and ddk.kokyaku_code >= @begin_code ")
            End If

        End If
        ' Unlike the other branches, this one ignores @begin_date and @end_date, as the comment
        ' below explains.
        If hasBalance Then
            sql.AppendLine("-- -------------------------------------------------------- ")
            sql.AppendLine("-- 対象期間中に請求残高が存在するか ")
            sql.AppendLine("                UNION distinct ")
            sql.AppendLine(" ")
            sql.AppendLine("                select ")
            sql.AppendLine("                        MK.kokyaku_code ")
            sql.AppendLine("                from m_kokyaku as MK ")
            sql.AppendLine("                   inner Join d_seikyuu as DS on DS.account_code = MK.kokyaku_code ")
            If Not String.IsNullOrEmpty(beginCode) AndAlso Not String.IsNullOrEmpty(endCode) Then
                sql.AppendLine("                        and MK.kokyaku_code between @begin_code and @end_code ")
            ElseIf Not String.IsNullOrEmpty(endCode) Then
                sql.AppendLine("                        and MK.kokyaku_code <= @end_code ")
            ElseIf Not String.IsNullOrEmpty(beginCode) Then
                sql.AppendLine("                        and MK.kokyaku_code >= @begin_code ")
            End If
            sql.AppendLine(" ")
            ' A customer qualifies here by their invoice of the latest end_date among invoices
            ' that have a d_seikyuu_detail row. The billing period dates are not used.
            sql.AppendLine("                inner join d_seikyuu_detail as DSD on DS.id = DSD.id ")
            ' DSMAX gives, per account_code, the latest end_date among invoices that have a
            ' d_seikyuu_detail row with the same id. Joining on both columns keeps only that
            ' invoice.
            sql.AppendLine("                inner join ( ")
            sql.AppendLine("                        select ")
            sql.AppendLine("                                DS.account_code, MAX( DS.end_date ) as end_date ")
            sql.AppendLine("                        from d_seikyuu DS ")
            sql.AppendLine("                        where exists (select * from d_seikyuu_detail as DSD2 where DSD2.id = DS.id) ")
            ' In MySQL, ORDER BY NULL skips the sort that GROUP BY may otherwise imply, since row
            ' order does not matter inside a join source.
            sql.AppendLine("                        group by DS.account_code order by null")
            sql.AppendLine("                    ) as DSMAX ")
            sql.AppendLine("                on DS.account_code = DSMAX.account_code and DS.end_date = DSMAX.end_date ")
        End If
        ' This branch filters receipt slips by @begin_date and @end_date only. WK3 below can reach
        ' back before @begin_date and also excludes slips already linked to invoices, so the two
        ' do not always select the same slips.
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
            ' These receipt-slip conditions (type 210, status 60, payment method 11, parent_id <=
            ' 0, not deleted) are repeated in WK3 and should stay in step with it.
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

        ' WK closes here. Its inner join to m_kokyaku is what limits the result to customers found
        ' by the enabled branches.
        sql.AppendLine("        ) as WK  ")
        sql.AppendLine("                on mk.kokyaku_code = WK.kokyaku_code ")
        sql.AppendLine()
        sql.AppendLine("        -- 対象期間中に売上が存在する場合 ")
        ' WK2 yields one row per qualifying slip, with its category 19, 29 and 42 amounts in the
        ' sales, advance and discount columns. The outer GROUP BY sums them per customer.
        sql.AppendLine("        left join ( ")
        sql.AppendLine("          	select ")
        sql.AppendLine("          		ddk.kokyaku_code, ")
        sql.AppendLine("          		coalesce(DDR19.price, 0) as sales, ")
        sql.AppendLine("          		coalesce(DDR29.price, 0) as advance, ")
        sql.AppendLine("          		coalesce(DDR42.price, 0) as discount ")
        sql.AppendLine("          	-- 伝票 ")
        sql.AppendLine("          	from d_denpyou as DD ")
        sql.AppendLine("          	-- 伝票顧客 ")
        sql.AppendLine("          	inner join d_denpyou_kokyaku as ddk ")
        ' In WK2 the slip conditions sit in the ON clause of the inner join rather than a WHERE
        ' clause. For an inner join this filters the same way.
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
        If Not String.IsNullOrEmpty(beginCode) AndAlso Not String.IsNullOrEmpty(endCode) Then
            sql.AppendLine("               and ddk.kokyaku_code between @begin_code and @end_code ")
        ElseIf Not String.IsNullOrEmpty(endCode) Then
            sql.AppendLine("               and ddk.kokyaku_code <= @end_code ")
        ElseIf Not String.IsNullOrEmpty(beginCode) Then
            sql.AppendLine("               and ddk.kokyaku_code >= @begin_code ")
        End If
        ' These are left joins, so a slip that lacks one of the categories contributes 0 to that
        ' column through coalesce instead of being dropped.
        sql.AppendLine("          	left join d_denpyou_ryoukin DDR19 ")
        sql.AppendLine("          		on DD.id = DDR19.denpyou_id and DDR19.ryoukin_kubun_id = 19 ")
        sql.AppendLine("          	left join d_denpyou_ryoukin DDR29 ")
        sql.AppendLine("          		on DD.id = DDR29.denpyou_id and DDR29.ryoukin_kubun_id = 29 ")
        sql.AppendLine("          	left join d_denpyou_ryoukin DDR42 ")
        sql.AppendLine("          		on DD.id = DDR42.denpyou_id and DDR42.ryoukin_kubun_id = 42 ")
        sql.AppendLine("        ) as WK2 ")
        sql.AppendLine("                on WK.kokyaku_code = WK2.kokyaku_code ")
        sql.AppendLine("        -- 対象期間中に入金が存在する場合 ")
        ' WK3 sums category-78 amounts per customer over all qualifying receipt slips in the
        ' window. The customer is reached through DD.account_id = MK.id rather than through
        ' d_denpyou_kokyaku.
        sql.AppendLine("        left join ( ")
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
        sql.AppendLine()
        sql.AppendLine("                -- ここでの条件は「最後の請求期間終了日」と「今回請求期間開始日」を比較し、")
        sql.AppendLine("                -- 請求開始日が先であれば、それを開始日として between 検索するというもの ")
        sql.AppendLine("                -- なんでこんなめんどい処理をしてるかというと、 ")
        sql.AppendLine("                -- 1. 最後の請求日(例 3/31)と今回の請求開始日(例 5/1)が離れている場合、入金を取りこぼす恐れがある ")
        sql.AppendLine("                -- 2. 最後の請求日(例 5/31)以前に、請求書から漏れた入金伝票(例 5/15)が存在した場合、取りこぼす恐れがある ")
        ' The window start is the earlier of @begin_date and the day after the customer's latest
        ' non-deleted invoice that has detail rows. For example, if that invoice ended on the 20th
        ' and @begin_date is the 1st of the next month, the window starts on the 21st. A customer
        ' with no such invoice falls back to @begin_date through coalesce.
        sql.AppendLine("                least( -- least は引数のうち最小値を返す ")
        sql.AppendLine("                    coalesce( ")
        sql.AppendLine("                        (select ")
        sql.AppendLine("                            ADDDATE( DATE(MAX( DS.end_date ) ), INTERVAL 1 DAY ) as end_date ")
        sql.AppendLine("                        from ")
        sql.AppendLine("                            d_seikyuu DS ")
        sql.AppendLine("                        where ")
        sql.AppendLine("                            DS.account_code = MK.kokyaku_code and ")
        sql.AppendLine("                            -- 2015/06/02 空請求対策(空請求の場合、請求詳細テーブルが作られない) ")
        ' Invoices without a d_seikyuu_detail row are ignored when finding the latest end date.
        sql.AppendLine("                            DS.id in (select dsd.id from d_seikyuu_detail dsd where dsd.id = DS.id) and ")
        sql.AppendLine("                            DS.sakujo_flg = 0 ), @begin_date ), ")
        sql.AppendLine("                        @begin_date ")
        sql.AppendLine("                ) ")
        sql.AppendLine("                and @end_date ")
        sql.AppendLine()
        sql.AppendLine("                and DD.denpyou_shubetsu_id = 210 ")
        sql.AppendLine("                and DD.denpyou_status = 60 ")
        sql.AppendLine("                and DD.shiharai_houhou_id = 11 ")
        sql.AppendLine("                and DD.parent_id <= 0 ")
        sql.AppendLine("                and DD.sakujo_flg = 0 ")
        sql.AppendLine("                -- 請求to伝票に存在しない伝票ID ")
        ' Receipt slips already linked to a non-deleted invoice are excluded, so a receipt from
        ' inside the widened window that was billed before is not counted again.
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
        ' Grouping by customer code keeps WK3 at one row per customer, which the outer select
        ' relies on when it uses WK3.price unsummed.
        sql.AppendLine("            group by MK.kokyaku_code order by null")
        sql.AppendLine("        ) as WK3 ")
        sql.AppendLine("                on WK.kokyaku_code = WK3.kokyaku_code ")
        ' Customers without a temp_ds row get a balance of 0 through coalesce before the receipt
        ' price is added.
        sql.AppendLine("        left join temp_ds ")
        sql.AppendLine("                on temp_ds.account_code = mk.kokyaku_code ")
        sql.AppendLine("        left join item item17 ")
        sql.AppendLine("               on item17.id = 17 and mk.shiharai_houhou_id = item17.sub_id ")
        sql.AppendLine()
        ' 2016/07/19 請求サイトの変更
        If cutoffDay <> 0 Then
            ' A cutoffDay of 0 means no closing-day filter. Any other value must equal
            ' mk.shime_bi.
            sql.AppendLine("where mk.shime_bi = @cutoff_date ")
        End If
        sql.AppendLine("/* 入金・請求・残高がすべてゼロの請求を除外する(論理OR演算) */ ")
        ' MySQL lets HAVING refer to the select aliases. A customer whose receipt, sum_total and
        ' balance are all 0 is dropped, while a customer with only a nonzero balance is kept.
        sql.AppendLine("group by mk.kokyaku_code having (receipt <> 0 OR sum_total <> 0 OR balance <> 0) ")
        sql.AppendLine("order by mk.kokyaku_code; ")


        ' The command is created without a connection or transaction, which the caller must assign
        ' before executing it.
        Dim query = New MySqlCommand(sql.ToString)

        query.Parameters.AddWithValue("@begin_date", beginDate)
        query.Parameters.AddWithValue("@end_date", endDate)
        ' @cutoff_date is bound only when the WHERE clause that uses it was written.
        If cutoffDay <> 0 Then
            query.Parameters.AddWithValue("@cutoff_date", cutoffDay)
        End If

        ' Both code parameters are bound whatever their values, so every range fragment above can
        ' refer to them whichever form was chosen.
        query.Parameters.AddWithValue("@begin_code", beginCode)
        query.Parameters.AddWithValue("@end_code", endCode)
        ' CommandTimeout is in seconds, so the command may run for up to ten minutes before timing
        ' out.
        query.CommandTimeout = 600

        Return query

    End Function


#End Region

End Class
