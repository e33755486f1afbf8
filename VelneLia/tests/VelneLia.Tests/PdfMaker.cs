/*
 * Builds small PDF files as Windows-1252 text for tests. Pages lays out the catalog, page tree,
 * font, and each page with its content, then passes them to Build. Build writes the header,
 * numbers the objects from 1 and hands them to Append. Append writes each object while recording
 * its byte offset in an xref section, then writes the trailer and startxref. StartXref reads that
 * offset back so it can be passed as Prev to a later Append, which adds an incremental update.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace VelneLia.Tests
{
	/// <summary>
	/// Writes small PDF files for the tests: numbered objects, a classic xref table and trailer,
	/// and incremental updates with /Prev.
	/// </summary>
	public static class PdfMaker
	{
		static readonly Encoding Latin = Encoding.GetEncoding(1252);

		public static string Stream(string Dictionary, byte[] Data)
		{
			// Length is the byte count of Data, not of any encoded form.
			return "<< /Length " + Data.Length + " " + Dictionary + " >>\nstream\n" + Latin.GetString(Data) + "\nendstream";
		}

		public static string Stream(string Content)
		{
			return Stream("", Latin.GetBytes(Content));
		}

		/// <summary>
		/// One page for each content stream: objects 1 catalog, 2 pages, 3 font, then a page and
		/// its content for each.
		/// </summary>
		public static byte[] Pages(params string[] Contents)
		{
			List<string> objects = new List<string>();
			string kids = "";
			objects.Add("<< /Type /Catalog /Pages 2 0 R >>");
			// Holds the place of object 2, the page tree, which is filled in once all kids are
			// known.
			objects.Add("");
			objects.Add("<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>");
			foreach(string content in Contents)
			{
				// Gives the page number and content number; for example, the first page is 4 with
				// content 5, and the second page is 6 with content 7.
				int page = objects.Count + 1;
				kids += page + " 0 R ";
				objects.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 612 792] /Resources << /Font << /F1 3 0 R >> >> /Contents " + (page + 1) + " 0 R >>");
				// Text that starts with "<<" is taken as a finished object, such as the result of
				// Stream(Dictionary, Data); any other text is wrapped as a content stream.
				objects.Add(content.StartsWith("<<") ? content : Stream(content));
			}
			objects[1] = "<< /Type /Pages /Kids [" + kids.Trim() + "] /Count " + Contents.Length + " >>";
			return Build(objects.ToArray());
		}

		public static byte[] Build(string[] Objects)
		{
			MemoryStream m = new MemoryStream();
			Write(m, "%PDF-1.4\n%\u00e2\u00e3\u00cf\u00d3\n");
			Dictionary<int, string> numbered = new Dictionary<int, string>();
			for(int i = 0; i < Objects.Length; i++) numbered[i + 1] = Objects[i];
			// Size is the highest object number plus one, so that it counts the free entry 0.
			return Append(m.ToArray(), numbered, "/Root 1 0 R", Objects.Length + 1, -1);
		}

		/// <summary>
		/// Appends objects, an xref section and a trailer; Prev -1 writes none.
		/// </summary>
		public static byte[] Append(byte[] Pdf, Dictionary<int, string> Objects, string Trailer, int Size, int Prev)
		{
			MemoryStream m = new MemoryStream();
			m.Write(Pdf, 0, Pdf.Length);
			StringBuilder xref = new StringBuilder("xref\n");
			// Only the first xref section lists the free head entry, object 0.
			if(Prev == -1) xref.Append("0 1\n0000000000 65535 f \n");
			foreach(KeyValuePair<int, string> o in Objects)
			{
				// The offset is taken before the object is written. Each object gets its own
				// one-entry subsection, with a fixed 20-byte line.
				xref.Append(o.Key + " 1\n" + m.Length.ToString("0000000000") + " 00000 n \n");
				Write(m, o.Key + " 0 obj\n" + o.Value + "\nendobj\n");
			}
			long start = m.Length;
			Write(m, xref + "trailer\n<< /Size " + Size + " " + Trailer + (Prev == -1 ? "" : " /Prev " + Prev) + " >>\nstartxref\n" + start + "\n%%EOF\n");
			return m.ToArray();
		}

		public static int StartXref(byte[] Pdf)
		{
			string s = Latin.GetString(Pdf);
			// Adding 10 skips "startxref" and the newline after it.
			int i = s.LastIndexOf("startxref") + 10;
			return Convert.ToInt32(s.Substring(i, s.IndexOf('\n', i) - i));
		}

		static void Write(MemoryStream m, string s)
		{
			byte[] b = Latin.GetBytes(s);
			m.Write(b, 0, b.Length);
		}

		public static string Save(byte[] Pdf)
		{
			string dir = Path.Combine(Path.GetTempPath(), "velnelia-tests-" + Guid.NewGuid().ToString("N"));
			Directory.CreateDirectory(dir);
			string file = Path.Combine(dir, "in.pdf");
			File.WriteAllBytes(file, Pdf);
			return file;
		}
	}
}
