/*
 * Stamps a fixed line of text onto PDF pages. CreateBugaga adds three new objects to a
 * PDFDocument, once per document: a content stream that draws the text, an Arial font descriptor,
 * and a TrueType font that points at the descriptor, each tagged with a PDFMagusInfo entry.
 * DoBugagaFont registers that font under the resource name PDFMAGUS001, which the stream's Tf
 * operator uses. DoBugagaText appends the stream's reference to a page's Contents. Pages and
 * resource objects are changed on copies that are stored back into PDFFile.Objects.
 */
using System;
using System.Text;

namespace VelneLia
{
	public class Bugaga
	{
		private TextMethods MyTextMisc;

		public Bugaga()
		{
			this.MyTextMisc = new TextMethods();
		}

		/// <summary>
		/// Builds the content stream. The graphics state is saved and restored around one text
		/// block, drawn in dark gray at 48 points with font PDFMAGUS001. The Tm matrix rotates by
		/// 45 degrees (0.7071 is the cosine and sine of 45) and puts the origin at 170,290. Message
		/// is placed between the parentheses of a literal string as given.
		/// </summary>
		public PDFObject GetBugagaTextObject(string Message, int ObjectNumber)
		{
			PDFObject O = new PDFObject();
			string RawData;

			RawData = 
				"q\r" +
				"BT\r" +
				"0.299 Tc 0 Tw 100 Tz 0 TL\r"  +
				"0.1 0.1 0.1 rg\r"  +
				"0.1 0.1 0.1 RG\r"  +
				"0 Tr\r" +
				"/PDFMAGUS001 48 Tf\r"  +
				"0.7071 0.7071 -0.7071 0.7071 170 290 Tm\r"  +
				"(" + Message + ") Tj\r" +
				"\r" +
				"ET\r" +
				"Q";
			O.GenerationNumber = 0;
			O.ObjectNumber = ObjectNumber;

			// Length is the ASCII byte count of the uncompressed stream. The PDFMagusInfo /Text
			// marker is what CreateBugaga searches for later.
			byte[] RawDataArray = Encoding.ASCII.GetBytes(RawData);

			O.DecompressedStream = RawDataArray;
			string a = Convert.ToString(RawDataArray.Length);
			O.DictionaryValue.Add("Length", a, -1, 1);
			O.DictionaryValue.Add("PDFMagusInfo", "/Text", -1, 1);

			return O;
		}

		/// <summary>
		/// FontDescriptorID is an indirect reference such as "43 0 R". Name must match the
		/// PDFMAGUS001 key used by the text stream and DoBugagaFont. Widths covers codes FirstChar
		/// 32 to LastChar 255.
		/// </summary>
		public Dictionary Bugaga_Font(string FontDescriptorID)
		{
			Dictionary D = new Dictionary();

			D.Add("Type", "/Font", -1, 1);
			D.Add("Subtype", "/TrueType", -1, 1);
			D.Add("BaseFont", "/Arial", -1, 1);
			D.Add("Name", "/PDFMAGUS001", -1, 1);
			D.Add("Encoding", "/WinAnsiEncoding", -1, 1);
			D.Add("FirstChar", "32", -1, 1);
			D.Add("LastChar", "255", -1, 1);
			D.Add("Widths", "[ 278 278 355 556 556 889 667 190 333 333 389 584 278 333 278 278 556 556 556 556 556 556 556 556 556 556 278 278 584 584 584 556 1015 667 667 722 722 667 610 778 722 278 500 667 556 832 722 778 667 778 722 667 610 722 667 944 667 667 610 278 278 278 469 556 333 556 556 500 556 556 278 556 556 222 222 500 222 832 556 556 556 556 333 500 278 556 500 722 500 500 500 334 260 334 584 750 556 750 222 556 333 1000 556 556 333 1000 667 333 1000 750 610 750 750 222 222 333 333 350 556 1000 333 1000 500 333 944 750 500 667 278 333 556 556 556 556 260 556 333 736 370 556 584 333 736 552 400 549 333 333 333 576 537 278 333 333 365 556 834 834 834 610 667 667 667 667 667 667 1000 722 667 667 667 667 278 278 278 278 722 722 778 778 778 778 778 584 778 722 722 722 722 667 667 610 556 556 556 556 556 556 889 500 556 556 556 556 278 278 278 278 556 556 556 556 556 556 556 549 610 556 556 556 556 500 556 500 ]", -1, 1);

			D.Add("FontDescriptor", FontDescriptorID, -1, 1);
			D.Add("PDFMagusInfo", "/Font", -1, 1);
			return D;
		}

		public Dictionary Bugaga_FontDescriptor()
		{
			Dictionary D = new Dictionary();

			D.Add("Type", "/FontDescriptor", -1, 1);
			D.Add("FontName", "/Arial", -1, 1);
			D.Add("Flags", "32", -1, 1);
			D.Add("FontBBox", "[-250 -144 2664 864]", -1, 1);
			D.Add("Ascent", "864", -1, 1);
			D.Add("Descent", "-144", -1, 1);
			D.Add("CapHeight", "864", -1, 1);
			D.Add("AvgWidth", "432", -1, 1);
			D.Add("MaxWidth", "2664", -1, 1);
			D.Add("MissingWidth", "2664", -1, 1);
			D.Add("StemV", "78", -1, 1);
			D.Add("ItalicAngle", "0", -1, 1);
			D.Add("PDFMagusInfo", "/FontDescriptor", -1, 1);
			return D;
		}

		/// <summary>
		/// If any object already carries PDFMagusInfo /Text, compared case-insensitively, its
		/// number is returned and nothing is added.
		/// </summary>
		public int CreateBugaga(PDFDocument PDFFile)
		{
			int ObjectIndex = PDFFile.FindObjectByDictionaryPair("PDFMagusInfo", "/Text");
			
			if(ObjectIndex != -1)
			{
				return PDFFile.Objects[ObjectIndex].ObjectNumber;
			}

			// Three consecutive numbers follow the highest parsed one. For example,
			// MaxObjectNumber 41 gives text 42, descriptor 43 and font 44, whose FontDescriptor is
			// "43 0 R". Only the text number is returned; the font's number is that value plus
			// two.
			int LatestObjectNumber = PDFFile.MaxObjectNumber + 1;

			PDFObject Text = GetBugagaTextObject("WelveFen.example", LatestObjectNumber);
			PDFFile.AddObject(Text);

			PDFObject FontDescriptor = new PDFObject();
			FontDescriptor.ObjectNumber = LatestObjectNumber + 1;
			FontDescriptor.GenerationNumber = 0;
			FontDescriptor.DictionaryValue = Bugaga_FontDescriptor();
			PDFFile.AddObject(FontDescriptor);

			PDFObject FontObject = new PDFObject();
			FontObject.ObjectNumber = LatestObjectNumber + 2;
			FontObject.GenerationNumber = 0;
			int t = FontDescriptor.ObjectNumber;
			FontObject.DictionaryValue = Bugaga_Font(Convert.ToString(t) + " 0 R");
			PDFFile.AddObject(FontObject);

			return LatestObjectNumber;
		}

		public bool DoBugagaFont(string PageID, PDFDocument PDFFile, string BugagaFontRef)
		{
			//Add Font

			//From Page to Resources
			

			int PageIndex = PDFFile.GetObjectIndex(PageID);
			if(PageIndex == -1) return false;
			int ResourceIndex = PDFFile.GetObjectIndex(PageIndex, "Resources/Font");
			if(ResourceIndex == -1) return false;
			int FontIndex = PDFFile.Objects[ResourceIndex].DictionaryValue.IndexOf("Font");
			if(FontIndex == -1) return false;
			// Level receives Parent(FontIndex) and is the level searched for an existing
			// PDFMAGUS001. Parent receives Level(FontIndex), and the new entry goes one level
			// below it, under FontIndex.
			int Level = PDFFile.Objects[ResourceIndex].DictionaryValue.Parent(FontIndex);
			int Parent = PDFFile.Objects[ResourceIndex].DictionaryValue.Level(FontIndex);
			//A Font entry that refers to a font dictionary: add to that dictionary, which holds fonts only, so no PDFMagusInfo there
			string FontDictionary = PDFFile.Objects[ResourceIndex].DictionaryValue.Value(FontIndex);
			if(this.MyTextMisc.isObjectIdentifier(FontDictionary))
			{
				ResourceIndex = PDFFile.GetObjectIndex(FontDictionary);
				if(ResourceIndex == -1) return false;
				FontIndex = Level = Parent = -1;
			}

			if(PDFFile.Objects[ResourceIndex].DictionaryValue.IndexOf("PDFMAGUS001", Level) == -1)
			{
				// The object is copied, changed and stored back in the same slot. When Font is
				// inline, the copy also gets a top-level PDFMagusInfo /Page marker.
				PDFObject D = new PDFObject(PDFFile.Objects[ResourceIndex]);
				D.DictionaryValue.Add("PDFMAGUS001", BugagaFontRef, FontIndex, Parent + 1);
				if(FontIndex != -1) D.DictionaryValue.Add("PDFMagusInfo", "/Page", -1, 0);
				PDFFile.Objects[ResourceIndex] = D;
			}

			return true;
		}

		/// <summary>
		/// Appends BugagaTextID, e.g. "42 0 R", to the page's Contents, which ParseArray turns into
		/// a list. Matching is by exact string, so an ID already present leaves the page as it is.
		/// </summary>
		public bool DoBugagaText(string PageID, PDFDocument PDFFile, string BugagaTextID)
		{
			int PageIndex = PDFFile.GetObjectIndex(PageID);
			if(PageIndex == -1) return false;
			string ContentsValue = PDFFile.Objects[PageIndex].DictionaryValue.ValueOf("Contents", -1);
			if(ContentsValue == "") return false;

			string[] Contents = new string[0];
			Contents = this.MyTextMisc.ParseArray(ContentsValue);

			if(Array.IndexOf(Contents, BugagaTextID) == -1)
			{
				Array.Resize(ref Contents, Contents.Length + 1);
				Contents[Contents.Length - 1] = BugagaTextID;
				ContentsValue = this.MyTextMisc.ArrayToString(Contents);

				PDFObject O = new PDFObject(PDFFile.Objects[PageIndex]);

				// Any PDFMagusInfo entry on the page returns true without touching Contents. That
				// includes the one DoBugagaFont adds when the fonts sit inline in the page's own
				// Resources, so in that case this must run before DoBugagaFont.
				string A = O.DictionaryValue.ValueOf("PDFMagusInfo", -1);

				if(A != "")
				{
					return true;
				}

				O.DictionaryValue.SetValue("Contents", ContentsValue, -1);
				O.DictionaryValue.Add("PDFMagusInfo", "/Page", -1, 1);

				PDFFile.Objects[PageIndex] = O;
			}			

			return true;
		
		}
	}
}
