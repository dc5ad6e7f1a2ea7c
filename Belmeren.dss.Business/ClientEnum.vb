' Defines the code sets the business layer uses for customers, slips, prices, payments, riders and
' search filters, each stored as a fixed integral value. Some enums carry System.ComponentModel
' Description attributes, so a display label for each member can be read by reflection. Where
' values are explicit, the gaps between them are part of the codes, so members must not be
' renumbered.
Imports System.ComponentModel

''' <summary>
''' Client, Receipt and Deliver have the same values (1 to 3) as in CustomerType, and Other is 6 in
''' both, but Account is 4 here and 5 in CustomerType. Casting AccountStatus.Account to CustomerType
''' therefore gives StopAt.
''' </summary>
Public Enum AccountStatus As Byte
    None = 0
    Client = 1
    Receipt = 2
    Deliver = 3
    Account = 4
    Other = 6
End Enum

<Serializable()>
Public Enum BillAllowanceType As Integer
    <Description("不明")>
    None = -1
    <Description("値引")>
    Discount = 0
    <Description("支払")>
    Payment = 1
    <Description("控除")>
    Deduction = 2
End Enum

Public Enum CalculateSubjectType As Integer
    None = 0
    SalesSubtotal = 1
    ContractSubtotal = 2
End Enum

Public Enum ChargeSupplementGroup As Integer
    None = 0
    Uriage = 1
    Tatekae = 2
End Enum

Public Enum CloseTypes As Integer
    None = 0
    Regist = 1
    Temporary = 2
End Enum

Public Enum CountSupplementGroup As Integer
    None = 0
    Count = 1
    Distance = 2
    Time = 3
End Enum

Public Enum CustomerActiveStatus As Byte
    None = 0
    Client = 1
    Receipt = 2
    Deliver = 3
    ''' <summary>
    ''' Each Change_ member is its base member plus 3. For example, Change_Receipt is Receipt (2) +
    ''' 3 = 5.
    ''' </summary>
    Change_Client = 4
    Change_Receipt = 5
    Change_Deliver = 6
End Enum

Public Enum CustomerSearchStyle As Integer
    Info = 0
    Type = 1
    Master = 2
End Enum

Public Enum CustomerType As Integer
    <Description("不明")>
    None = 0
    <Description("依頼主")>
    Client = 1
    <Description("荷受先")>
    Receipt = 2
    <Description("荷届先")>
    Deliver = 3
    <Description("立寄先")>
    StopAt = 4
    <Description("請求先")>
    Account = 5
    <Description("その他")>
    Other = 6
    <Description("全て")>
    All = 7
End Enum

''' <summary>
''' Values follow stop order along a route: Client is -1, Receipt 0, StopAt01 to StopAt10 are 1 to
''' 10, and Deliver is 19, leaving 11 to 18 free. Account at -9999 sorts before every other member.
''' </summary>
Public Enum DeliveryOrderNo As Integer
    Client = -1
    Receipt = 0
    StopAt01 = 1
    StopAt02 = 2
    StopAt03 = 3
    StopAt04 = 4
    StopAt05 = 5
    StopAt06 = 6
    StopAt07 = 7
    StopAt08 = 8
    StopAt09 = 9
    StopAt10 = 10
    Deliver = 19
    Account = -9999
End Enum

Public Enum DepositType As Integer
    <Description("普通")>
    Ordinary = 0
    <Description("当座")>
    Current = 1
    <Description("定期")>
    Fixed = 2
End Enum

Public Enum DriverAciveType As Integer
    Active = 0
    Retired = 1
    All = 2
End Enum

Public Enum GetOrderChargeTypes As Integer
    Charge = 0
    ReceiptMoney = 1
    Adjustment = 2
    Discount = 3
End Enum

Public Enum HighwayTollTypes As Byte
    None = 0
    Bike = 1
    Light = 2
    Normal = 3
    Medium = 4
    Large = 5
    Oversize = 6
End Enum

Public Enum MaterialType As UInteger
    <Description("車両")>
    Vehicle = 0
    <Description("積載物")>
    Cargo = 1
    <Description("荷姿")>
    Packing = 2
    <Description("必要資材")>
    Material = 3
    <Description("重量計")>
    SizeOrWeight = 4
End Enum

Public Enum NonRequestedOrderTypes As Integer
    Fixed = 0
    ExceptFixed = 1
End Enum

Public Enum OtherAmountType As Byte
    None = 0
    Amount = 1
    Distance = 2
    Time = 3
End Enum

Public Enum OtherPriceType As Byte
    None = 0
    Sales = 1
    Forward = 2
End Enum

Public Enum PaymentWay As Byte
    <Description("なし")>
    None = 0
    <Description("現金")>
    Cash = 1
    <Description("月極(請求)")>
    MonthlyCharge = 2
    <Description("月極(集金)")>
    MonthlyCollect = 3
    <Description("クレジット")>
    Credit = 4
    <Description("後請求")>
    DeferredCharge = 5
    <Description("出精値引")>
    BestDiscount = 10
    <Description("入金")>
    Receipt = 11
End Enum

Public Enum PriceExtraSales As Integer
    None = 0
    OnlyBase = 1
    All = 2
End Enum

''' <summary>料金項目</summary>
Public Enum PriceTypes As Byte
    ''' <summary>なし</summary>
    None = 0
    ''' <summary>基本</summary>
    Basic
    ''' <summary>追加</summary>
    Extra
    ''' <summary>待機</summary>
    WaitLoad
    ''' <summary>手数料</summary>
    AgencyFee
    ''' <summary>取扱</summary>
    HandleLoad
    ''' <summary>留保</summary>
    KeepStorage
    ''' <summary>立寄</summary>
    StopAt
    ''' <summary>助手</summary>
    Assistant
    ''' <summary>付帯</summary>
    Supplement
    ''' <summary>その他</summary>
    Other
    ''' <summary>キャンセル</summary>
    Cancel
    ''' <summary>場外</summary>
    Outside
    ''' <summary>高速</summary>
    SalesTollway
    ''' <summary>00怖は追加[時間]</summary>
    CharterExtraTime = 15
    ''' <summary>超過は追加[距離]</summary>
    CharterExtraDistance
    ''' <summary>定期便[一度]</summary>
    RegularOnce
    ''' <summary>定期便[月極]</summary>
    RegularMonthly
    ''' <summary>[売上]小計</summary>
    SalesSubtotalTF '[19] = 売上小計[手入力]
    ''' <summary>配車[外注]</summary>
    DispatchA = 21
    ''' <summary>便運賃[外注]</summary>
    LocalDeliveryA '[22 / 便運賃] = 便運賃[外注]
    ''' <summary>高速代[外注]</summary>
    HighwayA '[23 / 高速代] = 高速代[外注]
    ''' <summary>宿泊費[外注]</summary>
    AccommodationA '[24 / 宿泊代] = 宿泊費[外注]
    ''' <summary>付帯(諸経費)[外注]</summary>
    SupplementA '[25 / 付帯] = 付帯(諸経費)[外注]
    ''' <summary>[外注]小計</summary>
    OtherA
    ''' <summary>前渡し金小計</summary>
    AdvanceSubtotalTF = 29
    ''' <summary>
    ''' These members have explicit values, so SalesTax keeps 41 even though it is declared after
    ''' Discount (42). Earlier members without a value count up from the last explicit one:
    ''' SalesTollway is 13, SalesSubtotalTF 19 and OtherA 26, leaving 14, 20, 27 and 28 unused.
    ''' </summary>
    CustomerDiscount = 40
    ''' <summary>値引</summary>
    Discount = 42
    ''' <summary>消費税</summary>
    SalesTax = 41
    ''' <summary>
    ''' After BasicDistance1 = 51, each following member adds one: BasicDistance7 is 57, BasicTime
    ''' 58 and BasicCount 59.
    ''' </summary>
    Total = 49

    ''' <summary>基本[距離]1</summary>
    BasicDistance1 = 51
    ''' <summary>基本[距離]2</summary>
    BasicDistance2
    ''' <summary>基本[距離]3</summary>
    BasicDistance3
    ''' <summary>基本[距離]4</summary>
    BasicDistance4
    ''' <summary>基本[距離]5</summary>
    BasicDistance5
    ''' <summary>基本[距離]6</summary>
    BasicDistance6
    ''' <summary>基本[距離]7</summary>
    BasicDistance7
    ''' <summary>基本[時間]</summary>
    BasicTime
    ''' <summary>基本[個数]</summary>
    BasicCount

    ''' <summary>
    ''' Receipt entries occupy 71 to 78, and BestDiscount is 81. The underlying type is Byte, so any
    ''' new member must stay at or below 255.
    ''' </summary>
    ReceiptTransfer = 71
    ReceiptFee = 72
    ReceiptCash = 73
    ReceiptDiscount = 74
    ReceiptDraft = 75
    ReceiptOffset = 76
    ReceiptOther = 77
    ReceiptSumTotal = 78
    BestDiscount = 81
End Enum

Public Enum RiderAttendState As Byte
    None = 0
    Working = 1
    Off = 2
End Enum

Public Enum RiderState As Byte
    None = 0
    StandBy = 1
    Move = 2
    Arrange = 3
    Receipt = 4
    Deliver = 5
End Enum

Public Enum SearchDateType As Integer
    Regist = 0
    Receipt = 1
    Deliver = 2
    Account = 3
    Submit = 4
    PayPlan = 5
End Enum

Public Enum SlipTypes As Integer
    <Description("なし")>
    None = 0
    <Description("スポット")>
    Spot = 100
    <Description("定期便")>
    Regular = 110
    <Description("定期便(月極)")>
    RegularMonthly = 111
    <Description("常駐")>
    Charter = 120
    <Description("常駐(月極)")>
    CharterMonthly = 121
    <Description("宅配便")>
    HomeDelivery = 130
    <Description("締め伝票")>
    Close = 150
    <Description("出精値引")>
    BestDiscount = 200
    <Description("入金")>
    Receipt = 210
End Enum

Public Enum StandByConfirm As Byte
    Unconfirmed = 0
    Confirmed = 1
End Enum

Public Enum StopAtType As Byte
    None = 0
    Receipt = 1
    Deliver = 2
    Both = 3
End Enum

Public Enum ValidEvent As Integer
    Invalid = 0
    Valid = 1
End Enum
