' Holds one transport order as a bindable model in which most setters store a backing field and
' raise a property-changed notification so a bound view refreshes. Base weight and base price are
' not stored; they are read from the charge table on demand. CreateRegularOrder builds a filled-in
' order from a regular-run record using one query plus customer, stop and charge lookups. The
' register and update methods hand the order itself to a SpotOrderRegister and repeat the call
' while it fails with a deadlock. Clear resets most fields directly, so bound views are not told
' of most of those changes.
Imports System.Collections.ObjectModel
Imports System.Text
Imports Belmeren.dss.Business
Imports Belmeren.dss.Map
Imports Belmeren.Database
Imports Belmeren.Mivetia.Common
Imports SlipTypes = Belmeren.dss.Business.SlipTypes

''' <summary>
''' 運送オーダ
''' </summary>
Public NotInheritable Class SpotOrder
    Inherits Livet.NotificationObject

    ''' <summary>
    ''' The constructor replaces the field initializer's 15 with the factory's bit flag and starts
    ''' every new order as Accepted. Clear repeats both steps, so a cleared order matches a new one
    ''' on these two values.
    ''' </summary>
    Public Sub New()
        RouteConfig = RouteConfigFactory.Create.ToBitFlag
        Status = SlipStatus.Accepted
    End Sub

    ''' <summary>
    ''' 請求先情報
    ''' </summary>
    Public Property Account As Customer
        Get
            Return _Account
        End Get
        Set(ByVal value As Customer)
            ' Setters like this one have no equality check, so assigning the same Customer again
            ' still raises a notification.
            _Account = value
            RaisePropertyChanged("Account")
        End Set
    End Property
    Private _Account As Customer

    ''' <summary>
    ''' 請求日
    ''' </summary>
    Public Property AccountDate As Date?
        Get
            Return _AccountDate
        End Get
        Set(ByVal value As Date?)
            ' A lifted comparison with Nothing on either side gives Nothing, which
            ' GetValueOrDefault turns into False. The value is therefore stored and notified
            ' whenever either side is Nothing, even when setting Nothing over Nothing. Only two
            ' equal dates skip the update.
            If Not (_AccountDate = value).GetValueOrDefault() Then
                _AccountDate = value
                RaisePropertyChanged("AccountDate")
            End If
        End Set
    End Property
    Private _AccountDate As Date?

    ''' <summary>
    ''' 請求先
    ''' </summary>
    Public Property AccountInfo As Account
        Get
            Return _AccountInfo
        End Get
        Set(ByVal value As Account)
            _AccountInfo = value
            RaisePropertyChanged("AccountInfo")
        End Set
    End Property
    Private _AccountInfo As Account

    ''' <summary>
    ''' 請求備考
    ''' </summary>
    Public Property AccountNote As String
        Get
            ' Nothing is reported as an empty string, so readers never see Nothing here. The field
            ' starts as "" but the setter can still store Nothing.
            If _AccountNote Is Nothing Then
                Return ""
            Else
                Return _AccountNote
            End If
        End Get
        Set(ByVal value As String)
            _AccountNote = value
            RaisePropertyChanged("AccountNote")
        End Set
    End Property
    Private _AccountNote As String = ""

    ''' <summary>
    ''' 請求先区分
    ''' </summary>
    Public Property AccountType As AccountStatus
        Get
            Return _AccountType
        End Get
        Set(ByVal value As AccountStatus)
            _AccountType = value
            RaisePropertyChanged("AccountType")
        End Set
    End Property
    ''' <summary>
    ''' Starts as Client, the same value Clear restores.
    ''' </summary>
    Private _AccountType As AccountStatus = AccountStatus.Client

    ''' <summary>
    ''' 基本重量
    ''' </summary>
    Public ReadOnly Property BaseCount As Decimal
        Get
            ' The weight comes from the charge table, not a field: the first row whose
            ' ryoukin_kubun_id is 1 supplies its unit_size. A null table, an empty table or no
            ' such row all give 0. Setting ChargeTable raises only ChargeTable, so a bound view is
            ' not told that this value changed.
            If ChargeTable Is Nothing Then
                Return 0
            ElseIf ChargeTable.Rows.Count = 0 Then
                Return 0
            Else
                ' Each row's id goes through CByte before the comparison. If several rows match,
                ' First takes whichever comes first in table order.
                Dim list = ChargeTable.AsEnumerable().Where(Function(row) CByte(row("ryoukin_kubun_id")) = 1).Select(Function(row) row.ToDecimal("unit_size"))
                If list.Any Then
                    Return list.First
                Else
                    Return 0
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' 基本料金額
    ''' </summary>
    Public ReadOnly Property BasePrice As Decimal
        Get
            ' Reads the price column of the same first kubun-1 row that BaseCount uses, with the
            ' same three cases that give 0.
            If ChargeTable Is Nothing Then
                Return 0
            ElseIf ChargeTable.Rows.Count = 0 Then
                Return 0
            Else
                Dim list = ChargeTable.AsEnumerable().Where(Function(row) CByte(row("ryoukin_kubun_id")) = 1).Select(Function(row) row.ToDecimal("price"))
                If list.Any Then
                    Return list.First
                Else
                    Return 0
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' 拠点コード
    ''' </summary>
    Public Property BranchId As Integer
        Get
            Return _BranchId
        End Get
        Set(ByVal value As Integer)
            ' Unlike most setters here, an equal value is skipped and raises nothing.
            If _BranchId <> value Then
                _BranchId = value
                RaisePropertyChanged("BranchId")
            End If
        End Set
    End Property
    Private _BranchId As Integer

    ''' <summary>
    ''' 車番１
    ''' </summary>
    Public Property CarNumber As String
        Get
            ' As with the notes, Nothing reads as "".
            If _CarNumber Is Nothing Then
                Return ""
            Else
                Return _CarNumber
            End If
        End Get
        Set(ByVal value As String)
            ' The check compares the raw field, not the getter. Setting "" while the field is
            ' Nothing therefore counts as a change and raises CarNumber, even though the getter
            ' returns "" both times.
            If Not Object.Equals(_CarNumber, value) Then
                _CarNumber = value
                RaisePropertyChanged("CarNumber")
            End If
        End Set
    End Property
    Private _CarNumber As String

    ''' <summary>
    ''' 車番２
    ''' </summary>
    Public Property CarNumber2 As String
        Get
            If _CarNumber2 Is Nothing Then
                Return ""
            Else
                Return _CarNumber2
            End If
        End Get
        Set(ByVal value As String)
            If Not Object.Equals(_CarNumber2, value) Then
                _CarNumber2 = value
                RaisePropertyChanged("CarNumber2")
            End If
        End Set
    End Property
    Private _CarNumber2 As String

    ''' <summary>
    ''' 料金パターン表
    ''' </summary>
    Public Property ChargeTable As DataTable
        Get
            Return _ChargeTable
        End Get
        Set(ByVal value As DataTable)
            ' Replacing the table is the only way BaseCount and BasePrice change here. Editing
            ' rows inside the current table raises nothing from this class.
            _ChargeTable = value
            RaisePropertyChanged("ChargeTable")
        End Set
    End Property
    Private _ChargeTable As DataTable

    ''' <summary>
    ''' 依頼主
    ''' </summary>
    Public Property Client As Customer
        Get
            Return _Client
        End Get
        Set(ByVal value As Customer)
            _Client = value
            RaisePropertyChanged("Client")
        End Set
    End Property
    Private _Client As Customer

    ''' <summary>
    ''' カスタムオプションアイテム
    ''' </summary>
    Public Property CustomOption As CustomOption
        Get
            Return _CustomOption
        End Get
        Set(ByVal value As CustomOption)
            _CustomOption = value
            RaisePropertyChanged("CustomOption")
        End Set
    End Property
    ''' <summary>
    ''' Created at construction so Clear can empty it in place. If a caller sets Nothing, Clear
    ''' skips it through the null-conditional call.
    ''' </summary>
    Private _CustomOption As CustomOption = New CustomOption

    ''' <summary>
    ''' 企業参照用コード
    ''' </summary>
    Public Property Code As String
        Get
            If _Code Is Nothing Then
                Return ""
            Else
                Return _Code
            End If
        End Get
        Set(ByVal value As String)
            _Code = value
            RaisePropertyChanged("Code")
        End Set
    End Property
    Private _Code As String

    ''' <summary>
    ''' 配達先(荷届け先)
    ''' </summary>
    Public Property Deliver As Customer
        Get
            Return _Deliver
        End Get
        Set(ByVal value As Customer)
            _Deliver = value
            RaisePropertyChanged("Deliver")
        End Set
    End Property
    Private _Deliver As Customer

    ''' <summary>
    ''' 配達ドライバーおよび配達などの情報リスト
    ''' </summary>
    Public Property DriverDeliveries As IEnumerable(Of DriverDelivery)
        Get
            Return _DriverDeliveries
        End Get
        Set(ByVal value As IEnumerable(Of DriverDelivery))
            ' Object.Equals defers to the instance's own Equals, so whether a new sequence with
            ' the same items counts as a change depends on its runtime type.
            If Not Object.Equals(_DriverDeliveries, value) Then
                _DriverDeliveries = value
                RaisePropertyChanged("DriverDeliveries")
            End If
        End Set
    End Property
    Private _DriverDeliveries As IEnumerable(Of DriverDelivery)

    ''' <summary>
    ''' ドライバー名
    ''' </summary>
    Public Property DriverName As String

    ''' <summary>
    ''' 配達ドライバー金額
    ''' </summary>
    Public Property DriverPrice As Decimal

    ''' <summary>
    ''' 配送案内先
    ''' </summary>
    Public Property Drivers As OrderDrivers

    ''' <summary>
    ''' 配達先・予約情報
    ''' </summary>
    Public Property DeliverScheduler As Scheduler
        Get
            Return _DeliverScheduler
        End Get
        Set(ByVal value As Scheduler)
            _DeliverScheduler = value
            RaisePropertyChanged("DeliverScheduler")
        End Set
    End Property
    Private _DeliverScheduler As Scheduler

    ''' <summary>
    ''' 宅配
    ''' </summary>
    Public Property HomeDeliveries As ObservableCollection(Of HomeDelivery)
        Get
            Return _HomeDeliveries
        End Get
        Set(ByVal value As ObservableCollection(Of HomeDelivery))
            ' ObservableCollection does not override Equals, so only a different instance raises
            ' HomeDeliveries. Adding items to the current collection is reported by the collection
            ' itself.
            If Not Object.Equals(_HomeDeliveries, value) Then
                _HomeDeliveries = value
                RaisePropertyChanged("HomeDeliveries")
            End If
        End Set
    End Property
    Private _HomeDeliveries As ObservableCollection(Of HomeDelivery)

    Public Property IsChecked As Boolean
        Get
            Return _IsChecked

        End Get
        Set(ByVal value As Boolean)
            ' An equal value exits before anything is stored or raised.
            If _IsChecked = value Then Exit Property

            _IsChecked = value
            ' Only orders with no OrderId can stay checked. With OrderId 5, setting True stores
            ' True, then resets it to False, and the notification still fires with the value
            ' unchanged. The check reads the id at the time of the set, so an order that gains an
            ' id later keeps an earlier check until the next set.
            If _OrderId <> 0 Then _IsChecked = False
            RaisePropertyChanged("IsChecked")

        End Set
    End Property
    Private _IsChecked As Boolean

    ''' <summary>
    ''' ドライバーへの通知フラグ
    ''' </summary>
    Public Property IsDriverNotice As Boolean
        Get
            Return _IsDriverNotice
        End Get
        Set(ByVal value As Boolean)
            _IsDriverNotice = value
            RaisePropertyChanged("IsDriverNotice")
        End Set
    End Property
    Private _IsDriverNotice As Boolean

    Public Property OrderId As Integer
        Get
            Return _OrderId
        End Get
        Set(ByVal value As Integer)
            ' No equality check here, and changing the id does not re-evaluate IsChecked.
            _OrderId = value
            RaisePropertyChanged("OrderId")
        End Set
    End Property
    Private _OrderId As Integer

    ''' <summary>
    ''' 運送オーダー備考
    ''' </summary>
    Public Property OrderNote As String
        Get
            If _OrderNote Is Nothing Then
                Return ""
            Else
                Return _OrderNote
            End If
        End Get
        Set(ByVal value As String)
            _OrderNote = value
            RaisePropertyChanged("OrderNote")
        End Set
    End Property
    Private _OrderNote As String = ""

    ''' <summary>
    ''' 料金パターンid
    ''' </summary>
    Public Property PatternId As Integer
        Get
            ' CreateRegularOrder fills this from the record's pattern_id, which the query turns
            ' into 0 when it is null.
            Return _PatternId
        End Get
        Set(ByVal value As Integer)
            _PatternId = value
            RaisePropertyChanged("PatternId")
        End Set
    End Property
    Private _PatternId As Integer

    ''' <summary>
    ''' 支払方法
    ''' </summary>
    Public Property PaymentWay As PaymentWay
        Get
            Return _PaymentWay
        End Get
        Set(ByVal value As PaymentWay)
            _PaymentWay = value
            RaisePropertyChanged("PaymentWay")
        End Set
    End Property
    ''' <summary>
    ''' Cash is the default for a new order and the value Clear restores. CreateRegularOrder
    ''' overrides it with MonthlyCharge.
    ''' </summary>
    Private _PaymentWay As PaymentWay = PaymentWay.Cash

    ''' <summary>
    ''' タグ
    ''' </summary>
    Public Property PriceOptions As ObservableCollection(Of PriceOption)
        Get
            Return _PriceOptions
        End Get
        Set(ByVal value As ObservableCollection(Of PriceOption))
            ' As with HomeDeliveries, only a new instance raises PriceOptions. Clear empties the
            ' existing collection instead of replacing it.
            If Not Object.Equals(_PriceOptions, value) Then
                _PriceOptions = value
                RaisePropertyChanged("PriceOptions")
            End If
        End Set
    End Property
    Private _PriceOptions As ObservableCollection(Of PriceOption)

    ''' <summary>
    ''' 荷受け
    ''' </summary>
    Public Property Receipt As Customer
        Get
            Return _Receipt
        End Get
        Set(ByVal value As Customer)
            _Receipt = value
            RaisePropertyChanged("Receipt")
        End Set
    End Property
    Private _Receipt As Customer

    ''' <summary>
    ''' 荷受け予約情報
    ''' </summary>
    Public Property ReceiptScheduler As Scheduler
        Get
            Return _ReceiptScheduler
        End Get
        Set(ByVal value As Scheduler)
            _ReceiptScheduler = value
            RaisePropertyChanged("ReceiptScheduler")
        End Set
    End Property
    Private _ReceiptScheduler As Scheduler

    ''' <summary>
    ''' 定期型番Id
    ''' </summary>
    Public Property RegularId As Integer
        Get
            Return _RegularId
        End Get
        Set(ByVal value As Integer)
            _RegularId = value
            RaisePropertyChanged("RegularId")
        End Set
    End Property
    ''' <summary>
    ''' CreateRegularOrder sets this to the id it loaded from, and Clear leaves it as it is.
    ''' </summary>
    Private _RegularId As Integer

    ''' <summary>
    ''' 配達予約希望日
    ''' </summary>
    Public Property ReserveDate As Date?
        Get
            Return _ReserveDate
        End Get
        Set(ByVal value As Date?)
            ' Unlike AccountDate there is no equality check, so every assignment raises.
            _ReserveDate = value
            RaisePropertyChanged("ReserveDate")
        End Set
    End Property
    Private _ReserveDate As Date? = Nothing

    ''' <summary>
    ''' ルート設定
    ''' </summary>
    Public Property RouteConfig As Integer
        Get
            Return _RouteConfig
        End Get
        Set(ByVal value As Integer)
            _RouteConfig = value
            RaisePropertyChanged("RouteConfig")
        End Set
    End Property
    ''' <summary>
    ''' The constructor overwrites this 15 with the factory's bit flag before the new object is
    ''' returned, so callers never read the initializer value.
    ''' </summary>
    Private _RouteConfig As Integer = 15

    ''' <summary>
    ''' 表示上の行番号
    ''' </summary>
    Public Property RowNumber As Integer
        Get
            Return _RowNumber
        End Get
        Set(ByVal value As Integer)
            ' The only settable property with no notification: a changed row number is stored
            ' silently, and Clear does not reset it.
            If _RowNumber <> value Then
                _RowNumber = value
            End If
        End Set
    End Property

    Private _RowNumber As Integer

    ''' <summary>
    ''' 種別
    ''' </summary>
    Public Property SlipType As SlipTypes
        Get
            Return _SlipType
        End Get
        Set(value As SlipTypes)
            ' Object.Equals boxes both enum values and compares them by value, so reassigning the
            ' same slip type raises nothing.
            If Not Object.Equals(_SlipType, value) Then
                _SlipType = value
                RaisePropertyChanged("SlipType")
            End If
        End Set
    End Property
    Private _SlipType As SlipTypes

    ''' <summary>
    ''' ステータス
    ''' </summary>
    Public Property Status As SlipStatus
        Get
            Return _Status
        End Get
        Set(value As SlipStatus)
            If Not Object.Equals(_Status, value) Then
                _Status = value
                RaisePropertyChanged("Status")
            End If
        End Set
    End Property
    Private _Status As SlipStatus

    ''' <summary>
    ''' 寄り先
    ''' </summary>
    Public Property StopAtTable As DataTable
        Get
            ' CreateRegularOrder fills this from the stop-at query, run on the same connection as
            ' the customer lookups.
            Return _StopatTable
        End Get
        Set(ByVal value As DataTable)
            _StopatTable = value
            RaisePropertyChanged("StopAtTable")
        End Set
    End Property
    Private _StopatTable As DataTable

    Public Property Tag1 As Boolean
        Get
            Return _Tag1
        End Get
        Set(value As Boolean)
            ' Uses the same boxed comparison as Status. Clear sets only Tag1 through its setter,
            ' so only Tag1 can raise when cleared, while Tag2 to Tag4 change silently.
            If Not Object.Equals(_Tag1, value) Then
                _Tag1 = value
                RaisePropertyChanged("Tag1")
            End If
        End Set
    End Property
    Private _Tag1 As Boolean

    Public Property Tag2 As Boolean
        Get
            Return _Tag2
        End Get
        Set(value As Boolean)
            If Not Object.Equals(_Tag2, value) Then
                _Tag2 = value
                RaisePropertyChanged("Tag2")
            End If
        End Set
    End Property
    Private _Tag2 As Boolean

    Public Property Tag3 As Boolean
        Get
            Return _Tag3
        End Get
        Set(value As Boolean)
            If Not Object.Equals(_Tag3, value) Then
                _Tag3 = value
                RaisePropertyChanged("Tag3")
            End If
        End Set
    End Property
    Private _Tag3 As Boolean

    Public Property Tag4 As Boolean
        Get
            Return _Tag4
        End Get
        Set(value As Boolean)
            If Not Object.Equals(_Tag4, value) Then
                _Tag4 = value
                RaisePropertyChanged("Tag4")
            End If
        End Set
    End Property
    Private _Tag4 As Boolean

    Public Property UpdateDate As Date?
        Get
            Return _UpdateDate
        End Get
        Set(ByVal value As Date?)
            ' Uses the same lifted comparison as AccountDate, so Nothing on either side always
            ' stores and notifies.
            If Not (_UpdateDate = value).GetValueOrDefault() Then
                _UpdateDate = value
                RaisePropertyChanged("UpdateDate")
            End If
        End Set
    End Property
    Private _UpdateDate As Date?

    ''' <summary>
    ''' オーダ内容を初期化します
    ''' </summary>
    Public Sub Clear()
        ' Most fields are written directly, so no notifications fire for them; only
        ' IsDriverNotice, Status and Tag1 go through their setters. Status raises only if it was
        ' not already Accepted, while IsDriverNotice always raises. SlipType, HomeDeliveries,
        ' DriverDeliveries, Drivers, DriverPrice, RegularId, both car numbers, RowNumber and
        ' IsChecked keep their values.
        Me._Account = Nothing
        Me._AccountDate = Nothing
        Me._AccountNote = ""
        Me._AccountType = AccountStatus.Client
        ' Nothing assigned to an Integer field stores 0, as with OrderId and PatternId below. Tag2
        ' to Tag4 likewise become False.
        Me._BranchId = Nothing
        Me._ChargeTable = Nothing
        Me._Client = Nothing
        Me._Code = ""
        Me._Deliver = Nothing
        Me._DeliverScheduler = Nothing
        Me._DriverName = ""
        ' With the id back to 0, IsChecked can be set True again.
        Me._OrderId = Nothing
        Me._OrderNote = ""
        Me._PatternId = Nothing
        Me._PaymentWay = PaymentWay.Cash
        ' The collection is emptied in place rather than replaced, so a view bound to it sees the
        ' removals through its collection events. A collection that is Nothing stays Nothing.
        Me._PriceOptions?.Clear()
        Me._Receipt = Nothing
        Me._ReceiptScheduler = Nothing
        Me._ReserveDate = Nothing
        ' This goes through the setter, so it always raises. A cleared order ends with notice on,
        ' while a new one starts with it off.
        Me.IsDriverNotice = True
        Me._RouteConfig = RouteConfigFactory.Create.ToBitFlag
        Me.Status = SlipStatus.Accepted
        Me._StopatTable = Nothing
        Me.Tag1 = False
        Me._Tag2 = Nothing
        Me._Tag3 = Nothing
        Me._Tag4 = Nothing
        Me._UpdateDate = Nothing
        Me._CustomOption?.Clear()
    End Sub

    ''' <summary>
    ''' 定期便情報
    ''' </summary>
    Public Shared Function CreateRegularOrder(ByVal regularId As Integer) As SpotOrder
        ' Loads a regular-run record and turns it into a new order. The four constants are the
        ' order_no values the query joins on, written back to each Customer so each party keeps
        ' the slot it came from.
        Dim orderInfo = New SpotOrder
        Const customerTypeBilling As Integer = -9999
        Const customerTypeClient As Integer = -1
        Const customerTypeDeliver As Integer = 19
        Const customerTypeReceipt As Integer = 0

        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql,
                System.Reflection.MethodBase.GetCurrentMethod)

        sql.AppendLine("select ")
        sql.AppendLine("	bt.id as teikibin_id, ")
        sql.AppendLine("	coalesce(bt.title, '') as title, ")
        sql.AppendLine("	bt.teikibin_shubetu_id, ")
        sql.AppendLine("	coalesce( bt.pattern_id, 0) as pattern_id, ")
        ' Only a teikibin_shubetu_id of 110 carries the stored price into the order; every other
        ' kind reads 0 here. That price feeds DataTableFactory.CreateRegularCharge below.
        sql.AppendLine("	case when bt.teikibin_shubetu_id = 110 then coalesce(bt.price, 0) else 0 end as price, ")
        sql.AppendLine("	coalesce(bt.rider_price, 0) as rider_price, ")
        sql.AppendLine("	coalesce(bt.discount, 0) as discount,  ")
        sql.AppendLine("	coalesce(bt.rider_tsuuchi_flg, 0) as rider_tsuuchi_flg, ")
        sql.AppendLine("	coalesce(bt.denpyou_bikou, '') as denpyou_bikou, ")
        sql.AppendLine("	coalesce(bt.seikyuu_bikou, '') as seikyuu_bikou, ")
        sql.AppendLine("	 ")
        sql.AppendLine("	-- ----------------------------------- ")
        sql.AppendLine("	-- 依頼主 ")
        sql.AppendLine("	-- ----------------------------------- ")
        ' Client and account are left joins, so when no customer row with their order_no exists
        ' they fall back to the id and contact name stored on the regular-run row.
        sql.AppendLine("	coalesce(client.kokyaku_id,    bt.client_id) as client_id,  ")
        sql.AppendLine("	coalesce(client.tantousha_mei, bt.client_tantousha_mei) as client_tantousha_mei,  ")
        sql.AppendLine("	 ")
        sql.AppendLine("	-- ----------------------------------- ")
        sql.AppendLine("	-- 荷受先 ")
        sql.AppendLine("	-- ----------------------------------- ")
        sql.AppendLine("	receipt.kokyaku_id as receipt_id, ")
        sql.AppendLine("	coalesce(receipt.tantousha_mei, '') as receipt_tantousha_mei,  ")
        sql.AppendLine("	receipt.tachiyori_kubun_id as receipt_tachiyori_kubun_id, ")
        sql.AppendLine("	coalesce(receipt.yotei_time, '') as receipt_yotei_time, ")
        sql.AppendLine("	coalesce(receipt.reserve_flg, 0) as receipt_reserve_flg,	 ")
        sql.AppendLine("	 ")
        sql.AppendLine("	-- ----------------------------------- ")
        sql.AppendLine("	-- 荷届先 ")
        sql.AppendLine("	-- ----------------------------------- ")
        sql.AppendLine("	deliver.kokyaku_id as deliver_id, ")
        sql.AppendLine("	coalesce(deliver.tantousha_mei, '') as deliver_tantousha_mei,  ")
        sql.AppendLine("	deliver.tachiyori_kubun_id as deliver_tachiyori_kubun_id, ")
        sql.AppendLine("	coalesce(deliver.yotei_time, '') as deliver_yotei_time, ")
        sql.AppendLine("	coalesce(deliver.reserve_flg, 0) as deliver_reserve_flg,	 ")
        sql.AppendLine("	 ")
        sql.AppendLine("	-- ----------------------------------- ")
        sql.AppendLine("	-- 請求先 ")
        sql.AppendLine("	-- ----------------------------------- ")
        sql.AppendLine("	coalesce(account.kokyaku_id,    bt.account_id) as account_id, ")
        sql.AppendLine("	coalesce(account.tantousha_mei, bt.account_tantousha_mei) as account_tantousha_mei ")
        sql.AppendLine()
        ' Receipt (order_no 0) and deliver (order_no 19) are inner joins, so a record missing
        ' either returns no row, and so does an unknown regularId.
        sql.AppendLine("from b_teikibin bt   ")
        sql.AppendLine("	inner join b_teikibin_kokyaku receipt ")
        ' regularId is an Integer formatted with d, so only digits and a sign reach the query
        ' text. The id filter sits in the first inner join's condition, which limits the whole
        ' result to that record.
        sql.AppendLine($"		on bt.id = {regularId:d} and receipt.teikibin_id = bt.id and receipt.order_no = 0 ")
        sql.AppendLine("	inner join b_teikibin_kokyaku deliver ")
        sql.AppendLine("		on deliver.teikibin_id = bt.id and deliver.order_no = 19 ")
        sql.AppendLine("	left join b_teikibin_kokyaku client ")
        sql.AppendLine("		on client.teikibin_id = bt.id and client.order_no = -1 ")
        sql.AppendLine("	left join b_teikibin_kokyaku account ")
        sql.AppendLine("		on account.teikibin_id = bt.id and account.order_no = -9999 ")

        Dim dr As DataRow
        Dim account As Customer
        Dim client As Customer
        Dim deliver As Customer
        Dim receipt As Customer
        Dim scheduler As Scheduler
        Dim slipType As SlipTypes
        Dim price As Decimal
        Dim discount As Decimal

        Using command = New MySql.Data.MySqlClient.MySqlCommand(sql.ToString)
            Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                Dim dt As DataTable = db.GetDataTable(command)
                ' Only the first row is used, and with no row Rows(0) throws. The function
                ' therefore needs a record that has both its receipt and deliver rows.
                dr = dt.Rows(0)

                ' All four customers and the stop-at list are loaded on the open connection. The
                ' DataRow stays readable after both Using blocks end because its DataTable lives
                ' in memory.
                account = Customer.Create(db, DataRowExtension.ToInt32(dr, "account_id"))
                client = Customer.Create(db, DataRowExtension.ToInt32(dr, "client_id"))
                deliver = Customer.Create(db, DataRowExtension.ToInt32(dr, "deliver_id"))
                receipt = Customer.Create(db, DataRowExtension.ToInt32(dr, "receipt_id"))
                orderInfo.StopAtTable = db.GetDataTable(RegularSelector.GetRegulerStopAtList(regularId))


            End Using
        End Using

        ' The column value is converted implicitly to SlipTypes. The same id is assigned again to
        ' the SlipType property further down.
        slipType = dr("teikibin_shubetu_id")

        price = DataRowExtension.ToDecimal(dr, "price")
        discount = DataRowExtension.ToDecimal(dr, "discount")
        ' The charge table is built in code from kind, price and discount rather than read from
        ' the pattern. BaseCount and BasePrice on the result therefore come from it.
        orderInfo.ChargeTable = DataTableFactory.CreateRegularCharge(slipType, price, discount)

        ' Each Customer gets its role, the order_no that matches its join slot, and the contact
        ' name the query chose. For client and account, that name may be the regular-run row's
        ' fallback.
        account.CustomerType = CustomerType.Account
        account.OrderNo = customerTypeBilling
        account.Person = dr("account_tantousha_mei").ToString()

        client.CustomerType = CustomerType.Client
        client.OrderNo = customerTypeClient
        client.Person = dr("client_tantousha_mei").ToString()

        deliver.CustomerType = CustomerType.Deliver
        deliver.OrderNo = customerTypeDeliver
        deliver.Person = dr("deliver_tantousha_mei").ToString()

        receipt.CustomerType = CustomerType.Receipt
        receipt.OrderNo = customerTypeReceipt
        receipt.Person = dr("receipt_tantousha_mei").ToString()

        Dim yotei_time As String
        Dim yotei_date As DateTime
        yotei_time = dr("deliver_yotei_time").ToString()
        ' An empty time, which the query returns for a null yotei_time, is taken as today at
        ' midnight. An "HH:mm" parse with no date part gives today's date at that time, the same
        ' day the fallback below uses.
        If yotei_time = "" Then
            yotei_date = DateTime.Today
        ElseIf DateTime.TryParseExact(yotei_time, "HH:mm", System.Globalization.CultureInfo.CurrentCulture,
                System.Globalization.DateTimeStyles.None, yotei_date) = False Then
            ' The fallback takes the first two colon-separated parts. "9:30" becomes today at
            ' 09:30, and "09:30:00" becomes today at 09:30 with the seconds dropped.
            Dim times As String() = yotei_time.Split(System.Convert.ToChar(":"))

            yotei_date = DateTime.Today.Add(
                New TimeSpan(
                    System.Convert.ToInt32(times(0)),
                    System.Convert.ToInt32(times(1)), 0)
            )
        End If
        ' The deliver parse result becomes the deliver scheduler. The reserve flag is read as a
        ' number and is 0 when the column was null, because of the coalesce.
        scheduler = New Scheduler With {
            .ScheduledDate = yotei_date,
            .Reserve = DataRowExtension.ToInt32(dr, "deliver_reserve_flg")
        }

        ' yotei_date is reused here. Every branch overwrites it, so nothing from the deliver time
        ' carries over.
        yotei_time = dr("receipt_yotei_time").ToString()
        If yotei_time = "" Then
            yotei_date = DateTime.Today
        ElseIf DateTime.TryParseExact(yotei_time, "HH:mm", System.Globalization.CultureInfo.CurrentCulture,
                System.Globalization.DateTimeStyles.None, yotei_date) = False Then
            Dim times As String() = yotei_time.Split(System.Convert.ToChar(":"))

            yotei_date = DateTime.Today.Add(
                New TimeSpan(
                    System.Convert.ToInt32(times(0)),
                    System.Convert.ToInt32(times(1)), 0)
            )
        End If
        ' Applies the same parse to the receipt time. For example, a stored "14:00" gives today at
        ' 14:00, and a null gives today at midnight.
        Dim scheduler2 = New Scheduler With {
            .ScheduledDate = yotei_date,
            .Reserve = DataRowExtension.ToInt32(dr, "receipt_reserve_flg")
        }

        orderInfo.Account = account
        orderInfo.Client = client
        orderInfo.Deliver = deliver
        orderInfo.DeliverScheduler = scheduler
        orderInfo.Receipt = receipt
        orderInfo.ReceiptScheduler = scheduler2

        ' These assignments go through setters, so each raises its notification on the new order
        ' before any view is bound to it.
        orderInfo.IsDriverNotice = DataRowExtension.ToBool(dr, "rider_tsuuchi_flg")
        orderInfo.PatternId = DataRowExtension.ToInt32(dr, "pattern_id")
        ' Regular orders are always monthly charged, overriding the Cash default.
        orderInfo.PaymentWay = PaymentWay.MonthlyCharge
        orderInfo.SlipType = DataRowExtension.ToInt32(dr, "teikibin_shubetu_id")
        orderInfo.OrderNote = dr("denpyou_bikou").ToString()
        orderInfo.AccountNote = dr("seikyuu_bikou").ToString()
        orderInfo.RegularId = regularId

        ' DriverPrice is an auto-property, so this assignment raises no notification, unlike the
        ' setters above.
        orderInfo.DriverPrice = DataRowExtension.ToDecimal(dr, "rider_price")

        Return orderInfo
    End Function

    ''' <summary>
    ''' 宅配オーダーを登録します.
    ''' </summary>
    Public Function RegisterHomeDelivery(ByVal operatorId As Integer) As Boolean
        Dim result As Boolean

        ' The command receives this order object itself, and the same command is reused for every
        ' retry.
        Dim command = New SpotOrderRegister With {
            .OperatorId = operatorId,
            .Order = Me
        }
        ' Retries only when the call fails and the command reports a deadlock; any other failure
        ' returns False at once. There is no retry limit, so a deadlock reported on every attempt
        ' keeps looping.
        Do
            result = command.RegisterHomeDelivery()
        Loop While result = False AndAlso command.IsDeadLock
        Return result
    End Function

    ''' <summary>
    ''' 運送オーダーを登録します.
    ''' </summary>
    Public Function RegisterSpot(ByVal operatorId As Integer) As Boolean
        Dim result As Boolean

        Dim command = New SpotOrderRegister With {
            .OperatorId = operatorId,
            .Order = Me
        }
        ' Uses the same deadlock retry as RegisterHomeDelivery, this time driving RegisterSpot on
        ' the command.
        Do
            result = command.RegisterSpot()
        Loop While result = False AndAlso command.IsDeadLock

        Return result
    End Function

    ''' <summary>
    ''' This overload runs on the caller's connection and makes a single attempt with no deadlock
    ''' retry, leaving recovery to the caller. The flag is passed straight to the command.
    ''' </summary>
    Public Function RegisterSpot(ByVal db As MySqlFacade, ByVal operatorId As Integer,
            isRegistOrderSameTimeDeliverer As Boolean) As Boolean

        Dim command = New SpotOrderRegister With {
            .OperatorId = operatorId,
            .Order = Me
        }
        Return command.RegisterSpot(db, isRegistOrderSameTimeDeliverer)

    End Function

    Public Sub SetOrderDriver(ByVal db As MySqlFacade, ByVal driverId As Integer,
        ByVal [date] As Date, ByVal sales As Decimal, ByVal agreed As Decimal)

        ' A driver id of 0 means no driver: the method returns early, and any Drivers already set
        ' stay as they are.
        If driverId = 0 Then Exit Sub

        ' Rate is agreed as a percentage of sales: sales 5000 and agreed 4000 give 80. With sales
        ' of 0 or below, the division is skipped and Rate is 100. Total always equals agreed.
        Dim driver = New OrderDriver With {
            .DriverId = driverId,
            .DeliverDate = [date],
            .DeliveryStateBeginDate = [date],
            .OrderNo = 0, 'Not contains another driver
            .OrderStateBeginDate = [date],
            .OrderStatus = SlipStatus.Accepted,
            .Sales = sales,
            .Rate = If(sales > 0, (agreed / sales) * 100, 100),
            .Agreed = agreed,
            .Total = agreed
        }
        ' A fresh OrderDrivers from Create(0, db) replaces any earlier one, so calling this twice
        ' keeps only the last driver. Drivers is an auto-property, so the replacement raises no
        ' notification.
        Drivers = OrderDrivers.Create(0, db)
        Drivers.SetDriver(driver, 1)
    End Sub

    ''' <summary>
    ''' 宅配オーダーを更新します.
    ''' </summary>
    Public Function UpdateHomeDelivery(ByVal operatorId As Integer) As Boolean
        Dim result As Boolean

        ' Uses the same unbounded deadlock retry as the register methods, around the command's
        ' update.
        Dim command = New SpotOrderRegister With {
            .OperatorId = operatorId,
            .Order = Me
        }
        Do
            result = command.UpdateHomeDelivery
        Loop While result = False AndAlso command.IsDeadLock
        Return result
    End Function

End Class
