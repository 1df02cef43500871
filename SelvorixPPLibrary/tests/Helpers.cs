/*
 * Shared test support: it locates the built program and its data, creates temporary folders, runs
 * the console under mono, and checks pixels. It also includes a small parser that splits an
 * uncompressed SWF into frames of tags, so tests can count tags, find stop frames and pull out
 * images.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Text;
using Xunit;

// libgdiplus draws text through cairo and pango, which crash the test host when two tests
// render at once.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Selvorix.PPLibrary.Tests
{
	static class Helpers
	{
		/// <summary>
		/// The test output folder, which is expected to hold Ppt2Flash.exe, its DLLs and a data
		/// subfolder.
		/// </summary>
		public static readonly string Bin = AppDomain.CurrentDomain.BaseDirectory;
		public static readonly string Deck = Data("deck.ppt");

		public static string Data(string name)
		{
			return Path.Combine(Bin, "data", name);
		}

		public static string NewFolder()
		{
			// A Guid in "N" format gives 32 hex digits and no dashes, so every call makes a
			// distinct, empty folder.
			string folder = Path.Combine(Path.GetTempPath(), "ppt2flash-" + Guid.NewGuid().ToString("N"));
			Directory.CreateDirectory(folder);
			return folder;
		}

		/// <summary>Runs the console under mono as a user does, in folder, and returns what it printed.</summary>
		public static string Run(string exe, string folder, params string[] args)
		{
			// Each argument is wrapped in double quotes so that paths containing spaces stay a
			// single argument.
			ProcessStartInfo start = new ProcessStartInfo("mono", "\"" + exe + "\" " + string.Join(" ", args.Select(a => "\"" + a + "\"")));
			start.WorkingDirectory = folder;
			start.UseShellExecute = false;
			start.RedirectStandardOutput = start.RedirectStandardInput = true;
			// MONO_IOMAP=all makes Mono map paths case-insensitively and accept backslashes.
			start.EnvironmentVariables["MONO_IOMAP"] = "all";
			using (Process p = Process.Start(start))
			{
				// Closing input at once means any "Press <Enter>" wait sees end of input, so the
				// process does not hang.
				p.StandardInput.Close();
				// Output is read to the end before WaitForExit, because a full output pipe would
				// otherwise block the child while the test waits for it.
				string output = p.StandardOutput.ReadToEnd();
				p.WaitForExit();
				return output;
			}
		}

		/// <summary>Whether a pixel in the area is dark and not transparent.</summary>
		public static bool Dark(Bitmap image, Rectangle area)
		{
			for (int x = area.Left; x < area.Right; x++)
				for (int y = area.Top; y < area.Bottom; y++)
				{
					Color c = image.GetPixel(x, y);
					// Only red is tested: any pixel with alpha over 128 and red under 128 counts,
					// so pure blue counts as dark. An empty area returns false.
					if (c.A > 128 && c.R < 128)
						return true;
				}
			return false;
		}
	}

	/// <summary>The tags of an uncompressed SWF, frame by frame.</summary>
	class Swf
	{
		/// <summary>
		/// The frame count from the header, which the tests compare with expected totals; it is not
		/// derived from Frames.
		/// </summary>
		public int FrameCount;
		/// <summary>
		/// Each frame is a list of (tag code, body) pairs in file order and includes the tag with
		/// code 1 that closes it.
		/// </summary>
		public List<List<KeyValuePair<int, byte[]>>> Frames = new List<List<KeyValuePair<int, byte[]>>>();

		public Swf(string path)
		{
			byte[] d = File.ReadAllBytes(path);
			// Only uncompressed files with the "FWS" signature are accepted, and the length field
			// at offset 4 must equal the real file size.
			Assert.Equal("FWS", Encoding.ASCII.GetString(d, 0, 3));
			Assert.Equal(d.Length, BitConverter.ToInt32(d, 4));
			// Skips the frame-size rectangle, which has 5 bits of field width followed by four
			// fields, rounded up to whole bytes. For example, a width of 15 gives 65 bits, which
			// is 9 bytes, so i is 17; the frame count is at i+2 = 19, and tags start at 21.
			int i = 8 + (5 + 4 * (d[8] >> 3) + 7) / 8;
			FrameCount = BitConverter.ToUInt16(d, i + 2);
			List<KeyValuePair<int, byte[]>> frame = new List<KeyValuePair<int, byte[]>>();
			for (i += 4; i < d.Length; )
			{
				// The low 6 bits hold the length and the upper 10 bits hold the code. For example,
				// 0x0040 gives code 1 with length 0, and a length of 0x3F means the real length
				// follows as 4 bytes.
				int header = BitConverter.ToUInt16(d, i), code = header >> 6, length = header & 0x3F;
				i += 2;
				if (length == 0x3F)
				{
					length = BitConverter.ToInt32(d, i);
					i += 4;
				}
				frame.Add(new KeyValuePair<int, byte[]>(code, d.Skip(i).Take(length).ToArray()));
				i += length;
				if (code == 1)
				{
					Frames.Add(frame);
					frame = new List<KeyValuePair<int, byte[]>>();
				}
			}
			// After the last frame closes, exactly one tag may remain, and its code must be 0.
			Assert.Equal(0, frame.Single().Key);
		}

		public int[] StopFrames
		{
			// Frame numbers are 1-based. A frame counts as a stop when it holds a tag 12 whose
			// first body byte is 7.
			get { return Enumerable.Range(1, Frames.Count).Where(f => Frames[f - 1].Any(t => t.Key == 12 && t.Value[0] == 7)).ToArray(); }
		}

		public int Count(int code)
		{
			// Counts across all frames; the final code-0 tag is never in Frames, so it is never
			// counted.
			return Frames.Sum(f => f.Count(t => t.Key == code));
		}

		/// <summary>The first image defined in a frame.</summary>
		public Bitmap Image(int frame)
		{
			byte[] body = Frames[frame].First(t => t.Key == 21).Value;
			// The first two body bytes are the character id, and the image data follows them.
			return new Bitmap(new MemoryStream(body, 2, body.Length - 2));
		}
	}
}
