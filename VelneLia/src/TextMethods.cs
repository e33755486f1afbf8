using System;
using System.IO;
using System.Text;

namespace VelneLia
{
	/// <summary>
	/// Byte and text helpers for reading PDF data: the Stream forms of the program's own
	/// CompareEntry, FindString, FindStringRev and FindWhiteSpace, plus array, object reference and
	/// literal string parsing.
	/// </summary>
	public class TextMethods
	{
		public TextMethods()
		{
		}

		private static int ByteAt(Stream DataStream, long Index)
		{
			if(Index < 0 || Index >= DataStream.Length) return -1;
			DataStream.Position = Index;
			return DataStream.ReadByte();
		}

		public static bool isWhiteSpace(int b)
		{
			return b == 0 || b == 9 || b == 10 || b == 12 || b == 13 || b == 32;
		}

		public static bool isDelimiter(int b)
		{
			return b == '(' || b == ')' || b == '<' || b == '>' || b == '[' || b == ']' || b == '{' || b == '}' || b == '/' || b == '%';
		}

		public bool CompareEntry(Stream DataStream, string TextString, int Index)
		{
			byte[] b = Encoding.ASCII.GetBytes(TextString);
			if(Index < 0 || Index + b.Length > DataStream.Length) return false;
			byte[] r = new byte[b.Length];
			DataStream.Position = Index;
			DataStream.Read(r, 0, r.Length);
			for(int i = 0; i < b.Length; i++)
				if(r[i] != b[i]) return false;
			return true;
		}

		private static bool isAt(byte[] arr, byte[] b, int i)
		{
			int j = 0;
			while(j < b.Length && arr[i + j] == b[j]) j++;
			return j == b.Length;
		}

		public int FindString(byte[] arr, string TextString)
		{
			byte[] b = Encoding.ASCII.GetBytes(TextString);
			for(int i = 0; i + b.Length <= arr.Length; i++)
				if(isAt(arr, b, i)) return i;
			return -1;
		}

		public int FindStringRev(Stream DataStream, string TextString)
		{
			byte[] arr = new byte[DataStream.Length];
			DataStream.Position = 0;
			DataStream.Read(arr, 0, arr.Length);
			byte[] b = Encoding.ASCII.GetBytes(TextString);
			for(int i = arr.Length - b.Length; i >= 0; i--)
				if(isAt(arr, b, i)) return i;
			return -1;
		}

		public int IndexOfEOL(Stream DataStream, int Index)
		{
			int b;
			while((b = ByteAt(DataStream, Index)) != -1)
			{
				if(b == 13 || b == 10) return Index;
				Index++;
			}
			return (int)DataStream.Length;
		}

		public int IndexOfNextLine(Stream DataStream, int Index)
		{
			if(Index < 0 || Index >= DataStream.Length) return -1;
			Index = IndexOfEOL(DataStream, Index);
			if(ByteAt(DataStream, Index) == 13) Index++;
			if(ByteAt(DataStream, Index) == 10) Index++;
			return Index;
		}

		/// <summary>
		/// [0] is the first white space or '[', '&lt;', '&gt;', '(' at or after Index, or -1;
		/// [1] is that delimiter's code, or 0 for white space.
		/// </summary>
		public int[] FindWhiteSpace(Stream DataStream, int Index)
		{
			int[] res = new int[] { -1, 0 };
			int b;
			if(Index < 0) return res;
			while((b = ByteAt(DataStream, Index)) != -1)
			{
				if(isWhiteSpace(b) || b == 91 || b == 60 || b == 62 || b == 40)
				{
					res[0] = Index;
					if(!isWhiteSpace(b)) res[1] = b;
					return res;
				}
				Index++;
			}
			return res;
		}

		/// <summary>
		/// Index of the ')' that closes the literal string whose '(' is at Index, or -1.
		/// </summary>
		public int FindLiteralStringEnd(Stream DataStream, int Index)
		{
			int depth = 0;
			int b;
			while((b = ByteAt(DataStream, Index)) != -1)
			{
				if(b == '\\') Index++;
				else if(b == '(') depth++;
				else if(b == ')' && --depth == 0) return Index;
				Index++;
			}
			return -1;
		}

		public byte[] ParseLiteralString(Stream DataStream, int Start, int End)
		{
			byte[] raw = new byte[Math.Max(End - Start - 1, 0)];
			DataStream.Position = Start + 1;
			DataStream.Read(raw, 0, raw.Length);
			MemoryStream res = new MemoryStream();
			for(int i = 0; i < raw.Length; i++)
			{
				int[] c = DecodeChar(raw, i);
				if(c[0] >= 0) res.WriteByte((byte)c[0]);
				i += c[1] - 1;
			}
			return res.ToArray();
		}

		/// <summary>
		/// Decodes the literal string character at Index: {byte or -1 for a line continuation,
		/// byte count}.
		/// </summary>
		public static int[] DecodeChar(byte[] Data, int Index)
		{
			if(Data[Index] != '\\' || Index + 1 >= Data.Length) return new int[] { Data[Index], 1 };
			int b = Data[Index + 1];
			switch(b)
			{
				case 'n': return new int[] { 10, 2 };
				case 'r': return new int[] { 13, 2 };
				case 't': return new int[] { 9, 2 };
				case 'b': return new int[] { 8, 2 };
				case 'f': return new int[] { 12, 2 };
				case 13: return new int[] { -1, (Index + 2 < Data.Length && Data[Index + 2] == 10) ? 3 : 2 };
				case 10: return new int[] { -1, 2 };
			}
			if(b < '0' || b > '7') return new int[] { b, 2 };
			int value = 0, n = 1;
			while(n < 4 && Index + n < Data.Length && Data[Index + n] >= '0' && Data[Index + n] <= '7')
			{
				value = value * 8 + Data[Index + n] - '0';
				n++;
			}
			return new int[] { value & 0xFF, n };
		}

		/// <summary>
		/// Index of the ']' that closes the array opened just before Index, skipping nested arrays
		/// and strings, or -1.
		/// </summary>
		public int FindSafe(Stream DataStream, int Index)
		{
			int depth = 1;
			int b;
			while((b = ByteAt(DataStream, Index)) != -1)
			{
				if(b == '(')
				{
					Index = FindLiteralStringEnd(DataStream, Index);
					if(Index == -1) return -1;
				}
				else if(b == '[') depth++;
				else if(b == ']' && --depth == 0) return Index;
				Index++;
			}
			return -1;
		}

		/// <summary>
		/// Index just past the value that starts at Index: a name, number, keyword, literal or hex
		/// string, array or dictionary. At gives the byte at an index, or -1 past the end.
		/// </summary>
		public static int SkipValue(Func<int, int> At, int Index)
		{
			int b = At(Index);
			if(b == '(')
			{
				int depth = 0;
				for(; (b = At(Index)) != -1; Index++)
				{
					if(b == '\\') Index++;
					else if(b == '(') depth++;
					else if(b == ')' && --depth == 0) return Index + 1;
				}
				return Index;
			}
			bool dictionary = b == '<' && At(Index + 1) == '<';
			if(b == '<' && !dictionary)
			{
				while(At(Index) != -1 && At(Index) != '>') Index++;
				return At(Index) == -1 ? Index : Index + 1;
			}
			if(b == '[' || dictionary)
			{
				Index += dictionary ? 2 : 1;
				while((b = At(Index)) != -1)
				{
					if(isWhiteSpace(b)) Index++;
					else if(!dictionary && b == ']') return Index + 1;
					else if(dictionary && b == '>' && At(Index + 1) == '>') return Index + 2;
					else Index = SkipValue(At, Index);
				}
				return Index;
			}
			Index++;
			while((b = At(Index)) != -1 && !isWhiteSpace(b) && !isDelimiter(b)) Index++;
			return Index;
		}

		/// <summary>
		/// The values of a PDF array, an "N G R" reference kept as one value; a value that is not an
		/// array gives one element and an empty text none.
		/// </summary>
		public string[] ParseArray(string Text)
		{
			Text = Text.Trim();
			if(Text.StartsWith("[") && Text.EndsWith("]")) Text = Text.Substring(1, Text.Length - 2);
			else if(Text != "") return new string[] { Text };
			byte[] data = Encoding.GetEncoding(1252).GetBytes(Text);
			System.Collections.Generic.List<string> res = new System.Collections.Generic.List<string>();
			int i = 0;
			while(i < data.Length)
			{
				if(isWhiteSpace(data[i])) { i++; continue; }
				int end = SkipValue(delegate(int x) { return x < data.Length ? data[x] : -1; }, i);
				string value = Encoding.GetEncoding(1252).GetString(data, i, end - i);
				int count = res.Count;
				if(value == "R" && count >= 2 && isObjectIdentifier(res[count - 2] + " " + res[count - 1] + " R"))
				{
					value = res[count - 2] + " " + res[count - 1] + " R";
					res.RemoveRange(count - 2, 2);
				}
				res.Add(value);
				i = end;
			}
			return res.ToArray();
		}

		public string ArrayToString(string[] Array)
		{
			return "[" + String.Join(" ", Array) + "]";
		}

		public int[] ParseObjectIndex(string ObjectIdentifier)
		{
			string[] p = ObjectIdentifier.Trim().Split(new char[] { ' ', '\t', '\r', '\n' }, StringSplitOptions.RemoveEmptyEntries);
			int n, g;
			if(p.Length == 3 && p[2] == "R" && IsDigitsOnly(p[0]) && IsDigitsOnly(p[1]) && int.TryParse(p[0], out n) && int.TryParse(p[1], out g))
				return new int[] { n, g };
			return new int[] { -1, -1 };
		}

		public bool isObjectIdentifier(string ObjectIdentifier)
		{
			return ParseObjectIndex(ObjectIdentifier)[0] != -1;
		}

		public bool IsDigitsOnly(string Text)
		{
			if(Text == null || Text == "") return false;
			foreach(char c in Text)
				if(c < '0' || c > '9') return false;
			return true;
		}

		public string ClearText(string Text)
		{
			if(Text == null) return Text;
			StringBuilder res = new StringBuilder();
			foreach(char c in Text)
				if(!Char.IsControl(c)) res.Append(c);
			return res.ToString();
		}

		public string ReplaceNonWhiteSpaces(string Text, string With)
		{
			if(Text == null) return Text;
			return Text.Replace("\r", With).Replace("\n", With).Replace("\t", With).Replace("\f", With);
		}
	}
}
