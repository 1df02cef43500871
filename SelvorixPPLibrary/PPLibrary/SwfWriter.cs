/*
 * Builds an SWF movie in memory as a run of tags and writes it with its header on Save. Each call
 * appends tags in call order, so a frame's content must come before the ShowFrame that closes it.
 * nextId numbers bitmaps, shapes and sounds from one counter. The constructor first sets a white
 * background, and Save appends the end tag. BitWriter packs the bit fields that the shape and the
 * header need.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Text;

namespace Selvorix.PPLibrary
{
	/// <summary>
	/// Writes an uncompressed SWF 8 movie: images as DefineBitsJPEG2 filling a rectangle, placed,
	/// removed, frames, stop actions and uncompressed PCM sounds.
	/// </summary>
	internal class SwfWriter
	{
		MemoryStream tags = new MemoryStream();
		int width, height, frames, nextId = 1;
		public bool HighQuality, Smooth;

		public SwfWriter(int width, int height)
		{
			this.width = width;
			this.height = height;
			Tag(9, new byte[] { 255, 255, 255 });
		}

		public int FrameCount { get { return frames; } }

		void Tag(int code, byte[] body)
		{
			BinaryWriter w = new BinaryWriter(tags);
			// A short tag packs the length into the low 6 bits of the code word. 0x3F marks the
			// long form, which is followed by a 32-bit length. For example, a 3-byte body with
			// code 9 gives 9<<6|3.
			if (body.Length < 0x3F)
				w.Write((ushort)(code << 6 | body.Length));
			else
			{
				w.Write((ushort)(code << 6 | 0x3F));
				w.Write(body.Length);
			}
			w.Write(body);
		}

		static byte[] Build(Action<BinaryWriter> write)
		{
			MemoryStream m = new MemoryStream();
			write(new BinaryWriter(m));
			return m.ToArray();
		}

		/// <summary>
		/// Defines the image as a bitmap and a rectangle filled with it at (x, y) in pixels,
		/// and places it at depth. PNG keeps transparency and quality.
		/// </summary>
		public void Place(Bitmap image, int x, int y, int depth, bool transparent)
		{
			MemoryStream picture = new MemoryStream();
			image.Save(picture, HighQuality || transparent ? ImageFormat.Png : ImageFormat.Jpeg);
			int bitmapId = nextId++, shapeId = nextId++;
			Tag(21, Build(w => { w.Write((ushort)bitmapId); w.Write(picture.ToArray()); }));

			// Coordinates are in twips, 20 per pixel. With x of 10 and a 100-pixel-wide image,
			// left is 200 and right is 2200.
			int left = x * 20, top = y * 20, right = (x + image.Width) * 20, bottom = (y + image.Height) * 20;
			BitWriter b = new BitWriter();
			b.UI16(shapeId);
			b.Rect(left, right, top, bottom);
			b.Write(1, 8);
			b.Write(Smooth ? 0x41 : 0x43, 8);
			b.UI16(bitmapId);
			b.Write(1, 1);
			// The bitmap fill matrix scales by 20 in 16.16 fixed point, so one bitmap pixel covers
			// one pixel of twips. It then translates to the rectangle's corner.
			b.Write(23, 5);
			b.Write(20 << 16, 23);
			b.Write(20 << 16, 23);
			b.Write(0, 1);
			b.Write(31, 5);
			b.Write(left, 31);
			b.Write(top, 31);
			b.Align();
			b.Write(0, 8);
			b.Write(0x10, 8);
			// This style-change record moves to the top-left corner and selects fill style 1. The
			// four edges then trace the rectangle back to its start.
			b.Write(0x05, 6);
			b.Write(31, 5);
			b.Write(left, 31);
			b.Write(top, 31);
			b.Write(1, 1);
			Edge(b, right - left, false);
			Edge(b, bottom - top, true);
			Edge(b, left - right, false);
			Edge(b, top - bottom, true);
			b.Write(0, 6);
			b.Align();
			Tag(2, b.ToArray());
			Tag(26, Build(w => { w.Write((byte)0x02); w.Write((ushort)depth); w.Write((ushort)shapeId); }));
		}

		static void Edge(BitWriter b, int delta, bool vertical)
		{
			// Each edge is straight and carries 17-bit deltas, because the 4-bit field holds the
			// bit count minus 2. A delta must therefore fit 17 signed bits.
			b.Write(3, 2);
			b.Write(15, 4);
			b.Write(0, 1);
			b.Write(vertical ? 1 : 0, 1);
			b.Write(delta, 17);
		}

		public void Remove(int depth)
		{
			Tag(28, BitConverter.GetBytes((ushort)depth));
		}

		/// <summary>ActionStop in the current frame.</summary>
		public void Stop()
		{
			Tag(12, new byte[] { 0x07, 0x00 });
		}

		public void ShowFrame()
		{
			Tag(1, new byte[0]);
			frames++;
		}

		/// <summary>
		/// Defines and starts a WAV of 5512, 11025, 22050 or 44100 Hz, 8 or 16 bit, mono or
		/// stereo, as uncompressed little-endian PCM; other WAVs are skipped.
		/// </summary>
		public void StartSound(byte[] wav)
		{
			if (wav == null || wav.Length < 12 || Encoding.ASCII.GetString(wav, 8, 4) != "WAVE")
				return;
			int format = 0, channels = 0, rate = 0, bits = 0, dataStart = -1, dataLength = 0;
			// The walk steps by the chunk size plus a pad byte for odd sizes. A later fmt or data
			// chunk overwrites an earlier one.
			for (int i = 12, size; i + 8 <= wav.Length; i += 8 + size + (size & 1))
			{
				string id = Encoding.ASCII.GetString(wav, i, 4);
				size = BitConverter.ToInt32(wav, i + 4);
				if (id == "fmt ")
				{
					format = BitConverter.ToUInt16(wav, i + 8);
					channels = BitConverter.ToUInt16(wav, i + 10);
					rate = BitConverter.ToInt32(wav, i + 12);
					bits = BitConverter.ToUInt16(wav, i + 22);
				}
				else if (id == "data")
				{
					dataStart = i + 8;
					dataLength = Math.Min(size, wav.Length - dataStart);
				}
			}
			int rateCode = Array.IndexOf(new[] { 5512, 11025, 22050, 44100 }, rate);
			if (format != 1 || rateCode < 0 || (bits != 8 && bits != 16) || (channels != 1 && channels != 2) || dataStart < 0)
				return;
			int soundId = nextId++;
			Tag(14, Build(w =>
			{
				w.Write((ushort)soundId);
				// Format 3 means uncompressed little-endian. For example, 22050 Hz (code 2) with
				// 16-bit stereo gives 0x3B.
				w.Write((byte)(3 << 4 | rateCode << 2 | (bits == 16 ? 2 : 0) | (channels == 2 ? 1 : 0)));
				w.Write(dataLength / (channels * bits / 8));
				w.Write(wav, dataStart, dataLength);
			}));
			Tag(15, Build(w => { w.Write((ushort)soundId); w.Write((byte)0); }));
		}

		public void Save(string path)
		{
			Tag(0, new byte[0]);
			BitWriter header = new BitWriter();
			header.Rect(0, width * 20, 0, height * 20);
			byte[] rect = header.ToArray();
			using (BinaryWriter w = new BinaryWriter(File.Create(path)))
			{
				w.Write(Encoding.ASCII.GetBytes("FWS"));
				w.Write((byte)8);
				// The file length counts 8 bytes of signature, version and length, the frame
				// rectangle, 4 bytes of rate and count, and all the tags.
				w.Write(8 + rect.Length + 4 + (int)tags.Length);
				w.Write(rect);
				// The frame rate is 12.0 in 8.8 fixed point.
				w.Write((ushort)(12 << 8));
				w.Write((ushort)frames);
				tags.WriteTo(w.BaseStream);
			}
		}

		/// <summary>Writes the bit fields of SWF records, most significant bit first.</summary>
		class BitWriter
		{
			MemoryStream bytes = new MemoryStream();
			int current, used;

			public void Write(int value, int bits)
			{
				for (int i = bits - 1; i >= 0; i--)
				{
					// Bits go in from the most significant end. A negative value's
					// two's-complement low bits are taken as they are.
					current = current << 1 | (value >> i & 1);
					if (++used == 8)
						Align();
				}
			}

			public void UI16(int value)
			{
				Write(value & 0xFF, 8);
				Write(value >> 8, 8);
			}

			public void Rect(int xMin, int xMax, int yMin, int yMax)
			{
				Write(31, 5);
				Write(xMin, 31);
				Write(xMax, 31);
				Write(yMin, 31);
				Write(yMax, 31);
				Align();
			}

			public void Align()
			{
				if (used == 0)
					return;
				bytes.WriteByte((byte)(current << (8 - used)));
				current = used = 0;
			}

			public byte[] ToArray()
			{
				Align();
				return bytes.ToArray();
			}
		}
	}
}
