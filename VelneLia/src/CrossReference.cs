/*
 * Reads a cross-reference table from a stream into parallel arrays, one element per entry,
 * starting at the given offset where the text "xref" must appear. After the keyword line, it
 * repeatedly reads a subsection header made of a first object number and an entry count, then that
 * many fixed 20-byte entries, growing the arrays by the count each time. Each entry yields an
 * offset, a generation number and an in-use flag. Parsing stops at the first line shorter than
 * three characters or not shaped as two space-separated numbers. XRefOk is false, and the arrays
 * stay empty, when the keyword is missing.
 */
using System;
using System.Text;
using System.IO;

namespace VelneLia
{
    public class CrossReference
    {
        public int xref_start;
        /// <summary>
        /// Offset where parsing stopped: the start of the first line that was not a subsection
        /// header, or 0 when XRefOk is false.
        /// </summary>
        public int xref_end;
        public bool XRefOk;

        /// <summary>
        /// Total entries across all subsections; every public array has this length.
        /// </summary>
        public int Count;

        /// <summary>
        /// Parallel arrays: element i of each describes the same entry, in file order.
        /// </summary>
        public int[] ObjectPosition;
        public int[] ObjectNumber;
        public int[] GenerationNumber;
        public bool[] inUse;
        private TextMethods MyTextMisc;
        public CrossReference(Stream DataStream, int Index)
        {
            byte[] bytes=null;
            Count = 0;

            ObjectNumber = new int[0];
            ObjectPosition = new int[0];
            GenerationNumber = new int[0];
            inUse = new bool[0];

            xref_start = Index;
            xref_end = 0;

            MyTextMisc = new TextMethods();
            XRefOk = MyTextMisc.CompareEntry(DataStream, "xref", Index);
            if (XRefOk)
            {
                int Space;
                string Temp,MyString;
                int linehead = 0;
                Index =MyTextMisc.IndexOfNextLine(DataStream, Index);
                xref_end = Index;
                int p;
                int StartObject = 0, EndObject = 0;
                bool IsInUse = false;
                int ObjNum;
                int tkLength;
                int NextLine;
                
                do
                {
                    NextLine=MyTextMisc.IndexOfEOL(DataStream, Index);
                    tkLength = (NextLine - Index);
                    if (tkLength < 3) break;
                    bytes = new byte[tkLength];

                    DataStream.Position = Index;
                    DataStream.Read(bytes, 0, tkLength);
                    MyString = System.Text.Encoding.ASCII.GetString(bytes, 0, tkLength).Trim();

                    Space = MyString.IndexOf(' ');
                    // A space must split the trimmed line, not lead or end it; otherwise the line
                    // is taken as the end of the table, such as a trailer line. Non-numeric parts
                    // make Convert.ToInt32 throw.
                    if ((Space != -1) & (Space != 0) & (Space != (MyString.Length - 1)))
                    {
                        Temp = MyString.Substring(0, Space);
                        StartObject = Convert.ToInt32(Temp);
                        Temp = MyString.Substring(Space + 1, (MyString.Length - Space) - 1);
                        EndObject = Convert.ToInt32(Temp);
                    }
                    else break;
                    // Each entry takes 20 bytes, so a count larger than the bytes left after the
                    // header divided by 20 cannot fit and ends the parse.
                    if ((EndObject < 0) || (EndObject > (DataStream.Length - NextLine) / 20)) break;
                    Index = MyTextMisc.IndexOfNextLine(DataStream, NextLine);
                    // Arrays grow by this subsection's count; linehead holds the count before it,
                    // so new entries fill indexes linehead through Count - 1.
                    p = EndObject + Count;
                    Count = p;
                    Array.Resize(ref ObjectPosition, p);
                    Array.Resize(ref GenerationNumber, Count);
                    Array.Resize(ref inUse, Count);
                    Array.Resize(ref ObjectNumber, Count);
                    if ((0 <= (EndObject - 1)))
                    {
                        int i = linehead;
                        // p points at the in-use letter: 10 offset digits, a space, 5 generation
                        // digits and a space make 17 bytes, so the generation starts at p - 6.
                        p = Index + 17;
                        // ObjNum + i gives StartObject for the first new index; e.g. after a "0 3"
                        // subsection, a "10 2" header has linehead 3, so indexes 3 and 4 get
                        // object numbers 10 and 11.
                        ObjNum = StartObject - linehead;
                        int l = EndObject;
                        do
                        {

                            ObjectNumber[i] = ObjNum + i;
                            Array.Resize(ref bytes, 10);

                            DataStream.Position=Index;
                            DataStream.Read(bytes, 0, 10);
                            MyString  = Encoding.ASCII.GetString(bytes);
                            ObjectPosition[i] = Convert.ToInt32(MyString);
                            Array.Resize(ref bytes, 5);
                            DataStream.Position = (p - 6);
                            DataStream.Read(bytes, 0, 5);
                            MyString = Encoding.ASCII.GetString(bytes);
                            GenerationNumber[i] = Convert.ToInt32(MyString);
                            DataStream.Position = p;
                            // An entry is in use only when its letter is 'n'; any other byte marks
                            // it free.
                            IsInUse = DataStream.ReadByte() == 0x6e;
                            inUse[i] = IsInUse;
                            // Entries are a fixed 20 bytes apart, so both cursors step by 20
                            // instead of searching for line ends.
                            Index = Index + 20;
                            p = p + 20;
                            i++;
                            l--;
                        } while (l > 0);
                    }
                    linehead = EndObject +linehead;

                } while ( Index < DataStream.Length);
                xref_end = Index;
            }
       
        }
    }
}
