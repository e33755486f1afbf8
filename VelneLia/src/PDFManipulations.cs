/*
 * Opens a PDF through PDFDocument, replaces text inside the content streams of its pages and saves
 * the result through an incremental update. ReplaceText finds the trailer's Root and flattens its
 * Pages tree with GetListOfPages. For each selected page, ReplaceTextInPage counts matches with
 * FindTextInStream and rewrites them with ReplaceTextInStream, which patches raw bytes through
 * ReplaceEntry. Pages that change are recorded in ModifiedPages, which ApplyBugagaForPages reads
 * later. ApplyChanges writes through the document, first copying it to a new file when one is
 * named. Private helpers build digit strings from the assembly file, a disk serial and input text.
 */
using System;

namespace VelneLia
{
	public class PDFManipulations : IDisposable
	{
		/// <summary>
		/// Parsed PDF that every method reads and edits in place; it is disposed together with this
		/// object.
		/// </summary>
		public PDFDocument Document;
		
		/// <summary>
		/// Number of replacements made by the latest ReplaceTextInStream call; that call resets it
		/// to zero at its start.
		/// </summary>
		public int ReplaceTextInStream_Count;
		/// <summary>
		/// 1-based numbers of the pages changed by ReplaceText, without duplicates, in the order
		/// they first changed; it keeps its entries across calls.
		/// </summary>
		public int[] ModifiedPages;
		
		private TextMethods MyTextMisc;
		
		private bool BugagaPass;
		
		public PDFManipulations(string FileName_, string LicenseKey)
		{
			ReplaceTextInStream_Count = 0;
			// Starts empty so that ReplaceText can grow it one page at a time.
			this.ModifiedPages = new int[0];
			MyTextMisc = new TextMethods();
			Document = new PDFDocument(FileName_);
		}
		
		/// <summary>
		/// Returns the index in Document.Objects of the first object, in array order, whose stream
		/// text as built by TextState contains FindWhat, or -1 if none does; objects with
		/// StreamLocation -1 or an empty stream are skipped.
		/// </summary>
		public int FindObjectByText(string FindWhat, bool CaseSensitive)
		{
			string _text;
			byte[] _stream;
			
			for (int _i = 0; _i < Document.Objects.Length; _i++) {
				if (Document.Objects[_i].StreamLocation != -1) {
					string _streamname = Document.Objects[_i].ObjectIdentifier();
					_stream = Document.GetStream(_streamname);
					if (_stream.Length > 0) {
						_text = new TextState(_stream).To_String;
						if (CaseSensitive) {
							if (_text.IndexOf(FindWhat, StringComparison.Ordinal) != -1) {
								// Found it!
								return _i;
							}
						} else {
							if (_text.IndexOf(FindWhat, StringComparison.OrdinalIgnoreCase) != -1) {
								// Found it!
								return _i;
							}
						}
					}
				}
			}
			
			return -1;
		}
		
		/// <summary>
		/// Counts non-overlapping matches of FindWhat in the parsed text, moving the search start
		/// past each match; for example, "aa" in "aaaa" is found at 0 and then at 2, so the result
		/// is 2 and not 3.
		/// </summary>
		public int FindTextInStream(byte[] FindWhere, string FindWhat, bool CaseSensitive)
		{
			int _position, _n = 0;
			TextState _FindWhere = new TextState(FindWhere);
			_FindWhere.Parse();
			_position = 0;
			for (;;) {
				if (CaseSensitive) {
					_position = _FindWhere.To_String.IndexOf(FindWhat, _position, StringComparison.Ordinal);
				} else {
					_position = _FindWhere.To_String.IndexOf(FindWhat, _position, StringComparison.OrdinalIgnoreCase);
				}
				if (_position == -1) {
					break;
				} else {
					_position = FindWhat.Length + _position;
					_n++;
				}
				
				if ((_position >= _FindWhere.To_String.Length) || (_position == -1)) {
					break;
				}
			}
			
			return _n;
		}
		
		/// <summary>
		/// Replaces every match in the parsed text and returns the edited raw bytes, storing the
		/// number of matches in ReplaceTextInStream_Count; the next search starts ReplaceWith's
		/// text length past the current match.
		/// </summary>
		public byte[] ReplaceTextInStream(byte[] FindWhere, string FindWhat, string ReplaceWith, bool CaseSensitive)
		{
			ReplaceTextInStream_Count = 0;
			int _position;
			TextState _FindWhere = new TextState(FindWhere);
			// ReplaceWith becomes a TextState so that its Original_Text bytes can be copied into
			// the stream.
			TextState _ReplaceWith = new TextState(ReplaceWith);
			
			_position = 0;
			for (;;) {
				if (CaseSensitive) {
					_position = _FindWhere.To_String.IndexOf(FindWhat, _position, StringComparison.Ordinal);
				} else {
					_position = _FindWhere.To_String.IndexOf(FindWhat, _position, StringComparison.OrdinalIgnoreCase);
				}
				if (_position == -1) {
					break;
				}
				ReplaceEntry(_FindWhere, _position, FindWhat.Length, _ReplaceWith);
				_position = _ReplaceWith.To_String.Length + _position;
				// Re-parsing is needed because ReplaceEntry may insert bytes, which moves the
				// SymbolIndexes of all later text.
				_FindWhere.Parse();
				
				this.ReplaceTextInStream_Count++;
				
				if ((_position >= _FindWhere.To_String.Length) || (_position == -1)) {
					break;
				}
			}
			
			return _FindWhere.Original_Text;
		}
		
		/// <summary>
		/// Overwrites the raw bytes behind Count symbols starting at symbol Index with the
		/// replacement's raw bytes. If the replacement is longer, Original_Text grows by the
		/// difference. The tail after the last matched byte moves right, and the offsets of the gap
		/// are added to the list. If the replacement is shorter, the leftover matched bytes become
		/// spaces, so the stream never shrinks. The method returns Index plus the number of
		/// inserted bytes.
		/// </summary>
		public int ReplaceEntry(TextState FindWhereState, int Index, int Count, TextState ReplaceWithState)
		{
			int[] _FindWhere;
			int _ReplaceWith_Text_Length = ReplaceWithState.Original_Text.Length;
			_FindWhere = new int[0];
			int _FindWhere_Index = 0;
			int _i = Index;
			int _x = Index + Count;
			while (_i < _x) {
				// Per text symbol, SymbolLength gives how many raw bytes it spans and
				// SymbolIndexes gives where they start.
				int _entrylength = FindWhereState.SymbolLength[_i];
				int _entryindex = FindWhereState.SymbolIndexes[_i];
				Array.Resize<int>(ref _FindWhere, _FindWhere.Length + _entrylength);
				int _j = _entryindex;
				int _xx = _entryindex + _entrylength;
				while (_j < _xx) {
					_FindWhere[_FindWhere_Index] = _j;
					_FindWhere_Index++;
					_j++;
				}
				_i++;
			}
			
			// Example: matched bytes at offsets 10 to 12 and a 5-byte replacement give _dif 2, the
			// tail moves from 13 to 15, and offsets 10 to 14 are filled.
			if (_FindWhere_Index < _ReplaceWith_Text_Length) {
				int _dif = _ReplaceWith_Text_Length - _FindWhere_Index;
				int _old_len = FindWhereState.Original_Text.Length;
				Array.Resize<byte>(ref FindWhereState.Original_Text, _old_len + _dif);
				int _pos = (_FindWhere[_FindWhere_Index - 1] + 1);
				int _data_length = _old_len - _pos;
				byte[] _data = new byte[_data_length];
				Array.ConstrainedCopy(FindWhereState.Original_Text, _pos, _data, 0, _data_length);
				Array.ConstrainedCopy(_data, 0, FindWhereState.Original_Text, _dif + _pos, _data_length);
				Array.Resize<int>(ref _FindWhere, _FindWhere.Length + _dif);
				int _j = _pos;
				int _xx = _dif + _pos;
				// Adds the offsets _pos to _pos+_dif-1 so that the fill loop below writes the
				// extra replacement bytes into the gap.
				for (;;) {
					_FindWhere[_FindWhere_Index] = _j;
					_FindWhere_Index++;
					_j++;
					if (_j >= _xx) {
						break;
					}
				}
				Index = _dif + Index;
			}
			
			for (int _n = 0; _n < _FindWhere_Index; _n++) {
				int _index = _FindWhere[_n];
				byte[] _with = ReplaceWithState.Original_Text;
				// Fills the rest of the match with spaces (32) once the replacement bytes run out.
				if (_n >= _with.Length) {
					FindWhereState.Original_Text[_index] = 32;
				} else {
					FindWhereState.Original_Text[_index] = _with[_n];
				}
			}
			
			return Index;
		}
		
		/// <summary>
		/// Replaces each FindWhat[k] with ReplaceWith[k] on the pages of the document's page tree,
		/// or only on the 1-based pages in CustomPages when it is not empty, and returns the total
		/// number of replacements. Error codes: -1 means no search strings, -2 no trailer, -3 an
		/// empty trailer dictionary, -4 no Root object.
		/// </summary>
		public int ReplaceText(string[] FindWhat, string[] ReplaceWith, bool AsFullText, int Corner, int[] CustomPages, bool CaseSensitive)
		{
			if (FindWhat.Length == 0) {
				return -1;
			}
			
			PDFTrailer[] Trailer_ = Document.Trailer;
			if (Trailer_.Length == 0) {
				return -2;
			}
			Dictionary Dictionary = Trailer_[0].Dictionary;
			if (Dictionary.Count < 1) {
				return -3;
			}
			int _i = Document.GetObjectIndex(Dictionary.ValueOf("Root", -1));
			if (_i == -1) {
				return -4;
			}
			string _root_pages = Document.Objects[_i].DictionaryValue.ValueOf("Pages", -1);
			// Pages appear in tree order, so page k is at index k-1.
			string[] _pages = GetListOfPages(_root_pages);
			int _replaces = 0;
			int _pagenumber = 1;
			while (_pagenumber <= _pages.Length) {
				bool _selected = (CustomPages.Length == 0) || (Array.IndexOf<int>(CustomPages, _pagenumber) != -1);
				if (_selected) {
					int _current_replaced = this.ReplaceTextInPage(_pages[_pagenumber - 1], FindWhat, ReplaceWith, AsFullText, Corner, CaseSensitive);
					// Only positive results are added, so error codes from ReplaceTextInPage never
					// reduce the total.
					if (_current_replaced > 0) {
						if (Array.IndexOf<int>(this.ModifiedPages, _pagenumber) == -1) {
							Array.Resize<int>(ref ModifiedPages, ModifiedPages.Length + 1);
							this.ModifiedPages[this.ModifiedPages.Length - 1] = _pagenumber;
						}
						_replaces = _current_replaced + _replaces;
					}
				}
				_pagenumber++;
			}
			return _replaces;
		}
		
		/// <summary>
		/// Builds one PDFFont per entry of the page's font dictionary, pairing the entry's Item
		/// with the Encoding found by resolving the entry's Value.
		/// </summary>
		public PDFFont[] GetFontsInPage(int PageObjectIndex)
		{
			int _i;
			Dictionary _resource = GetFontNamesInPage(PageObjectIndex);
			PDFFont[] _res;
			int _resource_count = _resource.Count;
			_res = new PDFFont[_resource_count];
			for (_i = 0; _i < _resource.Count; _i++) {
				string key = _resource.Value(_i);
				string _encoding;
				_encoding = Document.ValueOfRecursive(key, "Encoding");
				_res[_i] = new PDFFont(_resource.Item(_i), _encoding);
			}
			return _res;
		}
		
		/// <summary>
		/// Returns an empty Dictionary when the page has no Resources/Font or no Font key. When
		/// Font is a parent key, its nested text is parsed into a new Dictionary; otherwise the
		/// whole dictionary of the resource object is returned.
		/// </summary>
		public Dictionary GetFontNamesInPage(int PageObjectIndex)
		{
			int _resource_index = Document.GetObjectIndex(PageObjectIndex, "Resources/Font");
			if (_resource_index == -1) {
				return new Dictionary();
			}
			
			int _font_key = Document.Objects[_resource_index].DictionaryValue.IndexOf("Font");
			if (_font_key == -1) {
				return new Dictionary();
			}
			int _font_key_parent = Document.Objects[_resource_index].DictionaryValue.Parent(_font_key);
			bool _font_key_as_parent = Document.Objects[_resource_index].DictionaryValue.isParent("Font", _font_key_parent);
			if (_font_key_as_parent) {
				return new Dictionary(Document.Objects[_resource_index].DictionaryValue.To_String(_font_key));
			} else {
				return Document.Objects[_resource_index].DictionaryValue;
			}
		}
		
		/// <summary>
		/// Maps a 1-based page number to its page object reference by walking the page tree again
		/// on each call; it returns "" for numbers below 1, numbers past the last page, or a
		/// missing Root.
		/// </summary>
		public string PageIdentifier(int PageNumber)
		{
			if (PageNumber < 1) {
				return ""; // Can't be less than 1
			}
			
			PDFTrailer[] Trailer_ = Document.Trailer;
			Dictionary Dictionary = Trailer_[0].Dictionary;
			int _root_index = Document.GetObjectIndex(Dictionary.ValueOf("Root", -1));
			if (_root_index == -1) {
				return "";
			}
			string _root_pages = Document.Objects[_root_index].DictionaryValue.ValueOf("Pages", -1);
			string[] _pages = GetListOfPages(_root_pages);
			
			if (PageNumber > _pages.Length) {
				return "";
			}
			
			return _pages[PageNumber - 1];
		}
		
		/// <summary>
		/// Reads Count from the root Pages object instead of walking the tree, so it reports the
		/// number the file declares; -4 means no Root object was found.
		/// </summary>
		public int PagesCount()
		{
			PDFTrailer[] Trailer_ = Document.Trailer;
			Dictionary Dictionary = Trailer_[0].Dictionary;
			int _root_index = Document.GetObjectIndex(Dictionary.ValueOf("Root", -1));
			if (_root_index == -1) {
				return -4;
			}
			int _pages_count = Document.GetObjectIndex(Document.Objects[_root_index].DictionaryValue.ValueOf("Pages", -1));
			return System.Convert.ToInt32(Document.Objects[_pages_count].DictionaryValue.ValueOf("Count", -1));
		}
		
		/// <summary>
		/// When filename is not empty and differs from the current name, the whole data stream is
		/// copied to that file and the document is reopened on it, so the update goes into the
		/// copy. The method returns false if that file already exists; otherwise it returns the
		/// result of ApplyIncrementalUpdate.
		/// </summary>
		public bool ApplyChanges(string filename)
		{
			if ((filename != "") && (filename != Document.FileName)) {
				if (System.IO.File.Exists(filename)) {
					return false;
				}
				
				byte[] _data = new byte[(int)Document.DataStream.Length];
				Document.DataStream.Position = 0;
				
				Document.DataStream.Read(_data, 0, (int)Document.DataStream.Length);
				
				System.IO.File.WriteAllBytes(filename, _data);
				Document.DataStream.Close();
				Document.DataStream = new System.IO.FileStream(filename, System.IO.FileMode.Open);
				Document.FileName = filename;
				_data = new byte[0];
			}
			
			return Document.ApplyIncrementalUpdate(19801130);
		}
		
		public bool ApplyBugagaForPages()
		{
			int _i;
			int _x;
			
			Bugaga BugagaUtil = new Bugaga();
			// The returned number _x and the two numbers after it are used as object references
			// for every modified page.
			_x = BugagaUtil.CreateBugaga(Document);
			// Returns false at the first page that can't be resolved or processed, and pages
			// handled before it stay changed.
			for (_i = 0; _i <= this.ModifiedPages.Length - 1; _i++) {
				string _ResObj = _x + " 0 R";
				string _FontObj = ((_x + 1)) + " 0 R";
				string _TextObj = ((_x + 2)) + " 0 R";
				string _pageobj = this.PageIdentifier(ModifiedPages[_i]);
				if (_pageobj == "") {
					return false;
				}
				if (!BugagaUtil.DoBugagaText(_pageobj, this.Document, _ResObj)) {
					return false;
				}
				if (!BugagaUtil.DoBugagaFont(_pageobj, this.Document, _TextObj)) {
					return false;
				}
			}
			return true;
		}
		
		/// <summary>
		/// Runs every non-empty search string over each content stream of page PageID and returns
		/// the number of replacements, or -6 if PageID doesn't resolve. Streams whose dictionary
		/// has a PDFMagusInfo entry are skipped.
		/// </summary>
		public int ReplaceTextInPage(string PageID, string[] FindWhat, string[] ReplaceWith, bool AsFullText, int Corner, bool CaseSensitive)
		{
			int _i;
			PDFObject tmp;
			string[] _array;
			byte[] _NewContent;
			int _l;
			
			int _pageobj = Document.GetObjectIndex(PageID);
			
			if ((_pageobj == -1) || (_pageobj >= this.Document.Objects.Length)) {
				return -6;
			}
			int _returns_count = 0;
			PDFFont[] _fonts = GetFontsInPage(_pageobj);
			
			string _Contents = Document.Objects[_pageobj].DictionaryValue.ValueOf("Contents", -1);
			byte[] _Content = new byte[0];
			_array = MyTextMisc.ParseArray(_Contents);
			_l = _array.Length;
			if (_l == 0) {
				return _returns_count;
			}
			int _q;
			for (_q = 0; _q <= _array.Length - 1; _q++) {
				int _contentobj = Document.GetObjectIndex(_array[_q]);
				_NewContent = Document.GetStream(_array[_q]);
				if (Document.Objects[_contentobj].DictionaryValue.ValueOf("PDFMagusInfo", -1) != "") {
					continue;
				}
				int _cur_replaced = 0;
				if (0 >= FindWhat.Length) {
					continue;
				}
				for (_i = 0; _i < FindWhat.Length; _i++) {
					if (FindWhat[_i] == "") {
						continue;
					}
					string _tocompare;
					string _rep;
					// In full-text mode, both strings go through ReplaceNonWhiteSpaces and
					// ClearText before matching, and the normalised replacement is what gets
					// written.
					if (AsFullText) {
						_tocompare = MyTextMisc.ClearText(MyTextMisc.ReplaceNonWhiteSpaces(FindWhat[_i], ""));
						_rep = MyTextMisc.ClearText(MyTextMisc.ReplaceNonWhiteSpaces(ReplaceWith[_i], ""));
					} else {
						_tocompare = FindWhat[_i];
						_rep = ReplaceWith[_i];
					}
					// Each search string runs on the output of the previous one, so an earlier
					// replacement can create or remove later matches.
					int _count = FindTextInStream(_NewContent, _tocompare, CaseSensitive);
					if (_count > 0) {
						_NewContent = ReplaceTextInStream(_NewContent, _tocompare, _rep, CaseSensitive);
						_cur_replaced = _count + _cur_replaced;
					}
				}
				
				if (_cur_replaced > 0) {
					// The edited stream is stored in a copy of the object, with both locations set
					// to -1, Length set to -1 and Length1 set to the new size.
					tmp = new PDFObject(Document.Objects[_contentobj]);
					tmp.DecompressedStream = _NewContent;
					tmp.StartLocation = -1;
					tmp.StreamLocation = -1;
					tmp.DictionaryValue.SetValue("Length", -1, -1);
					tmp.DictionaryValue.SetValue("Length1", _NewContent.Length, -1);
					
					Document.Objects[_contentobj] = tmp;
					_returns_count = _cur_replaced + _returns_count;
				}
			}
						
			return _returns_count;
		}
		
		/// <summary>
		/// Joins entries 0 to flag of these values: the assembly file's last write time, its size,
		/// its path, and the serial of the disk named by the path's first character. The bytes are
		/// shuffled by MixString and each byte is written as its decimal value. The result is
		/// folded by CompressCode to (flag*4)-3 digits, for example 9 for flag 3, and "991" is put
		/// in front.
		/// </summary>
		private string GSI(int flag)
		{
			string[] _Info = new string[6];
			
			string _ExePath = System.Reflection.Assembly.GetAssembly(this.GetType()).Location;
			
			System.IO.FileInfo _Fi = new System.IO.FileInfo(_ExePath);
			
			_Info[0] = System.Convert.ToString(_Fi.LastWriteTime);
			_Info[1] = System.Convert.ToString(_Fi.Length);
			_Info[2] = _ExePath;
			HDDInfo TempHDD = new HDDInfo();
			_Info[3] = TempHDD.GetHDDSerialNumber(System.Convert.ToString(_Info[2][0]));
			
			string _res = "";
			for (int ii = 0; ii <= flag; ii++) {
				_res = _res + _Info[ii];
			}
			
			byte[] _res2 = MixString(System.Text.Encoding.ASCII.GetBytes(_res));
			
			int _res2_length = _res2.Length;
			
			string _res3 = "";
			
			int _qq;
			for (_qq = 0; _qq < _res2_length; _qq++) {
				int _char = _res2[_qq];
				_res3 = _res3 + System.Convert.ToString(_char);
			}
			
			return "991" + System.Text.Encoding.ASCII.GetString(this.CompressCode(System.Text.Encoding.ASCII.GetBytes(_res3), (flag * 4) - 3));
		}
		
		/// <summary>
		/// Shuffles c in place: each position i swaps with (c[i]+i) mod length, using the value
		/// before the swap. Example: for length 5 and c[0]=7, positions 0 and 2 swap.
		/// </summary>
		private byte[] MixString(byte[] c)
		{
			int i;
			int j;
			int _length = c.Length;
			for (i = 0; i < _length; i++) {
				int _temp = c[i];
				
				j = _temp + i;
				for (;;) {
					while (j >= _length) {
						j = j - _length;
						if (j < _length) {
							break;
						}
					}
					
					c[i] = c[j];
					c[j] = (byte)_temp;
					break;
				}
			}
			return c;
		}
		
		/// <summary>
		/// Treats the bytes as ASCII digits. Each round, the digit at i is added to the digit at
		/// (digit+i) mod length, sums above 9 lose 9, and the partner digit is removed. Each round
		/// shortens the array by one until its length is at most OutPutLength, and the caller's
		/// array is changed by the first round. Example: "123" with output length 2 gives "33".
		/// </summary>
		private byte[] CompressCode(byte[] a, int OutPutLength)
		{
			byte[] c = a;
			int b;
			int _length = a.Length;
			int i = 0;
			
			do {
				int _current = System.Convert.ToInt32(c[i]) - 48;
				b = _current + i;
				while (b >= _length) {
					b = (b - _length);
					if (b < _length) {
						break;
					}
				}
				
				int _toaddnum = _current + System.Convert.ToInt32(c[b]) - 48;
				
				if (_toaddnum > 9) {
					_toaddnum = _toaddnum - 9;
				}
				
				c[i] = (byte)(_toaddnum + 48);
				
				if (b < c.Length - 1) {
					int index;
					for (index = b; index < c.Length - 1; index++) {
						int k = index + 1;
						c[index] = c[k];
					}
				}
				
				_length = c.Length - 1;
				Array.Resize<byte>(ref c, _length);
				i++;
				if (i >= _length) {
					i = 0;
				}
			} while (_length > OutPutLength);
			return c;
		}
		
		/// <summary>
		/// Adds 7 to each digit of a and keeps the last digit of the sum, since criptArray is
		/// called with max2 0 and only cArr[0] is used. The result is then folded to 12 digits.
		/// Example: "12-3" gives "890", which has fewer than 12 digits, so "" is returned; a
		/// character other than a digit or '-' also leads to "".
		/// </summary>
		private string F123(string a)
		{
			int i;
			string ig;
			int[] cArr;
			
			int count;
			int[] kArr;
			int[] xArr;
			
			xArr = new int[20];
			cArr = new int[20];
			kArr = new int[20];
			
			cArr[1 - 1] = 7;
			cArr[2 - 1] = 1;
			cArr[3 - 1] = 3;
			
			cArr[3] = 0;
			
			count = fromTextToArray(a, xArr);
			
			criptArray(xArr, count, cArr, 0, kArr, 9);
			
			ig = "";
			
			for (i = 1; i <= count; i++) {
				ig = ig + System.Convert.ToString(kArr[i]);
			}
			
			if (ig.Length < 12) {
				return "";
			} else {
				return System.Text.Encoding.ASCII.GetString(this.CompressCode(System.Text.Encoding.ASCII.GetBytes(ig), 12));
			}
		}
		
		/// <summary>
		/// Stores the digits of a from index 1 of cArr, leaving index 0 unused, and skips '-'. It
		/// returns the digit count, or -1 at the first other character.
		/// </summary>
		private int fromTextToArray(string a, int[] cArr)
		{
			int i;
			int j = 0;
			
			for (i = 0; i < a.Length; i++) {
				char ba = System.Convert.ToChar(a[i]);
				int _number = System.Convert.ToInt32(ba);
				if ((_number >= 48) && (_number <= 57)) {
					j = j + 1;
					cArr[j] = _number - 48;
				} else if (_number == 45) {
					continue;
				} else {
					return -1;
				}
			}
			
			return j;
		}
		
		/// <summary>
		/// Sets arr3[i] = arr1[i] + arr2[j] for i from 1 to max1, with j cycling from 0 to max2.
		/// Sums above MaxValue wrap by MaxValue+1, so with 9, 8+7=15 becomes 5.
		/// </summary>
		private void criptArray(int[] arr1, int max1, int[] arr2, int max2, int[] arr3, int MaxValue)
		{
			int j = 0;
			for (int i = 1; i <= max1; i++) {
				arr3[i] = arr1[i] + arr2[j];
				int _value = arr3[i];
				if (_value > MaxValue) {
					arr3[i] = (_value - MaxValue - 1);
				}
				
				j++;
				if (j > max2) {
					j = 0;
				}
			}
		}
		
		private string[] GetListOfPages(string ObjectID)
		{
			return GetListOfPages(ObjectID, new System.Collections.Generic.List<int>());
		}
		
		/// <summary>
		/// Walks a Pages node's Kids depth first. /Page kids are appended as given, /Pages kids are
		/// expanded in place, and other types or unresolved kids are dropped. VisitedNodes holds
		/// only Pages nodes, so a Kids cycle ends, but a leaf page listed twice appears twice.
		/// </summary>
		private string[] GetListOfPages(string ObjectID, System.Collections.Generic.List<int> VisitedNodes)
		{
			string[] res = null;
			string[] _kids;
			string[] _kidpages;
			int _count, _kidpagescount;
			string _type;
			int _kidsindex;
			
			int _kid_obj_index = Document.GetObjectIndex(ObjectID);
			if ((_kid_obj_index == -1) || VisitedNodes.Contains(_kid_obj_index)) {
				return new string[0];
			}
			VisitedNodes.Add(_kid_obj_index);
			res = new string[0];
			string _pages = Document.Objects[_kid_obj_index].DictionaryValue.ValueOf("Kids", -1);
			_kids = MyTextMisc.ParseArray(_pages);
			for (int i = 0; i < _kids.Length; i++) {
				_kidsindex = Document.GetObjectIndex(_kids[i]);
				if (_kidsindex == -1) {
					continue;
				}
				_type = Document.Objects[_kidsindex].DictionaryValue.ValueOf("Type", -1);
				switch (_type) {
					case "/Page":
						Array.Resize<string>(ref res, res.Length + 1);
						res[res.Length - 1] = _kids[i];
						break;
					case "/Pages":
						_kidpages = GetListOfPages(_kids[i], VisitedNodes);
						_kidpagescount = _kidpages.Length;
						if (_kidpagescount > 0) {
							_count = res.Length;
							Array.Resize<string>(ref res, _kidpagescount + _count);
							Array.ConstrainedCopy(_kidpages, 0, res, _count, _kidpages.Length);
						}
						break;
				}
			}
			return res;
		}
		
	#region IDisposable Support
		/// <summary>
		/// Only the managed Document is released; when disposing is false, nothing is done.
		/// </summary>
		protected virtual void Dispose(bool disposing)
		{
			if (disposing) {
				((IDisposable)this.Document).Dispose();
			}
		}

		public void Dispose()
		{
			this.Dispose(true);
			GC.SuppressFinalize(this);
		}
	#endregion
	}
}
