' Builds parameterised MySQL commands over the b_teikibin tables but never runs them. The returned
' MySqlCommand has no connection or transaction set here, so the caller must attach a connection,
' execute the command and dispose it. Every builder starts its SQL with
' DbModule.SetMethodAndDatabaseName for its own MethodBase, then appends the query and binds
' values with AddWithValue. In b_teikibin_kokyaku, order_no 0 and 19 are read as the receipt and
' deliver slots, and 1 through 18 as stops.
Imports System.Text
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Imports Belmeren.dss.Forms2

''' <summary>
''' データ取得関連
''' </summary>
Public NotInheritable Class RegularSelector

    ''' <summary>
    ''' The constructor is private, so the class cannot be instantiated and exposes only Shared
    ''' builders.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' 指定定期便に含まれているすべての依頼主の請求月取得
    ''' </summary>
    ''' <param name="customrId">顧客 ID</param>
    ''' <returns>MySQL 用コマンド</returns>
    ''' <remarks></remarks>
    Public Shared Function GetAccountIsMonthly(customrId As Integer) As MySqlCommand
        ' The result is the customer id when that customer's shiharai_houhou_id matches an item
        ' row in group 17 whose sub_id is one of the two monthly PaymentWay values; otherwise
        ' there are no rows, so the caller tests whether a row exists.
        Dim builder = New StringBuilder()
        DbModule.SetMethodAndDatabaseName(builder, System.Reflection.MethodBase.GetCurrentMethod())
        builder.AppendLine("select mk.id ")
        builder.AppendLine("from ")
        builder.AppendLine("	m_kokyaku mk inner join item i ")
        builder.AppendLine("		on mk.shiharai_houhou_id = i.sub_id  ")
        ' Every filter sits in the inner join's ON clause, which for an inner join narrows the
        ' result the same way a WHERE clause would.
        builder.AppendLine("			and mk.id = @custmor_id ")
        builder.AppendLine("			and i.id = 17 ")
        builder.AppendLine("			and i.sub_id in ( @monthly1, @monthly2 ) ")

        Dim command = New MySqlCommand(builder.ToString())
        ' This name keeps the @custmor_id spelling used in the SQL; both must change together or
        ' the placeholder is left unbound.
        command.Parameters.AddWithValue("@custmor_id", customrId)
        command.Parameters.AddWithValue("@monthly1", PaymentWay.MonthlyCharge)
        command.Parameters.AddWithValue("@monthly2", PaymentWay.MonthlyCollect)

        Return command
    End Function

    ''' <summary>
    ''' 顧客情報の取得
    ''' </summary>
    ''' <param name="regularId">定期便 ID</param>
    ''' <param name="customerId">顧客 ID</param>
    ''' <param name="orderNo">取得対象の顧客種別</param>
    ''' <returns>MySQL 用コマンド</returns>
    ''' <remarks></remarks>
    Public Shared Function GetCustomerInfo(regularId As Integer, customerId As Integer, orderNo As Integer) As MySqlCommand
        ' Returns one customer within one contract slot: t must be the b_teikibin_kokyaku row with
        ' the given teikibin_id and order_no, and k the customer with the given id. A customer not
        ' placed in that slot yields no rows.
        Dim builder = New StringBuilder()
        DbModule.SetMethodAndDatabaseName(builder, System.Reflection.MethodBase.GetCurrentMethod())
        builder.AppendLine("select ")
        builder.AppendLine("	k.id, ")
        builder.AppendLine("	k.kokyaku_code, ")
        builder.AppendLine("	k.kaisha_code, ")
        ' A zero account_id falls back to the customer's own id: customer 42 with account_id 0
        ' returns 42, while account_id 7 returns 7.
        builder.AppendLine("	case when k.account_id = 0 THEN k.id else k.account_id END as account_id, ")
        builder.AppendLine("	coalesce( k.kokyaku_mei, '' ) as kokyaku_mei, ")
        builder.AppendLine("	coalesce( k.kokyaku_mei_kana, '' ) as kokyaku_mei_kana, ")
        builder.AppendLine("   coalesce( k.yuubin_bangou, '' ) as yuubin_bangou, ")
        builder.AppendLine("	coalesce( i.sub_id, 12 ) as ken_id, ")
        builder.AppendLine("	coalesce( i.value, '' ) as juusho1, ")
        builder.AppendLine("	coalesce( k.juusho2, '' ) as juusho2, ")
        builder.AppendLine("	coalesce( k.juusho3, '' ) as juusho3, ")
        builder.AppendLine("	coalesce( k.shiten_mei, '' ) as shiten_mei, ")
        builder.AppendLine("	coalesce( k.busho_mei, '' ) as busho_mei, ")
        builder.AppendLine("	coalesce( t.tantousha_mei, '' ) as tantousha_mei, ")
        builder.AppendLine("	coalesce( tel.tel, '' ) as tel, ")
        builder.AppendLine("	coalesce( k.bikou, '' ) as bikou, ")
        builder.AppendLine("	coalesce( k.kakutei_flg, 0 ) as kakutei_flg, ")
        builder.AppendLine("	coalesce( t.yotei_time, '00:00' ) as yotei_time, ")
        builder.AppendLine("	coalesce( k.default_pattern_id, 0 ) as default_pattern_id ")
        builder.AppendLine("from ")
        builder.AppendLine("	m_kokyaku k ")
        builder.AppendLine("	-- 伝票が存在するのに顧客が削除され表示されないのを防ぐため ")
        builder.AppendLine("	-- このクエリでは削除フラグを条件に加えない ")
        builder.AppendLine("	inner join item i ")
        ' This is an inner join, so a customer whose juusho1_id has no group-24 item row is
        ' dropped entirely, unlike the left join in GetRegulerStopAtList.
        builder.AppendLine("		on k.juusho1_id = i.sub_id and i.id = 24 ")
        builder.AppendLine("	inner join b_teikibin_kokyaku t ")
        ' order_no selects the slot; GetRegular treats 0 as the receipt slot and 19 as the deliver
        ' slot.
        builder.AppendLine("		on t.kokyaku_id = k.id and t.order_no = @order_no ")
        builder.AppendLine("	left join m_kokyaku_tel tel  ")
        ' There is no tel id filter here, so a customer with several m_kokyaku_tel rows gets one
        ' result row per number, and a customer with none still appears with an empty tel.
        builder.AppendLine("		on k.kokyaku_code = tel.kokyaku_code ")
        builder.AppendLine("where ")
        builder.AppendLine("	t.teikibin_id = @teikibin_id ")
        builder.AppendLine("	and k.id = @customer_id ")

        Dim command = New MySqlCommand(builder.ToString())
        command.Parameters.AddWithValue("@teikibin_id", regularId)
        command.Parameters.AddWithValue("@customer_id", customerId)
        command.Parameters.AddWithValue("@order_no", orderNo)

        Return command
    End Function

    ''' <summary>
    ''' 定期情報の取得
    ''' </summary>
    ''' <param name="regularId">定期 ID</param>
    ''' <returns>MySQL 用コマンド</returns>
    ''' <remarks></remarks>
    Public Shared Function GetRegular(regularId As Integer) As MySqlCommand
        ' Reads one contract by id, together with its receipt and deliver slot customers and the
        ' names of its registering and updating operators.
        Dim builder = New StringBuilder()
        DbModule.SetMethodAndDatabaseName(builder, System.Reflection.MethodBase.GetCurrentMethod())
        builder.AppendLine("select ")
        builder.AppendLine("	t.id, ")
        builder.AppendLine("	t.title, ")
        builder.AppendLine("	t.client_id, ")
        builder.AppendLine("	t.client_tantousha_mei, ")
        builder.AppendLine("	t.account_id, ")
        builder.AppendLine("	t.account_tantousha_mei, ")
        ' Left joins plus coalesce turn an empty receipt or deliver slot into id 0 and reserve
        ' flag 0, instead of dropping the contract.
        builder.AppendLine("	coalesce( r.kokyaku_id, 0 ) as receipt_id, ")
        builder.AppendLine("	coalesce( r.reserve_flg, 0 ) as receipt_reserve, ")
        builder.AppendLine("	coalesce( d.kokyaku_id, 0 ) as deliver_id, ")
        builder.AppendLine("	coalesce( d.reserve_flg, 0 ) as deliver_reserve, ")
        builder.AppendLine("	t.teikibin_shubetu_id, ")
        ' The cast makes pattern_id come back as an unsigned integer (BIGINT UNSIGNED in MySQL).
        builder.AppendLine("	cast(t.pattern_id as UNSIGNED) as pattern_id, ")
        builder.AppendLine("	t.contract_begin_date as begin_date, ")
        builder.AppendLine("	t.contract_end_date   as end_date, ")
        ' price and discount default to 0 when NULL, whereas GetRegularPrice returns the raw
        ' value.
        builder.AppendLine("	coalesce( t.price, 0 ) as price, ")
        builder.AppendLine("	coalesce( t.discount, 0 ) as discount, ")
        builder.AppendLine("	t.rider_type, ")
        builder.AppendLine("	coalesce( t.rider_price, 0 ) as rider_price, ")
        builder.AppendLine("	t.youbi, ")
        builder.AppendLine("	t.rider_id, ")
        builder.AppendLine("	t.start_time, ")
        builder.AppendLine("	t.end_time, ")
        builder.AppendLine("	t.rider_tsuuchi_flg, ")
        builder.AppendLine("	t.denpyou_bikou, ")
        builder.AppendLine("	t.seikyuu_bikou, ")
        builder.AppendLine("	t.regist_date, ")
        ' A missing registering or updating operator gives an empty name rather than removing the
        ' row.
        builder.AppendLine("	coalesce( register.operator_mei, '' ) as register_mei, ")
        builder.AppendLine("	t.update_date, ")
        builder.AppendLine("	coalesce( updater.operator_mei, '' ) as updater_mei ")
        builder.AppendLine("from ")
        builder.AppendLine("	b_teikibin t ")
        builder.AppendLine("		left join b_teikibin_kokyaku r ")
        builder.AppendLine("			on t.id = r.teikibin_id and r.order_no =  0 ")
        builder.AppendLine("		left join b_teikibin_kokyaku d ")
        builder.AppendLine("			on t.id = d.teikibin_id and d.order_no = 19 ")
        builder.AppendLine("		left join m_operator register ")
        builder.AppendLine("			on register.id = t.regist_operator_id ")
        builder.AppendLine("		left join m_operator updater ")
        builder.AppendLine("			on updater.id  = t.update_operator_id ")
        builder.AppendLine("where ")
        builder.AppendLine("   t.id = @teikibin_id ")

        Dim command = New MySqlCommand(builder.ToString())
        command.Parameters.AddWithValue("@teikibin_id", regularId)

        Return command
    End Function

    ''' <summary>
    ''' 定期のすべての配送伝票取得
    ''' </summary>
    ''' <param name="regularId">定期 ID</param>
    ''' <returns>MySQL 用コマンド</returns>
    ''' <remarks></remarks>
    Public Shared Function GetRegularExistsOrder(regularId As Integer) As MySqlCommand
        ' Always yields exactly one count row, because the aggregate has no GROUP BY. Only
        ' d_denpyou rows with sakujo_flg 0 are counted, so 0 means the contract has no live
        ' orders.
        Dim builder = New StringBuilder()
        DbModule.SetMethodAndDatabaseName(builder, System.Reflection.MethodBase.GetCurrentMethod())
        builder.AppendLine("select count(dd.id) from d_denpyou dd ")
        builder.AppendLine("	 where dd.teikibin_id = @teikibin_id and dd.sakujo_flg = 0;")

        Dim command = New MySqlCommand(builder.ToString())
        command.Parameters.AddWithValue("@teikibin_id", regularId)

        Return command
    End Function

    ''' <summary>
    ''' 定期情報の取得
    ''' </summary>
    ''' <param name="regularId">定期 ID</param>
    ''' <returns>MySQL 用コマンド</returns>
    ''' <remarks></remarks>
    Public Shared Function GetRegularPeriod(regularId As Integer) As MySqlCommand
        ' Returns the id only while the contract is in force. Both bounds are inclusive and
        ' compared with the database server's now(), so an empty result means expired, not yet
        ' started, missing or a NULL bound.
        Dim builder = New StringBuilder()
        DbModule.SetMethodAndDatabaseName(builder, System.Reflection.MethodBase.GetCurrentMethod())
        builder.AppendLine("select ")
        builder.AppendLine("   t.id ")
        builder.AppendLine("from ")
        builder.AppendLine("   b_teikibin t ")
        builder.AppendLine("where  ")
        builder.AppendLine("	t.id = @id and t.contract_begin_date <= now() and now() <= t.contract_end_date; ")

        Dim command = New MySqlCommand(builder.ToString())
        command.Parameters.AddWithValue("id", regularId)

        Return command
    End Function

    ''' <summary>
    ''' 定期の料金取得
    ''' </summary>
    ''' <param name="regularId">定期ID</param>
    ''' <returns>MySQL 用コマンド</returns>
    ''' <remarks></remarks>
    Public Shared Function GetRegularPrice(regularId As Integer) As MySqlCommand
        ' The single price column has no coalesce, so a NULL price reaches the caller as DBNull,
        ' and an unknown id gives no row.
        Dim builder = New StringBuilder()
        DbModule.SetMethodAndDatabaseName(builder, System.Reflection.MethodBase.GetCurrentMethod())
        builder.AppendLine("select t.price ")
        builder.AppendLine("from   b_teikibin t ")
        builder.AppendLine("where  t.id = @id; ")

        Dim command = New MySqlCommand(builder.ToString())
        command.Parameters.AddWithValue("id", regularId)

        Return command
    End Function

    ''' <summary>
    ''' 立寄先リストの取得
    ''' </summary>
    ''' <param name="regulerId">定期 ID</param>
    ''' <returns>MySQL 用コマンド</returns>
    ''' <remarks></remarks>
    Public Shared Function GetRegulerStopAtList(regulerId As Integer) As MySqlCommand
        ' Lists a contract's stops: slots with order_no 1 through 18, in slot order, joined to
        ' their customers. Rows appear only while the contract's sakujo_flg is 0.
        Dim builder = New StringBuilder()
        DbModule.SetMethodAndDatabaseName(builder, System.Reflection.MethodBase.GetCurrentMethod())
        builder.AppendLine("select ")
        builder.AppendLine("	o.id as denpyou_id, ")
        builder.AppendLine("	t_c.order_no, ")
        builder.AppendLine("	k.id, ")
        builder.AppendLine("	k.account_id, ")
        builder.AppendLine("	k.kokyaku_code, ")
        builder.AppendLine("	k.kaisha_code, ")
        builder.AppendLine("    k.yuubin_bangou, ")
        builder.AppendLine("	coalesce( k.kokyaku_mei, '' ) as kokyaku_mei, ")
        builder.AppendLine("	coalesce( k.kokyaku_mei_kana, '' ) as kokyaku_mei_kana, ")
        builder.AppendLine("	coalesce( k.juusho1_id, 0 ) as juusho1_id, ")
        ' The address drops the prefecture when it equals SystemInfo.DefaultPrefecture, giving
        ' juusho2 alone; other customers get prefecture plus juusho2. MySQL concat returns NULL if
        ' either part is NULL, so a missing item row or juusho2 gives a NULL juusho.
        builder.AppendLine("	case when i.value = @prefecture THEN k.juusho2 ")
        builder.AppendLine("	    else concat( i.value, k.juusho2 ) END as juusho, ")
        builder.AppendLine("	coalesce( i.value, '' ) as juusho1, ")
        builder.AppendLine("	coalesce( k.juusho2, '' ) as juusho2, ")
        builder.AppendLine("	coalesce( k.juusho3, '' ) as juusho3, ")
        builder.AppendLine("	coalesce( k.shiten_mei, '' ) as shiten_mei, ")
        builder.AppendLine("	coalesce( k.busho_mei, '' ) as busho_mei, ")
        builder.AppendLine("	coalesce( k.tantousha_mei, '' ) as tantousha_mei, ")
        builder.AppendLine("	coalesce( k.bikou, '' ) as bikou, ")
        builder.AppendLine("	coalesce( tel.tel, '' ) as tel, ")
        builder.AppendLine("	coalesce( t_c.tachiyori_kubun_id, 0 ) as tachiyori_kubun_id, ")
        builder.AppendLine("	coalesce( item.value, '' ) as tachiyori_kubun_mei, ")
        ' These columns are constants: every row carries a null kanryou_date and empty receiver,
        ' sex and sign_ values.
        builder.AppendLine("	null as kanryou_date, ")
        builder.AppendLine("	'' as receiver, ")
        builder.AppendLine("	'' as sex, ")
        builder.AppendLine("	'' as sign_, ")
        builder.AppendLine("	k.kakutei_flg ")
        builder.AppendLine("from ")
        builder.AppendLine("	-- 立寄先 ")
        builder.AppendLine("	b_teikibin_kokyaku t_c inner join m_kokyaku k ")
        builder.AppendLine("		on  t_c.teikibin_id = @teikibin_id ")
        ' between is inclusive, so slots 1 and 18 are both included, while slots 0 and 19 are read
        ' by GetRegular.
        builder.AppendLine("		and k.id = t_c.kokyaku_id and t_c.order_no between 1 and 18 ")
        builder.AppendLine("	inner join b_teikibin o ")
        ' Requiring sakujo_flg = 0 on b_teikibin hides all stops of a deleted contract.
        builder.AppendLine("		on  o.id = t_c.teikibin_id and o.sakujo_flg = 0 ")
        builder.AppendLine("	left join m_kokyaku_tel tel ")
        ' Only kokyaku_tel_id 1 is joined; a customer without that entry gets an empty tel.
        builder.AppendLine("		on  k.kokyaku_code = tel.kokyaku_code and tel.kokyaku_tel_id = 1 ")
        builder.AppendLine("	left join item  ")
        ' The stop-kind name comes from item group 29; an unmatched tachiyori_kubun_id yields an
        ' empty name.
        builder.AppendLine("		on  t_c.tachiyori_kubun_id = item.sub_id and item.id = 29 ")
        builder.AppendLine("	left join item  i ")
        builder.AppendLine("		on  k.juusho1_id = i.sub_id and i.id = 24 ")
        builder.AppendLine("order by ")
        builder.AppendLine("	t_c.order_no; ")

        Dim command = New MySqlCommand(builder.ToString())
        ' @prefecture is read from SystemInfo.DefaultPrefecture each time the command is built.
        command.Parameters.AddWithValue("@prefecture", SystemInfo.DefaultPrefecture)
        command.Parameters.AddWithValue("@teikibin_id", regulerId)

        Return command
    End Function

End Class
