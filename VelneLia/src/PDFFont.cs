/*
 * Turns a glyph code into a one-character string: for the /WinAnsiEncoding font encoding the low
 * byte is decoded as code page 1252, otherwise the code is taken as a UTF-16 char value.
 */
using System;
using System.Text;

namespace VelneLia {
    public class PDFFont {
        public string f_Name;
        public string f_Encoding;

        public PDFFont(string f_Name_, string f_Encoding_) {
            this.f_Name = f_Name_;
            this.f_Encoding = f_Encoding_;
        }

        public string ConvertGliph2String(int G) {
            if (f_Encoding == "/WinAnsiEncoding") {
                byte[] mybyte = new byte[1];
                mybyte[0] = (byte) G;
                return Encoding.GetEncoding(1252).GetString(mybyte);

            }
            return "" + Convert.ToChar(G);

        }
    }
}
