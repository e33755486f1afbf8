using System;
using System.IO;
using System.Text;

namespace VelneLia
{
	/// <summary>
	/// The text a content stream shows through its literal strings, each character mapped to the
	/// bytes of Original_Text that encode it. Bytes are read as Windows-1252.
	/// </summary>
	public class TextState
	{
		public byte[] Original_Text;
		public string To_String;
		public int[] SymbolIndexes;
		public int[] SymbolLength;

		public TextState(byte[] Content)
		{
			this.Original_Text = Content;
			this.Parse();
		}

		/// <summary>
		/// Text to write into a literal string: Original_Text holds its bytes with '(', ')' and
		/// '\' escaped.
		/// </summary>
		public TextState(string Text)
		{
			this.To_String = Text;
			string escaped = Text.Replace("\\", "\\\\").Replace("(", "\\(").Replace(")", "\\)");
			this.Original_Text = Encoding.GetEncoding(1252).GetBytes(escaped);
			this.SymbolIndexes = new int[0];
			this.SymbolLength = new int[0];
		}

		public void Parse()
		{
			StringBuilder text = new StringBuilder();
			MemoryStream symbols = new MemoryStream();
			int[] indexes = new int[Original_Text.Length];
			int[] lengths = new int[Original_Text.Length];
			int count = 0;
			int depth = 0;
			for(int i = 0; i < Original_Text.Length; i++)
			{
				byte b = Original_Text[i];
				if(depth == 0)
				{
					if(b == '(') depth = 1;
					continue;
				}
				if(b == ')' && --depth == 0) continue;
				if(b == '(') depth++;
				int[] c = TextMethods.DecodeChar(Original_Text, i);
				if(c[0] >= 0)
				{
					symbols.WriteByte((byte)c[0]);
					indexes[count] = i;
					lengths[count] = c[1];
					count++;
				}
				i += c[1] - 1;
			}
			this.To_String = Encoding.GetEncoding(1252).GetString(symbols.ToArray());
			Array.Resize(ref indexes, count);
			Array.Resize(ref lengths, count);
			this.SymbolIndexes = indexes;
			this.SymbolLength = lengths;
		}
	}
}
