/*
 * Exercises whole-document behaviour on PDFs built in memory by PdfMaker and saved to files:
 * parsing across incremental updates, stream decoding, text replacement, saving, watermarking and
 * page or font lookup. Most tests go through the same path: Open parses a saved file, ReplaceText
 * edits content streams, ApplyChanges writes an output file, and a fresh PDFDocument or Open reads
 * that file back to check the result. Stream text is compared through Text, which reads decoded
 * bytes as Windows-1252.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using Xunit;

namespace VelneLia.Tests
{
	public class DocumentTests
	{
		/// <summary>
		/// Windows-1252 maps each byte to one character, the same encoding TextState uses, so byte
		/// offsets and string offsets agree.
		/// </summary>
		static readonly Encoding Latin = Encoding.GetEncoding(1252);

		// zlib data of "BT /F1 12 Tf (Flate Text) Tj ET", made by another zlib.
		static readonly byte[] FlateContent = { 120, 156, 115, 10, 81, 208, 119, 51, 84, 48, 52, 82, 8, 73, 83, 208, 112, 203, 73, 44, 73, 85, 8, 73, 173, 40, 209, 84, 8, 201, 82, 112, 13, 1, 0, 125, 244, 8, 115 };

		static string Text(PDFDocument Document, string Id)
		{
			// GetStream gives the decoded stream of the object with identifier Id, so filtered
			// streams compare as plain content.
			return Latin.GetString(Document.GetStream(Id));
		}

		static PDFManipulations Open(string File)
		{
			PDFManipulations m = new PDFManipulations(File, "");
			// Parse is called here because every test reads Document or edits it right after
			// opening.
			m.Document.Parse();
			return m;
		}

		[Fact]
		public void ParseFollowsTheXrefChainAndTheNewestObjectWins()
		{
			// Object 5 is the page content stream of the first file; the update below redefines
			// it.
			byte[] pdf = PdfMaker.Pages("BT (Old Text) Tj ET");
			Dictionary<int, string> update = new Dictionary<int, string>();
			update[5] = PdfMaker.Stream("BT (New Text) Tj ET");
			update[6] = "<< /Producer (Update) >>";
			// The update adds object 6 as Info and chains back to the first file through its
			// startxref.
			pdf = PdfMaker.Append(pdf, update, "/Root 1 0 R /Info 6 0 R", 7, PdfMaker.StartXref(pdf));
			using(PDFDocument d = new PDFDocument(PdfMaker.Save(pdf)))
			{
				d.Parse();
				Assert.True(d.isParsed);
				Assert.Equal(1.4f, d.Version);
				// Two trailers are expected, and Trailer[0] is the one from the update, since only
				// that one carries Info.
				Assert.Equal(2, d.Trailer.Length);
				Assert.Equal("6 0 R", d.Trailer[0].Dictionary.ValueOf("Info", -1));
				Assert.Equal(7, d.Objects.Length);
				Assert.Equal(6, d.MaxObjectNumber);
				// Object 5 is defined twice and the content from the update is the one returned.
				Assert.Equal("BT (New Text) Tj ET", Text(d, "5 0 R"));
				Assert.Equal("/Catalog", d.Objects[d.GetObjectIndex("1 0 R")].DictionaryValue.ValueOf("Type", -1));
			}
		}

		[Fact]
		public void ParseRefusesWhatIsNoPdf()
		{
			// 300 bytes of 'x' load as a file but are not accepted as a PDF, so isLoaded is true
			// while isParsed stays false.
			using(PDFDocument d = new PDFDocument(PdfMaker.Save(Latin.GetBytes(new string('x', 300)))))
			{
				d.Parse();
				Assert.True(d.isLoaded);
				Assert.False(d.isParsed);
			}
			// Relabelling the header of object 5 as generation 1 must leave no object numbered 5
			// in Objects.
			byte[] pdf = Latin.GetBytes(Latin.GetString(PdfMaker.Pages("BT (Text) Tj ET")).Replace("5 0 obj", "5 1 obj"));
			using(PDFDocument d = new PDFDocument(PdfMaker.Save(pdf)))
			{
				d.Parse();
				Assert.DoesNotContain(d.Objects, o => o.ObjectNumber == 5);
			}
			// A path that does not exist leaves isLoaded false.
			PDFDocument missing = new PDFDocument("/nonexistent/file.pdf");
			Assert.False(missing.isLoaded);
		}

		[Fact]
		public void GetStreamDecodesFlateAndReadsLengthFromAnObject()
		{
			// Object 4 takes its Length from object 5 by reference, and object 7 takes its filter
			// array from object 6, so both indirect forms are resolved.
			byte[] pdf = PdfMaker.Build(new string[] {
				"<< /Type /Catalog /Pages 2 0 R >>",
				"<< /Type /Pages /Kids [3 0 R] /Count 1 >>",
				"<< /Type /Page /Parent 2 0 R /Contents [4 0 R 7 0 R] >>",
				"<< /Length 5 0 R /Filter /FlateDecode >>\nstream\n" + Latin.GetString(FlateContent) + "\nendstream",
				FlateContent.Length.ToString(),
				"[/ASCIIHexDecode]",
				PdfMaker.Stream("/Filter 6 0 R", Latin.GetBytes("42542028 48657820 54657874\n2920546A 204554>")) });
			// The output goes into the same directory as the files PdfMaker.Save writes.
			string output = Path.Combine(Path.GetDirectoryName(PdfMaker.Save(new byte[0])), "out.pdf");
			using(PDFManipulations m = Open(PdfMaker.Save(pdf)))
			{
				Assert.Equal("BT /F1 12 Tf (Flate Text) Tj ET", Text(m.Document, "4 0 R"));
				Assert.Equal("BT (Hex Text) Tj ET", Text(m.Document, "7 0 R"));
				// The path "Pages/Count" follows the catalog's reference to object 2 and reads
				// Count there.
				Assert.Equal("1", m.Document.GetDictionaryValue(m.Document.GetObjectIndex("1 0 R"), "Pages/Count"));
				Assert.Equal(1, m.ReplaceText(new[] { "Flate" }, new[] { "Plain" }, false, 0, new int[0], true));
				Assert.Equal(1, m.ReplaceText(new[] { "Hex" }, new[] { "Six" }, false, 0, new int[0], true));
				Assert.True(m.ApplyChanges(output));
			}
			using(PDFDocument d = new PDFDocument(output))
			{
				d.Parse();
				// After saving, the hex-filtered stream is read back with the new text, so the
				// edit was encoded again through the same filter.
				Assert.Equal("BT (Six Text) Tj ET", Text(d, "7 0 R"));
			}
		}

		[Fact]
		public void ReplaceTextSavesAnIncrementalUpdateWithTheNewText()
		{
			// The second page splits "Hello" across "(Hel)" and "(lo)" in a TJ array, so a match
			// must span several strings.
			byte[] pdf = PdfMaker.Pages("BT /F1 24 Tf 72 700 Td (Hello World) Tj ET", "BT /F1 24 Tf 72 700 Td [(Hel) -20 (lo) 30 (World)] TJ ET");
			string input = PdfMaker.Save(pdf);
			string output = Path.Combine(Path.GetDirectoryName(input), "out.pdf");
			using(PDFManipulations m = Open(input))
			{
				// The third-from-last flag is false, so "hello" also matches "Hello" and the
				// result is 4, two matches on each page.
				Assert.Equal(4, m.ReplaceText(new[] { "hello", "World" }, new[] { "Hi", "Planet Earth" }, false, 0, new int[0], false));
				Assert.Equal(new[] { 1, 2 }, m.ModifiedPages);
				Assert.True(m.ApplyChanges(output));
			}
			byte[] saved = File.ReadAllBytes(output);
			// The saved file starts with the original bytes unchanged, so the edit was appended as
			// an incremental update.
			Assert.Equal(pdf, saved.Take(pdf.Length));
			using(PDFDocument d = new PDFDocument(output))
			{
				d.Parse();
				Assert.Equal(2, d.Trailer.Length);
				// "Hi" is padded with three spaces to the five characters of "Hello", while
				// "Planet Earth" is longer than "World" and makes the string grow.
				Assert.Equal("BT /F1 24 Tf 72 700 Td (Hi    Planet Earth) Tj ET", Text(d, "5 0 R"));
				// Across the split strings the padding lands as "Hi " in "(Hel)" and two spaces in
				// "(lo)", keeping each string's length.
				Assert.Equal("BT /F1 24 Tf 72 700 Td [(Hi ) -20 (  ) 30 (Planet Earth)] TJ ET", Text(d, "7 0 R"));
			}
		}

		[Fact]
		public void ReplaceTextKeepsToTheChosenPagesAndTheCase()
		{
			using(PDFManipulations m = Open(PdfMaker.Save(PdfMaker.Pages("BT (Page one) Tj ET", "BT (Page two) Tj ET", "BT (page three) Tj ET"))))
			{
				// With pages {1, 3} and the last flag true, only the lowercase "page" on page 3
				// matches; "Page one" differs in case and page 2 is outside the list.
				Assert.Equal(1, m.ReplaceText(new[] { "page" }, new[] { "Leaf" }, false, 0, new int[] { 1, 3 }, true));
				Assert.Equal(new[] { 3 }, m.ModifiedPages);
				Assert.Equal(0, m.ReplaceText(new[] { "missing" }, new[] { "x" }, false, 0, new int[0], false));
				// Empty find and replace arrays give -1 rather than 0.
				Assert.Equal(-1, m.ReplaceText(new string[0], new string[0], false, 0, new int[0], false));
				Assert.Equal("BT (Page two) Tj ET", Text(m.Document, "7 0 R"));
			}
		}

		[Fact]
		public void FullTextMatchesWithoutLineBreaks()
		{
			using(PDFManipulations m = Open(PdfMaker.Save(PdfMaker.Pages("BT (Line one) Tj T* (Line two) Tj ET"))))
			{
				// With the third flag true, the line break in the pattern is ignored, so "oneLine"
				// matches across the T* line change: "one" becomes "1 L" and "Line" becomes four
				// spaces.
				Assert.Equal(1, m.ReplaceText(new[] { "one\r\nLine" }, new[] { "1 L\r\n" }, true, 0, new int[0], true));
				Assert.Equal("BT (Line 1 L) Tj T* (     two) Tj ET", Text(m.Document, "5 0 R"));
			}
		}

		[Fact]
		public void WatermarkGoesOnEveryChangedPageOnceAlsoOnASecondRun()
		{
			string input = PdfMaker.Save(PdfMaker.Pages("BT (First) Tj ET", "BT (Second) Tj ET"));
			string once = Path.Combine(Path.GetDirectoryName(input), "once.pdf");
			string twice = Path.Combine(Path.GetDirectoryName(input), "twice.pdf");
			// The second run opens the output of the first, so the watermark step sees a file it
			// has already changed.
			foreach(string[] run in new[] { new[] { input, once, "First", "Again" }, new[] { once, twice, "Again", "Third" } })
			{
				using(PDFManipulations m = Open(run[0]))
				{
					Assert.Equal(1, m.ReplaceText(new[] { run[2] }, new[] { run[3] }, false, 0, new int[0], true));
					Assert.True(m.ApplyBugagaForPages());
					Assert.True(m.ApplyChanges(run[1]));
				}
			}
			using(PDFManipulations m = Open(twice))
			{
				PDFDocument d = m.Document;
				Assert.Equal("BT (Third) Tj ET", Text(d, "5 0 R"));
				// Size 11 after both runs, with page 4's Contents listing object 8 only once.
				Assert.Equal("11", d.Trailer[0].Dictionary.ValueOf("Size", -1));
				Assert.Equal("[5 0 R 8 0 R]", d.Objects[d.GetObjectIndex("4 0 R")].DictionaryValue.ValueOf("Contents", -1));
				// Page 6 had no replacement, so its Contents stays a single reference.
				Assert.Equal("7 0 R", d.Objects[d.GetObjectIndex("6 0 R")].DictionaryValue.ValueOf("Contents", -1));
				Assert.Contains("(WelveFen.example) Tj", Text(d, "8 0 R"));
				Dictionary page = d.Objects[d.GetObjectIndex("4 0 R")].DictionaryValue;
				// The PDFMAGUS001 entry is looked up under the Font dictionary of page 4 by
				// passing that entry's index as the parent.
				Assert.Equal("10 0 R", page.ValueOf("PDFMAGUS001", page.IndexOf("Font")));
				Assert.Equal("/Font", d.Objects[d.GetObjectIndex("10 0 R")].DictionaryValue.ValueOf("PDFMagusInfo", -1));
				// CreateBugaga on the twice-saved file gives 8, the object already listed in page
				// 4's Contents.
				Assert.Equal(8, new Bugaga().CreateBugaga(d));
			}
		}

		[Fact]
		public void WatermarkFontGoesIntoAFontDictionaryGivenByReference()
		{
			// The page's Font resource is a reference to object 4 rather than an inline
			// dictionary.
			string input = PdfMaker.Save(PdfMaker.Build(new string[] {
				"<< /Type /Catalog /Pages 2 0 R >>",
				"<< /Type /Pages /Kids [3 0 R] /Count 1 >>",
				"<< /Type /Page /Parent 2 0 R /Resources << /Font 4 0 R >> /Contents 6 0 R >>",
				"<< /R7 5 0 R >>",
				"<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica >>",
				PdfMaker.Stream("BT /R7 12 Tf (Old) Tj ET") }));
			string output = Path.Combine(Path.GetDirectoryName(input), "out.pdf");
			using(PDFManipulations m = Open(input))
			{
				m.ReplaceText(new[] { "Old" }, new[] { "New" }, false, 0, new int[0], true);
				Assert.True(m.ApplyBugagaForPages());
				Assert.True(m.ApplyChanges(output));
			}
			using(PDFManipulations m = Open(output))
			{
				PDFDocument d = m.Document;
				Dictionary page = d.Objects[d.GetObjectIndex("3 0 R")].DictionaryValue;
				Assert.Equal("4 0 R", page.ValueOf("Font", page.IndexOf("Resources")));
				// The new font entry is written into object 4 itself while the page still points
				// to it by reference.
				Assert.Equal("<< /R7 5 0 R /PDFMAGUS001 9 0 R >>", d.Objects[d.GetObjectIndex("4 0 R")].DictionaryValue.To_String());
				m.ReplaceText(new[] { "New" }, new[] { "Two" }, false, 0, new int[0], true);
				Assert.True(m.ApplyBugagaForPages());
				Assert.NotEqual(-1, d.Objects[d.GetObjectIndex("4 0 R")].StartLocation);
			}
		}

		[Fact]
		public void ApplyChangesToTheSameFileUpdatesItInPlace()
		{
			// Input and output are the same path, so ApplyChanges must rewrite the file it is
			// reading.
			string input = PdfMaker.Save(PdfMaker.Pages("BT (Before) Tj ET"));
			using(PDFManipulations m = Open(input))
			{
				m.ReplaceText(new[] { "Before" }, new[] { "After" }, false, 0, new int[0], true);
				Assert.True(m.ApplyChanges(input));
			}
			using(PDFManipulations m = Open(input))
			{
				// "After" is one character shorter than "Before", so one space pads the string.
				Assert.Equal("BT (After ) Tj ET", Text(m.Document, "5 0 R"));
				Assert.Equal(-1, m.FindObjectByText("Before", false));
			}
		}

		[Fact]
		public void PagesFontsAndTextAreFound()
		{
			using(PDFManipulations m = Open(PdfMaker.Save(PdfMaker.Pages("BT (Alpha) Tj ET", "BT (Beta) Tj ET"))))
			{
				Assert.Equal(2, m.PagesCount());
				Assert.Equal("6 0 R", m.PageIdentifier(2));
				// Page numbers start at 1; 0 and numbers past the last page give an empty
				// identifier.
				Assert.Equal("", m.PageIdentifier(3));
				Assert.Equal("", m.PageIdentifier(0));
				Assert.Equal(m.Document.GetObjectIndex("7 0 R"), m.FindObjectByText("beta", false));
				// With true, "beta" no longer matches "Beta", so the search becomes
				// case-sensitive.
				Assert.Equal(-1, m.FindObjectByText("beta", true));
				PDFFont[] fonts = m.GetFontsInPage(m.Document.GetObjectIndex("4 0 R"));
				Assert.Single(fonts);
				Assert.Equal("F1", fonts[0].f_Name);
				Assert.Equal("/WinAnsiEncoding", fonts[0].f_Encoding);
			}
		}
	}

	static class Extensions
	{
		/// <summary>
		/// Copies the first Count bytes; Array.Copy throws when Count exceeds the array length, so
		/// the prefix check at the save test fails loudly on a short file.
		/// </summary>
		public static byte[] Take(this byte[] Data, int Count)
		{
			byte[] res = new byte[Count];
			Array.Copy(Data, res, Count);
			return res;
		}
	}
}
