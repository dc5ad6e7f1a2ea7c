' The charges of one order (基本料金テーブル): counts, the unit prices of its pattern and the amounts worked out from them.
Imports System.Collections.ObjectModel
Imports System.Text
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Imports Belmeren.dss.Forms2
Imports Belmeren.dss.Map
Imports Belmeren.Mivetia.Common
Imports Belmeren.Tools.Utilities

''' <summary>
''' 伝票の料金 (伝票料金 d_denpyou_ryoukin の一件分) を保持し、小計・消費税・合計を計算します。
''' </summary>
''' <remarks>
''' 数量や料金を変えると再計算して <see cref="ValueChanged"/> を発生します。消費税と値引は指定値のまま合計だけを計算し直します。
''' 値引 (請求先値引・値引) は正の額で保持し、料金表には負の額で書き込みます。
''' </remarks>
Public NotInheritable Class Charge
    Implements IDisposable, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>料金パターンの単価 (料金区分ごと)。</summary>
    Private ReadOnly _rates As New Dictionary(Of PriceTypes, Rate)

    ''' <summary>料金パターンの計算タイプ。</summary>
    Private _calculateType As CalculateType

    ''' <summary>
    ''' These counts drive the per-type prices. The setters go through SetCount or Recalculate,
    ''' while SetData and ClearCounts write the fields directly, so loading or clearing causes no
    ''' per-field recalculation. Only _baseCount is nullable, so "not loaded" can be told apart from
    ''' zero.
    ''' </summary>
    Private _baseCount As Decimal?
    Private _stopAtCount As Decimal
    Private _outsidePercent As Decimal
    Private _extraPercent As Decimal
    Private _waitMinutes As Decimal
    Private _agentCount As Decimal
    Private _handCount As Decimal
    Private _storageCount As Decimal
    Private _assistCount As Decimal

    ''' <summary>
    ''' Prices are kept per PriceTypes, including the derived subtotal, tax and total entries; a
    ''' missing key and a stored Nothing both read back as Nothing through GetPrice. The customer
    ''' discount is held apart, as a positive amount, so it never enters SumOf.
    ''' </summary>
    Private ReadOnly _prices As New Dictionary(Of PriceTypes, Decimal?)
    Private _customerDiscount As Decimal?

    ''' <summary>
    ''' 料金が変わったときに発生します。
    ''' </summary>
    Public Event ValueChanged(sender As Object, e As EventArgs)

    ''' <summary>
    ''' 値の変わったプロパティごとに発生します (伝票画面の料金欄の表示と、そのビューモデルが基本料金と売上小計の変更を聞きます)。
    ''' </summary>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>PropertyChanged で知らせた各プロパティの値。</summary>
    Private ReadOnly _notified As New Dictionary(Of String, Object)

    ''' <summary>PropertyChanged で知らせるプロパティ (添字がなく、値型か文字列のもの)。</summary>
    Private Shared ReadOnly _notifiedProperties As Reflection.PropertyInfo() = GetType(Charge).GetProperties().
        Where(Function(member) member.GetIndexParameters().Length = 0 AndAlso (member.PropertyType.IsValueType OrElse member.PropertyType Is GetType(String))).ToArray()

    ''' <summary>料金が変わるたびに、前に知らせた値と違うプロパティの PropertyChanged を発生します。</summary>
    Private Sub NotifyChangedProperties(sender As Object, e As EventArgs) Handles Me.ValueChanged
        ' The first pass raises PropertyChanged for every listed property, since _notified starts
        ' empty; after that only properties whose boxed value differs from the last notified one
        ' are raised. Alias pairs such as Outside and OutsidePercent are separate properties, so
        ' both names are raised. Nullable prices box to Nothing or a Decimal, and Equals(Nothing,
        ' Nothing) counts as unchanged.
        For Each member In _notifiedProperties
            Dim value = member.GetValue(Me)
            Dim known As Object = Nothing
            If _notified.TryGetValue(member.Name, known) AndAlso Equals(known, value) Then Continue For
            ' The value is stored before raising, so a nested ValueChanged caused by a handler
            ' sees this value as already notified.
            _notified(member.Name) = value
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(member.Name))
        Next
    End Sub

#Region " Properties "

    ''' <summary>伝票IDを取得、設定します。</summary>
    Public Property OrderId As Integer

    ''' <summary>消費税率 (%) を取得、設定します。</summary>
    Public Property TaxRate As Decimal

    ''' <summary>定期便 (一回) の料金で計算するかを取得、設定します。</summary>
    Public Property IsRegular As Boolean

    ''' <summary>割増料金を割増率から計算しないかを取得、設定します。</summary>
    Public Property IsLockExtraCalculate As Boolean

    ''' <summary>請求先値引を変えたときに <see cref="ValueChanged"/> を発生するかを取得、設定します。</summary>
    Public Property UseRaiseEventCustomerDiscount As Boolean

    ''' <summary>
    ''' WithEvents lets OnHomeDeliveriesChanged follow whichever collection the field holds, and
    ''' reassigning the field moves the CollectionChanged hook. The PropertyChanged hooks on the
    ''' items are added and removed by hand below.
    ''' </summary>
    Private WithEvents _homeDeliveries As New ObservableCollection(Of HomeDelivery)

    ''' <summary>
    ''' 宅配便の明細を取得、設定します。明細の金額 (Total) の合計が宅配料金 (その他料金) になります。
    ''' </summary>
    Public Property HomeDeliveries As ObservableCollection(Of HomeDelivery)
        Get
            Return _homeDeliveries
        End Get
        Set(value As ObservableCollection(Of HomeDelivery))
            ' The old items are unhooked first, so edits to a collection no longer held cannot
            ' change PriceOther.
            For Each item In _homeDeliveries
                RemoveHandler item.PropertyChanged, AddressOf OnHomeDeliveryChanged
            Next
            ' Nothing becomes an empty collection, which keeps the field non-null for the loops,
            ' Dispose and SetHomeDeliveryPrice.
            _homeDeliveries = If(value, New ObservableCollection(Of HomeDelivery))
            For Each item In _homeDeliveries
                AddHandler item.PropertyChanged, AddressOf OnHomeDeliveryChanged
            Next
            ' An empty collection leaves PriceOther as it was, while a non-empty one replaces it
            ' with the sum of the item Totals.
            SetHomeDeliveryPrice()
        End Set
    End Property

    ''' <summary>付帯料金の一覧を取得、設定します。</summary>
    Public Property PriceOptions As ObservableCollection(Of PriceOption)

    ''' <summary>基本 (距離・時間・個数など) の数量。読み込む前と消した後は Nothing です。</summary>
    Public Property BaseCount As Decimal?
        Get
            Return _baseCount
        End Get
        Set(value As Decimal?)
            ' An unchanged value returns at once, with no recalculation and no event. Nothing is
            ' repriced as count 0, which turns a base price that has a rate into 0.
            If Nullable.Equals(_baseCount, value) Then Return
            _baseCount = value
            Recalculate(PriceTypes.Basic, _baseCount.GetValueOrDefault())
        End Set
    End Property

    ''' <summary>立寄件数。</summary>
    Public Property StopAtCount As Decimal
        Get
            Return _stopAtCount
        End Get
        Set(value As Decimal)
            ' SetCount writes the backing field by reference and, only when the value differs,
            ' prices this type from its rate and recalculates.
            SetCount(_stopAtCount, value, PriceTypes.StopAt)
        End Set
    End Property

    ''' <summary>場外 (規格外) 率 (%)。</summary>
    Public Property OutsidePercent As Decimal
        Get
            Return _outsidePercent
        End Get
        Set(value As Decimal)
            SetCount(_outsidePercent, value, PriceTypes.Outside)
        End Set
    End Property

    ''' <summary>距離外 (伝票画面の料金欄の名前): <see cref="OutsidePercent"/> と同じ値です。</summary>
    Public Property Outside As Decimal
        Get
            Return OutsidePercent
        End Get
        Set(value As Decimal)
            OutsidePercent = value
        End Set
    End Property

    ''' <summary>割増率 (%)。</summary>
    Public Property ExtraPercent As Decimal
        Get
            Return _extraPercent
        End Get
        Set(value As Decimal)
            SetCount(_extraPercent, value, PriceTypes.Extra)
        End Set
    End Property

    ''' <summary>中間 (伝票画面の料金欄の名前): <see cref="ExtraPercent"/> と同じ値です。</summary>
    Public Property Extra As Decimal
        Get
            Return ExtraPercent
        End Get
        Set(value As Decimal)
            ExtraPercent = value
        End Set
    End Property

    ''' <summary>待機時間 (分)。</summary>
    Public Property WaitMinutes As Decimal
        Get
            Return _waitMinutes
        End Get
        Set(value As Decimal)
            SetCount(_waitMinutes, value, PriceTypes.WaitLoad)
        End Set
    End Property

    ''' <summary>待機 (伝票画面の料金欄の名前): <see cref="WaitMinutes"/> と同じ値です。</summary>
    Public Property WaitCount As Decimal
        Get
            Return WaitMinutes
        End Get
        Set(value As Decimal)
            WaitMinutes = value
        End Set
    End Property

    ''' <summary>代行件数。</summary>
    Public Property AgentCount As Decimal
        Get
            Return _agentCount
        End Get
        Set(value As Decimal)
            SetCount(_agentCount, value, PriceTypes.AgencyFee)
        End Set
    End Property

    ''' <summary>取扱件数。</summary>
    Public Property HandCount As Decimal
        Get
            Return _handCount
        End Get
        Set(value As Decimal)
            SetCount(_handCount, value, PriceTypes.HandleLoad)
        End Set
    End Property

    ''' <summary>保管件数。</summary>
    Public Property StorageCount As Decimal
        Get
            Return _storageCount
        End Get
        Set(value As Decimal)
            SetCount(_storageCount, value, PriceTypes.KeepStorage)
        End Set
    End Property

    ''' <summary>助手人数。</summary>
    Public Property AssistCount As Decimal
        Get
            Return _assistCount
        End Get
        Set(value As Decimal)
            SetCount(_assistCount, value, PriceTypes.Assistant)
        End Set
    End Property

    ''' <summary>基本料金。</summary>
    Public Property PriceBase As Decimal?
        Get
            Return GetPrice(PriceTypes.Basic)
        End Get
        Set(value As Decimal?)
            ' SetPrice overwrites the stored price and reruns Calculate, so changing the base
            ' price also updates Extra and Outside while their percentages are non-zero.
            SetPrice(PriceTypes.Basic, value)
        End Set
    End Property

    ''' <summary>立寄料金。</summary>
    Public Property PriceStopAt As Decimal?
        Get
            Return GetPrice(PriceTypes.StopAt)
        End Get
        Set(value As Decimal?)
            SetPrice(PriceTypes.StopAt, value)
        End Set
    End Property

    ''' <summary>場外 (規格外) 料金。</summary>
    Public Property PriceOutside As Decimal?
        Get
            Return GetPrice(PriceTypes.Outside)
        End Get
        Set(value As Decimal?)
            ' With a non-zero OutsidePercent, the value set here is replaced at once by
            ' Calculate's percentage of the base price.
            SetPrice(PriceTypes.Outside, value)
        End Set
    End Property

    ''' <summary>割増料金。</summary>
    Public Property PriceExtra As Decimal?
        Get
            Return GetPrice(PriceTypes.Extra)
        End Get
        Set(value As Decimal?)
            ' While ExtraPercent is non-zero and IsLockExtraCalculate is False, the value set here
            ' is replaced at once by Calculate's percentage of the base price; set the lock first
            ' to keep an amount entered by hand.
            SetPrice(PriceTypes.Extra, value)
        End Set
    End Property

    ''' <summary>待機料金。</summary>
    Public Property PriceWait As Decimal?
        Get
            Return GetPrice(PriceTypes.WaitLoad)
        End Get
        Set(value As Decimal?)
            SetPrice(PriceTypes.WaitLoad, value)
        End Set
    End Property

    ''' <summary>代行手数料。</summary>
    Public Property PriceAgent As Decimal?
        Get
            Return GetPrice(PriceTypes.AgencyFee)
        End Get
        Set(value As Decimal?)
            SetPrice(PriceTypes.AgencyFee, value)
        End Set
    End Property

    ''' <summary>取扱料金。</summary>
    Public Property PriceHand As Decimal?
        Get
            Return GetPrice(PriceTypes.HandleLoad)
        End Get
        Set(value As Decimal?)
            SetPrice(PriceTypes.HandleLoad, value)
        End Set
    End Property

    ''' <summary>保管料金。</summary>
    Public Property PriceStorage As Decimal?
        Get
            Return GetPrice(PriceTypes.KeepStorage)
        End Get
        Set(value As Decimal?)
            SetPrice(PriceTypes.KeepStorage, value)
        End Set
    End Property

    ''' <summary>助手料金。</summary>
    Public Property PriceAssist As Decimal?
        Get
            Return GetPrice(PriceTypes.Assistant)
        End Get
        Set(value As Decimal?)
            SetPrice(PriceTypes.Assistant, value)
        End Set
    End Property

    ''' <summary>付帯料金 (課税)。</summary>
    Public Property PriceSalesOption As Decimal?
        Get
            Return GetPrice(PriceTypes.Supplement)
        End Get
        Set(value As Decimal?)
            SetPrice(PriceTypes.Supplement, value)
        End Set
    End Property

    ''' <summary>オプション料金 (伝票画面の料金欄の名前): <see cref="PriceSalesOption"/> と同じ値です。</summary>
    Public Property SalesOption As Decimal?
        Get
            Return PriceSalesOption
        End Get
        Set(value As Decimal?)
            PriceSalesOption = value
        End Set
    End Property

    ''' <summary>数量の単位: <see cref="SetRateManager"/> で読んだ料金パターンの計算タイプの <see cref="GetUnit"/> です。</summary>
    Public ReadOnly Property Unit As String
        Get
            ' The type is the one kept from the last row read by SetRateManager. For
            ' CalculateType.None, or any type GetUnit does not list, Unit is an empty string.
            Return GetUnit(_calculateType)
        End Get
    End Property

    ''' <summary>高速料金 (売上)。</summary>
    Public Property PriceSalesTollway As Decimal?
        Get
            Return GetPrice(PriceTypes.SalesTollway)
        End Get
        Set(value As Decimal?)
            SetPrice(PriceTypes.SalesTollway, value)
        End Set
    End Property

    ''' <summary>その他料金。</summary>
    Public Property PriceOther As Decimal?
        Get
            ' SetHomeDeliveryPrice also writes this price whenever delivery items exist, so a
            ' value entered here is overwritten by the next change to an item's Total.
            Return GetPrice(PriceTypes.Other)
        End Get
        Set(value As Decimal?)
            SetPrice(PriceTypes.Other, value)
        End Set
    End Property

    ''' <summary>定期便 (一回) の料金。</summary>
    Public Property PriceRegularOnce As Decimal?
        Get
            Return GetPrice(PriceTypes.RegularOnce)
        End Get
        Set(value As Decimal?)
            SetPrice(PriceTypes.RegularOnce, value)
        End Set
    End Property

    ''' <summary>キャンセル料金。</summary>
    Public Property PriceCancel As Decimal?
        Get
            Return GetPrice(PriceTypes.Cancel)
        End Get
        Set(value As Decimal?)
            SetPrice(PriceTypes.Cancel, value)
        End Set
    End Property

    ''' <summary>配車料金 (立替)。</summary>
    Public Property PriceSend As Decimal?
        Get
            Return GetPrice(PriceTypes.DispatchA)
        End Get
        Set(value As Decimal?)
            SetPrice(PriceTypes.DispatchA, value)
        End Set
    End Property

    ''' <summary>便運賃 (立替)。</summary>
    Public Property PriceLocal As Decimal?
        Get
            Return GetPrice(PriceTypes.LocalDeliveryA)
        End Get
        Set(value As Decimal?)
            SetPrice(PriceTypes.LocalDeliveryA, value)
        End Set
    End Property

    ''' <summary>高速代 (立替)。</summary>
    Public Property PriceTollWay As Decimal?
        Get
            Return GetPrice(PriceTypes.HighwayA)
        End Get
        Set(value As Decimal?)
            SetPrice(PriceTypes.HighwayA, value)
        End Set
    End Property

    ''' <summary>宿泊・交通費 (立替)。</summary>
    Public Property PriceTransport As Decimal?
        Get
            Return GetPrice(PriceTypes.AccommodationA)
        End Get
        Set(value As Decimal?)
            SetPrice(PriceTypes.AccommodationA, value)
        End Set
    End Property

    ''' <summary>付帯料金 (立替・非課税)。</summary>
    Public Property PriceAdvanceOption As Decimal?
        Get
            Return GetPrice(PriceTypes.SupplementA)
        End Get
        Set(value As Decimal?)
            SetPrice(PriceTypes.SupplementA, value)
        End Set
    End Property

    ''' <summary>その他 (立替)。</summary>
    Public Property PriceAdvanceOther As Decimal?
        Get
            Return GetPrice(PriceTypes.OtherA)
        End Get
        Set(value As Decimal?)
            SetPrice(PriceTypes.OtherA, value)
        End Set
    End Property

    ''' <summary>請求先値引 (正の額)。</summary>
    Public Property CustomerDiscount As Decimal?
        Get
            Return _customerDiscount
        End Get
        Set(value As Decimal?)
            ' This only stores the value. No Calculate runs, so PriceSales and PriceTotal keep the
            ' old discount until the next recalculation, and ValueChanged is raised only when
            ' UseRaiseEventCustomerDiscount is set.
            If Nullable.Equals(_customerDiscount, value) Then Return
            _customerDiscount = value
            If UseRaiseEventCustomerDiscount Then RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Set
    End Property

    ''' <summary>値引 (正の額)。変えると合計だけを計算し直します。</summary>
    Public Property PriceDiscount As Decimal?
        Get
            Return GetPrice(PriceTypes.Discount)
        End Get
        Set(value As Decimal?)
            ' The value is stored with no equality check and no Calculate, and no ValueChanged is
            ' raised. Only Total is recomputed, so PropertyChanged listeners learn of the change
            ' only at the next ValueChanged.
            _prices(PriceTypes.Discount) = value
            CalculateTotal()
        End Set
    End Property

    ''' <summary>消費税。変えると合計だけを計算し直します。</summary>
    Public Property PriceTax As Decimal?
        Get
            Return GetPrice(PriceTypes.SalesTax)
        End Get
        Set(value As Decimal?)
            ' A tax set here stands only until the next Calculate, which recomputes it from the
            ' sales subtotal and TaxRate.
            _prices(PriceTypes.SalesTax) = value
            CalculateTotal()
        End Set
    End Property

    ''' <summary>売上の小計 (請求先値引前)。</summary>
    Public ReadOnly Property PriceSubSales As Decimal?
        Get
            ' Missing sales prices are summed as 0, so this never returns Nothing. The customer
            ' discount and Discount are not part of this sum.
            Return SumOf(PriceTypes.Basic, PriceTypes.StopAt, PriceTypes.Outside, PriceTypes.Extra, PriceTypes.WaitLoad,
                         PriceTypes.AgencyFee, PriceTypes.HandleLoad, PriceTypes.KeepStorage, PriceTypes.Assistant,
                         PriceTypes.Supplement, PriceTypes.SalesTollway, PriceTypes.Other, PriceTypes.RegularOnce, PriceTypes.Cancel)
        End Get
    End Property

    ''' <summary>売上小計 (請求先値引後)。</summary>
    Public Property PriceSales As Decimal?
        Get
            Return GetPrice(PriceTypes.SalesSubtotalTF)
        End Get
        Set(value As Decimal?)
            ' A value set here holds only until the next Calculate, which rebuilds it as
            ' PriceSubSales minus the customer discount.
            _prices(PriceTypes.SalesSubtotalTF) = value
            CalculateTotal()
        End Set
    End Property

    ''' <summary>立替小計。</summary>
    Public ReadOnly Property PriceAdvance As Decimal?
        Get
            Return GetPrice(PriceTypes.AdvanceSubtotalTF)
        End Get
    End Property

    ''' <summary>合計 (売上小計＋消費税＋立替小計－値引)。</summary>
    Public ReadOnly Property PriceTotal As Decimal?
        Get
            Return GetPrice(PriceTypes.Total)
        End Get
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' 数量・料金から、割増・場外料金、売上小計、消費税、立替小計、合計を計算します。
    ''' </summary>
    Public Sub Calculate()
        ' The order of steps matters. Extra and Outside are derived from the base price first,
        ' because the subtotal sums them; the subtotal then feeds the tax; CalculateTotal runs
        ' last on the new values.
        Dim basePrice = GetPrice(PriceTypes.Basic).GetValueOrDefault()
        If Not IsLockExtraCalculate AndAlso _extraPercent <> 0D Then
            ' Floor keeps whole yen, e.g. a base of 12345 at 15% gives Floor(1851.75) = 1851. A
            ' percentage of 0 leaves the stored price as it was rather than clearing it.
            _prices(PriceTypes.Extra) = Math.Floor(basePrice * _extraPercent / 100D)
        End If
        ' Outside has no lock flag, so a non-zero percentage always overrides its price.
        If _outsidePercent <> 0D Then
            _prices(PriceTypes.Outside) = Math.Floor(basePrice * _outsidePercent / 100D)
        End If

        ' E.g. sales types summing to 10000 with a customer discount of 500 give a subtotal of
        ' 9500, and the tax is worked out from that 9500, after the discount.
        _prices(PriceTypes.SalesSubtotalTF) = PriceSubSales.GetValueOrDefault() - _customerDiscount.GetValueOrDefault()
        _prices(PriceTypes.SalesTax) = Tax.Calculate(_prices(PriceTypes.SalesSubtotalTF).GetValueOrDefault(), TaxRate)
        ' The advance (立替) types are summed apart from sales and are not taxed here.
        _prices(PriceTypes.AdvanceSubtotalTF) = SumOf(PriceTypes.DispatchA, PriceTypes.LocalDeliveryA, PriceTypes.HighwayA,
                                                      PriceTypes.AccommodationA, PriceTypes.SupplementA, PriceTypes.OtherA)
        CalculateTotal()
    End Sub

    ''' <summary>
    ''' 数量と料金をすべて 0 (基本の数量は Nothing) にします。単価と税率はそのままです。
    ''' </summary>
    Public Sub ClearPrice()
        ' Counts, prices and the discount are reset through their fields, so no setter fires per
        ' item; Calculate then rebuilds the subtotal, tax, advance subtotal and total from zeros.
        ' No ValueChanged is raised here, so bound views are not told of the change unless the
        ' caller raises one, e.g. through SetTax.
        ClearCounts()
        _prices.Clear()
        _customerDiscount = Nothing
        PriceOptions = Nothing
        Calculate()
    End Sub

    Private Sub ClearCounts()
        _baseCount = Nothing
        _stopAtCount = 0D
        _outsidePercent = 0D
        _extraPercent = 0D
        _waitMinutes = 0D
        _agentCount = 0D
        _handCount = 0D
        _storageCount = 0D
        _assistCount = 0D
    End Sub

    ''' <summary>
    ''' 請求先の値引率から請求先値引額を求めます (円未満切り捨て)。
    ''' </summary>
    Public Function GetAccountDiscount(ratio As Decimal) As Decimal
        ' E.g. a subtotal of 12345 at 3% gives Floor(370.35) = 370. The amount is only returned;
        ' CustomerDiscount is not set here.
        Return Math.Floor(PriceSubSales.GetValueOrDefault() * ratio / 100D)
    End Function

    ''' <summary>
    ''' 料金パターンの単価と計算タイプ (料金基本マスタ) を読み込みます。接続を渡さなければ設定の接続を開きます。
    ''' </summary>
    Public Sub SetRateManager(patternId As Integer, Optional db As MySqlFacade = Nothing)
        ' With no connection given, the method opens one from ConnectionInfo, runs itself again
        ' with it and disposes it on return.
        If db Is Nothing Then
            Using connection = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                SetRateManager(patternId, connection)
            End Using
            Return
        End If
        ' Rates and type are reset before the query, so a pattern with no rows leaves no rates and
        ' CalculateType.None.
        _rates.Clear()
        _calculateType = CalculateType.None
        Dim sql As New StringBuilder()
        SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())
        ' coalesce turns NULL columns into 0, and PriceFromRate skips a rate whose price is 0, so
        ' such a row leaves the existing price alone.
        sql.AppendLine("select ryoukin_kbn_id, coalesce(unit_size, 0) as unit_size, coalesce(price, 0) as price, coalesce(calculate_type, 0) as calculate_type ")
        sql.AppendLine("from m_ryoukin_kihon ")
        sql.AppendLine("where pattern_id = @pattern_id; ")
        Using command As New MySqlCommand(sql.ToString())
            command.Parameters.AddWithValue("@pattern_id", patternId)
            Using table = db.GetDataTable(command)
                For Each row As DataRow In table.Rows
                    _rates(CType(row.ToInt32("ryoukin_kbn_id"), PriceTypes)) = New Rate(row.Item("unit_size"), row.Item("price"))
                    ' Every row writes the calculate type, so the last row read decides it.
                    _calculateType = CType(row.ToInt32("calculate_type"), CalculateType)
                Next
            End Using
        End Using
        ' Loading rates reprices nothing. No ValueChanged is raised, so this direct call is what
        ' refreshes PropertyChanged, for Unit among others.
        NotifyChangedProperties(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' 請求基準日 (なければ登録日時、どちらもなければ今日) の消費税率を設定します。
    ''' </summary>
    Public Sub SetTaxRate(accountDate As Date?, registDate As Date?)
        ' The billing date is used first, then the registration date, then the server's current
        ' date; e.g. with no billing date but a registration date, the rate for the registration
        ' date is used. Only TaxRate changes here, so tax and total stay as they were until
        ' Calculate or SetTax runs.
        Dim [date] = If(accountDate, If(registDate, ServerDate.Now))
        TaxRate = Tax.Create([date]).Rate
    End Sub

    ''' <summary>
    ''' 基準日 (なければ今日) の消費税率を設定します。
    ''' </summary>
    Public Sub SetTaxRate(accountDate As Date?)
        SetTaxRate(accountDate, New Date?())
    End Sub

    ''' <summary>
    ''' 基準日 (なければ今日) の消費税率を設定します。接続は呼び出し元のものです (税率は税率の設定から読みます)。
    ''' </summary>
    Public Sub SetTaxRate(accountDate As Date?, db As MySqlFacade)
        SetTaxRate(accountDate, New Date?())
    End Sub

    ''' <summary>
    ''' 今の消費税率で消費税と合計を計算し直します。
    ''' </summary>
    Public Sub SetTax()
        ' Calculate raises nothing itself, so the event is raised here to pass the new tax and
        ' total to listeners.
        Calculate()
        RaiseEvent ValueChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' 宅配便の明細の変更を追うのをやめ、明細を外します。
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' The items are unhooked so they no longer reach this instance. The field is assigned
        ' rather than the property, so PriceOther is left untouched.
        For Each item In _homeDeliveries
            RemoveHandler item.PropertyChanged, AddressOf OnHomeDeliveryChanged
        Next
        _homeDeliveries = New ObservableCollection(Of HomeDelivery)
    End Sub

    Private Sub OnHomeDeliveriesChanged(sender As Object, e As Specialized.NotifyCollectionChangedEventArgs) Handles _homeDeliveries.CollectionChanged
        ' Removed items are unhooked and added items hooked, so only items in the collection can
        ' change PriceOther; the sum is then taken again over the whole collection.
        If e.OldItems IsNot Nothing Then
            For Each item As HomeDelivery In e.OldItems
                RemoveHandler item.PropertyChanged, AddressOf OnHomeDeliveryChanged
            Next
        End If
        If e.NewItems IsNot Nothing Then
            For Each item As HomeDelivery In e.NewItems
                AddHandler item.PropertyChanged, AddressOf OnHomeDeliveryChanged
            Next
        End If
        ' If the last item was removed, the empty collection leaves PriceOther at its previous
        ' sum.
        SetHomeDeliveryPrice()
    End Sub

    Private Sub OnHomeDeliveryChanged(sender As Object, e As ComponentModel.PropertyChangedEventArgs)
        ' Only a change of Total affects the sum; other edits to an item are ignored.
        If e.PropertyName = "Total" Then SetHomeDeliveryPrice()
    End Sub

    ''' <summary>
    ''' 宅配便の明細があれば、その金額の合計を宅配料金 (その他料金) にします。
    ''' </summary>
    Private Sub SetHomeDeliveryPrice()
        If _homeDeliveries.Count = 0 Then Return
        ' The sum goes through the PriceOther setter, so an unchanged sum raises nothing, and a
        ' new one recalculates and raises ValueChanged.
        PriceOther = _homeDeliveries.Sum(Function(h) h.Total)
    End Sub

    ''' <summary>
    ''' 伝票 (<see cref="OrderId"/>) の請求基準日・登録日時から消費税率を設定します。
    ''' </summary>
    Public Sub SetTaxRate()
        ' Both dates start as Nothing, so a missing order row falls through to the server's
        ' current date.
        Dim accountDate As Date? = Nothing
        Dim registDate As Date? = Nothing
        Dim sql As New StringBuilder()
        SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())
        sql.AppendLine("select account_date, touroku_date ")
        sql.AppendLine("from d_denpyou ")
        sql.AppendLine("where id = @id; ")
        ' This overload always opens its own connection from ConnectionInfo.
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString),
              command As New MySqlCommand(sql.ToString())
            command.Parameters.AddWithValue("@id", OrderId)
            Using table = db.GetDataTable(command)
                If table.Rows.Count > 0 Then
                    accountDate = table.Rows(0).ToNullableDateTime("account_date")
                    registDate = table.Rows(0).ToNullableDateTime("touroku_date")
                End If
            End Using
        End Using
        ' Only TaxRate changes here; call SetTax afterwards to bring tax and total in line with
        ' it.
        SetTaxRate(accountDate, registDate)
    End Sub

    ''' <summary>
    ''' 伝票料金 (d_denpyou_ryoukin) から数量と料金を読み込みます。接続を渡さなければ設定の接続を開きます。
    ''' </summary>
    Public Sub SetData(Optional db As MySqlFacade = Nothing)
        ' With no connection given, the method opens one from ConnectionInfo, runs itself again
        ' with it and disposes it on return.
        If db Is Nothing Then
            Using connection = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                SetData(connection)
            End Using
            Return
        End If
        ' Values are reset by field, so the load causes no per-field recalculation. Types absent
        ' from the table keep count 0 (Nothing for the base count) and a Nothing price.
        ClearCounts()
        _prices.Clear()
        _customerDiscount = Nothing
        Using command = OrderSelector.GetOrderCharge(OrderId)
            Using table = db.GetDataTable(command)
                For Each row As DataRow In table.Rows
                    Dim type = CType(row.ToInt32("ryoukin_kubun_id"), PriceTypes)
                    Dim unit = row.ToDecimal("unit_size")
                    ' A NULL price is kept as Nothing, which stays distinct from 0 in GetTable and
                    ' the setters.
                    Dim price = If(row.IsNull("price"), New Decimal?(), row.ToDecimal("price"))
                    Select Case type
                        ' Only these nine types keep their unit as a count; for any other type the
                        ' unit is read but discarded.
                        Case PriceTypes.Basic : _baseCount = unit
                        Case PriceTypes.StopAt : _stopAtCount = unit
                        Case PriceTypes.Outside : _outsidePercent = unit
                        Case PriceTypes.Extra : _extraPercent = unit
                        Case PriceTypes.WaitLoad : _waitMinutes = unit
                        Case PriceTypes.AgencyFee : _agentCount = unit
                        Case PriceTypes.HandleLoad : _handCount = unit
                        Case PriceTypes.KeepStorage : _storageCount = unit
                        Case PriceTypes.Assistant : _assistCount = unit
                    End Select
                    Select Case type
                        Case PriceTypes.CustomerDiscount
                            ' The table holds discounts as negative amounts, as GetTable writes
                            ' them, so Math.Abs makes them positive again; e.g. -500 is read as
                            ' 500.
                            _customerDiscount = If(price.HasValue, Math.Abs(price.Value), price)
                        Case PriceTypes.Discount
                            _prices(type) = If(price.HasValue, Math.Abs(price.Value), price)
                        Case Else
                            ' Every other type, including the stored subtotals, tax and total, is
                            ' taken as saved without Calculate, so the loaded totals are those the
                            ' table held.
                            _prices(type) = price
                    End Select
                Next
            End Using
        End Using
        ' Assigning HomeDeliveries rewrites PriceOther through SetPrice when items exist and their
        ' sum differs, and that reruns Calculate; otherwise the stored figures stand.
        If SystemInfo.HasInstance Then HomeDeliveries = Belmeren.dss.Business.HomeDeliveries.Create(db, OrderId)
        ' One ValueChanged is raised after the whole load, so PropertyChanged fires once for each
        ' property that changed.
        RaiseEvent ValueChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' 現在の料金を伝票料金 (d_denpyou_ryoukin) の形の表で返します。値のない料金区分は行を作りません。
    ''' </summary>
    Public Function GetTable(Optional db As MySqlFacade = Nothing) As DataTable
        ' Rows are added by position as order id, price type id, count and price, following the
        ' structure DataUtilities returns.
        Dim table = If(db Is Nothing, DataUtilities.GetOrderChargeStructure(), DataUtilities.GetOrderChargeStructure(db))
        ' Types without a count pass 0, so they appear only when a price has been set; a count
        ' alone still writes a row, with price 0.
        AddRow(table, PriceTypes.Basic, _baseCount.GetValueOrDefault())
        AddRow(table, PriceTypes.Extra, _extraPercent)
        AddRow(table, PriceTypes.WaitLoad, _waitMinutes)
        AddRow(table, PriceTypes.AgencyFee, _agentCount)
        AddRow(table, PriceTypes.HandleLoad, _handCount)
        AddRow(table, PriceTypes.KeepStorage, _storageCount)
        AddRow(table, PriceTypes.StopAt, _stopAtCount)
        AddRow(table, PriceTypes.Assistant, _assistCount)
        AddRow(table, PriceTypes.Supplement, 0D)
        AddRow(table, PriceTypes.Other, 0D)
        AddRow(table, PriceTypes.Cancel, 0D)
        AddRow(table, PriceTypes.Outside, _outsidePercent)
        AddRow(table, PriceTypes.SalesTollway, 0D)
        AddRow(table, PriceTypes.RegularOnce, 0D)
        AddRow(table, PriceTypes.DispatchA, 0D)
        AddRow(table, PriceTypes.LocalDeliveryA, 0D)
        AddRow(table, PriceTypes.HighwayA, 0D)
        AddRow(table, PriceTypes.AccommodationA, 0D)
        AddRow(table, PriceTypes.SupplementA, 0D)
        AddRow(table, PriceTypes.OtherA, 0D)
        ' Discounts are written as negative amounts whatever their stored sign, e.g. a customer
        ' discount of 500 becomes -500; SetData makes them positive again with Math.Abs.
        If _customerDiscount.HasValue Then table.Rows.Add(OrderId, CInt(PriceTypes.CustomerDiscount), 0D, -Math.Abs(_customerDiscount.Value))
        If GetPrice(PriceTypes.Discount).HasValue Then table.Rows.Add(OrderId, CInt(PriceTypes.Discount), 0D, -Math.Abs(GetPrice(PriceTypes.Discount).Value))
        ' The four summary rows are always written, with 0 for an empty value.
        table.Rows.Add(OrderId, CInt(PriceTypes.SalesSubtotalTF), 0D, PriceSales.GetValueOrDefault())
        table.Rows.Add(OrderId, CInt(PriceTypes.AdvanceSubtotalTF), 0D, PriceAdvance.GetValueOrDefault())
        table.Rows.Add(OrderId, CInt(PriceTypes.SalesTax), 0D, PriceTax.GetValueOrDefault())
        table.Rows.Add(OrderId, CInt(PriceTypes.Total), 0D, PriceTotal.GetValueOrDefault())
        Return table
    End Function

    ''' <summary>
    ''' 計算タイプの数量の単位を返します。
    ''' </summary>
    Public Shared Function GetUnit(calculateType As CalculateType) As String
        Select Case calculateType
            ' The three distance-based types share km as their unit.
            Case CalculateType.StraightDistance, CalculateType.Route, CalculateType.Hybrid
                Return "km"
            Case CalculateType.Count
                Return "個"
            Case CalculateType.Minutes
                Return "分"
            Case CalculateType.Hours
                Return "時間"
            Case CalculateType.Days
                Return "日"
            Case CalculateType.Kilogram
                Return "kg"
            Case CalculateType.Ton
                Return "t"
            Case CalculateType.Sai
                Return "才"
            Case CalculateType.WHD
                Return "cm"
            ' None and any type not listed here give an empty unit.
            Case Else
                Return String.Empty
        End Select
    End Function

    Private Function GetPrice(type As PriceTypes) As Decimal?
        Dim value As Decimal? = Nothing
        ' TryGetValue leaves value as Nothing on a miss, so a missing type and a stored Nothing
        ' look the same to callers.
        _prices.TryGetValue(type, value)
        Return value
    End Function

    Private Function SumOf(ParamArray types As PriceTypes()) As Decimal?
        ' Missing or Nothing prices count as 0.
        Return types.Sum(Function(t) GetPrice(t).GetValueOrDefault())
    End Function

    ''' <summary>
    ''' 数量を設定し、その料金区分に単価があれば料金を数量から求めて再計算します。他の料金区分の料金はそのままです。
    ''' </summary>
    Private Sub SetCount(ByRef field As Decimal, value As Decimal, type As PriceTypes)
        ' An equal value returns at once, so setting the same count never reprices or raises
        ' events.
        If field = value Then Return
        field = value
        Recalculate(type, value)
    End Sub

    ''' <summary>
    ''' 料金区分の料金を数量と単価から求め (率で決まる割増と場外は基本料金から)、合計を計算し直します。
    ''' </summary>
    Private Sub Recalculate(type As PriceTypes, count As Decimal)
        ' Outside and Extra hold percentages, not counts, so they skip the rate lookup and take
        ' their price from the base price in Calculate.
        If type <> PriceTypes.Outside AndAlso type <> PriceTypes.Extra Then
            PriceFromRate(type, count)
        End If
        Calculate()
        RaiseEvent ValueChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub PriceFromRate(type As PriceTypes, count As Decimal)
        Dim rate As Rate = Nothing
        ' A regular (定期便) order keeps its base price as set, so changing the count never reprices
        ' it.
        If type = PriceTypes.Basic AndAlso IsRegular Then Return
        ' Without a rate for the type, or with a zero unit price, the existing price is kept.
        ' Otherwise the count is rounded up to whole units, e.g. count 23 with SafetyUnit 10 and
        ' price 500 gives Ceiling(2.3) × 500 = 1500.
        If _rates.TryGetValue(type, rate) AndAlso rate.Price <> 0D Then
            _prices(type) = Math.Ceiling(count / rate.SafetyUnit) * rate.Price
        End If
    End Sub

    Private Sub SetPrice(type As PriceTypes, value As Decimal?)
        ' Nullable.Equals treats two Nothing values as equal, so setting an empty price again
        ' raises nothing.
        If Nullable.Equals(GetPrice(type), value) Then Return
        _prices(type) = value
        Calculate()
        RaiseEvent ValueChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub CalculateTotal()
        ' E.g. a subtotal of 9500, tax of 950, advance subtotal of 2000 and discount of 300 give
        ' 12150; a missing part counts as 0.
        _prices(PriceTypes.Total) = GetPrice(PriceTypes.SalesSubtotalTF).GetValueOrDefault() +
                                    GetPrice(PriceTypes.SalesTax).GetValueOrDefault() +
                                    GetPrice(PriceTypes.AdvanceSubtotalTF).GetValueOrDefault() -
                                    GetPrice(PriceTypes.Discount).GetValueOrDefault()
    End Sub

    Private Sub AddRow(table As DataTable, type As PriceTypes, unit As Decimal)
        Dim price = GetPrice(type)
        ' A row is dropped only when the price is Nothing and the count is 0; a price of 0 still
        ' writes a row.
        If Not price.HasValue AndAlso unit = 0D Then Return
        table.Rows.Add(OrderId, CInt(type), unit, price.GetValueOrDefault())
    End Sub

#End Region

End Class
