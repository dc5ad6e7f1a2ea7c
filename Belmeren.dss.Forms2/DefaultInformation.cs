// ReSharper disable UnusedAutoPropertyAccessor.Global
// ReSharper disable ClassNeverInstantiated.Global

namespace Belmeren.dss.Forms2
{
    /// <summary>
    /// 編集状態
    /// </summary>
    public enum EditState
    {
        /// <summary>
        /// The members carry explicit values 0 to 6, so they can be stored or compared as integers.
        /// None is 0, which is the value an uninitialised EditState field holds.
        /// </summary>
        None = 0,
        Started = 1,
        Edit = 2,
        Selected = 3,
        Fixed = 4,
        Reference = 5,
        /// <summary>登録に失敗した状態</summary>
        Error = 6,
    }

    /// <summary>
    /// データの変更区分
    /// </summary>
    public enum EditType
    {
        /// <summary>新規</summary>
        Add,
        /// <summary>変更</summary>
        Modify,
    }

    /// <summary>
    /// システム設定キー値
    /// </summary>
    public static class SystemKey
    {
        /// <summary>メール署名プレフィックス(d_systemテーブル用)</summary>
        public const string MailEncryptPrefix = "MailEncryptPrefix";
        
        /// <summary>発送元アドレス</summary>
        public const string MailFrom = "MailFrom";

        /// <summary>BCC送信用</summary>
        public const string MailSendGateWay = "MailSendGateWay";

        /// <summary>配車情報用URL</summary>
        public const string MailUrlDelivery = "MailUrl_Delivery";

        /// <summary>待機情報用URL</summary>
        public const string MailUrlStandBy = "MailUrl_StandBy";

        /// <summary>SMTP認証フラグ</summary>
        public const string SmtpAuthority = "Smtp_Authority";

        /// <summary>SMTPパスワード</summary>
        public const string SmtpPassword = "Smtp_Password";

        /// <summary>SMTPポート</summary>
        public const string SmtpPort = "Smtp_Port";

        /// <summary>SMTPサーバ</summary>
        public const string SmtpServer = "Smtp_Server";

        /// <summary>Smtp SSLフラグ</summary>
        public const string SmtpSsl = "Smtp_SSL";

        /// <summary>SMTPユーザー名</summary>
        public const string SmtpUser = "Smtp_User";

        /// <summary>ドライバーログインURL</summary>
        public const string DriverLoginUrl = "DriverLoginUrl";

        /// <summary>距離計算基準(Straight:直線,Network:経路)</summary>
        public const string MapCalcMethod = "MapCalcMethod";

        /// <summary>追加料金売上区分(SalesAll:売上区分集約する)</summary>
        public const string PriceExtraSalesAll = "PriceExtraSalesAll";
        /// <summary>追加料金明細表示(IsShowDetail:明細表示する)</summary>
        public const string PriceExtraIsShowDetail = "PriceExtraIsShowDetail";
        /// <summary>追加料金端数処理(RoundType:端数処理)</summary>
        public const string PriceExtraRoundType = "PriceExtraRoundType";
        /// <summary>追加料金端数処理桁数指定(Digit:端数処理桁数指定)</summary>
        public const string PriceExtraDigit = "PriceExtraDigit";
        /// <summary>追加料金適用項目(Targets:適用項目)</summary>
        public const string PriceExtraTargets = "PriceExtraTargets";

        /// <summary>受注思考配車用スポットヘッダ</summary>
        public const string OrderHeadSpot = "OrderHeadSpot";
        /// <summary>受注思考配車用貸切ヘッダ</summary>
        public const string OrderHeadCharter = "OrderHeadCharter";
        /// <summary>受注思考配車用定期ヘッダ</summary>
        public const string OrderHeadReguler = "OrderHeadReguler";
        /// <summary>受注思考配車用会受ヘッダ</summary>
        public const string OrderHeadReceipt = "OrderHeadReceipt";
        /// <summary>受注思考配車用割引ヘッダ</summary>
        public const string OrderHeadDiscount = "OrderHeadDiscount";
        /// <summary>
        /// Only the string value is used as the key in the settings table; the C# name is not. The
        /// string must match the stored key character for character.
        /// </summary>
        public const string OrderHeadHomeDelivery = "OrderHeadHomeDelivery";

        /// <summary>受注思考配車用休ヘッダ</summary>
        public const string OrderHeadClose = "OrderHeadClose";

        /// <summary>配車開始時刻</summary>
        public const string OpenStartHour = "OpenStartHour";
        /// <summary>配車終了時刻</summary>
        public const string OpenEndHour = "OpenEndHour";

        /// <summary>顧客カナ入力必須</summary>
        public const string RequiredCustomerKana = "RequiredCustomerKana";
        /// <summary>顧客名入力必須</summary>
        public const string RequiredCustomerName = "RequiredCustomerName";
        /// <summary>会受予定入力時 初期表時間(分)</summary>
        public const string DefReceiptSchduleMinuits = "DefReceiptSchduleMinuits";

        /// <summary>クイック登録フォーカス項目</summary>
        /// <description>0:顧客TEL - [OrderHead.QuickCustomerTel]/1:顧客No  - [OrderHead.QuickCustomerNo]</description>
        public const string CustomerFirstFocus = "CustomerFirstFocus";
    
        /// <summary>受注入力画面初期表示備考欄内容</summary>
        public const string DefaultOrderNote = "DefaultOrderNote";

        /// <summary>受注入力配車時備考複写</summary>
        public const string IsCopyOrderNote = "IsCopyOrderNote";

        /// <summary>受注->精算時備考複写</summary>
        public const string IsCopyAccountNote = "IsCopyAccountNote";

        /// <summary>ドライバー名(英名)</summary>
        public const string DriverEnglishName = "DriverEnglishName";
        /// <summary>ドライバー名(和名)</summary>
        public const string DriverJapaneseName = "DriverJapaneseName";

        /// <summary>
        /// The C# name and the stored text can differ: SmtpServer is stored as Smtp_Server and
        /// IsWebViewAccountData as WebViewAccountData. Renaming a constant leaves stored rows
        /// untouched, but changing its text breaks the link to existing rows.
        /// </summary>
        public const string WebAttendanceVisible = "WebAttendanceVisible";

        /// <summary>
        /// This constant is only the key. How the list stored under it is split or parsed is
        /// decided by the code that reads it.
        /// </summary>
        public const string MovementTimePatternList = "MovementTimePatternList";

        /// <summary>
        /// Despite the Is prefix, this is just key text. Whoever reads the setting decides what
        /// stored value counts as true.
        /// </summary>
        public const string IsUseDriverStandbyMail = "IsUseDriverStandbyMail";

        /// <summary>WebViewAccountData有効無効フラグ</summary>
        public const string IsWebViewAccountData = "WebViewAccountData";

        public const string IsBeginDeliverOverWriteGoal = "IsBeginDeliverOverWriteGoal";

        /// <summary>ライダー充当率グループ数</summary>
        public const string RiderChargeGroupNumber = "Rider_ChargeGroupNumber";

        /// <summary>
        /// SystemInfo.Value returns a string, as the TaxRateUrl property in Tax shows. A numeric
        /// setting such as this one must therefore be parsed by the caller, and that caller must
        /// handle text that is not a number.
        /// </summary>
        public const string RiderJobMaxCount = "RiderJobMaxCount";

        /// <summary>受注：マニュアルURL</summary>
        public const string EasyManualUrl = "EasyManualUrl";
        /// <summary>配車：マニュアルURL</summary>
        public const string DeliveryManualUrl = "DeliveryManualUrl";
        /// <summary>マスタ：マニュアルURL</summary>
        public const string MasterManualUrl = "MasterManualUrl";
        /// <summary>受注(旧版)：マニュアルURL</summary>
        public const string OrderManualUrl = "OrderManualUrl";

        /// <summary>CSV区切り文字</summary>
        public const string CsvSeparator = "CsvSeparator";

        /// <summary>CSV列囲み文字</summary>
        public const string CsvQuote = "CsvQuote";
    }

    /// <summary>内税の取得区分</summary>
    /// <description>d_systemテーブルのTaxType用フィールド</description>
    public enum TaxType
    {
        /// <summary>外税</summary>
        Outside,
        /// <summary>内税</summary>
        Inside,
    }
    
    /// <summary>端数処理タイプ</summary>
    /// <description>d_systemテーブルのTaxRoundType用フィールド</description>
    public enum RoundType
    {
        /// <summary>
        /// Tax.Calculate and Tax.GetInclusive read this through SystemInfo.TaxRoundType. In
        /// GetInclusive, Floor truncates toward zero: 1099 at rate 0.1 gives
        /// Math.Truncate(999.09...) = 999, and -1099 gives -999.
        /// </summary>
        Floor,
        /// <summary>
        /// In GetInclusive, Ceil rounds the magnitude up and then restores the sign. For example,
        /// -1099 at rate 0.1 gives Math.Ceiling(999.09...) = 1000, and the result is -1000.
        /// </summary>
        Ceil,
        /// <summary>
        /// Calculate hands Round to CommonModule.GetNumericRound. In both tax methods, any value
        /// other than these three falls back to the Floor branch.
        /// </summary>
        Round,
    }

    /// <summary>日付処理タイプ</summary>
    public enum DateTimeFormatType : uint
    {
        /// <summary>
        /// The enum is backed by uint. Each Description supplies display text with a sample that
        /// shows zero-padded, 24-hour fields.
        /// </summary>
        [System.ComponentModel.Description("時分 (例 09:05)")]
        Time = 0,
        /// <summary>
        /// This format shows month and day only, so values from different years render alike.
        /// </summary>
        [System.ComponentModel.Description("月日 (例 01/31)")]
        Date = 1,
        [System.ComponentModel.Description("月日 時分 (例 01/01 07:05)")]
        DateTime = 2,
    }

    /// <summary>初期配車区分(ログイン所属表示用)</summary>
    public enum DefaultAccountDateType
    {
        /// <summary>登録日</summary>
        RegistDate,
        /// <summary>発時刻</summary>
        DeliverDate,
        /// <summary>着時刻</summary>
        ReceiptDate,
        /// <summary>終了時刻</summary>
        FinishDate,
        /// <summary>会受予定</summary>
        ScheduleReceipt,
    }

    /// <summary>
    /// ドライバーコンボボックス表示時のソートタイプ
    /// </summary>
    public enum DriverComboBoxSortType
    {
        /// <summary>
        /// ドライバーコード順
        /// </summary>
        DriverCode,
        /// <summary>
        /// ドライバー名順
        /// </summary>
        Name,
        /// <summary>
        /// カナ順
        /// </summary>
        Kana,
    }

    /// <summary>
    /// 請求書の雛形種別
    /// </summary>
    public enum DefaultBillReportType
    {
        /// <summary>
        /// ドラ番が割り当てられていない場合のみドラ番記載(デフォルト)
        /// </summary>
        Standard,
        /// <summary>
        /// すべてドラ番記載
        /// </summary>
        AllDeliver,
    }
}
