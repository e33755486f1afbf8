/*
 * Exercises the parts one at a time: the TextMethods scanners and parsers, Dictionary, TextState,
 * Filter, PresetFile, ReplaceMethods, HDDInfo and PDFFont. Each test builds its input inline as
 * Windows-1252 bytes or streams through Data, calls one part directly and checks exact results,
 * often with offsets that can be traced by hand through the scanning code.
 */
using System;
using System.IO;
using System.Text;
using Xunit;

namespace VelneLia.Tests
{
	public class PartsTests
	{
		static readonly Encoding Latin = Encoding.GetEncoding(1252);
		/// <summary>
		/// TextMethods holds no state, so one instance serves every test in the class.
		/// </summary>
		readonly TextMethods Text = new TextMethods();

		static MemoryStream Data(string Text)
		{
			return new MemoryStream(Latin.GetBytes(Text));
		}

		[Fact]
		public void ArraysAndReferencesAreSplitAsCallersPassThem()
		{
			// Each "N G R" triple is merged into one element by ParseArray.
			Assert.Equal(new[] { "3 0 R", "4 0 R" }, Text.ParseArray("[3 0 R 4 0 R]"));
			Assert.Equal(new[] { "0", "0", "612", "792" }, Text.ParseArray("[0 0 612 792]"));
			// The second '/' ends the first name, so two names with no space still split.
			Assert.Equal(new[] { "/ASCIIHexDecode", "/FlateDecode" }, Text.ParseArray("[/ASCIIHexDecode/FlateDecode]"));
			// SkipValue keeps the ']' inside "(a ] b)" within the string and returns nested
			// arrays, dictionaries and hex strings whole.
			Assert.Equal(new[] { "(a ] b)", "[1 2]", "<< /A 1 >>", "<0F>" }, Text.ParseArray("[(a ] b) [1 2] << /A 1 >> <0F>]"));
			Assert.Equal(new[] { "4 0 R" }, Text.ParseArray("4 0 R"));
			Assert.Empty(Text.ParseArray(""));
			Assert.Equal("[a b]", Text.ArrayToString(new[] { "a", "b" }));
			Assert.Equal(new[] { 4, 0 }, Text.ParseObjectIndex("4 0 R"));
			Assert.Equal(new[] { -1, -1 }, Text.ParseObjectIndex("/FlateDecode"));
			// Splitting "[4 0 R]" gives "[4" and "R]", which fail the digit and "R" checks.
			Assert.Equal(new[] { -1, -1 }, Text.ParseObjectIndex("[4 0 R]"));
			Assert.False(Text.isObjectIdentifier("4 0 obj"));
			Assert.True(Text.IsDigitsOnly("13"));
			Assert.False(Text.IsDigitsOnly(" 3"));
			Assert.False(Text.IsDigitsOnly(""));
			Assert.Equal("ab c", Text.ClearText("a\tb c\r\n"));
			// The CR and LF each become "-", and the doubled "--" is folded back to match one
			// separator.
			Assert.Equal("a b-c-d", Text.ReplaceNonWhiteSpaces("a b\r\nc\td", "-").Replace("--", "-"));
		}

		[Fact]
		public void StreamScanningFindsLinesTokensAndStrings()
		{
			// Offsets used below: "\r\n" sits at 4 and 5, the literal string runs from '(' at 13
			// to ')' at 21, and the array opened at 22 closes at 34.
			MemoryStream s = Data("xref\r\n0 1\nobj(a\\)(b)c)[1 [2] (]) 3]<x");
			Assert.True(Text.CompareEntry(s, "xref", 0));
			Assert.False(Text.CompareEntry(s, "<xy", 40));
			Assert.Equal(4, Text.IndexOfEOL(s, 0));
			// From 2 the line ends at the CR at 4; skipping the CR and the LF gives 6.
			Assert.Equal(6, Text.IndexOfNextLine(s, 2));
			Assert.Equal(-1, Text.IndexOfNextLine(s, 99));
			Assert.Equal((int)s.Length, Text.IndexOfEOL(s, 16));
			Assert.Equal(new[] { 1, 0 }, Text.FindWhiteSpace(Data("0 1 obj<<"), 0));
			// Scanning from 4 passes "obj" and stops at '<' at 7, whose code 60 comes back in [1].
			Assert.Equal(new[] { 7, 60 }, Text.FindWhiteSpace(Data("0 1 obj<<"), 4));
			Assert.Equal(new[] { -1, 0 }, Text.FindWhiteSpace(Data("endobj"), 0));
			// The backslash at 15 skips ')' at 16, '(' at 17 raises depth to 2, ')' at 19 lowers
			// it to 1, and ')' at 21 closes.
			Assert.Equal(21, Text.FindLiteralStringEnd(s, 13));
			Assert.Equal("a)(b)c", Latin.GetString(Text.ParseLiteralString(s, 13, 21)));
			// End 13 is the LF, so the raw bytes end with a backslash and CR, a two-byte line
			// continuation that adds nothing; octal 377 gives byte 255.
			Assert.Equal("(\n\u00ff\\", Latin.GetString(Text.ParseLiteralString(Data("(\\(\\n\\377\\\\\\\r\n)"), 0, 13)));
			// The ']' at 30 lies inside the string "(])" and is skipped, leaving 34 as the close
			// of the outer array.
			Assert.Equal(34, Text.FindSafe(s, 23));
			Assert.Equal(-1, Text.FindSafe(Data("[1 2"), 1));
			Assert.Equal(2, Text.FindString(Latin.GetBytes("abcabc"), "ca"));
			Assert.Equal(-1, Text.FindString(Latin.GetBytes("ab"), "abc"));
			Assert.Equal(3, Text.FindStringRev(Data("abcabc"), "abc"));
		}

		[Fact]
		public void DictionariesParseNestedEntriesAndWriteThemBack()
		{
			// Dictionary is read from this stream with 1 as its second argument.
			Dictionary d = new Dictionary(Data("x <</Type/Page/Kids[1 0 R 2 0 R]/Res<</Font<</F1 5 0 R>>>>/T(a>>b)/H<4142>/N 12 /Empty<< >>>> tail"), 1);
			// 92 is the offset of the last '>' of the outer dictionary, just before " tail".
			Assert.Equal(92, d.position);
			Assert.Equal("/Page", d.ValueOf("Type", -1));
			Assert.Equal("[1 0 R 2 0 R]", d.ValueOf("Kids", -1));
			Assert.Equal("(a>>b)", d.ValueOf("T", -1));
			Assert.Equal("<4142>", d.ValueOf("H", -1));
			Assert.Equal("12", d.ValueOf("N", -1));
			Assert.Equal("", d.ValueOf("Missing", -1));
			Assert.True(d.isParent("Res", -1));
			Assert.False(d.isParent("Type", -1));
			int font = d.IndexOf("Font");
			Assert.Equal(d.IndexOf("Res", -1), d.Parent(font));
			// Passing -1 as the parent searches only the top level, where Font is absent.
			Assert.Equal(-1, d.IndexOf("Font", -1));
			Assert.Equal("5 0 R", d.ValueOf("F1", font));
			Assert.Equal("<< /F1 5 0 R >>", d.To_String(font));
			Assert.Equal("5 0 R", new Dictionary(d.To_String()).ValueOf("F1", font));
			// Adding an existing key under the same parent returns that entry's index.
			Assert.Equal(font, d.Add("Font", "", d.Parent(font), 1));
			d.SetValue("N", 13, -1);
			d.SetValue("Length", "7", font);
			d.Add("Info", "", -1, 0);
			// SetValue changes N in place and appends Length inside the nested Font dictionary.
			Assert.Equal("<< /Type /Page /Kids [1 0 R 2 0 R] /Res << /Font << /F1 5 0 R /Length 7 >> >> /T (a>>b) /H <4142> /N 13 /Empty << >> >>", d.To_String());
		}

		[Fact]
		public void TextStateMapsEveryCharacterToItsBytes()
		{
			// The nested "(d)" counts as text: depth rises to 2 at '(' and the first ')' only
			// lowers it to 1.
			TextState t = new TextState(Latin.GetBytes("BT [(a\\(b) -20 (\\053c(d))] TJ ET"));
			Assert.Equal("a(b+c(d)", t.To_String);
			Assert.Equal(new[] { 5, 6, 8, 16, 20, 21, 22, 23 }, t.SymbolIndexes);
			// The octal escape "\053" takes four bytes and yields '+', while "\(" takes two.
			Assert.Equal(new[] { 1, 2, 1, 4, 1, 1, 1, 1 }, t.SymbolLength);
			TextState w = new TextState("a(\\\u00e9");
			Assert.Equal("a(\\\u00e9", w.To_String);
			// Backslashes are escaped before parentheses, so the backslashes added for '(' are not
			// doubled.
			Assert.Equal("a\\(\\\\\u00e9", Latin.GetString(w.Original_Text));
		}

		[Fact]
		public void FiltersRoundTripInEitherOrder()
		{
			Filter f = new Filter();
			// The 'é' checks a byte above 127, and the 5000 repeated bytes give the compressors a
			// longer input.
			byte[] data = Latin.GetBytes("BT (Some text \u00e9) Tj ET\r\n" + new string('x', 5000));
			byte[] hex = f.CompressStream(data, "/ASCIIHexDecode");
			// ASCIIHex output starts with the hex of "BT".
			Assert.Equal("4254", Latin.GetString(hex, 0, 4));
			Assert.Equal(data, f.DecompressStream(hex, "/ASCIIHexDecode"));
			byte[] both = f.CompressStream(data, "[/ASCIIHexDecode /FlateDecode]");
			Assert.Equal(data, f.DecompressStream(both, "[/ASCIIHexDecode /FlateDecode]"));
			Assert.Equal(data, f.FlateDecode(f.FlateEncode(data)));
			Assert.Empty(f.FlateDecode(f.FlateEncode(new byte[0])));
			Assert.Equal(new byte[] { 0x1F, 0xA0 }, f.ASCIIHexDecode(Latin.GetBytes("1fA0")));
			// Whitespace is skipped, '>' ends the data, and the odd final digit "A" is read as A0.
			Assert.Equal(new byte[] { 0x1F, 0xA0 }, f.ASCIIHexDecode(Latin.GetBytes("1f\nA>")));
		}

		[Fact]
		public void PresetFilesReadWhatWasWritten()
		{
			string file = Path.Combine(Path.GetDirectoryName(PdfMaker.Save(new byte[0])), "preset.txt");
			PresetFile p = new PresetFile();
			// Quotes, a backslash and an accented letter check escaping and the Windows-1252 round
			// trip.
			p.FindWhat = new[] { "say \"hi\"", "C:\\dir", "caf\u00e9" };
			p.ReplaceWith = new[] { "x", "", "\\\"" };
			Assert.True(p.WriteFile(file));
			Assert.Contains("\"say \\\"hi\\\"\" -> \"x\"", File.ReadAllLines(file, Latin));
			PresetFile q = new PresetFile();
			// ReadFile returns the number of pairs read, and -1 for a missing file.
			Assert.Equal(3, q.ReadFile(file));
			Assert.Equal(p.FindWhat, q.FindWhat);
			Assert.Equal(p.ReplaceWith, q.ReplaceWith);
			Assert.Equal(-1, q.ReadFile(file + ".missing"));
			p.ReplaceWith = new string[0];
			// WriteFile fails when ReplaceWith has no entries while FindWhat has three.
			Assert.False(p.WriteFile(file));
		}

		[Fact]
		public void ReplaceMethodsReplaceOnlyInsideStrings()
		{
			ReplaceMethods r = new ReplaceMethods();
			MemoryStream result = new MemoryStream();
			// Only the "ab" inside the parentheses is replaced; both outside stay.
			Assert.Equal(1, r.ReplaceText(Data("ab (xab) ab"), Data("ab"), Data("cd"), result));
			Assert.Equal("ab (xcd) ab", Latin.GetString(result.ToArray()));
			byte[] buffer = new byte[7];
			Assert.Equal(2, r.ReplaceText(Latin.GetBytes("(abc abc)"), Latin.GetBytes("abc"), Latin.GetBytes("x"), buffer));
			Assert.Equal("(x  x )", Latin.GetString(buffer));
			MemoryStream corner = new MemoryStream();
			// Only the string shown at 10,10 lies inside the rectangle from 0,0 to 100,100, so
			// only it changes.
			r.ReplaceText_InCorner(Data("BT 1 0 0 1 10 10 Tm (ab) Tj 1 0 0 1 500 500 Tm (ab) Tj ET"), Data("ab"), Data("cd"), corner, 0, 0, 100, 100);
			Assert.Equal("BT 1 0 0 1 10 10 Tm (cd) Tj 1 0 0 1 500 500 Tm (ab) Tj ET", Latin.GetString(corner.ToArray()));
			System.Globalization.CultureInfo culture = System.Threading.Thread.CurrentThread.CurrentCulture;
			// Under de-DE the decimal separator is ',', so "99.5" must still parse as 99.5 for it
			// to count as inside.
			System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo("de-DE");
			try
			{
				corner = new MemoryStream();
				r.ReplaceText_InCorner(Data("BT 1 0 0 1 99.5 10 Tm (ab) Tj 1 0 0 1 -5 10 Tm (ab) Tj ET"), Data("ab"), Data("cd"), corner, 0, 0, 100, 100);
				Assert.Equal("BT 1 0 0 1 99.5 10 Tm (cd) Tj 1 0 0 1 -5 10 Tm (ab) Tj ET", Latin.GetString(corner.ToArray()));
			}
			finally
			{
				// The culture is restored in finally so a failing assertion does not leave later
				// tests running under de-DE.
				System.Threading.Thread.CurrentThread.CurrentCulture = culture;
			}
		}

		[Fact]
		public void MachineSerialAndDrivesComeFromThisMachine()
		{
			HDDInfo h = new HDDInfo();
			// These assertions depend on the machine running the tests.
			string serial = h.GetHDDSerialNumber("/");
			Assert.NotEqual("", serial);
			Assert.Equal(serial, h.GetHDDSerialNumber("C"));
			h.GetHDDInfo();
			Assert.NotEmpty(h.hdCollection);
			Assert.NotNull(((HardDrive)h.hdCollection[0]).SerialNo);
		}

		[Fact]
		public void GlyphsFollowTheFontEncoding()
		{
			// Under /WinAnsiEncoding code 0x80 is the euro sign.
			Assert.Equal("\u20ac", new PDFFont("F1", "/WinAnsiEncoding").ConvertGliph2String(0x80));
			Assert.Equal("\u0080", new PDFFont("F1", "/MacRomanEncoding").ConvertGliph2String(0x80));
		}
	}
}
