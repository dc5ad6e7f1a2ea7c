/*
 * Prints a landscape A4 list of payment history rows: one detail row per PaymentHistory item,
 * under a page header that shows the title, run time, page count and the period text. The
 * constructor builds the layout and hooks the report's events. When the report runs,
 * DataInitialize puts _period into the header and binds _histories as the data source.
 * Detail.Format then fires once per row and alternates the row background using a counter kept on
 * the instance.
 */
using System;
using System.Collections.Generic;
using System.Drawing;

namespace Belmeren.Mivetia.Bill
{
    /// <summary>
    /// 入金履歴一覧印刷クラス<br />
    /// <br />
    /// Note       : 入金履歴一覧の印刷を行うクラスです。<br />
    /// </summary>
    public sealed class PaymentSummaryReport : GrapeCity.ActiveReports.SectionReport
    {
        /// <summary>対象期間</summary>
        private readonly string _period;

        /// <summary>
        /// 行カウント（奇数偶数で背景色交互に確認用）
        /// </summary>
        private int _detail_count = 0;

        /// <summary>
        /// 入金履歴
        /// </summary>
        private readonly IEnumerable<PaymentHistory> _histories;

        /// <summary>
        /// The control fields below are created and laid out in InitializeComponent; detail text
        /// boxes bind by DataField name to PaymentHistory properties, so renaming a property breaks
        /// its column silently.
        /// </summary>
        private GrapeCity.ActiveReports.SectionReportModel.PageHeader PageHeader;
        /// <summary>
        /// One Detail object is reused for every row, so the BackColor set in Detail_Format stays
        /// in effect until the next row changes it.
        /// </summary>
        private GrapeCity.ActiveReports.SectionReportModel.Detail Detail;
        private GrapeCity.ActiveReports.SectionReportModel.PageFooter PageFooter;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblTitle;
        /// <summary>
        /// Its design-time sample text is always replaced by _period in DataInitialize.
        /// </summary>
        private GrapeCity.ActiveReports.SectionReportModel.Label lblPeriodValue;
        private GrapeCity.ActiveReports.SectionReportModel.ReportInfo riSubmitDate;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblCreated;
        /// <summary>
        /// Each header label shares Left and Width with its detail text box (here 1 and 0.688 with
        /// txtAccountCode), so moving a column means moving both controls.
        /// </summary>
        private GrapeCity.ActiveReports.SectionReportModel.Label lblAccountCode;
        /// <summary>
        /// Despite its name, this label reads "入金No" and heads the ReceiptCode column
        /// (txtDenpyouCode, Left 5.9375).
        /// </summary>
        private GrapeCity.ActiveReports.SectionReportModel.Label lblPreviosBalance;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblPaymentWay;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblDenpyouBikou;
        /// <summary>
        /// Filled by the engine from "{PageNumber} / {PageCount}", so it needs the whole report
        /// laid out before the total is known.
        /// </summary>
        private GrapeCity.ActiveReports.SectionReportModel.ReportInfo riPage;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtAccountName;
        /// <summary>
        /// Sits at Top 0.1968504, the Detail height, so it rules the bottom edge of each row across
        /// the full print width.
        /// </summary>
        private GrapeCity.ActiveReports.SectionReportModel.Line LineDetail;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtAccountCode;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblPeriodString;
        private GrapeCity.ActiveReports.SectionReportModel.Line LineCondition1;
        private GrapeCity.ActiveReports.SectionReportModel.Line LineCondition2;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblPayPlanDate;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblShiten;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblAccountName;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtShitenMei;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtPayPlanDate;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtDenpyouCode;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblPaymentPrice;
        /// <summary>
        /// Spans 0 to 10.70866, the PrintWidth; adding the two 0.472441 margins gives 11.65354
        /// inches, which fits the 11.69291-inch long side of A4 in landscape.
        /// </summary>
        private GrapeCity.ActiveReports.SectionReportModel.Line LineHeader;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtPaymentWay;
        /// <summary>
        /// Despite its name, it is bound to MaturityDate and sits under the lblBillDate header at
        /// Left 7.8125.
        /// </summary>
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtCarryOver;
        /// <summary>
        /// Shows ReceiptPrice through OutputFormat "¥#,##0" with the ja-JP culture, so 1234567
        /// prints as ¥1,234,567.
        /// </summary>
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtPaymentPrice;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtDenpyouBikou;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblBillDate;

        /// <summary>
        /// デフォルトコンストラクタ
        /// </summary>
        public PaymentSummaryReport()
        {
            // Builds all controls and wires DataInitialize and Detail.Format, so it must run
            // before the fields are assigned or any rendering starts.
            InitializeComponent();
        }

        /// <summary>
        /// 引数付きコンストラクタ
        /// </summary>
        /// <param name="histories">入金履歴</param>
        /// <param name="period">対象期間</param>
        public PaymentSummaryReport(string period, IEnumerable<PaymentHistory> histories) : this()
        {
            // Both values are only read later in DataInitialize; the parameterless constructor
            // leaves them null, which shows an empty period and binds no data.
            _period = period;
            // Only the reference is stored here and the sequence is not read yet; it goes to
            // DataSource unchanged, so its items are read when the report runs.
            _histories = histories;
        }

        /// <summary>
        /// レポート初期化イベント（期間の設定）
        /// </summary>
        private void PaymentSummaryReport_DataInitialize(object sender, EventArgs e)
        {
            // 期間文字列設定
            lblPeriodValue.Text = this._period;

            // データ設定
            this.DataSource = _histories;
        }

        /// <summary>
        /// 詳細表示フォーマット開始時
        /// </summary>
        private void Detail_Format(object sender, EventArgs e)
        {
            // The counter is never reset, so the shading parity carries over from the previous run
            // if the same instance is rendered again; the first row of a fresh instance is always
            // unshaded (0 % 2 == 0), the second tinted, and so on.
            if ((_detail_count % 2) == 0)
            {
                // Even rows must be reset explicitly, because the shared Detail section would
                // otherwise keep the previous row's tint.
                this.Detail.BackColor = Color.Transparent;
            }
            else
            {
                // Light blue tint for odd rows; every other row keeps the page background so
                // adjacent rows stay distinguishable on a long landscape page.
                this.Detail.BackColor = Color.FromArgb(216, 228, 248);
            }
            // Incremented after the colour is chosen, so the count is the number of rows already
            // formatted, not the current row's index plus one.
            _detail_count++;
        }

        /// <summary>
        /// Designer-style layout; positions and sizes are in inches on a landscape A4 page with a
        /// 10.70866-inch print width.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        private void InitializeComponent()
        {
            this.PageHeader = new GrapeCity.ActiveReports.SectionReportModel.PageHeader();
            this.lblTitle = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblPeriodValue = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.riSubmitDate = new GrapeCity.ActiveReports.SectionReportModel.ReportInfo();
            this.lblCreated = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblAccountCode = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblPreviosBalance = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblPaymentWay = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblDenpyouBikou = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.riPage = new GrapeCity.ActiveReports.SectionReportModel.ReportInfo();
            this.lblPeriodString = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.LineCondition1 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.LineCondition2 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.lblPayPlanDate = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblShiten = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblAccountName = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.LineHeader = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.lblPaymentPrice = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblBillDate = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.Detail = new GrapeCity.ActiveReports.SectionReportModel.Detail();
            this.txtAccountName = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtAccountCode = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtShitenMei = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.LineDetail = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.txtPayPlanDate = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtDenpyouCode = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtPaymentWay = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtCarryOver = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtPaymentPrice = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtDenpyouBikou = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.PageFooter = new GrapeCity.ActiveReports.SectionReportModel.PageFooter();
            ((System.ComponentModel.ISupportInitialize)(this.lblTitle)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblPeriodValue)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.riSubmitDate)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblCreated)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblAccountCode)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblPreviosBalance)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblPaymentWay)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblDenpyouBikou)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.riPage)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblPeriodString)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblPayPlanDate)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblShiten)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblAccountName)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblPaymentPrice)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblBillDate)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtAccountName)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtAccountCode)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtShitenMei)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtPayPlanDate)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtDenpyouCode)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtPaymentWay)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtCarryOver)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtPaymentPrice)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtDenpyouBikou)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this)).BeginInit();
            // 
            // PageHeader
            // 
            this.PageHeader.Controls.AddRange(new GrapeCity.ActiveReports.SectionReportModel.ARControl[] {
            this.lblTitle,
            this.lblPeriodValue,
            this.riSubmitDate,
            this.lblCreated,
            this.lblAccountCode,
            this.lblPreviosBalance,
            this.lblPaymentWay,
            this.lblDenpyouBikou,
            this.riPage,
            this.lblPeriodString,
            this.LineCondition1,
            this.LineCondition2,
            this.lblPayPlanDate,
            this.lblShiten,
            this.lblAccountName,
            this.LineHeader,
            this.lblPaymentPrice,
            this.lblBillDate});
            this.PageHeader.Height = 1.041667F;
            this.PageHeader.Name = "PageHeader";
            // 
            // lblTitle
            // 
            this.lblTitle.CharacterSpacing = 3F;
            this.lblTitle.Height = 0.2362205F;
            this.lblTitle.HyperLink = null;
            this.lblTitle.Left = 4.173229F;
            this.lblTitle.MultiLine = false;
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Style = "font-family: ＭＳ Ｐゴシック; font-size: 15.75pt; font-weight: bold; text-align: center; text-decoration: none; vertical-align: middle; white-space: nowrap";
            this.lblTitle.Text = "入金履歴一覧";
            this.lblTitle.Top = 0.2362205F;
            this.lblTitle.Width = 2.677165F;
            // 
            // lblPeriodValue
            // 
            this.lblPeriodValue.Height = 0.1574803F;
            this.lblPeriodValue.HyperLink = null;
            this.lblPeriodValue.Left = 0.7480316F;
            this.lblPeriodValue.MultiLine = false;
            this.lblPeriodValue.Name = "lblPeriodValue";
            this.lblPeriodValue.Style = "font-family: ＭＳ Ｐゴシック; font-size: 9pt; font-weight: normal; text-align: left; text-decoration: none; vertical-align: middle; white-space: nowrap";
            this.lblPeriodValue.Text = "2000/12/28 ～ 2000/12/28";
            this.lblPeriodValue.Top = 0.472441F;
            this.lblPeriodValue.Width = 1.574803F;
            // 
            // riSubmitDate
            // 
            this.riSubmitDate.CanGrow = false;
            this.riSubmitDate.FormatString = "{RunDateTime:yyyy/MM/dd  HH:mm}";
            this.riSubmitDate.Height = 0.1574803F;
            this.riSubmitDate.Left = 0.7480316F;
            this.riSubmitDate.MultiLine = false;
            this.riSubmitDate.Name = "riSubmitDate";
            this.riSubmitDate.Style = "color: Black; font-family: ＭＳ Ｐゴシック; font-size: 9pt; text-align: left; vertical-align: middle; white-space: nowrap; ddo-char-set: 1";
            this.riSubmitDate.Top = 0.2755906F;
            this.riSubmitDate.Width = 1.141732F;
            // 
            // lblCreated
            // 
            this.lblCreated.Height = 0.1574803F;
            this.lblCreated.HyperLink = null;
            this.lblCreated.Left = 0.03937008F;
            this.lblCreated.MultiLine = false;
            this.lblCreated.Name = "lblCreated";
            this.lblCreated.Style = "font-family: ＭＳ Ｐゴシック; font-size: 9pt; font-weight: normal; text-align: right; text-decoration: none; vertical-align: middle; white-space: nowrap";
            this.lblCreated.Text = "作成日時：";
            this.lblCreated.Top = 0.2755906F;
            this.lblCreated.Width = 0.6692913F;
            // 
            // lblAccountCode
            // 
            this.lblAccountCode.Height = 0.157F;
            this.lblAccountCode.HyperLink = null;
            this.lblAccountCode.Left = 1F;
            this.lblAccountCode.MultiLine = false;
            this.lblAccountCode.Name = "lblAccountCode";
            this.lblAccountCode.Style = "font-family: ＭＳ Ｐゴシック; font-size: 9pt; font-weight: normal; text-align: center; text-decoration: none; vertical-align: middle; white-space: nowrap";
            this.lblAccountCode.Text = "顧客コード";
            this.lblAccountCode.Top = 0.875F;
            this.lblAccountCode.Width = 0.688F;
            // 
            // lblPreviosBalance
            // 
            this.lblPreviosBalance.Height = 0.157F;
            this.lblPreviosBalance.HyperLink = null;
            this.lblPreviosBalance.Left = 5.9375F;
            this.lblPreviosBalance.MultiLine = false;
            this.lblPreviosBalance.Name = "lblPreviosBalance";
            this.lblPreviosBalance.Style = "font-family: ＭＳ Ｐゴシック; font-size: 9pt; font-weight: normal; text-align: center; text-decoration: none; vertical-align: middle; white-space: nowrap";
            this.lblPreviosBalance.Text = "入金No";
            this.lblPreviosBalance.Top = 0.875F;
            this.lblPreviosBalance.Width = 1F;
            // 
            // lblPaymentWay
            // 
            this.lblPaymentWay.Height = 0.157F;
            this.lblPaymentWay.HyperLink = null;
            this.lblPaymentWay.Left = 6.9375F;
            this.lblPaymentWay.MultiLine = false;
            this.lblPaymentWay.Name = "lblPaymentWay";
            this.lblPaymentWay.Style = "font-family: ＭＳ Ｐゴシック; font-size: 9pt; font-weight: normal; text-align: center; text-decoration: none; vertical-align: middle; white-space: nowrap";
            this.lblPaymentWay.Text = "入金種別";
            this.lblPaymentWay.Top = 0.875F;
            this.lblPaymentWay.Width = 0.875F;
            // 
            // lblDenpyouBikou
            // 
            this.lblDenpyouBikou.Height = 0.157F;
            this.lblDenpyouBikou.HyperLink = null;
            this.lblDenpyouBikou.Left = 9.5625F;
            this.lblDenpyouBikou.MultiLine = false;
            this.lblDenpyouBikou.Name = "lblDenpyouBikou";
            this.lblDenpyouBikou.Style = "font-family: ＭＳ Ｐゴシック; font-size: 9pt; font-weight: normal; text-align: center; text-decoration: none; vertical-align: middle; white-space: nowrap";
            this.lblDenpyouBikou.Text = "備考";
            this.lblDenpyouBikou.Top = 0.875F;
            this.lblDenpyouBikou.Width = 0.875F;
            // 
            // riPage
            // 
            this.riPage.CanGrow = false;
            this.riPage.FormatString = "{PageNumber} / {PageCount}";
            this.riPage.Height = 0.1968504F;
            this.riPage.Left = 9.92126F;
            this.riPage.MultiLine = false;
            this.riPage.Name = "riPage";
            this.riPage.Style = "color: Black; font-size: 9.75pt; text-align: right; vertical-align: middle; white-space: nowrap";
            this.riPage.Top = 0.2755906F;
            this.riPage.Width = 0.7480314F;
            // 
            // lblPeriodString
            // 
            this.lblPeriodString.Height = 0.1574803F;
            this.lblPeriodString.HyperLink = null;
            this.lblPeriodString.Left = 0.03937008F;
            this.lblPeriodString.MultiLine = false;
            this.lblPeriodString.Name = "lblPeriodString";
            this.lblPeriodString.Style = "font-family: ＭＳ Ｐゴシック; font-size: 9pt; font-weight: normal; text-align: right; text-decoration: none; vertical-align: middle; white-space: nowrap";
            this.lblPeriodString.Text = "対象期間：";
            this.lblPeriodString.Top = 0.472441F;
            this.lblPeriodString.Width = 0.6692913F;
            // 
            // LineCondition1
            // 
            this.LineCondition1.Height = 0F;
            this.LineCondition1.Left = 0.1181102F;
            this.LineCondition1.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot;
            this.LineCondition1.LineWeight = 1F;
            this.LineCondition1.Name = "LineCondition1";
            this.LineCondition1.Top = 0.4330709F;
            this.LineCondition1.Width = 2.204725F;
            this.LineCondition1.X1 = 0.1181102F;
            this.LineCondition1.X2 = 2.322835F;
            this.LineCondition1.Y1 = 0.4330709F;
            this.LineCondition1.Y2 = 0.4330709F;
            // 
            // LineCondition2
            // 
            this.LineCondition2.Height = 0F;
            this.LineCondition2.Left = 0.1181102F;
            this.LineCondition2.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot;
            this.LineCondition2.LineWeight = 1F;
            this.LineCondition2.Name = "LineCondition2";
            this.LineCondition2.Top = 0.6299213F;
            this.LineCondition2.Width = 2.204725F;
            this.LineCondition2.X1 = 0.1181102F;
            this.LineCondition2.X2 = 2.322835F;
            this.LineCondition2.Y1 = 0.6299213F;
            this.LineCondition2.Y2 = 0.6299213F;
            // 
            // lblPayPlanDate
            // 
            this.lblPayPlanDate.Height = 0.157F;
            this.lblPayPlanDate.HyperLink = null;
            this.lblPayPlanDate.Left = 0.0625F;
            this.lblPayPlanDate.MultiLine = false;
            this.lblPayPlanDate.Name = "lblPayPlanDate";
            this.lblPayPlanDate.Style = "font-family: ＭＳ Ｐゴシック; font-size: 9pt; font-weight: normal; text-align: center; text-decoration: none; vertical-align: middle; white-space: nowrap";
            this.lblPayPlanDate.Text = "入金日";
            this.lblPayPlanDate.Top = 0.875F;
            this.lblPayPlanDate.Width = 0.938F;
            // 
            // lblShiten
            // 
            this.lblShiten.Height = 0.157F;
            this.lblShiten.HyperLink = null;
            this.lblShiten.Left = 4.125F;
            this.lblShiten.MultiLine = false;
            this.lblShiten.Name = "lblShiten";
            this.lblShiten.Style = "font-family: ＭＳ Ｐゴシック; font-size: 9pt; font-weight: normal; text-align: center; text-decoration: none; vertical-align: middle; white-space: nowrap";
            this.lblShiten.Text = "支店名・部署名";
            this.lblShiten.Top = 0.875F;
            this.lblShiten.Width = 1.813F;
            // 
            // lblAccountName
            // 
            this.lblAccountName.Height = 0.157F;
            this.lblAccountName.HyperLink = null;
            this.lblAccountName.Left = 1.6875F;
            this.lblAccountName.MultiLine = false;
            this.lblAccountName.Name = "lblAccountName";
            this.lblAccountName.Style = "font-family: ＭＳ Ｐゴシック; font-size: 9pt; font-weight: normal; text-align: center; text-decoration: none; vertical-align: middle; white-space: nowrap";
            this.lblAccountName.Text = "顧\u3000客\u3000名";
            this.lblAccountName.Top = 0.875F;
            this.lblAccountName.Width = 2.438F;
            // 
            // LineHeader
            // 
            this.LineHeader.Height = 0F;
            this.LineHeader.Left = 0F;
            this.LineHeader.LineWeight = 1F;
            this.LineHeader.Name = "LineHeader";
            this.LineHeader.Top = 1.023622F;
            this.LineHeader.Width = 10.70866F;
            this.LineHeader.X1 = 0F;
            this.LineHeader.X2 = 10.70866F;
            this.LineHeader.Y1 = 1.023622F;
            this.LineHeader.Y2 = 1.023622F;
            // 
            // lblPaymentPrice
            // 
            this.lblPaymentPrice.Height = 0.157F;
            this.lblPaymentPrice.HyperLink = null;
            this.lblPaymentPrice.Left = 8.6875F;
            this.lblPaymentPrice.MultiLine = false;
            this.lblPaymentPrice.Name = "lblPaymentPrice";
            this.lblPaymentPrice.Style = "font-family: ＭＳ Ｐゴシック; font-size: 9pt; font-weight: normal; text-align: center; text-decoration: none; vertical-align: middle; white-space: nowrap";
            this.lblPaymentPrice.Text = "入金額";
            this.lblPaymentPrice.Top = 0.875F;
            this.lblPaymentPrice.Width = 0.875F;
            // 
            // lblBillDate
            // 
            this.lblBillDate.Height = 0.157F;
            this.lblBillDate.HyperLink = null;
            this.lblBillDate.Left = 7.8125F;
            this.lblBillDate.MultiLine = false;
            this.lblBillDate.Name = "lblBillDate";
            this.lblBillDate.Style = "font-family: ＭＳ Ｐゴシック; font-size: 9pt; font-weight: normal; text-align: center; text-decoration: none; vertical-align: middle; white-space: nowrap";
            this.lblBillDate.Text = "手形決済日";
            this.lblBillDate.Top = 0.875F;
            this.lblBillDate.Width = 0.875F;
            // 
            // Detail
            // 
            this.Detail.Controls.AddRange(new GrapeCity.ActiveReports.SectionReportModel.ARControl[] {
            this.txtAccountName,
            this.txtAccountCode,
            this.txtShitenMei,
            this.LineDetail,
            this.txtPayPlanDate,
            this.txtDenpyouCode,
            this.txtPaymentWay,
            this.txtCarryOver,
            this.txtPaymentPrice,
            this.txtDenpyouBikou});
            this.Detail.Height = 0.1968504F;
            this.Detail.Name = "Detail";
            this.Detail.Format += new System.EventHandler(this.Detail_Format);
            // 
            // txtAccountName
            // 
            this.txtAccountName.CanGrow = false;
            this.txtAccountName.DataField = "CustomerName";
            this.txtAccountName.DistinctField = "";
            this.txtAccountName.Height = 0.1968504F;
            this.txtAccountName.Left = 1.6875F;
            this.txtAccountName.MultiLine = false;
            this.txtAccountName.Name = "txtAccountName";
            this.txtAccountName.Padding = new GrapeCity.ActiveReports.PaddingEx(2, 0, 2, 0);
            this.txtAccountName.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: left; vertical-align: middle; white-space: nowrap; ddo-char-set: 1";
            this.txtAccountName.SummaryGroup = "";
            this.txtAccountName.Text = "txtAccountName";
            this.txtAccountName.Top = 0F;
            this.txtAccountName.Width = 2.438F;
            // 
            // txtAccountCode
            // 
            this.txtAccountCode.CanGrow = false;
            this.txtAccountCode.DataField = "CustomerCode";
            this.txtAccountCode.DistinctField = "";
            this.txtAccountCode.Height = 0.1968504F;
            this.txtAccountCode.Left = 1F;
            this.txtAccountCode.MultiLine = false;
            this.txtAccountCode.Name = "txtAccountCode";
            this.txtAccountCode.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; vertical-align: middle; white-space: nowrap; ddo-char-set: 1";
            this.txtAccountCode.SummaryGroup = "";
            this.txtAccountCode.Text = "XXXXXXXX";
            this.txtAccountCode.Top = 0F;
            this.txtAccountCode.Width = 0.688F;
            // 
            // txtShitenMei
            // 
            this.txtShitenMei.CanGrow = false;
            this.txtShitenMei.DataField = "CustomerBranchPost";
            this.txtShitenMei.DistinctField = "";
            this.txtShitenMei.Height = 0.1968504F;
            this.txtShitenMei.Left = 4.125F;
            this.txtShitenMei.MultiLine = false;
            this.txtShitenMei.Name = "txtShitenMei";
            this.txtShitenMei.Padding = new GrapeCity.ActiveReports.PaddingEx(2, 0, 2, 0);
            this.txtShitenMei.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: left; vertical-align: middle; white-space: nowrap; ddo-char-set: 1";
            this.txtShitenMei.SummaryGroup = "";
            this.txtShitenMei.Text = "XXXXXXXXXX";
            this.txtShitenMei.Top = 0F;
            this.txtShitenMei.Width = 1.813F;
            // 
            // LineDetail
            // 
            this.LineDetail.Height = 0F;
            this.LineDetail.Left = 0F;
            this.LineDetail.LineWeight = 1F;
            this.LineDetail.Name = "LineDetail";
            this.LineDetail.Top = 0.1968504F;
            this.LineDetail.Width = 10.70866F;
            this.LineDetail.X1 = 0F;
            this.LineDetail.X2 = 10.70866F;
            this.LineDetail.Y1 = 0.1968504F;
            this.LineDetail.Y2 = 0.1968504F;
            // 
            // txtPayPlanDate
            // 
            this.txtPayPlanDate.CanGrow = false;
            this.txtPayPlanDate.DataField = "ReceiptDate";
            this.txtPayPlanDate.DistinctField = "";
            this.txtPayPlanDate.Height = 0.1968504F;
            this.txtPayPlanDate.Left = 0.0625F;
            this.txtPayPlanDate.MultiLine = false;
            this.txtPayPlanDate.Name = "txtPayPlanDate";
            this.txtPayPlanDate.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; vertical-align: middle; white-space: nowrap; ddo-char-set: 1";
            this.txtPayPlanDate.SummaryGroup = "";
            this.txtPayPlanDate.Text = "YYYY/MM/DD";
            this.txtPayPlanDate.Top = 0F;
            this.txtPayPlanDate.Width = 0.938F;
            // 
            // txtDenpyouCode
            // 
            this.txtDenpyouCode.CanGrow = false;
            this.txtDenpyouCode.DataField = "ReceiptCode";
            this.txtDenpyouCode.DistinctField = "";
            this.txtDenpyouCode.Height = 0.1968504F;
            this.txtDenpyouCode.Left = 5.9375F;
            this.txtDenpyouCode.MultiLine = false;
            this.txtDenpyouCode.Name = "txtDenpyouCode";
            this.txtDenpyouCode.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: left; vertical-align: middle; white-space: nowrap; ddo-char-set: 1";
            this.txtDenpyouCode.SummaryGroup = "";
            this.txtDenpyouCode.Text = "XXXXXXXXXXX";
            this.txtDenpyouCode.Top = 0F;
            this.txtDenpyouCode.Width = 1F;
            // 
            // txtPaymentWay
            // 
            this.txtPaymentWay.CanGrow = false;
            this.txtPaymentWay.DataField = "PaymentWay";
            this.txtPaymentWay.DistinctField = "";
            this.txtPaymentWay.Height = 0.1968504F;
            this.txtPaymentWay.Left = 6.9375F;
            this.txtPaymentWay.MultiLine = false;
            this.txtPaymentWay.Name = "txtPaymentWay";
            this.txtPaymentWay.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: left; vertical-align: middle; white-space: nowrap; ddo-char-set: 1";
            this.txtPaymentWay.SummaryGroup = "";
            this.txtPaymentWay.Text = "XXXXXXXX";
            this.txtPaymentWay.Top = 0F;
            this.txtPaymentWay.Width = 0.875F;
            // 
            // txtCarryOver
            // 
            this.txtCarryOver.CanGrow = false;
            this.txtCarryOver.DataField = "MaturityDate";
            this.txtCarryOver.DistinctField = "";
            this.txtCarryOver.Height = 0.1968504F;
            this.txtCarryOver.Left = 7.8125F;
            this.txtCarryOver.MultiLine = false;
            this.txtCarryOver.Name = "txtCarryOver";
            this.txtCarryOver.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: left; vertical-align: middle; white-space: nowrap; ddo-char-set: 1";
            this.txtCarryOver.SummaryGroup = "";
            this.txtCarryOver.Text = "yyyy/MM/dd";
            this.txtCarryOver.Top = 0F;
            this.txtCarryOver.Width = 0.875F;
            // 
            // txtPaymentPrice
            // 
            this.txtPaymentPrice.CanGrow = false;
            this.txtPaymentPrice.CurrencyCulture = new System.Globalization.CultureInfo("ja-JP");
            this.txtPaymentPrice.DataField = "ReceiptPrice";
            this.txtPaymentPrice.DistinctField = "";
            this.txtPaymentPrice.Height = 0.1968504F;
            this.txtPaymentPrice.Left = 8.6875F;
            this.txtPaymentPrice.MultiLine = false;
            this.txtPaymentPrice.Name = "txtPaymentPrice";
            this.txtPaymentPrice.OutputFormat = "¥#,##0";
            this.txtPaymentPrice.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: middle; white-space: nowrap; ddo-char-set: 1";
            this.txtPaymentPrice.SummaryGroup = "";
            this.txtPaymentPrice.Text = "DDDDDDDDDD";
            this.txtPaymentPrice.Top = 0F;
            this.txtPaymentPrice.Width = 0.875F;
            // 
            // txtDenpyouBikou
            // 
            this.txtDenpyouBikou.CanGrow = false;
            this.txtDenpyouBikou.DataField = "Note";
            this.txtDenpyouBikou.DistinctField = "";
            this.txtDenpyouBikou.Height = 0.1968504F;
            this.txtDenpyouBikou.Left = 9.5625F;
            this.txtDenpyouBikou.MultiLine = false;
            this.txtDenpyouBikou.Name = "txtDenpyouBikou";
            this.txtDenpyouBikou.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: left; vertical-align: middle; white-space: nowrap; ddo-char-set: 1";
            this.txtDenpyouBikou.SummaryGroup = "";
            this.txtDenpyouBikou.Text = "DDDDDDDDDD";
            this.txtDenpyouBikou.Top = 0F;
            this.txtDenpyouBikou.Width = 0.875F;
            // 
            // PageFooter
            // 
            this.PageFooter.Height = 0.6299213F;
            this.PageFooter.Name = "PageFooter";
            // 
            // PaymentSummaryReport
            // 
            this.PageSettings.DefaultPaperSize = false;
            this.PageSettings.Margins.Bottom = 0F;
            this.PageSettings.Margins.Left = 0.472441F;
            this.PageSettings.Margins.Right = 0.472441F;
            this.PageSettings.Margins.Top = 0F;
            this.PageSettings.Orientation = GrapeCity.ActiveReports.Document.Section.PageOrientation.Landscape;
            this.PageSettings.PaperHeight = 11.69291F;
            this.PageSettings.PaperKind = GrapeCity.ActiveReports.Printing.PaperKind.A4;
            this.PageSettings.PaperWidth = 8.267716F;
            this.PrintWidth = 10.70866F;
            this.Sections.Add(this.PageHeader);
            this.Sections.Add(this.Detail);
            this.Sections.Add(this.PageFooter);
            this.StyleSheet.Add(new DDCssLib.StyleSheetRule("font-style: normal; text-decoration: none; font-weight: normal; font-size: 10pt; color: Black; font-family: MS UI Gothic; ddo-char-set: 128", "Normal"));
            this.StyleSheet.Add(new DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold", "Heading1", "Normal"));
            this.StyleSheet.Add(new DDCssLib.StyleSheetRule("font-size: 14pt; font-weight: bold", "Heading2", "Normal"));
            this.StyleSheet.Add(new DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold", "Heading3", "Normal"));
            this.DataInitialize += new System.EventHandler(this.PaymentSummaryReport_DataInitialize);
            ((System.ComponentModel.ISupportInitialize)(this.lblTitle)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblPeriodValue)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.riSubmitDate)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblCreated)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblAccountCode)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblPreviosBalance)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblPaymentWay)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblDenpyouBikou)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.riPage)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblPeriodString)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblPayPlanDate)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblShiten)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblAccountName)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblPaymentPrice)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblBillDate)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtAccountName)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtAccountCode)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtShitenMei)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtPayPlanDate)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtDenpyouCode)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtPaymentWay)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtCarryOver)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtPaymentPrice)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtDenpyouBikou)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this)).EndInit();
        }
    }
}
