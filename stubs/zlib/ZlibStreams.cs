// Stand-in for the third-party zlib library (ComponentAce zlib.net) that VelneLia's
// Filter.FlateDecode and Filter.FlateEncode use: only the members Filter calls.
// zlib data (RFC 1950) is a 2-byte header, raw deflate data and the Adler-32 of the
// uncompressed data (big-endian); the deflate part is left to System.IO.Compression.DeflateStream.
using System;
using System.IO;
using System.IO.Compression;

namespace zlib
{
	public static class zlibConst
	{
		public const int Z_DEFAULT_COMPRESSION = -1;
	}

	// Reads zlib data one decompressed byte at a time.
	public class ZInputStream
	{
		private Stream input;
		private long inputLength;
		private byte[] data;
		private long totalIn;
		private long totalOut;

		public ZInputStream(Stream input)
		{
			this.input = input;
		}

		// Compressed bytes consumed. The whole input is decompressed at the first Read, but the
		// input counts as consumed only once the last decompressed byte has been returned
		// (Filter.FlateDecode stops as soon as TotalIn equals the input's length).
		public long TotalIn
		{
			get { return this.totalIn; }
		}

		// Decompressed bytes returned so far.
		public long TotalOut
		{
			get { return this.totalOut; }
		}

		// The next decompressed byte, or -1 at the end.
		public int Read()
		{
			if(this.data == null)
				this.Inflate();

			if(this.totalOut >= this.data.Length)
				return -1;

			int b = this.data[this.totalOut];
			this.totalOut++;

			if(this.totalOut == this.data.Length)
				this.totalIn = this.inputLength;

			return b;
		}

		public void Close()
		{
			this.input.Close();
		}

		private void Inflate()
		{
			this.inputLength = this.input.Length - this.input.Position;
			int cmf = this.input.ReadByte();
			int flg = this.input.ReadByte();

			if(cmf == -1)
			{
				this.data = new byte[0];
				return;
			}

			if(flg == -1 || (cmf & 0x0F) != 8 || ((cmf << 8) | flg) % 31 != 0)
				throw new InvalidDataException("zlib: incorrect header check");

			if((flg & 0x20) != 0)
				throw new InvalidDataException("zlib: preset dictionary not supported");

			MemoryStream output = new MemoryStream();

			using(DeflateStream inflater = new DeflateStream(this.input, CompressionMode.Decompress, true))
			{
				inflater.CopyTo(output);
			}

			this.data = output.ToArray();
		}
	}

	// Writes zlib data to an output stream; finish() writes the end of the deflate data and the Adler-32.
	public class ZOutputStream
	{
		private Stream output;
		private DeflateStream deflater;
		private uint adlerA = 1;
		private uint adlerB = 0;
		private long written = 0;

		public ZOutputStream(Stream output, int level)
		{
			this.output = output;
			CompressionLevel compression = CompressionLevel.Optimal;
			int flevel = 2;

			if(level == 0)
			{
				compression = CompressionLevel.NoCompression;
				flevel = 0;
			}
			else if(level >= 1 && level <= 3)
			{
				compression = CompressionLevel.Fastest;
				flevel = 1;
			}

			int cmf = 0x78;
			int flg = flevel << 6;
			flg += 31 - ((cmf << 8) | flg) % 31;
			output.WriteByte((byte)cmf);
			output.WriteByte((byte)flg);
			this.deflater = new DeflateStream(output, compression, true);
		}

		public void Write(byte[] buffer, int offset, int count)
		{
			for(int i = offset; i < offset + count; i++)
			{
				this.adlerA = (this.adlerA + buffer[i]) % 65521;
				this.adlerB = (this.adlerB + this.adlerA) % 65521;
			}

			this.deflater.Write(buffer, offset, count);
			this.written += count;
		}

		public void finish()
		{
			if(this.deflater == null)
				return;

			this.deflater.Close();
			this.deflater = null;

			// DeflateStream writes nothing when it was given nothing: write an empty final block.
			if(this.written == 0)
			{
				this.output.WriteByte(0x03);
				this.output.WriteByte(0x00);
			}

			uint adler = (this.adlerB << 16) | this.adlerA;
			this.output.WriteByte((byte)(adler >> 24));
			this.output.WriteByte((byte)(adler >> 16));
			this.output.WriteByte((byte)(adler >> 8));
			this.output.WriteByte((byte)adler);
			this.output.Flush();
		}
	}
}
