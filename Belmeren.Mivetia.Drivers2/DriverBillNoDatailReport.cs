/*
 * Prints a driver bill summary from an IDriverBill onto an A4 page whose content sits in the page
 * header and footer; the detail section has zero height and no controls. The constructor lays out
 * the designer controls and stores the biller, driver and reissue flags; the caller then assigns
 * Bill before running. When the report starts, it switches to a ja-JP culture that prints
 * negatives as ¥-n. At DataInitialize it fills every header box from biller, driver and bill, and
 * works out the agreed-above-base, taxable-allowance and non-taxable columns. Each page footer
 * format then shows the print-date line only on page 1, when the system setting allows.
 */
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System;
using GrapeCity.ActiveReports;
using GrapeCity.ActiveReports.Document.Section;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Tools.Utilities;

namespace Belmeren.Mivetia.Drivers2
{
    /// <summary>
    /// <para>ライダー請求書印刷伝票</para>
    /// </summary>
    public sealed class DriverBillNoDatailReport : Belmeren.dss.Business.BaseReport
    {
        /// <summary>
        /// Together with _isReissue, this decides whether the reissue mark shows. Neither flag
        /// alone turns it on.
        /// </summary>
        private readonly bool _isHistory;
        private readonly bool _isReissue;
        private readonly Driver _driver;
        /// <summary>
        /// The bill is read only during DataInitialize, so it may be set at any point between
        /// construction and running.
        /// </summary>
        private IDriverBill _Bill;

        /// <summary>
        /// 伝票を初期化します。
        /// </summary>
        public DriverBillNoDatailReport(
            Belmeren.dss.Business.Biller biller,
            Belmeren.dss.Business.Driver driver,
            bool isHistory,
            bool isReissue
            )
        {
            this.InitializeComponent();
            // The barcode style is set after InitializeComponent, because the control does not
            // exist before that call.
            this.customerBarcode.Style = GrapeCity.ActiveReports.SectionReportModel.BarCodeStyle.JapanesePostal;
            // The biller's address, name and postal code fill the addressee block at
            // DataInitialize.
            base._biller = biller;
            _driver = driver;
            _isHistory = isHistory;
            _isReissue = isReissue;
        }

        public IDriverBill Bill
        {
            get { return _Bill; }
            set
            {
                // Assigning an equal bill does nothing.
                if (object.Equals(_Bill, value)) { return; }
                _Bill = value;
            }
        }

        #region 帳票関連

        private void OnReportStart(object sender, System.EventArgs e)
        {
            System.Globalization.CultureInfo oCulture;
            // Passing false ignores the machine user's overrides of ja-JP, so currency output does
            // not depend on local settings.
            oCulture = new System.Globalization.CultureInfo("ja-JP", false);
            // Pattern 2 puts the minus sign after the yen sign, so -2,000 prints as ¥-2,000
            // instead of in parentheses. This affects every "c" field below.
            oCulture.NumberFormat.CurrencyNegativePattern = 2;
            // The culture is set at report start so that all currency fields formatted later use
            // it.
            this.Culture = oCulture;
        }

        /// <summary>
        /// Bill must be assigned before the report runs, because every amount below reads from it.
        /// </summary>
        private void RiderBillReport_DataInitialize(object sender, System.EventArgs e)
        {
            // These "c" formats use the report culture set in OnReportStart, so 120000 prints as
            // ¥120,000.
            this.txtCharge.OutputFormat = "c";
            this.txtSalesSubtotal2.OutputFormat = "c";
            this.txtContractBase2.OutputFormat = "c";
            this.txtSumAgreedValue2.OutputFormat = "c";
            this.txtSalesAllowance.OutputFormat = "c";
            this.txtSubtotal2.OutputFormat = "c";
            this.txtSalesTax2.OutputFormat = "c";
            this.AdvanceAllowance.OutputFormat = "c";
            this.txtAdjustment.OutputFormat = "c";
            this.txtTotal2.OutputFormat = "c";

            // System settings replace the designer's title and lead-in text on every run.
            this.lblTitle.Text = SystemInfo.DriverBillTitle1;
            this.lblBill.Text = SystemInfo.DriverBillSummary;

            // This replaces the designer's run-date token with a fixed string, so the bill date
            // always shows the bill's submit date, not the print date.
            this.riSubmitDate.FormatString = _Bill.SubmitDate.ToString("yyyy/MM/dd");
            this.SetZipcode(_biller.Zipcode);
            // The two address parts are joined by one space. An empty sub-address leaves a
            // trailing space.
            txtAddress2.Value = _biller.Address + " " + _biller.SubAddress;
            txtCompanyName.Value = _biller.Name;
            // The barcode gets the raw postal code, while the printed text gets the formatted one
            // from SetZipcode.
            customerBarcode.Text = _biller.Zipcode;

            txtRiderCode.Value = _driver.DriverCode;
            txtRiderName.Value = _driver.Name;
            // Trim drops leading or trailing line breaks left when the postal code or sub-address
            // is empty.
            txtDriverAddress.Value = (_driver.Zipcode + "\n"
              + _driver.Address + "\n"
              + _driver.SubAddress).Trim();
            // The headline charge and the total column both show Total, so they always match.
            this.txtCharge.Value = _Bill.Total;
            this.txtContractBase2.Value = _Bill.ContractBase;
            this.txtSalesSubtotal2.Value = _Bill.SalesSubtotal;
            // The agreed-amount column shows only the part above the base: ContractSubtotal
            // 120,000 with ContractBase 100,000 prints 20,000.
            this.txtSumAgreedValue2.Value = _Bill.ContractSubtotal - _Bill.ContractBase;
            // The taxable allowance column is the sum of the four extras, both allowances and
            // SalesAllowanceTotal.
            this.txtSalesAllowance.Value = _Bill.Extra1 + _Bill.Extra2 + _Bill.Extra3 + _Bill.Extra4
              + _Bill.Allowance1 + _Bill.Allowance2 + _Bill.SalesAllowanceTotal;
            // The non-taxable column nets advances against every discount and the deduction, so it
            // can go negative: Advance 5,000 and AdvanceAllowanceTotal 1,000 less discounts of
            // 8,000 prints -2,000.
            this.AdvanceAllowance.Value = _Bill.Advance + _Bill.AdvanceAllowanceTotal
              - (_Bill.Discount1 + _Bill.Discount2 + _Bill.Discount3 + _Bill.Discount4 +
              _Bill.Deduction);
            // Adjustment, subtotal, tax and total are printed as the bill holds them, not
            // recomputed from the columns to their left.
            this.txtAdjustment.Value = _Bill.Adjustment;
            this.txtSubtotal2.Value = _Bill.SubTotal;
            this.txtSalesTax2.Value = _Bill.SalesTax;
            this.txtTotal2.Value = _Bill.Total;
            // The text is filled on every run. PageFooter_Format decides whether it shows.
            this.lblPrintDate.Value = GetPrintDateAndOperatorName();
            // The reissue mark appears only when the bill comes from history and reissue was
            // requested.
            this.lblReSubmit.Visible = _isHistory && _isReissue;
        }

        /// <summary>
        /// This runs for each page's footer, so visibility is set afresh per page: shown on page 1,
        /// hidden on page 2 onward.
        /// </summary>
        private void PageFooter_Format(object sender, System.EventArgs e)
        {
            // The print date and operator appear only on page 1, and only when the system setting
            // allows it.
            this.lblPrintDate.Visible = SystemInfo.IsVisibleBillPrintDateTime && this.PageNumber == 1;
        }

        /// <summary>
        /// Formats the billing postal code for display. An empty or null code prints nothing. Seven
        /// characters are split 3-4, so "1000001" becomes "〒100-0001". Any other length is printed
        /// unsplit after the mark.
        /// </summary>
        private void SetZipcode(string zipcode)
        {
            if (string.IsNullOrEmpty(zipcode))
            {
                txtZipCode.Value = "";
            }
            else if (zipcode.Length == 7)
            {
                // The first three characters, a hyphen, then the remaining four.
                txtZipCode.Value = "〒" + CommonModule.Left(zipcode, 3) + "-" + zipcode.Substring(3, 4);
            }
            else
            {
                // A three-character code "100" prints as "〒100".
                txtZipCode.Value = "〒" + zipcode;
            }
        }
        #endregion
        #region Active Reports Designer で生成されたコード

        /// <summary>
        /// The fields below are the designer's controls, created in InitializeComponent. Their
        /// placeholder texts are overwritten at DataInitialize.
        /// </summary>
        private GrapeCity.ActiveReports.SectionReportModel.PageHeader PageHeader;
        private GrapeCity.ActiveReports.SectionReportModel.Detail Detail;
        private GrapeCity.ActiveReports.SectionReportModel.PageFooter PageFooter;
        /// <summary>
        /// 必要なデザイナー変数です。
        /// </summary>
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtZipCode;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtAddress2;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtCompanyName;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblTitle;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblBill;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblCharge;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblTaxIn;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtCharge;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblRiderShimei;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblRiderSeal;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblRiderAddess;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblRiderNo;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtRiderCode;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtRiderName;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblSubmitDate;
        /// <summary>
        /// The designer's run-date format here is replaced by the bill's submit date at
        /// DataInitialize.
        /// </summary>
        private GrapeCity.ActiveReports.SectionReportModel.ReportInfo riSubmitDate;
        private GrapeCity.ActiveReports.SectionReportModel.ReportInfo riPage;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblReSubmit;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblOther;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblSalesTax2;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtSalesTax2;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblSubtotal2;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtSubtotal2;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblTotal2;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtTotal2;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblSalesSubtotal2;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtSalesSubtotal2;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtContractBase2;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtSumAgreedValue2;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblContractBase2;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblSumAgreedValue2;
        private GrapeCity.ActiveReports.SectionReportModel.Label Label1;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox AdvanceAllowance;
        private GrapeCity.ActiveReports.SectionReportModel.Label Label2;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtAdjustment;
        private GrapeCity.ActiveReports.SectionReportModel.Label lblPrintDate;
        /// <summary>
        /// The postal barcode style is set in the constructor after InitializeComponent, not in the
        /// designer code.
        /// </summary>
        private GrapeCity.ActiveReports.SectionReportModel.Barcode customerBarcode;
        /// <summary>
        /// The designer's sample address is replaced by the driver's address at DataInitialize.
        /// </summary>
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtDriverAddress;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox txtSalesAllowance;

        /// <summary>
        /// Only forwards to the base report, which releases the report's resources.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            base.Dispose(disposing);
        }

        #region ActiveReport Designer generated code

        /// <summary>
        /// Creates and places every control, sets A4 paper with zero top and bottom margins, and
        /// hooks ReportStart, DataInitialize and PageFooter.Format at the end. The constructor must
        /// call this before touching any control.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private void InitializeComponent()
        {
            System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(Belmeren.Mivetia.Drivers2.DriverBillNoDatailReport));
            this.PageHeader = new GrapeCity.ActiveReports.SectionReportModel.PageHeader();
            this.riSubmitDate = new GrapeCity.ActiveReports.SectionReportModel.ReportInfo();
            this.lblBill = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.txtZipCode = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtAddress2 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtCompanyName = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.lblTitle = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblCharge = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.txtCharge = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.lblTaxIn = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblRiderShimei = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblRiderSeal = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblRiderAddess = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblRiderNo = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.txtRiderCode = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtRiderName = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.lblSubmitDate = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.riPage = new GrapeCity.ActiveReports.SectionReportModel.ReportInfo();
            this.lblReSubmit = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblSalesSubtotal2 = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.txtSalesAllowance = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.lblSalesTax2 = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.txtSalesTax2 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.lblSubtotal2 = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.txtSubtotal2 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.lblTotal2 = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.txtTotal2 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.lblOther = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.txtSalesSubtotal2 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtContractBase2 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.txtSumAgreedValue2 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.lblSumAgreedValue2 = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.lblContractBase2 = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.Label1 = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.AdvanceAllowance = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.Label2 = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.txtAdjustment = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.customerBarcode = new GrapeCity.ActiveReports.SectionReportModel.Barcode();
            this.txtDriverAddress = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.Detail = new GrapeCity.ActiveReports.SectionReportModel.Detail();
            this.PageFooter = new GrapeCity.ActiveReports.SectionReportModel.PageFooter();
            this.lblPrintDate = new GrapeCity.ActiveReports.SectionReportModel.Label();
            ((System.ComponentModel.ISupportInitialize)(this.riSubmitDate)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblBill)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtZipCode)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtAddress2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtCompanyName)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblTitle)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblCharge)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtCharge)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblTaxIn)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblRiderShimei)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblRiderSeal)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblRiderAddess)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblRiderNo)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtRiderCode)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtRiderName)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblSubmitDate)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.riPage)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblReSubmit)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblSalesSubtotal2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtSalesAllowance)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblSalesTax2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtSalesTax2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblSubtotal2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtSubtotal2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblTotal2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtTotal2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblOther)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtSalesSubtotal2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtContractBase2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtSumAgreedValue2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblSumAgreedValue2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblContractBase2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.AdvanceAllowance)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtAdjustment)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtDriverAddress)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblPrintDate)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this)).BeginInit();
            // 
            // PageHeader
            // 
            this.PageHeader.Controls.AddRange(new GrapeCity.ActiveReports.SectionReportModel.ARControl[] {
            this.riSubmitDate,
            this.lblBill,
            this.txtZipCode,
            this.txtAddress2,
            this.txtCompanyName,
            this.lblTitle,
            this.lblCharge,
            this.txtCharge,
            this.lblTaxIn,
            this.lblRiderShimei,
            this.lblRiderSeal,
            this.lblRiderAddess,
            this.lblRiderNo,
            this.txtRiderCode,
            this.txtRiderName,
            this.lblSubmitDate,
            this.riPage,
            this.lblReSubmit,
            this.lblSalesSubtotal2,
            this.txtSalesAllowance,
            this.lblSalesTax2,
            this.txtSalesTax2,
            this.lblSubtotal2,
            this.txtSubtotal2,
            this.lblTotal2,
            this.txtTotal2,
            this.lblOther,
            this.txtSalesSubtotal2,
            this.txtContractBase2,
            this.txtSumAgreedValue2,
            this.lblSumAgreedValue2,
            this.lblContractBase2,
            this.Label1,
            this.AdvanceAllowance,
            this.Label2,
            this.txtAdjustment,
            this.customerBarcode,
            this.txtDriverAddress});
            this.PageHeader.Height = 4F;
            this.PageHeader.Name = "PageHeader";
            // 
            // riSubmitDate
            // 
            this.riSubmitDate.CanGrow = false;
            this.riSubmitDate.FormatString = "{RunDateTime:yyyy/MM/dd}";
            this.riSubmitDate.Height = 0.1968504F;
            this.riSubmitDate.Left = 5.761417F;
            this.riSubmitDate.MultiLine = false;
            this.riSubmitDate.Name = "riSubmitDate";
            this.riSubmitDate.Style = "color: RoyalBlue; text-align: center; vertical-align: middle; white-space: nowrap" +
    "";
            this.riSubmitDate.Top = 0.7318898F;
            this.riSubmitDate.Width = 0.7480315F;
            // 
            // lblBill
            // 
            this.lblBill.Height = 0.2362205F;
            this.lblBill.HyperLink = null;
            this.lblBill.Left = 0F;
            this.lblBill.Name = "lblBill";
            this.lblBill.Style = "font-size: 11pt; vertical-align: middle";
            this.lblBill.Text = "下記の通りご請求申し上げます。";
            this.lblBill.Top = 1.96378F;
            this.lblBill.Width = 4.039764F;
            // 
            // txtZipCode
            // 
            this.txtZipCode.Height = 0.1968504F;
            this.txtZipCode.Left = 0F;
            this.txtZipCode.Name = "txtZipCode";
            this.txtZipCode.Style = "vertical-align: middle; white-space: nowrap";
            this.txtZipCode.Text = "txtZipCode";
            this.txtZipCode.Top = 0.9712598F;
            this.txtZipCode.Width = 0.984252F;
            // 
            // txtAddress2
            // 
            this.txtAddress2.Height = 0.1968504F;
            this.txtAddress2.Left = 0F;
            this.txtAddress2.Name = "txtAddress2";
            this.txtAddress2.Style = "vertical-align: middle; white-space: nowrap";
            this.txtAddress2.Text = "txtAddress2";
            this.txtAddress2.Top = 1.16811F;
            this.txtAddress2.Width = 3.110236F;
            // 
            // txtCompanyName
            // 
            this.txtCompanyName.Border.BottomColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.txtCompanyName.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtCompanyName.Height = 0.2362204F;
            this.txtCompanyName.Left = 0F;
            this.txtCompanyName.Name = "txtCompanyName";
            this.txtCompanyName.Style = "vertical-align: middle; white-space: nowrap";
            this.txtCompanyName.Text = "txtCompanyName";
            this.txtCompanyName.Top = 1.406693F;
            this.txtCompanyName.Width = 2.716536F;
            // 
            // lblTitle
            // 
            this.lblTitle.Border.BottomColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.lblTitle.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.lblTitle.Border.TopColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.lblTitle.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.lblTitle.CharacterSpacing = 5F;
            this.lblTitle.Height = 0.3149606F;
            this.lblTitle.HyperLink = null;
            this.lblTitle.Left = 2.43937F;
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Style = "background-color: #D0FFD0; color: DarkGreen; font-family: ＭＳ ゴシック; font-size: " +
    "14.25pt; font-weight: normal; text-align: center; vertical-align: middle";
            this.lblTitle.Text = "請求書";
            this.lblTitle.Top = 0.3275591F;
            this.lblTitle.Width = 2.283465F;
            // 
            // lblCharge
            // 
            this.lblCharge.Border.BottomColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.lblCharge.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.lblCharge.Border.LeftColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.lblCharge.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.lblCharge.Border.TopColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.lblCharge.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.lblCharge.Height = 0.3149606F;
            this.lblCharge.HyperLink = null;
            this.lblCharge.Left = 0F;
            this.lblCharge.Name = "lblCharge";
            this.lblCharge.Style = "color: Black; font-family: ＭＳ ゴシック; font-size: 14.25pt; font-weight: normal; te" +
    "xt-align: center; vertical-align: middle; ddo-char-set: 128";
            this.lblCharge.Text = "合計請求金額";
            this.lblCharge.Top = 2.230315F;
            this.lblCharge.Width = 1.299213F;
            // 
            // txtCharge
            // 
            this.txtCharge.Border.BottomColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.txtCharge.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtCharge.Border.TopColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.txtCharge.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtCharge.Height = 0.3149606F;
            this.txtCharge.Left = 1.299213F;
            this.txtCharge.Name = "txtCharge";
            this.txtCharge.Style = "font-size: 14.25pt; text-align: right; vertical-align: middle";
            this.txtCharge.Text = "txtCharge";
            this.txtCharge.Top = 2.230315F;
            this.txtCharge.Width = 1.377953F;
            // 
            // lblTaxIn
            // 
            this.lblTaxIn.Border.BottomColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.lblTaxIn.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.lblTaxIn.Border.RightColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.lblTaxIn.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.lblTaxIn.Border.TopColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.lblTaxIn.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.lblTaxIn.Height = 0.3149606F;
            this.lblTaxIn.HyperLink = null;
            this.lblTaxIn.Left = 2.677165F;
            this.lblTaxIn.Name = "lblTaxIn";
            this.lblTaxIn.Style = "color: Black; font-family: ＭＳ ゴシック; font-size: 12pt; font-weight: normal; text-" +
    "align: center; vertical-align: middle";
            this.lblTaxIn.Text = "（税込）";
            this.lblTaxIn.Top = 2.230315F;
            this.lblTaxIn.Width = 0.7086614F;
            // 
            // lblRiderShimei
            // 
            this.lblRiderShimei.Border.BottomColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.lblRiderShimei.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.lblRiderShimei.Height = 0.2362205F;
            this.lblRiderShimei.HyperLink = null;
            this.lblRiderShimei.Left = 4.100788F;
            this.lblRiderShimei.Name = "lblRiderShimei";
            this.lblRiderShimei.Style = "color: Black; font-family: ＭＳ ゴシック; font-size: 11.25pt; font-weight: bold; text" +
    "-align: left; vertical-align: bottom";
            this.lblRiderShimei.Text = "氏名";
            this.lblRiderShimei.Top = 1.406693F;
            this.lblRiderShimei.Width = 2.559055F;
            // 
            // lblRiderSeal
            // 
            this.lblRiderSeal.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.lblRiderSeal.Height = 0.2362205F;
            this.lblRiderSeal.HyperLink = null;
            this.lblRiderSeal.Left = 6.659842F;
            this.lblRiderSeal.Name = "lblRiderSeal";
            this.lblRiderSeal.Style = "color: Black; font-family: ＭＳ ゴシック; font-size: 11.25pt; font-weight: bold; text" +
    "-align: right; vertical-align: bottom";
            this.lblRiderSeal.Text = "印";
            this.lblRiderSeal.Top = 1.406693F;
            this.lblRiderSeal.Width = 0.3937006F;
            // 
            // lblRiderAddess
            // 
            this.lblRiderAddess.Height = 0.1968504F;
            this.lblRiderAddess.HyperLink = null;
            this.lblRiderAddess.Left = 4.100788F;
            this.lblRiderAddess.Name = "lblRiderAddess";
            this.lblRiderAddess.Style = "color: Black; font-family: ＭＳ ゴシック; font-size: 11.25pt; font-weight: bold; text" +
    "-align: left; vertical-align: bottom";
            this.lblRiderAddess.Text = "住所";
            this.lblRiderAddess.Top = 1.719292F;
            this.lblRiderAddess.Width = 0.3937007F;
            // 
            // lblRiderNo
            // 
            this.lblRiderNo.Height = 0.1875F;
            this.lblRiderNo.HyperLink = null;
            this.lblRiderNo.Left = 4.100788F;
            this.lblRiderNo.Name = "lblRiderNo";
            this.lblRiderNo.Style = "color: Black; font-family: ＭＳ ゴシック; font-size: 11.25pt; font-weight: normal; te" +
    "xt-align: left; vertical-align: bottom";
            this.lblRiderNo.Text = "No.";
            this.lblRiderNo.Top = 1.16811F;
            this.lblRiderNo.Width = 0.2913386F;
            // 
            // txtRiderCode
            // 
            this.txtRiderCode.Height = 0.1875F;
            this.txtRiderCode.Left = 4.413385F;
            this.txtRiderCode.Name = "txtRiderCode";
            this.txtRiderCode.Style = "font-size: 11.25pt";
            this.txtRiderCode.Text = "txtRiderCode";
            this.txtRiderCode.Top = 1.16811F;
            this.txtRiderCode.Width = 0.7086614F;
            // 
            // txtRiderName
            // 
            this.txtRiderName.Height = 0.1875F;
            this.txtRiderName.Left = 5.131496F;
            this.txtRiderName.Name = "txtRiderName";
            this.txtRiderName.Style = "font-size: 11.25pt";
            this.txtRiderName.Text = "txtRiderName";
            this.txtRiderName.Top = 1.16811F;
            this.txtRiderName.Width = 1.931102F;
            // 
            // lblSubmitDate
            // 
            this.lblSubmitDate.Height = 0.1968504F;
            this.lblSubmitDate.HyperLink = null;
            this.lblSubmitDate.Left = 5.131496F;
            this.lblSubmitDate.MultiLine = false;
            this.lblSubmitDate.Name = "lblSubmitDate";
            this.lblSubmitDate.Style = "color: RoyalBlue; font-family: ＭＳ ゴシック; font-size: 11.25pt; font-weight: normal" +
    "; text-align: left; vertical-align: middle; white-space: nowrap";
            this.lblSubmitDate.Text = "請求日：";
            this.lblSubmitDate.Top = 0.7318898F;
            this.lblSubmitDate.Width = 0.6299213F;
            // 
            // riPage
            // 
            this.riPage.CanGrow = false;
            this.riPage.FormatString = "{PageNumber} / {PageCount}";
            this.riPage.Height = 0.1968504F;
            this.riPage.Left = 6.578346F;
            this.riPage.MultiLine = false;
            this.riPage.Name = "riPage";
            this.riPage.Style = "color: RoyalBlue; text-align: right; vertical-align: middle; white-space: nowrap";
            this.riPage.Top = 0.7318898F;
            this.riPage.Width = 0.5362205F;
            // 
            // lblReSubmit
            // 
            this.lblReSubmit.CharacterSpacing = 5F;
            this.lblReSubmit.Height = 0.2755906F;
            this.lblReSubmit.HyperLink = null;
            this.lblReSubmit.Left = 5.960236F;
            this.lblReSubmit.Name = "lblReSubmit";
            this.lblReSubmit.Style = "color: Crimson; font-family: ＭＳ ゴシック; font-size: 18pt; font-weight: normal; tex" +
    "t-align: center; vertical-align: middle";
            this.lblReSubmit.Text = "再発行";
            this.lblReSubmit.Top = 0.3669291F;
            this.lblReSubmit.Width = 1.102362F;
            // 
            // lblSalesSubtotal2
            // 
            this.lblSalesSubtotal2.Border.BottomColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.lblSalesSubtotal2.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.lblSalesSubtotal2.Border.LeftColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.lblSalesSubtotal2.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.lblSalesSubtotal2.Border.RightColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.lblSalesSubtotal2.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.lblSalesSubtotal2.Border.TopColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.lblSalesSubtotal2.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.lblSalesSubtotal2.Height = 0.31F;
            this.lblSalesSubtotal2.HyperLink = null;
            this.lblSalesSubtotal2.Left = 0F;
            this.lblSalesSubtotal2.Name = "lblSalesSubtotal2";
            this.lblSalesSubtotal2.Style = "background-color: #D0FFD0; color: DarkGreen; font-family: MS UI Gothic; font-size: " +
    "9pt; font-weight: normal; text-align: center; vertical-align: middle";
            this.lblSalesSubtotal2.Text = "売上合計";
            this.lblSalesSubtotal2.Top = 3.25F;
            this.lblSalesSubtotal2.Width = 0.7874016F;
            // 
            // txtSalesAllowance
            // 
            this.txtSalesAllowance.Border.BottomColor = System.Drawing.Color.Green;
            this.txtSalesAllowance.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtSalesAllowance.Border.LeftColor = System.Drawing.Color.Green;
            this.txtSalesAllowance.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtSalesAllowance.Border.RightColor = System.Drawing.Color.Green;
            this.txtSalesAllowance.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtSalesAllowance.Border.TopColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.txtSalesAllowance.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtSalesAllowance.Height = 0.3F;
            this.txtSalesAllowance.Left = 2.362205F;
            this.txtSalesAllowance.Name = "txtSalesAllowance";
            this.txtSalesAllowance.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertical-align: midd" +
    "le; white-space: nowrap";
            this.txtSalesAllowance.Text = "txtSalesAllowance";
            this.txtSalesAllowance.Top = 3.559843F;
            this.txtSalesAllowance.Width = 0.7874016F;
            // 
            // lblSalesTax2
            // 
            this.lblSalesTax2.Border.BottomColor = System.Drawing.Color.Green;
            this.lblSalesTax2.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.lblSalesTax2.Border.LeftColor = System.Drawing.Color.Green;
            this.lblSalesTax2.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.lblSalesTax2.Border.RightColor = System.Drawing.Color.Green;
            this.lblSalesTax2.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.lblSalesTax2.Border.TopColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.lblSalesTax2.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.lblSalesTax2.Height = 0.3125F;
            this.lblSalesTax2.HyperLink = null;
            this.lblSalesTax2.Left = 3.937008F;
            this.lblSalesTax2.Name = "lblSalesTax2";
            this.lblSalesTax2.Style = "background-color: #D0FFD0; color: DarkGreen; font-family: MS UI Gothic; font-size: " +
    "9pt; font-weight: normal; text-align: center; vertical-align: middle";
            this.lblSalesTax2.Text = "消費税";
            this.lblSalesTax2.Top = 3.25F;
            this.lblSalesTax2.Width = 0.6692914F;
            // 
            // txtSalesTax2
            // 
            this.txtSalesTax2.Border.BottomColor = System.Drawing.Color.Green;
            this.txtSalesTax2.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtSalesTax2.Border.LeftColor = System.Drawing.Color.Green;
            this.txtSalesTax2.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtSalesTax2.Border.RightColor = System.Drawing.Color.Green;
            this.txtSalesTax2.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtSalesTax2.Border.TopColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.txtSalesTax2.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtSalesTax2.Height = 0.3F;
            this.txtSalesTax2.Left = 3.937008F;
            this.txtSalesTax2.Name = "txtSalesTax2";
            this.txtSalesTax2.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertical-align: midd" +
    "le; white-space: nowrap";
            this.txtSalesTax2.Text = "txtSalesTax";
            this.txtSalesTax2.Top = 3.559843F;
            this.txtSalesTax2.Width = 0.6692914F;
            // 
            // lblSubtotal2
            // 
            this.lblSubtotal2.Border.BottomColor = System.Drawing.Color.DarkGreen;
            this.lblSubtotal2.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Dot;
            this.lblSubtotal2.Border.LeftColor = System.Drawing.Color.Green;
            this.lblSubtotal2.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.lblSubtotal2.Border.RightColor = System.Drawing.Color.Green;
            this.lblSubtotal2.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.lblSubtotal2.Border.TopColor = System.Drawing.Color.Green;
            this.lblSubtotal2.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.lblSubtotal2.Height = 0.31F;
            this.lblSubtotal2.HyperLink = null;
            this.lblSubtotal2.Left = 3.149606F;
            this.lblSubtotal2.Name = "lblSubtotal2";
            this.lblSubtotal2.Style = "background-color: #D0FFD0; color: DarkGreen; font-family: MS UI Gothic; font-size: " +
    "9pt; font-weight: normal; text-align: center; vertical-align: middle";
            this.lblSubtotal2.Text = "小 計";
            this.lblSubtotal2.Top = 3.25F;
            this.lblSubtotal2.Width = 0.7874016F;
            // 
            // txtSubtotal2
            // 
            this.txtSubtotal2.Border.BottomColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.txtSubtotal2.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtSubtotal2.Border.LeftColor = System.Drawing.Color.Green;
            this.txtSubtotal2.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtSubtotal2.Border.RightColor = System.Drawing.Color.Green;
            this.txtSubtotal2.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtSubtotal2.Border.TopColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.txtSubtotal2.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtSubtotal2.Height = 0.3F;
            this.txtSubtotal2.Left = 3.149606F;
            this.txtSubtotal2.Name = "txtSubtotal2";
            this.txtSubtotal2.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertical-align: midd" +
    "le; white-space: nowrap";
            this.txtSubtotal2.Text = "txtSubtotal";
            this.txtSubtotal2.Top = 3.559843F;
            this.txtSubtotal2.Width = 0.7874016F;
            // 
            // lblTotal2
            // 
            this.lblTotal2.Border.BottomColor = System.Drawing.Color.Green;
            this.lblTotal2.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.lblTotal2.Border.LeftColor = System.Drawing.Color.Green;
            this.lblTotal2.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.lblTotal2.Border.RightColor = System.Drawing.Color.Green;
            this.lblTotal2.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.lblTotal2.Border.TopColor = System.Drawing.Color.Green;
            this.lblTotal2.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.lblTotal2.Height = 0.31F;
            this.lblTotal2.HyperLink = null;
            this.lblTotal2.Left = 6.187402F;
            this.lblTotal2.Name = "lblTotal2";
            this.lblTotal2.Style = "background-color: #D0FFD0; color: DarkGreen; font-family: MS UI Gothic; font-size: " +
    "9pt; font-weight: normal; text-align: center; vertical-align: middle";
            this.lblTotal2.Text = "合計請求金額";
            this.lblTotal2.Top = 3.25F;
            this.lblTotal2.Width = 0.8661417F;
            // 
            // txtTotal2
            // 
            this.txtTotal2.Border.BottomColor = System.Drawing.Color.Green;
            this.txtTotal2.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtTotal2.Border.LeftColor = System.Drawing.Color.Green;
            this.txtTotal2.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtTotal2.Border.RightColor = System.Drawing.Color.Green;
            this.txtTotal2.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtTotal2.Border.TopColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.txtTotal2.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtTotal2.Height = 0.3F;
            this.txtTotal2.Left = 6.187402F;
            this.txtTotal2.Name = "txtTotal2";
            this.txtTotal2.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertical-align: midd" +
    "le; white-space: nowrap";
            this.txtTotal2.Text = "txtTotal";
            this.txtTotal2.Top = 3.559843F;
            this.txtTotal2.Width = 0.8661418F;
            // 
            // lblOther
            // 
            this.lblOther.Border.BottomColor = System.Drawing.Color.Green;
            this.lblOther.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.lblOther.Border.LeftColor = System.Drawing.Color.Green;
            this.lblOther.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.lblOther.Border.RightColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.lblOther.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.lblOther.Border.TopColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.lblOther.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.lblOther.Height = 0.31F;
            this.lblOther.HyperLink = null;
            this.lblOther.Left = 2.362205F;
            this.lblOther.Name = "lblOther";
            this.lblOther.Style = "background-color: #D0FFD0; color: DarkGreen; font-family: MS UI Gothic; font-size: " +
    "9pt; font-weight: normal; text-align: center; vertical-align: bottom";
            this.lblOther.Text = "課税手当\r\n合計";
            this.lblOther.Top = 3.25F;
            this.lblOther.Width = 0.7874016F;
            // 
            // txtSalesSubtotal2
            // 
            this.txtSalesSubtotal2.Border.BottomColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.txtSalesSubtotal2.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtSalesSubtotal2.Border.LeftColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.txtSalesSubtotal2.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtSalesSubtotal2.Border.RightColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.txtSalesSubtotal2.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtSalesSubtotal2.Border.TopColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.txtSalesSubtotal2.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtSalesSubtotal2.Height = 0.3F;
            this.txtSalesSubtotal2.Left = 0F;
            this.txtSalesSubtotal2.Name = "txtSalesSubtotal2";
            this.txtSalesSubtotal2.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertical-align: midd" +
    "le; white-space: nowrap";
            this.txtSalesSubtotal2.Text = "txtSalesSubtotal";
            this.txtSalesSubtotal2.Top = 3.559843F;
            this.txtSalesSubtotal2.Width = 0.7874016F;
            // 
            // txtContractBase2
            // 
            this.txtContractBase2.Border.BottomColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.txtContractBase2.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtContractBase2.Border.LeftColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.txtContractBase2.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtContractBase2.Border.RightColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.txtContractBase2.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtContractBase2.Border.TopColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.txtContractBase2.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtContractBase2.Height = 0.3F;
            this.txtContractBase2.Left = 0.7874016F;
            this.txtContractBase2.Name = "txtContractBase2";
            this.txtContractBase2.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertical-align: midd" +
    "le; white-space: nowrap";
            this.txtContractBase2.Text = "txtContractBase";
            this.txtContractBase2.Top = 3.559843F;
            this.txtContractBase2.Width = 0.7874016F;
            // 
            // txtSumAgreedValue2
            // 
            this.txtSumAgreedValue2.Border.BottomColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.txtSumAgreedValue2.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtSumAgreedValue2.Border.LeftColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.txtSumAgreedValue2.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtSumAgreedValue2.Border.RightColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.txtSumAgreedValue2.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtSumAgreedValue2.Border.TopColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.txtSumAgreedValue2.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtSumAgreedValue2.Height = 0.3F;
            this.txtSumAgreedValue2.Left = 1.574803F;
            this.txtSumAgreedValue2.Name = "txtSumAgreedValue2";
            this.txtSumAgreedValue2.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertical-align: midd" +
    "le; white-space: nowrap";
            this.txtSumAgreedValue2.Text = "txtSumAgreedValue";
            this.txtSumAgreedValue2.Top = 3.559843F;
            this.txtSumAgreedValue2.Width = 0.7874016F;
            // 
            // lblSumAgreedValue2
            // 
            this.lblSumAgreedValue2.Border.BottomColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.lblSumAgreedValue2.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.lblSumAgreedValue2.Border.LeftColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.lblSumAgreedValue2.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.lblSumAgreedValue2.Border.RightColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.lblSumAgreedValue2.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.lblSumAgreedValue2.Border.TopColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.lblSumAgreedValue2.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.lblSumAgreedValue2.Height = 0.31F;
            this.lblSumAgreedValue2.HyperLink = null;
            this.lblSumAgreedValue2.Left = 1.574803F;
            this.lblSumAgreedValue2.Name = "lblSumAgreedValue2";
            this.lblSumAgreedValue2.Style = "background-color: #D0FFD0; color: DarkGreen; font-family: MS UI Gothic; font-size: " +
    "9pt; font-weight: normal; text-align: center; vertical-align: middle";
            this.lblSumAgreedValue2.Text = "請負金額";
            this.lblSumAgreedValue2.Top = 3.25F;
            this.lblSumAgreedValue2.Width = 0.7874016F;
            // 
            // lblContractBase2
            // 
            this.lblContractBase2.Border.BottomColor = System.Drawing.Color.Green;
            this.lblContractBase2.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.lblContractBase2.Border.LeftColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.lblContractBase2.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.lblContractBase2.Border.RightColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(100)))), ((int)(((byte)(0)))));
            this.lblContractBase2.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Dot;
            this.lblContractBase2.Border.TopColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.lblContractBase2.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.lblContractBase2.Height = 0.31F;
            this.lblContractBase2.HyperLink = null;
            this.lblContractBase2.Left = 0.7874016F;
            this.lblContractBase2.Name = "lblContractBase2";
            this.lblContractBase2.Style = "background-color: #D0FFD0; color: DarkGreen; font-family: MS UI Gothic; font-size: " +
    "9pt; font-weight: normal; text-align: center; vertical-align: middle";
            this.lblContractBase2.Text = "基本請負額";
            this.lblContractBase2.Top = 3.25F;
            this.lblContractBase2.Width = 0.7874016F;
            // 
            // Label1
            // 
            this.Label1.Border.BottomColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(100)))), ((int)(((byte)(0)))));
            this.Label1.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Dot;
            this.Label1.Border.LeftColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.Label1.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.Label1.Border.RightColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.Label1.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.Label1.Border.TopColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.Label1.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.Label1.Height = 0.31F;
            this.Label1.HyperLink = null;
            this.Label1.Left = 4.606299F;
            this.Label1.Name = "Label1";
            this.Label1.Style = "background-color: #D0FFD0; color: DarkGreen; font-family: MS UI Gothic; font-size: " +
    "9pt; font-weight: normal; text-align: center; vertical-align: middle";
            this.Label1.Text = "非課税合計";
            this.Label1.Top = 3.25F;
            this.Label1.Width = 0.7874016F;
            // 
            // AdvanceAllowance
            // 
            this.AdvanceAllowance.Border.BottomColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.AdvanceAllowance.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.AdvanceAllowance.Border.LeftColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.AdvanceAllowance.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.AdvanceAllowance.Border.RightColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.AdvanceAllowance.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.AdvanceAllowance.Border.TopColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.AdvanceAllowance.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.AdvanceAllowance.Height = 0.3F;
            this.AdvanceAllowance.Left = 4.606299F;
            this.AdvanceAllowance.Name = "AdvanceAllowance";
            this.AdvanceAllowance.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertical-align: midd" +
    "le; white-space: nowrap";
            this.AdvanceAllowance.Text = "AdvanceAllowance";
            this.AdvanceAllowance.Top = 3.559843F;
            this.AdvanceAllowance.Width = 0.7874016F;
            // 
            // Label2
            // 
            this.Label2.Border.BottomColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(100)))), ((int)(((byte)(0)))));
            this.Label2.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Dot;
            this.Label2.Border.LeftColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.Label2.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.Label2.Border.RightColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.Label2.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.Label2.Border.TopColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.Label2.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.Label2.Height = 0.31F;
            this.Label2.HyperLink = null;
            this.Label2.Left = 5.400001F;
            this.Label2.Name = "Label2";
            this.Label2.Style = "background-color: #D0FFD0; color: DarkGreen; font-family: MS UI Gothic; font-size: " +
    "9pt; font-weight: normal; text-align: center; vertical-align: middle";
            this.Label2.Text = "調整額";
            this.Label2.Top = 3.25F;
            this.Label2.Width = 0.7874014F;
            // 
            // txtAdjustment
            // 
            this.txtAdjustment.Border.BottomColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.txtAdjustment.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtAdjustment.Border.LeftColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.txtAdjustment.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtAdjustment.Border.RightColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.txtAdjustment.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtAdjustment.Border.TopColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.txtAdjustment.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid;
            this.txtAdjustment.Height = 0.3F;
            this.txtAdjustment.Left = 5.400001F;
            this.txtAdjustment.Name = "txtAdjustment";
            this.txtAdjustment.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertical-align: midd" +
    "le; white-space: nowrap";
            this.txtAdjustment.Text = "txtAdjustment";
            this.txtAdjustment.Top = 3.559843F;
            this.txtAdjustment.Width = 0.7874014F;
            // 
            // customerBarcode
            // 
            this.customerBarcode.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            this.customerBarcode.Font = new GrapeCity.ActiveReports.Document.Drawing.Font("Courier New", 8F);
            this.customerBarcode.Height = 0.111F;
            this.customerBarcode.Left = 0F;
            this.customerBarcode.Name = "customerBarcode";
            this.customerBarcode.QuietZoneBottom = 0F;
            this.customerBarcode.QuietZoneLeft = 0F;
            this.customerBarcode.QuietZoneRight = 0F;
            this.customerBarcode.QuietZoneTop = 0F;
            this.customerBarcode.Top = 1.719291F;
            this.customerBarcode.Width = 3.149606F;
            // 
            // txtDriverAddress
            // 
            this.txtDriverAddress.Height = 0.4907317F;
            this.txtDriverAddress.Left = 4.496063F;
            this.txtDriverAddress.Name = "txtDriverAddress";
            this.txtDriverAddress.Text = "〒1000000\r\n東京都千代田区見本町1-2-3\r\nサンプルビル1F";
            this.txtDriverAddress.Top = 1.716536F;
            this.txtDriverAddress.Width = 2.590551F;
            // 
            // Detail
            // 
            this.Detail.Height = 0F;
            this.Detail.Name = "Detail";
            // 
            // PageFooter
            // 
            this.PageFooter.Controls.AddRange(new GrapeCity.ActiveReports.SectionReportModel.ARControl[] {
            this.lblPrintDate});
            this.PageFooter.Height = 0.5905512F;
            this.PageFooter.Name = "PageFooter";
            // 
            // lblPrintDate
            // 
            this.lblPrintDate.DataField = "";
            this.lblPrintDate.Height = 0.1023622F;
            this.lblPrintDate.HyperLink = null;
            this.lblPrintDate.Left = 1.574803F;
            this.lblPrintDate.Name = "lblPrintDate";
            this.lblPrintDate.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: right";
            this.lblPrintDate.Text = "印刷日時 2014/05/06 19:00";
            this.lblPrintDate.Top = 0.1968504F;
            this.lblPrintDate.Width = 5.511811F;
            // 
            // DriverBillNoDatailReport
            // 
            this.MasterReport = false;
            this.PageSettings.DefaultPaperSize = false;
            this.PageSettings.DefaultPaperSource = false;
            this.PageSettings.Duplex = GrapeCity.ActiveReports.Printing.Duplex.Simplex;
            this.PageSettings.Margins.Bottom = 0F;
            this.PageSettings.Margins.Left = 0.5511811F;
            this.PageSettings.Margins.Right = 0.5511811F;
            this.PageSettings.Margins.Top = 0F;
            this.PageSettings.PaperHeight = 11.69291F;
            this.PageSettings.PaperKind = GrapeCity.ActiveReports.Printing.PaperKind.A4;
            this.PageSettings.PaperWidth = 8.267716F;
            this.PrintWidth = 7.125F;
            this.ScriptLanguage = "c#";
            this.Sections.Add(this.PageHeader);
            this.Sections.Add(this.Detail);
            this.Sections.Add(this.PageFooter);
            this.ReportStart += new System.EventHandler(this.OnReportStart);
            this.DataInitialize += new System.EventHandler(this.RiderBillReport_DataInitialize);
            this.PageFooter.Format += new System.EventHandler(this.PageFooter_Format);
            this.StyleSheet.Add(new DDCssLib.StyleSheetRule("font-style: normal; text-decoration: none; font-weight: normal; color: Black; font" +
                        "-family: \"ＭＳ Ｐゴシック\"; font-size: 10pt; ddo-char-set: 128", "Normal"));
            this.StyleSheet.Add(new DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold; ddo-char-set: 128", "Heading1", "Normal"));
            this.StyleSheet.Add(new DDCssLib.StyleSheetRule("font-size: 14pt; font-weight: bold; ddo-char-set: 128", "Heading2", "Normal"));
            this.StyleSheet.Add(new DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold; ddo-char-set: 128", "Heading3", "Normal"));
            ((System.ComponentModel.ISupportInitialize)(this.riSubmitDate)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblBill)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtZipCode)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtAddress2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtCompanyName)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblTitle)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblCharge)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtCharge)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblTaxIn)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblRiderShimei)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblRiderSeal)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblRiderAddess)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblRiderNo)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtRiderCode)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtRiderName)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblSubmitDate)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.riPage)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblReSubmit)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblSalesSubtotal2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtSalesAllowance)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblSalesTax2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtSalesTax2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblSubtotal2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtSubtotal2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblTotal2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtTotal2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblOther)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtSalesSubtotal2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtContractBase2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtSumAgreedValue2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblSumAgreedValue2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblContractBase2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.AdvanceAllowance)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtAdjustment)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtDriverAddress)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lblPrintDate)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this)).EndInit();
        }

        #endregion

        #endregion
    }
}
