// Stand-in for the report engine's PDF export: writes a document's pages, with their texts where they stand, to a PDF file.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Text;
using GrapeCity.ActiveReports.Document;
using GrapeCity.ActiveReports.Document.Section;

namespace GrapeCity.ActiveReports.Export.Pdf.Section
{
	/// <summary>Exports a section document to PDF.</summary>
	public class PdfExport : IDisposable
	{
		/// <summary>Writes the document's pages to the file, replacing it.</summary>
		public void Export (SectionDocument document, string filePath)
		{
			using (var stream = File.Create (filePath)) {
				PdfWriter.Write (document.Pages, stream);
			}
		}

		public void Dispose ()
		{
		}
	}
}

namespace GrapeCity.ActiveReports.Export.Pdf.Page
{
	/// <summary>PDF settings of a page report. None are set by this program.</summary>
	public class Settings
	{
	}

	/// <summary>Renders a page document as PDF.</summary>
	public class PdfRenderingExtension
	{
	}
}

namespace GrapeCity.ActiveReports.Rendering.IO
{
	/// <summary>Gives the file a rendering writes to.</summary>
	public class FileStreamProvider
	{
		private readonly DirectoryInfo _directory;
		private readonly string _primaryFileName;

		public FileStreamProvider (DirectoryInfo destination, string primaryFileName)
		{
			_directory = destination;
			_primaryFileName = primaryFileName;
		}

		/// <summary>Whether an existing file is replaced; if not, writing to it throws IOException.</summary>
		public bool OverwriteOutputFile { get; set; }

		internal Stream CreatePrimaryStream ()
		{
			var path = Path.IsPathRooted (_primaryFileName) ? _primaryFileName : Path.Combine (_directory.FullName, _primaryFileName);
			if (File.Exists (path) && !OverwriteOutputFile) throw new IOException ("The file " + path + " exists already.");
			return File.Create (path);
		}
	}
}

namespace GrapeCity.ActiveReports.Document
{
	/// <summary>
	/// Writes pages as a PDF: one PDF page per page, its texts in the Japanese gothic font the
	/// reader supplies (no font is embedded).
	/// </summary>
	internal static class PdfWriter
	{
		public static void Write (IList<Page> pages, Stream output)
		{
			var objects = new List<string> ();
			// 1 catalog, 2 pages, 3 font, 4 descendant font, then a page and its content per page.
			objects.Add ("<< /Type /Catalog /Pages 2 0 R >>");
			var kids = new StringBuilder ();
			for (var i = 0; i < pages.Count; i++) kids.Append (5 + i * 2).Append (" 0 R ");
			objects.Add ("<< /Type /Pages /Kids [" + kids + "] /Count " + pages.Count + " >>");
			objects.Add ("<< /Type /Font /Subtype /Type0 /BaseFont /HeiseiKakuGo-W5 /Encoding /UniJIS-UCS2-H /DescendantFonts [4 0 R] >>");
			objects.Add ("<< /Type /Font /Subtype /CIDFontType0 /BaseFont /HeiseiKakuGo-W5 /CIDSystemInfo << /Registry (Adobe) /Ordering (Japan1) /Supplement 2 >> /FontDescriptor << /Type /FontDescriptor /FontName /HeiseiKakuGo-W5 /Flags 4 /FontBBox [-92 -250 1010 922] /ItalicAngle 0 /Ascent 752 /Descent -221 /CapHeight 737 /StemV 114 >> >>");
			foreach (var page in pages) {
				var width = page.Width * 72f;
				var height = page.Height * 72f;
				var content = new StringBuilder ();
				foreach (var item in page.Items) {
					var lines = item.Text.Replace ("\r\n", "\n").Split ('\n');
					for (var l = 0; l < lines.Length; l++) {
						var y = height - item.Top * 72f - item.FontSize * (l + 1);
						content.Append ("BT /F1 ").Append (Number (item.FontSize)).Append (" Tf ")
							.Append (Number (item.Left * 72f)).Append (' ').Append (Number (y)).Append (" Td <")
							.Append (Hex (lines[l])).Append ("> Tj ET\n");
					}
				}
				var pageNumber = objects.Count + 1;
				objects.Add ("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 " + Number (width) + " " + Number (height) + "] /Resources << /Font << /F1 3 0 R >> >> /Contents " + (pageNumber + 1) + " 0 R >>");
				objects.Add ("<< /Length " + Encoding.ASCII.GetByteCount (content.ToString ()) + " >>\nstream\n" + content + "endstream");
			}

			var writer = new StreamWriter (output, Encoding.ASCII);
			var offsets = new List<long> ();
			writer.Write ("%PDF-1.4\n");
			writer.Flush ();
			for (var i = 0; i < objects.Count; i++) {
				offsets.Add (output.Position);
				writer.Write ((i + 1) + " 0 obj\n" + objects[i] + "\nendobj\n");
				writer.Flush ();
			}
			var xref = output.Position;
			writer.Write ("xref\n0 " + (objects.Count + 1) + "\n0000000000 65535 f \n");
			foreach (var offset in offsets) writer.Write (offset.ToString ("0000000000", CultureInfo.InvariantCulture) + " 00000 n \n");
			writer.Write ("trailer\n<< /Size " + (objects.Count + 1) + " /Root 1 0 R >>\nstartxref\n" + xref + "\n%%EOF\n");
			writer.Flush ();
		}

		private static string Number (float value)
		{
			return value.ToString ("0.##", CultureInfo.InvariantCulture);
		}

		private static string Hex (string text)
		{
			var sb = new StringBuilder ();
			foreach (var c in text) sb.Append (((int)c).ToString ("X4", CultureInfo.InvariantCulture));
			return sb.ToString ();
		}
	}
}
