using System.Text;


namespace Belmeren.Mivetia.Sys
{
    /// <summary>
    /// Pairs a display label with an encoding; neither property is validated or defaulted.
    /// </summary>
    public class EncodingItem
    {
        /// <summary>
        /// 項目名
        /// </summary>
        public string Name { get; set; }
        /// <summary>
        /// 値
        /// </summary>
        public Encoding Value { get; set; }
    }
}
