using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using OpenMcdf;

namespace Selvorix.PPLibrary
{
	/// <summary>A drawn shape of a slide or of the master.</summary>
	internal class Shape
	{
		public int Type, Id;
		/// <summary>Its anchor in slide pixels.</summary>
		public RectangleF Bounds;
		public string Text = "";
	}

	/// <summary>An animated shape of a slide, in effect order.</summary>
	internal class Effect
	{
		public const int OnClick = 1, WithPrevious = 2, AfterPrevious = 3;
		public int ShapeId, Trigger;
	}

	internal class Slide
	{
		public int Number;
		public List<Shape> Shapes = new List<Shape>();
		public List<Effect> Effects = new List<Effect>();
		/// <summary>The WAV file of its transition sound, or null.</summary>
		public byte[] Sound;
		/// <summary>The path of its linked movie, or null.</summary>
		public string Movie;

		public bool IsAnimated(Shape shape)
		{
			return Effects.Exists(e => e.ShapeId == shape.Id);
		}
	}

	/// <summary>
	/// A .ppt file as the conversions need it: slide size, slides in order and the master's
	/// drawn shapes.
	/// </summary>
	internal class Presentation
	{
		public string Path;
		public int Width, Height;
		public List<Slide> Slides = new List<Slide>();
		public List<Shape> MasterShapes = new List<Shape>();

		public static Presentation Open(string path, string paramName)
		{
			MemoryStream data = new MemoryStream();
			try
			{
				using (RootStorage root = RootStorage.OpenRead(path))
				using (CfbStream stream = root.OpenStream("PowerPoint Document"))
					stream.CopyTo(data);
			}
			catch (Exception e)
			{
				throw new ArgumentException("is not a PowerPoint file that can be read: " + e.Message, paramName);
			}
			return new Presentation(path, Record.Parse(data.ToArray(), 0, (int)data.Length));
		}

		Presentation(string path, List<Record> top)
		{
			Path = path;
			Dictionary<string, byte[]> sounds = new Dictionary<string, byte[]>();
			Dictionary<int, string> movies = new Dictionary<int, string>();
			foreach (Record r in top)
			{
				if (r.Type != 0x03E8)
					continue;
				foreach (Record d in r.Descendants())
				{
					if (d.Type == 0x03E9)
					{
						Width = d.Int32(0) / 8;
						Height = d.Int32(4) / 8;
					}
					else if (d.Type == 0x07E6)
					{
						Record id = d.Children.Find(c => c.Type == 0x0FBA && c.Instance == 2);
						Record blob = d.Child(0x07E7);
						if (id != null && blob != null)
							sounds[id.Text] = Slice(blob);
					}
					else if ((d.Type == 0x1007 || d.Type == 0x1006) && d.Child(0x0BC1) != null)
					{
						foreach (Record s in d.Descendants())
							if (s.Type == 0x0FBA)
								movies[d.Child(0x0BC1).Int32(0)] = FindMovie(s.Text);
					}
				}
			}
			foreach (Record r in top)
			{
				if (r.Type == 0x03F8 && MasterShapes.Count == 0)
					MasterShapes = ReadShapes(r, true);
				else if (r.Type == 0x03EE)
				{
					Slide slide = new Slide();
					slide.Number = Slides.Count + 1;
					slide.Shapes = ReadShapes(r, false);
					foreach (Record d in r.Descendants())
					{
						if (d.Type == 0x03F9 && d.Int32(4) != 0)
							sounds.TryGetValue(((uint)d.Int32(4)).ToString(), out slide.Sound);
						else if (d.Type == 0x0BC1 && slide.Movie == null)
							movies.TryGetValue(d.Int32(0), out slide.Movie);
					}
					slide.Effects = ReadEffects(r);
					Slides.Add(slide);
				}
			}
			ReadOutlineTexts(top);
		}

		static byte[] Slice(Record r)
		{
			byte[] b = new byte[r.Length];
			Array.Copy(r.Data, r.Start, b, 0, r.Length);
			return b;
		}

		/// <summary>A link that does not exist is looked for by its file name beside the .ppt.</summary>
		string FindMovie(string link)
		{
			if (link.StartsWith("file:", StringComparison.OrdinalIgnoreCase))
				link = new Uri(link).LocalPath;
			if (File.Exists(link))
				return link;
			string name = System.IO.Path.GetFileName(link.Replace('\\', '/'));
			string beside = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(Path), name);
			return File.Exists(beside) ? beside : null;
		}

		/// <summary>
		/// The shapes drawn from a slide or master container; a shape that takes its text from
		/// the slide's outline keeps its index in Text until ReadOutlineTexts fills it.
		/// </summary>
		List<Shape> ReadShapes(Record container, bool master)
		{
			List<Shape> shapes = new List<Shape>();
			foreach (Record sp in container.Descendants())
			{
				Record fsp = sp.Type == 0xF004 ? sp.Child(0xF00A) : null;
				if (fsp == null || (fsp.Int32(4) & 0x600) != 0x200)
					continue;
				Record clientData = sp.Child(0xF011);
				if (master && clientData != null && clientData.Child(0x0BC3) != null)
					continue;
				Shape shape = new Shape();
				shape.Type = fsp.Instance;
				shape.Id = fsp.Int32(0);
				Record a = sp.Child(0xF010);
				if (a != null)
				{
					bool wide = a.Length >= 16;
					int w = wide ? 4 : 2;
					Func<int, float> at = i => (wide ? a.Int32(i * w) : a.Int16(i * w)) / 8f;
					shape.Bounds = RectangleF.FromLTRB(at(1), at(0), at(2), at(3));
				}
				Record box = sp.Child(0xF00D);
				if (box != null)
				{
					foreach (Record t in box.Children)
					{
						if (t.Type == 0x0FA0 || t.Type == 0x0FA8)
							shape.Text = t.Text;
						else if (t.Type == 0x0F9E)
							shape.Text = "\0" + t.Int32(0);
					}
				}
				shapes.Add(shape);
			}
			return shapes;
		}

		/// <summary>The n-th text of each slide in SlideListWithText, for OutlineTextRefAtom.</summary>
		void ReadOutlineTexts(List<Record> top)
		{
			Record document = top.Find(r => r.Type == 0x03E8);
			Record list = document == null ? null : document.Children.Find(r => r.Type == 0x0FF0 && r.Instance == 0);
			int slide = -1;
			List<List<string>> texts = new List<List<string>>();
			foreach (Record r in list == null ? new List<Record>() : list.Children)
			{
				if (r.Type == 0x03F3)
				{
					slide++;
					texts.Add(new List<string>());
				}
				else if (slide >= 0 && r.Type == 0x0F9F)
					texts[slide].Add("");
				else if (slide >= 0 && (r.Type == 0x0FA0 || r.Type == 0x0FA8) && texts[slide].Count > 0)
					texts[slide][texts[slide].Count - 1] = r.Text;
			}
			for (int i = 0; i < Slides.Count; i++)
			{
				foreach (Shape s in Slides[i].Shapes)
				{
					int n;
					if (s.Text.StartsWith("\0") && int.TryParse(s.Text.Substring(1), out n))
						s.Text = i < texts.Count && n >= 0 && n < texts[i].Count ? texts[i][n] : "";
				}
			}
		}

		/// <summary>
		/// Each VisualShapeAtom of the time tree names an animated shape; the last effect node
		/// type before it is its trigger.
		/// </summary>
		static List<Effect> ReadEffects(Record slide)
		{
			List<Effect> effects = new List<Effect>();
			foreach (Record tags in slide.Children)
			{
				if (tags.Type != 0x1388)
					continue;
				int trigger = 0;
				foreach (Record r in tags.Descendants())
				{
					if (r.Type == 0xF142 && r.Instance == 0x14 && r.Length >= 5)
						trigger = BitConverter.ToInt32(r.Data, r.Start + 1);
					else if (r.Type == 0x2AFB && r.Length >= 12 && r.Int32(4) == 1)
					{
						Effect e = new Effect();
						e.ShapeId = r.Int32(8);
						e.Trigger = trigger;
						effects.Add(e);
					}
				}
			}
			return effects;
		}
	}
}
