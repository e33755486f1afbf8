/*
 * Converts stream data through the ASCII hex and Flate filters named in a filter specification, in
 * both directions. DecompressStream runs the decoders in the order the names are listed, while
 * CompressStream runs the matching encoders from the last name to the first, so decoding the
 * result with the same specification undoes it. Flate work goes through the zlib library's
 * ZInputStream and ZOutputStream. Names other than the two handled are passed over, leaving the
 * data unchanged for that step.
 */
using System;
using zlib;
using System.IO;

namespace VelneLia
{
    public class Filter
    {
        private TextMethods MyTextMisc;
        public Filter()
        {
            MyTextMisc = new TextMethods();
        }

        /// <summary>
        /// Each recognised name replaces arr with the decoded bytes, so filters chain: the output
        /// of one is the input of the next.
        /// </summary>
        public byte[] DecompressStream(byte[] Arr, string CompressionMethod)
        {
            int i;
            byte[] arr;

            string[] arrFilter=MyTextMisc.ParseArray(CompressionMethod);
            arr = Arr;

            for (i=0; i < arrFilter.Length; i++)
            {
                if (arrFilter[i] == "/ASCIIHexDecode") arr = ASCIIHexDecode(arr);
                if (arrFilter[i] == "/FlateDecode") arr = FlateDecode(arr);
            }
            return arr;
        }
        public byte[] CompressStream(byte[] Arr, string Filter)
        {

            byte[] arr;
            int i,j,u;
            u = -1;
            string[] ArrFilter = MyTextMisc.ParseArray(Filter);
            arr = Arr;
            // u + j is the last index on the first pass and moves down by one each pass, e.g. for
            // three names it visits indexes 2, 1, 0; resetting j keeps the index based on the full
            // length.
            for (i=0, j = ArrFilter.Length; i < j; i++)
            {
                if (ArrFilter[u + j] == "/ASCIIHexDecode") arr = ASCIIHexEncode(arr);
                if (ArrFilter[ArrFilter.Length  + u] == "/FlateDecode") arr = FlateEncode(arr);
                u = u - 1;
                    j = ArrFilter.Length;
            }
          return arr;
        }



        public byte[] ASCIIHexDecode(byte[] Arr)
        {
            int Counter = 0;
            // White space is skipped, '>' ends the data and a last odd digit is taken as if 0 followed.
            string hex = MyTextMisc.ClearText(System.Text.Encoding.ASCII.GetString(Arr).Split('>')[0]).Replace(" ", "");
            Arr = System.Text.Encoding.ASCII.GetBytes(hex.Length % 2 == 1 ? hex + "0" : hex);

            int sz = Arr.Length;
            if ((sz % 2 == 0) & (sz>0))
            {
                byte[] arr = new byte[sz / 2];
                int mov = 4;
                int a = 0;
                for (int i=0; i < Arr.Length; i++)
                {
                    // Folding by 0x20 maps digits to 0 to 9 and both letter cases of A to F to 17
                    // to 22, which minus 7 gives 10 to 15; e.g. 'F' is 0x46, giving 0x16, that is
                    // 22, then 15.
                    Counter = (Arr[i] - 0x30) % 0x20;
                    if (Counter > 9) Counter = Counter - 0x7;
                    // mov alternates 4 and 0, so the first digit of each pair fills the high
                    // nibble and a advances after the second; "4F" gives 0x40, then 0x4F.
                    arr[a] = (byte) (arr[a] | (Counter << mov));
                    mov = mov ^ 4;
                    if (mov != 0) a++;
                }
                return arr;
            }
            // Reached only when no hex digits remain, e.g. for empty input or input starting with
            // '>'.
            return new byte[0];
        }
        public byte[] ASCIIHexEncode(byte[] Arr)
        {
            // BitConverter.ToString yields uppercase pairs joined by dashes, such as "4F-0A";
            // removing the dashes leaves two digits per byte with no end marker.
            return System.Text.Encoding.ASCII.GetBytes(BitConverter.ToString(Arr).Replace("-", ""));
        }
        public byte[] FlateDecode(byte[] Arr)
        {
            MemoryStream np=new MemoryStream(Arr);
            MemoryStream tr;
            ZInputStream ZStream;
            int Temp;
            tr=new MemoryStream();
            ZStream = new ZInputStream(np);
            // Bytes are read one at a time; the loop stops once all compressed input is consumed,
            // Read returns -1, or the written count reaches TotalOut.
            Temp = ZStream.Read();
            if (-1 != (Temp))
            {
                while (ZStream.TotalOut != tr.Length)
                {
                    tr.WriteByte(((byte)Temp));
                    if (ZStream.TotalIn == np.Length)break;
                    Temp=ZStream.Read();
                    if (-1 == Temp) break;
                }
            }
            ZStream.Close();
            tr.Close();
            // ToArray still returns the contents of a MemoryStream after Close.
            return tr.ToArray();
        }
        public byte[] FlateEncode(byte[] Arr)
        {
            MemoryStream output;
            ZOutputStream ZStream;

            output = new MemoryStream();
            output.Position = 0;
            ZStream = new ZOutputStream(output, zlibConst.Z_DEFAULT_COMPRESSION);
            ZStream.Write(Arr, 0, Arr.Length);
            // finish writes out the remaining compressed data before output is read.
            ZStream.finish();
            return output.ToArray();
        }
        /// <summary>
        /// Copies input from its beginning in 512-byte blocks; a final block shorter than 512
        /// shrinks the buffer and ends the loop once it is written. The output's length is set to
        /// 10,000,000 bytes before any write.
        /// </summary>
        private void CopyStream(Stream input, Stream output)
        {
            int buffSize = 0x200;
            bool AdjustBuffer = false;
            byte[] Buff = null;
            output.SetLength(10000000);
            Buff = new byte[0x200];
            input.Position = 0;
            long Temp;
            while ((!AdjustBuffer) && (input.Position != input.Length))
            {
                Temp = input.Length - input.Position;
                if (Temp < (buffSize))
                {
                    buffSize = ((int)Temp);
                    Array.Resize(ref Buff, buffSize);
                    AdjustBuffer = true;
                }
                int count = input.Read(Buff, 0, buffSize);
                if (count == 0)
                {
                    break;
                }
                output.Write(Buff,0,count);
                if (AdjustBuffer) break;
            }
            output.Flush();

        }
  
    }

}
