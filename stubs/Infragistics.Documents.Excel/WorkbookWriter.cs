// Writes the stand-in workbook as Office Open XML (.xlsx) or as SpreadsheetML 2003 XML.
using System;
using System.Globalization;
using System.IO;
using System.IO.Compression;
using System.Text;
using System.Xml;

namespace Infragistics.Documents.Excel
{
    internal static class WorkbookWriter
    {
        private const string MainNs = "http://schemas.openxmlformats.org/spreadsheetml/2006/main";
        private const string RelNs = "http://schemas.openxmlformats.org/officeDocument/2006/relationships";
        private const string PackageRelNs = "http://schemas.openxmlformats.org/package/2006/relationships";
        private const string SsNs = "urn:schemas-microsoft-com:office:spreadsheet";

        /// <summary>
        /// Office Open XML: one part per worksheet, strings written inline, dates as serial
        /// numbers with a date style.
        /// </summary>
        public static void WriteXlsx(Workbook workbook, Stream stream)
        {
            var sheets = new System.Collections.Generic.List<Worksheet>(workbook.Worksheets);
            using (var zip = new ZipArchive(stream, ZipArchiveMode.Create, true))
            {
                WritePart(zip, "[Content_Types].xml", w =>
                {
                    w.WriteStartElement("Types", "http://schemas.openxmlformats.org/package/2006/content-types");
                    WriteDefault(w, "rels", "application/vnd.openxmlformats-package.relationships+xml");
                    WriteDefault(w, "xml", "application/xml");
                    WriteOverride(w, "/xl/workbook.xml", "application/vnd.openxmlformats-officedocument.spreadsheetml.sheet.main+xml");
                    WriteOverride(w, "/xl/styles.xml", "application/vnd.openxmlformats-officedocument.spreadsheetml.styles+xml");
                    for (int i = 0; i < sheets.Count; i++)
                        WriteOverride(w, "/xl/worksheets/sheet" + (i + 1) + ".xml", "application/vnd.openxmlformats-officedocument.spreadsheetml.worksheet+xml");
                    w.WriteEndElement();
                });

                WritePart(zip, "_rels/.rels", w =>
                {
                    w.WriteStartElement("Relationships", PackageRelNs);
                    WriteRelationship(w, "rId1", RelNs + "/officeDocument", "xl/workbook.xml");
                    w.WriteEndElement();
                });

                WritePart(zip, "xl/workbook.xml", w =>
                {
                    w.WriteStartElement("workbook", MainNs);
                    w.WriteAttributeString("xmlns", "r", null, RelNs);
                    w.WriteStartElement("sheets", MainNs);
                    for (int i = 0; i < sheets.Count; i++)
                    {
                        w.WriteStartElement("sheet", MainNs);
                        w.WriteAttributeString("name", sheets[i].Name);
                        w.WriteAttributeString("sheetId", (i + 1).ToString(CultureInfo.InvariantCulture));
                        w.WriteAttributeString("id", RelNs, "rId" + (i + 1));
                        w.WriteEndElement();
                    }
                    w.WriteEndElement();
                    w.WriteEndElement();
                });

                WritePart(zip, "xl/_rels/workbook.xml.rels", w =>
                {
                    w.WriteStartElement("Relationships", PackageRelNs);
                    for (int i = 0; i < sheets.Count; i++)
                        WriteRelationship(w, "rId" + (i + 1), RelNs + "/worksheet", "worksheets/sheet" + (i + 1) + ".xml");
                    WriteRelationship(w, "rId" + (sheets.Count + 1), RelNs + "/styles", "styles.xml");
                    w.WriteEndElement();
                });

                // Style 0 is the default, style 1 shows a date and time (built-in format 22).
                WritePart(zip, "xl/styles.xml", w =>
                {
                    w.WriteStartElement("styleSheet", MainNs);
                    w.WriteRaw("<fonts count=\"1\"><font><sz val=\"11\"/><name val=\"Calibri\"/></font></fonts>"
                        + "<fills count=\"2\"><fill><patternFill patternType=\"none\"/></fill><fill><patternFill patternType=\"gray125\"/></fill></fills>"
                        + "<borders count=\"1\"><border><left/><right/><top/><bottom/><diagonal/></border></borders>"
                        + "<cellStyleXfs count=\"1\"><xf numFmtId=\"0\" fontId=\"0\" fillId=\"0\" borderId=\"0\"/></cellStyleXfs>"
                        + "<cellXfs count=\"2\"><xf numFmtId=\"0\" fontId=\"0\" fillId=\"0\" borderId=\"0\" xfId=\"0\"/>"
                        + "<xf numFmtId=\"22\" fontId=\"0\" fillId=\"0\" borderId=\"0\" xfId=\"0\" applyNumberFormat=\"1\"/></cellXfs>");
                    w.WriteEndElement();
                });

                for (int i = 0; i < sheets.Count; i++)
                {
                    var sheet = sheets[i];
                    WritePart(zip, "xl/worksheets/sheet" + (i + 1) + ".xml", w =>
                    {
                        w.WriteStartElement("worksheet", MainNs);
                        w.WriteStartElement("sheetData", MainNs);
                        foreach (var row in sheet.Rows)
                        {
                            w.WriteStartElement("row", MainNs);
                            w.WriteAttributeString("r", (row.Index + 1).ToString(CultureInfo.InvariantCulture));
                            foreach (var cell in row.Cells)
                            {
                                if (cell.Value == null || cell.Value is DBNull) continue;
                                WriteXlsxCell(w, ColumnName(cell.ColumnIndex) + (row.Index + 1), cell.Value);
                            }
                            w.WriteEndElement();
                        }
                        w.WriteEndElement();
                        w.WriteEndElement();
                    });
                }
            }
        }

        /// <summary>
        /// SpreadsheetML 2003: a single XML document that Excel opens as a workbook.
        /// </summary>
        public static void WriteSpreadsheetML(Workbook workbook, Stream stream)
        {
            // Infragistics writes the Excel 97-2003 format as a binary BIFF .xls file. This stub
            // writes SpreadsheetML 2003 XML text instead, so a file saved here with an .xls name
            // actually contains XML.
            var settings = new XmlWriterSettings { Encoding = new UTF8Encoding(false), Indent = true };
            using (var w = XmlWriter.Create(stream, settings))
            {
                w.WriteStartDocument();
                w.WriteProcessingInstruction("mso-application", "progid=\"Excel.Sheet\"");
                w.WriteStartElement("", "Workbook", SsNs);
                w.WriteAttributeString("xmlns", "ss", null, SsNs);
                w.WriteStartElement("", "Styles", SsNs);
                w.WriteStartElement("", "Style", SsNs);
                w.WriteAttributeString("ss", "ID", SsNs, "Date");
                w.WriteStartElement("", "NumberFormat", SsNs);
                w.WriteAttributeString("ss", "Format", SsNs, "General Date");
                w.WriteEndElement();
                w.WriteEndElement();
                w.WriteEndElement();

                foreach (var sheet in workbook.Worksheets)
                {
                    w.WriteStartElement("", "Worksheet", SsNs);
                    w.WriteAttributeString("ss", "Name", SsNs, sheet.Name);
                    w.WriteStartElement("", "Table", SsNs);
                    foreach (var row in sheet.Rows)
                    {
                        w.WriteStartElement("", "Row", SsNs);
                        w.WriteAttributeString("ss", "Index", SsNs, (row.Index + 1).ToString(CultureInfo.InvariantCulture));
                        foreach (var cell in row.Cells)
                        {
                            if (cell.Value == null || cell.Value is DBNull) continue;
                            w.WriteStartElement("", "Cell", SsNs);
                            w.WriteAttributeString("ss", "Index", SsNs, (cell.ColumnIndex + 1).ToString(CultureInfo.InvariantCulture));
                            if (cell.Value is DateTime) w.WriteAttributeString("ss", "StyleID", SsNs, "Date");
                            w.WriteStartElement("", "Data", SsNs);
                            string text;
                            w.WriteAttributeString("ss", "Type", SsNs, SpreadsheetMLType(cell.Value, out text));
                            w.WriteString(text);
                            w.WriteEndElement();
                            w.WriteEndElement();
                        }
                        w.WriteEndElement();
                    }
                    w.WriteEndElement();
                    w.WriteEndElement();
                }
                w.WriteEndElement();
                w.WriteEndDocument();
            }
        }

        private static void WriteXlsxCell(XmlWriter w, string reference, object value)
        {
            w.WriteStartElement("c", MainNs);
            w.WriteAttributeString("r", reference);
            string number;
            if (value is bool)
            {
                w.WriteAttributeString("t", "b");
                w.WriteElementString("v", MainNs, (bool)value ? "1" : "0");
            }
            else if (value is DateTime)
            {
                // Every DateTime cell gets the one built-in date-and-time style, and the cell's
                // NumberFormat is never written. Infragistics, by contrast, saves each cell's own
                // format along with its value.
                w.WriteAttributeString("s", "1");
                w.WriteElementString("v", MainNs, ((DateTime)value).ToOADate().ToString("R", CultureInfo.InvariantCulture));
            }
            else if (TryFormatNumber(value, out number))
            {
                w.WriteElementString("v", MainNs, number);
            }
            else
            {
                w.WriteAttributeString("t", "inlineStr");
                w.WriteStartElement("is", MainNs);
                w.WriteStartElement("t", MainNs);
                w.WriteAttributeString("xml", "space", null, "preserve");
                w.WriteString(CleanText(Convert.ToString(value, CultureInfo.CurrentCulture)));
                w.WriteEndElement();
                w.WriteEndElement();
            }
            w.WriteEndElement();
        }

        private static string SpreadsheetMLType(object value, out string text)
        {
            if (value is bool)
            {
                text = (bool)value ? "1" : "0";
                return "Boolean";
            }
            if (value is DateTime)
            {
                text = ((DateTime)value).ToString("yyyy-MM-dd'T'HH:mm:ss.fff", CultureInfo.InvariantCulture);
                return "DateTime";
            }
            if (TryFormatNumber(value, out text)) return "Number";
            text = CleanText(Convert.ToString(value, CultureInfo.CurrentCulture));
            return "String";
        }

        private static bool TryFormatNumber(object value, out string text)
        {
            if (value is byte || value is sbyte || value is short || value is ushort || value is int
                || value is uint || value is long || value is ulong || value is decimal)
            {
                text = Convert.ToString(value, CultureInfo.InvariantCulture);
                return true;
            }
            if (value is double || value is float)
            {
                double d = Convert.ToDouble(value, CultureInfo.InvariantCulture);
                if (!double.IsNaN(d) && !double.IsInfinity(d))
                {
                    text = d.ToString("R", CultureInfo.InvariantCulture);
                    return true;
                }
            }
            text = null;
            return false;
        }

        /// <summary>
        /// Drops control characters that XML cannot hold; tab, CR and LF stay.
        /// </summary>
        private static string CleanText(string text)
        {
            if (string.IsNullOrEmpty(text)) return string.Empty;
            var sb = new StringBuilder(text.Length);
            foreach (char c in text)
            {
                if (c < 0x20 && c != '\t' && c != '\r' && c != '\n') continue;
                if (c == '\uFFFE' || c == '\uFFFF') continue;
                sb.Append(c);
            }
            return sb.ToString();
        }

        /// <summary>
        /// Zero-based column index to letters: 0 is A, 25 is Z, 26 is AA.
        /// </summary>
        private static string ColumnName(int index)
        {
            var name = string.Empty;
            index++;
            while (index > 0)
            {
                int rem = (index - 1) % 26;
                name = (char)('A' + rem) + name;
                index = (index - 1) / 26;
            }
            return name;
        }

        private static void WritePart(ZipArchive zip, string name, Action<XmlWriter> write)
        {
            var entry = zip.CreateEntry(name);
            using (var stream = entry.Open())
            using (var w = XmlWriter.Create(stream, new XmlWriterSettings { Encoding = new UTF8Encoding(false) }))
            {
                w.WriteStartDocument(true);
                write(w);
                w.WriteEndDocument();
            }
        }

        private static void WriteDefault(XmlWriter w, string extension, string contentType)
        {
            w.WriteStartElement("Default", "http://schemas.openxmlformats.org/package/2006/content-types");
            w.WriteAttributeString("Extension", extension);
            w.WriteAttributeString("ContentType", contentType);
            w.WriteEndElement();
        }

        private static void WriteOverride(XmlWriter w, string partName, string contentType)
        {
            w.WriteStartElement("Override", "http://schemas.openxmlformats.org/package/2006/content-types");
            w.WriteAttributeString("PartName", partName);
            w.WriteAttributeString("ContentType", contentType);
            w.WriteEndElement();
        }

        private static void WriteRelationship(XmlWriter w, string id, string type, string target)
        {
            w.WriteStartElement("Relationship", PackageRelNs);
            w.WriteAttributeString("Id", id);
            w.WriteAttributeString("Type", type);
            w.WriteAttributeString("Target", target);
            w.WriteEndElement();
        }
    }
}
