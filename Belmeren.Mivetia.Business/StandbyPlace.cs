namespace Belmeren.dss.Business
{
    /// <summary>
    ///     待機場所クラスです。
    /// </summary>
    public class StandbyPlace
    {
        /// <summary>
        ///     場所ID
        /// </summary>
        public int PlaceId { get; set; }

        /// <summary>
        ///     順番号
        /// </summary>
        public int OrderNo { get; set; }

        /// <summary>
        ///     場所名
        /// </summary>
        public string PlaceName { get; set; }
    }
}
