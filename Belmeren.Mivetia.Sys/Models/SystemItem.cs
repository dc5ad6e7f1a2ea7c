namespace Belmeren.Mivetia.Sys.Models
{
    /// <summary>
    /// One row of m_system: its id, key, value and comment.
    /// </summary>
    public class SystemItem
    {
        /// <summary>
        /// ID
        /// </summary>
        public int Id { get; set; }
        /// <summary>
        /// 項目名
        /// </summary>
        public string Name { get; set; }
        /// <summary>
        /// 値
        /// </summary>
        public string Value { get; set; }
        /// <summary>
        /// 説明
        /// </summary>
        public string Comment { get; set; }
    }
}
