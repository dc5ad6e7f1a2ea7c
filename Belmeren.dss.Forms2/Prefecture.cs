namespace Belmeren.dss.Forms2
{
    /// <summary>
    /// 都道府県（item の id = 24 の行）。A value type: a lookup that finds nothing gives Id 0 and a
    /// null Name, which SystemInfo's callers test for.
    /// </summary>
    public struct Prefecture
    {
        public Prefecture(int id, string name)
        {
            Id = id;
            Name = name;
        }

        /// <summary>都道府県ID（sub_id）</summary>
        public int Id { get; }

        /// <summary>都道府県名</summary>
        public string Name { get; }
    }
}
