/*
 * Builds a section report entirely in code from the orders it is given. The page is landscape with
 * 0.4 inch margins. A page header holds the title, the client, the date, the writer and one
 * caption per column, and a detail section holds one bound text box per column. A page footer
 * shows the page count. The Columns table drives both the captions and the text boxes, so a column
 * added there gets its caption and its cell in the same place.
 */
using System;
using System.Collections.Generic;
using GrapeCity.ActiveReports;
using GrapeCity.ActiveReports.Document.Section;
using GrapeCity.ActiveReports.SectionReportModel;
using Belmeren.Mivetia.Gantt.Models;

namespace Belmeren.Mivetia.Reports
{
    /// <summary>
    /// 車番連絡表: 元請に知らせる、集荷日の受注ごとの車番・ドライバー・連絡先の一覧です (A4 横)。
    /// </summary>
    public sealed class ContactOrdersReport : SectionReport
    {
        // 明細の列: 見出し、項目、左端、幅 (インチ)
        private static readonly (string Caption, string Field, float Left, float Width, string Format)[] Columns =
        {
            ("集荷日", "BeginDate", 0.0f, 0.8f, "yyyy/MM/dd"),
            ("集荷先", "Receipt", 0.8f, 1.7f, ""),
            ("配達日", "EndDate", 2.5f, 0.8f, ""),
            ("配達先", "Deliver", 3.3f, 1.7f, ""),
            ("会社", "Company", 5.0f, 1.0f, ""),
            ("車番", "CarNumber", 6.0f, 1.1f, ""),
            ("ドライバー", "DriverName", 7.1f, 0.9f, ""),
            ("車種", "CarType", 8.0f, 0.8f, ""),
            ("積載量", "Capacity", 8.8f, 0.6f, "#,##0"),
            ("携帯電話", "Cellphone", 9.4f, 1.0f, ""),
            ("空車", "Unladen", 10.4f, 0.6f, ""),
        };

        /// <summary>
        /// Shared by the header labels, each detail row and the footer, so changing it resizes all
        /// of them together.
        /// </summary>
        private const float RowHeight = 0.25f;

        /// <param name="orders">表に載せる受注</param>
        /// <param name="date">集荷日</param>
        /// <param name="clientName">元請名</param>
        /// <param name="person">連絡フォームの記入者</param>
        public ContactOrdersReport(IEnumerable<ContactOrder> orders, DateTime date, string clientName, string person)
        {
            PageSettings.Orientation = PageOrientation.Landscape;
            PageSettings.Margins.Left = 0.4f;
            PageSettings.Margins.Right = 0.4f;
            PageSettings.Margins.Top = 0.4f;
            PageSettings.Margins.Bottom = 0.4f;
            // Each column starts where the one before ends (0.8 + 1.7 = 2.5 for the third), so the
            // last one ends at 10.4 + 0.6 = 11.0, which matches this width.
            PrintWidth = 11.0f;
            // Each order becomes one detail row, and every text box reads the order property named
            // by its DataField.
            DataSource = orders;

            // A height of 1.1 holds the title at 0, the info line at 0.4 and the captions at 0.8,
            // which end at 1.05.
            var header = new PageHeader { Name = "PageHeader", Height = 1.1f };
            header.Controls.Add(new Label { Name = "lblTitle", Text = "車番連絡表", Left = 4.5f, Top = 0.0f, Width = 2.0f, Height = 0.35f, Style = "font-size: 16pt; text-align: center" });
            // A null client name gives an empty name before the honorific instead of throwing.
            header.Controls.Add(new Label { Name = "lblClient", Text = (clientName ?? "") + " 御中", Left = 0.0f, Top = 0.4f, Width = 4.0f, Height = RowHeight });
            header.Controls.Add(new Label { Name = "lblDate", Text = "集荷日 " + date.ToString("yyyy/MM/dd"), Left = 7.0f, Top = 0.4f, Width = 2.0f, Height = RowHeight });
            header.Controls.Add(new Label { Name = "lblPerson", Text = "記入者 " + (person ?? ""), Left = 9.0f, Top = 0.4f, Width = 2.0f, Height = RowHeight });

            var detail = new Detail { Name = "Detail", Height = RowHeight };
            foreach (var column in Columns)
            {
                header.Controls.Add(new Label { Name = "lbl" + column.Field, Text = column.Caption, Left = column.Left, Top = 0.8f, Width = column.Width, Height = RowHeight });
                detail.Controls.Add(new TextBox { Name = "txt" + column.Field, DataField = column.Field, OutputFormat = column.Format, Left = column.Left, Top = 0.0f, Width = column.Width, Height = RowHeight });
            }

            var footer = new PageFooter { Name = "PageFooter", Height = RowHeight };
            footer.Controls.Add(new ReportInfo { Name = "riPage", FormatString = "{PageNumber} / {PageCount}", Left = 5.0f, Top = 0.0f, Width = 1.0f, Height = RowHeight });

            Sections.Add(header);
            Sections.Add(detail);
            Sections.Add(footer);
        }
    }
}
