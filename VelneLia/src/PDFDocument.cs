/*
 * Reads a PDF file's header, cross-reference sections and trailers into an in-memory object list,
 * answers lookups over it, and appends changes as an incremental update. Parse must run first.
 * DoTrailer collects the trailers newest first by following Prev offsets, and each cross-reference
 * entry not yet seen becomes a PDFObject, so the newest revision of each object wins. Objects
 * added through AddObject are marked non-original. ApplyIncrementalUpdate writes only those
 * objects, then a cross-reference section and a trailer, after the current end of DataStream.
 */
using System;
using System.IO;
using System.Globalization;
using System.Text;

namespace VelneLia
{
	public class PDFDocument:IDisposable
	{	
		public bool isLoaded;
		public bool isParsed;
		public float Version;
		public string FileName;
		public Stream DataStream;
		public PDFObject[] Objects;
		public PDFTrailer[] Trailer;
		public int MaxObjectNumber;

		TextMethods MyTextMisc;

		private const int MAX_HEADER_SIZE = 200;
		
		/// <summary>
		/// Opens an existing file with read-write access, which ApplyIncrementalUpdate needs in
		/// order to append. A missing file leaves isLoaded false and the empty MemoryStream from
		/// SetDefault.
		/// </summary>
		public PDFDocument(string FileName_)
		{
			MyTextMisc = new TextMethods();
			this.SetDefault();
			
			if(File.Exists(FileName_))
			{				
				try
				{
					this.DataStream = new FileStream(FileName_, FileMode.Open);
				}
				finally
				{
					this.isLoaded = true;
					this.FileName = FileName_;
				}
			}						
		}

        public PDFDocument()
        {
            this.SetDefault();
            this.MyTextMisc = new TextMethods();
        }
		
		private void CleanUp()
		{
			DataStream.Close();

			SetDefault();
		}

		/// <summary>
		/// Resets to an unparsed document backed by an empty MemoryStream. CleanUp calls this after
		/// closing the old stream.
		/// </summary>
		public void SetDefault()
		{
			isLoaded = false;
			isParsed = false;
			Version = 0.0f;
			FileName = "";
			MaxObjectNumber = 0;
			DataStream = 	new MemoryStream();
			Objects = new PDFObject[0];
			Trailer = new PDFTrailer[0];
		}

		public void Parse()
		{
			byte[] TempArray = new byte[MAX_HEADER_SIZE];

			int Index1, Index2;

			int i, j;

			isParsed = false;
			Objects= new PDFObject[0];
			Trailer = new PDFTrailer[0];

			// The version is read from the first MAX_HEADER_SIZE bytes, so shorter files are
			// rejected.
			if(DataStream.Length < MAX_HEADER_SIZE)
				return;

			DataStream.Position = 0;
			DataStream.Read(TempArray, 0, MAX_HEADER_SIZE);
				
			if(MyTextMisc.CompareEntry(DataStream, "%PDF-", 0) == false)
			{
				return;
			}
			
			// Example: for "%PDF-1.7\n", with the first whitespace at 8, the three bytes from 5
			// give "1.7". InvariantCulture keeps the dot as the decimal separator in every locale.
			Index1 = 4; //position of '-' in %PDF-
			Index2 = MyTextMisc.FindWhiteSpace(DataStream, Index1)[0];

			if(Index2 == -1) return;

			Version = Convert.ToSingle(Encoding.ASCII.GetString(TempArray, Index1 + 1, Index2 - Index1 - 1), CultureInfo.InvariantCulture);

			if(DoTrailer() == false)
			{
				return;
			}

			
			CrossReference cXREF;
			int ObjectListIndex = 0;
			// Trailer[0] is the newest section, so skipping numbers already present keeps the
			// latest definition of each object. Free entries still take a slot as a blank
			// PDFObject. Everything read here is marked original, so the update never rewrites it.
			for(i = 0; i <= Trailer.Length - 1; i++)
			{
				for(j = 0; j <= Trailer[i].XREF.Count - 1; j++)
				{
					cXREF = Trailer[i].XREF;
					
					if(isObjectExist(cXREF.ObjectNumber[j], cXREF.GenerationNumber[j]) == false)
					{
					
						Array.Resize(ref Objects, Objects.Length + 1);
						
						cXREF = Trailer[i].XREF;
						if(cXREF.inUse[j] == true)
						{
							int ObjectLocation = cXREF.ObjectPosition[j];

							Objects[ObjectListIndex] = new PDFObject(DataStream, ObjectLocation, cXREF.ObjectNumber[j], cXREF.GenerationNumber[j]);
							Objects[ObjectListIndex].isOriginal = true;
						}
						else
						{
							Objects[ObjectListIndex] = new PDFObject();
							Objects[ObjectListIndex].isOriginal = true;
							
						}

						ObjectListIndex++;
					}
				}
			}

			// isParsed becomes true only here. Every early return leaves it false with an empty
			// Objects.
			MaxObjectNumber = GetMaximumObjectNumber();

			isParsed = true;
		}

		/// <summary>
		/// ObjectIdentifier is text such as "12 0 R". Objects created in memory return their
		/// DecompressedStream directly. Parsed objects are read from the file and decoded with
		/// their Filter, which may itself be an indirect reference.
		/// </summary>
		public byte[] GetStream(string ObjectIdentifier)
		{
			int[] ObjectIndex = MyTextMisc.ParseObjectIndex(ObjectIdentifier);

			int Index = this.GetObjectIndex(ObjectIndex[0], ObjectIndex[1]);
			if(Index == -1)
			{
				return new byte[0];
			}

			if(!Objects[Index].isOriginal)
				return Objects[Index].DecompressedStream;

			byte[] RawStream = GetPureStream(ObjectIdentifier);
			string Filter = ValueOfRecursive(ObjectIdentifier, "Filter");
			
			if(Filter == "")
				return RawStream;
			
			return new Filter().DecompressStream(RawStream, Filter);
		}

		/// <summary>
		/// Only encodes Arr with O's own top-level Filter and returns the result; O is not
		/// modified.
		/// </summary>
		public byte[] SetStream(PDFObject O, byte[] Arr)
		{
			string s = O.DictionaryValue.ValueOf("Filter", -1);

			if(s == "")
				return Arr;
			
			Filter MyFilter = new Filter();

			return MyFilter.CompressStream(Arr, s);
		}

		/// <summary>
		/// Walks a slash-separated path such as "Resources/Font". A key naming a nested dictionary
		/// descends a level, and Level takes the segment's position. Any other key's value must be
		/// an indirect reference, and the walk moves to that object. The result is the index of the
		/// object where the last key would live; the key itself need not exist. An empty segment or
		/// an unresolved reference gives -1.
		/// </summary>
		public int GetObjectIndex(int ObjectIndex, string DictionaryOptionName)
		{
			int Level = -1;
			int i;
			string[] Options = DictionaryOptionName.Split('/');
			string PointsTo;
			int TempObjectIndex = ObjectIndex;

			
			for(i = 0; i < Options.Length; i++)
			{

				if(Options[i] == "") return -1;

				if(i != Options.Length - 1)
				{
					
					if(this.Objects[TempObjectIndex].DictionaryValue.isParent(Options[i], Level))
					{
						Level = i;
						continue;
					}

					PointsTo = this.Objects[TempObjectIndex].DictionaryValue.ValueOf(Options[i], Level);
					if(!MyTextMisc.isObjectIdentifier(PointsTo)) return -1;
					TempObjectIndex = GetObjectIndex(PointsTo);
					if(TempObjectIndex == -1) return -1;

				}
				else
				{					
					this.Objects[TempObjectIndex].DictionaryValue.IndexOf(Options[i], Level);				
					return TempObjectIndex;
				}
			}

			return -1;
		}

		public int GetObjectIndex(string ObjectIdentifier)
		{
			int[] ObjectIndex = MyTextMisc.ParseObjectIndex(ObjectIdentifier);
			
			return GetObjectIndex(ObjectIndex[0], ObjectIndex[1]);
		}

		public int GetObjectIndex(int Number, int Generation)
		{
			int i = 0;
			foreach(PDFObject O in this.Objects)
			{
				if(O.ObjectNumber == Number && O.GenerationNumber == Generation)
				{			
					return i;
				}
				i++;
			}

			return -1;
		}

		/// <summary>
		/// Reads a stream's raw file bytes using Length, which may be resolved through one
		/// reference. A non-numeric Length throws from Convert.ToInt32.
		/// </summary>
		public byte[] GetPureStream(string ObjectIdentifier)
		{
			string sLength;
			int iLength = -1;
			int StreamLoc;
			int StreamLen;
			int Index;
			byte[] RETVAL;
			
			sLength = ValueOfRecursive(ObjectIdentifier, "Length");
			if(sLength == "") return new byte[0];
			iLength = Convert.ToInt32(sLength);
			if(iLength == -1) return new byte[0];
			Index = GetObjectIndex(ObjectIdentifier);
			if(Index == -1) return new byte[0];
			StreamLoc = Objects[Index].StreamLocation;
			if(StreamLoc < 1) return new byte[0];
			//BEGIN_STREAM
			StreamLen = StreamLoc + 6;
			// Data begins after the 6-byte stream keyword and its line end. For example,
			// StreamLocation 1000 with CR at 1006 and LF at 1007 puts the data at 1008. A bare LF
			// also works; anything else returns empty. Length is clipped to the bytes left in the
			// file.
			DataStream.Position = StreamLen;
			if(DataStream.ReadByte() == 13) StreamLen++;
			DataStream.Position = StreamLen;
			if(DataStream.ReadByte() != 10) return new byte[0];
			if(iLength < 0) return new byte[0];
			long Available = DataStream.Length - (StreamLen + 1);
			if(Available < 0) return new byte[0];
			if(iLength > Available) iLength = (int)Available;
			RETVAL = new byte[iLength];
			DataStream.Position = StreamLen + 1;
			DataStream.Read(RETVAL, 0, iLength);
			return RETVAL;
		}

		/// <summary>
		/// Follows at most one indirect reference. If the key's value is "12 0 R", object 12's
		/// Value is returned instead, as for a Length stored in its own object.
		/// </summary>
		public string ValueOfRecursive(string ObjectIdentifier, string OptName)
		{
			int[] ObjectIndex = MyTextMisc.ParseObjectIndex(ObjectIdentifier);
			string RETVAL;
			int Index = GetObjectIndex(ObjectIndex[0], ObjectIndex[1]);

			if(Index == -1) return "";
			RETVAL = Objects[Index].DictionaryValue.ValueOf(OptName, -1);

			if(MyTextMisc.isObjectIdentifier(RETVAL))
			{				
				
				Index = GetObjectIndex(RETVAL);
				if(Index == -1) return "";
				return Objects[Index].Value;
			}

			return RETVAL;
		}

		public int FindObjectByDictionaryOption(string Option)
		{
			int i = 0;

			foreach(PDFObject O in Objects)			
			{
				if(O.DictionaryValue.ValueOf(Option, -1) != "") return i;				
				i++;
			}

			return -1;
		}

		/// <summary>
		/// Compares top-level values case-insensitively and returns the first match.
		/// </summary>
		public int FindObjectByDictionaryPair(string Option, string Value)
		{
			for(int i = 0; i < Objects.Length; i++)
			{
				if(this.Objects[i].DictionaryValue.ValueOf(Option, -1).ToLower() == Value.ToLower())
				{
					return i;
				}
			}

			return -1;
		}

		/// <summary>
		/// Does not check for duplicate numbers. isOriginal false is what makes
		/// ApplyIncrementalUpdate and CreateXREF include the object.
		/// </summary>
		public void AddObject(PDFObject NewObject)
		{	
			Array.Resize(ref this.Objects, this.Objects.Length + 1);
			int ArrayLength;
			ArrayLength = this.Objects.Length - 1;
			this.Objects[ArrayLength] = NewObject;
			this.Objects[ArrayLength].isOriginal = false;
		}	

		/// <summary>
		/// Walks the path the same way as GetObjectIndex(int, string) but returns the last key's
		/// value, or "" if any step fails.
		/// </summary>
		public string GetDictionaryValue(int ObjectIndex, string OptionName)
		{
			int i;
			string[] Options = OptionName.Split('/');
			int Level = -1;
			string PointsTo;
			
			for(i = 0; i < Options.Length; i++)
			{

				if(Options[i] == "") return "";

				if(i != Options.Length - 1)
				{
					
					if(this.Objects[ObjectIndex].DictionaryValue.isParent(Options[i], Level))
					{
						Level = i;
						continue;
					}

					PointsTo = this.Objects[ObjectIndex].DictionaryValue.ValueOf(Options[i], Level);
					if(!MyTextMisc.isObjectIdentifier(PointsTo)) return "";
					ObjectIndex = GetObjectIndex(PointsTo);
					if(ObjectIndex == -1) return "";

				}
				else
				{					
					return this.Objects[ObjectIndex].DictionaryValue.ValueOf(Options[i], Level);
				}
			}
		
			return "";
		}

		
		/// <summary>
		/// Returns false before writing anything when nothing was parsed or when CreateXREF rejects
		/// an object.
		/// </summary>
		public bool ApplyIncrementalUpdate(int OffsetPosition)
		{
			byte[] IncrementalUpdate = null;
			byte[] PDFObjectArray;
			int i;
			//Calculate Original Object Count
			int OriginalObjectCount = 0;
			
			Dictionary d;
			string s;
			byte[] xrefArray;

			foreach(PDFObject O in Objects)
			{
				if(O.isOriginal) OriginalObjectCount++;
			}

			if(OriginalObjectCount == 0) return false;

			IncrementalUpdate = new byte[0];
            int ObjectStreamPosition;
			int ExistingLength = (int)this.DataStream.Length;

            int verificationInt = 0;
			i = 0;
			foreach(PDFObject O in Objects)
			{
				if(O.isOriginal == false)
				{
					if(O.DecompressedStream.Length > 0)
					{
                        //Compress first
                        byte[] B = O.DecompressedStream;
                        string filter = ValueOfRecursive(O.ObjectIdentifier(), "Filter");
                        byte[] C;

                        if (filter == "")
                            C = B;
                        else
                            C = new Filter().CompressStream(B, filter);

                        // Length must equal the encoded bytes actually written, so it comes from
                        // the compressed array.
                        Objects[i].DictionaryValue.SetValue("Length", C.Length, -1);
                            
                        PDFObjectArray = O.AsByteArrayWithStream(C);
					}
					else
					{
						PDFObjectArray = O.AsByteArray();
					}

					ObjectStreamPosition = IncrementalUpdate.Length;

					Array.Resize(ref IncrementalUpdate,  PDFObjectArray.Length + ObjectStreamPosition);
					Array.ConstrainedCopy(PDFObjectArray, 0, IncrementalUpdate, ObjectStreamPosition, PDFObjectArray.Length);
						
					// Absolute offset after appending: the existing file length plus the position
					// in the buffer, e.g. 10000 + 350.
					Objects[i].StartLocation = ObjectStreamPosition + ExistingLength;

                    if (Objects[i].ObjectNumber > MaxObjectNumber) verificationInt++;
					
				}

				i++;
			}

			
			
			xrefArray = CreateXREF(Objects);

			if(xrefArray.Length == 0)
				return false;

			int FinalArray = IncrementalUpdate.Length;
			Array.Resize(ref IncrementalUpdate, xrefArray.Length + FinalArray);
			Array.ConstrainedCopy(xrefArray, 0, IncrementalUpdate, FinalArray, xrefArray.Length);

			d = new Dictionary();
			
			s = "trailer\r\n";
			d.Add("Size", Convert.ToString(Objects.Length), -1, 0);
			// Prev points at the newest existing cross-reference section. Root and Info are
			// carried over from that trailer.
			d.Add("Prev", Convert.ToString(Trailer[0].startxref), -1, 0);
			d.Add("Root", Trailer[0].Dictionary.ValueOf("Root", -1), -1, 0);
			d.Add("Info", Trailer[0].Dictionary.ValueOf("Info", -1), -1, 0);
			s += d.To_String() + "\r\n";

			// The file length plus the bytes written before the xref keyword, e.g. 10000 + 600 =
			// 10600.
			s += "startxref\r\n" + Convert.ToString(DataStream.Length +  FinalArray) + "\r\n%%EOF\r\n";


			byte[] TrailerArray = Encoding.ASCII.GetBytes(s);

			ObjectStreamPosition = IncrementalUpdate.Length;
			Array.Resize(ref IncrementalUpdate, TrailerArray.Length + ObjectStreamPosition);
			Array.ConstrainedCopy(TrailerArray, 0, IncrementalUpdate, ObjectStreamPosition, TrailerArray.Length);

			// The update is appended and flushed before the return value is chosen, so a false
			// result does not mean nothing was written.
			DataStream.Position = DataStream.Length;
			DataStream.Write(IncrementalUpdate, 0, IncrementalUpdate.Length);
			DataStream.Flush();

            if (OffsetPosition == 19801130)
                return true;
            else
                return false;
		}

		private int GetMaximumObjectNumber()
		{
			int RETVAL = 0;
			int i, j;

			for(i = 0; i < Objects.Length; i++)
			{
				j = Objects[i].ObjectNumber;

				if(j != 0)
					if(j > RETVAL)
						RETVAL = j;
			}

			return RETVAL;
		}

		/// <summary>
		/// Reads the trailer found from the end of the file, then follows each Prev offset until
		/// Prev is missing or 0. Trailer therefore runs from newest to oldest. Returns false only
		/// when the first trailer can't be read.
		/// </summary>
		private  bool DoTrailer()
		{
			int Offset;

			Array.Resize(ref Trailer, Trailer.Length + 1);
			Trailer[Trailer.Length - 1] = new PDFTrailer(DataStream);

			if(Trailer[Trailer.Length - 1].TrailerOk == false)
				return false;

			while(true)
			{
				string s = Trailer[Trailer.Length - 1].Dictionary.ValueOf("Prev", -1);
				if(s == "") break;

				Offset = Convert.ToInt32(s);
				if(Offset == 0) break;

				Array.Resize(ref Trailer, Trailer.Length + 1);
				Trailer[Trailer.Length - 1] = new PDFTrailer(DataStream, Offset);
			}
			return true;
		}

		/// <summary>
		/// Lists only non-original objects and groups consecutive numbers into subsections. For
		/// example, objects 42, 43, 44 and 50 in that order give "42 3" with three entries, then
		/// "50 1". Each entry is a 10-digit offset, a 5-digit generation and "n", ending in CR LF.
		/// A number below 1 or a negative generation returns an empty array.
		/// </summary>
		byte[] CreateXREF(PDFObject[] ObjectList)
		{
			int i, j;
			string HeadBuffer;
			string XRefBuild;
			int CurrentNumber;
			int CurrentGeneration;
			int FirstNumber = 0;
			int NextExpectedNumber = -1;

			XRefBuild = "xref\r\n";
			HeadBuffer = "";
			
			j = 0;

			for(i = 0; i < ObjectList.Length; i++)
			{
				if(ObjectList[i].isOriginal) continue;

				CurrentNumber = ObjectList[i].ObjectNumber;
				CurrentGeneration = ObjectList[i].GenerationNumber;

				if(CurrentNumber < 1 || CurrentGeneration < 0)
					return new byte[0];

				if(CurrentNumber != NextExpectedNumber)
				{
					if(j > 0)
					{
						XRefBuild += FirstNumber + " " + j + "\r\n" + HeadBuffer;
						HeadBuffer = "";
					}

					FirstNumber = CurrentNumber;
					j = 0;
				}

				HeadBuffer += ObjectList[i].StartLocation.ToString("0000000000") + " "  + CurrentGeneration.ToString("00000") + " n\r\n"; 

				j++;
				NextExpectedNumber = CurrentNumber + 1;
			}

			if(j > 0)
			{
				XRefBuild += FirstNumber + " " + j + "\r\n" + HeadBuffer;
			}

			return Encoding.ASCII.GetBytes(XRefBuild);
		}

		/// <summary>
		/// Parse uses this to skip entries already defined by a newer section.
		/// </summary>
		bool isObjectExist(int ObjectNumber, int GenerationNumber)
		{
			foreach(PDFObject O in this.Objects)
			{
				if(O.ObjectNumber == ObjectNumber && O.GenerationNumber == GenerationNumber)
				{			
					return true;
				}
			}

			return false;
		}

		/// <summary>
		/// Closes the stream and resets state only when called through Dispose().
		/// </summary>
		protected virtual void Dispose(bool disposing)
		{
			if(disposing)
			{
				CleanUp();
			}
		}

		#region System.IDisposable Members

		public void Dispose()
		{
			this.Dispose(true);
			GC.SuppressFinalize(this);
		}

		#endregion
	}
}
