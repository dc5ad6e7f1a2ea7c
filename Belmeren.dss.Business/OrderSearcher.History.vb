' Builds the order-history list. Inside one RepeatableRead transaction it calls CreateOrders, then
' loads orders, order customers, stop counts, stop-at details and prices into DataTables. After
' the connection closes, the tables are joined in memory on their first column, filtered by the
' Condition methods, sorted, grouped and projected into OrderRow objects keyed by 伝票ID. SetStopats
' then adds stop data to those rows before they are wrapped in an ObservableCollection. A MySQL
' error whose message mentions a timeout shows a warning and yields an empty collection; other
' MySQL errors propagate.
Imports System.Collections.ObjectModel
Imports Belmeren.Database
Imports Belmeren.dss.Forms

Partial Public NotInheritable Class OrderSearcher


    ''' <summary>
    ''' 履歴情報
    ''' </summary>
    Public Function GetHistoryCollection1() As ObservableCollection(Of OrderRow)
        ' Starts empty and is replaced only once the whole pipeline succeeds, so a handled timeout
        ' returns this empty collection.
        Dim ret = New ObservableCollection(Of OrderRow)
        ' The tables are declared outside the Try and start as Nothing so the Finally block
        ' further down can still reach them after the Using block has closed the connection.
        Dim Orders As DataTable = Nothing
        Dim OrderCustomers As DataTable = Nothing
        Dim OrderStopats As DataTable = Nothing
        Dim Prices As DataTable = Nothing
        Dim StopatCounts As DataTable = Nothing
        Try
            ' Holds the largest per-order stop count, e.g. counts of 2 and 5 give 5; it stays 0
            ' when no order has a count row.
            Dim StopatCount As Integer
            ' The Using block disposes the connection as soon as all reads are done; everything
            ' after it works only on the in-memory DataTables.
            Using mysql = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                ' Every read below runs inside this one transaction, so with RepeatableRead the
                ' tables are read from the same consistent view.
                mysql.BeginTransaction(IsolationLevel.RepeatableRead)

                ' Orders作成
                CreateOrders(mysql, True)
                ' Runs after CreateOrders on the same connection and transaction, so this read
                ' comes after that call.
                Orders = GetOrders(mysql)
                ' Column 0 carries the order key for the joins and column 2 the role code that
                ' splits these rows into four sets further down.
                OrderCustomers = GetOrderCustomersFromCodeAndType(mysql)

                StopatCount = 0

                ' Orders is passed in so the counts are produced for those orders; column 0 is the
                ' order key and column 1 the count.
                StopatCounts = GetOrderStopatCounts(mysql, Orders)

                ' Max throws InvalidOperationException on an empty sequence, so it is only taken
                ' when at least one count row exists.
                If StopatCounts.AsEnumerable.Any Then
                    StopatCount = StopatCounts.AsEnumerable.Select(Function(row) row.ToInt32(1)).Max
                End If
                ' The largest count is passed so the stop-at query is sized to the busiest order,
                ' e.g. 5 when the biggest order has five stops.
                OrderStopats = GetOrderStopAt(mysql, StopatCount)

                ' 料金
                Prices = GetPrices(mysql)

            End Using

            ' The inner Try covers only the in-memory work, so its Finally runs once the tables
            ' are filled, and also when the join or SetStopats throws.
            Try
                ' OrderCustomers is split by the value in column 2: -1, 0, 19 and -9999 each give
                ' one of the four customer sets joined below.
                Dim fromClients = OrderCustomers.AsEnumerable.Where(Function(row) row.ToInt32(2) = -1)
                Dim receiptClients = OrderCustomers.AsEnumerable.Where(Function(row) row.ToInt32(2) = 0)
                Dim deliverClients = OrderCustomers.AsEnumerable.Where(Function(row) row.ToInt32(2) = 19)
                Dim accountClients = OrderCustomers.AsEnumerable.Where(Function(row) row.ToInt32(2) = -9999)

                ' 売上
                Dim fullOrders = From order In Orders.AsEnumerable
                      Join client In fromClients On order(0) Equals client(0)
                      Join receipt In receiptClients On order(0) Equals receipt(0)
                      Join deliver In deliverClients On order(0) Equals deliver(0)
                      Join account In accountClients On order(0) Equals account(0)
                      Join price In Prices.AsEnumerable On order(0) Equals price(0)
                      Join stopat In StopatCounts.AsEnumerable On order(0) Equals stopat(0)
                   Where ConditionCompanyCode(account) _
                     AndAlso ConditionCustomerKana(client, receipt, deliver, account) _
                     AndAlso ConditionCustomerName(client, receipt, deliver, account) _
                     AndAlso ConditionCustomerTelephone(client, receipt, deliver, account)

                ' The query is deferred: the joins, filters, sort and grouping run only when
                ' ToDictionary enumerates them, which is why the DataTables are reset in Finally
                ' and not before. These are inner joins, so an order lacking any of the four
                ' customer rows, a price row or a stop-count row drops out of the history.
                Dim orders1 = fullOrders

                ' 並び順は登録日時降順
                Dim orders2 = From item In orders1 Order By item.order("登録日時") Descending, item.order(0) Descending, item.order("denpyou_code")

                ' Tuples that agree on every key value fall into one group, and any field not in
                ' the key is read from a.g.First. Grouping keeps each group's elements in the
                ' sorted order, so First is the tuple that sorts first by 登録日時 descending, then
                ' column 0 descending, then denpyou_code.
                Dim orders3 = From item In orders2
                      Group By 伝票種別 = item.order("denpyou_type"),
                          支払方法 = item.order("payment_type"),
                          配送種別ID = item.order("pattern_id"),
                          配送種別名 = item.order("pattern_name"),
                          依頼主名 = item.client("kokyaku_mei"),
                          依頼主住所 = item.client("juusho"),
                          依頼主都道府県ID = item.client("juusho1_id"),
                          依頼主住所2 = item.client("juusho2"),
                          依頼主住所3 = item.client("juusho3"),
                          依頼主支店名 = item.client("shiten_mei"),
                          依頼主部署名 = item.client("busho_mei"),
                          荷受先名 = item.receipt("kokyaku_mei"),
                          荷受先住所 = item.receipt("juusho"),
                          荷受先都道府県ID = item.receipt("juusho1_id"),
                          荷受先住所2 = item.receipt("juusho2"),
                          荷受先住所3 = item.receipt("juusho3"),
                          荷受先支店名 = item.receipt("shiten_mei"),
                          荷受先部署名 = item.receipt("busho_mei"),
                          荷届先名 = item.deliver("kokyaku_mei"),
                          荷届先住所 = item.deliver("juusho"),
                          荷届先都道府県ID = item.deliver("juusho1_id"),
                          荷届先住所2 = item.deliver("juusho2"),
                          荷届先住所3 = item.deliver("juusho3"),
                          荷届先支店名 = item.deliver("shiten_mei"),
                          荷届先部署名 = item.deliver("busho_mei"),
                          請求先名 = item.account("kokyaku_mei"),
                          請求先住所 = item.account("juusho"),
                          請求先都道府県ID = item.account("juusho1_id"),
                          請求先住所2 = item.account("juusho2"),
                          請求先住所3 = item.account("juusho3"),
                          請求先支店名 = item.account("shiten_mei"),
                          請求先部署名 = item.account("busho_mei"),
                          立寄件数 = item.price("立寄件数")
                      Into g = Group

                ' Grouped key values are converted with ToString, except the IDs 配送種別ID, the
                ' 都道府県ID fields and 立寄件数, which are assigned as the key objects. ToDictionary
                ' throws ArgumentException if two rows left after Distinct share a 伝票ID.
                Dim ms = orders3.Select(Function(a) New OrderRow With {
                                            .登録日時 = a.g.First.order.ToDateTime("登録日時"),
                                            .伝票ID = a.g.First.order.ToInt32("denpyou_id"),
                                            .伝票番号 = a.g.First.order("denpyou_code").ToString,
                                            .伝票種別 = a.伝票種別.ToString,
                                            .配送種別ID = a.配送種別ID,
                                            .配送種別 = a.配送種別名.ToString,
                                            .配送状態ID = a.g.First.order.ToInt32("denpyou_status_id"),
                                            .定期便名 = a.g.First.order("regular_name").ToString,
                                            .Origin営業所 = a.g.First.order.ToInt32("営業所ID"),
                                            .支払方法 = a.支払方法.ToString,
                                            .Origin伝票備考 = a.g.First.order("伝票備考").ToString,
                                            .Origin請求備考 = a.g.First.order("請求備考").ToString,
                                            .キャンセルフラグ = a.g.First.order.ToBool("cancel_flg"),
                                            .ドライバー通知フラグ = a.g.First.order.ToBool("rider_tsuuchi_flg"),
                                            .依頼主ID = a.g.First.client.ToInt32("kokyaku_id"),
                                            .依頼主コード = a.g.First.client("kokyaku_code").ToString,
                                            .依頼主名 = a.依頼主名.ToString,
                                            .依頼主名カナ = a.g.First.client("kokyaku_mei_kana").ToString,
                                            .依頼主電話番号 = a.g.First.client("tel").ToString,
                                            .依頼主住所 = a.依頼主住所.ToString,
                                            .依頼主都道府県ID = a.依頼主都道府県ID,
                                            .依頼主住所2 = a.依頼主住所2.ToString,
                                            .依頼主住所3 = a.依頼主住所3.ToString,
                                            .依頼主支店名 = a.依頼主支店名.ToString,
                                            .依頼主部署名 = a.依頼主部署名.ToString,
                                            .依頼主担当者名 = a.g.First.client("tantousha_mei").ToString,
                                            .依頼主備考 = a.g.First.client("bikou").ToString,
                                            .荷受先ID = a.g.First.receipt.ToInt32("kokyaku_id"),
                                            .荷受先コード = a.g.First.receipt("kokyaku_code").ToString,
                                            .荷受先名 = a.荷受先名.ToString,
                                            .荷受先名カナ = a.g.First.receipt("kokyaku_mei_kana").ToString,
                                            .荷受先電話番号 = a.g.First.receipt("tel").ToString,
                                            .荷受先住所 = a.荷受先住所.ToString,
                                            .荷受先都道府県ID = a.荷受先都道府県ID,
                                            .荷受先住所2 = a.荷受先住所2.ToString,
                                            .荷受先住所3 = a.荷受先住所3.ToString,
                                            .荷受先支店名 = a.荷受先支店名.ToString,
                                            .荷受先部署名 = a.荷受先部署名.ToString,
                                            .荷受先担当者名 = a.g.First.receipt("tantousha_mei").ToString,
                                            .荷受先備考 = a.g.First.receipt("bikou").ToString,
                                            .荷届先ID = a.g.First.deliver.ToInt32("kokyaku_id"),
                                            .荷届先コード = a.g.First.deliver("kokyaku_code").ToString,
                                            .荷届先名 = a.荷届先名.ToString,
                                            .荷届先名カナ = a.g.First.deliver("kokyaku_mei_kana").ToString,
                                            .荷届先電話番号 = a.g.First.deliver("tel").ToString,
                                            .荷届先住所 = a.荷届先住所.ToString,
                                            .荷届先都道府県ID = a.荷届先都道府県ID,
                                            .荷届先住所2 = a.荷届先住所2.ToString,
                                            .荷届先住所3 = a.荷届先住所3.ToString,
                                            .荷届先支店名 = a.荷届先支店名.ToString,
                                            .荷届先部署名 = a.荷届先部署名.ToString,
                                            .荷届先担当者名 = a.g.First.deliver("tantousha_mei").ToString,
                                            .荷届先備考 = a.g.First.deliver("bikou").ToString,
                                            .請求先ID = a.g.First.account.ToInt32("kokyaku_id"),
                                            .請求先コード = a.g.First.account("kokyaku_code").ToString,
                                            .請求先名 = a.請求先名.ToString,
                                            .請求先名カナ = a.g.First.account("kokyaku_mei_kana").ToString,
                                            .請求先電話番号 = a.g.First.account("tel").ToString,
                                            .請求先住所 = a.請求先住所.ToString,
                                            .請求先都道府県ID = a.請求先都道府県ID,
                                            .請求先住所2 = a.請求先住所2.ToString,
                                            .請求先住所3 = a.請求先住所3.ToString,
                                            .請求先支店名 = a.請求先支店名.ToString,
                                            .請求先部署名 = a.請求先部署名.ToString,
                                            .請求先担当者名 = a.g.First.account("tantousha_mei").ToString,
                                            .請求先備考 = a.g.First.account("bikou").ToString,
                                            .立寄件数 = a.立寄件数,
                                            .距離 = a.g.First.price.ToInt32("距離"),
                                            .基本料金 = a.g.First.price.ToDecimal("基本料金"),
                                            .Origin割増料金 = a.g.First.price.ToDecimal("割増料金"),
                                            .Origin規格外料金 = a.g.First.price.ToDecimal("規格外料金"),
                                            .立寄料金 = a.g.First.price.ToDecimal("立寄料金"),
                                            .荷待料金 = a.g.First.price.ToDecimal("荷待料金"),
                                            .代行手数料 = a.g.First.price.ToDecimal("代行手数料"),
                                            .荷扱料金 = a.g.First.price.ToDecimal("荷扱料金"),
                                            .宵積保管料 = a.g.First.price.ToDecimal("宵積保管料"),
                                            .助手料金 = a.g.First.price.ToDecimal("助手料金"),
                                            .付加料金 = a.g.First.price.ToDecimal("付加料金"),
                                            .高速料金_売上 = a.g.First.price.ToDecimal("高速料金(売上)"),
                                            .その他料金 = a.g.First.price.ToDecimal("その他料金"),
                                            .顧客値引 = a.g.First.price.ToDecimal("顧客値引"),
                                            .キャンセル料金 = a.g.First.price.ToDecimal("キャンセル料金"),
                                            .常駐便超過料金_時間 = a.g.First.price.ToDecimal("常駐便超過料金_時間"),
                                            .常駐便超過料金_距離 = a.g.First.price.ToDecimal("常駐便超過料金_距離"),
                                            .常駐便一便金額 = a.g.First.price.ToDecimal("常駐便一便金額"),
                                            .常駐便月極金額 = a.g.First.price.ToDecimal("常駐便月極金額"),
                                            .発送料金_立替 = a.g.First.price.ToDecimal("発送料金(立替)"),
                                            .現地配達料_立替 = a.g.First.price.ToDecimal("現地配達料(立替)"),
                                            .高速料金_立替 = a.g.First.price.ToDecimal("高速料金(立替)"),
                                            .交通宿泊費_立替 = a.g.First.price.ToDecimal("交通宿泊費(立替)"),
                                            .付加料金_立替 = a.g.First.price.ToDecimal("付加料金(立替)"),
                                            .その他料金_立替 = a.g.First.price.ToDecimal("その他料金(立替)"),
                                            .Origin売上小計 = a.g.First.price.ToDecimal("売上小計"),
                                            .Origin消費税 = a.g.First.price.ToDecimal("消費税"),
                                            .Origin立替小計 = a.g.First.price.ToDecimal("立替小計"),
                                            .単体値引 = a.g.First.price.ToDecimal("単体値引"),
                                            .Origin合計 = a.g.First.price.ToDecimal("合計")
                                                   }).Distinct.ToDictionary(Function(o) o.伝票ID)

                ' SetStopats receives the rows keyed by 伝票ID together with StopatCount and the
                ' stop-at table; it runs before the collection is built, so whatever it sets on
                ' these OrderRow objects appears in the result.
                SetStopats(ms, StopatCount, OrderStopats)
                ' The collection is built from the dictionary's values, one OrderRow per 伝票ID.
                ret = New ObservableCollection(Of OrderRow)(ms.Values)
            Finally
                ' DataTable.Reset drops the rows and columns of each table once the result no
                ' longer reads from them.
                Orders.Reset()
                OrderCustomers.Reset()
                Prices.Reset()
                ' OrderStopats is checked for Nothing before Reset, unlike the three tables above
                ' it.
                If OrderStopats IsNot Nothing Then
                    OrderStopats.Reset()
                End If
            End Try
        Catch ex As MySql.Data.MySqlClient.MySqlException
            ' Only a MySqlException whose message contains "Timeout", compared case-sensitively,
            ' is handled here; the user is told the network is busy and asked to search again
            ' later.
            If ex.Message.Contains("Timeout") Then
                ' vbCrLf splits the message over two lines, and the call blocks until the user
                ' presses OK.
                System.Windows.MessageBox.Show(String.Format("ネットワークが混雑しております。{0}恐れ入りますが、しばらく経ってから再度検索してみてください。", vbCrLf), "サーバー状況", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Exclamation)
            Else
                ' Throw with no argument rethrows every other MySqlException with its original
                ' stack trace; other exception types are not caught here at all.
                Throw
            End If
        End Try

        ' Returns the built collection, or the empty one from the start when a timeout was
        ' handled.
        Return ret
    End Function

End Class
