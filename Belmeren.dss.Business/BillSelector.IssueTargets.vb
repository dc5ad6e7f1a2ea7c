' Builds unexecuted MySqlCommand objects for a billing screen: a per-customer list of bill-issue
' candidates with sales, receipt and balance figures, plus a command that stores each customer's
' latest bill balance in the temporary table temp_ds. GetBillStatementsListEx2 builds its
' candidate set and amounts inline from slip and bill tables, and filters them by date range and
' optional customer-code range. GetBillStatementsList3 and GetBillStatementsListEx3 read the same
' figures from tables named WK1, WK2 and WK3 instead. All three queries left-join temp_ds, and
' MySQL temporary tables belong to one session, so the GetCreateTemporalyTable command must run
' first on the same connection. Callers attach the connection and execute.
Imports Belmeren.dss.Forms
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Imports Belmeren.Tools.Utilities
Imports System.Text
Imports System.Reflection
Imports Belmeren.Database.sql.func
Imports Belmeren.dss.Common
Imports Belmeren.Tools.Windows
Imports InfragisticsWPF.Reporting
Imports Livet

Partial NotInheritable Class BillSelector


    ''' <summary>
    ''' 請求管理　請求書発行対象一覧を検索する (通常版)
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Function GetBillStatementsListEx2(beginDate As Date, endDate As Date, cutoffDay As Byte, _
                                                    beginCode As String, endCode As String, hasSales As Boolean, hasBalance As Boolean, _
                                                    hasReceipt As Boolean) As MySqlCommand
        ' The full SQL text is assembled in this builder; caller values reach the query only as
        ' bound parameters, and they only decide which clauses are appended.
        Dim mb = New StringBuilder

        ' The builder is passed in before any SQL is appended, so whatever this call writes comes
        ' ahead of the query text.
        DbModule.SetMethodAndDatabaseName(mb, MethodBase.GetCurrentMethod)

        mb.AppendLine("/* 13/11/05 入金・今回金額・残高オールゼロの請求が検索されないよう、以下サブクエリ化した */ ")
        mb.AppendLine("/* 23/07/21 実行計画に基づき全体のサブクエリ化から HAVING句を使うよう変更した。 */ ")

        ' The outer select returns one row per customer found in WK. The slip amounts from WK2 are
        ' summed here, while the per-customer WK3 and temp_ds values are taken as single values.
        mb.AppendLine("select ")
        mb.AppendLine("        mk.id as kokyaku_id, ")
        mb.AppendLine("        mk.kokyaku_code, ")
        mb.AppendLine("        coalesce(mk.kokyaku_mei,       '') as kokyaku_mei, ")
        mb.AppendLine("        coalesce(mk.shiten_mei,        '') as shiten_mei, ")
        mb.AppendLine("        coalesce(mk.busho_mei,         '') as busho_mei, ")
        mb.AppendLine("        coalesce(mk.tantousha_mei,     '') as tantousha_mei, ")
        mb.AppendLine("        coalesce(mk.eigyou_tantou_mei, '') as eigyou_tantou_mei, ")
        mb.AppendLine("        0 as is_registed, ")
        mb.AppendLine("        mk.shime_bi, ")
        mb.AppendLine("        mk.shiharai_bi, ")
        mb.AppendLine("        mk.shiharai_site, ")
        mb.AppendLine("        mk.shiharai_houhou_id, ")
        mb.AppendLine("        coalesce( item17.value, '' ) as shiharai_houhou, ")
        ' receipt negates the period's receipt total, and balance adds that same total to the last
        ' bill's balance. For example, with WK3.price = -5000 and temp_ds.balance = 20000, receipt
        ' is 5000 and balance is 15000. With no WK3 or temp_ds row, each missing value counts as
        ' 0.
        mb.AppendLine("        coalesce( WK3.price, 0 ) * -1 as receipt, ")
        ' Each WK2 row is one slip, so these sums add up every qualifying slip of the customer.
        ' sum_total is their combined figure, and the HAVING clause tests it.
        mb.AppendLine("        coalesce( sum( WK2.sales ), 0 ) as sum_sales, ")
        mb.AppendLine("        coalesce( sum( WK2.advance ), 0 ) as sum_advance, ")
        mb.AppendLine("        coalesce( sum( WK2.discount ), 0 ) as sum_discount, ")
        mb.AppendLine("        coalesce( sum( WK2.sales ), 0 ) + coalesce( sum( WK2.advance ), 0 ) + coalesce( sum( WK2.discount ), 0 ) as sum_total, ")
        mb.AppendLine("        coalesce( temp_ds.balance, 0 ) + coalesce( WK3.price, 0 ) as balance, ")
        mb.AppendLine("        -- 請求期間終了日が、発行済み請求の請求期間と重なるなら true ")
        ' submited is computed for every row and does not filter it. It is true when any
        ' non-deleted bill of the customer has an end_date inside [beginDate, endDate].
        mb.AppendLine("        exists (select * from d_seikyuu as ds ")
        mb.AppendLine("            where ds.account_code = mk.kokyaku_code ")
        mb.AppendLine("                  and ds.end_date between @begin_date and @end_date ")
        mb.AppendLine("                  and ds.sakujo_flg = 0) as submited ")
        mb.AppendLine("-- 顧客マスタ ")
        mb.AppendLine("from ")
        mb.AppendLine("        m_kokyaku as mk ")
        mb.AppendLine("        inner join ")
        mb.AppendLine("                ( ")
        mb.AppendLine(" ")
        mb.AppendLine("-- -------------------------------------------------------- ")
        mb.AppendLine("-- すべてのフラグが OFF の場合 ")
        ' This constant row keeps the derived table valid SQL when all three flags are False. Each
        ' enabled branch below is attached with UNION DISTINCT, so a customer found by several
        ' branches appears once in WK and the join to WK does not duplicate its amounts.
        mb.AppendLine("                select -1 as kokyaku_code ")
        mb.AppendLine(" ")

        If hasSales Then
            mb.AppendLine("-- -------------------------------------------------------- ")
            mb.AppendLine("-- 対象期間中に売上が存在するか ")
            mb.AppendLine("                UNION distinct ")
            mb.AppendLine(" ")
            mb.AppendLine("                select ")
            mb.AppendLine("                    ddk.kokyaku_code ")
            mb.AppendLine("                -- 伝票 ")
            mb.AppendLine("                from d_denpyou as DD ")
            mb.AppendLine("                -- 伝票顧客 ")
            mb.AppendLine("                inner join d_denpyou_kokyaku as ddk ")
            mb.AppendLine("                    on ddk.denpyou_id = DD.id ")
            ' A slip is tied to its customer only through d_denpyou_kokyaku rows with order_no
            ' -9999. The same condition appears in every slip join in this file, so the branches
            ' and WK2 agree on which customer a slip belongs to.
            mb.AppendLine("                    and ddk.order_no = -9999 ")
            mb.AppendLine("	                 and DD.parent_id <= 0 ")
            mb.AppendLine("                    and DD.sakujo_flg = 0 ")
            mb.AppendLine("                -- 2013/12/17 追加：0円伝票は検索対象としない ")
            ' The inner join makes a slip qualify only if it has at least one row of this charge
            ' kind with a nonzero price. A slip with several such rows yields several rows here,
            ' and UNION DISTINCT collapses them.
            mb.AppendLine("                inner join d_denpyou_ryoukin ddr ")
            mb.AppendLine("                    on DD.id = ddr.denpyou_id ")
            mb.AppendLine("                        and ddr.ryoukin_kubun_id = 49 ")
            mb.AppendLine("                        and ddr.price != 0 ")
            mb.AppendLine("                where DD.account_date between @begin_date and @end_date ")
            mb.AppendLine("                    and DD.denpyou_shubetsu_id in (100, 110, 111, 120, 121, 130, 150) ")
            mb.AppendLine("                    and DD.denpyou_status = 60 ")
            mb.AppendLine("                    and DD.shiharai_houhou_id in (2, 3) ")
            mb.AppendLine("                    -- 請求to伝票に存在しない伝票ID ")
            ' A slip drops out once it is linked to any non-deleted bill. A slip linked only to
            ' deleted bills still qualifies.
            mb.AppendLine("                    and not exists ( ")
            mb.AppendLine("                            select * from d_seikyuu_to_denpyou as DSD ")
            mb.AppendLine("                                inner join d_seikyuu as DS ")
            mb.AppendLine("                                on DSD.seikyuu_id = DS.id and DS.sakujo_flg = 0 ")
            mb.AppendLine("                                where DD.id = DSD.denpyou_id ")
            mb.AppendLine("                    ) ")

            ' The code range has three shapes. Both codes give BETWEEN. Only endCode gives <=, and
            ' only beginCode gives >=; for example beginCode "A100" with an empty endCode yields
            ' ">= @begin_code". With both codes empty, no code condition is added. Every filtered
            ' block in this method uses the same choice.
            If Not String.IsNullOrEmpty(beginCode) AndAlso Not String.IsNullOrEmpty(endCode) Then
                mb.AppendLine("                    and ddk.kokyaku_code between @begin_code and @end_code ")

            ElseIf Not String.IsNullOrEmpty(endCode) Then
                mb.AppendLine("                    and ddk.kokyaku_code <= @end_code ")

            ElseIf Not String.IsNullOrEmpty(beginCode) Then
                mb.AppendLine("                    and ddk.kokyaku_code >= @begin_code ")

            End If
        End If

        ' With this flag, customers qualify by having a bill at all, through the latest-end_date
        ' match below, regardless of the search period.
        If hasBalance Then
            mb.AppendLine("-- -------------------------------------------------------- ")
            mb.AppendLine("-- 対象期間中に請求残高が存在するか ")
            mb.AppendLine("                UNION distinct ")
            mb.AppendLine(" ")
            mb.AppendLine("                select ")
            mb.AppendLine("                        MK.kokyaku_code ")
            mb.AppendLine("                from m_kokyaku as MK ")
            ' The code-range condition is appended to this inner join's ON clause; for an inner
            ' join it filters the same way a WHERE condition would.
            mb.AppendLine("                   inner Join d_seikyuu as DS on DS.account_code = MK.kokyaku_code ")


            If Not String.IsNullOrEmpty(beginCode) AndAlso Not String.IsNullOrEmpty(endCode) Then
                mb.AppendLine("                        and MK.kokyaku_code between @begin_code and @end_code ")

            ElseIf Not String.IsNullOrEmpty(endCode) Then
                mb.AppendLine("                        and MK.kokyaku_code <= @end_code ")

            ElseIf Not String.IsNullOrEmpty(beginCode) Then
                mb.AppendLine("                        and MK.kokyaku_code >= @begin_code ")

            End If
            mb.AppendLine(" ")

            ' A bill matches only on its customer's latest end_date across the bills that have a
            ' detail row, and only if it has one itself. No period filter applies in this branch.
            mb.AppendLine("                inner join d_seikyuu_detail as DSD on DS.id = DSD.id ")
            mb.AppendLine("                inner join ( ")
            mb.AppendLine("                        select ")
            mb.AppendLine("                                DS.account_code, MAX( DS.end_date ) as end_date ")
            mb.AppendLine("                        from d_seikyuu DS ")
            mb.AppendLine("                        where exists (select * from d_seikyuu_detail as DSD2 where DSD2.id = DS.id) ")
            ' ORDER BY NULL tells MySQL not to sort the grouped rows, because the result is only
            ' joined and its order is never used.
            mb.AppendLine("                        group by DS.account_code order by null")
            mb.AppendLine("                    ) as DSMAX ")
            ' Joining on account_code and end_date together keeps only the bills whose end_date
            ' equals the customer's latest one. Several bills sharing that date can all match, and
            ' the UNION DISTINCT still reduces them to one code.
            mb.AppendLine("                on DS.account_code = DSMAX.account_code and DS.end_date = DSMAX.end_date ")
        End If

        ' Receipt slips qualify here only by kind, status, method and the plain beginDate..endDate
        ' range. WK3 instead widens the start date and excludes slips already linked to a bill.
        If hasReceipt Then
            mb.AppendLine("-- -------------------------------------------------------- ")
            mb.AppendLine("-- 対象期間に入金が存在するか ")
            mb.AppendLine("                UNION distinct ")
            mb.AppendLine(" ")
            mb.AppendLine("                select ")
            mb.AppendLine("                    ddk.kokyaku_code ")
            mb.AppendLine("                from d_denpyou as DD ")
            mb.AppendLine("                -- 伝票顧客 ")
            mb.AppendLine("                inner join d_denpyou_kokyaku as ddk ")
            mb.AppendLine("                    on ddk.denpyou_id = DD.id ")
            mb.AppendLine("                    and DD.account_date between @begin_date and @end_date ")
            mb.AppendLine("                    and ddk.order_no = -9999 ")
            mb.AppendLine("                    and DD.denpyou_shubetsu_id = 210 ")
            mb.AppendLine("                    and DD.denpyou_status = 60 ")
            mb.AppendLine("                    and DD.shiharai_houhou_id =11 ")
            mb.AppendLine("	                 and DD.parent_id <= 0 ")
            mb.AppendLine("                    and DD.sakujo_flg = 0 ")

            If Not String.IsNullOrEmpty(beginCode) AndAlso Not String.IsNullOrEmpty(endCode) Then
                mb.AppendLine("                        and ddk.kokyaku_code between @begin_code and @end_code ")

            ElseIf Not String.IsNullOrEmpty(endCode) Then
                mb.AppendLine("                        and ddk.kokyaku_code <= @end_code ")

            ElseIf Not String.IsNullOrEmpty(beginCode) Then
                mb.AppendLine("                        and ddk.kokyaku_code >= @begin_code ")

            End If

        End If

        ' The inner join limits the result to customers produced by the enabled branches.
        mb.AppendLine("        ) as WK  ")
        mb.AppendLine("                on mk.kokyaku_code = WK.kokyaku_code ")
        mb.AppendLine()

        mb.AppendLine("        -- 対象期間中に売上が存在する場合 ")
        ' WK2 yields one row per qualifying slip, carrying three amounts. Its slip conditions
        ' match the sales branch, except that there is no nonzero charge-49 requirement.
        mb.AppendLine("        left join ( ")
        mb.AppendLine("          	select ")
        mb.AppendLine("          		ddk.kokyaku_code, ")
        mb.AppendLine("          		coalesce(DDR19.price, 0) as sales, ")
        mb.AppendLine("          		coalesce(DDR29.price, 0) as advance, ")
        mb.AppendLine("          		coalesce(DDR42.price, 0) as discount ")
        mb.AppendLine("          	-- 伝票 ")
        mb.AppendLine("          	from d_denpyou as DD ")
        mb.AppendLine("          	-- 伝票顧客 ")
        mb.AppendLine("          	inner join d_denpyou_kokyaku as ddk ")
        ' All slip conditions sit in this inner join's ON clause, where they act as a WHERE
        ' filter. The code-range clause appended below joins the same ON list.
        mb.AppendLine("          		on  DD.account_date between @begin_date and @end_date ")
        mb.AppendLine("          		and DD.denpyou_shubetsu_id in (100, 110, 111, 120, 121, 130, 150) ")
        mb.AppendLine("          		and DD.denpyou_status = 60 ")
        mb.AppendLine("          		and DD.shiharai_houhou_id in (2, 3) ")
        mb.AppendLine("          		and DD.parent_id <= 0 ")
        mb.AppendLine("          		and DD.sakujo_flg = 0 ")
        mb.AppendLine("          		-- 請求to伝票に存在しない伝票ID ")
        mb.AppendLine("          		and not exists ( ")
        mb.AppendLine("          			select * from d_seikyuu_to_denpyou as DSD ")
        mb.AppendLine("          					inner join d_seikyuu as DS on DSD.seikyuu_id = DS.id and DS.sakujo_flg = 0 ")
        mb.AppendLine("          			where DD.id = DSD.denpyou_id  ")
        mb.AppendLine("          		)  ")
        mb.AppendLine("          		and ddk.denpyou_id = DD.id ")
        mb.AppendLine("          		and ddk.order_no = -9999 ")

        If Not String.IsNullOrEmpty(beginCode) AndAlso Not String.IsNullOrEmpty(endCode) Then
            mb.AppendLine("               and ddk.kokyaku_code between @begin_code and @end_code ")

        ElseIf Not String.IsNullOrEmpty(endCode) Then
            mb.AppendLine("               and ddk.kokyaku_code <= @end_code ")

        ElseIf Not String.IsNullOrEmpty(beginCode) Then
            mb.AppendLine("               and ddk.kokyaku_code >= @begin_code ")

        End If

        ' The left joins keep a slip even when it lacks one of the three charge kinds; the missing
        ' amount becomes 0 through the coalesce calls above.
        mb.AppendLine("          	left join d_denpyou_ryoukin DDR19 ")
        mb.AppendLine("          		on DD.id = DDR19.denpyou_id and DDR19.ryoukin_kubun_id = 19 ")
        mb.AppendLine("          	left join d_denpyou_ryoukin DDR29 ")
        mb.AppendLine("          		on DD.id = DDR29.denpyou_id and DDR29.ryoukin_kubun_id = 29 ")
        mb.AppendLine("          	left join d_denpyou_ryoukin DDR42 ")
        mb.AppendLine("          		on DD.id = DDR42.denpyou_id and DDR42.ryoukin_kubun_id = 42 ")
        mb.AppendLine("        ) as WK2 ")
        mb.AppendLine("                on WK.kokyaku_code = WK2.kokyaku_code ")
        mb.AppendLine("        -- 対象期間中に入金が存在する場合 ")
        ' WK3 finds the customer through d_denpyou.account_id and m_kokyaku, not through
        ' d_denpyou_kokyaku. It is grouped to one row per customer code.
        mb.AppendLine("        left join ( ")
        mb.AppendLine("            select ")
        mb.AppendLine("                MK.kokyaku_code, ")
        mb.AppendLine("                coalesce(sum(DDR.price), 0) as price -- 期間内に複数の入金がある場合に対応")
        mb.AppendLine("            -- 伝票 ")
        mb.AppendLine("            from d_denpyou as DD ")
        mb.AppendLine("            -- 顧客マスタ ")
        mb.AppendLine("            inner join m_kokyaku as MK ")
        mb.AppendLine("                    on DD.account_id = MK.id ")
        mb.AppendLine("            left join d_denpyou_ryoukin DDR ")
        mb.AppendLine("                    on DD.id = DDR.denpyou_id and DDR.ryoukin_kubun_id = 78 ")
        mb.AppendLine("            where DD.account_date between ")
        mb.AppendLine()
        mb.AppendLine("                -- ここでの条件は「最後の請求期間終了日」と「今回請求期間開始日」を比較し、")
        mb.AppendLine("                -- 請求開始日が先であれば、それを開始日として between 検索するというもの ")
        mb.AppendLine("                -- なんでこんなめんどい処理をしてるかというと、 ")
        mb.AppendLine("                -- 1. 最後の請求日(例 3/31)と今回の請求開始日(例 5/1)が離れている場合、入金を取りこぼす恐れがある ")
        mb.AppendLine("                -- 2. 最後の請求日(例 5/31)以前に、請求書から漏れた入金伝票(例 5/15)が存在した場合、取りこぼす恐れがある ")
        ' The window starts on the earlier of beginDate and the day after the customer's latest
        ' billed end_date. If the last bill ended ten days before beginDate, the window opens nine
        ' days before beginDate. If it ended after beginDate, beginDate is kept. If the customer
        ' has no such bill, the coalesce falls back to beginDate.
        mb.AppendLine("                least( -- least は引数のうち最小値を返す ")
        mb.AppendLine("                    coalesce( ")
        mb.AppendLine("                        (select ")
        mb.AppendLine("                            ADDDATE( DATE(MAX( DS.end_date ) ), INTERVAL 1 DAY ) as end_date ")
        mb.AppendLine("                        from ")
        mb.AppendLine("                            d_seikyuu DS ")
        mb.AppendLine("                        where ")
        mb.AppendLine("                            DS.account_code = MK.kokyaku_code and ")
        mb.AppendLine("                            -- 2015/06/02 空請求対策(空請求の場合、請求詳細テーブルが作られない) ")
        ' Only non-deleted bills that have a d_seikyuu_detail row count as the customer's latest
        ' bill here.
        mb.AppendLine("                            DS.id in (select dsd.id from d_seikyuu_detail dsd where dsd.id = DS.id) and ")
        mb.AppendLine("                            DS.sakujo_flg = 0 ), @begin_date ), ")
        mb.AppendLine("                        @begin_date ")
        mb.AppendLine("                ) ")
        mb.AppendLine("                and @end_date ")
        mb.AppendLine()
        mb.AppendLine("                and DD.denpyou_shubetsu_id = 210 ")
        mb.AppendLine("                and DD.denpyou_status = 60 ")
        mb.AppendLine("                and DD.shiharai_houhou_id = 11 ")
        mb.AppendLine("                and DD.parent_id <= 0 ")
        mb.AppendLine("                and DD.sakujo_flg = 0 ")
        mb.AppendLine("                -- 請求to伝票に存在しない伝票ID ")
        ' As in the sales selection, a receipt slip already linked to a non-deleted bill is left
        ' out, so it is not counted in a second bill.
        mb.AppendLine("                and not exists ( ")
        mb.AppendLine("                    select * from d_seikyuu_to_denpyou as DSD ")
        mb.AppendLine("                        inner join d_seikyuu as DS ")
        mb.AppendLine("                           on DSD.seikyuu_id = DS.id and DS.sakujo_flg = 0 ")
        mb.AppendLine("                        where DD.id = DSD.denpyou_id ")
        mb.AppendLine("                ) ")

        If Not String.IsNullOrEmpty(beginCode) AndAlso Not String.IsNullOrEmpty(endCode) Then
            mb.AppendLine("               and MK.kokyaku_code between @begin_code and @end_code ")

        ElseIf Not String.IsNullOrEmpty(endCode) Then
            mb.AppendLine("               and MK.kokyaku_code <= @end_code ")

        ElseIf Not String.IsNullOrEmpty(beginCode) Then
            mb.AppendLine("               and MK.kokyaku_code >= @begin_code ")

        End If

        mb.AppendLine("            -- 全ての顧客を検索する場合、顧客コードで Group By しないと入金が一件しか出ない ")
        ' Grouping by customer adds up several receipts in the window into one price. A customer
        ' whose slips have no charge-78 row still gets price 0 through coalesce.
        mb.AppendLine("            group by MK.kokyaku_code order by null")
        mb.AppendLine("        ) as WK3 ")
        mb.AppendLine("                on WK.kokyaku_code = WK3.kokyaku_code ")
        ' temp_ds is a session temporary table built by GetCreateTemporalyTable, so this query
        ' fails unless that command ran earlier on the same connection. It supplies the balance of
        ' the customer's latest bill.
        mb.AppendLine("        left join temp_ds ")
        mb.AppendLine("                on temp_ds.account_code = mk.kokyaku_code ")
        ' This join looks up the item row with id 17 whose sub_id equals the customer's
        ' shiharai_houhou_id and supplies its value as shiharai_houhou. When no such row exists,
        ' the value is an empty string.
        mb.AppendLine("        left join item item17 ")
        mb.AppendLine("               on item17.id = 17 and mk.shiharai_houhou_id = item17.sub_id ")
        mb.AppendLine()

        ' A cutoffDay of 0 means no closing-day filter. Any other value, such as 20, keeps only
        ' customers whose shime_bi equals it. The parameter is bound under the same condition
        ' further down.
        If cutoffDay <> 0 Then
            mb.AppendLine("where mk.shime_bi = @cutoff_date ")
        End If

        ' WK3.price and temp_ds.balance are grouping columns rather than summed. Each is one value
        ' per customer, so it is not multiplied by the number of WK2 slip rows.
        mb.AppendLine("group by ")
        mb.AppendLine("    mk.id, ")
        mb.AppendLine("    mk.kokyaku_code, ")
        mb.AppendLine("    mk.kokyaku_mei, ")
        mb.AppendLine("    mk.shiten_mei, ")
        mb.AppendLine("    mk.busho_mei, ")
        mb.AppendLine("    mk.tantousha_mei, ")
        mb.AppendLine("    mk.eigyou_tantou_mei, ")
        mb.AppendLine("    mk.shime_bi, ")
        mb.AppendLine("    mk.shiharai_bi, ")
        mb.AppendLine("    mk.shiharai_site, ")
        mb.AppendLine("    mk.shiharai_houhou_id, ")
        mb.AppendLine("    item17.value, ")
        mb.AppendLine("    WK3.price, ")
        mb.AppendLine("    temp_ds.balance ")

        mb.AppendLine("/* 入金・請求・残高がすべてゼロの請求を除外する(論理OR演算) */ ")
        ' MySQL lets HAVING refer to select aliases. A customer is dropped only when all three
        ' values are zero; for example receipt 0, sum_total 0 and balance 1200 keeps the row.
        mb.AppendLine("having (receipt <> 0 OR sum_total <> 0 OR balance <> 0) ")

        mb.AppendLine("order by mk.kokyaku_code; ")

        Dim cmd = New MySqlCommand(mb.ToString)

        ' The dates are bound as Date values. They are used by the submited test, every slip
        ' period filter and the WK3 window.
        cmd.Parameters.AddWithValue("@begin_date", beginDate)
        cmd.Parameters.AddWithValue("@end_date", endDate)

        If cutoffDay <> 0 Then
            cmd.Parameters.AddWithValue("@cutoff_date", cutoffDay)
        End If

        ' Both codes are bound in every case, including null or empty values; the text refers to
        ' them only through the clauses chosen above.
        cmd.Parameters.AddWithValue("@begin_code", beginCode)
        cmd.Parameters.AddWithValue("@end_code", endCode)

        ' The timeout is given in seconds, allowing this query up to ten minutes.
        cmd.CommandTimeout = 600
        Return cmd

    End Function

    ''' <summary>
    ''' 請求管理　請求書発行対象一覧を検索する (35以降)
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Function GetBillStatementsList3(beginDate As Date, endDate As Date, cutoffDay As Byte) As MySqlCommand

        ' This query takes no customer-code range. Its candidate set and amounts come from tables
        ' named WK1, WK2 and WK3, which must exist in the session when the command runs, as must
        ' temp_ds.
        Dim mb = New StringBuilder

        DbModule.SetMethodAndDatabaseName(mb, MethodBase.GetCurrentMethod)

        mb.AppendLine("/* 13/11/05 入金・今回金額・残高オールゼロの請求が検索されないよう、以下サブクエリ化した */ ")
        mb.AppendLine("/* 23/07/21 実行計画に基づき全体のサブクエリ化から HAVING句を使うよう変更した。 */ ")
        mb.AppendLine("/* 24/04/17 速度改善のためサブクエリを一時テーブルに移行した。 */ ")

        mb.AppendLine("select ")
        mb.AppendLine("        mk.id as kokyaku_id, ")
        mb.AppendLine("        mk.kokyaku_code, ")
        mb.AppendLine("        coalesce(mk.kokyaku_mei,       '') as kokyaku_mei, ")
        mb.AppendLine("        coalesce(mk.shiten_mei,        '') as shiten_mei, ")
        mb.AppendLine("        coalesce(mk.busho_mei,         '') as busho_mei, ")
        mb.AppendLine("        coalesce(mk.tantousha_mei,     '') as tantousha_mei, ")
        mb.AppendLine("        coalesce(mk.eigyou_tantou_mei, '') as eigyou_tantou_mei, ")
        mb.AppendLine("        0 as is_registed, ")
        mb.AppendLine("        mk.shime_bi, ")
        mb.AppendLine("        mk.shiharai_bi, ")
        mb.AppendLine("        mk.shiharai_site, ")
        mb.AppendLine("        mk.shiharai_houhou_id, ")
        mb.AppendLine("        coalesce( item17.value, '' ) as shiharai_houhou, ")
        mb.AppendLine("        coalesce( WK3.price, 0 ) * -1 as receipt, ")
        mb.AppendLine("        coalesce( sum( WK2.sales ), 0 ) as sum_sales, ")
        mb.AppendLine("        coalesce( sum( WK2.advance ), 0 ) as sum_advance, ")
        mb.AppendLine("        coalesce( sum( WK2.discount ), 0 ) as sum_discount, ")
        mb.AppendLine("        coalesce( sum( WK2.sales ), 0 ) + coalesce( sum( WK2.advance ), 0 ) + coalesce( sum( WK2.discount ), 0 ) as sum_total, ")
        mb.AppendLine("        coalesce( temp_ds.balance, 0 ) + coalesce( WK3.price, 0 ) as balance, ")
        mb.AppendLine("        -- 請求期間終了日が、発行済み請求の請求期間と重なるなら true ")
        mb.AppendLine("        exists (select * from d_seikyuu as ds ")
        mb.AppendLine("            where ds.account_code = mk.kokyaku_code ")
        mb.AppendLine("                  and ds.end_date between @begin_date and @end_date ")
        mb.AppendLine("                  and ds.sakujo_flg = 0) as submited ")
        mb.AppendLine("-- 顧客マスタ ")
        mb.AppendLine("from ")
        mb.AppendLine("        m_kokyaku as mk ")
        ' The inner join with WK1 decides which customers appear. WK2 and WK3 are left-joined on
        ' mk.kokyaku_code, so customers missing from them get zero amounts.
        mb.AppendLine("        inner join WK1 ")
        mb.AppendLine("                on mk.kokyaku_code = WK1.kokyaku_code ")
        mb.AppendLine("        -- 対象期間中に売上が存在する場合 ")
        mb.AppendLine("        left join WK2 ")
        mb.AppendLine("                on mk.kokyaku_code = WK2.kokyaku_code ")
        mb.AppendLine("        -- 対象期間中に入金が存在する場合 ")
        mb.AppendLine("        left join WK3 ")
        mb.AppendLine("                on mk.kokyaku_code = WK3.kokyaku_code ")
        mb.AppendLine("        left join temp_ds ")
        mb.AppendLine("                on temp_ds.account_code = mk.kokyaku_code ")
        mb.AppendLine("        left join item item17 ")
        mb.AppendLine("               on item17.id = 17 and mk.shiharai_houhou_id = item17.sub_id ")
        mb.AppendLine()

        ' The closing-day filter and the @cutoff_date parameter follow the same 0-means-all rule
        ' as in GetBillStatementsListEx2.
        If cutoffDay <> 0 Then
            mb.AppendLine("where mk.shime_bi = @cutoff_date ")
        End If

        mb.AppendLine("group by ")
        mb.AppendLine("    mk.id, ")
        mb.AppendLine("    mk.kokyaku_code, ")
        mb.AppendLine("    mk.kokyaku_mei, ")
        mb.AppendLine("    mk.shiten_mei, ")
        mb.AppendLine("    mk.busho_mei, ")
        mb.AppendLine("    mk.tantousha_mei, ")
        mb.AppendLine("    mk.eigyou_tantou_mei, ")
        mb.AppendLine("    mk.shime_bi, ")
        mb.AppendLine("    mk.shiharai_bi, ")
        mb.AppendLine("    mk.shiharai_site, ")
        mb.AppendLine("    mk.shiharai_houhou_id, ")
        mb.AppendLine("    item17.value, ")
        mb.AppendLine("    WK3.price, ")
        mb.AppendLine("    temp_ds.balance ")

        mb.AppendLine("/* 入金・請求・残高がすべてゼロの請求を除外する(論理OR演算) */ ")
        mb.AppendLine("having (receipt <> 0 OR sum_total <> 0 OR balance <> 0) ")

        mb.AppendLine("order by mk.kokyaku_code; ")

        Dim cmd = New MySqlCommand(mb.ToString)

        cmd.Parameters.AddWithValue("@begin_date", beginDate)
        cmd.Parameters.AddWithValue("@end_date", endDate)

        If cutoffDay <> 0 Then
            cmd.Parameters.AddWithValue("@cutoff_date", cutoffDay)
        End If

        cmd.CommandTimeout = 600
        Return cmd

    End Function

    ''' <summary>
    ''' Except for the method passed to SetMethodAndDatabaseName, this builds the same SQL and
    ''' parameters as GetBillStatementsList3. It has the same need for WK1, WK2, WK3 and temp_ds in
    ''' the session.
    ''' </summary>
    Public Shared Function GetBillStatementsListEx3(beginDate As Date, endDate As Date, cutoffDay As Byte) As MySqlCommand
        Dim mb = New StringBuilder

        DbModule.SetMethodAndDatabaseName(mb, MethodBase.GetCurrentMethod)

        mb.AppendLine("/* 13/11/05 入金・今回金額・残高オールゼロの請求が検索されないよう、以下サブクエリ化した */ ")
        mb.AppendLine("/* 23/07/21 実行計画に基づき全体のサブクエリ化から HAVING句を使うよう変更した。 */ ")
        mb.AppendLine("/* 24/04/17 速度改善のためサブクエリを一時テーブルに移行した。 */ ")

        mb.AppendLine("select ")
        mb.AppendLine("        mk.id as kokyaku_id, ")
        mb.AppendLine("        mk.kokyaku_code, ")
        mb.AppendLine("        coalesce(mk.kokyaku_mei,       '') as kokyaku_mei, ")
        mb.AppendLine("        coalesce(mk.shiten_mei,        '') as shiten_mei, ")
        mb.AppendLine("        coalesce(mk.busho_mei,         '') as busho_mei, ")
        mb.AppendLine("        coalesce(mk.tantousha_mei,     '') as tantousha_mei, ")
        mb.AppendLine("        coalesce(mk.eigyou_tantou_mei, '') as eigyou_tantou_mei, ")
        mb.AppendLine("        0 as is_registed, ")
        mb.AppendLine("        mk.shime_bi, ")
        mb.AppendLine("        mk.shiharai_bi, ")
        mb.AppendLine("        mk.shiharai_site, ")
        mb.AppendLine("        mk.shiharai_houhou_id, ")
        mb.AppendLine("        coalesce( item17.value, '' ) as shiharai_houhou, ")
        mb.AppendLine("        coalesce( WK3.price, 0 ) * -1 as receipt, ")
        mb.AppendLine("        coalesce( sum( WK2.sales ), 0 ) as sum_sales, ")
        mb.AppendLine("        coalesce( sum( WK2.advance ), 0 ) as sum_advance, ")
        mb.AppendLine("        coalesce( sum( WK2.discount ), 0 ) as sum_discount, ")
        mb.AppendLine("        coalesce( sum( WK2.sales ), 0 ) + coalesce( sum( WK2.advance ), 0 ) + coalesce( sum( WK2.discount ), 0 ) as sum_total, ")
        mb.AppendLine("        coalesce( temp_ds.balance, 0 ) + coalesce( WK3.price, 0 ) as balance, ")
        mb.AppendLine("        -- 請求期間終了日が、発行済み請求の請求期間と重なるなら true ")
        mb.AppendLine("        exists (select * from d_seikyuu as ds ")
        mb.AppendLine("            where ds.account_code = mk.kokyaku_code ")
        mb.AppendLine("                  and ds.end_date between @begin_date and @end_date ")
        mb.AppendLine("                  and ds.sakujo_flg = 0) as submited ")
        mb.AppendLine("-- 顧客マスタ ")
        mb.AppendLine("from ")
        mb.AppendLine("        m_kokyaku as mk ")
        mb.AppendLine("        inner join WK1 ")
        mb.AppendLine("                on mk.kokyaku_code = WK1.kokyaku_code ")
        mb.AppendLine("        -- 対象期間中に売上が存在する場合 ")
        mb.AppendLine("        left join WK2 ")
        mb.AppendLine("                on mk.kokyaku_code = WK2.kokyaku_code ")
        mb.AppendLine("        -- 対象期間中に入金が存在する場合 ")
        mb.AppendLine("        left join WK3 ")
        mb.AppendLine("                on mk.kokyaku_code = WK3.kokyaku_code ")
        mb.AppendLine("        left join temp_ds ")
        mb.AppendLine("                on temp_ds.account_code = mk.kokyaku_code ")
        mb.AppendLine("        left join item item17 ")
        mb.AppendLine("               on item17.id = 17 and mk.shiharai_houhou_id = item17.sub_id ")
        mb.AppendLine()
        ' As in the other two queries, cutoffDay 0 adds no WHERE clause and binds no @cutoff_date.
        If cutoffDay <> 0 Then
            mb.AppendLine("where mk.shime_bi = @cutoff_date ")
        End If

        mb.AppendLine("group by ")
        mb.AppendLine("    mk.id, ")
        mb.AppendLine("    mk.kokyaku_code, ")
        mb.AppendLine("    mk.kokyaku_mei, ")
        mb.AppendLine("    mk.shiten_mei, ")
        mb.AppendLine("    mk.busho_mei, ")
        mb.AppendLine("    mk.tantousha_mei, ")
        mb.AppendLine("    mk.eigyou_tantou_mei, ")
        mb.AppendLine("    mk.shime_bi, ")
        mb.AppendLine("    mk.shiharai_bi, ")
        mb.AppendLine("    mk.shiharai_site, ")
        mb.AppendLine("    mk.shiharai_houhou_id, ")
        mb.AppendLine("    item17.value, ")
        mb.AppendLine("    WK3.price, ")
        mb.AppendLine("    temp_ds.balance ")

        mb.AppendLine("/* 入金・請求・残高がすべてゼロの請求を除外する(論理OR演算) */ ")
        mb.AppendLine("having (receipt <> 0 OR sum_total <> 0 OR balance <> 0) ")

        mb.AppendLine("order by mk.kokyaku_code; ")

        Dim cmd = New MySqlCommand(mb.ToString)

        cmd.Parameters.AddWithValue("@begin_date", beginDate)
        cmd.Parameters.AddWithValue("@end_date", endDate)

        If cutoffDay <> 0 Then
            cmd.Parameters.AddWithValue("@cutoff_date", cutoffDay)
        End If

        cmd.CommandTimeout = 600
        Return cmd
    End Function

    ''' <summary>
    ''' 各顧客の最新の請求データが格納された一時テーブルを作成する。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetCreateTemporalyTable() As MySqlCommand
        ' The command holds two statements that run in order: it drops temp_ds, then recreates it
        ' from a select, producing at most one row per account_code.
        With New StringBuilder()
            ' Dropping first lets the command run repeatedly in one session without failing
            ' because the table already exists.
            .AppendLine("drop temporary table if exists temp_ds; ")
            .AppendLine()
            ' The index leads with account_code, which is the column the candidate queries join
            ' temp_ds on.
            .AppendLine("create temporary table temp_ds (key denpyou_id_idx(account_code, balance, last_submit)) engine = InnoDB as ")
            .AppendLine("select ")
            .AppendLine("	ds1.account_code,   ")
            .AppendLine("	ds1.present_balance as balance,   ")
            .AppendLine("	ds1.end_date as last_submit   ")
            .AppendLine("from   ")
            ' ds1 and ds2 are the same set: non-deleted bills joined to their detail row. A bill
            ' without a d_seikyuu_detail row therefore can never become a customer's latest entry.
            .AppendLine("	(select ds.id, ds.account_code, ds.end_date, dsd.present_balance from d_seikyuu ds inner join d_seikyuu_detail dsd on ds.id = dsd.id and ds.sakujo_flg = 0) as ds1  ")
            .AppendLine("left join   ")
            .AppendLine("	(select ds.id, ds.account_code, ds.end_date, dsd.present_balance from d_seikyuu ds inner join d_seikyuu_detail dsd on ds.id = dsd.id and ds.sakujo_flg = 0) as ds2  ")
            ' This is a self anti-join: a bill is kept when no later non-deleted bill with a
            ' detail row exists for the same customer, nor one of the same end_date with a higher
            ' id. Of two bills that share the latest end_date, the one with the higher id is kept.
            .AppendLine("	on ds1.account_code = ds2.account_code and (ds1.end_date < ds2.end_date or (ds1.end_date = ds2.end_date and ds1.id < ds2.id))  ")
            ' When the left join found no later bill, every ds2 column is null; this test keeps
            ' those rows, so each surviving row is the customer's latest bill and its
            ' present_balance becomes balance.
            .AppendLine("where ds2.present_balance is null; ")

            ' Only the command is returned. The caller must execute it on the connection that will
            ' later run the candidate queries.
            Return New MySqlCommand(.ToString)
        End With
    End Function

End Class
