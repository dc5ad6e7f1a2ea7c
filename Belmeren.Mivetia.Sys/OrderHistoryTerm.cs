namespace Belmeren.Mivetia.Sys
{
    /// <summary>
    /// A choice of how many months of order history are shown, with its label.
    /// </summary>
    public class OrderHistoryTerm
    {
        /// <summary>
        /// 期間(月数)
        /// </summary>
        public int Term { get; set; }
        /// <summary>
        /// 表示名
        /// </summary>
        public string Name { get; set; }
    }
}
