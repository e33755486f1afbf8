using System;
using System.IO;
using System.Text;
using System.Collections.Generic;

namespace VelneLia
{
	/// <summary>
	/// A PDF dictionary kept as a flat list of entries: key (without '/'), value text, parent entry
	/// (-1 at the top) and level. The keys of a nested dictionary are child entries of its key.
	/// </summary>
	public class Dictionary
	{
		/// <summary>
		/// Index of the last '&gt;' of the closing "&gt;&gt;" after parsing.
		/// </summary>
		public int position;

		private List<string> Keys = new List<string>();
		private List<string> Values = new List<string>();
		private List<int> Parents = new List<int>();
		private List<int> Levels = new List<int>();
		private List<bool> Nested = new List<bool>();

		public Dictionary()
		{
		}

		public Dictionary(Stream DataStream, int Index)
		{
			CreateDictionary(DataStream, Index);
		}

		public Dictionary(string Text)
		{
			byte[] data = Encoding.GetEncoding(1252).GetBytes(Text);
			Parse(delegate(int x) { return (x >= 0 && x < data.Length) ? data[x] : -1; }, 0);
		}

		public void CreateDictionary(Stream DataStream, int Index)
		{
			byte[] block = new byte[4096];
			long blockStart = -1;
			int blockLength = 0;
			Parse(delegate(int x)
			{
				if(x < 0 || x >= DataStream.Length) return -1;
				if(x < blockStart || x >= blockStart + blockLength)
				{
					DataStream.Position = x;
					blockLength = DataStream.Read(block, 0, block.Length);
					blockStart = x;
				}
				return block[x - blockStart];
			}, Index);
		}

		private void Parse(Func<int, int> At, int Index)
		{
			Keys.Clear(); Values.Clear(); Parents.Clear(); Levels.Clear(); Nested.Clear();
			position = -1;
			while(TextMethods.isWhiteSpace(At(Index))) Index++;
			if(At(Index) == '<' && At(Index + 1) == '<') position = ParseEntries(At, Index + 2, -1, 0) - 1;
		}

		/// <summary>
		/// Adds the entries that follow Index up to the closing "&gt;&gt;" and returns the index just past it.
		/// </summary>
		private int ParseEntries(Func<int, int> At, int Index, int Parent, int Level)
		{
			int b;
			while((b = At(Index)) != -1)
			{
				if(TextMethods.isWhiteSpace(b)) { Index++; continue; }
				if(b == '>' && At(Index + 1) == '>') return Index + 2;
				if(b != '/') { Index = TextMethods.SkipValue(At, Index); continue; }
				int end = TextMethods.SkipValue(At, Index);
				string key = Text(At, Index + 1, end);
				Index = end;
				while(TextMethods.isWhiteSpace(At(Index))) Index++;
				if(At(Index) == '<' && At(Index + 1) == '<')
				{
					int entry = Add(key, "", Parent, Level);
					Nested[entry] = true;
					Index = ParseEntries(At, Index + 2, entry, Level + 1);
					continue;
				}
				end = TextMethods.SkipValue(At, Index);
				string value = Text(At, Index, end);
				int[] reference = new TextMethods().IsDigitsOnly(value) ? ReferenceAt(At, end) : new int[] { -1 };
				if(reference[0] != -1)
				{
					value = Text(At, Index, reference[0]);
					end = reference[0];
				}
				Add(key, value, Parent, Level);
				Index = end;
			}
			return Index;
		}

		/// <summary>
		/// After a number ending at Index, finds " G R" and returns {the index past 'R'}, or {-1}.
		/// </summary>
		private static int[] ReferenceAt(Func<int, int> At, int Index)
		{
			for(int part = 0; part < 2; part++)
			{
				if(!TextMethods.isWhiteSpace(At(Index))) return new int[] { -1 };
				while(TextMethods.isWhiteSpace(At(Index))) Index++;
				if(part == 1) break;
				int start = Index;
				while(At(Index) >= '0' && At(Index) <= '9') Index++;
				if(Index == start) return new int[] { -1 };
			}
			int after = At(Index + 1);
			if(At(Index) != 'R' || !(after == -1 || TextMethods.isWhiteSpace(after) || TextMethods.isDelimiter(after))) return new int[] { -1 };
			return new int[] { Index + 1 };
		}

		private static string Text(Func<int, int> At, int Start, int End)
		{
			byte[] b = new byte[Math.Max(End - Start, 0)];
			for(int i = 0; i < b.Length; i++) b[i] = (byte)At(Start + i);
			return Encoding.GetEncoding(1252).GetString(b);
		}

		public int Count
		{
			get { return Keys.Count; }
		}

		/// <summary>
		/// Adds an entry and returns its index; a key that already stands under Parent takes the new value.
		/// </summary>
		public int Add(string Key, string Value, int Parent, int Level)
		{
			int i = IndexOf(Key, Parent);
			if(i != -1)
			{
				Values[i] = Value;
				return i;
			}
			Keys.Add(Key);
			Values.Add(Value);
			Parents.Add(Parent);
			Levels.Add(Level);
			Nested.Add(false);
			return Keys.Count - 1;
		}

		public string Item(int Index)
		{
			return Keys[Index];
		}

		public string Value(int Index)
		{
			return Values[Index];
		}

		public int Parent(int Index)
		{
			return Parents[Index];
		}

		public int Level(int Index)
		{
			return Levels[Index];
		}

		public int IndexOf(string Key)
		{
			return Keys.IndexOf(Key);
		}

		public int IndexOf(string Key, int Parent)
		{
			for(int i = 0; i < Keys.Count; i++)
				if(Parents[i] == Parent && Keys[i] == Key) return i;
			return -1;
		}

		public string ValueOf(string Key, int Parent)
		{
			int i = IndexOf(Key, Parent);
			return i == -1 ? "" : Values[i];
		}

		public bool isParent(string Key, int Parent)
		{
			int i = IndexOf(Key, Parent);
			return i != -1 && (Nested[i] || Parents.Contains(i));
		}

		public void SetValue(string Key, string Value, int Parent)
		{
			Add(Key, Value, Parent, Parent == -1 ? 0 : Levels[Parent] + 1);
		}

		public void SetValue(string Key, int Value, int Parent)
		{
			SetValue(Key, Convert.ToString(Value), Parent);
		}

		public string To_String()
		{
			return Entries(-1);
		}

		/// <summary>
		/// The nested dictionary of entry Index.
		/// </summary>
		public string To_String(int Index)
		{
			return Entries(Index);
		}

		private string Entries(int Parent)
		{
			StringBuilder res = new StringBuilder("<<");
			for(int i = 0; i < Keys.Count; i++)
			{
				if(Parents[i] != Parent) continue;
				if(Nested[i] || Parents.Contains(i)) res.Append(" /" + Keys[i] + " " + Entries(i));
				else if(Values[i] != "") res.Append(" /" + Keys[i] + " " + Values[i]);
			}
			return res.Append(" >>").ToString();
		}
	}
}
