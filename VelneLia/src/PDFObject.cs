/*
 * Reads and writes indirect PDF objects of the form "N G obj ... endobj". The stream constructor
 * checks that the object and generation numbers at an offset match the expected ones and that
 * "obj" follows, then ParseObject gathers body tokens into Value, the first dictionary into
 * DictionaryValue and the offset of the "stream" keyword into StreamLocation. When a check fails,
 * ObjectNumber and GenerationNumber stay -1, so callers can test them. AsByteArray and
 * AsByteArrayWithStream write an object back as ASCII bytes with CRLF line ends.
 */
using System;
using System.Text;
using System.Collections.Generic;
using System.IO;

namespace VelneLia {
    public class PDFObject {
        /// <summary>
        /// Offset where parsing started in the source stream; -1 when the object was not read from
        /// one.
        /// </summary>
        public int StartLocation;
        /// <summary>
        /// Offset of the "stream" keyword, in the source after parsing or in the output after
        /// AsByteArrayWithStream; -1 when there is none.
        /// </summary>
        public int StreamLocation;
        public int ObjectNumber;
        public int GenerationNumber;
        public bool isOriginal;
        public string Value;
        public byte[] DecompressedStream;
        public Dictionary DictionaryValue;
        private TextMethods MyTextMisc;

        /// <summary>
        /// Copies the numbers, Value and the DictionaryValue and DecompressedStream fields; the
        /// byte array itself is shared, not copied, and both locations are reset to -1.
        /// </summary>
        public PDFObject(PDFObject Object_) {
            this.MyTextMisc = new TextMethods();
            this.StreamLocation = -1;
            this.StartLocation = -1;
            this.ObjectNumber = Object_.ObjectNumber;
            this.GenerationNumber = Object_.GenerationNumber;
            this.Value = Object_.Value;
            this.DecompressedStream = Object_.DecompressedStream;
            this.DictionaryValue = Object_.DictionaryValue;
        }

        public PDFObject(Stream DataStream, int index, int object_number, int generation_number) {
            this.StartLocation = index;
            this.MyTextMisc = new TextMethods();
            this.StreamLocation = -1;
            this.ObjectNumber = -1;
            this.GenerationNumber = -1;
            this.Value = "";
            this.DecompressedStream = new byte[0];
            this.DictionaryValue = new Dictionary();
            // Element 0 is used as the offset where the object-number token ends, with -1 meaning
            // no end was found.
            int[] whiteSpace = this.MyTextMisc.FindWhiteSpace(DataStream, index);
            int end = whiteSpace[0];
            if (end != -1) {
                int generationLength;
                int length = end - index;
                // Tokens that are empty or longer than ten characters are skipped; a non-numeric
                // token within that limit still makes Convert.ToInt32 throw.
                if ((length <= 10) && (length != 0)) {
                    int parsedGeneration;
                    byte[] generationBuffer;
                    int parsedObject;
                    byte[] buffer = new byte[length];
                    DataStream.Position = index;
                    DataStream.Read(buffer, 0, whiteSpace[0] - index);
                    parsedObject = Convert.ToInt32(Encoding.ASCII.GetString(buffer, 0, whiteSpace[0] - index));
                    if (parsedObject == object_number) {
                        // Steps over the one delimiter byte; for "12 0 obj" at offset 100 the
                        // number ends at 102, so the generation is read from 103.
                        index = whiteSpace[0] + 1;
                        whiteSpace = this.MyTextMisc.FindWhiteSpace(DataStream, index);
                        end = whiteSpace[0];
                        if (end != -1) {
                            generationLength = end - index;
                            if ((generationLength <= 10) && (generationLength != 0)) {
                                generationBuffer = new byte[generationLength];
                                DataStream.Position = index;
                                DataStream.Read(generationBuffer, 0, whiteSpace[0] - index);
                                parsedGeneration = Convert.ToInt32(Encoding.ASCII.GetString(generationBuffer, 0, whiteSpace[0] - index));
                                if (parsedGeneration == generation_number) {
                                    this.ObjectNumber = parsedObject;
                                    this.GenerationNumber = parsedGeneration;
                                    index = whiteSpace[0] + 1;
                                    // "obj" must start right after the generation's delimiter, and
                                    // the body is parsed from three bytes later.
                                    if (!this.MyTextMisc.CompareEntry(DataStream, "obj", index)) {
                                        this.ObjectNumber = -1;
                                        this.GenerationNumber = -1;
                                    } else {
                                        this.ParseObject(DataStream, (index + 3));
                                    }
                                }
                            }
                        }
                    }
                }
            }
        }

        public PDFObject() {
            this.MyTextMisc = new TextMethods();
            this.StreamLocation = -1;
            this.StartLocation = -1;
            this.ObjectNumber = -1;
            this.GenerationNumber = -1;
            this.Value = "";
            this.DecompressedStream = new byte[0];
            this.DictionaryValue = new Dictionary();
        }

        public int AddOption(string OptionName, string OptionValue, int DictionaryParent, int Level) {
            return this.DictionaryValue.Add(OptionName, OptionValue, DictionaryParent, Level);
        }

        /// <summary>
        /// Builds the reference text, so object 5 generation 0 gives "5 0 R".
        /// </summary>
        public string ObjectIdentifier() {
            return (Convert.ToString(this.ObjectNumber) + " " + Convert.ToString(this.GenerationNumber) + " R");
        }

        public byte[] AsByteArray() {
            // Value follows the header line directly and the dictionary text follows Value with no
            // separator; Encoding.ASCII turns non-ASCII characters into '?'.
            string str = (Convert.ToString(this.ObjectNumber) + " " + Convert.ToString(this.GenerationNumber) + " obj" + "\r\n" + this.Value);
            string str3 = str + this.DictionaryValue.To_String() + "\r\nendobj\r\n";
            return Encoding.ASCII.GetBytes(str3);
        }

        public byte[] AsByteArrayWithStream(byte[] DecodedStream) {
            byte[] dst = null;
            string str = (Convert.ToString(this.ObjectNumber) + " " + Convert.ToString(this.GenerationNumber) + " obj" + "\r\n" + this.Value) + this.DictionaryValue.To_String();
            // With ASCII one char is one byte, so str.Length + 2 steps over the CRLF to where
            // "stream" begins in the returned bytes.
            this.StreamLocation = str.Length + 2;
            str = str + "\r\nstream\r\n";
            dst = Encoding.ASCII.GetBytes(str);
            int length = dst.Length;
            byte[] bytes = Encoding.ASCII.GetBytes("\r\nendstream\r\nendobj\r\n");
            // The array grows to header + stream + 21 trailer bytes, keeping the header at the
            // front; a 20-byte header and 100-byte stream give 141 bytes, stream copied unchanged
            // at offset 20.
            Array.Resize<byte>(ref dst, (DecodedStream.Length + length) + bytes.Length);
            Array.ConstrainedCopy(DecodedStream, 0, dst, length, DecodedStream.Length);
            Array.ConstrainedCopy(bytes, 0, dst, DecodedStream.Length + length, bytes.Length);
            return dst;
        }

        /// <summary>
        /// Walks the body token by token, stopping at a "stream" token (recording its offset), at a
        /// token where FindString reports "endobj" at 0, at a second dictionary, when no further
        /// whitespace is found, or at end of data.
        /// </summary>
        private void ParseObject(Stream DataStream, int index) {
            byte[] dst = new byte[0];
            bool dictionaryFound = false;
            byte[] buffer = new byte[0];
            while (true) {
                int[] whiteSpace = this.MyTextMisc.FindWhiteSpace(DataStream, index);
                if (whiteSpace[0] == -1) {
                    return;
                }
                int length = whiteSpace[0] - index;
                Array.Resize<byte>(ref dst, length);
                Array.Resize<byte>(ref buffer, length);
                DataStream.Position = index;
                DataStream.Read(buffer, 0, length);
                Array.ConstrainedCopy(buffer, 0, dst, 0, length);
                string textline = Encoding.ASCII.GetString(dst, 0, length);

                if (length > 0) {
                    if (textline == "stream") {
                        this.StreamLocation = index;
                        return;
                    }
                    if (this.MyTextMisc.FindString(dst, "endobj") == 0) {
                        return;
                    }
                    // Each plain token is appended to Value followed by one space.
                    this.Value = this.Value + Encoding.ASCII.GetString(dst, 0, length) + " ";
                }
                DataStream.Position = whiteSpace[0];
                byte nextByte = (byte) DataStream.ReadByte();
                // An opening bracket makes DoArray replace Value with the raw array text; an
                // opening parenthesis replaces Value with the decoded literal string.
                if (whiteSpace[1] == 0x5b) {
                    length += this.DoArray(DataStream, whiteSpace[0]);
                } else if (nextByte == 0x28) {
                    int literalEnd = this.MyTextMisc.FindLiteralStringEnd(DataStream, whiteSpace[0]);
                    this.Value = Encoding.ASCII.GetString(this.MyTextMisc.ParseLiteralString(DataStream, whiteSpace[0], literalEnd));
                    length += literalEnd;
                }
                // Only the first dictionary is parsed; the next scan starts just past
                // dictionary.position, and the delimiter is cleared so the '<' adjustment below is
                // not applied.
                if (whiteSpace[1] == 60) {
                    if (dictionaryFound) {
                        return;
                    }
                    Dictionary dictionary = new Dictionary(DataStream, whiteSpace[0]);
                    this.DictionaryValue = dictionary;
                    whiteSpace[0] = dictionary.position + 1;
                    length = ((whiteSpace[0] - index) - 1);
                    whiteSpace[1] = 0;
                    dictionaryFound = true;
                }
                // Moves past the token and its delimiter, so a 3-byte token at 50 gives 54; a '<'
                // delimiter skips one more byte and a '>' steps back one.
                index = ((length + index) + 1);
                int delimiter = whiteSpace[1];
                if (delimiter == 60) {
                    index++;
                }
                if (delimiter == 0x3e) {
                    index--;
                }
                if (index >= DataStream.Length) {
                    return;
                }
            }
        }

        /// <summary>
        /// Copies the bytes from the '[' at Index through the offset FindSafe returns into Value
        /// and returns their count, so Index 40 and end 45 give 6; returns 0 with an empty Value
        /// when FindSafe gives -1.
        /// </summary>
        private int DoArray(Stream DataStream, int Index) {
            int length;
            byte[] buffer;
            int end = this.MyTextMisc.FindSafe(DataStream, Index + 1);
            if (end != -1) {
                length = (end - Index) + 1;
                buffer = new byte[length];
                DataStream.Position = Index;
                DataStream.Read(buffer, 0, length);
                this.Value = Encoding.ASCII.GetString(buffer, 0, length);
                return length;
            }
            this.Value = "";
            return 0;
        }
    }
}
