' Builds, but does not run, a parameterized MySQL command that lists the customers to bill for a
' date range, with their sales, receipt and balance totals. Candidate customer codes come from a
' union of up to three optional sources: unbilled sales slips, each account's latest bill, and
' receipt slips in the period. The result is inner-joined to the customer master. Each customer is
' then left-joined to per-slip sales amounts (WK2), receipts since the last bill (WK3) and the
' balance of the latest bill (DS), grouped to one row per customer, and all-zero rows are dropped.
' The same optional code-range filter is added to every subquery that reads customer codes, and
' the caller must set a connection and execute the returned command.
Imports MySql.Data.MySqlClient
Imports Belmeren.Database

Partial Public NotInheritable Class BillSelector

    ''' <summary>
    ''' 指定期間内に存在する請求、売掛伝票の一覧を取得する
    ''' </summary>
    Public Shared Function GetBillStatementsListEx(ByVal beginDate As Date, _
                                                    ByVal endDate As Date, _
                                                    ByVal cutoffDay As Byte, _
                                                    ByVal beginCode As String, _
                                                    ByVal endCode As String, _
                                                    ByVal hasSales As Boolean, _
                                                    ByVal hasBalance As Boolean, _
                                                    ByVal hasReceipt As Boolean) As MySqlCommand
        Dim sql As New System.Text.StringBuilder

        ' クエリログ用パス指定
        DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)

        sql.AppendLine("/* 13/11/05 入金・今回金額・残高オールゼロの請求が検索されないよう、以下サブクエリ化した */  ")

        sql.AppendLine("/* 23/07/21 実行計画に基づき全体のサブクエリ化から HAVING句を使うよう変更した。 */  ")

        sql.AppendLine()

        sql.AppendLine("-- 請求一覧出力クエリ ")

        sql.AppendLine("select  ")

        sql.AppendLine("    -- 顧客マスタ情報 ")

        sql.AppendLine("    mk.id as kokyaku_id,  ")

        sql.AppendLine("    mk.kokyaku_code,  ")

        sql.AppendLine("    coalesce(mk.kokyaku_mei,       '') as kokyaku_mei,  ")

        sql.AppendLine("    coalesce(mk.shiten_mei,        '') as shiten_mei,  ")

        sql.AppendLine("    coalesce(mk.busho_mei,         '') as busho_mei,  ")

        sql.AppendLine("    coalesce(mk.tantousha_mei,     '') as tantousha_mei,  ")

        sql.AppendLine("    coalesce(mk.eigyou_tantou_mei, '') as eigyou_tantou_mei,  ")

        sql.AppendLine("    0 as is_registed,  ")

        sql.AppendLine("    mk.shime_bi,  ")

        sql.AppendLine("    mk.shiharai_bi,  ")

        sql.AppendLine("    mk.shiharai_site,  ")

        sql.AppendLine("    mk.shiharai_houhou_id,  ")

        sql.AppendLine("    coalesce( item17.value, '' ) as shiharai_houhou,  ")

        sql.AppendLine()

        sql.AppendLine("    -- 入金金額（マイナス扱い） ")

        ' Receipts come back negated. A WK3.price of 5000 gives receipt -5000, and a customer with
        ' no receipt row gives 0 rather than null.
        sql.AppendLine("    coalesce( WK3.price, 0 ) * -1 as receipt,  ")

        sql.AppendLine()

        sql.AppendLine("    -- 売上・前受金・値引 ")

        sql.AppendLine("    coalesce( sum( WK2.sales ), 0 ) as sum_sales,  ")

        sql.AppendLine("    coalesce( sum( WK2.advance ), 0 ) as sum_advance,  ")

        sql.AppendLine("    coalesce( sum( WK2.discount ), 0 ) as sum_discount,  ")

        sql.AppendLine()

        sql.AppendLine("    -- 請求合計（3項目の合計） ")

        ' Each sum is coalesced on its own so that one null part does not make the whole total
        ' null. For example, sales 10000, advance null and discount 300 give 10300. The HAVING
        ' clause at the end tests this alias.
        sql.AppendLine("    coalesce( sum( WK2.sales ), 0 ) + coalesce( sum( WK2.advance ), 0 ) + coalesce( sum( WK2.discount ), 0 ) as sum_total,  ")

        sql.AppendLine()

        sql.AppendLine("    -- 最終残高 + 今回入金 ")

        ' Unlike receipt, this adds the receipt amount with its stored sign. A last-bill balance
        ' of 20000 plus WK3.price 5000 gives 25000, and a customer with neither gives 0.
        sql.AppendLine("    coalesce( DS.balance, 0 ) + coalesce( WK3.price, 0 ) as balance,  ")

        sql.AppendLine()

        sql.AppendLine("    -- 請求期間が過去に存在するか（submitedフラグ） ")

        ' MySQL returns EXISTS as 1 or 0. The result is 1 when a non-deleted bill for this
        ' customer has an end_date inside the requested range.
        sql.AppendLine("    exists ( ")

        sql.AppendLine("        select * from d_seikyuu as ds  ")

        sql.AppendLine("        where ds.account_code = mk.kokyaku_code  ")

        sql.AppendLine("              and ds.end_date between @begin_date and @end_date  ")

        sql.AppendLine("              and ds.sakujo_flg = 0 ")

        sql.AppendLine("    ) as submited  ")

        sql.AppendLine()

        sql.AppendLine("-- 顧客マスタ ")

        sql.AppendLine("from m_kokyaku as mk  ")

        sql.AppendLine()

        sql.AppendLine("    -- 請求対象顧客の抽出（期間中売上がある or 特定条件に合致） ")

        ' WK is the set of candidate customer codes. UNION DISTINCT merges the enabled branches,
        ' so a code found by several branches still yields one join row and does not multiply the
        ' sums below.
        sql.AppendLine("    inner join ( ")

        sql.AppendLine("-- -------------------------------------------------------- ")

        sql.AppendLine("        /* すべてのフラグがOFFの場合のダミー行 */ ")

        ' This row keeps the derived table valid SQL when all three flags are False. In that case
        ' only a customer whose code compares equal to -1 could match, so the list is normally
        ' empty.
        sql.AppendLine("        select -1 as kokyaku_code  ")

        ' This branch finds customers with an approved sales slip in the period that carries a
        ' nonzero charge of kubun 49 and is not yet linked to any non-deleted bill.
        If hasSales Then

            sql.AppendLine("-- -------------------------------------------------------- ")

            sql.AppendLine("    UNION distinct  ")

            sql.AppendLine("        /* 対象期間中に売上がある顧客 */ ")

            sql.AppendLine("        select ddk.kokyaku_code  ")

            sql.AppendLine("        from d_denpyou as DD  ")

            sql.AppendLine("        inner join d_denpyou_kokyaku as ddk  ")

            sql.AppendLine("            on ddk.denpyou_id = DD.id and ddk.order_no = -9999  ")

            sql.AppendLine("            and DD.parent_id <= 0 and DD.sakujo_flg = 0  ")

            sql.AppendLine("        inner join d_denpyou_ryoukin ddr  ")

            sql.AppendLine("            on DD.id = ddr.denpyou_id and ddr.ryoukin_kubun_id = 49 and ddr.price != 0  ")

            sql.AppendLine("        where DD.account_date between @begin_date and @end_date  ")

            sql.AppendLine("            and DD.denpyou_shubetsu_id in (100, 110, 111, 120, 121, 130, 150)  ")

            sql.AppendLine("            and DD.denpyou_status = 60  ")

            sql.AppendLine("            and DD.shiharai_houhou_id in (2, 3)  ")

            sql.AppendLine("            and not exists ( ")

            sql.AppendLine("                select * from d_seikyuu_to_denpyou as DSD  ")

            sql.AppendLine("                    inner join d_seikyuu as DS on DSD.seikyuu_id = DS.id and DS.sakujo_flg = 0  ")

            sql.AppendLine("                    where DD.id = DSD.denpyou_id  ")

            sql.AppendLine("            )  ")

            ' The code range works the same way in every subquery. With both bounds it uses
            ' BETWEEN, with one bound it is open on the other side, and with neither there is no
            ' filter. Because VB treats a Nothing string as equal to "", a null bound also counts
            ' as absent.
            If beginCode <> "" And endCode <> "" Then

                sql.AppendLine("                    and ddk.kokyaku_code between @begin_code and @end_code ")

            ElseIf endCode <> "" Then

                sql.AppendLine("                    and ddk.kokyaku_code <= @end_code ")

            ElseIf beginCode <> "" Then

                sql.AppendLine("                    and ddk.kokyaku_code >= @begin_code ")

            End If
        End If

        If hasBalance Then
            sql.AppendLine("-- -------------------------------------------------------- ")
            sql.AppendLine("-- 対象期間中に請求残高が存在するか ")
            sql.AppendLine("    UNION distinct ")
            sql.AppendLine(" ")
            sql.AppendLine("                select ")
            sql.AppendLine("                        MK.kokyaku_code ")
            sql.AppendLine("                from m_kokyaku as MK ")
            sql.AppendLine("                   inner Join d_seikyuu as DS on DS.account_code = MK.kokyaku_code ")
            ' These range conditions sit in the ON clause of an inner join, so they filter rows
            ' just as a WHERE clause would.
            If beginCode <> "" And endCode <> "" Then
                sql.AppendLine("                        and MK.kokyaku_code between @begin_code and @end_code ")
            ElseIf endCode <> "" Then
                sql.AppendLine("                        and MK.kokyaku_code <= @end_code ")
            ElseIf beginCode <> "" Then
                sql.AppendLine("                        and MK.kokyaku_code >= @begin_code ")
            End If
            sql.AppendLine(" ")
            ' Detail rows share the header's id, so this inner join drops bills that have no
            ' detail row.
            sql.AppendLine("                inner join d_seikyuu_detail as DSD on DS.id = DSD.id ")
            ' This branch is not limited to the billing period. It takes customers in the code
            ' range by their latest d_seikyuu row by end_date among rows that have a detail row,
            ' and the sakujo_flg filter is not applied.
            sql.AppendLine("                inner join ( ")
            sql.AppendLine("                        select ")
            sql.AppendLine("                                DS.account_code, MAX( DS.end_date ) as end_date ")
            sql.AppendLine("                        from d_seikyuu DS ")
            sql.AppendLine("                        where exists (select * from d_seikyuu_detail as DSD2 where DSD2.id = DS.id) ")
            ' ORDER BY NULL stops MySQL from sorting the grouped rows, because only the join on
            ' account_code and end_date uses them.
            sql.AppendLine("                        group by DS.account_code order by null")
            sql.AppendLine("                    ) as DSMAX ")
            sql.AppendLine("                on DS.account_code = DSMAX.account_code and DS.end_date = DSMAX.end_date ")
        End If


        ' This branch finds customers with an approved receipt slip (type 210, method 11) in the
        ' period. Unlike WK3, it does not check whether the slip is already on a bill.
        If hasReceipt Then
            sql.AppendLine("-- -------------------------------------------------------- ")
            sql.AppendLine("-- 対象期間に入金が存在するか ")
            sql.AppendLine("    UNION distinct ")
            sql.AppendLine(" ")
            sql.AppendLine("                select ")
            sql.AppendLine("                    ddk.kokyaku_code ")
            sql.AppendLine("                from d_denpyou as DD ")
            sql.AppendLine("                -- 伝票顧客 ")
            sql.AppendLine("                inner join d_denpyou_kokyaku as ddk ")
            sql.AppendLine("                    on ddk.denpyou_id = DD.id ")
            ' Every filter is placed in the join's ON clause. For an inner join this has the same
            ' effect as a WHERE clause.
            sql.AppendLine("                    and DD.account_date between @begin_date and @end_date ")
            sql.AppendLine("                    and ddk.order_no = -9999 ")
            sql.AppendLine("                    and DD.denpyou_shubetsu_id = 210 ")
            sql.AppendLine("                    and DD.denpyou_status = 60 ")
            sql.AppendLine("                    and DD.shiharai_houhou_id =11 ")
            sql.AppendLine("	                 and DD.parent_id <= 0 ")
            sql.AppendLine("                    and DD.sakujo_flg = 0 ")
            If beginCode <> "" And endCode <> "" Then
                sql.AppendLine("                        and ddk.kokyaku_code between @begin_code and @end_code ")
            ElseIf endCode <> "" Then
                sql.AppendLine("                        and ddk.kokyaku_code <= @end_code ")
            ElseIf beginCode <> "" Then
                sql.AppendLine("                        and ddk.kokyaku_code >= @begin_code ")
            End If
        End If

        ' After this join, only customers whose code was produced by an enabled branch remain.
        sql.AppendLine("    ) as WK on mk.kokyaku_code = WK.kokyaku_code  ")

        sql.AppendLine()

        sql.AppendLine("    -- 売上・前受金・値引のサマリ集計（WK2） ")

        ' WK2 returns one row per qualifying slip, not one per customer. The outer GROUP BY sums
        ' these rows, and the left join lets customers found only by the balance or receipt branch
        ' appear with 0 sales.
        sql.AppendLine("    left join ( ")

        sql.AppendLine("        select  ")

        sql.AppendLine("            ddk.kokyaku_code,  ")

        sql.AppendLine("            coalesce(DDR19.price, 0) as sales,  ")

        sql.AppendLine("            coalesce(DDR29.price, 0) as advance,  ")

        sql.AppendLine("            coalesce(DDR42.price, 0) as discount  ")

        sql.AppendLine("        from d_denpyou as DD  ")

        sql.AppendLine("        inner join d_denpyou_kokyaku as ddk  ")

        sql.AppendLine("            on  DD.account_date between @begin_date and @end_date  ")

        sql.AppendLine("            and DD.denpyou_shubetsu_id in (100, 110, 111, 120, 121, 130, 150)  ")

        sql.AppendLine("            and DD.denpyou_status = 60  ")

        sql.AppendLine("            and DD.shiharai_houhou_id in (2, 3)  ")

        sql.AppendLine("            and DD.parent_id <= 0  ")

        sql.AppendLine("            and DD.sakujo_flg = 0  ")

        sql.AppendLine("            and not exists (  ")

        sql.AppendLine("                select * from d_seikyuu_to_denpyou as DSD  ")

        sql.AppendLine("                    inner join d_seikyuu as DS on DSD.seikyuu_id = DS.id and DS.sakujo_flg = 0  ")

        sql.AppendLine("                    where DD.id = DSD.denpyou_id   ")
        sql.AppendLine("            )   ")

        ' The link to the customer row is the last condition of the inner join's ON clause. The
        ' filters before it restrict the slip, and this one ties the slip to its customer row.
        sql.AppendLine("            and ddk.denpyou_id = DD.id and ddk.order_no = -9999  ")

        If beginCode <> "" And endCode <> "" Then

            sql.AppendLine("               and ddk.kokyaku_code between @begin_code and @end_code ")

        ElseIf endCode <> "" Then

            sql.AppendLine("               and ddk.kokyaku_code <= @end_code ")

        ElseIf beginCode <> "" Then

            sql.AppendLine("               and ddk.kokyaku_code >= @begin_code ")

        End If

        ' The three charge kinds are separate left joins, so a slip missing one of them still
        ' contributes 0 for that column.
        sql.AppendLine("        left join d_denpyou_ryoukin DDR19 on DD.id = DDR19.denpyou_id and DDR19.ryoukin_kubun_id = 19  ")

        sql.AppendLine("        left join d_denpyou_ryoukin DDR29 on DD.id = DDR29.denpyou_id and DDR29.ryoukin_kubun_id = 29  ")

        sql.AppendLine("        left join d_denpyou_ryoukin DDR42 on DD.id = DDR42.denpyou_id and DDR42.ryoukin_kubun_id = 42  ")

        sql.AppendLine("    ) as WK2 on WK.kokyaku_code = WK2.kokyaku_code  ")

        sql.AppendLine()

        sql.AppendLine("    -- 入金情報の集計（WK3） ")

        ' WK3 totals, per customer, the receipt slips that are not yet on a non-deleted bill. This
        ' subquery reaches the customer through DD.account_id instead of d_denpyou_kokyaku.
        sql.AppendLine("    left join ( ")

        sql.AppendLine("        select  ")

        sql.AppendLine("            MK.kokyaku_code,  ")

        sql.AppendLine("            coalesce(sum(DDR.price), 0) as price  ")

        sql.AppendLine("        from d_denpyou as DD  ")

        sql.AppendLine("        inner join m_kokyaku as MK on DD.account_id = MK.id  ")

        sql.AppendLine("        left join d_denpyou_ryoukin DDR  ")

        sql.AppendLine("            on DD.id = DDR.denpyou_id and DDR.ryoukin_kubun_id = 78  ")

        ' The window starts the day after the customer's latest non-deleted bill that has a detail
        ' row, and never later than @begin_date. For example, if the range starts on the 1st and
        ' the last bill ended on the 20th of the month before, receipts from the 21st onward
        ' count. If the last bill ended after @begin_date, or there is no bill, @begin_date is
        ' used.
        sql.AppendLine("        where DD.account_date between  ")

        sql.AppendLine("            least( ")

        sql.AppendLine("                coalesce(( ")

        sql.AppendLine("                    select ADDDATE(DATE(MAX(DS.end_date)), INTERVAL 1 DAY)  ")

        sql.AppendLine("                    from d_seikyuu DS  ")

        sql.AppendLine("                    where DS.account_code = MK.kokyaku_code  ")

        ' The IN subquery only checks that a detail row exists with the same id as the bill.
        sql.AppendLine("                        and DS.id in (select dsd.id from d_seikyuu_detail dsd where dsd.id = DS.id)  ")

        sql.AppendLine("                        and DS.sakujo_flg = 0  ")

        sql.AppendLine("                ), @begin_date), @begin_date ")

        sql.AppendLine("            ) and @end_date  ")

        sql.AppendLine("            and DD.denpyou_shubetsu_id = 210  ")

        sql.AppendLine("            and DD.denpyou_status = 60  ")

        sql.AppendLine("            and DD.shiharai_houhou_id = 11  ")

        sql.AppendLine("            and DD.parent_id <= 0  ")

        sql.AppendLine("            and DD.sakujo_flg = 0  ")

        sql.AppendLine("            and not exists ( ")

        sql.AppendLine("                select * from d_seikyuu_to_denpyou as DSD  ")

        sql.AppendLine("                    inner join d_seikyuu as DS on DSD.seikyuu_id = DS.id and DS.sakujo_flg = 0  ")

        sql.AppendLine("                    where DD.id = DSD.denpyou_id  ")

        sql.AppendLine("            )  ")

        If beginCode <> "" And endCode <> "" Then

            sql.AppendLine("               and MK.kokyaku_code between @begin_code and @end_code ")
        ElseIf endCode <> "" Then
            sql.AppendLine("               and MK.kokyaku_code <= @end_code ")
        ElseIf beginCode <> "" Then
            sql.AppendLine("               and MK.kokyaku_code >= @begin_code ")
        End If

        ' Grouping by code gives at most one WK3 row per customer, so adding WK3.price to the
        ' outer GROUP BY does not split customers.
        sql.AppendLine("        group by MK.kokyaku_code order by null ")

        sql.AppendLine("    ) as WK3 on WK.kokyaku_code = WK3.kokyaku_code  ")

        sql.AppendLine()

        sql.AppendLine("    -- 最終残高の取得（最新のd_seikyuu） ")

        sql.AppendLine("    left join ( ")

        sql.AppendLine("        select   ")

        sql.AppendLine("            ds1.account_code,   ")

        sql.AppendLine("            ds1.present_balance as balance,   ")

        sql.AppendLine("            ds1.end_date as last_submit   ")

        ' Anti-join for the latest bill. A ds1 row is kept only when no non-deleted ds2 row
        ' for the same account has a later end_date, or the same end_date and a higher id.
        ' Of bills sharing the latest end_date, only the one with the highest id survives.
        sql.AppendLine("        from ( ")

        sql.AppendLine("            select ds.id, ds.account_code, ds.end_date, dsd.present_balance  ")

        sql.AppendLine("            from d_seikyuu ds  ")

        sql.AppendLine("            inner join d_seikyuu_detail dsd on ds.id = dsd.id and ds.sakujo_flg = 0 ")

        sql.AppendLine("        ) as ds1  ")

        sql.AppendLine("        left join ( ")

        sql.AppendLine("            select ds.id, ds.account_code, ds.end_date, dsd.present_balance  ")

        sql.AppendLine("            from d_seikyuu ds  ")

        sql.AppendLine("            inner join d_seikyuu_detail dsd on ds.id = dsd.id and ds.sakujo_flg = 0 ")

        sql.AppendLine("        ) as ds2  ")

        sql.AppendLine("        on ds1.account_code = ds2.account_code and (ds1.end_date < ds2.end_date or (ds1.end_date = ds2.end_date and ds1.id < ds2.id))  ")

        ' A null here means the left join found no newer bill for the account, so ds1 is that
        ' account's latest bill.
        sql.AppendLine("        where ds2.present_balance is null  ")

        sql.AppendLine("    ) as DS on DS.account_code = mk.kokyaku_code  ")

        sql.AppendLine()

        sql.AppendLine("    -- 支払方法の名称取得 ")

        ' The payment-method name is looked up in item under id 17 by sub_id. A missing entry
        ' becomes '' through the coalesce in the select list.
        sql.AppendLine("    left join item item17 on item17.id = 17 and mk.shiharai_houhou_id = item17.sub_id  ")

        sql.AppendLine()

        ' A cutoffDay of 0 means no filter on the customer's cutoff day. Any other value keeps
        ' only customers whose shime_bi equals it.
        If cutoffDay <> 0 Then
            sql.AppendLine("where mk.shime_bi = @cutoff_date ")
        End If

        sql.AppendLine("-- group by に全選択列を追加（MySQL 8 対応） ")

        ' Grouping by mk.id and the other customer columns collapses WK2's per-slip rows, so the
        ' SUMs work per customer. Every non-aggregated select column is listed so the query is
        ' accepted when ONLY_FULL_GROUP_BY is on.
        sql.AppendLine("group by  ")

        sql.AppendLine("    mk.id, mk.kokyaku_code, mk.kokyaku_mei, mk.shiten_mei, mk.busho_mei,  ")

        sql.AppendLine("    mk.tantousha_mei, mk.eigyou_tantou_mei, mk.shime_bi, mk.shiharai_bi,  ")

        sql.AppendLine("    mk.shiharai_site, mk.shiharai_houhou_id, item17.value, WK3.price, DS.balance  ")

        sql.AppendLine()

        sql.AppendLine("-- 入金・請求・残高が全てゼロの請求を除外（論理ORで判断） ")

        ' MySQL lets HAVING refer to select-list aliases. A customer whose receipt, sum_total and
        ' balance are all 0 is dropped, and a nonzero value in any one of them keeps the row.
        sql.AppendLine("having (receipt <> 0 OR sum_total <> 0 OR balance <> 0) ")

        sql.AppendLine("order by mk.kokyaku_code; ")

        ' The command has no connection and is not executed here, so the caller owns both.
        Dim result As New MySqlCommand(sql.ToString)
        result.Parameters.AddWithValue("@begin_date", beginDate)
        result.Parameters.AddWithValue("@end_date", endDate)
        ' @cutoff_date is added only when the WHERE clause that uses it was emitted.
        If cutoffDay <> 0 Then
            result.Parameters.AddWithValue("@cutoff_date", cutoffDay)
        End If
        ' Both code parameters are always added, even when they are empty or no clause refers to
        ' them. When no clause refers to a parameter, its value has no effect on the query.
        result.Parameters.AddWithValue("@begin_code", beginCode)
        result.Parameters.AddWithValue("@end_code", endCode)
        Return result
    End Function

End Class
