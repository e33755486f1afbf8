/*
 * Reads and writes find/replace pairs stored as Windows-1252 text lines of the form "find" ->
 * "replace", where backslash escapes characters and lines starting with // are comments. ReadFile
 * fills the parallel FindWhat and ReplaceWith arrays, and WriteFile writes them back in the same
 * format.
 */
using System;

namespace VelneLia
{
	public class PresetFile : IDisposable
	{
		public string[] FindWhat;
		public string[] ReplaceWith;
		
		public PresetFile()
		{
		}
		
		/// <summary>
		/// Returns the number of pairs, or -1 if the file can't be read, in which case the previous
		/// arrays are kept. Only the first 1000 lines are read, and text outside quotes, including
		/// the arrow, is ignored.
		/// </summary>
		public int ReadFile(string FileName)
		{
			int i;
			string _line;
			string[] _data;
			int _datapos;
			bool _sawquote;
			bool _sawbackslash;
			
			string[] substarr = null;
			try {
				substarr = System.IO.File.ReadAllLines(FileName, System.Text.Encoding.GetEncoding(1252));
			} catch (Exception) {
				return -1;
			}
			this.FindWhat = new string[0];
			this.ReplaceWith = new string[0];
			_data = new string[2];
			_data[0] = "";
			_data[1] = "";
			
			
			_sawbackslash = false;
			
			for (int _lines = 0; _lines < substarr.Length; _lines++) {
				if (_lines == 1000) {
					break;
				}
				_line = substarr[_lines].Trim();
				
				if (_line.Length <= 2) {
					continue;
				}
				if (_line.Substring(0, 2) == "//") {
					continue;
				}
				if (!_line.Contains("->")) {
					continue;
				}
				_data[0] = "";
				_data[1] = "";
				_datapos = 0;
				_sawquote = false;
				_sawbackslash = false;
				for (i = 0; i < _line.Length; i++) {
					// After the first string closes, scanning jumps to the next quote, which opens
					// the second string. A backslash makes the next character literal, so "a\"b"
					// reads as a"b.
					if ((_line[i] == '"') && (!_sawbackslash)) {
						if (_sawquote) {
							if (_datapos == 1) {
								break;
							} else {
								if (i == (_line.Length - 1)) {
									break;
								}
								i = _line.IndexOf("\"", i + 1);
								if (i == -1) {
									break;
								}
								_sawquote = true;
								_datapos++;
							}
						} else {
							_sawquote = true;
						}
					} else {
						if (!_sawquote) {
							continue;
						}
						if (_sawbackslash) {
							_data[_datapos] = _data[_datapos] + _line[i];
							_sawbackslash = false;
						} else {
							if (_line[i] == '\\') {
								_sawbackslash = true;
								continue;
							}
							_data[_datapos] = _data[_datapos] + _line[i];
						}
					}
				}
				
				// A pair is kept once the second string has opened, even if its closing quote is
				// missing.
				if (_datapos == 1) {
					Array.Resize<string>(ref this.FindWhat, this.FindWhat.Length + 1);
					Array.Resize<string>(ref this.ReplaceWith, this.ReplaceWith.Length + 1);
					this.FindWhat[this.FindWhat.Length - 1] = _data[0];
					this.ReplaceWith[this.ReplaceWith.Length - 1] = _data[1];
				}
			}
			substarr = new string[0];
			return this.FindWhat.Length;
		}
		
		/// <summary>
		/// Writes two // header lines and then one line per pair; returns false if the array
		/// lengths differ or the write fails.
		/// </summary>
		public bool WriteFile(string FileName)
		{
			
			int i;
			
			string _res;
			
			string _fi;
			string _rw;
			
			string[] _Preset;
			
			int _presetlen = this.FindWhat.Length;
			if (_presetlen != this.ReplaceWith.Length) {
				return false;
			}
			_Preset = new string[_presetlen + 2];
			_Preset[0] = "//PDF Text Replace Tool - Preset File";
			_Preset[1] = "//Windows ANSI 1252 encoding";
			i = 0;
			
			
			foreach (string _ri in FindWhat) {
				_fi = _ri;
				// Backslashes are doubled before quotes are escaped; otherwise the backslashes
				// added for quotes would be doubled too and ReadFile would read them back
				// differently.
				_fi = _fi.Replace("\\", "\\\\");
				_fi = _fi.Replace("\"", "\\\"");
				_rw = this.ReplaceWith[i];
				_rw = _rw.Replace("\\", "\\\\");
				_rw = _rw.Replace("\"", "\\\"");
				_res = "\"" + _fi + "\" -> \"" + _rw + "\"";
				_Preset[i + 2] = _res;
				i++;
			}
			
			try {
				System.IO.File.WriteAllLines(FileName, _Preset, System.Text.Encoding.GetEncoding(1252));
			} catch (Exception) {
				return false;
			}
			return true;
		}
		
	#region IDisposable Support
		/// <summary>
		/// Both arrays are left empty rather than null.
		/// </summary>
		protected virtual void Dispose(bool disposing)
		{
			if (disposing) {
				this.FindWhat = new string[0];
				this.ReplaceWith = new string[0];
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
