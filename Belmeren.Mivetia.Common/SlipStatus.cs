namespace Belmeren.Mivetia.Common
{
    /// <summary>
    /// 伝票の状態 (d_denpyou.denpyou_status) です。値は SQL の直書きと同じ番号です
    /// (10 未手配、15 予約、20 手配済、30 配送中、40 配送中 (荷届先へ)、50 完了、60 確定)。別名は同じ状態を指します。
    /// </summary>
    public enum SlipStatus
    {
        /// <summary>未設定</summary>
        NULL = 0,

        /// <summary>受付 (未手配)</summary>
        Accepted = 10,
        /// <summary>受付 (未手配) の別名: 見積金額を入力できる状態</summary>
        Waiting = Accepted,
        /// <summary>受付 (未手配) の別名: ドライバー未割当の予約</summary>
        Reserved = Accepted,

        /// <summary>予約 (連託): 他社に車両を頼んでいる、ドライバー未割当の状態</summary>
        Rentaku = 15,

        /// <summary>手配済 (ドライバーを割り当てた)</summary>
        Arranged = 20,

        /// <summary>配送中</summary>
        InLoad = 30,

        /// <summary>配送中 (荷受のあと、荷届先へ)</summary>
        Delivery = 40,

        /// <summary>完了</summary>
        Finished = 50,
        /// <summary>完了の別名</summary>
        Finish = Finished,
        /// <summary>完了の別名</summary>
        Resulted = Finished,
        /// <summary>完了</summary>
        完了 = Finished,
        /// <summary>完了の別名: 配送を終えた状態</summary>
        Delivered = Finished,

        /// <summary>確定 (締め完了)</summary>
        Fixed = 60,
        /// <summary>確定の別名</summary>
        Result = Fixed,
        /// <summary>確定の別名</summary>
        DefinitionComplete = Fixed,
        /// <summary>確定の別名</summary>
        ApprovedGroup = Fixed,
        /// <summary>確定の別名: 締め伝票 (出精値引など) の最終状態</summary>
        Last = Fixed,
        /// <summary>確定</summary>
        確定 = Fixed,
        /// <summary>確定の別名: 入金伝票 (入金済) の状態</summary>
        Receipted = Fixed,
    }
}
