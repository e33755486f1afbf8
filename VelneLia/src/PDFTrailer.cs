/*
 * Reads one classic trailer. It parses the cross-reference section at a startxref offset through
 * CrossReference, then requires the trailer keyword right after that section and reads the
 * dictionary on the next line. TrailerOk is set only when both steps succeed; otherwise Dictionary
 * stays unset. PDFDocument.DoTrailer uses the stream-only constructor for the newest trailer and
 * the offset constructor for each Prev.
 */
using System;
using System.IO;

namespace VelneLia
{
	public class PDFTrailer
	{
		public Dictionary Dictionary;
		public CrossReference XREF;
		public bool TrailerOk;
		public bool isClassic;
		public int startxref;

		TextMethods MyTextMisc;

		/// <summary>
		/// xref_start is a Prev offset; -1 skips all reading.
		/// </summary>
		public PDFTrailer(Stream DataStream, int xref_start)
		{
			this.startxref = xref_start;
			this.MyTextMisc = new TextMethods();
			this.isClassic = false;
			this.TrailerOk = false;
			
			if(this.startxref != -1)
			{
				CrossReference x;
				x = new CrossReference(DataStream, this.startxref);
				this.XREF = x;
				
				if(x.XRefOk)
				{
					if(MyTextMisc.CompareEntry(DataStream, "trailer", x.xref_end))
					{
						this.isClassic = true;
						int trailer_index = MyTextMisc.IndexOfNextLine(DataStream, this.XREF.xref_end);
						Dictionary d = new Dictionary();
						this.Dictionary = d;
						d.CreateDictionary(DataStream, trailer_index);
						this.TrailerOk = true;
						this.startxref = xref_start;
					}
				}								
			}			
		}

		/// <summary>
		/// Locates the newest section by searching backward for startxref.
		/// </summary>
		public PDFTrailer(Stream DataStream)
		{
			this.MyTextMisc = new TextMethods();
			this.isClassic = false;
			this.TrailerOk = false;

			int cStartXREF =  this.Find_Startxref_IndexFromTheEnd(DataStream);
			this.startxref = cStartXREF;
			
			if(cStartXREF != -1)
			{
				CrossReference x;
				
				x = new CrossReference(DataStream, cStartXREF);
				this.XREF = x;

				if(x.XRefOk)
				{
					int trailer_index;
					Dictionary d;

					if(MyTextMisc.CompareEntry(DataStream, "trailer", XREF.xref_end))
					{
						this.isClassic = true;
						trailer_index = MyTextMisc.IndexOfNextLine(DataStream, XREF.xref_end);
						d = new Dictionary();
						this.Dictionary = d;
						d.CreateDictionary(DataStream, trailer_index);
						this.TrailerOk = true;
					}
				}				
			}			
		}

		/// <summary>
		/// Returns the number on the line after the last startxref; for example,
		/// "startxref\r\n12345\r\n" gives 12345. Returns -1 when that line is missing, empty or
		/// unterminated, or is not an integer.
		/// </summary>
		private int Find_Startxref_IndexFromTheEnd(Stream DataStream)
		{
			int Index1, Length1;
			int RETVAL = -1;
			long ReadPos;
			string ValueOfXRef;
			byte[] TempArray;

			int startxref_index = MyTextMisc.FindStringRev(DataStream, "startxref");
			Index1 = MyTextMisc.IndexOfNextLine(DataStream, startxref_index);

			if(Index1 == -1)
				return -1;	

			ReadPos = Index1;

			if(ReadPos == DataStream.Length)
				return -1;

			int Index2 = MyTextMisc.IndexOfEOL(DataStream, Index1);

			if(Index2 == DataStream.Length)
				return -1;

			Length1 = Index2 - Index1;

			TempArray = new byte[Length1];
			DataStream.Position = ReadPos;
			DataStream.Read(TempArray, 0, Length1);
			ValueOfXRef = System.Text.Encoding.ASCII.GetString(TempArray, 0, Length1);

			RETVAL = -1;

            if (ValueOfXRef == "") { return -1; }
			
			try
			{
				RETVAL = Convert.ToInt32(ValueOfXRef);
			}
			catch(Exception)
			{
				
			}

			return RETVAL;
		}
	}
}
