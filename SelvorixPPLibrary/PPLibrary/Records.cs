using System;
using System.Collections.Generic;
using System.Text;

namespace Selvorix.PPLibrary
{
	/// <summary>
	/// One record of the "PowerPoint Document" stream: an 8-byte header, then its data, which
	/// for a container is a run of further records.
	/// </summary>
	internal class Record
	{
		public int Type, Instance, Start, Length;
		public byte[] Data;
		public List<Record> Children = new List<Record>();

		public static List<Record> Parse(byte[] data, int start, int end)
		{
			List<Record> records = new List<Record>();
			while (start + 8 <= end)
			{
				Record r = new Record();
				int verInst = BitConverter.ToUInt16(data, start);
				r.Instance = verInst >> 4;
				r.Type = BitConverter.ToUInt16(data, start + 2);
				r.Length = Math.Min(BitConverter.ToInt32(data, start + 4), end - start - 8);
				r.Start = start + 8;
				r.Data = data;
				// Containers, and the binary tag data that holds the animation time tree.
				if ((verInst & 0xF) == 0xF || r.Type == 0x138B)
					r.Children = Parse(data, r.Start, r.Start + r.Length);
				records.Add(r);
				start = r.Start + Math.Max(r.Length, 0);
			}
			return records;
		}

		public int Int32(int offset) { return BitConverter.ToInt32(Data, Start + offset); }
		public int Int16(int offset) { return BitConverter.ToInt16(Data, Start + offset); }

		public string Text
		{
			get
			{
				return Type == 0x0FA8 ? Encoding.GetEncoding(1252).GetString(Data, Start, Length)
					: Encoding.Unicode.GetString(Data, Start, Length);
			}
		}

		/// <summary>All records below this one, depth first, in stream order.</summary>
		public IEnumerable<Record> Descendants()
		{
			foreach (Record c in Children)
			{
				yield return c;
				foreach (Record d in c.Descendants())
					yield return d;
			}
		}

		public Record Child(int type)
		{
			return Children.Find(c => c.Type == type);
		}
	}
}
