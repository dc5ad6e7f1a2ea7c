' Builds, but does not run, one parameterized MySQL query that lists the customers to bill for a
' period, one row per customer code, ordered by that code. A derived table WK first gathers
' candidate customer codes from up to three optional branches: unbilled sales slips, a latest
' issued bill, and receipts in the period. The three Boolean flags choose which branches are
' included, and the customer master is inner-joined to WK. Left-joined derived tables then supply
' summed sales, advance and discount amounts (WK2), summed receipts (WK3), the balance of the
' latest issued bill (DS) and a payment-method label. The code range and cutoff day add SQL text
' only when set, and the HAVING clause drops customers whose receipt, total and balance are all
' zero.
Imports System.Text
Imports MySql.Data.MySqlClient
Imports Belmeren.Database.DbModule

Partial Public NotInheritable Class BillSelector

#Region "請求リスト用 "

    ''' <summary>
    ''' ddr から売上・前受・前受金利息戻入額・値引額を取り出す
    ''' </summary>
    Public Shared Function GetBillStatementsList(ByVal beginDate As Date, ByVal endDate As Date,
                                                 ByVal cutoffDay As Byte,
                                                 ByVal beginCode As String, ByVal endCode As String,
                                                 ByVal hasSales As Boolean, ByVal hasBalance As Boolean,
                                                 ByVal hasReceipt As Boolean) As MySqlCommand
        Dim sqlcmd As New StringBuilder
        ' The builder is handed to the helper before any SQL is appended, so anything the helper
        ' writes comes ahead of the query text.
        SetMethodAndDatabaseName(sqlcmd, System.Reflection.MethodBase.GetCurrentMethod)
        sqlcmd.AppendLine("/* 13/11/05 入金・今回金額・残高オールゼロの請求が検索されないよう、以下サブクエリ化した */ ")
        sqlcmd.AppendLine("/* 23/07/21 実行計画に基づき全体のサブクエリ化から HAVING句を使うよう変更した。 */ ")

        sqlcmd.AppendLine("select ")
        sqlcmd.AppendLine("        mk.id as kokyaku_id, ")
        sqlcmd.AppendLine("        mk.kokyaku_code, ")
        sqlcmd.AppendLine("        coalesce(mk.kokyaku_mei,       '') as kokyaku_mei, ")
        sqlcmd.AppendLine("        coalesce(mk.shiten_mei,        '') as shiten_mei, ")
        sqlcmd.AppendLine("        coalesce(mk.busho_mei,         '') as busho_mei, ")
        sqlcmd.AppendLine("        coalesce(mk.tantousha_mei,     '') as tantousha_mei, ")
        sqlcmd.AppendLine("        coalesce(mk.eigyou_tantou_mei, '') as eigyou_tantou_mei, ")
        ' Every row gets the constant 0 in is_registed, and nothing in this query sets it
        ' otherwise.
        sqlcmd.AppendLine("        0 as is_registed, ")
        sqlcmd.AppendLine("        mk.shime_bi, ")
        sqlcmd.AppendLine("        mk.shiharai_bi, ")
        sqlcmd.AppendLine("        mk.shiharai_site, ")
        sqlcmd.AppendLine("        mk.shiharai_houhou_id, ")
        ' The label comes from the item row with id 17 whose sub_id matches the customer's
        ' shiharai_houhou_id, and is an empty string when no such row exists.
        sqlcmd.AppendLine("        coalesce( item17.value, '' ) as shiharai_houhou, ")

        ' WK2 can contribute several rows per customer, so its amounts are summed. WK3 is grouped
        ' by code, so its single price repeats on each of those rows and is read unsummed. Receipt
        ' shows WK3.price with its sign flipped, while balance adds it unflipped: a last balance
        ' of 20000 and a WK3.price of -5000 give a receipt of 5000 and a balance of 15000.
        sqlcmd.AppendLine("        coalesce( WK3.price, 0 ) * -1 as receipt, ")
        sqlcmd.AppendLine("        coalesce( sum( WK2.sales ), 0 ) as sum_sales, ")
        sqlcmd.AppendLine("        coalesce( sum( WK2.advance ), 0 ) as sum_advance, ")
        sqlcmd.AppendLine("        coalesce( sum( WK2.discount ), 0 ) as sum_discount, ")
        ' sum_total adds the three coalesced sums, so a customer with no WK2 rows gets 0 rather
        ' than null, which the HAVING test relies on. For example, sums of 10000, 2000 and 500
        ' give 12500.
        sqlcmd.AppendLine("        coalesce( sum( WK2.sales ), 0 ) + coalesce( sum( WK2.advance ), 0 ) + coalesce( sum( WK2.discount ), 0 ) as sum_total, ")
        ' A customer with neither an issued bill nor receipts gets a balance of 0 instead of null.
        sqlcmd.AppendLine("        coalesce( DS.balance, 0 ) + coalesce( WK3.price, 0 ) as balance, ")

        ' 2021リリース 2021/11/24
        ' 請求履歴ボタンに色を設定するためのフィールドを追加

        sqlcmd.AppendLine("        -- 請求期間終了日が、発行済み請求の請求期間と重なるなら true ")
        ' This is 1 when the customer already has a non-deleted bill whose end_date falls inside
        ' the requested period, and 0 otherwise. It is read per customer and does not change which
        ' rows are returned.
        sqlcmd.AppendLine("        exists (select * from d_seikyuu as ds ")
        sqlcmd.AppendLine("            where ds.account_code = mk.kokyaku_code ")
        sqlcmd.AppendLine("                  and ds.end_date between @begin_date and @end_date ")
        sqlcmd.AppendLine("                  and ds.sakujo_flg = 0) as submited ")

        ' 顧客マスタを抽出対象とする
        sqlcmd.AppendLine("-- 顧客マスタ ")
        ' The inner join with WK below limits the customer master to codes produced by at least
        ' one enabled branch.
        sqlcmd.AppendLine("from ")
        sqlcmd.AppendLine("        m_kokyaku as mk ")

        ' 請求対象候補に含まれる伝票を抽出する
        sqlcmd.AppendLine("        inner join ")
        sqlcmd.AppendLine("                ( ")
        sqlcmd.AppendLine(" ")
        sqlcmd.AppendLine("-- -------------------------------------------------------- ")
        sqlcmd.AppendLine("-- すべてのフラグが OFF の場合 ")
        ' This gives the UNION a first member, so the derived table stays valid whatever the flags
        ' are. With all three flags false, WK holds only -1, so only a customer whose code
        ' compares equal to -1 could be returned.
        sqlcmd.AppendLine("                select -1 as kokyaku_code ")
        sqlcmd.AppendLine(" ")

        ' 売上が存在するか？
        If hasSales = True Then
            sqlcmd.AppendLine("-- -------------------------------------------------------- ")
            sqlcmd.AppendLine("-- 対象期間中に売上が存在するか ")
            ' UNION distinct keeps each code once in WK, so the inner join does not multiply a
            ' customer's rows before the sums are taken.
            sqlcmd.AppendLine("                UNION distinct ")
            sqlcmd.AppendLine(" ")
            sqlcmd.AppendLine("                select ")
            sqlcmd.AppendLine("                    ddk.kokyaku_code ")
            sqlcmd.AppendLine("                -- 伝票 ")
            sqlcmd.AppendLine("                from d_denpyou as DD ")
            sqlcmd.AppendLine("                -- 伝票顧客 ")
            sqlcmd.AppendLine("                inner join d_denpyou_kokyaku as ddk ")
            sqlcmd.AppendLine("                    on ddk.denpyou_id = DD.id ")
            sqlcmd.AppendLine("                    and ddk.order_no = -9999 ")
            sqlcmd.AppendLine("	                 and DD.parent_id <= 0 ")
            sqlcmd.AppendLine("                    and DD.sakujo_flg = 0 ")
            sqlcmd.AppendLine("                -- 2013/12/17 追加：0円伝票は検索対象としない ")
            ' Because this is an inner join, it also drops slips that have no kubun 49 row at all,
            ' not only those where that row is zero. Only this candidate branch applies the test;
            ' WK2 later takes every matching slip of a customer who is already selected.
            sqlcmd.AppendLine("                inner join d_denpyou_ryoukin ddr ")
            sqlcmd.AppendLine("                    on DD.id = ddr.denpyou_id ")
            sqlcmd.AppendLine("                        and ddr.ryoukin_kubun_id = 49 ")
            sqlcmd.AppendLine("                        and ddr.price != 0 ")
            sqlcmd.AppendLine("                where DD.account_date between @begin_date and @end_date ")
            sqlcmd.AppendLine("                    and DD.denpyou_shubetsu_id in (100, 110, 111, 120, 121, 130, 150) ")
            sqlcmd.AppendLine("                    and DD.denpyou_status = 60 ")
            sqlcmd.AppendLine("                    and DD.shiharai_houhou_id in (2, 3) ")
            sqlcmd.AppendLine("                    -- 請求to伝票に存在しない伝票ID ")
            ' A slip linked only to deleted bills still counts as unbilled here, because the join
            ' requires DS.sakujo_flg = 0.
            sqlcmd.AppendLine("                    and not exists ( ")
            sqlcmd.AppendLine("                            select * from d_seikyuu_to_denpyou as DSD ")
            sqlcmd.AppendLine("                                inner join d_seikyuu as DS ")
            sqlcmd.AppendLine("                                on DSD.seikyuu_id = DS.id and DS.sakujo_flg = 0 ")
            sqlcmd.AppendLine("                                where DD.id = DSD.denpyou_id ")
            sqlcmd.AppendLine("                    ) ")
            ' Every branch uses the same range rule. Both codes set gives BETWEEN, only the end
            ' code gives <=, only the begin code gives >=, and neither set adds no code filter.
            If Not String.IsNullOrEmpty(beginCode) AndAlso Not String.IsNullOrEmpty(endCode) Then
                sqlcmd.AppendLine("                    and ddk.kokyaku_code between @begin_code and @end_code ")
            ElseIf Not String.IsNullOrEmpty(endCode) Then
                sqlcmd.AppendLine("                    and ddk.kokyaku_code <= @end_code ")
            ElseIf Not String.IsNullOrEmpty(beginCode) Then
                sqlcmd.AppendLine("                    and ddk.kokyaku_code >= @begin_code ")
            End If
        End If

        ' 請求残高が存在するか？
        If hasBalance = True Then
            sqlcmd.AppendLine("-- -------------------------------------------------------- ")
            sqlcmd.AppendLine("-- 対象期間中に請求残高が存在するか ")
            sqlcmd.AppendLine("                UNION distinct ")
            sqlcmd.AppendLine(" ")
            sqlcmd.AppendLine("                select ")
            sqlcmd.AppendLine("                        MK.kokyaku_code ")
            sqlcmd.AppendLine("                from m_kokyaku as MK ")
            sqlcmd.AppendLine("                   inner Join d_seikyuu as DS on DS.account_code = MK.kokyaku_code ")
            If Not String.IsNullOrEmpty(beginCode) AndAlso Not String.IsNullOrEmpty(endCode) Then
                sqlcmd.AppendLine("                        and MK.kokyaku_code between @begin_code and @end_code ")
            ElseIf Not String.IsNullOrEmpty(endCode) Then
                sqlcmd.AppendLine("                        and MK.kokyaku_code <= @end_code ")
            ElseIf Not String.IsNullOrEmpty(beginCode) Then
                sqlcmd.AppendLine("                        and MK.kokyaku_code >= @begin_code ")
            End If
            sqlcmd.AppendLine(" ")
            sqlcmd.AppendLine("                inner join d_seikyuu_detail as DSD on DS.id = DSD.id ")
            sqlcmd.AppendLine("                inner join ( ")
            sqlcmd.AppendLine("                        select ")
            sqlcmd.AppendLine("                                DS.account_code, MAX( DS.end_date ) as end_date ")
            sqlcmd.AppendLine("                        from d_seikyuu DS ")
            sqlcmd.AppendLine("                        where exists (select * from d_seikyuu_detail as DSD2 where DSD2.id = DS.id) ")
            ' DSMAX gives each account's latest end_date among bills that have a detail row.
            ' Joining on it keeps only the bills of that date as balance candidates. A zero
            ' balance is filtered out later by HAVING.
            sqlcmd.AppendLine("                        group by DS.account_code order by null")
            sqlcmd.AppendLine("                    ) as DSMAX ")
            sqlcmd.AppendLine("                on DS.account_code = DSMAX.account_code and DS.end_date = DSMAX.end_date ")
        End If

        ' 入金が存在するか？
        If hasReceipt = True Then
            sqlcmd.AppendLine("-- -------------------------------------------------------- ")
            sqlcmd.AppendLine("-- 対象期間に入金が存在するか ")
            sqlcmd.AppendLine("                UNION distinct ")
            sqlcmd.AppendLine(" ")
            sqlcmd.AppendLine("                select ")
            sqlcmd.AppendLine("                    ddk.kokyaku_code ")
            sqlcmd.AppendLine("                from d_denpyou as DD ")
            sqlcmd.AppendLine("                -- 伝票顧客 ")
            sqlcmd.AppendLine("                inner join d_denpyou_kokyaku as ddk ")
            sqlcmd.AppendLine("                    on ddk.denpyou_id = DD.id ")
            sqlcmd.AppendLine("                    and DD.account_date between @begin_date and @end_date ")
            sqlcmd.AppendLine("                    and ddk.order_no = -9999 ")
            sqlcmd.AppendLine("                    and DD.denpyou_shubetsu_id = 210 ")
            sqlcmd.AppendLine("                    and DD.denpyou_status = 60 ")
            sqlcmd.AppendLine("                    and DD.shiharai_houhou_id =11 ")
            sqlcmd.AppendLine("	                 and DD.parent_id <= 0 ")
            sqlcmd.AppendLine("                    and DD.sakujo_flg = 0 ")
            If Not String.IsNullOrEmpty(beginCode) AndAlso Not String.IsNullOrEmpty(endCode) Then
                sqlcmd.AppendLine("                        and ddk.kokyaku_code between @begin_code and @end_code ")
            ElseIf Not String.IsNullOrEmpty(endCode) Then
                sqlcmd.AppendLine("                        and ddk.kokyaku_code <= @end_code ")
            ElseIf Not String.IsNullOrEmpty(beginCode) Then
                sqlcmd.AppendLine("                        and ddk.kokyaku_code >= @begin_code ")
            End If
        End If

        ' Customers are matched to candidates by code, and WK2, WK3 and DS are joined by code as
        ' well.
        sqlcmd.AppendLine("        ) as WK  ")
        sqlcmd.AppendLine("                on mk.kokyaku_code = WK.kokyaku_code ")

        sqlcmd.AppendLine()
        sqlcmd.AppendLine("        -- 対象期間中に売上が存在する場合 ")
        ' WK2 holds one row per qualifying unbilled sales slip in the period, carrying that slip's
        ' kubun 19, 29 and 42 amounts. Each amount is left-joined and coalesced, so a slip lacking
        ' one of them contributes 0 for it. The slip filters sit in the ON clause of an inner
        ' join, so they act as WHERE conditions.
        sqlcmd.AppendLine("        left join ( ")
        sqlcmd.AppendLine("          	select ")
        sqlcmd.AppendLine("          		ddk.kokyaku_code, ")
        sqlcmd.AppendLine("          		coalesce(DDR19.price, 0) as sales, ")
        sqlcmd.AppendLine("          		coalesce(DDR29.price, 0) as advance, ")
        sqlcmd.AppendLine("          		coalesce(DDR42.price, 0) as discount ")
        sqlcmd.AppendLine("          	-- 伝票 ")
        sqlcmd.AppendLine("          	from d_denpyou as DD ")
        sqlcmd.AppendLine("          	-- 伝票顧客 ")
        sqlcmd.AppendLine("          	inner join d_denpyou_kokyaku as ddk ")
        sqlcmd.AppendLine("          		on  DD.account_date between @begin_date and @end_date ")
        sqlcmd.AppendLine("          		and DD.denpyou_shubetsu_id in (100, 110, 111, 120, 121, 130, 150) ")
        sqlcmd.AppendLine("          		and DD.denpyou_status = 60 ")
        sqlcmd.AppendLine("          		and DD.shiharai_houhou_id in (2, 3) ")
        sqlcmd.AppendLine("          		and DD.parent_id <= 0 ")
        sqlcmd.AppendLine("          		and DD.sakujo_flg = 0 ")
        sqlcmd.AppendLine("          		-- 請求to伝票に存在しない伝票ID ")
        sqlcmd.AppendLine("          		and not exists ( ")
        sqlcmd.AppendLine("          			select * from d_seikyuu_to_denpyou as DSD ")
        sqlcmd.AppendLine("          					inner join d_seikyuu as DS on DSD.seikyuu_id = DS.id and DS.sakujo_flg = 0 ")
        sqlcmd.AppendLine("          			where DD.id = DSD.denpyou_id  ")
        sqlcmd.AppendLine("          		)  ")
        sqlcmd.AppendLine("          		and ddk.denpyou_id = DD.id ")
        sqlcmd.AppendLine("          		and ddk.order_no = -9999 ")
        ' The code range is applied again here, which keeps WK2 within the requested codes.
        If Not String.IsNullOrEmpty(beginCode) AndAlso Not String.IsNullOrEmpty(endCode) Then
            sqlcmd.AppendLine("               and ddk.kokyaku_code between @begin_code and @end_code ")
        ElseIf Not String.IsNullOrEmpty(endCode) Then
            sqlcmd.AppendLine("               and ddk.kokyaku_code <= @end_code ")
        ElseIf Not String.IsNullOrEmpty(beginCode) Then
            sqlcmd.AppendLine("               and ddk.kokyaku_code >= @begin_code ")
        End If
        sqlcmd.AppendLine("          	left join d_denpyou_ryoukin DDR19 ")
        sqlcmd.AppendLine("          		on DD.id = DDR19.denpyou_id and DDR19.ryoukin_kubun_id = 19 ")
        sqlcmd.AppendLine("          	left join d_denpyou_ryoukin DDR29 ")
        sqlcmd.AppendLine("          		on DD.id = DDR29.denpyou_id and DDR29.ryoukin_kubun_id = 29 ")
        sqlcmd.AppendLine("          	left join d_denpyou_ryoukin DDR42 ")
        sqlcmd.AppendLine("          		on DD.id = DDR42.denpyou_id and DDR42.ryoukin_kubun_id = 42 ")
        sqlcmd.AppendLine("        ) as WK2 ")
        sqlcmd.AppendLine("                on WK.kokyaku_code = WK2.kokyaku_code ")

        sqlcmd.AppendLine("        -- 対象期間中に入金が存在する場合 ")
        ' Receipt amounts are summed per customer code. Unlike WK2, this subquery finds the
        ' customer through DD.account_id against the customer master rather than through
        ' d_denpyou_kokyaku.
        sqlcmd.AppendLine("        left join ( ")
        sqlcmd.AppendLine("            select ")
        sqlcmd.AppendLine("                MK.kokyaku_code, ")
        sqlcmd.AppendLine("                coalesce(sum(DDR.price), 0) as price -- 期間内に複数の入金がある場合に対応")
        sqlcmd.AppendLine("            -- 伝票 ")
        sqlcmd.AppendLine("            from d_denpyou as DD ")
        sqlcmd.AppendLine("            -- 顧客マスタ ")
        sqlcmd.AppendLine("            inner join m_kokyaku as MK ")
        sqlcmd.AppendLine("                    on DD.account_id = MK.id ")
        sqlcmd.AppendLine("            left join d_denpyou_ryoukin DDR ")
        sqlcmd.AppendLine("                    on DD.id = DDR.denpyou_id and DDR.ryoukin_kubun_id = 78 ")
        sqlcmd.AppendLine("            where DD.account_date between ")
        sqlcmd.AppendLine()
        sqlcmd.AppendLine("                -- ここでの条件は「最後の請求期間終了日」と「今回請求期間開始日」を比較し、")
        sqlcmd.AppendLine("                -- 請求開始日が先であれば、それを開始日として between 検索するというもの ")
        sqlcmd.AppendLine("                -- なんでこんなめんどい処理をしてるかというと、 ")
        sqlcmd.AppendLine("                -- 1. 最後の請求日(例 3/31)と今回の請求開始日(例 5/1)が離れている場合、入金を取りこぼす恐れがある ")
        sqlcmd.AppendLine("                -- 2. 最後の請求日(例 5/31)以前に、請求書から漏れた入金伝票(例 5/15)が存在した場合、取りこぼす恐れがある ")
        ' The lower bound is the earlier of two dates: the day after the customer's latest
        ' non-deleted bill that has a detail row, and @begin_date. For example, a latest bill
        ' ending 6/30 with an @begin_date of 6/1 gives least(7/1, 6/1) = 6/1. A customer with no
        ' such bill gets a null MAX, so coalesce falls back to @begin_date. DATE() drops any time
        ' part before the day is added.
        sqlcmd.AppendLine("                least( -- least は引数のうち最小値を返す ")
        sqlcmd.AppendLine("                    coalesce( ")
        sqlcmd.AppendLine("                        (select ")
        sqlcmd.AppendLine("                            ADDDATE( DATE(MAX( DS.end_date ) ), INTERVAL 1 DAY ) as end_date ")
        sqlcmd.AppendLine("                        from ")
        sqlcmd.AppendLine("                            d_seikyuu DS ")
        sqlcmd.AppendLine("                        where ")
        sqlcmd.AppendLine("                            DS.account_code = MK.kokyaku_code and ")
        sqlcmd.AppendLine("                            -- 2015/06/02 空請求対策(空請求の場合、請求詳細テーブルが作られない) ")
        sqlcmd.AppendLine("                            DS.id in (select dsd.id from d_seikyuu_detail dsd where dsd.id = DS.id) and ")
        sqlcmd.AppendLine("                            DS.sakujo_flg = 0 ), @begin_date ), ")
        sqlcmd.AppendLine("                        @begin_date ")
        sqlcmd.AppendLine("                ) ")
        sqlcmd.AppendLine("                and @end_date ")
        sqlcmd.AppendLine()
        sqlcmd.AppendLine("                and DD.denpyou_shubetsu_id = 210 ")
        sqlcmd.AppendLine("                and DD.denpyou_status = 60 ")
        sqlcmd.AppendLine("                and DD.shiharai_houhou_id = 11 ")
        sqlcmd.AppendLine("                and DD.parent_id <= 0 ")
        sqlcmd.AppendLine("                and DD.sakujo_flg = 0 ")
        sqlcmd.AppendLine("                -- 請求to伝票に存在しない伝票ID ")
        sqlcmd.AppendLine("                and not exists ( ")
        sqlcmd.AppendLine("                    select * from d_seikyuu_to_denpyou as DSD ")
        sqlcmd.AppendLine("                        inner join d_seikyuu as DS ")
        sqlcmd.AppendLine("                           on DSD.seikyuu_id = DS.id and DS.sakujo_flg = 0 ")
        sqlcmd.AppendLine("                        where DD.id = DSD.denpyou_id ")
        sqlcmd.AppendLine("                ) ")
        ' The code range is tested against the master code, because this subquery reaches the
        ' customer through m_kokyaku.
        If Not String.IsNullOrEmpty(beginCode) AndAlso Not String.IsNullOrEmpty(endCode) Then
            sqlcmd.AppendLine("               and MK.kokyaku_code between @begin_code and @end_code ")
        ElseIf Not String.IsNullOrEmpty(endCode) Then
            sqlcmd.AppendLine("               and MK.kokyaku_code <= @end_code ")
        ElseIf Not String.IsNullOrEmpty(beginCode) Then
            sqlcmd.AppendLine("               and MK.kokyaku_code >= @begin_code ")
        End If
        sqlcmd.AppendLine("            -- 全ての顧客を検索する場合、顧客コードで Group By しないと入金が一件しか出ない ")
        ' ORDER BY NULL tells MySQL not to sort the grouped rows, since WK3 is only used through a
        ' join.
        sqlcmd.AppendLine("            group by MK.kokyaku_code order by null")
        sqlcmd.AppendLine("        ) as WK3 ")
        sqlcmd.AppendLine("                on WK.kokyaku_code = WK3.kokyaku_code ")

        sqlcmd.AppendLine()
        ' DS picks, for each account, the non-deleted bill with a detail row that has the greatest
        ' end_date, with ties broken by the higher id. It exposes that bill's present_balance as
        ' balance and its end_date as last_submit.
        sqlcmd.AppendLine("        left join ( ")
        sqlcmd.AppendLine("               -- 2023/08/03 自己結合を行なって Using temporary; Using filesort を排除したサブクエリ。 ")
        sqlcmd.AppendLine("               select  ")
        sqlcmd.AppendLine("               		ds1.account_code,  ")
        sqlcmd.AppendLine("               		ds1.present_balance as balance,  ")
        sqlcmd.AppendLine("               		ds1.end_date as last_submit  ")
        sqlcmd.AppendLine("               from  ")
        ' This anti-join keeps each ds1 bill for which no later non-deleted bill of the same
        ' account exists, nor one of the same end_date with a higher id. That leaves one latest
        ' bill per account without a sort or temporary table.
        sqlcmd.AppendLine("               			(select ds.id, ds.account_code, ds.end_date, dsd.present_balance from d_seikyuu ds inner join d_seikyuu_detail dsd on ds.id = dsd.id and ds.sakujo_flg = 0) as ds1 ")
        sqlcmd.AppendLine("               left join  ")
        sqlcmd.AppendLine("               			(select ds.id, ds.account_code, ds.end_date, dsd.present_balance from d_seikyuu ds inner join d_seikyuu_detail dsd on ds.id = dsd.id and ds.sakujo_flg = 0) as ds2 ")
        sqlcmd.AppendLine("               			on ds1.account_code = ds2.account_code and (ds1.end_date < ds2.end_date or (ds1.end_date = ds2.end_date and ds1.id < ds2.id)) ")
        ' The ds2 columns are null where the left join found no later bill for ds1, and this test
        ' keeps only those latest rows.
        sqlcmd.AppendLine("               where ds2.present_balance is null ")
        sqlcmd.AppendLine("        ) as DS ")
        sqlcmd.AppendLine("                on DS.account_code = mk.kokyaku_code ")
        ' This supplies the shiharai_houhou label selected above.
        sqlcmd.AppendLine("        left join item item17 ")
        sqlcmd.AppendLine("               on item17.id = 17 and mk.shiharai_houhou_id = item17.sub_id ")

        sqlcmd.AppendLine()
        ' A cutoff day of 0 means no filter on shime_bi. Any other value keeps only customers
        ' whose shime_bi equals it.
        If cutoffDay <> 0 Then
            sqlcmd.AppendLine("where mk.shime_bi = @cutoff_date ")
        End If


        sqlcmd.AppendLine("/* 入金・請求・残高がすべてゼロの請求を除外する(論理OR演算) */ ")
        ' MySQL lets HAVING use the select aliases, so the test runs on the computed totals after
        ' grouping. For example, receipt 0, sum_total 0 and balance 3000 keeps the customer, while
        ' all three at 0 drops it.
        sqlcmd.AppendLine("group by mk.kokyaku_code having (receipt <> 0 OR sum_total <> 0 OR balance <> 0) ")
        sqlcmd.AppendLine("order by mk.kokyaku_code; ")

        ' The command is returned without a connection, so the caller attaches one and runs it.
        Dim sqlComm As New MySqlCommand(sqlcmd.ToString)
        sqlComm.Parameters.AddWithValue("@begin_date", beginDate)
        sqlComm.Parameters.AddWithValue("@end_date", endDate)
        ' This parameter is added only when the WHERE clause above was written, matching the
        ' cutoffDay test there.
        If cutoffDay <> 0 Then
            sqlComm.Parameters.AddWithValue("@cutoff_date", cutoffDay)
        End If
        ' Both code parameters are bound even when empty. The SQL refers to them only where the
        ' range conditions above were appended.
        sqlComm.Parameters.AddWithValue("@begin_code", beginCode)
        sqlComm.Parameters.AddWithValue("@end_code", endCode)

        Return sqlComm
    End Function

#End Region


End Class
