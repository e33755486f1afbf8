/*
 * Replaces a search word in a byte sequence and counts the replacements, but only matches inside
 * bracketed runs that open with '(' and close with an unescaped ')'. All three methods share one
 * byte-by-byte loop. Bytes outside runs are copied through. Inside a run, each matched byte is
 * parked twice, as itself in OriginalBuffer and as the replacement byte at the same position in
 * ReplacementBuffer, until the word completes or fails. A match can span several runs, because
 * while it is open the text between a ')' and the next '(' is parked in both buffers.
 * ReplaceText_InCorner also tracks a position from the numbers before a Tm operator, and it
 * replaces only matches whose position lies inside a given box.
 */
using System;
using System.IO;

namespace VelneLia
{
	/// <summary>
	/// The only state kept between calls is Count, and every call that passes the emptiness checks
	/// overwrites it.
	/// </summary>
	public class ReplaceMethods
	{
		/// <summary>
		/// Number of completed replacements from the last call that got past the emptiness checks.
		/// The early returns of 0 leave it unchanged. Each method also returns this value.
		/// </summary>
		public int Count;

		/// <summary>
		/// Reads all three streams from position 0 into arrays, rewrites the value bytes and writes
		/// the result into Buffer from position 0, then returns the replacement count. Lengths are
		/// cast to int, so each stream must fit an int-sized array. Buffer's length is not reset
		/// here, so if it held longer data, its tail stays after the written result.
		/// </summary>
		public int ReplaceText(Stream ValueStream, Stream FindWhatStream, Stream ReplaceWithStream, Stream Buffer)
        {
            MemoryStream OriginalBuffer;
            Byte[] Value;
            int i;
			int SubIndex;
			MemoryStream ReplacementBuffer;
			int l0 = (int) ValueStream.Length;//размер исходных данных
            Byte b0;
			int i0;
			bool ScopeReading;
			int l1;
			bool NoAccountBackSlash;
            Byte[] FindWhat;

			int l2 = (int) FindWhatStream.Length;//размер ключевого слова

            // With an empty value or an empty search word, nothing is written, Count is not reset
            // and 0 is returned.
            if (l0 != 0)
            {
                if (l2 != 0)
                {
                    l1 = (int) ReplaceWithStream.Length;//размер заменяющей подстроки
                    Value = new Byte[l0];

                    ValueStream.Position = 0;
                    ValueStream.Read(Value, 0, l0);

                    FindWhat = new Byte[l2];
                    FindWhatStream.Position = 0;
                    FindWhatStream.Read(FindWhat, 0, l2);

                    Byte b1;
                    Byte[] ReplaceWith = new Byte[l1];

                    ReplaceWithStream.Position = 0;
                    ReplaceWithStream.Read(ReplaceWith, 0, l1);

                    ReplacementBuffer = new MemoryStream();
                    ReplacementBuffer.Position = 0;
                    // OriginalBuffer keeps the original bytes of a partial match so they can be
                    // restored if the match fails. ReplacementBuffer keeps the replacement bytes
                    // lined up one for one with those matched bytes.
                    OriginalBuffer = new MemoryStream();
                    OriginalBuffer.Position = 0;

                    Buffer.Position = 0;

                    // ScopeReading is true while inside a run. SubIndex is the index in FindWhat
                    // of the next letter to match, which is also the number of letters already
                    // parked. NoAccountBackSlash records that the previous in-run byte was a
                    // backslash, so a following ')' does not close the run.
                    ScopeReading = false;
                    SubIndex = 0;
                    NoAccountBackSlash = false;

                    Count = 0;
                    for (i = 0;i<l0;i++) //цикл перебора значений
                    {
                        b0 = Value[i];

                        // Byte 41 is ')'. Unescaped, it ends the run, and the byte then falls
                        // through to the copy step below, which also looks for the next '('.
                        if ((b0 == 41) && (!NoAccountBackSlash))//конец области поиска
                        {
                            ScopeReading = false;
                        }
                        else
                        {
                            if (ScopeReading)// Область поиска вхождения
                            {
                                if (b0 != FindWhat[SubIndex])
                                {
                                    // A space right before the closing ')' does not break an open
                                    // match. It is parked unchanged in both buffers without
                                    // advancing SubIndex, and the test below finds no match for
                                    // it. Example: with FindWhat 'ab', the input '(a )(b)' keeps
                                    // the match alive through ' )' and completes it on 'b'.
                                    if ((SubIndex > 0) && (b0 == 32) && (Value[i + 1] == 41))
                                    {
                                        OriginalBuffer.WriteByte(32);
                                        ReplacementBuffer.WriteByte(Value[i]);
                                    }
                                    else
                                    {
                                        // A partial match has failed. The parked original bytes go
                                        // out unchanged and both buffers start empty. Only the
                                        // current byte is then re-tested as a first letter; the
                                        // bytes already flushed are not scanned again.
                                        if (SubIndex > 0)
                                        {
                                            if (OriginalBuffer != null) OriginalBuffer.WriteTo(Buffer);
                                            OriginalBuffer.Close();
                                            OriginalBuffer = new MemoryStream();
                                            OriginalBuffer.Position = 0;

                                            ReplacementBuffer.Close();
                                            ReplacementBuffer = new MemoryStream();
                                            ReplacementBuffer.Position = 0;
                                            SubIndex = 0;
                                        }

                                        // Skips through the run to the next byte equal to
                                        // FindWhat's first letter, or to an unescaped ')',
                                        // tracking backslashes on the way. Non-matching stretches
                                        // are therefore copied in one write instead of byte by
                                        // byte.
                                        i0 = i;
                                        while (i0 < l0)
                                        {
                                            b1 = Value[i0];
                                            if ((b1 == 41) && (!NoAccountBackSlash))
                                            {
                                                ScopeReading = false;
                                                break;
                                            }
                                            else
                                            {
                                                if (b1 == FindWhat[SubIndex]) break;
                                                NoAccountBackSlash = (b1 == 92);
                                                i0++;
                                            }
                                        }
                                        // No stop point before the end, so the rest of the input,
                                        // starting with the current byte, is written unchanged and
                                        // the method returns without reaching the final flush.
                                        if (i0 == l0)
                                        {
                                            Buffer.Write(Value, i, l0 - i);
                                            return Count; //выход из подпрограммы
                                        }
                                        // Copies the skipped bytes and moves i to the stop byte.
                                        // That byte is handled next, either as a first letter if
                                        // ScopeReading is still true, or as a ')' through the copy
                                        // step if the scan ended the run.
                                        Buffer.Write(Value, i, i0 - i);
                                        i = i0;
                                    }
                                } 
                                
                                // Still inside the run: the current byte is either a parked space
                                // or a byte to test against FindWhat[SubIndex].
                                if (ScopeReading)
                                {
                                    //проверка на совпадение
                                    if (Value[i] == FindWhat[SubIndex]) //если совпадает очередная буква
                                    {
                                        // On the last letter, ReplacementBuffer holds the first l2 - 1
                                        // replacement bytes and the rest of the replacement
                                        // follows from index l2 - 1. Example: with "abc" replaced
                                        // by "x", ReplacementBuffer holds 'x' and a padding space,
                                        // nothing more is added, and the output is "x ".
                                        if (SubIndex == l2 - 1) //если все буквы слова проверены
                                        {
                                            if (ReplacementBuffer != null) ReplacementBuffer.WriteTo(Buffer);
                                            OriginalBuffer.Close();
                                            OriginalBuffer = new MemoryStream();
                                            OriginalBuffer.Position = 0;

                                            ReplacementBuffer.Close();
                                            ReplacementBuffer = new MemoryStream();
                                            ReplacementBuffer.Position = 0;

                                            // Example: for 'ab' replaced by 'xyz',
                                            // ReplacementBuffer has already written 'x', and this
                                            // writes 'yz', giving 'xyz'.
                                            if (SubIndex < l1) Buffer.Write(ReplaceWith, SubIndex, l1 - SubIndex);

                                            SubIndex = 0;
                                            Count++;
                                        }
                                        else //если не все буквы слова проверены
                                        {
                                            // The final letter is never parked, so a word of l2
                                            // letters leaves l2 - 1 pairs in the buffers, plus any
                                            // parked spaces and text between runs.
                                            if (SubIndex < l1) 
                                                ReplacementBuffer.WriteByte(ReplaceWith[SubIndex]); //заполни каналайзер потоков
                                            else ReplacementBuffer.WriteByte(32);
                                            OriginalBuffer.WriteByte(Value[i]);
                                            SubIndex++;//перейди к проверке следующего слова
                                        }
                                    }
                                    // Set after each in-run byte so the next iteration knows
                                    // whether a ')' is escaped by a preceding byte 92, the
                                    // backslash. The continue skips the copy step, because in-run
                                    // bytes reach the output only through the buffers or the
                                    // skip-ahead writes.
                                    NoAccountBackSlash = (Value[i] == 92);
                                    continue;
                                }
                            }
                        }

                        // Reached for bytes outside a run and for the ')' that closes one. Byte 40
                        // is '(' and opens a run, but the '(' itself is still copied here.
                        b0 = Value[i];
                        if (b0 == 40) ScopeReading = true; //начало области поиска

                        // While a match is open, bytes between runs are parked unchanged in both
                        // buffers, so they survive whether the match later completes or fails.
                        if (SubIndex > 0)
                        {
                            OriginalBuffer.WriteByte(b0);  //заполни поток

                            ReplacementBuffer.WriteByte(Value[i]);
                        }
                        else Buffer.WriteByte(b0);
                        
                        // Outside a run, jumps to the next '(' and writes the bytes up to and
                        // including it in one step, then opens the run. Setting i to i0, plus the
                        // loop's increment, puts the next byte just after '('. The last input byte
                        // never starts this scan.
                        if ((!ScopeReading) && (i < l0 - 1))//ищем начало области поиска в следующих буквах
                        {
                            i0 = i;
                            while (i0 < l0)
                            {
                                if (Value[i0] == 40) break;//если нашли начало области поиска - выход
                                i0++;
                            }
                            if (i0 == l0) //если не нашли - запиши остаток
                            {
                                // An open partial match cannot continue past the input's end, so
                                // its original bytes are flushed before the remaining input and
                                // ReplacementBuffer is dropped.
                                if (OriginalBuffer != null) OriginalBuffer.WriteTo(Buffer);
                                Buffer.Write(Value, i + 1, l0 - i - 1);
                                OriginalBuffer.Close();
                                ReplacementBuffer.Close();
                                
                                return Count; //Выход из подпрограммы
                            }

                            if (SubIndex > 0) //если область поиска найдена в процессе проверки на совпадение - заполни потоки
                            {
                                // l3 counts the bytes after i up to and including the '(' at i0.
                                // Example: i = 10 with '(' at 14 parks bytes 11 to 14, which is
                                // four bytes.
                                int l3 = i0 - i;
                                OriginalBuffer.Write(Value, i + 1, l3);
                                ReplacementBuffer.Write(Value, i + 1, l3);
                            }
                            else Buffer.Write(Value, i + 1, i0 - i); //если область поиска найдена вне проверки совпадения, запиши настройки
                            i = i0;//Перейти к следующей позиции
                            ScopeReading = true;
                        }
                    }

                    // Reached when the input ends inside a run or on its last byte. Any still-open
                    // partial match is restored from OriginalBuffer, and its replacement bytes are
                    // discarded.
                    OriginalBuffer.WriteTo(Buffer);
                    OriginalBuffer.Close();
                    ReplacementBuffer.Close();
                    return Count;
                }
                return 0; //Если ключевое слово пусто
            }
            return 0;
		}

		/// <summary>
		/// Runs the same algorithm as the stream form, but builds the result in a MemoryStream and
		/// then copies it into the start of ResultBuffer. ResultBuffer must be at least as long as
		/// the result, which grows when the replacement is longer than the word; otherwise the
		/// copying Read throws ArgumentException. Bytes past the result are left as they were, and
		/// only the count is returned, not the length. On empty input, ResultBuffer is untouched.
		/// </summary>
		public int ReplaceText(Byte[] Value, Byte[] FindWhat, Byte[] ReplaceWith, Byte[] ResultBuffer)
        {
			MemoryStream ResultStream = new MemoryStream();
			ResultStream.Position = 0;
            MemoryStream OriginalBuffer;
			int i;
			int SubIndex;
			MemoryStream ReplacementBuffer;
			int l0 = Value.Length;//размер исходных данных
            Byte b0;
            Byte b1;
			int i0;
			bool ScopeReading;
			int l1;
			bool NoAccountBackSlash;
            
			int l2 = FindWhat.Length;//размер ключевого слова

            if (l0 != 0)
            {
                if (l2 != 0)
                {
                    l1 = ReplaceWith.Length;//размер заменяющей подстроки

                    ReplacementBuffer = new MemoryStream();
                    ReplacementBuffer.Position = 0;
                    OriginalBuffer = new MemoryStream();
                    OriginalBuffer.Position = 0;

                    ResultStream.Position = 0;
                    
                    ScopeReading = false;
                    SubIndex = 0;
                    NoAccountBackSlash = false;

                    Count = 0;
                    for (i = 0;i<l0;i++) //цикл перебора значений
                    {
                        b0 = Value[i];

                        if ((b0 == 41) && (!NoAccountBackSlash))//конец области поиска
                        {
                            ScopeReading = false;
                        }
                        else
                        {
                            if (ScopeReading)// Область поиска вхождения
                            {
                                // Mismatch handling works as in the stream form: a space before
                                // ')' is parked; otherwise an open match is restored and the run
                                // is skipped to the next first letter or ')'.
                                if (b0 != FindWhat[SubIndex])
                                {
                                    if ((SubIndex > 0) && (b0 == 32) && (Value[i + 1] == 41))
                                    {
                                        OriginalBuffer.WriteByte(32);
                                        ReplacementBuffer.WriteByte(Value[i]);
                                    }
                                    else
                                    {
                                        if (SubIndex > 0)
                                        {
                                            if (OriginalBuffer != null) OriginalBuffer.WriteTo(ResultStream);
                                            OriginalBuffer.Close();
                                            OriginalBuffer = new MemoryStream();
                                            OriginalBuffer.Position = 0;

                                            ReplacementBuffer.Close();
                                            ReplacementBuffer = new MemoryStream();
                                            ReplacementBuffer.Position = 0;
                                            SubIndex = 0;
                                        }

                                        i0 = i;
                                        while (i0 < l0)
                                        {
                                            b1 = Value[i0];
                                            if ((b1 == 41) && (!NoAccountBackSlash))
                                            {
                                                ScopeReading = false;
                                                break;
                                            }
                                            else
                                            {
                                                if (b1 == FindWhat[SubIndex]) break;
                                                NoAccountBackSlash = (b1 == 92);
                                                i0++;
                                            }
                                        }
                                        // Every exit first copies ResultStream into ResultBuffer,
                                        // so the caller gets the output produced so far followed
                                        // by the unchanged rest.
                                        if (i0 == l0)
                                        {
                                            ResultStream.Write(Value, i, l0 - i);
                                            ResultStream.Position = 0;
                                            ResultStream.Read(ResultBuffer, 0, (int) ResultStream.Length);
                                            ResultStream.Close();
                                            return Count; //выход из подпрограммы
                                        }
                                        ResultStream.Write(Value, i, i0 - i);
                                        i = i0;
                                    }
                                } 
                                
                                    if (ScopeReading)
                                    {
                                        //проверка на совпадение
                                        if (Value[i] == FindWhat[SubIndex]) //если совпадает очередная буква
                                        {
                                            // The final letter writes the parked replacement bytes
                                            // and then the replacement tail from index l2 - 1 on,
                                            // as in the stream form.
                                            if (SubIndex == l2 - 1) //если все буквы слова проверены
                                            {
                                                if (ReplacementBuffer != null) ReplacementBuffer.WriteTo(ResultStream);
                                                OriginalBuffer.Close();
                                                OriginalBuffer = new MemoryStream();
                                                OriginalBuffer.Position = 0;

                                                ReplacementBuffer.Close();
                                                ReplacementBuffer = new MemoryStream();
                                                ReplacementBuffer.Position = 0;

                                                if (SubIndex < l1) ResultStream.Write(ReplaceWith, SubIndex, l1 - SubIndex);

                                                SubIndex = 0;
                                                Count++;
                                            }
                                            else //если не все буквы слова проверены
                                            {
                                                if (SubIndex < l1) 
                                                    ReplacementBuffer.WriteByte(ReplaceWith[SubIndex]); //заполни каналайзер потоков
                                                else ReplacementBuffer.WriteByte(32);
                                                OriginalBuffer.WriteByte(Value[i]);
                                                SubIndex++;//перейди к проверке следующего слова
                                            }
                                        }
                                        NoAccountBackSlash = (Value[i] == 92);
                                        continue;
                                    }
                            }
                        }

                        b0 = Value[i];
                        if (b0 == 40) ScopeReading = true; //начало области поиска

                        // While a match is open, bytes between runs go into both buffers rather
                        // than straight into ResultStream.
                        if (SubIndex > 0)
                        {
                            OriginalBuffer.WriteByte(b0);  //заполни поток

                            ReplacementBuffer.WriteByte(Value[i]);
                        }
                        else ResultStream.WriteByte(b0);
                        
                        // Jumps to the next '(' in one write, or, if none is left, flushes any
                        // open match, copies the rest and returns.
                        if ((!ScopeReading) && (i < l0 - 1))//ищем начало области поиска в следующих буквах
                        {
                            i0 = i;
                            while (i0 < l0)
                            {
                                if (Value[i0] == 40) break;//если нашли начало области поиска - выход
                                i0++;
                            }
                            if (i0 == l0) //если не нашли - запиши остаток
                            {
                                if (OriginalBuffer != null) OriginalBuffer.WriteTo(ResultStream);
                                ResultStream.Write(Value, i + 1, l0 - i - 1);
                                OriginalBuffer.Close();
                                ReplacementBuffer.Close();

                                ResultStream.Position = 0;
                                ResultStream.Read(ResultBuffer, 0, (int) ResultStream.Length);
                                ResultStream.Close();
                                return Count; //Выход из подпрограммы
                            }

                            if (SubIndex > 0) //если область поиска найдена в процессе проверки на совпадение - заполни потоки
                            {
                                int l3 = i0 - i;
                                OriginalBuffer.Write(Value, i + 1, l3);
                                ReplacementBuffer.Write(Value, i + 1, l3);
                            }
                            else ResultStream.Write(Value, i + 1, i0 - i); //если область поиска найдена вне проверки совпадения, запиши настройки
                            i = i0;//Перейти к следующей позиции
                            ScopeReading = true;
                        }
                    }

                    // Final flush of an unfinished match, then the same copy into ResultBuffer as
                    // at the early returns.
                    OriginalBuffer.WriteTo(ResultStream);
                    OriginalBuffer.Close();
                    ReplacementBuffer.Close();
                    ResultStream.Position = 0;
                    ResultStream.Read(ResultBuffer, 0, (int) ResultStream.Length);
                    ResultStream.Close();
                    return Count;
                }
                return 0; //Если ключевое слово пусто
            }
            return 0;
		}

        /// <summary>
        /// Uses the same matching loop as ReplaceText, but replaces a completed match only when the
        /// current position (X, Y) lies in the half-open box from (CropBoxLeft, CropBoxTop) to
        /// (CropBoxLeft + CropBoxWidth, CropBoxTop + CropBoxHeight); otherwise the word is
        /// restored. X and Y start at 0 and change only when a Tm operator is read outside a run.
        /// Bytes outside runs are copied one at a time, with no jump to the next '(', so that
        /// number and operator tracking sees each of them. Buffers are emptied with SetLength(0)
        /// and reused.
        /// </summary>
        public int ReplaceText_InCorner(Stream ValueStream, Stream FindWhatStream, Stream ReplaceWithStream, Stream Buffer, float CropBoxLeft, float CropBoxTop, float CropBoxWidth, float CropBoxHeight)
		{
			Byte[] Value;
            MemoryStream OriginalBuffer;
			int SubIndex;

			MemoryStream ReplacementBuffer;
			int l0 = (int) ValueStream.Length;//размер исходных данных
			int i;
			Byte b0;

			int i0;
			bool ScopeReading;
			int l1;
			bool NoAccountBackSlash;

			Byte[] FindWhat;
			int l2 = (int) FindWhatStream.Length;//размер ключевого слова

			//память на расчет координаты
			float[] Operands;
			string CurrentNumber;
			string CurrentOperator;
			int OperandIndex;
			float Y;
			float X;

            if (l0 != 0)
            {
                if (l2 != 0)
                {
                    l1 = (int) ReplaceWithStream.Length;//размер заменяющей подстроки
                    Value = new Byte[l0];

                    ValueStream.Position = 0;
                    ValueStream.Read(Value, 0, l0);

                    FindWhat = new Byte[l2];
                    FindWhatStream.Position = 0;
                    FindWhatStream.Read(FindWhat, 0, l2);

                    Byte b1;
                    Byte[] ReplaceWith = new Byte[l1];

                    ReplaceWithStream.Position = 0;
                    ReplaceWithStream.Read(ReplaceWith, 0, l1);

                    ReplacementBuffer = new MemoryStream();
                    ReplacementBuffer.Position = 0;
                    OriginalBuffer = new MemoryStream();
                    OriginalBuffer.Position = 0;

                    Buffer.Position = 0;

                    ScopeReading = false;
                    SubIndex = 0;

                    NoAccountBackSlash = false;

                    X = 0.0f;
                    Y = 0.0f;

                    // Six slots, filled in order by the numbers read outside runs. OperandIndex is
                    // the next slot to fill.
                    Operands = new float[6];
                    OperandIndex = 0;

                    // Text of the operator name and of the number currently being read.
                    CurrentOperator = string.Empty;
                    CurrentNumber = string.Empty;

                    Count = 0;
                    for (i = 0; i < l0; i++) //цикл перебора значений
                    {
                        b0 = Value[i];

                        if ((b0 == 41) && (!NoAccountBackSlash)) //конец области поиска
                        {
                            ScopeReading = false;
                        }
                        else
                        {
                            if (ScopeReading) // Область поиска вхождения
                            {
                                if (b0 != FindWhat[SubIndex])
                                {
                                    if ((SubIndex > 0) && (b0 == 32) && (Value[i + 1] == 41))
                                    {
                                        OriginalBuffer.WriteByte(32);
                                        ReplacementBuffer.WriteByte(Value[i]);
                                    }
                                    else
                                    {
                                        // A failed partial match is restored and the buffers are
                                        // emptied in place rather than replaced.
                                        if (SubIndex > 0)
                                        {
                                            if (OriginalBuffer != null) OriginalBuffer.WriteTo(Buffer);
                                            OriginalBuffer.SetLength(0);
                                            OriginalBuffer.Position = 0;

                                            ReplacementBuffer.SetLength(0);
                                            ReplacementBuffer.Position = 0;

                                            SubIndex = 0;
                                        }

                                        i0 = i;
                                        while (i0 < l0)
                                        {
                                            b1 = Value[i0];

                                            if ((b1 == 41) && (!NoAccountBackSlash))
                                            {
                                                ScopeReading = false;
                                                break;
                                            }
                                            else
                                            {
                                                if (b1 == FindWhat[SubIndex]) break;
                                                NoAccountBackSlash = (b1 == 92);
                                                i0++;
                                            }
                                        }
                                        // This early return copies the rest of the input
                                        // unchanged, so no later positions are read and nothing
                                        // further is replaced.
                                        if (i0 == l0)
                                        {
                                            Buffer.Write(Value, i, l0 - i);
                                            return Count; //выход из подпрограммы
                                        }
                                        Buffer.Write(Value, i, i0 - i);
                                        i = i0;
                                    }
                                }
                                    if (ScopeReading)
                                    {
                                        //проверка на совпадение
                                        if (Value[i] == FindWhat[SubIndex])//если совпадает очередная буква
                                        {
                                            if (SubIndex == l2 - 1)//если все буквы слова проверены
                                            {
                                                // The position tested comes from the last Tm read
                                                // before the match's final letter, since bytes
                                                // inside runs never update it. Example: Left 0,
                                                // Width 100, Top 0 and Height 50 accept X 99.5, Y 0,
                                                // but not X 100.
                                                if ((X >= CropBoxLeft) && (X < CropBoxLeft + CropBoxWidth) && (Y >= CropBoxTop) && (Y < CropBoxTop + CropBoxHeight))
                                                {
                                                    ReplacementBuffer.WriteTo(Buffer);

                                                    if (SubIndex < l1) Buffer.Write(ReplaceWith, SubIndex, l1 - SubIndex);
                                                    Count++;
                                                }
                                                else
                                                {
                                                    // Outside the box, the parked original letters and
                                                    // the final matched letter, which was never parked,
                                                    // are written back, so this word's bytes come out as
                                                    // they were read and Count does not change.
                                                    OriginalBuffer.WriteTo(Buffer);
                                                    Buffer.WriteByte(Value[i]);
                                                }

                                                // Both buffers are emptied in either case, ready for
                                                // the next match.
                                                OriginalBuffer.SetLength(0);
                                                OriginalBuffer.Position = 0;

                                                ReplacementBuffer.SetLength(0);
                                                ReplacementBuffer.Position = 0;
                                                
                                                SubIndex = 0;
                                            }
                                            else//если не все буквы слова проверены
                                            {
                                                if (SubIndex < l1) 
                                                    ReplacementBuffer.WriteByte(ReplaceWith[SubIndex]);//заполни каналайзер потоков
                                                else ReplacementBuffer.WriteByte(32);
                                                OriginalBuffer.WriteByte(Value[i]);
                                                SubIndex++;//перейди к проверке следующего слова
                                            }
                                        }
                                        NoAccountBackSlash = (Value[i] == 92);
                                        continue;
                                    }
                            }
                        }
                        // Reached for bytes outside runs and for the ')' that closes a run; the
                        // '(' opening a run also passes through here.
                        b0 = Value[i];
                        if (b0 == 40) ScopeReading = true;//начало области поиска

                        if (SubIndex > 0)
                        {
                            OriginalBuffer.WriteByte(b0);//заполни поток

                            ReplacementBuffer.WriteByte(Value[i]);
                        }
                        else Buffer.WriteByte(b0);

                        // Operand and operator tracking only sees bytes that reach this copy step,
                        // meaning bytes outside runs and the brackets themselves. Run contents are
                        // skipped by the continue above. Only digits, '.' and a leading '-' before a
                        // digit or '.' build a number, so any other byte ends it.
                        if (isdigit(Value[i]) != 0) CurrentNumber += (char) Value[i];
                        else if (Value[i] == 46) CurrentNumber += (char) 46;// '.'
                        else if (Value[i] == 45 && CurrentNumber == string.Empty && i + 1 < l0 && (isdigit(Value[i + 1]) != 0 || Value[i + 1] == 46)) CurrentNumber += (char) 45;// '-'
                        else
                        {
                            if (CurrentNumber != string.Empty)
                            {
                                // Stores the finished number in the next slot. InvariantCulture
                                // makes '.' the decimal separator whatever the current culture is.
                                // A token such as '.' or '1.2.3' is not a valid float, so
                                // Convert.ToSingle throws FormatException and the call ends.
                                Operands.SetValue(Convert.ToSingle(CurrentNumber, System.Globalization.CultureInfo.InvariantCulture), OperandIndex);
                                OperandIndex++;
                                CurrentNumber = string.Empty;
                            }

                            // After the sixth number the index wraps, so a seventh overwrites slot
                            // 0 while slots 4 and 5 keep the fifth and sixth. If fewer than six
                            // numbers come before an operator, the higher slots keep values from
                            // earlier operators.
                            if (OperandIndex == 6) OperandIndex = 0; //полный цикл

                            // ASCII letters build the operator name. The name ends at the first
                            // following byte that is not a letter, digit, '.' or a '-' that starts
                            // a number. Digits go to the number branches above, so they neither
                            // end nor join the name.
                            if (isalpha(Value[i]) != 0) CurrentOperator += (char) Value[i];
                            else
                            {
                                if (CurrentOperator != string.Empty)
                                {
                                    // Example: outside runs, '1 0 0 1 72 700 Tm ' fills slots 0 to
                                    // 5 with 1, 0, 0, 1, 72 and 700. The space after Tm ends the
                                    // name, giving X = 72 and Y = 700.
                                    if (CurrentOperator == "Tm")
                                    {
                                        X = (float) Operands.GetValue(4);
                                        Y = (float) Operands.GetValue(5);
                                    }
                                    // Any complete operator resets the operand index, so each
                                    // operator's operands are counted from Operands[0].
                                    OperandIndex = 0;
                                }
                                CurrentOperator = string.Empty;
                            }
                        }
                    } //end of cycle

                    // Restores an unfinished match at the end of input, and drops
                    // ReplacementBuffer.
                    OriginalBuffer.WriteTo(Buffer);
                    return Count;
                }
                return 0;
            }
            return 0;
		}

		/// <summary>
		/// Returns 1 for ASCII letters A to Z and a to z and 0 otherwise, as an int that callers
		/// compare with 0.
		/// </summary>
		private static int isalpha(Byte aChar)
        {
			return (((aChar >= 'a') && (aChar <= 'z')) || ((aChar >= 'A') && (aChar <= 'Z'))) ? 1 : 0;
        }
        
		/// <summary>
		/// Returns 1 for the ASCII digits '0' to '9' and 0 for every other byte.
		/// </summary>
		private static int isdigit(Byte aChar)
        {
            return ((aChar >= '0') && (aChar <= '9')) ? 1 : 0;
        }
	}
}
