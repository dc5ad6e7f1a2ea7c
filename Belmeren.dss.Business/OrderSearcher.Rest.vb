' The rest of OrderSearcher that no file holds: the search conditions, the collections built from them and the stop-over helpers.
Imports System.Collections.ObjectModel
Imports System.Text
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Utilities

Partial Public NotInheritable Class OrderSearcher

#Region "一覧"

    ''' <summary>
    ''' 受付一覧 (一時テーブルを使う版)。
    ''' </summary>
    Private Function GetCollection1() As ObservableCollection(Of OrderRow)
        Dim orders, customers, drivers, prices, stopatCounts As DataTable
        Dim stopats As DataTable = Nothing
        Dim stopatCount As Integer
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            ' Repeatable read in MySQL makes all plain reads in this transaction see one snapshot,
            ' so orders, customers, drivers, stop-over counts and prices stay consistent with each
            ' other even if other users write meanwhile.
            db.BeginTransaction(IsolationLevel.RepeatableRead)
            ' Every query below shares this one connection, and the later Get calls read what
            ' CreateOrders prepared, so the calls must keep this order.
            CreateOrders(db)
            orders = GetOrders(db)
            customers = GetCustomers(db)
            drivers = GetDrivers(db)
            stopatCounts = GetOrderStopatCounts(db, orders)
            ' The largest stop-over count among the found orders sets how many stop-over columns
            ' GetOrderStopAt is asked for, so this must run after GetOrderStopatCounts and before
            ' GetOrderStopAt.
            stopatCount = MaxStopatCount(stopatCounts)
            stopats = GetOrderStopAt(db, stopatCount)
            prices = GetPrices(db)
        End Using
        ' Rows are built after the connection is closed, from the tables already loaded in memory.
        Return CreateRows(orders, customers, drivers, prices, stopatCounts, stopats, stopatCount)
    End Function

    ''' <summary>
    ''' 受付一覧 (伝票IDの並び @ids を使う版)。
    ''' </summary>
    Private Function GetCollection2() As ObservableCollection(Of OrderRow)
        Dim orders, customers, drivers, prices, stopatCounts As DataTable
        Dim stopats As DataTable = Nothing
        Dim stopatCount As Integer
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            db.BeginTransaction(IsolationLevel.RepeatableRead)
            ' Same sequence as GetCollection1, but each step uses the @ids form of its query.
            CreateOrders2(db)
            orders = GetOrders2(db)
            customers = GetCustomers2(db)
            drivers = GetDrivers2(db)
            stopatCounts = GetOrderStopatCounts(db, orders)
            stopatCount = MaxStopatCount(stopatCounts)
            stopats = GetOrderStopAt2(db, stopatCount)
            prices = GetPrices2(db)
        End Using
        Return CreateRows(orders, customers, drivers, prices, stopatCounts, stopats, stopatCount)
    End Function

    ''' <summary>
    ''' 履歴情報 (伝票IDの並び @ids を使う版)。
    ''' </summary>
    Public Function GetHistoryCollection2() As ObservableCollection(Of OrderRow)
        Dim orders, customers, prices, stopatCounts As DataTable
        Dim stopats As DataTable = Nothing
        Dim stopatCount As Integer
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            db.BeginTransaction(IsolationLevel.RepeatableRead)
            ' The extra True argument is passed to CreateOrders2 for the history search, and no
            ' driver table is loaded here.
            CreateOrders2(db, True)
            orders = GetOrders2(db)
            ' Customers come from the code-and-type query instead of GetCustomers2.
            customers = GetOrderCustomersFromCodeAndType2(db)
            stopatCounts = GetOrderStopatCounts(db, orders)
            stopatCount = MaxStopatCount(stopatCounts)
            stopats = GetOrderStopAt2(db, stopatCount)
            prices = GetPrices2(db)
        End Using
        ' Passing Nothing for drivers makes CreateRows use an empty driver dictionary, so history
        ' rows get no driver fields.
        Return CreateRows(orders, customers, Nothing, prices, stopatCounts, stopats, stopatCount)
    End Function

    ''' <summary>
    ''' 伝票ごとの立寄先の数 (列 0: 伝票ID、列 1: 件数) を返します。伝票一覧のすべての伝票に一行ずつあります。
    ''' </summary>
    Private Function GetOrderStopatCounts(db As MySqlFacade, orders As DataTable) As DataTable
        ' Ids are read from the first column of the orders table and de-duplicated, since the same
        ' order may appear on several rows.
        Dim ids = orders.AsEnumerable().Select(Function(row) row.ToInt32(0)).Distinct().ToList()
        ' With no orders, an empty in () list would be invalid SQL, so a table with the same two
        ' columns is returned without querying; stopat_count is Long to match the bigint that
        ' MySQL's count yields.
        If ids.Count = 0 Then
            Dim empty As New DataTable()
            empty.Columns.Add("denpyou_id", GetType(Integer))
            empty.Columns.Add("stopat_count", GetType(Long))
            Return empty
        End If

        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())
        sql.AppendLine("select ")
        sql.AppendLine("   DD.id as denpyou_id, ")
        sql.AppendLine("   count(DDK.order_no) as stopat_count ")
        sql.AppendLine("from d_denpyou DD ")
        ' The left join with count on DDK.order_no gives an order with no stop-overs a count of 0
        ' instead of dropping it, so every id gets a row; only order numbers 1 to 18, the range
        ' RoleCondition treats as stop-overs, are counted.
        sql.AppendLine("   left join d_denpyou_kokyaku DDK ")
        sql.AppendLine("       on DDK.denpyou_id = DD.id and DDK.order_no between 1 and 18 ")
        ' The ids are integers from ToInt32, joined straight into the list; for ids 7, 9 and 12
        ' the clause reads "where DD.id in (7, 9, 12)".
        sql.AppendLine(String.Format("where DD.id in ({0}) ", String.Join(", ", ids)))
        sql.AppendLine("group by DD.id; ")
        Using cmd As New MySqlCommand(sql.ToString())
            Return db.GetDataTable(cmd)
        End Using
    End Function

    ''' <summary>
    ''' 立寄先の表の各列を、同じ名前の OrderRow のプロパティに設定します。
    ''' </summary>
    Private Sub SetStopats(rows As Dictionary(Of Integer, OrderRow), stopatCount As Integer, stopats As DataTable)
        ' Without a stop-over table, or with a largest count of 0, there is nothing to copy.
        If stopats Is Nothing OrElse stopatCount = 0 Then Return
        For Each stopat As DataRow In stopats.Rows
            Dim row As OrderRow = Nothing
            ' Stop-over rows for orders left out by CreateRows (missing role, no price, failed
            ' condition) have no entry and are skipped.
            If Not rows.TryGetValue(stopat.ToInt32("denpyou_id"), row) Then Continue For
            ' Every other column name must match an OrderRow property exactly, because SetValue
            ' sets it by name.
            For Each column As DataColumn In stopats.Columns
                If column.ColumnName = "denpyou_id" Then Continue For
                SetValue(row, column.ColumnName, stopat(column))
            Next
        Next
    End Sub

    Private Shared Function MaxStopatCount(stopatCounts As DataTable) As Integer
        ' Max throws on an empty sequence, so an empty table returns 0 first; for counts 2, 0 and
        ' 5 the result is 5.
        If stopatCounts.Rows.Count = 0 Then Return 0
        Return stopatCounts.AsEnumerable().Max(Function(row) row.ToInt32(1))
    End Function

    ''' <summary>
    ''' 伝票・顧客・ドライバー・料金・立寄先の表を突き合わせ、検索条件 (会社コード、顧客名、カナ、電話番号) に合う行を作ります。
    ''' 登録日時の新しい順に並べます。
    ''' </summary>
    Private Function CreateRows(orders As DataTable, customers As DataTable, drivers As DataTable, prices As DataTable,
                                stopatCounts As DataTable, stopats As DataTable, stopatCount As Integer) As ObservableCollection(Of OrderRow)
        ' ToLookup returns an empty group for an order with no customer rows, which then fails the
        ' role checks and is skipped instead of throwing.
        Dim byOrder = customers.AsEnumerable().ToLookup(Function(row) row.ToInt32("denpyou_id"))
        ' ToDictionary throws on a repeated key, so the prices table must hold at most one row per
        ' order id.
        Dim priceRows = prices.AsEnumerable().ToDictionary(Function(row) row.ToInt32("denpyou_id"))
        ' Driver rows may repeat an order id, so they are grouped and only the first row per order
        ' is kept; a Nothing table, as from GetHistoryCollection2, gives an empty dictionary.
        Dim driverRows = If(drivers Is Nothing, New Dictionary(Of Integer, DataRow),
                            drivers.AsEnumerable().GroupBy(Function(row) row.ToInt32("denpyou_id")).ToDictionary(Function(g) g.Key, Function(g) g.First()))
        ' Column 0 is the order id and column 1 the count, as GetOrderStopatCounts returns them;
        ' the ids are unique there because that query groups by DD.id.
        Dim counts = stopatCounts.AsEnumerable().ToDictionary(Function(row) row.ToInt32(0), Function(row) row.ToInt32(1))

        Dim result As New Dictionary(Of Integer, OrderRow)
        ' Sorting newest registration first, then higher id first, fixes which row wins when an
        ' order id appears more than once: the first one reached is kept and later ones are
        ' skipped by the next check.
        For Each order As DataRow In orders.Rows.Cast(Of DataRow)().OrderByDescending(Function(row) row("登録日時")).ThenByDescending(Function(row) row.ToInt32(0))
            Dim id = order.ToInt32("denpyou_id")
            If result.ContainsKey(id) Then Continue For
            Dim roles = byOrder(id)
            ' Each role is found by comparing order_no with a DeliveryOrderNo member, and the
            ' first matching row per role is used.
            Dim client = roles.FirstOrDefault(Function(r) r.ToInt32("order_no") = DeliveryOrderNo.Client)
            Dim receipt = roles.FirstOrDefault(Function(r) r.ToInt32("order_no") = DeliveryOrderNo.Receipt)
            Dim deliver = roles.FirstOrDefault(Function(r) r.ToInt32("order_no") = DeliveryOrderNo.Deliver)
            Dim account = roles.FirstOrDefault(Function(r) r.ToInt32("order_no") = DeliveryOrderNo.Account)
            Dim price As DataRow = Nothing
            ' An order missing any of the four roles, or with no price row, is left out of the
            ' result.
            If client Is Nothing OrElse receipt Is Nothing OrElse deliver Is Nothing OrElse account Is Nothing Then Continue For
            If Not priceRows.TryGetValue(id, price) Then Continue For
            ' All four conditions must hold; the company code is checked against the billing
            ' customer only, while the kana, name and telephone checks receive every role.
            If Not (ConditionCompanyCode(account) AndAlso ConditionCustomerKana(client, receipt, deliver, account) AndAlso
                    ConditionCustomerName(client, receipt, deliver, account) AndAlso ConditionCustomerTelephone(client, receipt, deliver, account)) Then Continue For

            Dim row As New OrderRow
            SetOrder(row, order)
            ' The role string becomes the property name prefix, so "依頼主" fills 依頼主ID, 依頼主コード and
            ' the rest through SetCustomer.
            SetCustomer(row, "依頼主", client)
            SetCustomer(row, "荷受先", receipt)
            SetCustomer(row, "荷届先", deliver)
            SetCustomer(row, "請求先", account)
            SetSchedules(row, receipt, deliver, account)
            SetPrices(row, price)
            Dim driver As DataRow = Nothing
            If driverRows.TryGetValue(id, driver) Then SetDrivers(row, driver)
            Dim count As Integer
            ' An order absent from the counts keeps the default 立寄件数.
            If counts.TryGetValue(id, count) Then row.立寄件数 = count
            result.Add(id, row)
        Next

        ' Stop-over columns are copied last, and only onto rows that passed every check.
        SetStopats(result, stopatCount, stopats)
        ' The collection is built from the dictionary values, the rows added in the sorted loop
        ' above.
        Return New ObservableCollection(Of OrderRow)(result.Values)
    End Function

    Private Shared Sub SetOrder(row As OrderRow, order As DataRow)
        ' Each column named here must exist in the orders table, because a DataRow lookup by a
        ' missing column name throws; text columns go through ToString, so DBNull becomes an empty
        ' string.
        row.登録日時 = order.ToDateTime("登録日時")
        row.伝票ID = order.ToInt32("denpyou_id")
        row.伝票番号 = order("denpyou_code").ToString()
        row.伝票種別ID = order.ToInt32("denpyou_shubetsu_id")
        row.伝票種別 = order("denpyou_type").ToString()
        row.定期便ID = order.ToInt32("teikibin_id")
        row.定期便名 = order("regular_name").ToString()
        row.配送種別ID = order.ToInt32("pattern_id")
        row.配送種別 = order("pattern_name").ToString()
        row.配送状態ID = order.ToInt32("denpyou_status_id")
        row.配送状態 = order("denpyou_status").ToString()
        row.支払方法ID = order.ToInt32("shiharai_houhou_id")
        row.支払方法 = order("payment_type").ToString()
        row.請求番号 = order("seikyuu_code").ToString()
        row.請求先顧客区分ID = order.ToInt32("seikyuu_kokyaku_kubun_id")
        row.キャンセルフラグ = order.ToBool("cancel_flg")
        row.削除フラグ = order.ToBool("sakujo_flg")
        row.ドライバー通知フラグ = order.ToBool("rider_tsuuchi_flg")
        row.ルート検索設定 = order.ToInt32("route_config")
        row.OriginTag1 = order.ToBool("tag1")
        row.OriginTag2 = order.ToBool("tag2")
        row.OriginTag3 = order.ToBool("tag3")
        row.OriginTag4 = order.ToBool("tag4")
        row.Origin伝票備考 = order("伝票備考").ToString()
        row.Origin請求備考 = order("請求備考").ToString()
        row.登録者名 = order("登録者名").ToString()
        ' Update time, billing base date and dispatch time can be empty, so they use the nullable
        ' conversion.
        row.更新日時 = order.ToNullableDateTime("更新日時")
        row.更新者名 = order("更新者名").ToString()
        row.Origin請求基準日 = order.ToNullableDateTime("請求基準日")
        row.配車日時 = order.ToNullableDateTime("配車日時")
        row.Origin車両番号 = order("車両番号").ToString()
        row.Origin荷台番号 = order("荷台番号").ToString()
        row.Origin営業所 = order.ToInt32("営業所ID")
    End Sub

    ''' <summary>
    ''' 顧客の行を、役割 (依頼主・荷受先・荷届先・請求先) の名前で始まる OrderRow のプロパティに設定します。
    ''' </summary>
    Private Shared Sub SetCustomer(row As OrderRow, role As String, customer As DataRow)
        ' Property names are built from the role, so role "請求先" with the tel column sets 請求先電話番号;
        ' a DBNull column sets the property's default value.
        SetValue(row, role & "ID", customer("kokyaku_id"))
        SetValue(row, role & "コード", customer("kokyaku_code"))
        SetValue(row, role & "顧客グループコード", customer("kaisha_code"))
        SetValue(row, role & "名", customer("kokyaku_mei"))
        SetValue(row, role & "名カナ", customer("kokyaku_mei_kana"))
        SetValue(row, role & "電話番号", customer("tel"))
        SetValue(row, role & "郵便番号", customer("yuubin_bangou"))
        SetValue(row, role & "住所", customer("juusho"))
        SetValue(row, role & "都道府県ID", customer("juusho1_id"))
        SetValue(row, role & "住所2", customer("juusho2"))
        SetValue(row, role & "住所3", customer("juusho3"))
        SetValue(row, role & "支店名", customer("shiten_mei"))
        SetValue(row, role & "部署名", customer("busho_mei"))
        SetValue(row, role & "担当者名", customer("tantousha_mei"))
        SetValue(row, role & "備考", customer("bikou"))
        ' The confirmed flag is set only when the customer table carries that column, which lets
        ' customer tables from different queries share this method.
        If customer.Table.Columns.Contains("kakutei_flg") Then SetValue(row, role & "確定フラグ", customer.ToBool("kakutei_flg"))
    End Sub

    ''' <summary>
    ''' 荷受・配送の予定と完了、請求先の締日・支払日・割引を設定します (顧客の表にその列があるとき)。
    ''' </summary>
    Private Shared Sub SetSchedules(row As OrderRow, receipt As DataRow, deliver As DataRow, account As DataRow)
        ' Pickup values come from the receipt row and delivery values from the deliver row, both
        ' read through the same column names.
        row.引取予定日時 = receipt.ToNullableDateTime("yotei_date")
        row.引取完了日時 = receipt.ToNullableDateTime("kanryou_date")
        row.引取指定 = receipt("appoint").ToString()
        row.配送予定日時 = deliver.ToNullableDateTime("yotei_date")
        row.配送完了日時 = deliver.ToNullableDateTime("kanryou_date")
        row.配送指定 = deliver("appoint").ToString()
        ' Recipient name, sex and sign are copied only when the customer table has the
        ' receipt_person column, and the other two are read alongside it.
        If deliver.Table.Columns.Contains("receipt_person") Then
            row.荷届先受取人名 = deliver("receipt_person").ToString()
            row.荷届先受取人性別 = deliver("sex").ToString()
            row.荷届先印 = deliver("sign").ToString()
        End If
        ' Billing terms are copied only when the table has shime_bi; the other five columns are
        ' read with it, so they must exist whenever it does.
        If account.Table.Columns.Contains("shime_bi") Then
            row.請求先締日 = account("shime_bi")
            row.請求先支払日 = account("shiharai_bi")
            row.請求先支払サイト = account("shiharai_site")
            row.請求先割引タイプ = account("waribiki_type").ToString()
            row.請求先割引率 = account.ToDecimal("waribiki_ritsu")
            row.請求先割引額 = account.ToDecimal("waribiki_gaku")
        End If
    End Sub

    Private Shared Sub SetPrices(row As OrderRow, price As DataRow)
        ' Each value is read by a Japanese column name that must exist in the price row.
        row.距離 = price.ToInt32("距離")
        row.基本料金 = price.ToDecimal("基本料金")
        row.Origin割増料金 = price.ToDecimal("割増料金")
        row.Origin規格外料金 = price.ToDecimal("規格外料金")
        row.立寄料金 = price.ToDecimal("立寄料金")
        row.荷待料金 = price.ToDecimal("荷待料金")
        row.代行手数料 = price.ToDecimal("代行手数料")
        row.荷扱料金 = price.ToDecimal("荷扱料金")
        row.宵積保管料 = price.ToDecimal("宵積保管料")
        row.助手料金 = price.ToDecimal("助手料金")
        row.付加料金 = price.ToDecimal("付加料金")
        row.高速料金_売上 = price.ToDecimal("高速料金(売上)")
        row.その他料金 = price.ToDecimal("その他料金")
        row.顧客値引 = price.ToDecimal("顧客値引")
        row.キャンセル料金 = price.ToDecimal("キャンセル料金")
        row.常駐便超過料金_時間 = price.ToDecimal("常駐便超過料金_時間")
        row.常駐便超過料金_距離 = price.ToDecimal("常駐便超過料金_距離")
        row.常駐便一便金額 = price.ToDecimal("常駐便一便金額")
        row.常駐便月極金額 = price.ToDecimal("常駐便月極金額")
        row.発送料金_立替 = price.ToDecimal("発送料金(立替)")
        row.現地配達料_立替 = price.ToDecimal("現地配達料(立替)")
        row.高速料金_立替 = price.ToDecimal("高速料金(立替)")
        row.交通宿泊費_立替 = price.ToDecimal("交通宿泊費(立替)")
        row.付加料金_立替 = price.ToDecimal("付加料金(立替)")
        row.その他料金_立替 = price.ToDecimal("その他料金(立替)")
        row.Origin売上小計 = price.ToDecimal("売上小計")
        row.Origin消費税 = price.ToDecimal("消費税")
        row.Origin立替小計 = price.ToDecimal("立替小計")
        row.単体値引 = price.ToDecimal("単体値引")
        row.Origin合計 = price.ToDecimal("合計")
    End Sub

    ''' <summary>
    ''' 配送者 01 から 05 を設定します。番号のない配送者の項目は配送者 01 です。
    ''' </summary>
    Private Shared Sub SetDrivers(row As OrderRow, driver As DataRow)
        ' rider_count is set once, then the loop fills five numbered driver slots from the rider01
        ' to rider05 columns.
        row.配送者数 = driver.ToInt32("rider_count")
        For number = 1 To 5
            ' ToString("00") pads to two digits, so slot 3 reads rider03_code into 配送者03コード.
            Dim prefix = "rider" & number.ToString("00")
            Dim names = {"配送者" & number.ToString("00")}
            ' Slot 1 is written twice from the same rider01 columns, to the 配送者01 properties and
            ' to the unnumbered 配送者 properties.
            If number = 1 Then names = {"配送者01", "配送者"}
            For Each name In names
                SetValue(row, name & "コード", driver(prefix & "_code"))
                SetValue(row, name & "名", driver(prefix & "_mei"))
                SetValue(row, name & "電話番号", driver(prefix & "_tel"))
                ' The unnumbered set is not given 下払売上; every numbered set is.
                If name <> "配送者" Then SetValue(row, name & "下払売上", driver(prefix & "_sales"))
                SetValue(row, name & "下払額", driver(prefix & "_agreed"))
                SetValue(row, name & "手当1", driver(prefix & "_extra_charge1"))
                SetValue(row, name & "手当2", driver(prefix & "_extra_charge2"))
                SetValue(row, name & "手当3", driver(prefix & "_extra_charge3"))
                SetValue(row, name & "手当4", driver(prefix & "_extra_charge4"))
                SetValue(row, name & "立替", driver(prefix & "_advance"))
                SetValue(row, name & "歩合", driver(prefix & "_rate"))
            Next
        Next
    End Sub

    ''' <summary>
    ''' 名前で指定した OrderRow のプロパティに値を設定します。DBNull は既定値 (Nothing) として設定します。
    ''' </summary>
    Private Shared Sub SetValue(row As OrderRow, propertyName As String, value As Object)
        ' CallByName with CallType.Let assigns the property named by propertyName at run time, so
        ' a missing name throws only when that call is reached; DBNull becomes Nothing, which VB
        ' converts to the property type's default, such as 0 or False.
        CallByName(row, propertyName, CallType.Let, If(Convert.IsDBNull(value), Nothing, value))
    End Sub

#End Region

#Region "検索条件"

    ''' <summary>
    ''' 条件を where 句に加えます。最初の条件には and を付けません。
    ''' </summary>
    Private Shared Sub AddCondition(sql As StringBuilder, condition As String)
        ' The builder is checked for ending in "where" once trailing spaces and line breaks are
        ' trimmed: after "from d_denpyou DD where" the first call appends the bare condition and
        ' every later call starts with "and". The where line must be written before the first
        ' condition.
        If sql.ToString().TrimEnd().EndsWith("where", StringComparison.OrdinalIgnoreCase) Then
            sql.AppendLine("   " & condition & " ")
        Else
            sql.AppendLine("   and " & condition & " ")
        End If
    End Sub

    Private Function AddParameter(name As String, value As Object) As String
        ' Parameters gather in the shared _params list, and the name is returned so the caller can
        ' place it straight into the SQL text.
        _params.Add(New MySqlParameter(name, value))
        Return name
    End Function

    ''' <summary>伝票IDで絞り込みます。</summary>
    Private Sub SetOrderId(sql As StringBuilder)
        AddCondition(sql, "DD.id = " & AddParameter("@order_id", OrderId))
    End Sub

    ''' <summary>伝票番号で絞り込みます。</summary>
    Private Sub SetOrderCode(sql As StringBuilder)
        AddCondition(sql, "DD.denpyou_code = " & AddParameter("@order_code", OrderCode))
    End Sub

    ''' <summary>登録日時または請求基準日の範囲で絞り込みます。</summary>
    Private Sub SetDateConditionOrder(sql As StringBuilder)
        ' The registration and billing flags share FromDate and ToDate; the separate billing range
        ' has its own bounds and the name account_range, so its parameters do not clash with the
        ' account ones when both are on.
        If IsRegistDate Then SetDateRange(sql, "DD.touroku_date", FromDate, ToDate, "regist")
        If IsAccountDate Then SetDateRange(sql, "DD.account_date", FromDate, ToDate, "account")
        If AccountFromDate.HasValue OrElse AccountToDate.HasValue Then SetDateRange(sql, "DD.account_date", AccountFromDate, AccountToDate, "account_range")
    End Sub

    ''' <summary>荷受先・荷届先の予定日時の範囲で絞り込みます。</summary>
    Private Sub SetDateConditionCustomer(sql As StringBuilder)
        If IsReceiptDate Then SetCustomerDateRange(sql, DeliveryOrderNo.Receipt, "receipt")
        If IsDeliverDate Then SetCustomerDateRange(sql, DeliveryOrderNo.Deliver, "deliver")
    End Sub

    Private Sub SetDateRange(sql As StringBuilder, column As String, fromValue As Date?, toValue As Date?, name As String)
        ' The lower bound drops the time part with .Date, so a mid-day from-value still includes
        ' that whole day; names come from name, giving @regist_from and @regist_to for
        ' registration.
        If fromValue.HasValue Then AddCondition(sql, column & " >= " & AddParameter("@" & name & "_from", fromValue.Value.Date))
        If toValue.HasValue Then AddCondition(sql, column & " <= " & AddParameter("@" & name & "_to", DateTimeExtension.DateEnd(toValue.Value)))
    End Sub

    Private Sub SetCustomerDateRange(sql As StringBuilder, orderNo As DeliveryOrderNo, name As String)
        ' The receipt and deliver filters reuse FromDate and ToDate; with neither set, no exists
        ' clause is added.
        If Not FromDate.HasValue AndAlso Not ToDate.HasValue Then Return
        ' The subquery needs a customer row of the given role on this order; with only FromDate
        ' set it reads "exists (select * ... order_no = n and DDKD.yotei_date >= @receipt_from)".
        Dim condition As New StringBuilder("exists (select * from d_denpyou_kokyaku DDKD where DDKD.denpyou_id = DD.id and DDKD.order_no = " & CInt(orderNo))
        If FromDate.HasValue Then condition.Append(" and DDKD.yotei_date >= " & AddParameter("@" & name & "_from", FromDate.Value.Date))
        If ToDate.HasValue Then condition.Append(" and DDKD.yotei_date <= " & AddParameter("@" & name & "_to", DateTimeExtension.DateEnd(ToDate.Value)))
        AddCondition(sql, condition.Append(")").ToString())
    End Sub

    ''' <summary>
    ''' 顧客種別 (SelectionCustomerType) に当たる伝票顧客の並び順の条件を返します。SelectionCustomerType は役割ごとの
    ''' ビットの和で (依頼主 1、荷受先 2、荷届先 4、立寄先 8、請求先 16: 伝票一覧と履歴画面がこう組み立てます)、0 は条件なしです。
    ''' </summary>
    Private Function RoleCondition(tableAlias As String) As String
        ' Each set bit adds one alternative: SelectionCustomerType 5 (1 + 4) yields " and
        ' (X.order_no = client number or X.order_no = deliver number)" with X the alias, and bit 8
        ' covers stop-over positions 1 to 18 at once.
        Dim roles As New List(Of String)
        If (SelectionCustomerType And 1) <> 0 Then roles.Add(tableAlias & ".order_no = " & CInt(DeliveryOrderNo.Client))
        If (SelectionCustomerType And 2) <> 0 Then roles.Add(tableAlias & ".order_no = " & CInt(DeliveryOrderNo.Receipt))
        If (SelectionCustomerType And 4) <> 0 Then roles.Add(tableAlias & ".order_no = " & CInt(DeliveryOrderNo.Deliver))
        If (SelectionCustomerType And 8) <> 0 Then roles.Add(tableAlias & ".order_no between 1 and 18")
        If (SelectionCustomerType And 16) <> 0 Then roles.Add(tableAlias & ".order_no = " & CInt(DeliveryOrderNo.Account))
        ' An empty string leaves the enclosing join or subquery unrestricted by role; the leading
        ' space and "and" let a non-empty result follow another condition directly.
        If roles.Count = 0 Then Return ""
        Return " and (" & String.Join(" or ", roles) & ")"
    End Function

    ''' <summary>顧客IDと顧客種別で伝票を絞り込みます。</summary>
    Private Sub SetClientIdAndType(sql As StringBuilder)
        ' ClientId 0 means no client filter.
        If ClientId = 0 Then Return
        ' The role check sits inside the exists, so an order matches only when that client holds
        ' one of the chosen roles on it.
        AddCondition(sql, "exists (select * from d_denpyou_kokyaku DDKC where DDKC.denpyou_id = DD.id and DDKC.kokyaku_id = " &
                          AddParameter("@client_id", ClientId) & RoleCondition("DDKC") & ")")
    End Sub

    ''' <summary>顧客コードと顧客種別で伝票を絞り込みます。</summary>
    Private Sub SetCustomerCodeAndType(sql As StringBuilder)
        ' A null or empty code means no filter; otherwise the code must match exactly.
        If String.IsNullOrEmpty(CustomerCode) Then Return
        AddCondition(sql, "exists (select * from d_denpyou_kokyaku DDKC where DDKC.denpyou_id = DD.id and DDKC.kokyaku_code = " &
                          AddParameter("@customer_code", CustomerCode) & RoleCondition("DDKC") & ")")
    End Sub

    ''' <summary>顧客IDと顧客種別に当たる伝票の顧客だけを結合します (一時テーブル版)。</summary>
    Private Sub SetClientIdAndTypeForInnerJoin(sql As StringBuilder)
        ' This joins instead of filtering, so an order where the client holds two chosen roles
        ' yields two joined rows; DDK must already be an alias in the caller's from clause.
        If ClientId = 0 Then Return
        sql.AppendLine("   inner join d_denpyou_kokyaku DDKC ")
        sql.AppendLine("       on DDKC.denpyou_id = DDK.denpyou_id and DDKC.kokyaku_id = " & AddParameter("@client_id", ClientId) & RoleCondition("DDKC") & " ")
    End Sub

    ''' <summary>顧客IDと顧客種別に当たる伝票の顧客だけを結合します (@sql の文字列の中に書く版)。</summary>
    Private Sub SetClientIdAndTypeForInnerJoin2(sql As StringBuilder)
        If ClientId = 0 Then Return
        sql.AppendLine("   inner join d_denpyou_kokyaku DDKC ")
        ' The client id is written into the text as a literal, not a parameter, because this
        ' fragment ends up inside the @sql string.
        sql.AppendLine("       on DDKC.denpyou_id = DDK.denpyou_id and DDKC.kokyaku_id = " & ClientId.ToString() & RoleCondition("DDKC") & " ")
    End Sub

    ''' <summary>伝票種別 (スポット・定期便・常駐・宅配便・締め) で絞り込みます。どれも選ばないときは条件なしです。</summary>
    Private Sub SetSlipType(sql As StringBuilder)
        Dim types As New List(Of Integer)
        ' IsSpotAndRegular adds both the spot type and the regular types, and the regular and
        ' charter choices each bring their monthly type too.
        If IsSpot OrElse IsSpotAndRegular Then types.Add(SlipTypes.Spot)
        If IsRegular OrElse IsSpotAndRegular Then types.AddRange({SlipTypes.Regular, SlipTypes.RegularMonthly})
        If IsCharter Then types.AddRange({SlipTypes.Charter, SlipTypes.CharterMonthly})
        If IsHomeDelivery Then types.Add(SlipTypes.HomeDelivery)
        If IsClosing Then types.Add(SlipTypes.Close)
        If types.Count = 0 Then Return
        ' Distinct runs before numbering, so the names @slip_type0, @slip_type1 and on stay
        ' contiguous; with IsSpot alone the clause is "DD.denpyou_shubetsu_id in (@slip_type0)".
        AddCondition(sql, "DD.denpyou_shubetsu_id in (" & String.Join(", ", types.Distinct().Select(Function(type, index) AddParameter("@slip_type" & index, type))) & ")")
    End Sub

    ''' <summary>
    ''' 配送状態 (受付 10・予約 15・手配 20・求車 25・荷受 30・配送 40・完了 50・確定 60) で絞り込みます。どれも選ばないときは条件なしです。
    ''' </summary>
    Private Sub SetOrderStatus(sql As StringBuilder)
        Dim statuses As New List(Of Integer)
        ' Choosing IsReceipt and IsDeliver gives "DD.denpyou_status in (@status0, @status1)" bound
        ' to 30 and 40.
        If IsNotYet Then statuses.Add(10)
        If IsReserve Then statuses.Add(15)
        If IsArrenge Then statuses.Add(20)
        If IsSeekingCar Then statuses.Add(25)
        If IsReceipt Then statuses.Add(30)
        If IsDeliver Then statuses.Add(40)
        If IsFinish Then statuses.Add(50)
        If IsFixed Then statuses.Add(60)
        If statuses.Count = 0 Then Return
        AddCondition(sql, "DD.denpyou_status in (" & String.Join(", ", statuses.Select(Function(status, index) AddParameter("@status" & index, status))) & ")")
    End Sub

    ''' <summary>配送種別で絞り込みます。</summary>
    Private Sub SetPattern(sql As StringBuilder)
        ' A missing pattern or an Id of 0 means no pattern filter.
        If PatternInfo Is Nothing OrElse PatternInfo.Id = 0 Then Return
        AddCondition(sql, "DD.pattern_id = " & AddParameter("@pattern_id", PatternInfo.Id))
    End Sub

    ''' <summary>配送者名 (部分一致) で絞り込みます。</summary>
    Private Sub SetDriverName(sql As StringBuilder)
        If String.IsNullOrEmpty(DriverName) Then Return
        ' The name is wrapped in % so like matches it anywhere in rider_mei, and an order matches
        ' when any of its riders does.
        AddCondition(sql, "exists (select * from d_denpyou_rider DDRD inner join m_rider MRD on MRD.id = DDRD.rider_id " &
                          "where DDRD.denpyou_id = DD.id and MRD.rider_mei like " & AddParameter("@driver_name", "%" & DriverName & "%") & ")")
    End Sub

    ''' <summary>配送者コードで絞り込みます。</summary>
    Private Sub SetDriverCode(sql As StringBuilder)
        If String.IsNullOrEmpty(DriverCode) Then Return
        ' Unlike the name filter, the rider code must match exactly.
        AddCondition(sql, "exists (select * from d_denpyou_rider DDRC inner join m_rider MRC on MRC.id = DDRC.rider_id " &
                          "where DDRC.denpyou_id = DD.id and MRC.rider_code = " & AddParameter("@driver_code", DriverCode) & ")")
    End Sub

    ''' <summary>登録したオペレーターで絞り込みます。</summary>
    Private Sub SetOperatorId(sql As StringBuilder)
        ' OperatorId 0 means no operator filter.
        If OperatorId = 0 Then Return
        AddCondition(sql, "DD.regist_operator_id = " & AddParameter("@operator_id", OperatorId))
    End Sub

#End Region

End Class
