using System.ComponentModel;

namespace Belmeren.Mivetia.Common
{
    /// <summary>
    /// 伝票の状態 (d_denpyou.denpyou_status) です。値は SQL の直書きと同じ番号です
    /// (10 受付、15 求車中、20 手配済、25 予約、30 荷受、40 配送中、50 完了、60 確定、80 取消; 常駐では 80 が業務開始)。
    /// 別名は同じ状態を指し、どの名前にも同じ表示名 (Description) が付きます。
    /// </summary>
    public enum SlipStatus
    {
        /// <summary>未設定</summary>
        NULL = 0,
        /// <summary>未設定の別名</summary>
        None = NULL,

        /// <summary>受付 (未手配)</summary>
        [Description("受付")]
        Accepted = 10,
        /// <summary>受付 (未手配) の別名: 見積金額を入力できる状態</summary>
        [Description("受付")]
        Waiting = Accepted,
        /// <summary>受付 (未手配) の別名: ドライバー未割当の予約</summary>
        [Description("受付")]
        Reserved = Accepted,
        /// <summary>受付の別名: 配送画面の未受付</summary>
        [Description("受付")]
        NotYet = Accepted,
        /// <summary>受付の別名: 未配車</summary>
        [Description("受付")]
        Unallocated = Accepted,
        /// <summary>受付の別名: 準備中 (ドライバー入力があれば配車できる)</summary>
        [Description("受付")]
        InPreparation = Accepted,
        /// <summary>受付の別名</summary>
        [Description("受付")]
        RECEIPT = Accepted,
        /// <summary>受付 (未手配) の別名</summary>
        [Description("受付")]
        Accept = Accepted,
        /// <summary>求車中 (求車メール送信済み)</summary>
        [Description("求車中")]
        SeekingCar = 15,
        /// <summary>求車中の別名</summary>
        [Description("求車中")]
        Seeking = SeekingCar,
        /// <summary>求車中の別名: 求車を受けた</summary>
        [Description("求車中")]
        Received = SeekingCar,
        /// <summary>求車中の別名: 連託 (他社に車両を頼んでいる、ドライバー未割当の状態)</summary>
        [Description("求車中")]
        Rentaku = SeekingCar,
        /// <summary>手配済 (ドライバーを割り当てた)</summary>
        [Description("手配済")]
        Arranged = 20,
        /// <summary>手配済の別名</summary>
        [Description("手配済")]
        Arrange = Arranged,
        /// <summary>手配済の別名: 配車 (配車で移る状態)</summary>
        [Description("手配済")]
        DELIVERY = Arrange,
        /// <summary>手配済の別名: これより後の伝票は車番をすぐ保存する</summary>
        [Description("手配済")]
        ARRIVE = Arrange,
        /// <summary>手配済の別名: 配車する</summary>
        [Description("手配済")]
        Dispatch = Arranged,
        /// <summary>予約</summary>
        [Description("予約")]
        Reserve = 25,
        /// <summary>予約済みの別名: 保留</summary>
        [Description("予約")]
        Pending = Reserve,
        /// <summary>荷受 (受付済み)</summary>
        [Description("荷受")]
        Receipt = 30,
        /// <summary>配送中</summary>
        [Description("配送中")]
        Deliver = 40,

        /// <summary>荷受 (30) の別名: 積込中</summary>
        [Description("荷受")]
        InLoad = 30,
        /// <summary>荷受 (30) の別名: 積込を終えた</summary>
        [Description("荷受")]
        Close = InLoad,
        /// <summary>配送中 (40) の別名: 出発した</summary>
        [Description("配送中")]
        Depart = Deliver,
        /// <summary>配送中 (40) の別名: 稼働中</summary>
        [Description("配送中")]
        Active = Deliver,
        /// <summary>配送中 (40) の別名: ドライバーに渡した</summary>
        [Description("配送中")]
        Release = Deliver,

        /// <summary>完了</summary>
        [Description("完了")]
        Finished = 50,
        /// <summary>完了の別名</summary>
        [Description("完了")]
        Finish = Finished,
        /// <summary>完了の別名</summary>
        [Description("完了")]
        Resulted = Finished,
        /// <summary>完了</summary>
        [Description("完了")]
        完了 = Finished,
        /// <summary>完了の別名: 配達完了</summary>
        [Description("完了")]
        Delivered = Finished,
        /// <summary>完了の別名</summary>
        [Description("完了")]
        Completed = Finished,
        /// <summary>完了の別名</summary>
        [Description("完了")]
        COMPLETE = Finished,
        /// <summary>完了の別名: 完了した配送</summary>
        [Description("完了")]
        Closed = Finished,
        /// <summary>完了の別名: 帰着した</summary>
        [Description("完了")]
        Return = Finished,

        /// <summary>確定 (締め完了)</summary>
        [Description("確定")]
        Fixed = 60,
        /// <summary>確定の別名</summary>
        [Description("確定")]
        Result = Fixed,
        /// <summary>確定の別名</summary>
        [Description("確定")]
        DefinitionComplete = Fixed,
        /// <summary>確定の別名</summary>
        [Description("確定")]
        ApprovedGroup = Fixed,
        /// <summary>確定の別名: 締め伝票 (出精値引など) の最終状態</summary>
        [Description("確定")]
        Last = Fixed,
        /// <summary>確定</summary>
        [Description("確定")]
        確定 = Fixed,
        /// <summary>確定の別名: 入金伝票 (入金済) の状態</summary>
        [Description("確定")]
        Receipted = Fixed,
        /// <summary>確定の別名: 完了 (確定済み)</summary>
        [Description("確定")]
        Complete = Fixed,
        /// <summary>取消</summary>
        [Description("取消")]
        Cancel = 80,
        /// <summary>取消の別名</summary>
        [Description("取消")]
        Canceled = Cancel,
        /// <summary>取消の別名</summary>
        [Description("取消")]
        CANCELD = Cancel,
        /// <summary>常駐の業務開始 (配車済み): 常駐では 10 と並ぶ未完了の状態</summary>
        [Description("取消")]
        Start = Cancel,
        /// <summary>常駐の業務開始の別名: 配車済み</summary>
        [Description("取消")]
        Dispatched = Start,
    }
}
