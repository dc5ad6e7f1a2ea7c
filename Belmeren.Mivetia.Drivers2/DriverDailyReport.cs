/*
 * Lays out and fills a one-page-style A4 daily driving report with ActiveReports. It prints trip
 * figures in the page header, one detail row per customer, a rest table, a note box, and approval
 * boxes in the page footer. InitializeComponent fixes every position and wires the event handlers.
 * When the report runs, OnReportStart copies the DriverReport given to the constructor into the
 * header and sign boxes, and builds rest rows as new controls in groupFooter2. OnDataInitialize
 * fills the note and print date and binds Customers, or one empty row, as the data source. The
 * format handlers then set row colour and print-date visibility per row and per page.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using DDCssLib;
using GrapeCity.ActiveReports;
using GrapeCity.ActiveReports.SectionReportModel;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Label = GrapeCity.ActiveReports.SectionReportModel.Label;
using TextBox = GrapeCity.ActiveReports.SectionReportModel.TextBox;
using Detail = GrapeCity.ActiveReports.SectionReportModel.Detail;

namespace Belmeren.Mivetia.Drivers2
{
	/// <summary>
	/// 運転日報
	/// </summary>
	public sealed class DriverDailyReport : BaseReport
	{
		/// <summary>
		/// Counts detail rows formatted so far; its parity picks the row colour in Detail_Format.
		/// As an instance field, it keeps counting if the same report object is run again.
		/// </summary>
		private int _detailCount = 0;
		/// <summary>
		/// Supplies every header, rest and sign value read in OnReportStart; assigned once in the
		/// constructor.
		/// </summary>
		private readonly DriverReport _driverReport;
		/// <summary>
		/// Null until Customers is assigned. OnDataInitialize treats null the same as an empty
		/// list.
		/// </summary>
		private IEnumerable<ReportCustomer> _Customers;

		private PageHeader PageHeader;
		private Detail Detail;
		private PageFooter PageFooter;
		private Label lblTitle;
		private Label lblHaiku;
		private Label lblReceiptAddress;
		private TextBox txtHaiku;
		private TextBox txtDeliverAddress;
		private Label lblSales;
		private TextBox txtSalesValue;
		private Label lblPrintDate;
		private GroupHeader GroupHeader1;
		private GroupFooter GroupFooter1;
		private Label lblReportDate;
		private Label lblDriverCode;
		private Label lblDriverName;
		private TextBox textReportDate;
		private TextBox textDriverCode;
		private TextBox textDriverName;
		private Label label4;
		private TextBox textStartTime;
		private Label label5;
		private TextBox textEndTime;
		private Label label6;
		private TextBox textTotalTime;
		private Label label7;
		private TextBox textStartDistance;
		private Label label8;
		private TextBox textEndDistance;
		private Label label9;
		private TextBox textTotalDistance;
		private Label label1;
		private GroupHeader groupHeader2;
		private GroupFooter groupFooter2;
		private TextBox txtMemo;
		private Label label2;
		private GroupHeader groupHeader3;
		private GroupFooter groupFooter3;
		private Label label3;
		private Label label10;
		private Label label11;
		private Label label12;
		private Label label13;
		private TextBox textVehicleNo;
		private Label label14;
		private TextBox textBreakTime;
		private Label label15;
		private TextBox textActualWorkTime;
		private Label label16;
		private TextBox textBox3;
		private Label label17;
		private TextBox textBox4;
		private Label label18;
		private TextBox textFuelVolume;
		private Label label19;
		private TextBox textFuelPrice;
		private Label label20;
		private TextBox textTollwayPrice;
		private Label label21;
		private TextBox textBox8;
		private Label lblRestMemo;
		private Label label23;
		private TextBox textSign1;
		private Label label24;
		private TextBox textSign2;
		private Label label25;
		private TextBox textSign3;
		private Label label26;
		private TextBox textSign4;
		private Label label27;
		private TextBox textSign5;

		/// <summary>
		/// InitializeComponent runs first so every control exists; driverReport is only stored here
		/// and is not read until OnReportStart, so a null argument fails there rather than here.
		/// </summary>
		public DriverDailyReport( DriverReport driverReport )
		{
			InitializeComponent();
			_driverReport = driverReport;
		}

		/// <summary>
		/// Assigning the same reference again is a no-op.
		/// </summary>
		public IEnumerable<ReportCustomer> Customers { get { return _Customers; } set { if( Equals( _Customers, value ) ) { return; } _Customers = value; } }


		/// <summary>
		/// ドキュメント_レポート開始
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void OnReportStart( object sender , EventArgs e )
		{
			// Passing false for useUserOverride keeps the machine's regional settings from
			// changing number and date formats.
			var culture = new System.Globalization.CultureInfo( "ja-JP" , false );
			// Only the negative currency pattern changes. Everything else keeps the ja-JP
			// defaults.
			culture.NumberFormat.CurrencyNegativePattern = 2;
			// This replaces the culture set in InitializeComponent. It must run before
			// SetFooterSummaries, because the rest text boxes copy Culture at the moment they are
			// created.
			this.Culture = culture;

			textReportDate.Text = _driverReport.ReportDate.ToString( "yyyy年MM月dd日" );
			textDriverCode.Text = _driverReport.DriverCode;
			textDriverName.Text = _driverReport.DriverName;
			textVehicleNo.Text  = _driverReport.VehicleNo;

			// HH is a 24-hour clock, so a begin time of 7 pm prints as "19:00".
			textStartTime.Text = _driverReport.BeginDate.ToString( "HH:mm" );
			textEndTime.Text   = _driverReport.EndDate.ToString( "HH:mm" );
			// WorkTime, BreakTime and ActualWorkTime are already strings and are shown exactly as
			// supplied.
			textTotalTime.Text = _driverReport.WorkTime;

			// Readings are shown with thousands separators and no decimals. For example, 12345
			// becomes "12,345 km".
			textStartDistance.Text = $"{_driverReport.BeginDistance:#,##0} km";
			textEndDistance.Text   = $"{_driverReport.EndDistance:#,##0} km";
			textTotalDistance.Text = $"{_driverReport.TotalDistance:#,##0} km";

			textBreakTime.Text      = _driverReport.BreakTime;
			textActualWorkTime.Text = _driverReport.ActualWorkTime;

			// Fuel volume is rounded to one decimal place. For example, 42.36 becomes "42.4 L".
			textFuelVolume.Text  = $"{_driverReport.FuelVolume:#,##0.0} L";
			// Prices show whole yen with separators; for example, 1234.4 becomes "1,234 円".
			textFuelPrice.Text   = $"{_driverReport.FuelPrice:#,##0} 円";
			textTollwayPrice.Text = $"{_driverReport.TollwayPrice:#,##0} 円";

			// Keeps all dynamically added rest rows on the same page as each other.
			groupFooter2.KeepTogether = true;
			// CanShrink lets the footer fall back below its set height if the added rows need
			// less.
			groupFooter2.CanShrink    = true;
			// Rests is enumerated up to three times below (Any, Count, foreach), so it must yield
			// the same items on each pass for the height and rows to agree.
			var rests = _driverReport.Rests;
			if( rests.Any() )
			{
				// Each rest row is 0.2 inch tall and stacked by its index, so the footer height
				// must match the row count. For example, 3 rests give a 0.6 inch footer with rows
				// at 0, 0.2 and 0.4.
				groupFooter2.Height = rests.Count() * 0.2f;
				// Top offset in inches for the next rest row, advanced by the row height after
				// each call.
				var index           = 0f;
				foreach( var rest in rests )
				{
					this.SetFooterSummaries( index , rest.StartTime, rest.EndTime, rest.Total, rest.Memo );
					index += 0.2f;
				}
			}
			else
			{
				// With no rests, one blank row is still drawn so the column labels in groupFooter3
				// sit above a bordered empty line. Null times print as an empty string.
				groupFooter2.Height = 0.2f;
				// Total and memo get a single space rather than null, so each cell still holds
				// text and draws its borders.
				this.SetFooterSummaries( 0f , null, null, " ", " " );
			}

			// These overwrite the design-time placeholder text set in InitializeComponent.
			textSign1.Text = _driverReport.Sign1;
			textSign2.Text = _driverReport.Sign2;
			textSign3.Text = _driverReport.Sign3;
			textSign4.Text = _driverReport.Sign4;
			textSign5.Text = _driverReport.Sign5;
		}

		/// <summary>
		/// 明細行_フォーマット
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void Detail_Format( object sender, EventArgs e )
		{
			// Rows alternate in colour, starting with a transparent first row and a Honeydew
			// second row. The counter is only ever incremented, never reset.
			this.Detail.BackColor = _detailCount % 2 == 0 ? Color.Transparent : Color.Honeydew;
			this._detailCount++;
		}

		/// <summary>
		/// ページ　ヘッダ_フォーマット
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void PageHeader_Format( object sender, EventArgs e )
		{
		}

		/// <summary>
		/// ページ　フッター_フォーマット
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void PageFooter_Format( object sender, EventArgs e )
		{
			// The print date appears only on page 1, and only when the system setting allows it.
			this.lblPrintDate.Visible = SystemInfo.IsVisibleBillPrintDateTime && this.PageNumber == 1;
		}
		
		/// <summary>
		/// Runs SetHeader and SetFooterValues before the data source is bound. The fallback row is
		/// a default ReportCustomer, so its bound fields print whatever that type's defaults
		/// produce.
		/// </summary>
		private void OnDataInitialize( object sender, EventArgs e )
		{
			this.SetHeader();
			SetFooterValues();

			// A null or empty customer list is replaced with a single empty ReportCustomer. This
			// way the detail section still prints one bordered blank row.
			if( this.Customers != null && this.Customers.Any() )
			{
				this.DataSource = this.Customers;
			}
			else
			{
				var customers = new List<ReportCustomer> { new ReportCustomer() };
				this.DataSource = customers;
			}
		}

		/// <summary>
		/// Called only from OnDataInitialize. lblPrintDate gets its text here, while
		/// PageFooter_Format later decides per page whether it is shown.
		/// </summary>
		private void SetFooterValues()
		{
			// The note box does not grow, so overflow beyond its fixed height is not shown.
			this.txtMemo.Value     = _driverReport.Note;
			this.lblPrintDate.Value = this.GetPrintDateAndOperatorName();
		}

		/// <summary>
		/// Adds one row of four bordered cells to groupFooter2 at the given top offset. Each call
		/// adds new controls, so calling it twice with the same top overlaps the rows.
		/// </summary>
		private void SetFooterSummaries( float top, DateTime? startTime, DateTime? endTime, string total, string memo )
		{
			// The lefts run 0, 1, 2, 3 to line up under label10, label11, label12 and lblRestMemo
			// in groupFooter3.
			TextBox restBegin = new TextBox
			{
				Location    = new PointF( 0 , top ) ,
				Height      = 0.2f ,
				Width       = 1f ,
				Padding     = new PaddingEx(2,0,2,0) ,
				Style       = "font-size: 10pt; text-align: center; vertical-align: bottom; white-space: nowrap; ddo-char-set: 1" ,
				Value       = startTime.HasValue ? startTime.Value.ToString("HH:mm") : "" ,
			};
			restBegin.Border.Color      = Color.Black;
			restBegin.Border.Style      = BorderLineStyle.Solid;
			// The top border is off because the row above, or the label row, already supplies the
			// line.
			restBegin.Border.TopStyle   = BorderLineStyle.None;
			// Only the first cell draws a left border. Each following cell starts at the previous
			// cell's right edge, where that cell's right border already draws the line, so a
			// second left border would double it.
			restBegin.Border.LeftStyle  = BorderLineStyle.Solid;
			groupFooter2.Controls.Add( restBegin );

			// Each cell's left is the previous cell's left plus its width. With widths of 1, the
			// cells start at 0, 1, 2 and 3 inches.
			var restEnd = new TextBox
			{
				Culture     = Culture ,
				Location    = new PointF( restBegin.Location.X + restBegin.Width , top ) ,
				Height      = 0.2f ,
				Width       = 1f ,
				Padding     = new PaddingEx(2,0,2,0) ,
				Style       = "font-size: 10pt; text-align: center; vertical-align: bottom; white-space: nowrap; ddo-char-set: 1" ,
				Value       = endTime.HasValue ? endTime.Value.ToString("HH:mm") : "" ,
			};
			restEnd.Border.Color       = Color.Black;
			restEnd.Border.Style       = BorderLineStyle.Solid;
			restEnd.Border.TopStyle    = BorderLineStyle.None;
			restEnd.Border.LeftStyle   = BorderLineStyle.None;
			groupFooter2.Controls.Add( restEnd );

			var restTotal = new TextBox
			{
				Culture    = Culture ,
				Location   = new PointF( restEnd.Location.X + restEnd.Width , top ) ,
				Height     = 0.2f ,
				Width      = 1 ,
				Padding    = new PaddingEx(2,0,2,0) ,
				Style      = "font-size: 10pt; text-align: center; vertical-align: bottom; white-space: nowrap; ddo-char-set: 1" ,
				Value      = total ,
			};
			restTotal.Border.Color     = Color.Black;
			restTotal.Border.Style     = BorderLineStyle.Solid;
			restTotal.Border.TopStyle  = BorderLineStyle.None;
			restTotal.Border.LeftStyle = BorderLineStyle.None;
			groupFooter2.Controls.Add( restTotal );

			// Width copies lblRestMemo, so the row ends at 3 + 4.106299 = 7.106299 inches, the
			// same right edge as the label row above it.
			var restMemo = new TextBox
			{
				Culture = Culture ,
				Location = new PointF( restTotal.Location.X + restTotal.Width,top ),
				Height   = 0.2f ,
				Width    = lblRestMemo.Width ,
				Padding  = new PaddingEx( 2 , 0 , 2 , 0 ) ,
				Style    = "font-size: 10pt; text-align: left; vertical-align: bottom; white-space: nowrap; ddo-char-set: 1" ,
				Value    = memo ,
			};
			restMemo.Border.Color     = Color.Black;
			restMemo.Border.Style     = BorderLineStyle.Solid;
			restMemo.Border.TopStyle  = BorderLineStyle.None;
			restMemo.Border.LeftStyle = BorderLineStyle.None;
			groupFooter2.Controls.Add( restMemo );
		}

		/// <summary>
		/// Called from OnDataInitialize before binding; touches only the detail time box.
		/// </summary>
		private void SetHeader()
		{
			// The Text is cleared, but the value still comes from the FinishTime data field and is
			// formatted as HH:mm.
			txtSalesValue.Text = "";
		}

		/// <summary>
		/// Only forwards to the base class; the report adds no disposal of its own.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			base.Dispose( disposing );
		}

		/// <summary>
		/// Value boxes pass withTop false, so the label above them supplies the shared line through
		/// its bottom border.
		/// </summary>
		private static void SetSolidBorder( ARControl control , bool withTop )
		{
			// Only bottom, left and right are set, plus top when withTop is true; other border
			// settings on the control stay as they were.
			control.Border.BottomStyle = BorderLineStyle.Solid;
			control.Border.LeftStyle   = BorderLineStyle.Solid;
			control.Border.RightStyle  = BorderLineStyle.Solid;
			if( withTop )
			{
				control.Border.TopStyle = BorderLineStyle.Solid;
			}
		}

		/// <summary>
		/// Every control in initializables gets BeginInit before any property is set and EndInit
		/// after the events are wired. Because both loops use the same array, a new control needs
		/// adding there only once. Sections print in the order they are added: the page header,
		/// three zero-height group headers, detail, then groupFooter3, groupFooter2 and
		/// GroupFooter1. That puts the rest labels above the rest rows and the note after them.
		/// Placeholder texts such as "Sales" are overwritten in OnReportStart, while textBox3,
		/// textBox4 and textBox8 and their labels stay blank. The ja-JP Culture set here is
		/// replaced in OnReportStart.
		/// </summary>
		[System.Diagnostics.DebuggerNonUserCode]
		private void InitializeComponent()
		{
			const string headerLabelStyle  = "background-color: Gainsboro; color: Black; font-family: ＭＳ ゴシック; font-size: 9pt; font-weight: normal; text-align: center; vertical-align: middle";
			const string itemLabelStyle    = "background-color: Gainsboro; text-align: center; vertical-align: middle";
			const string centerValueStyle  = "color: Black; font-size: 10pt; text-align: center; vertical-align: middle; white-space: nowrap; ddo-char-set: 1";
			const string leftValueStyle    = "color: Black; font-size: 10pt; text-align: left; vertical-align: middle; white-space: nowrap; ddo-char-set: 1";
			const string smallValueStyle   = "color: Black; font-size: 9pt; text-align: center; vertical-align: middle; white-space: nowrap; ddo-char-set: 1";
			const string detailValueStyle  = "color: Black; font-size: 8pt; vertical-align: middle; white-space: nowrap";
			const string signLabelStyle    = "font-size: 9pt; text-align: center; vertical-align: middle";
			const string restLabelStyle    = "background-color: Gainsboro; text-align: center; vertical-align: bottom";

			this.PageHeader         = new PageHeader();
			this.lblTitle           = new Label();
			this.lblHaiku           = new Label();
			this.lblReceiptAddress  = new Label();
			this.lblSales           = new Label();
			this.lblReportDate      = new Label();
			this.lblDriverCode      = new Label();
			this.lblDriverName      = new Label();
			this.textReportDate     = new TextBox();
			this.textDriverCode     = new TextBox();
			this.textDriverName     = new TextBox();
			this.label4             = new Label();
			this.textStartTime      = new TextBox();
			this.label5             = new Label();
			this.textEndTime        = new TextBox();
			this.label6             = new Label();
			this.textTotalTime      = new TextBox();
			this.label7             = new Label();
			this.textStartDistance  = new TextBox();
			this.label8             = new Label();
			this.textEndDistance    = new TextBox();
			this.label9             = new Label();
			this.textTotalDistance  = new TextBox();
			this.label1             = new Label();
			this.label13            = new Label();
			this.textVehicleNo      = new TextBox();
			this.label14            = new Label();
			this.textBreakTime      = new TextBox();
			this.label15            = new Label();
			this.textActualWorkTime = new TextBox();
			this.label16            = new Label();
			this.textBox3           = new TextBox();
			this.label17            = new Label();
			this.textBox4           = new TextBox();
			this.label18            = new Label();
			this.textFuelVolume     = new TextBox();
			this.label19            = new Label();
			this.textFuelPrice      = new TextBox();
			this.label20            = new Label();
			this.textTollwayPrice   = new TextBox();
			this.label21            = new Label();
			this.textBox8           = new TextBox();
			this.Detail             = new Detail();
			this.txtHaiku           = new TextBox();
			this.txtDeliverAddress  = new TextBox();
			this.txtSalesValue      = new TextBox();
			this.PageFooter         = new PageFooter();
			this.lblPrintDate       = new Label();
			this.label23            = new Label();
			this.textSign1          = new TextBox();
			this.label24            = new Label();
			this.textSign2          = new TextBox();
			this.label25            = new Label();
			this.textSign3          = new TextBox();
			this.label26            = new Label();
			this.textSign4          = new TextBox();
			this.label27            = new Label();
			this.textSign5          = new TextBox();
			this.GroupHeader1       = new GroupHeader();
			this.GroupFooter1       = new GroupFooter();
			this.txtMemo            = new TextBox();
			this.label2             = new Label();
			this.groupHeader2       = new GroupHeader();
			this.groupFooter2       = new GroupFooter();
			this.groupHeader3       = new GroupHeader();
			this.groupFooter3       = new GroupFooter();
			this.label3             = new Label();
			this.label10            = new Label();
			this.label11            = new Label();
			this.label12            = new Label();
			this.lblRestMemo        = new Label();

			var initializables = new System.ComponentModel.ISupportInitialize[]
			{
				lblTitle, lblHaiku, lblReceiptAddress, lblSales, lblReportDate, lblDriverCode, lblDriverName,
				textReportDate, textDriverCode, textDriverName, label4, textStartTime, label5, textEndTime,
				label6, textTotalTime, label7, textStartDistance, label8, textEndDistance, label9, textTotalDistance,
				label1, label13, textVehicleNo, label14, textBreakTime, label15, textActualWorkTime, label16, textBox3,
				label17, textBox4, label18, textFuelVolume, label19, textFuelPrice, label20, textTollwayPrice,
				label21, textBox8, txtHaiku, txtDeliverAddress, txtSalesValue, lblPrintDate, label23, textSign1,
				label24, textSign2, label25, textSign3, label26, textSign4, label27, textSign5, txtMemo, label2,
				label3, label10, label11, label12, lblRestMemo, this
			};
			foreach( var item in initializables )
			{
				item.BeginInit();
			}

			//
			// PageHeader
			//
			this.PageHeader.Controls.AddRange( new ARControl[]
			{
				lblTitle, lblHaiku, lblReceiptAddress, lblSales, lblReportDate, lblDriverCode, lblDriverName,
				textReportDate, textDriverCode, textDriverName, label4, textStartTime, label5, textEndTime,
				label6, textTotalTime, label7, textStartDistance, label8, textEndDistance, label9, textTotalDistance,
				label1, label13, textVehicleNo, label14, textBreakTime, label15, textActualWorkTime, label16, textBox3,
				label17, textBox4, label18, textFuelVolume, label19, textFuelPrice, label20, textTollwayPrice,
				label21, textBox8
			} );
			this.PageHeader.Height = 3.346457f;
			this.PageHeader.Name   = "PageHeader";
			//
			// lblTitle
			//
			this.lblTitle.Border.BottomStyle = BorderLineStyle.Solid;
			this.lblTitle.Border.TopStyle    = BorderLineStyle.Solid;
			this.lblTitle.CharacterSpacing   = 5f;
			this.lblTitle.Height             = 0.3149606f;
			this.lblTitle.HyperLink          = null;
			this.lblTitle.Left               = 2.421063f;
			this.lblTitle.Name               = "lblTitle";
			this.lblTitle.Style              = "background-color: Gainsboro; color: Black; font-family: ＭＳ ゴシック; font-size: 14.25pt; font-weight: normal; text-align: center; vertical-align: middle";
			this.lblTitle.Text               = "運転日報";
			this.lblTitle.Top                = 0.2755905f;
			this.lblTitle.Width              = 2.283465f;
			//
			// lblHaiku
			//
			SetSolidBorder( this.lblHaiku , true );
			this.lblHaiku.Height    = 0.2165354f;
			this.lblHaiku.HyperLink = null;
			this.lblHaiku.Left      = 0f;
			this.lblHaiku.Name      = "lblHaiku";
			this.lblHaiku.Style     = headerLabelStyle;
			this.lblHaiku.Text      = "顧 客 名";
			this.lblHaiku.Top       = 3.149606f;
			this.lblHaiku.Width     = 2.368898f;
			//
			// lblReceiptAddress
			//
			SetSolidBorder( this.lblReceiptAddress , true );
			this.lblReceiptAddress.Height    = 0.2165354f;
			this.lblReceiptAddress.HyperLink = null;
			this.lblReceiptAddress.Left      = 2.368898f;
			this.lblReceiptAddress.Name      = "lblReceiptAddress";
			this.lblReceiptAddress.Style     = headerLabelStyle;
			this.lblReceiptAddress.Text      = "住\u3000所";
			this.lblReceiptAddress.Top       = 3.149606f;
			this.lblReceiptAddress.Width     = 3.714567f;
			//
			// lblSales
			//
			SetSolidBorder( this.lblSales , true );
			this.lblSales.Height    = 0.2165354f;
			this.lblSales.HyperLink = null;
			this.lblSales.Left      = 6.083465f;
			this.lblSales.Name      = "lblSales";
			this.lblSales.Style     = headerLabelStyle;
			this.lblSales.Text      = "時\u3000刻";
			this.lblSales.Top       = 3.149606f;
			this.lblSales.Width     = 1.031102f;
			//
			// lblReportDate
			//
			SetSolidBorder( this.lblReportDate , true );
			this.lblReportDate.DataField = "";
			this.lblReportDate.Height    = 0.1653543f;
			this.lblReportDate.HyperLink = null;
			this.lblReportDate.Left      = 0f;
			this.lblReportDate.Name      = "lblReportDate";
			this.lblReportDate.Style     = "background-color: Gainsboro; color: Black; text-align: center; vertical-align: middle";
			this.lblReportDate.Text      = "日付";
			this.lblReportDate.Top       = 0.8405512f;
			this.lblReportDate.Width     = 1.187795f;
			//
			// lblDriverCode
			//
			SetSolidBorder( this.lblDriverCode , true );
			this.lblDriverCode.DataField = "";
			this.lblDriverCode.Height    = 0.1653543f;
			this.lblDriverCode.HyperLink = null;
			this.lblDriverCode.Left      = 1.187795f;
			this.lblDriverCode.Name      = "lblDriverCode";
			this.lblDriverCode.Style     = headerLabelStyle;
			this.lblDriverCode.Text      = "ドライバーコード";
			this.lblDriverCode.Top       = 0.8405512f;
			this.lblDriverCode.Width     = 1.181102f;
			//
			// lblDriverName
			//
			SetSolidBorder( this.lblDriverName , true );
			this.lblDriverName.DataField = "";
			this.lblDriverName.Height    = 0.1653543f;
			this.lblDriverName.HyperLink = null;
			this.lblDriverName.Left      = 2.368898f;
			this.lblDriverName.Name      = "lblDriverName";
			this.lblDriverName.Style     = headerLabelStyle;
			this.lblDriverName.Text      = "ドライバー名";
			this.lblDriverName.Top       = 0.8405512f;
			this.lblDriverName.Width     = 3.176771f;
			//
			// textReportDate
			//
			SetSolidBorder( this.textReportDate , false );
			this.textReportDate.DataField     = "";
			this.textReportDate.DistinctField = "";
			this.textReportDate.Height        = 0.2755905f;
			this.textReportDate.Left          = 0f;
			this.textReportDate.MultiLine     = false;
			this.textReportDate.Name          = "textReportDate";
			this.textReportDate.Style         = centerValueStyle;
			this.textReportDate.SummaryGroup  = "";
			this.textReportDate.Text          = "Sales";
			this.textReportDate.Top           = 1.017717f;
			this.textReportDate.Width         = 1.187795f;
			//
			// textDriverCode
			//
			SetSolidBorder( this.textDriverCode , false );
			this.textDriverCode.DataField     = "";
			this.textDriverCode.DistinctField = "";
			this.textDriverCode.Height        = 0.2755905f;
			this.textDriverCode.Left          = 1.187795f;
			this.textDriverCode.MultiLine     = false;
			this.textDriverCode.Name          = "textDriverCode";
			this.textDriverCode.Style         = centerValueStyle;
			this.textDriverCode.SummaryGroup  = "";
			this.textDriverCode.Text          = "Sales";
			this.textDriverCode.Top           = 1.017717f;
			this.textDriverCode.Width         = 1.181102f;
			//
			// textDriverName
			//
			SetSolidBorder( this.textDriverName , false );
			this.textDriverName.DataField     = "";
			this.textDriverName.DistinctField = "";
			this.textDriverName.Height        = 0.2755905f;
			this.textDriverName.Left          = 2.368898f;
			this.textDriverName.MultiLine     = false;
			this.textDriverName.Name          = "textDriverName";
			this.textDriverName.Padding       = new PaddingEx( 4 , 0 , 4 , 0 );
			this.textDriverName.Style         = leftValueStyle;
			this.textDriverName.SummaryGroup  = "";
			this.textDriverName.Text          = "Sales";
			this.textDriverName.Top           = 1.017717f;
			this.textDriverName.Width         = 3.176771f;
			//
			// label4
			//
			SetSolidBorder( this.label4 , true );
			this.label4.Height    = 0.1653543f;
			this.label4.HyperLink = null;
			this.label4.Left      = 0f;
			this.label4.Name      = "label4";
			this.label4.Style     = itemLabelStyle;
			this.label4.Text      = "開始時間";
			this.label4.Top       = 1.51378f;
			this.label4.Width     = 1.015748f;
			//
			// textStartTime
			//
			SetSolidBorder( this.textStartTime , false );
			this.textStartTime.DataField     = "";
			this.textStartTime.DistinctField = "";
			this.textStartTime.Height        = 0.2755905f;
			this.textStartTime.Left          = 0f;
			this.textStartTime.MultiLine     = false;
			this.textStartTime.Name          = "textStartTime";
			this.textStartTime.Style         = smallValueStyle;
			this.textStartTime.SummaryGroup  = "";
			this.textStartTime.Text          = "10:00";
			this.textStartTime.Top           = 1.679134f;
			this.textStartTime.Width         = 1.015748f;
			//
			// label5
			//
			SetSolidBorder( this.label5 , true );
			this.label5.Height    = 0.1653543f;
			this.label5.HyperLink = null;
			this.label5.Left      = 1.015748f;
			this.label5.Name      = "label5";
			this.label5.Style     = itemLabelStyle;
			this.label5.Text      = "終了時間";
			this.label5.Top       = 1.51378f;
			this.label5.Width     = 1.015748f;
			//
			// textEndTime
			//
			SetSolidBorder( this.textEndTime , false );
			this.textEndTime.DataField     = "";
			this.textEndTime.DistinctField = "";
			this.textEndTime.Height        = 0.2755905f;
			this.textEndTime.Left          = 1.015748f;
			this.textEndTime.MultiLine     = false;
			this.textEndTime.Name          = "textEndTime";
			this.textEndTime.Style         = smallValueStyle;
			this.textEndTime.SummaryGroup  = "";
			this.textEndTime.Text          = "19:00";
			this.textEndTime.Top           = 1.679134f;
			this.textEndTime.Width         = 1.015748f;
			//
			// label6
			//
			SetSolidBorder( this.label6 , true );
			this.label6.Height    = 0.1653543f;
			this.label6.HyperLink = null;
			this.label6.Left      = 2.031496f;
			this.label6.Name      = "label6";
			this.label6.Style     = itemLabelStyle;
			this.label6.Text      = "稼働時間";
			this.label6.Top       = 1.51378f;
			this.label6.Width     = 1.015748f;
			//
			// textTotalTime
			//
			SetSolidBorder( this.textTotalTime , false );
			this.textTotalTime.DataField     = "";
			this.textTotalTime.DistinctField = "";
			this.textTotalTime.Height        = 0.2755905f;
			this.textTotalTime.Left          = 2.031496f;
			this.textTotalTime.MultiLine     = false;
			this.textTotalTime.Name          = "textTotalTime";
			this.textTotalTime.Style         = smallValueStyle;
			this.textTotalTime.SummaryGroup  = "";
			this.textTotalTime.Text          = "Sales";
			this.textTotalTime.Top           = 1.679134f;
			this.textTotalTime.Width         = 1.015748f;
			//
			// label7
			//
			SetSolidBorder( this.label7 , true );
			this.label7.Height    = 0.1653543f;
			this.label7.HyperLink = null;
			this.label7.Left      = 0f;
			this.label7.Name      = "label7";
			this.label7.Style     = itemLabelStyle;
			this.label7.Text      = "開始距離";
			this.label7.Top       = 2.226772f;
			this.label7.Width     = 1.015748f;
			//
			// textStartDistance
			//
			SetSolidBorder( this.textStartDistance , false );
			this.textStartDistance.DataField     = "";
			this.textStartDistance.DistinctField = "";
			this.textStartDistance.Height        = 0.2755905f;
			this.textStartDistance.Left          = 0f;
			this.textStartDistance.MultiLine     = false;
			this.textStartDistance.Name          = "textStartDistance";
			this.textStartDistance.Style         = smallValueStyle;
			this.textStartDistance.SummaryGroup  = "";
			this.textStartDistance.Text          = "Sales";
			this.textStartDistance.Top           = 2.392126f;
			this.textStartDistance.Width         = 1.015748f;
			//
			// label8
			//
			SetSolidBorder( this.label8 , true );
			this.label8.Height    = 0.1653543f;
			this.label8.HyperLink = null;
			this.label8.Left      = 1.015748f;
			this.label8.Name      = "label8";
			this.label8.Style     = itemLabelStyle;
			this.label8.Text      = "終了距離";
			this.label8.Top       = 2.226772f;
			this.label8.Width     = 1.015748f;
			//
			// textEndDistance
			//
			SetSolidBorder( this.textEndDistance , false );
			this.textEndDistance.DataField     = "";
			this.textEndDistance.DistinctField = "";
			this.textEndDistance.Height        = 0.2755905f;
			this.textEndDistance.Left          = 1.015748f;
			this.textEndDistance.MultiLine     = false;
			this.textEndDistance.Name          = "textEndDistance";
			this.textEndDistance.Style         = smallValueStyle;
			this.textEndDistance.SummaryGroup  = "";
			this.textEndDistance.Text          = "Sales";
			this.textEndDistance.Top           = 2.392126f;
			this.textEndDistance.Width         = 1.015748f;
			//
			// label9
			//
			SetSolidBorder( this.label9 , true );
			this.label9.Height    = 0.1653543f;
			this.label9.HyperLink = null;
			this.label9.Left      = 2.031496f;
			this.label9.Name      = "label9";
			this.label9.Style     = itemLabelStyle;
			this.label9.Text      = "走行距離";
			this.label9.Top       = 2.226772f;
			this.label9.Width     = 1.015748f;
			//
			// textTotalDistance
			//
			SetSolidBorder( this.textTotalDistance , false );
			this.textTotalDistance.DataField     = "";
			this.textTotalDistance.DistinctField = "";
			this.textTotalDistance.Height        = 0.2755905f;
			this.textTotalDistance.Left          = 2.031496f;
			this.textTotalDistance.MultiLine     = false;
			this.textTotalDistance.Name          = "textTotalDistance";
			this.textTotalDistance.Style         = smallValueStyle;
			this.textTotalDistance.SummaryGroup  = "";
			this.textTotalDistance.Text          = "Sales";
			this.textTotalDistance.Top           = 2.392126f;
			this.textTotalDistance.Width         = 1.015748f;
			//
			// label1
			//
			this.label1.Height    = 0.1574803f;
			this.label1.HyperLink = null;
			this.label1.Left      = 0f;
			this.label1.Name      = "label1";
			this.label1.Style     = "";
			this.label1.Text      = "運行情報";
			this.label1.Top       = 2.933071f;
			this.label1.Width     = 0.75f;
			//
			// label13
			//
			SetSolidBorder( this.label13 , true );
			this.label13.Height    = 0.1653543f;
			this.label13.HyperLink = null;
			this.label13.Left      = 5.545669f;
			this.label13.Name      = "label13";
			this.label13.Style     = headerLabelStyle;
			this.label13.Text      = "車\u3000両";
			this.label13.Top       = 0.8405512f;
			this.label13.Width     = 1.566929f;
			//
			// textVehicleNo
			//
			SetSolidBorder( this.textVehicleNo , false );
			this.textVehicleNo.DataField     = "";
			this.textVehicleNo.DistinctField = "";
			this.textVehicleNo.Height        = 0.2755905f;
			this.textVehicleNo.Left          = 5.545669f;
			this.textVehicleNo.MultiLine     = false;
			this.textVehicleNo.Name          = "textVehicleNo";
			this.textVehicleNo.Padding       = new PaddingEx( 4 , 0 , 4 , 0 );
			this.textVehicleNo.Style         = leftValueStyle;
			this.textVehicleNo.SummaryGroup  = "";
			this.textVehicleNo.Text          = "Sales";
			this.textVehicleNo.Top           = 1.017717f;
			this.textVehicleNo.Width         = 1.566929f;
			//
			// label14
			//
			SetSolidBorder( this.label14 , true );
			this.label14.Height    = 0.1653543f;
			this.label14.HyperLink = null;
			this.label14.Left      = 3.047244f;
			this.label14.Name      = "label14";
			this.label14.Style     = itemLabelStyle;
			this.label14.Text      = "休憩時間";
			this.label14.Top       = 1.51378f;
			this.label14.Width     = 1.015748f;
			//
			// textBreakTime
			//
			SetSolidBorder( this.textBreakTime , false );
			this.textBreakTime.DataField     = "";
			this.textBreakTime.DistinctField = "";
			this.textBreakTime.Height        = 0.2755905f;
			this.textBreakTime.Left          = 3.047244f;
			this.textBreakTime.MultiLine     = false;
			this.textBreakTime.Name          = "textBreakTime";
			this.textBreakTime.Style         = smallValueStyle;
			this.textBreakTime.SummaryGroup  = "";
			this.textBreakTime.Text          = "Sales";
			this.textBreakTime.Top           = 1.679134f;
			this.textBreakTime.Width         = 1.015748f;
			//
			// label15
			//
			SetSolidBorder( this.label15 , true );
			this.label15.Height    = 0.1653543f;
			this.label15.HyperLink = null;
			this.label15.Left      = 4.062992f;
			this.label15.Name      = "label15";
			this.label15.Style     = itemLabelStyle;
			this.label15.Text      = "実働時間";
			this.label15.Top       = 1.51378f;
			this.label15.Width     = 1.015748f;
			//
			// textActualWorkTime
			//
			SetSolidBorder( this.textActualWorkTime , false );
			this.textActualWorkTime.DataField     = "";
			this.textActualWorkTime.DistinctField = "";
			this.textActualWorkTime.Height        = 0.2755905f;
			this.textActualWorkTime.Left          = 4.062992f;
			this.textActualWorkTime.MultiLine     = false;
			this.textActualWorkTime.Name          = "textActualWorkTime";
			this.textActualWorkTime.Style         = smallValueStyle;
			this.textActualWorkTime.SummaryGroup  = "";
			this.textActualWorkTime.Text          = "Sales";
			this.textActualWorkTime.Top           = 1.679134f;
			this.textActualWorkTime.Width         = 1.015748f;
			//
			// label16
			//
			SetSolidBorder( this.label16 , true );
			this.label16.Height    = 0.1653543f;
			this.label16.HyperLink = null;
			this.label16.Left      = 5.07874f;
			this.label16.Name      = "label16";
			this.label16.Style     = itemLabelStyle;
			this.label16.Text      = "";
			this.label16.Top       = 1.51378f;
			this.label16.Width     = 1.015748f;
			//
			// textBox3
			//
			SetSolidBorder( this.textBox3 , false );
			this.textBox3.DistinctField = "";
			this.textBox3.Height        = 0.2755905f;
			this.textBox3.Left          = 5.07874f;
			this.textBox3.MultiLine     = false;
			this.textBox3.Name          = "textBox3";
			this.textBox3.Style         = smallValueStyle;
			this.textBox3.SummaryGroup  = "";
			this.textBox3.Text          = null;
			this.textBox3.Top           = 1.679134f;
			this.textBox3.Width         = 1.015748f;
			//
			// label17
			//
			SetSolidBorder( this.label17 , true );
			this.label17.Height    = 0.1653543f;
			this.label17.HyperLink = null;
			this.label17.Left      = 6.094488f;
			this.label17.Name      = "label17";
			this.label17.Style     = itemLabelStyle;
			this.label17.Text      = "";
			this.label17.Top       = 1.51378f;
			this.label17.Width     = 1.015748f;
			//
			// textBox4
			//
			SetSolidBorder( this.textBox4 , false );
			this.textBox4.DistinctField = "";
			this.textBox4.Height        = 0.2755905f;
			this.textBox4.Left          = 6.094488f;
			this.textBox4.MultiLine     = false;
			this.textBox4.Name          = "textBox4";
			this.textBox4.Style         = smallValueStyle;
			this.textBox4.SummaryGroup  = "";
			this.textBox4.Text          = null;
			this.textBox4.Top           = 1.679134f;
			this.textBox4.Width         = 1.015748f;
			//
			// label18
			//
			SetSolidBorder( this.label18 , true );
			this.label18.Height    = 0.1653543f;
			this.label18.HyperLink = null;
			this.label18.Left      = 3.047244f;
			this.label18.Name      = "label18";
			this.label18.Style     = itemLabelStyle;
			this.label18.Text      = "給油量";
			this.label18.Top       = 2.226772f;
			this.label18.Width     = 1.015748f;
			//
			// textFuelVolume
			//
			SetSolidBorder( this.textFuelVolume , false );
			this.textFuelVolume.DataField     = "";
			this.textFuelVolume.DistinctField = "";
			this.textFuelVolume.Height        = 0.2755905f;
			this.textFuelVolume.Left          = 3.047244f;
			this.textFuelVolume.MultiLine     = false;
			this.textFuelVolume.Name          = "textFuelVolume";
			this.textFuelVolume.Style         = smallValueStyle;
			this.textFuelVolume.SummaryGroup  = "";
			this.textFuelVolume.Text          = "Sales";
			this.textFuelVolume.Top           = 2.392126f;
			this.textFuelVolume.Width         = 1.015748f;
			//
			// label19
			//
			SetSolidBorder( this.label19 , true );
			this.label19.Height    = 0.1653543f;
			this.label19.HyperLink = null;
			this.label19.Left      = 4.062992f;
			this.label19.Name      = "label19";
			this.label19.Style     = itemLabelStyle;
			this.label19.Text      = "給油代";
			this.label19.Top       = 2.226772f;
			this.label19.Width     = 1.015748f;
			//
			// textFuelPrice
			//
			SetSolidBorder( this.textFuelPrice , false );
			this.textFuelPrice.DataField     = "";
			this.textFuelPrice.DistinctField = "";
			this.textFuelPrice.Height        = 0.2755905f;
			this.textFuelPrice.Left          = 4.062992f;
			this.textFuelPrice.MultiLine     = false;
			this.textFuelPrice.Name          = "textFuelPrice";
			this.textFuelPrice.Style         = smallValueStyle;
			this.textFuelPrice.SummaryGroup  = "";
			this.textFuelPrice.Text          = "Sales";
			this.textFuelPrice.Top           = 2.392126f;
			this.textFuelPrice.Width         = 1.015748f;
			//
			// label20
			//
			SetSolidBorder( this.label20 , true );
			this.label20.Height    = 0.1653543f;
			this.label20.HyperLink = null;
			this.label20.Left      = 5.07874f;
			this.label20.Name      = "label20";
			this.label20.Style     = itemLabelStyle;
			this.label20.Text      = "高速代";
			this.label20.Top       = 2.226772f;
			this.label20.Width     = 1.015748f;
			//
			// textTollwayPrice
			//
			SetSolidBorder( this.textTollwayPrice , false );
			this.textTollwayPrice.DataField     = "";
			this.textTollwayPrice.DistinctField = "";
			this.textTollwayPrice.Height        = 0.2755905f;
			this.textTollwayPrice.Left          = 5.07874f;
			this.textTollwayPrice.MultiLine     = false;
			this.textTollwayPrice.Name          = "textTollwayPrice";
			this.textTollwayPrice.Style         = smallValueStyle;
			this.textTollwayPrice.SummaryGroup  = "";
			this.textTollwayPrice.Text          = "Sales";
			this.textTollwayPrice.Top           = 2.392126f;
			this.textTollwayPrice.Width         = 1.015748f;
			//
			// label21
			//
			SetSolidBorder( this.label21 , true );
			this.label21.Height    = 0.1653543f;
			this.label21.HyperLink = null;
			this.label21.Left      = 6.094488f;
			this.label21.Name      = "label21";
			this.label21.Style     = itemLabelStyle;
			this.label21.Text      = "";
			this.label21.Top       = 2.226772f;
			this.label21.Width     = 1.015748f;
			//
			// textBox8
			//
			SetSolidBorder( this.textBox8 , false );
			this.textBox8.DistinctField = "";
			this.textBox8.Height        = 0.2755905f;
			this.textBox8.Left          = 6.094488f;
			this.textBox8.MultiLine     = false;
			this.textBox8.Name          = "textBox8";
			this.textBox8.Style         = smallValueStyle;
			this.textBox8.SummaryGroup  = "";
			this.textBox8.Text          = null;
			this.textBox8.Top           = 2.392126f;
			this.textBox8.Width         = 1.015748f;
			//
			// Detail
			//
			this.Detail.Controls.AddRange( new ARControl[] { txtHaiku, txtDeliverAddress, txtSalesValue } );
			this.Detail.Height = 0.2842519f;
			this.Detail.Name   = "Detail";
			//
			// txtHaiku
			//
			SetSolidBorder( this.txtHaiku , false );
			this.txtHaiku.DataField     = "CustomerName";
			this.txtHaiku.DistinctField = "";
			this.txtHaiku.Height        = 0.2755905f;
			this.txtHaiku.Left          = 0f;
			this.txtHaiku.MultiLine     = false;
			this.txtHaiku.Name          = "txtHaiku";
			this.txtHaiku.Padding       = new PaddingEx( 1 , 1 , 1 , 1 );
			this.txtHaiku.Style         = detailValueStyle;
			this.txtHaiku.SummaryGroup  = "";
			this.txtHaiku.Text          = null;
			this.txtHaiku.Top           = 0f;
			this.txtHaiku.Width         = 2.368898f;
			//
			// txtDeliverAddress
			//
			SetSolidBorder( this.txtDeliverAddress , false );
			this.txtDeliverAddress.DataField     = "Address";
			this.txtDeliverAddress.DistinctField = "";
			this.txtDeliverAddress.Height        = 0.2755905f;
			this.txtDeliverAddress.Left          = 2.368898f;
			this.txtDeliverAddress.MultiLine     = false;
			this.txtDeliverAddress.Name          = "txtDeliverAddress";
			this.txtDeliverAddress.Padding       = new PaddingEx( 1 , 0 , 0 , 0 );
			this.txtDeliverAddress.Style         = detailValueStyle;
			this.txtDeliverAddress.SummaryGroup  = "";
			this.txtDeliverAddress.Text          = null;
			this.txtDeliverAddress.Top           = 0f;
			this.txtDeliverAddress.Width         = 3.714567f;
			//
			// txtSalesValue
			//
			SetSolidBorder( this.txtSalesValue , false );
			this.txtSalesValue.DataField    = "FinishTime";
			this.txtSalesValue.Height       = 0.2755905f;
			this.txtSalesValue.Left         = 6.083465f;
			this.txtSalesValue.MultiLine    = false;
			this.txtSalesValue.Name         = "txtSalesValue";
			this.txtSalesValue.OutputFormat = "HH:mm";
			this.txtSalesValue.Style        = "font-size: 8.25pt; text-align: center; vertical-align: middle; white-space: nowrap; ddo-char-set: 1";
			this.txtSalesValue.Text         = null;
			this.txtSalesValue.Top          = 0f;
			this.txtSalesValue.Width        = 1.031299f;
			//
			// PageFooter
			//
			this.PageFooter.Controls.AddRange( new ARControl[]
			{
				lblPrintDate, label23, textSign1, label24, textSign2, label25, textSign3, label26, textSign4, label27, textSign5
			} );
			this.PageFooter.Height = 1.299213f;
			this.PageFooter.Name   = "PageFooter";
			//
			// lblPrintDate
			//
			this.lblPrintDate.DataField = "";
			this.lblPrintDate.Height    = 0.1653543f;
			this.lblPrintDate.HyperLink = null;
			this.lblPrintDate.Left      = 1.61378f;
			this.lblPrintDate.Name      = "lblPrintDate";
			this.lblPrintDate.Style     = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: right; vertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap";
			this.lblPrintDate.Text      = "印刷日時 2014/05/06 19:00";
			this.lblPrintDate.Top       = 0.984252f;
			this.lblPrintDate.Width     = 5.511811f;
			//
			// label23
			//
			SetSolidBorder( this.label23 , true );
			this.label23.Height    = 0.1771654f;
			this.label23.HyperLink = null;
			this.label23.Left      = 3.652363f;
			this.label23.Name      = "label23";
			this.label23.Style     = signLabelStyle;
			this.label23.Text      = "承認１";
			this.label23.Top       = 0.003937008f;
			this.label23.Width     = 0.6925194f;
			//
			// textSign1
			//
			SetSolidBorder( this.textSign1 , false );
			this.textSign1.DataField     = "";
			this.textSign1.DistinctField = "";
			this.textSign1.Height        = 0.472441f;
			this.textSign1.Left          = 3.652363f;
			this.textSign1.MultiLine     = false;
			this.textSign1.Name          = "textSign1";
			this.textSign1.Style         = smallValueStyle;
			this.textSign1.SummaryGroup  = "";
			this.textSign1.Text          = "Sales";
			this.textSign1.Top           = 0.1889764f;
			this.textSign1.Width         = 0.6925194f;
			//
			// label24
			//
			SetSolidBorder( this.label24 , true );
			this.label24.Height    = 0.1771654f;
			this.label24.HyperLink = null;
			this.label24.Left      = 4.344882f;
			this.label24.Name      = "label24";
			this.label24.Style     = signLabelStyle;
			this.label24.Text      = "承認２";
			this.label24.Top       = 0.003937008f;
			this.label24.Width     = 0.6925195f;
			//
			// textSign2
			//
			SetSolidBorder( this.textSign2 , false );
			this.textSign2.DataField     = "";
			this.textSign2.DistinctField = "";
			this.textSign2.Height        = 0.472441f;
			this.textSign2.Left          = 4.344882f;
			this.textSign2.MultiLine     = false;
			this.textSign2.Name          = "textSign2";
			this.textSign2.Style         = smallValueStyle;
			this.textSign2.SummaryGroup  = "";
			this.textSign2.Text          = "Sales";
			this.textSign2.Top           = 0.1889764f;
			this.textSign2.Width         = 0.6925195f;
			//
			// label25
			//
			SetSolidBorder( this.label25 , true );
			this.label25.Height    = 0.1771654f;
			this.label25.HyperLink = null;
			this.label25.Left      = 5.037402f;
			this.label25.Name      = "label25";
			this.label25.Style     = signLabelStyle;
			this.label25.Text      = "承認３";
			this.label25.Top       = 0.003937008f;
			this.label25.Width     = 0.6925195f;
			//
			// textSign3
			//
			SetSolidBorder( this.textSign3 , false );
			this.textSign3.DataField     = "";
			this.textSign3.DistinctField = "";
			this.textSign3.Height        = 0.472441f;
			this.textSign3.Left          = 5.037402f;
			this.textSign3.MultiLine     = false;
			this.textSign3.Name          = "textSign3";
			this.textSign3.Style         = smallValueStyle;
			this.textSign3.SummaryGroup  = "";
			this.textSign3.Text          = "Sales";
			this.textSign3.Top           = 0.1889764f;
			this.textSign3.Width         = 0.6925195f;
			//
			// label26
			//
			SetSolidBorder( this.label26 , true );
			this.label26.Height    = 0.1771654f;
			this.label26.HyperLink = null;
			this.label26.Left      = 5.729921f;
			this.label26.Name      = "label26";
			this.label26.Style     = signLabelStyle;
			this.label26.Text      = "承認４";
			this.label26.Top       = 0.003937008f;
			this.label26.Width     = 0.6925195f;
			//
			// textSign4
			//
			SetSolidBorder( this.textSign4 , false );
			this.textSign4.DataField     = "";
			this.textSign4.DistinctField = "";
			this.textSign4.Height        = 0.472441f;
			this.textSign4.Left          = 5.729921f;
			this.textSign4.MultiLine     = false;
			this.textSign4.Name          = "textSign4";
			this.textSign4.Style         = smallValueStyle;
			this.textSign4.SummaryGroup  = "";
			this.textSign4.Text          = "Sales";
			this.textSign4.Top           = 0.1889764f;
			this.textSign4.Width         = 0.6925195f;
			//
			// label27
			//
			SetSolidBorder( this.label27 , true );
			this.label27.Height    = 0.1771654f;
			this.label27.HyperLink = null;
			this.label27.Left      = 6.422441f;
			this.label27.Name      = "label27";
			this.label27.Style     = signLabelStyle;
			this.label27.Text      = "承認５";
			this.label27.Top       = 0.003937008f;
			this.label27.Width     = 0.6925195f;
			//
			// textSign5
			//
			SetSolidBorder( this.textSign5 , false );
			this.textSign5.DataField     = "";
			this.textSign5.DistinctField = "";
			this.textSign5.Height        = 0.472441f;
			this.textSign5.Left          = 6.422441f;
			this.textSign5.MultiLine     = false;
			this.textSign5.Name          = "textSign5";
			this.textSign5.Style         = smallValueStyle;
			this.textSign5.SummaryGroup  = "";
			this.textSign5.Text          = "Sales";
			this.textSign5.Top           = 0.1889764f;
			this.textSign5.Width         = 0.6925195f;
			//
			// GroupHeader1
			//
			this.GroupHeader1.Height = 0f;
			this.GroupHeader1.Name   = "GroupHeader1";
			//
			// GroupFooter1
			//
			this.GroupFooter1.Controls.AddRange( new ARControl[] { txtMemo, label2 } );
			this.GroupFooter1.Height = 1.338583f;
			this.GroupFooter1.Name   = "GroupFooter1";
			//
			// txtMemo
			//
			SetSolidBorder( this.txtMemo , true );
			this.txtMemo.CanGrow = false;
			this.txtMemo.Height  = 0.7905512f;
			this.txtMemo.Left    = 0f;
			this.txtMemo.Name    = "txtMemo";
			this.txtMemo.Padding = new PaddingEx( 2 , 4 , 2 , 2 );
			this.txtMemo.Style   = "font-size: 8.25pt; text-align: left; vertical-align: top; white-space: nowrap";
			this.txtMemo.Text    = "txtMemo";
			this.txtMemo.Top     = 0.3547244f;
			this.txtMemo.Width   = 7.114961f;
			//
			// label2
			//
			this.label2.Height    = 0.1574803f;
			this.label2.HyperLink = null;
			this.label2.Left      = 0f;
			this.label2.Name      = "label2";
			this.label2.Style     = "";
			this.label2.Text      = "備 考";
			this.label2.Top       = 0.1496063f;
			this.label2.Width     = 0.75f;
			//
			// groupHeader2
			//
			this.groupHeader2.Height = 0f;
			this.groupHeader2.Name   = "groupHeader2";
			//
			// groupFooter2
			//
			this.groupFooter2.Name = "groupFooter2";
			//
			// groupHeader3
			//
			this.groupHeader3.Height = 0f;
			this.groupHeader3.Name   = "groupHeader3";
			//
			// groupFooter3
			//
			this.groupFooter3.Controls.AddRange( new ARControl[] { label3, label10, label11, label12, lblRestMemo } );
			this.groupFooter3.Height = 0.5779528f;
			this.groupFooter3.Name   = "groupFooter3";
			//
			// label3
			//
			this.label3.Height    = 0.1574803f;
			this.label3.HyperLink = null;
			this.label3.Left      = 0f;
			this.label3.Name      = "label3";
			this.label3.Style     = "";
			this.label3.Text      = "休 憩";
			this.label3.Top       = 0.1653543f;
			this.label3.Width     = 0.75f;
			//
			// label10
			//
			SetSolidBorder( this.label10 , true );
			this.label10.Height    = 0.1771654f;
			this.label10.HyperLink = null;
			this.label10.Left      = 0f;
			this.label10.Name      = "label10";
			this.label10.Style     = restLabelStyle;
			this.label10.Text      = "休憩開始";
			this.label10.Top       = 0.3937008f;
			this.label10.Width     = 1f;
			//
			// label11
			//
			SetSolidBorder( this.label11 , true );
			this.label11.Height    = 0.1771654f;
			this.label11.HyperLink = null;
			this.label11.Left      = 1f;
			this.label11.Name      = "label11";
			this.label11.Style     = restLabelStyle;
			this.label11.Text      = "休憩終了";
			this.label11.Top       = 0.3937008f;
			this.label11.Width     = 1f;
			//
			// label12
			//
			SetSolidBorder( this.label12 , true );
			this.label12.Height    = 0.1771654f;
			this.label12.HyperLink = null;
			this.label12.Left      = 2f;
			this.label12.Name      = "label12";
			this.label12.Style     = restLabelStyle;
			this.label12.Text      = "休憩時間";
			this.label12.Top       = 0.3937008f;
			this.label12.Width     = 1f;
			//
			// lblRestMemo
			//
			SetSolidBorder( this.lblRestMemo , true );
			this.lblRestMemo.DataField = "";
			this.lblRestMemo.Height    = 0.1771654f;
			this.lblRestMemo.HyperLink = null;
			this.lblRestMemo.Left      = 3f;
			this.lblRestMemo.Name      = "lblRestMemo";
			this.lblRestMemo.Style     = "background-color: Gainsboro; color: Black; text-align: center; vertical-align: bottom";
			this.lblRestMemo.Text      = "場所／備考";
			this.lblRestMemo.Top       = 0.3937008f;
			this.lblRestMemo.Width     = 4.106299f;
			//
			// DriverDailyReport
			//
			this.Culture                         = new System.Globalization.CultureInfo( "ja-JP" );
			this.PageSettings.DefaultPaperSize   = false;
			this.PageSettings.DefaultPaperSource = false;
			this.PageSettings.Duplex             = GrapeCity.ActiveReports.Printing.Duplex.Simplex;
			this.PageSettings.Margins.Bottom     = 0f;
			this.PageSettings.Margins.Left       = 0.5511811f;
			this.PageSettings.Margins.Right      = 0.5511811f;
			this.PageSettings.Margins.Top        = 0f;
			this.PageSettings.PaperHeight        = 11.69291f;
			this.PageSettings.PaperKind          = GrapeCity.ActiveReports.Printing.PaperKind.A4;
			this.PageSettings.PaperWidth         = 8.267716f;
			this.PrintWidth                      = 7.12559f;
			this.ScriptLanguage                  = "VB.NET";
			this.Sections.Add( this.PageHeader );
			this.Sections.Add( this.GroupHeader1 );
			this.Sections.Add( this.groupHeader2 );
			this.Sections.Add( this.groupHeader3 );
			this.Sections.Add( this.Detail );
			this.Sections.Add( this.groupFooter3 );
			this.Sections.Add( this.groupFooter2 );
			this.Sections.Add( this.GroupFooter1 );
			this.Sections.Add( this.PageFooter );
			this.StyleSheet.Add( new StyleSheetRule( "font-style: normal; text-decoration: none; font-weight: normal; color: Black; font-family: \"ＭＳ Ｐゴシック\"; font-size: 10pt; ddo-char-set: 128", "Normal" ) );
			this.StyleSheet.Add( new StyleSheetRule( "font-size: 16pt; font-weight: bold; ddo-char-set: 128", "Heading1", "Normal" ) );
			this.StyleSheet.Add( new StyleSheetRule( "font-size: 14pt; font-weight: bold; ddo-char-set: 128", "Heading2", "Normal" ) );
			this.StyleSheet.Add( new StyleSheetRule( "font-size: 13pt; font-weight: bold; ddo-char-set: 128", "Heading3", "Normal" ) );
			this.ReportStart    += new EventHandler( this.OnReportStart );
			this.DataInitialize += new EventHandler( this.OnDataInitialize );
			this.PageHeader.Format += new EventHandler( this.PageHeader_Format );
			this.Detail.Format     += new EventHandler( this.Detail_Format );
			this.PageFooter.Format += new EventHandler( this.PageFooter_Format );

			foreach( var item in initializables )
			{
				item.EndInit();
			}
		}
	}
}
