/*
 * Builds a landscape A4 listing of uncollected balances, with one shaded-or-plain row per summary
 * under a page header that shows the target date, the delay and the run time. The constructor only
 * stores its arguments. When the report raises DataInitialize, Report_DataInitialize copies the
 * two strings into the header labels and hands the summaries over as the DataSource. Detail_Format
 * then runs for each detail row and alternates its colour using the shared counter.
 * InitializeComponent builds the layout and subscribes both handlers, and it runs before any field
 * assignment because the parameterised constructor chains to this().
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using GrapeCity.ActiveReports;
using GrapeCity.ActiveReports.Document.Section;
using GrapeCity.ActiveReports.SectionReportModel;
using GrapeCity.ActiveReports.Printing;

namespace Belmeren.Mivetia.Sales
{
    /// <summary>
    /// 未収金一覧
    /// </summary>
    public sealed class UncollectedBalanceSummaryReport : SectionReport
    {

        /// <summary>
        /// Printed right-aligned in the narrow lblDelayValue box, just left of the fixed "日" label
        /// (lblDelay2).
        /// </summary>
        private readonly String _delay;
        /// <summary>
        /// Running count of Detail sections formatted so far, used only to choose the alternating
        /// background colour.
        /// </summary>
        private int m_detailCount = 0;
        /// <summary>
        /// Replaces the designer sample text in lblPeriodValue when the report initialises its
        /// data.
        /// </summary>
        private readonly String _period;
        /// <summary>
        /// Stored without being enumerated here, so its contents are read only when the report runs
        /// and binds it as the DataSource.
        /// </summary>
        private readonly IEnumerable<UncollectedBalanceSummary> _summaries;

        #region Constructors
        /// <summary>
        /// Parameterless form used by the designer; when built this way the period, delay and data
        /// source stay null, and DataInitialize binds them as they are.
        /// </summary>
        public UncollectedBalanceSummaryReport()
        {
            //
            // Windows Form デザイナ サポートに必要です。
            //
            InitializeComponent();
        }

        /// <summary>
        /// Initializes a new instance of <see cref="UncollectedBalanceSummaryReport"/> class.
        /// </summary>
        /// <param name="period">対象日</param>
        /// <param name="delay">延滞日数</param>
        /// <param name="summaries">請求残高一覧</param>
        public UncollectedBalanceSummaryReport(String period, String delay, IEnumerable<UncollectedBalanceSummary> summaries) : this()
        {
            // The header values are stored as already-formatted strings and shown exactly as
            // passed in; the report does no date or number formatting of its own.
            _delay = delay;
            _period = period;
            _summaries = summaries;
        }
        #endregion

        #region Event Handlers
        /// <summary>
        /// Notify the report is initialized (pull data)
        /// </summary>
        /// <param name="sender">sender</param>
        /// <param name="e">event other parameter</param>
        private void Report_DataInitialize(Object sender, EventArgs e)
        {
            //対象日
            this.lblPeriodValue.Text = _period;


            //遅延日数
            this.lblDelayValue.Text = _delay;


            //detail
            this.DataSource = _summaries;

        }

        /// <summary>
        /// [Detail] 背景色を設定する
        /// 明細が行ごとに背景色が異なるように設定
        /// </summary>
        /// <param name="sender">sender</param>
        /// <param name="e">event other parameter</param>
        private void Detail_Format(Object sender, EventArgs e)
        {
            // The first detail row (count 0) is left transparent and every odd-numbered row is
            // shaded, so stripes follow printed row order, not any field in the data.
            if (this.m_detailCount % 2 == 0)
            {
                // Rows whose count is even (0, 2, 4, …) show the page background.
                this.Detail.BackColor = Color.Transparent;
            }
            else
            {
                // For example, the fourth row formatted has count 3, and 3 % 2 = 1, so it is
                // shaded AliceBlue.
                this.Detail.BackColor = Color.AliceBlue;
            }

            // The counter is never reset, so if the same report instance is run again the stripes
            // continue from the previous run's row parity instead of restarting at the first row.
            this.m_detailCount += 1;
        }
        #endregion

        #region ActiveReports Designer generated code


        #region Windows フォーム デザイナで生成されたコードには、以下のメソッドが含まれます。
        /// <summary>
        /// Designer-generated layout; each txt DataField must match a property name on
        /// UncollectedBalanceSummary, or that column prints empty.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private void InitializeComponent()
        {
            System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(UncollectedBalanceSummaryReport));
            this.PageHeader = new GrapeCity.ActiveReports.SectionReportModel.PageHeader();
            this.lblDelay2 = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblTitle = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblPeriodValue = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.riSubmitDate = new GrapeCity.ActiveReports.SectionReportModel.ReportInfo();
            this.lblCreated = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblAccountCode = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblTantou = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblShiten = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblShiharaiBi = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.riPage = new GrapeCity.ActiveReports.SectionReportModel.ReportInfo();
            this.lblPeriodString = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.LineCondition1 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.LineCondition2 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.lblEndDate = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblAccountName = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.LineHeader = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.lblShiharaiSite = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblBalance = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblTEL = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblDelay = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblDelayValue = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.Line1 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.Detail = new GrapeCity.ActiveReports.SectionReportModel.Detail();
            this.txtAccountName = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtAccountCode = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtAddress = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.LineDetail = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.txtTantoushaMei = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtShiten = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtTEL = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtShiharaiSite = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtBalance = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtShiharaiBi = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.PageFooter = new GrapeCity.ActiveReports.SectionReportModel.PageFooter();
            ((System.ComponentModel.ISupportInitialize)(this.lblDelay2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblTitle)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblPeriodValue)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.riSubmitDate)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblCreated)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblAccountCode)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblTantou)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblShiten)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblShiharaiBi)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.riPage)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblPeriodString)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblEndDate)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblAccountName)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblShiharaiSite)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblBalance)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblTEL)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblDelay)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblDelayValue)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtAccountName)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtAccountCode)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtAddress)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtTantoushaMei)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtShiten)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtTEL)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtShiharaiSite)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtBalance)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtShiharaiBi)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this)).BeginInit();
            // 
            // PageHeader
            // 
            this.PageHeader.Controls.AddRange(new GrapeCity.ActiveReports.SectionReportModel.ARControl[] {
            this.lblDelay2,
            this.lblTitle,
            this.lblPeriodValue,
            this.riSubmitDate,
            this.lblCreated,
            this.lblAccountCode,
            this.lblTantou,
            this.lblShiten,
            this.lblShiharaiBi,
            this.riPage,
            this.lblPeriodString,
            this.LineCondition1,
            this.LineCondition2,
            this.lblEndDate,
            this.lblAccountName,
            this.LineHeader,
            this.lblShiharaiSite,
            this.lblBalance,
            this.lblTEL,
            this.lblDelay,
            this.lblDelayValue,
            this.Line1});
            this.PageHeader.Height = 1.375f;
            this.PageHeader.Name = "PageHeader";
            // 
            // lblDelay2
            // 
            this.lblDelay2.Height = 0.1574803f;
            this.lblDelay2.HyperLink = null;
            this.lblDelay2.Left = 1.05f;
            this.lblDelay2.MultiLine = false;
            this.lblDelay2.Name = "lblDelay2";
            this.lblDelay2.Style = "color: Black; font-family: ＭＳ Ｐゴシック; font-size: 9pt; text-align: left; vertic" +
    "al-align: middle; white-space: nowrap; ddo-char-set: 1";
            this.lblDelay2.Text = "日";
            this.lblDelay2.Top = 0.66f;
            this.lblDelay2.Width = 0.6035435f;
            // 
            // lblTitle
            // 
            this.lblTitle.CharacterSpacing = 3F;
            this.lblTitle.Height = 0.2362205f;
            this.lblTitle.HyperLink = null;
            this.lblTitle.Left = 4.173229f;
            this.lblTitle.MultiLine = false;
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Style = "font-family: ＭＳ Ｐゴシック; font-size: 15.75pt; font-weight: bold; text-align: center; tex" +
    "t-decoration: none; vertical-align: middle; white-space: nowrap";
            this.lblTitle.Text = "未収金一覧";
            this.lblTitle.Top = 0.2362205f;
            this.lblTitle.Width = 2.677165f;
            // 
            // lblPeriodValue
            // 
            this.lblPeriodValue.Height = 0.1574803f;
            this.lblPeriodValue.HyperLink = null;
            this.lblPeriodValue.Left = 0.7480316f;
            this.lblPeriodValue.MultiLine = false;
            this.lblPeriodValue.Name = "lblPeriodValue";
            this.lblPeriodValue.Style = "font-family: ＭＳ Ｐゴシック; font-size: 9pt; font-weight: normal; text-align: left; text-d" +
    "ecoration: none; vertical-align: middle; white-space: nowrap";
            this.lblPeriodValue.Text = "2000/12/28 現在";
            this.lblPeriodValue.Top = 0.472441f;
            this.lblPeriodValue.Width = 1.574803f;
            // 
            // riSubmitDate
            // 
            this.riSubmitDate.CanGrow = false;
            this.riSubmitDate.FormatString = "{RunDateTime:yyyy/MM/dd  HH:mm}";
            this.riSubmitDate.Height = 0.1574803f;
            this.riSubmitDate.Left = 0.7480316f;
            this.riSubmitDate.MultiLine = false;
            this.riSubmitDate.Name = "riSubmitDate";
            this.riSubmitDate.Style = "color: Black; font-family: ＭＳ Ｐゴシック; font-size: 9pt; text-align: left; vertic" +
    "al-align: middle; white-space: nowrap; ddo-char-set: 1";
            this.riSubmitDate.Top = 0.2755906f;
            this.riSubmitDate.Width = 1.141732f;
            // 
            // lblCreated
            // 
            this.lblCreated.Height = 0.1574803f;
            this.lblCreated.HyperLink = null;
            this.lblCreated.Left = 0.03937008f;
            this.lblCreated.MultiLine = false;
            this.lblCreated.Name = "lblCreated";
            this.lblCreated.Style = "font-family: ＭＳ Ｐゴシック; font-size: 9pt; font-weight: normal; text-align: right; text" +
    "-decoration: none; vertical-align: middle; white-space: nowrap";
            this.lblCreated.Text = "作成日時 ：";
            this.lblCreated.Top = 0.2755906f;
            this.lblCreated.Width = 0.6692913f;
            // 
            // lblAccountCode
            // 
            this.lblAccountCode.Height = 0.157F;
            this.lblAccountCode.HyperLink = null;
            this.lblAccountCode.Left = 0.0625F;
            this.lblAccountCode.MultiLine = false;
            this.lblAccountCode.Name = "lblAccountCode";
            this.lblAccountCode.Style = "font-family: ＭＳ Ｐゴシック; font-size: 9pt; font-weight: normal; text-align: left; text-d" +
    "ecoration: none; vertical-align: middle; white-space: nowrap";
            this.lblAccountCode.Text = "顧客コード";
            this.lblAccountCode.Top = 1.1875F;
            this.lblAccountCode.Width = 0.688F;
            // 
            // lblTantou
            // 
            this.lblTantou.Height = 0.25F;
            this.lblTantou.HyperLink = null;
            this.lblTantou.Left = 7.25F;
            this.lblTantou.MultiLine = false;
            this.lblTantou.Name = "lblTantou";
            this.lblTantou.Style = "font-family: ＭＳ Ｐゴシック; font-size: 9pt; font-weight: normal; text-align: left; text-d" +
    "ecoration: none; vertical-align: middle; white-space: nowrap";
            this.lblTantou.Text = "担当者";
            this.lblTantou.Top = 1.125F;
            this.lblTantou.Width = 0.75F;
            // 
            // lblShiten
            // 
            this.lblShiten.Height = 0.25F;
            this.lblShiten.HyperLink = null;
            this.lblShiten.Left = 5.9375F;
            this.lblShiten.MultiLine = false;
            this.lblShiten.Name = "lblShiten";
            this.lblShiten.Style = "font-family: ＭＳ Ｐゴシック; font-size: 9pt; font-weight: normal; text-align: left; text-d" +
    "ecoration: none; vertical-align: middle; white-space: nowrap";
            this.lblShiten.Text = "支店名・部署名";
            this.lblShiten.Top = 1.125F;
            this.lblShiten.Width = 1.3125F;
            // 
            // lblShiharaiBi
            // 
            this.lblShiharaiBi.Height = 0.25F;
            this.lblShiharaiBi.HyperLink = null;
            this.lblShiharaiBi.Left = 9.3125F;
            this.lblShiharaiBi.MultiLine = false;
            this.lblShiharaiBi.Name = "lblShiharaiBi";
            this.lblShiharaiBi.Style = "font-family: ＭＳ Ｐゴシック; font-size: 9pt; font-weight: normal; text-align: right; text" +
    "-decoration: none; vertical-align: middle; white-space: nowrap";
            this.lblShiharaiBi.Text = "支払日";
            this.lblShiharaiBi.Top = 1.125F;
            this.lblShiharaiBi.Width = 0.4375F;
            // 
            // riPage
            // 
            this.riPage.CanGrow = false;
            this.riPage.FormatString = "{PageNumber} / {PageCount}";
            this.riPage.Height = 0.1968504f;
            this.riPage.Left = 9.92126f;
            this.riPage.MultiLine = false;
            this.riPage.Name = "riPage";
            this.riPage.Style = "color: Black; font-size: 9.75pt; text-align: right; vertical-align: middle; white-s" +
    "pace: nowrap";
            this.riPage.Top = 0.2755906f;
            this.riPage.Width = 0.7480314f;
            // 
            // lblPeriodString
            // 
            this.lblPeriodString.Height = 0.1574803f;
            this.lblPeriodString.HyperLink = null;
            this.lblPeriodString.Left = 0.03937008f;
            this.lblPeriodString.MultiLine = false;
            this.lblPeriodString.Name = "lblPeriodString";
            this.lblPeriodString.Style = "font-family: ＭＳ Ｐゴシック; font-size: 9pt; font-weight: normal; text-align: right; text" +
    "-decoration: none; vertical-align: middle; white-space: nowrap";
            this.lblPeriodString.Text = "対象日 ：";
            this.lblPeriodString.Top = 0.472441f;
            this.lblPeriodString.Width = 0.6692913f;
            // 
            // LineCondition1
            // 
            this.LineCondition1.Height = 0f;
            this.LineCondition1.Left = 0.1181102f;
            this.LineCondition1.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot;
            this.LineCondition1.LineWeight = 1f;
            this.LineCondition1.Name = "LineCondition1";
            this.LineCondition1.Top = 0.4330709f;
            this.LineCondition1.Width = 2.204725f;
            this.LineCondition1.X1 = 0.1181102f;
            this.LineCondition1.X2 = 2.322835f;
            this.LineCondition1.Y1 = 0.4330709f;
            this.LineCondition1.Y2 = 0.4330709f;
            // 
            // LineCondition2
            // 
            this.LineCondition2.Height = 0f;
            this.LineCondition2.Left = 0.1181102f;
            this.LineCondition2.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot;
            this.LineCondition2.LineWeight = 1f;
            this.LineCondition2.Name = "LineCondition2";
            this.LineCondition2.Top = 0.6299213f;
            this.LineCondition2.Width = 2.204725f;
            this.LineCondition2.X1 = 0.1181102f;
            this.LineCondition2.X2 = 2.322835f;
            this.LineCondition2.Y1 = 0.6299213f;
            this.LineCondition2.Y2 = 0.6299213f;
            // 
            // lblEndDate
            // 
            this.lblEndDate.Height = 0.25F;
            this.lblEndDate.HyperLink = null;
            this.lblEndDate.Left = 2.4375F;
            this.lblEndDate.MultiLine = false;
            this.lblEndDate.Name = "lblEndDate";
            this.lblEndDate.Style = "font-family: ＭＳ Ｐゴシック; font-size: 9pt; font-weight: normal; text-align: center; text" +
    "-decoration: none; vertical-align: middle; white-space: nowrap";
            this.lblEndDate.Text = "住所";
            this.lblEndDate.Top = 1.125F;
            this.lblEndDate.Width = 3.5F;
            // 
            // lblAccountName
            // 
            this.lblAccountName.Height = 0.25F;
            this.lblAccountName.HyperLink = null;
            this.lblAccountName.Left = 0.75F;
            this.lblAccountName.MultiLine = false;
            this.lblAccountName.Name = "lblAccountName";
            this.lblAccountName.Style = "font-family: ＭＳ Ｐゴシック; font-size: 9pt; font-weight: normal; text-align: center; text" +
    "-decoration: none; vertical-align: middle; white-space: nowrap";
            this.lblAccountName.Text = "顧　客　名";
            this.lblAccountName.Top = 1.125F;
            this.lblAccountName.Width = 1.6875F;
            // 
            // LineHeader
            // 
            this.LineHeader.Height = 0f;
            this.LineHeader.Left = 0f;
            this.LineHeader.LineWeight = 1f;
            this.LineHeader.Name = "LineHeader";
            this.LineHeader.Top = 1.3125f;
            this.LineHeader.Width = 10.6875f;
            this.LineHeader.X1 = 0f;
            this.LineHeader.X2 = 10.6875f;
            this.LineHeader.Y1 = 1.3125f;
            this.LineHeader.Y2 = 1.3125f;
            // 
            // lblShiharaiSite
            // 
            this.lblShiharaiSite.Height = 0.25F;
            this.lblShiharaiSite.HyperLink = null;
            this.lblShiharaiSite.Left = 9F;
            this.lblShiharaiSite.MultiLine = false;
            this.lblShiharaiSite.Name = "lblShiharaiSite";
            this.lblShiharaiSite.Style = "font-family: ＭＳ Ｐゴシック; font-size: 9pt; font-weight: normal; text-align: right; text" +
    "-decoration: none; vertical-align: middle; white-space: nowrap";
            this.lblShiharaiSite.Text = "サイト";
            this.lblShiharaiSite.Top = 1.125F;
            this.lblShiharaiSite.Width = 0.3125F;
            // 
            // lblBalance
            // 
            this.lblBalance.Height = 0.25F;
            this.lblBalance.HyperLink = null;
            this.lblBalance.Left = 9.75F;
            this.lblBalance.MultiLine = false;
            this.lblBalance.Name = "lblBalance";
            this.lblBalance.Style = "font-family: ＭＳ Ｐゴシック; font-size: 9pt; font-weight: normal; text-align: right; text" +
    "-decoration: none; vertical-align: middle; white-space: nowrap";
            this.lblBalance.Text = "未収金額";
            this.lblBalance.Top = 1.125F;
            this.lblBalance.Width = 0.875F;
            // 
            // lblTEL
            // 
            this.lblTEL.Height = 0.25F;
            this.lblTEL.HyperLink = null;
            this.lblTEL.Left = 8F;
            this.lblTEL.MultiLine = false;
            this.lblTEL.Name = "lblTEL";
            this.lblTEL.Style = "font-family: ＭＳ Ｐゴシック; font-size: 9pt; font-weight: normal; text-align: center; text" +
    "-decoration: none; vertical-align: middle; white-space: nowrap";
            this.lblTEL.Text = "電話番号";
            this.lblTEL.Top = 1.125F;
            this.lblTEL.Width = 1F;
            // 
            // lblDelay
            // 
            this.lblDelay.Height = 0.1574803f;
            this.lblDelay.HyperLink = null;
            this.lblDelay.Left = 0.03937008f;
            this.lblDelay.MultiLine = false;
            this.lblDelay.Name = "lblDelay";
            this.lblDelay.Style = "font-family: ＭＳ Ｐゴシック; font-size: 9pt; font-weight: normal; text-align: right; text" +
    "-decoration: none; vertical-align: middle; white-space: nowrap";
            this.lblDelay.Text = "遅延 ：";
            this.lblDelay.Top = 0.66f;
            this.lblDelay.Width = 0.6692913f;
            // 
            // lblDelayValue
            // 
            this.lblDelayValue.Height = 0.1574803f;
            this.lblDelayValue.HyperLink = null;
            this.lblDelayValue.Left = 0.75f;
            this.lblDelayValue.MultiLine = false;
            this.lblDelayValue.Name = "lblDelayValue";
            this.lblDelayValue.Style = "color: Black; font-family: ＭＳ Ｐゴシック; font-size: 9pt; text-align: right; vertical-" +
    "align: middle; white-space: nowrap; ddo-char-set: 1";
            this.lblDelayValue.Text = "***";
            this.lblDelayValue.Top = 0.66f;
            this.lblDelayValue.Width = 0.25f;
            // 
            // Line1
            // 
            this.Line1.Height = 0F;
            this.Line1.Left = 0.125F;
            this.Line1.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot;
            this.Line1.LineWeight = 1F;
            this.Line1.Name = "Line1";
            this.Line1.Top = 0.8125F;
            this.Line1.Width = 2.204725F;
            this.Line1.X1 = 0.125F;
            this.Line1.X2 = 2.329725F;
            this.Line1.Y1 = 0.8125F;
            this.Line1.Y2 = 0.8125F;
            // 
            // Detail
            // 
            this.Detail.Controls.AddRange(new GrapeCity.ActiveReports.SectionReportModel.ARControl[] {
            this.txtAccountName,
            this.txtAccountCode,
            this.txtAddress,
            this.LineDetail,
            this.txtTantoushaMei,
            this.txtShiten,
            this.txtTEL,
            this.txtShiharaiSite,
            this.txtBalance,
            this.txtShiharaiBi});
            this.Detail.Height = 0.17f;
            this.Detail.Name = "Detail";
            this.Detail.Format += new System.EventHandler(this.Detail_Format);
            // 
            // txtAccountName
            // 
            this.txtAccountName.CanGrow = false;
            this.txtAccountName.DataField = "CustomerName";
            this.txtAccountName.Height = 0.157F;
            this.txtAccountName.Left = 0.75F;
            this.txtAccountName.MultiLine = false;
            this.txtAccountName.Name = "txtAccountName";
            this.txtAccountName.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: left; vertical-align: middle; white-" +
    "space: nowrap; ddo-char-set: 1";
            this.txtAccountName.Text = "txtAccountName";
            this.txtAccountName.Top = 0F;
            this.txtAccountName.Width = 1.693F;
            // 
            // txtAccountCode
            // 
            this.txtAccountCode.CanGrow = false;
            this.txtAccountCode.DataField = "CustomerCode";
            this.txtAccountCode.Height = 0.157F;
            this.txtAccountCode.Left = 0.0625F;
            this.txtAccountCode.MultiLine = false;
            this.txtAccountCode.Name = "txtAccountCode";
            this.txtAccountCode.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: left; vertical-align: middle; white-" +
    "space: nowrap; ddo-char-set: 1";
            this.txtAccountCode.Text = "XXXXXXXX";
            this.txtAccountCode.Top = 0F;
            this.txtAccountCode.Width = 0.688F;
            // 
            // txtAddress
            // 
            this.txtAddress.CanGrow = false;
            this.txtAddress.DataField = "CustomerAddress";
            this.txtAddress.Height = 0.157F;
            this.txtAddress.Left = 2.4375F;
            this.txtAddress.MultiLine = false;
            this.txtAddress.Name = "txtAddress";
            this.txtAddress.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: left; vertical-align: middle; white-" +
    "space: nowrap; ddo-char-set: 1";
            this.txtAddress.Text = "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX";
            this.txtAddress.Top = 0F;
            this.txtAddress.Width = 3.5F;
            // 
            // LineDetail
            // 
            this.LineDetail.Height = 0f;
            this.LineDetail.Left = 0f;
            this.LineDetail.LineWeight = 1f;
            this.LineDetail.Name = "LineDetail";
            this.LineDetail.Top = 0.17f;
            this.LineDetail.Width = 10.70866f;
            this.LineDetail.X1 = 0f;
            this.LineDetail.X2 = 10.70866f;
            this.LineDetail.Y1 = 0.17f;
            this.LineDetail.Y2 = 0.17f;
            // 
            // txtTantoushaMei
            // 
            this.txtTantoushaMei.CanGrow = false;
            this.txtTantoushaMei.DataField = "CustomerPerson";
            this.txtTantoushaMei.Height = 0.157F;
            this.txtTantoushaMei.Left = 7.25F;
            this.txtTantoushaMei.MultiLine = false;
            this.txtTantoushaMei.Name = "txtTantoushaMei";
            this.txtTantoushaMei.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: left; vertical-align: middle; white-" +
    "space: nowrap; ddo-char-set: 1";
            this.txtTantoushaMei.Text = "XXXXXXXX";
            this.txtTantoushaMei.Top = 0F;
            this.txtTantoushaMei.Width = 0.75F;
            // 
            // txtShiten
            // 
            this.txtShiten.CanGrow = false;
            this.txtShiten.DataField = "CustomerBranchPost";
            this.txtShiten.Height = 0.157F;
            this.txtShiten.Left = 5.9375F;
            this.txtShiten.MultiLine = false;
            this.txtShiten.Name = "txtShiten";
            this.txtShiten.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: left; vertical-align: middle; white-" +
    "space: nowrap; ddo-char-set: 1";
            this.txtShiten.Text = "XXXXXXXXXXXXX";
            this.txtShiten.Top = 0F;
            this.txtShiten.Width = 1.313F;
            // 
            // txtTEL
            // 
            this.txtTEL.CanGrow = false;
            this.txtTEL.DataField = "CustomerTelephone";
            this.txtTEL.Height = 0.157F;
            this.txtTEL.Left = 8F;
            this.txtTEL.MultiLine = false;
            this.txtTEL.Name = "txtTEL";
            this.txtTEL.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: middle; white-" +
    "space: nowrap; ddo-char-set: 1";
            this.txtTEL.Text = "DDDDDDDDDDD";
            this.txtTEL.Top = 0F;
            this.txtTEL.Width = 1F;
            // 
            // txtShiharaiSite
            // 
            this.txtShiharaiSite.CanGrow = false;
            this.txtShiharaiSite.DataField = "Site";
            this.txtShiharaiSite.Height = 0.157F;
            this.txtShiharaiSite.Left = 9F;
            this.txtShiharaiSite.MultiLine = false;
            this.txtShiharaiSite.Name = "txtShiharaiSite";
            this.txtShiharaiSite.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: middle; white-" +
    "space: nowrap; ddo-char-set: 1";
            this.txtShiharaiSite.Text = "DD";
            this.txtShiharaiSite.Top = 0F;
            this.txtShiharaiSite.Width = 0.313F;
            // 
            // txtBalance
            // 
            this.txtBalance.CanGrow = false;
            this.txtBalance.DataField = "UncollectedBalance";
            this.txtBalance.Height = 0.157F;
            this.txtBalance.Left = 9.75F;
            this.txtBalance.MultiLine = false;
            this.txtBalance.Name = "txtBalance";
            this.txtBalance.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: middle; white-" +
    "space: nowrap; ddo-char-set: 1";
            this.txtBalance.Text = "DDDDDDDDDD";
            this.txtBalance.Top = 0F;
            this.txtBalance.Width = 0.875F;
            // 
            // txtShiharaiBi
            // 
            this.txtShiharaiBi.CanGrow = false;
            this.txtShiharaiBi.DataField = "shiharai_bi";
            this.txtShiharaiBi.Height = 0.157F;
            this.txtShiharaiBi.Left = 9.3125F;
            this.txtShiharaiBi.MultiLine = false;
            this.txtShiharaiBi.Name = "txtShiharaiBi";
            this.txtShiharaiBi.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: middle; white-" +
    "space: nowrap; ddo-char-set: 1";
            this.txtShiharaiBi.Text = "DD";
            this.txtShiharaiBi.Top = 0F;
            this.txtShiharaiBi.Width = 0.438F;
            // 
            // PageFooter
            // 
            this.PageFooter.Height = 0.6299213f;
            this.PageFooter.Name = "PageFooter";
            // 
            // UncollectedBalanceSummaryReport
            // 
            this.MasterReport = false;
            this.PageSettings.DefaultPaperSize = false;
            this.PageSettings.Margins.Bottom = 0F;
            this.PageSettings.Margins.Left = 0.472441f;
            this.PageSettings.Margins.Right = 0.472441f;
            this.PageSettings.Margins.Top = 0F;
            this.PageSettings.Orientation = GrapeCity.ActiveReports.Document.Section.PageOrientation.Landscape;
            this.PageSettings.PaperHeight = 11.69291f;
            this.PageSettings.PaperKind = GrapeCity.ActiveReports.Printing.PaperKind.A4;
            this.PageSettings.PaperWidth = 8.267716f;
            this.PrintWidth = 10.70866f;
            this.Sections.Add(this.PageHeader);
            this.Sections.Add(this.Detail);
            this.Sections.Add(this.PageFooter);
            this.StyleSheet.Add(new DDCssLib.StyleSheetRule("font-style: normal; text-decoration: none; font-weight: normal; font-size: 10pt; color: " +
                        "Black; font-family: MS UI Gothic; ddo-char-set: 128", "Normal"));
            this.StyleSheet.Add(new DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold", "Heading1", "Normal"));
            this.StyleSheet.Add(new DDCssLib.StyleSheetRule("font-size: 14pt; font-weight: bold", "Heading2", "Normal"));
            this.StyleSheet.Add(new DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold", "Heading3", "Normal"));
            this.DataInitialize += new System.EventHandler(this.Report_DataInitialize);
            ((System.ComponentModel.ISupportInitialize)(this.lblDelay2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblTitle)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblPeriodValue)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.riSubmitDate)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblCreated)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblAccountCode)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblTantou)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblShiten)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblShiharaiBi)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.riPage)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblPeriodString)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblEndDate)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblAccountName)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblShiharaiSite)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblBalance)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblTEL)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblDelay)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblDelayValue)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtAccountName)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtAccountCode)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtAddress)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtTantoushaMei)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtShiten)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtTEL)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtShiharaiSite)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtBalance)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtShiharaiBi)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this)).EndInit();

        }
        #endregion

        /// <summary>
        /// These sections and controls are created, sized and placed only in InitializeComponent,
        /// so they are null until it has run.
        /// </summary>
        private PageHeader PageHeader;
        private Detail Detail;
        private PageFooter PageFooter;
        private Label lblTitle;
        /// <summary>
        /// Holds the designer sample text until DataInitialize overwrites it with _period.
        /// </summary>
        private Label lblPeriodValue;
        /// <summary>
        /// Prints the run time in yyyy/MM/dd HH:mm form beside the 作成日時 label.
        /// </summary>
        private ReportInfo riSubmitDate;
        private Label lblCreated;
        private Label lblAccountCode;
        private Label lblTantou;
        private Label lblShiten;
        private Label lblShiharaiBi;
        /// <summary>
        /// Prints the current page and the page count, separated by " / ".
        /// </summary>
        private ReportInfo riPage;
        private TextBox txtAccountName;
        private Line LineDetail;
        private TextBox txtAccountCode;
        private Label lblPeriodString;
        private Line LineCondition1;
        private Line LineCondition2;
        private Label lblEndDate;
        private Label lblAccountName;
        private TextBox txtAddress;
        private TextBox txtTantoushaMei;
        private Label lblShiharaiSite;
        private Label lblBalance;
        private Line LineHeader;
        private TextBox txtShiten;
        private TextBox txtTEL;
        private TextBox txtShiharaiSite;
        private TextBox txtBalance;
        private TextBox txtShiharaiBi;
        private Label lblTEL;
        private Label lblDelay;
        /// <summary>
        /// Its designer text "***" is replaced by _delay when the report initialises its data.
        /// </summary>
        private Label lblDelayValue;
        private Line Line1;
        private Label lblDelay2;
    }
    #endregion


}
