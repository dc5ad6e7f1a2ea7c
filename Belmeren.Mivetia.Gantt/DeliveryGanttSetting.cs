/*
 * Saves the delivery Gantt screen's settings to user.config as a configuration section, and also
 * provides a plain settings object with the same fields. Each section property reads and writes
 * the base ConfigurationSection indexer under the key named in its ConfigurationProperty
 * attribute, so the attribute name, the indexer key and the cast type must agree. The plain class
 * sets its own starting values. Most match the section's defaults, but its color, group and
 * pattern strings start as null rather than empty, and DeliverInfo starts at the enum's default
 * rather than Address.
 */
namespace Belmeren.Mivetia.Gantt
{
    /// <summary>
    /// 納入ガント画面の設定保存クラス
    /// user.configへ保存
    /// </summary>
    public sealed class DeliveryGanttSection : System.Configuration.ConfigurationSection
    {
        /// <summary>
        /// 着済みの色
        /// </summary>
        [System.Configuration.ConfigurationProperty("ActiveColor", DefaultValue = "")]
        public string ActiveColor
        {
            // The key must match the "ActiveColor" name in the attribute; until a value is stored,
            // the getter returns the declared default, an empty string.
            get { return (string)this["ActiveColor"]; }
            // Assigning through the indexer changes only the in-memory section; the color is
            // written to user.config once the Configuration that owns this section is saved.
            set { this["ActiveColor"] = value; }
        }

        /// <summary>
        /// 手配済みの色
        /// </summary>
        [System.Configuration.ConfigurationProperty("ArrangeColor", DefaultValue = "")]
        public string ArrangeColor
        {
            // Until a value is stored, this returns the empty-string default, not the null that
            // the plain class's ArrangeColor starts with.
            get { return (string)this["ArrangeColor"]; }
            set { this["ArrangeColor"] = value; }
        }

        /// <summary>
        /// 完了済みの色
        /// </summary>
        [System.Configuration.ConfigurationProperty("ClosedColor", DefaultValue = "")]
        public string ClosedColor
        {
            get { return (string)this["ClosedColor"]; }
            set { this["ClosedColor"] = value; }
        }

        /// <summary>
        /// 納入先情報表示
        /// </summary>
        [System.Configuration.ConfigurationProperty("DeliverInfo", DefaultValue = Models.DisplayDeliverInfo.Address)]
        public Models.DisplayDeliverInfo DeliverInfo
        {
            // The unboxing cast works because the attribute's property type is this enum, so the
            // stored value is the enum rather than a string; a fresh section yields Address.
            get { return (Models.DisplayDeliverInfo)this["DeliverInfo"]; }
            set { this["DeliverInfo"] = value; }
        }

        /// <summary>
        /// 運転手情報のグループID
        /// </summary>
        [System.Configuration.ConfigurationProperty("DriverGroupId", DefaultValue = 0)]
        public int DriverGroupId
        {
            // Unboxes to int; with nothing stored the result is 0, which matches the plain class's
            // default for DriverGroupId.
            get { return (int)this["DriverGroupId"]; }
            set { this["DriverGroupId"] = value; }
        }

        /// <summary>
        /// 運転手情報のソート種別
        /// </summary>
        [System.Configuration.ConfigurationProperty("DriverSortType", DefaultValue = Models.DriverSortType.DriverCode)]
        public Models.DriverSortType DriverSortType
        {
            // A fresh section sorts drivers by DriverCode, the same value the plain class's
            // initializer uses.
            get { return (Models.DriverSortType)this["DriverSortType"]; }
            set { this["DriverSortType"] = value; }
        }

        /// <summary>
        /// ハイライト表示にするか
        /// </summary>
        [System.Configuration.ConfigurationProperty("IsHighlightOver", DefaultValue = true)]
        public bool IsHighlightOver
        {
            // This flag and all IsShow flags below default to true in both classes, so a user with
            // no saved settings gets highlighting and every category shown.
            get { return (bool)this["IsHighlightOver"]; }
            set { this["IsHighlightOver"] = value; }
        }

        /// <summary>
        /// 出勤中、作業中、待機中を表示するか
        /// </summary>
        [System.Configuration.ConfigurationProperty("IsShowAttend", DefaultValue = true)]
        public bool IsShowAttend
        {
            get { return (bool)this["IsShowAttend"]; }
            // One flag controls three driver states together, attending, working and waiting, so
            // they cannot be shown or hidden separately.
            set { this["IsShowAttend"] = value; }
        }

        /// <summary>
        /// チャーターを表示するか
        /// </summary>
        [System.Configuration.ConfigurationProperty("IsShowCharter", DefaultValue = true)]
        public bool IsShowCharter
        {
            get { return (bool)this["IsShowCharter"]; }
            set { this["IsShowCharter"] = value; }
        }

        /// <summary>
        /// 完了済みを表示するか
        /// </summary>
        [System.Configuration.ConfigurationProperty("IsShowClosed", DefaultValue = true)]
        public bool IsShowClosed
        {
            // IsShowClosed is stored separately from the Closed bit in SlipStatus, and the code
            // here does not keep the two in step.
            get { return (bool)this["IsShowClosed"]; }
            set { this["IsShowClosed"] = value; }
        }

        /// <summary>
        /// 納入を表示するか
        /// </summary>
        [System.Configuration.ConfigurationProperty("IsShowDeliver", DefaultValue = true)]
        public bool IsShowDeliver
        {
            get { return (bool)this["IsShowDeliver"]; }
            set { this["IsShowDeliver"] = value; }
        }

        /// <summary>
        /// 専属車を表示するか
        /// </summary>
        [System.Configuration.ConfigurationProperty("IsShowExclusive", DefaultValue = true)]
        public bool IsShowExclusive
        {
            get { return (bool)this["IsShowExclusive"]; }
            set { this["IsShowExclusive"] = value; }
        }

        /// <summary>
        /// 未出勤を表示するか
        /// </summary>
        [System.Configuration.ConfigurationProperty("IsShowNotAttend", DefaultValue = true)]
        public bool IsShowNotAttend
        {
            // Non-attending drivers are governed by this flag alone, independently of
            // IsShowAttend, so both can be off and no driver state is shown.
            get { return (bool)this["IsShowNotAttend"]; }
            set { this["IsShowNotAttend"] = value; }
        }

        /// <summary>
        /// 1週間を表示するか
        /// </summary>
        [System.Configuration.ConfigurationProperty("IsShowOneweek", DefaultValue = true)]
        public bool IsShowOneweek
        {
            // The key keeps the lowercase "w" in Oneweek; changing the spelling would stop
            // existing user.config values from being read under the new name.
            get { return (bool)this["IsShowOneweek"]; }
            set { this["IsShowOneweek"] = value; }
        }

        /// <summary>
        /// 出庫を表示するか
        /// </summary>
        [System.Configuration.ConfigurationProperty("IsShowReceipt", DefaultValue = true)]
        public bool IsShowReceipt
        {
            get { return (bool)this["IsShowReceipt"]; }
            set { this["IsShowReceipt"] = value; }
        }

        /// <summary>
        /// スポットを表示するか
        /// </summary>
        [System.Configuration.ConfigurationProperty("IsShowSpot", DefaultValue = true)]
        public bool IsShowSpot
        {
            get { return (bool)this["IsShowSpot"]; }
            set { this["IsShowSpot"] = value; }
        }

        /// <summary>
        /// 外注を表示するか
        /// </summary>
        [System.Configuration.ConfigurationProperty("IsShowSubcontract", DefaultValue = true)]
        public bool IsShowSubcontract
        {
            get { return (bool)this["IsShowSubcontract"]; }
            set { this["IsShowSubcontract"] = value; }
        }

        /// <summary>
        /// 選択した選択したグループリスト
        /// </summary>
        [System.Configuration.ConfigurationProperty("SelectedGroups", DefaultValue = "")]
        public string SelectedGroups
        {
            // The selected groups are kept as one string rather than a collection; any splitting
            // happens outside this class, and a fresh section returns the empty default.
            get { return (string)this["SelectedGroups"]; }
            set { this["SelectedGroups"] = value; }
        }

        /// <summary>
        /// 選択した訪問パターンの納品書番号リスト
        /// </summary>
        [System.Configuration.ConfigurationProperty("SelectedPatterns", DefaultValue = "")]
        public string SelectedPatterns
        {
            // Like SelectedGroups, the delivery slip numbers of the chosen visit patterns are held
            // in a single string whose format this class does not check.
            get { return (string)this["SelectedPatterns"]; }
            set { this["SelectedPatterns"] = value; }
        }

        /// <summary>
        /// 検索対象のステータス
        /// </summary>
        [System.Configuration.ConfigurationProperty("SlipStatus", DefaultValue = Common.SlipStatus.Closed | Common.SlipStatus.Active | Common.SlipStatus.Arrange)]
        public Common.SlipStatus SlipStatus
        {
            // The default combines Closed, Active and Arrange with bitwise OR, so a fresh section
            // targets all three statuses; the plain class starts with the same combination.
            get { return (Common.SlipStatus)this["SlipStatus"]; }
            // The whole combined value is stored under one key, so removing one status means
            // assigning the value without that bit, for example Active | Arrange to drop Closed.
            set { this["SlipStatus"] = value; }
        }
    }

    /// <summary>
    /// 納入ガント画面の設定保存クラス
    /// </summary>
    public sealed class DeliveryGanttSetting
    {
        /// <summary>
        /// 運転手情報のソート種別
        /// </summary>
        public Models.DriverSortType DriverSortType { get; set; } = Models.DriverSortType.DriverCode;

        /// <summary>
        /// ハイライト表示にするか
        /// </summary>
        public bool IsHighlightOver { get; set; } = true;

        /// <summary>
        /// 出勤中、作業中、待機中を表示するか
        /// </summary>
        public bool IsShowAttend { get; set; } = true;

        /// <summary>
        /// チャーターを表示するか
        /// </summary>
        public bool IsShowCharter { get; set; } = true;

        /// <summary>
        /// 完了済みを表示するか
        /// </summary>
        public bool IsShowClosed { get; set; } = true;

        /// <summary>
        /// 納入を表示するか
        /// </summary>
        public bool IsShowDeliver { get; set; } = true;

        /// <summary>
        /// 専属車を表示するか
        /// </summary>
        public bool IsShowExclusive { get; set; } = true;

        /// <summary>
        /// 未出勤を表示するか
        /// </summary>
        public bool IsShowNotAttend { get; set; } = true;

        /// <summary>
        /// 1週間を表示するか
        /// </summary>
        public bool IsShowOneweek { get; set; } = true;

        /// <summary>
        /// 出庫を表示するか
        /// </summary>
        public bool IsShowReceipt { get; set; } = true;

        /// <summary>
        /// スポットを表示するか
        /// </summary>
        public bool IsShowSpot { get; set; } = true;

        /// <summary>
        /// 外注を表示するか
        /// </summary>
        public bool IsShowSubcontract { get; set; } = true;

        /// <summary>
        /// 検索対象のステータス
        /// </summary>
        public Common.SlipStatus SlipStatus { get; set; } = Common.SlipStatus.Closed | Common.SlipStatus.Active | Common.SlipStatus.Arrange;

        /// <summary>
        /// 着済みの色
        /// </summary>
        public string ActiveColor { get; set; }

        /// <summary>
        /// 手配済みの色
        /// </summary>
        public string ArrangeColor { get; set; }

        /// <summary>
        /// 完了済みの色
        /// </summary>
        public string ClosedColor { get; set; }

        /// <summary>
        /// 納入先情報表示
        /// </summary>
        public Models.DisplayDeliverInfo DeliverInfo { get; set; }

        /// <summary>
        /// 運転手情報のグループID
        /// </summary>
        public int DriverGroupId { get; set; }

        /// <summary>
        /// 選択した選択したグループリスト
        /// </summary>
        public string SelectedGroups { get; set; }

        /// <summary>
        /// 選択した訪問パターンの納品書番号リスト
        /// </summary>
        public string SelectedPatterns { get; set; }
    }
}
