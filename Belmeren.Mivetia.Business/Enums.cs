/*
 * Holds the business layer's enumerations for customers, delivery stops, payments, prices, riders
 * and slips. Every member has an explicit value, so stored or compared numbers depend on those
 * values, not on member order. Enums declared as byte can only hold values from 0 to 255. The
 * Japanese labels in the DescriptionAttribute markers can be read by reflection as display text.
 */
using System;
using System.ComponentModel;
namespace Belmeren.dss.Business
{
    /// <summary>
    /// Value 5 is not defined here, while CustomerType uses 5 for Account and 6 for Other.
    /// </summary>
    public enum AccountStatus : byte
    {
        None = 0,
        Client = 1,
        Receipt = 2,
        Deliver = 3,
        /// <summary>
        /// Casting between this enum and CustomerType by number goes wrong: AccountStatus.Account
        /// (4) becomes CustomerType.StopAt, so convert these by name.
        /// </summary>
        Account = 4,
        Other = 6,
    }

    /// <summary>
    /// None here is -1, so a default or zero-initialised BillAllowanceType is Discount (0), not
    /// None.
    /// </summary>
    [Serializable]
    public enum BillAllowanceType
    {
        [Description("不明")]
        None = -1,
        [Description("値引")]
        Discount = 0,
        [Description("支払")]
        Payment = 1,
        [Description("控除")]
        Deduction = 2,
    }

    public enum CalculateSubjectType
    {
        None = 0,
        SalesSubtotal = 1,
        ContractSubtotal = 2,
    }

    public enum CloseTypes
    {
        None = 0,
        Regist = 1,
        Temporary = 2,
    }

    public enum CustomerType
    {
        [Description("不明")]
        None = 0,
        [Description("依頼主")]
        Client = 1,
        [Description("荷受先")]
        Receipt = 2,
        [Description("荷届先")]
        Deliver = 3,
        [Description("立寄先")]
        StopAt = 4,
        [Description("請求先")]
        Account = 5,
        [Description("その他")]
        Other = 6,
        /// <summary>
        /// All (7) comes after the single kinds, and AccountStatus has no member with this value.
        /// </summary>
        [Description("全て")]
        All = 7,
    }

    /// <summary>
    /// Stop position on a delivery: the client is -1, pickup 0, stops 1 to 10, delivery 19 and the
    /// billing entry -9999.
    /// </summary>
    public enum DeliveryOrderNo
    {
        Client = -1,
        Receipt = 0,
        StopAt01 = 1,
        StopAt02 = 2,
        StopAt03 = 3,
        StopAt04 = 4,
        StopAt05 = 5,
        StopAt06 = 6,
        StopAt07 = 7,
        StopAt08 = 8,
        StopAt09 = 9,
        StopAt10 = 10,
        Deliver = 19,
        /// <summary>
        /// Sorting by value puts Account (-9999) first, then Client, Receipt, StopAt01 to StopAt10,
        /// and Deliver (19) last.
        /// </summary>
        Account = -9999,
    }

    /// <summary>
    /// DepositType has no None member, so a default value reads as Ordinary (0).
    /// </summary>
    public enum DepositType
    {
        [Description("普通")]
        Ordinary = 0,
        [Description("当座")]
        Current = 1,
        [Description("定期")]
        Fixed = 2,
    }

    /// <summary>
    /// All (2) sits beside the Active and Retired states, and a default value is Active.
    /// </summary>
    public enum DriverAciveType
    {
        Active = 0,
        Retired = 1,
        All = 2,
    }

    /// <summary>
    /// Charge is 0, so a default GetOrderChargeTypes selects Charge.
    /// </summary>
    public enum GetOrderChargeTypes
    {
        Charge = 0,
        ReceiptMoney = 1,
        Adjustment = 2,
        Discount = 3,
    }

    public enum HighwayTollTypes : byte
    {
        None = 0,
        Bike = 1,
        Light = 2,
        Normal = 3,
        Medium = 4,
        Large = 5,
        Oversize = 6,
    }

    /// <summary>
    /// Fixed is 0, so a default value is Fixed rather than ExceptFixed.
    /// </summary>
    public enum NonRequestedOrderTypes
    {
        Fixed = 0,
        ExceptFixed = 1,
    }

    public enum OtherAmountType : byte
    {
        None = 0,
        Amount = 1,
        Distance = 2,
        Time = 3,
    }

    public enum OtherPriceType : byte
    {
        None = 0,
        Sales = 1,
        Forward = 2,
    }

    public enum PaymentWay : byte
    {
        [Description("なし")]
        None = 0,
        [Description("現金")]
        Cash = 1,
        [Description("月極(請求)")]
        MonthlyCharge = 2,
        [Description("月極(集金)")]
        MonthlyCollect = 3,
        [Description("クレジット")]
        Credit = 4,
        [Description("後請求")]
        DeferredCharge = 5,
        /// <summary>
        /// Values 6 to 9 are not defined, so Enum.IsDefined returns false for them. BestDiscount
        /// and Receipt also exist in PriceTypes (81) and SlipTypes (200, 210) with different
        /// numbers, so these enums cannot be cast into one another.
        /// </summary>
        [Description("出精値引")]
        BestDiscount = 10,
        [Description("入金")]
        Receipt = 11,
    }

    public enum PriceExtraSales
    {
        None = 0,
        OnlyBase = 1,
        All = 2,
    }

    /// <summary>
    /// The numbers have gaps, such as 14, 20 and 27 to 28, so values should not be treated as a
    /// continuous range.
    /// </summary>
    public enum PriceTypes : byte
    {
        None = 0,
        Basic = 1,
        Extra = 2,
        WaitLoad = 3,
        AgencyFee = 4,
        HandleLoad = 5,
        KeepStorage = 6,
        StopAt = 7,
        Assistant = 8,
        Supplement = 9,
        Other = 10,
        Cancel = 11,
        Outside = 12,
        SalesTollway = 13,
        CharterExtraTime = 15,
        CharterExtraDistance = 16,
        RegularOnce = 17,
        RegularMonthly = 18,
        SalesSubtotalTF = 19,
        DispatchA = 21,
        LocalDeliveryA = 22,
        HighwayA = 23,
        AccommodationA = 24,
        SupplementA = 25,
        OtherA = 26,
        AdvanceSubtotalTF = 29,
        /// <summary>
        /// Values in the 40s cover discounts, tax and Total (49), the 50s cover basic pricing by
        /// distance, time and count, and 71 to 78 cover receipt kinds.
        /// </summary>
        CustomerDiscount = 40,
        SalesTax = 41,
        Discount = 42,
        Total = 49,
        BasicDistance1 = 51,
        BasicDistance2 = 52,
        BasicDistance3 = 53,
        BasicDistance4 = 54,
        BasicDistance5 = 55,
        BasicDistance6 = 56,
        BasicDistance7 = 57,
        BasicTime = 58,
        BasicCount = 59,
        ReceiptTransfer = 71,
        ReceiptFee = 72,
        ReceiptCash = 73,
        ReceiptDiscount = 74,
        ReceiptDraft = 75,
        ReceiptOffset = 76,
        ReceiptOther = 77,
        ReceiptSumTotal = 78,
        BestDiscount = 81,
    }

    public enum RiderAttendState : byte
    {
        None = 0,
        Working = 1,
        Off = 2,
    }

    public enum RiderState : byte
    {
        None = 0,
        StandBy = 1,
        Move = 2,
        Arrange = 3,
        Receipt = 4,
        Deliver = 5,
    }

    /// <summary>
    /// Slip kinds are grouped in steps of ten, with 111 and 121 as monthly versions of 110 and 120.
    /// </summary>
    public enum SlipTypes
    {
        [Description("なし")]
        None = 0,
        [Description("スポット")]
        Spot = 100,
        [Description("定期便")]
        Regular = 110,
        [Description("定期便(月極)")]
        RegularMonthly = 111,
        [Description("常駐")]
        Charter = 120,
        [Description("常駐(月極)")]
        CharterMonthly = 121,
        [Description("宅配便")]
        HomeDelivery = 130,
        [Description("締め伝票")]
        Close = 150,
        [Description("出精値引")]
        BestDiscount = 200,
        [Description("入金")]
        Receipt = 210,
    }

    public enum StandByConfirm : byte
    {
        Unconfirmed = 0,
        Confirmed = 1,
    }

    public enum StopAtType : byte
    {
        None = 0,
        Receipt = 1,
        Deliver = 2,
        /// <summary>
        /// Both (3) has the same number as Receipt | Deliver (1 | 2), but the enum carries no Flags
        /// attribute.
        /// </summary>
        Both = 3,
    }

    public enum ValidEvent
    {
        /// <summary>
        /// Invalid is 0, so an uninitialised ValidEvent reads as Invalid.
        /// </summary>
        Invalid = 0,
        Valid = 1,
    }
}
