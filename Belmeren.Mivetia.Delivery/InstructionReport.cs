/*
 * Prints a single run instruction. The header holds fixed text built in the constructor from the
 * instruction's driver, vehicle, period, night-highway flag and note. The detail section prints
 * one line per schedule-and-actual row. The constructor builds every section and control in code,
 * adds them in header, detail, footer order, and binds the rows only when DataInitialize fires.
 * Five detail columns are bound by field name. The actual column is written by the Format handler,
 * which reads the same rows through a running index. The sender box in the header is filled by the
 * OperatorInfo setter, so that property must be set before the report runs.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GrapeCity.ActiveReports;
using GrapeCity.ActiveReports.SectionReportModel;
using Belmeren.dss.Forms2;

namespace Belmeren.Mivetia.Delivery
{
	/// <summary>
	/// 運行指示書帳票。ヘッダーに運行指示書 (ドライバー・車両・運行期間・備考)、明細に予定と実績を 1 行ずつ印刷します。
	/// </summary>
	public sealed class InstructionReport : SectionReport
	{
		/// <summary>
		/// Both the detail section and each detail field use this height, and fields do not grow,
		/// so every row prints at exactly this height in inches.
		/// </summary>
		private const float RowHeight = 0.25F;

		private readonly Instruction _instruction;
		private readonly IEnumerable<ScheduleAndActual> _rows;
		private readonly PageHeader _pageHeader = new PageHeader { Name = "PageHeader", Height = 1.4F };
		private readonly Detail _detail = new Detail { Name = "Detail", Height = RowHeight };
		private readonly PageFooter _pageFooter = new PageFooter { Name = "PageFooter", Height = 0.3F };
		/// <summary>
		/// This box is kept as a field so the OperatorInfo setter can change its text after
		/// construction.
		/// </summary>
		private readonly TextBox _textSender = new TextBox { Name = "textSender", Left = 5.2F, Top = 0F, Width = 2.3F, Height = 0.4F };

		/// <summary>
		/// 運行指示書と、その予定・実績の行から帳票を作ります。
		/// </summary>
		/// <param name="instruction">運行指示書</param>
		/// <param name="rows">予定と実績の行</param>
		public InstructionReport(Instruction instruction, IEnumerable<ScheduleAndActual> rows)
		{
			_instruction = instruction;
			// A null row set becomes empty, so the report prints only the header and footer.
			_rows = rows ?? Enumerable.Empty<ScheduleAndActual>();

			PageSettings.Margins.Left = 0.4F;
			PageSettings.Margins.Right = 0.4F;
			// The width reaches the right edge of the widest controls: the note box at 1 + 6.5 and
			// the actual column at 5.6 + 1.9.
			PrintWidth = 7.5F;

			_pageHeader.Controls.AddRange(new ARControl[]
			{
				new Label { Name = "labelTitle", Text = "運行指示書", Left = 0F, Top = 0F, Width = 3F, Height = 0.4F, Style = "font-size: 16pt; font-weight: bold" },
				_textSender,
				Caption("labelDriver", "ドライバー", 0F, 0.5F),
				Value("textDriver", $"{instruction.DriverCode} {instruction.DriverName}", 1F, 0.5F, 2.5F),
				Caption("labelCar", "車両", 3.6F, 0.5F),
				Value("textCar", $"{instruction.CarNumber} {instruction.CarName}", 4.6F, 0.5F, 2.9F),
				Caption("labelPeriod", "運行期間", 0F, 0.75F),
				Value("textPeriod", $"{instruction.BeginDate:yyyy/MM/dd HH:mm} ～ {instruction.EndDate:yyyy/MM/dd HH:mm}", 1F, 0.75F, 3.5F),
				Caption("labelHighwayNight", "夜間高速", 4.6F, 0.75F),
				Value("textHighwayNight", instruction.IsHighwayNight ? "あり" : "なし", 5.6F, 0.75F, 1F),
				Caption("labelNote", "備考", 0F, 1F),
				Value("textNote", instruction.Note, 1F, 1F, 6.5F),
				Caption("headerDate", "運行日", 0F, 1.2F),
				Caption("headerArrival", "到着", 0.9F, 1.2F),
				Caption("headerDeparture", "出発", 1.6F, 1.2F),
				Caption("headerWork", "作業", 2.3F, 1.2F),
				Caption("headerPlace", "場所", 3.2F, 1.2F),
				Caption("headerActual", "実績", 5.6F, 1.2F),
			});

			// Five of these fields bind by DataField name to row properties. The actual column has
			// no field and is filled in Detail_Format.
			_detail.Controls.AddRange(new ARControl[]
			{
				Field("textOperatedDate", "OperatedDate", "MM/dd", 0F, 0.9F),
				Field("textArrivalTime", "ArrivalTime", "HH:mm", 0.9F, 0.7F),
				Field("textDepartureTime", "DepartureTime", "HH:mm", 1.6F, 0.7F),
				Field("textWork", "Work", "", 2.3F, 0.9F),
				Field("textPlace", "Place", "", 3.2F, 2.4F),
				Field("textActual", "", "", 5.6F, 1.9F),
			});
			_detail.Format += Detail_Format;

			_pageFooter.Controls.Add(new ReportInfo { Name = "riPage", FormatString = "{PageNumber} / {PageCount}", Left = 3.2F, Top = 0F, Width = 1F, Height = 0.25F });

			Sections.Add(_pageHeader);
			Sections.Add(_detail);
			Sections.Add(_pageFooter);

			// The list is made when data is initialized, not at construction, so it reflects the
			// rows as they are then.
			DataInitialize += (sender, e) => DataSource = _rows.ToList();
		}

		/// <summary>
		/// 操作者情報 (ヘッダーに差出人を印刷します)
		/// </summary>
		public OperatorInfo OperatorInfo
		{
			get => _operatorInfo;
			set
			{
				_operatorInfo = value;
				// A null operator leaves the sender blank rather than keeping an earlier value.
				_textSender.Text = value?.Sender ?? "";
			}
		}
		private OperatorInfo _operatorInfo;

		/// <summary>
		/// 実績が予定と違う行には、違う実績 (時刻・場所・作業) を実績欄に書きます。
		/// </summary>
		private void Detail_Format(object sender, EventArgs e)
		{
			var actual = (TextBox)_detail.Controls["textActual"];
			// _rowIndex counts the formatted detail lines, so the nth call reads the nth row. Past
			// the end, ElementAtOrDefault gives null and the column is blanked.
			var row = _rows.ElementAtOrDefault(_rowIndex++);
			if (row == null)
			{
				actual.Text = "";
				return;
			}
			// Parts are joined in the order arrival, departure, work, place, skipping missing
			// ones. An arrival at 08:30 plus a place, with no departure or work, prints "着 08:30"
			// followed by the place. With no actual values the column is empty.
			var parts = new List<string>();
			if (row.ActualArrivalTime.HasValue) parts.Add($"着 {row.ActualArrivalTime:HH:mm}");
			if (row.ActualDepartureTime.HasValue) parts.Add($"発 {row.ActualDepartureTime:HH:mm}");
			if (!string.IsNullOrEmpty(row.ActualWork)) parts.Add(row.ActualWork);
			if (!string.IsNullOrEmpty(row.ActualPlace)) parts.Add(row.ActualPlace);
			actual.Text = string.Join(" ", parts);
		}
		private int _rowIndex;

		/// <summary>
		/// Every caption shares one fixed width and height, so longer text is clipped or wrapped
		/// within 0.9 inches.
		/// </summary>
		private static Label Caption(string name, string text, float left, float top)
		{
			return new Label { Name = name, Text = text, Left = left, Top = top, Width = 0.9F, Height = 0.2F, Style = "font-weight: bold" };
		}

		/// <summary>
		/// A null text prints as empty.
		/// </summary>
		private static TextBox Value(string name, string text, float left, float top, float width)
		{
			return new TextBox { Name = name, Text = text ?? "", Left = left, Top = top, Width = width, Height = 0.2F };
		}

		/// <summary>
		/// Detail fields sit at the top of the row with the shared row height. An empty format
		/// leaves the value unformatted.
		/// </summary>
		private static TextBox Field(string name, string dataField, string format, float left, float width)
		{
			return new TextBox { Name = name, DataField = dataField, OutputFormat = format, Left = left, Top = 0F, Width = width, Height = RowHeight, CanGrow = false };
		}
	}
}
