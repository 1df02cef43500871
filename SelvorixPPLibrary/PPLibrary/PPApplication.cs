using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using Selvorix.PPLibrary.License;

namespace Selvorix.PPLibrary
{
	public enum ThumbsFormats { JPG, BMP, GIF }

	/// <summary>Progress of a conversion: the current slide or shape of the total.</summary>
	public delegate void RenderProgressHandler(int current, int total);

	/// <summary>
	/// Converts a PowerPoint (.ppt) presentation to Flash (.swf) movies and thumbnails.
	/// </summary>
	public class PPApplication
	{
		public bool RenderEffects = true;
		public bool IsStartOnClick = true;
		public bool HightQuality;
		public bool AutoSlideChange;
		public bool GenerateHthmlWithAdvancedFlashAPI;
		public bool ConvertAudio;
		public bool ConvertVideo;
		public bool SaveText;
		public bool SmoothImage;
		public bool NavigationPanel;
		public bool Loop;
		public bool LoopAutoSlideChange;
		/// <summary>Seconds a slide holds before the next one when AutoSlideChange.</summary>
		public float WaitBeforeAutoSlideChange = 1;
		public float ScaleFactor = 1;

		public event RenderProgressHandler SlideRender;
		public event RenderProgressHandler ShapeRender;

		LicenseMode licenseMode = LicenseMode.NONLICENSEFILE;
		Presentation presentation;
		volatile bool stopped;

		/// <summary>Reads the licence file at this path.</summary>
		public string SetLicensePath
		{
			set { licenseMode = LicenseReader.Read(value); }
		}

		public LicenseMode LicenseMode
		{
			get { return licenseMode; }
		}

		public bool isLicenseValide
		{
			get
			{
				return licenseMode == LicenseMode.FULLVERSION || licenseMode == LicenseMode.TRIALVERSION
					|| licenseMode == LicenseMode.NONLICENSEFILE;
			}
		}

		/// <summary>One SWF a slide, slideN.swf, over a standalone master.swf.</summary>
		public void ConvertPPT2SWF(string input, string folder)
		{
			ConvertSlides(input, folder, 1, int.MaxValue, true);
		}

		public void ConvertPPT2SWF(string input, string folder, int startSlide, int endSlide)
		{
			ConvertSlides(input, folder, startSlide, endSlide, true);
		}

		/// <summary>One SWF a slide, each with the master's shapes drawn in.</summary>
		public void ConvertPPT2SWFWithoutStandaloneMasterSwf(string input, string folder)
		{
			ConvertSlides(input, folder, 1, int.MaxValue, false);
		}

		/// <summary>One SWF of all slides, each holding advanceTime seconds after its last effect.</summary>
		public void ConvertPPT2SWFFile(string input, string output, float advanceTime)
		{
			ConvertFile(input, output, 1, int.MaxValue, Frames(advanceTime), false);
		}

		/// <summary>
		/// One SWF of the slides in range, each holding WaitBeforeAutoSlideChange seconds when
		/// AutoSlideChange, else stopping at its end.
		/// </summary>
		public void ConvertPPT2SWFFile(string input, string output, int startSlide, int endSlide)
		{
			ConvertFile(input, output, startSlide, endSlide,
				AutoSlideChange ? Frames(WaitBeforeAutoSlideChange) : 1, !AutoSlideChange);
		}

		/// <summary>slideN.jpg, .bmp or .gif of each slide, width x height, master shapes included.</summary>
		public void RenderThumbsToFolder(string input, string folder, ThumbsFormats format, int width, int height)
		{
			if (!LicenseChecked())
				return;
			Presentation p = Open(input);
			folder = CreateFolder(folder);
			try
			{
				for (int k = 0; k < p.Slides.Count; k++)
				{
					Slide slide = NextSlide(p.Slides, k);
					using (Bitmap image = SlideRenderer.Render(p, p.MasterShapes.Concat(slide.Shapes).ToList(),
						width, height, false, NextShape))
					using (FileStream file = File.Create(Path.Combine(folder, "slide" + slide.Number + "." + format.ToString().ToLower())))
						image.Save(file, new[] { ImageFormat.Jpeg, ImageFormat.Bmp, ImageFormat.Gif }[(int)format]);
				}
			}
			catch (OperationCanceledException)
			{
			}
		}

		/// <summary>Copies every file of the Player folder beside this library into folder.</summary>
		public void CopyPlayerDataToFolder(string folder)
		{
			string player = Path.Combine(Path.GetDirectoryName(typeof(PPApplication).Assembly.Location), "Player");
			folder = CreateFolder(folder);
			foreach (string file in Directory.GetFiles(player))
				File.Copy(file, Path.Combine(folder, Path.GetFileName(file)), true);
		}

		/// <summary>The running call stops before its next slide or shape.</summary>
		public void StopRender()
		{
			stopped = true;
		}

		/// <summary>Forgets the opened presentation and clears StopRender.</summary>
		public void EndSession()
		{
			presentation = null;
			stopped = false;
		}

		bool LicenseChecked()
		{
			if (!isLicenseValide)
				Console.WriteLine("The license is not valid (" + licenseMode + "): nothing was converted.");
			return isLicenseValide;
		}

		Presentation Open(string input)
		{
			if (input == null || !File.Exists(input))
				throw new ArgumentException("The file does not exist.", "input");
			string path = Path.GetFullPath(input);
			if (presentation == null || presentation.Path != path)
				presentation = Presentation.Open(path, "input");
			return presentation;
		}

		static string CreateFolder(string folder)
		{
			folder = Path.GetFullPath(folder);
			Directory.CreateDirectory(folder);
			return folder;
		}

		static int Frames(float seconds)
		{
			return Math.Max(1, (int)Math.Round(seconds * 12));
		}

		static List<Slide> Range(Presentation p, int startSlide, int endSlide)
		{
			return p.Slides.Where(s => s.Number >= startSlide && s.Number <= endSlide).ToList();
		}

		Slide NextSlide(List<Slide> slides, int k)
		{
			if (stopped)
				throw new OperationCanceledException();
			if (SlideRender != null)
				SlideRender(k + 1, slides.Count);
			return slides[k];
		}

		void NextShape(int current, int total)
		{
			if (stopped)
				throw new OperationCanceledException();
			if (ShapeRender != null)
				ShapeRender(current, total);
		}

		void ConvertSlides(string input, string folder, int startSlide, int endSlide, bool standaloneMaster)
		{
			if (!LicenseChecked())
				return;
			Presentation p = Open(input);
			folder = CreateFolder(folder);
			List<Slide> slides = Range(p, startSlide, endSlide);
			XElement list = new XElement("Slides",
				new XAttribute("Width", Scaled(p.Width)), new XAttribute("Height", Scaled(p.Height)),
				new XAttribute("NavigationPanel", NavigationPanel), new XAttribute("Loop", Loop),
				new XAttribute("AutoSlideChange", AutoSlideChange),
				new XAttribute("WaitBeforeAutoSlideChange", WaitBeforeAutoSlideChange),
				new XAttribute("LoopAutoSlideChange", LoopAutoSlideChange));
			try
			{
				if (standaloneMaster)
				{
					SwfWriter master = NewSwf(p);
					using (Bitmap image = SlideRenderer.Render(p, p.MasterShapes, Scaled(p.Width), Scaled(p.Height), false, null))
						master.Place(image, 0, 0, 1, false);
					master.Stop();
					master.ShowFrame();
					master.Save(Path.Combine(folder, "master.swf"));
					list.Add(new XAttribute("Master", "master.swf"));
				}
				for (int k = 0; k < slides.Count; k++)
				{
					Slide slide = NextSlide(slides, k);
					SwfWriter swf = NewSwf(p);
					AddSlide(swf, p, slide, !standaloneMaster);
					swf.Stop();
					swf.ShowFrame();
					string file = "slide" + slide.Number + ".swf";
					swf.Save(Path.Combine(folder, file));
					list.Add(new XElement("Slide", new XAttribute("File", file), MovieCopied(slide, folder)));
				}
			}
			catch (OperationCanceledException)
			{
			}
			list.Save(Path.Combine(folder, "slides.xml"));
			string[] files = list.Elements().Select(e => (string)e.Attribute("File")).ToArray();
			WriteExtras(slides, folder, Path.Combine(folder, "index.html"), files.FirstOrDefault(),
				(string)list.Attribute("Master"), "\"" + string.Join("\", \"", files) + "\"", "m.src = slides[current]", p);
		}

		void ConvertFile(string input, string output, int startSlide, int endSlide, int holdFrames, bool stopEachSlide)
		{
			if (!LicenseChecked())
				return;
			Presentation p = Open(input);
			output = Path.GetFullPath(output);
			string folder = CreateFolder(Path.GetDirectoryName(output));
			List<Slide> slides = Range(p, startSlide, endSlide);
			SwfWriter swf = NewSwf(p);
			List<int> starts = new List<int>();
			try
			{
				int depths = 0;
				for (int k = 0; k < slides.Count; k++)
				{
					Slide slide = NextSlide(slides, k);
					for (int depth = 1; depth <= depths; depth++)
						swf.Remove(depth);
					starts.Add(swf.FrameCount);
					depths = AddSlide(swf, p, slide, true);
					bool last = k == slides.Count - 1;
					for (int i = 1; i <= holdFrames; i++)
					{
						if (i == holdFrames && (stopEachSlide || last && !(Loop || AutoSlideChange && LoopAutoSlideChange)))
							swf.Stop();
						swf.ShowFrame();
					}
					MovieCopied(slide, folder);
				}
			}
			catch (OperationCanceledException)
			{
				return;
			}
			swf.Save(output);
			WriteExtras(slides, folder, Path.ChangeExtension(output, ".html"), Path.GetFileName(output), null,
				string.Join(", ", starts), "m.GotoFrame(slides[current])", p);
		}

		int Scaled(int pixels)
		{
			return Math.Max(1, (int)Math.Round(pixels * ScaleFactor));
		}

		SwfWriter NewSwf(Presentation p)
		{
			SwfWriter swf = new SwfWriter(Scaled(p.Width), Scaled(p.Height));
			swf.HighQuality = HightQuality;
			swf.Smooth = SmoothImage;
			return swf;
		}

		/// <summary>
		/// Adds a slide's frames and leaves its last frame open: its image (without the shapes
		/// that an effect shows, with RenderEffects), then one frame per animated shape; with
		/// IsStartOnClick the frame before an on-click effect stops. Returns the depths used.
		/// </summary>
		int AddSlide(SwfWriter swf, Presentation p, Slide slide, bool drawMaster)
		{
			List<Shape> shapes = (drawMaster ? p.MasterShapes : new List<Shape>())
				.Concat(slide.Shapes.Where(s => !RenderEffects || !slide.IsAnimated(s))).ToList();
			List<Effect> effects = RenderEffects ? slide.Effects.Where(e => slide.Shapes.Exists(s => s.Id == e.ShapeId)).ToList()
				: new List<Effect>();
			// The effects' shapes count among the slide's shapes.
			int total = shapes.Count + effects.Count;
			using (Bitmap image = SlideRenderer.Render(p, shapes, Scaled(p.Width), Scaled(p.Height), !drawMaster,
				(j, m) => NextShape(j, total)))
				swf.Place(image, 0, 0, 1, !drawMaster);
			if (ConvertAudio)
				swf.StartSound(slide.Sound);
			int depth = 1;
			foreach (Effect effect in effects)
			{
				Shape shape = slide.Shapes.Find(s => s.Id == effect.ShapeId);
				NextShape(shapes.Count + depth, total);
				if (IsStartOnClick && effect.Trigger == Effect.OnClick)
					swf.Stop();
				swf.ShowFrame();
				// A pixel up and left of the scaled anchor, so the outline's top and left edges stay on the image.
				Point at = new Point((int)(shape.Bounds.X * ScaleFactor) - 1, (int)(shape.Bounds.Y * ScaleFactor) - 1);
				using (Bitmap image = SlideRenderer.RenderShape(shape, ScaleFactor, at))
					swf.Place(image, at.X, at.Y, ++depth, true);
			}
			return depth;
		}

		/// <summary>With ConvertVideo, copies the slide's linked movie into folder and names it.</summary>
		XAttribute MovieCopied(Slide slide, string folder)
		{
			if (!ConvertVideo || slide.Movie == null)
				return null;
			string name = Path.GetFileName(slide.Movie);
			File.Copy(slide.Movie, Path.Combine(folder, name), true);
			return new XAttribute("Movie", name);
		}

		/// <summary>
		/// TextInfo.xml in folder with SaveText, the HTML page with GenerateHthmlWithAdvancedFlashAPI.
		/// The page embeds src (over master) with Play, Stop, Previous and Next buttons; Previous
		/// and Next jump through targets.
		/// </summary>
		void WriteExtras(List<Slide> slides, string folder, string html, string src, string master,
			string targets, string jump, Presentation p)
		{
			if (SaveText)
				new XElement("TextInfo", slides.Select(s => new XElement("Slide", new XAttribute("Number", s.Number),
					s.Shapes.Where(x => x.Text.Length > 0).Select(x => new XElement("Text", x.Text)))))
					.Save(Path.Combine(folder, "TextInfo.xml"));
			if (!GenerateHthmlWithAdvancedFlashAPI)
				return;
			string embed = "<embed {0}src=\"{1}\" width=\"" + Scaled(p.Width) + "\" height=\"" + Scaled(p.Height)
				+ "\" wmode=\"transparent\" style=\"position:absolute;left:0;top:0\"/>\n";
			File.WriteAllText(html, "<html><body>\n<div style=\"position:relative;height:" + Scaled(p.Height) + "px\">\n"
				+ (master != null ? string.Format(embed, "", master) : "")
				+ string.Format(embed, "id=\"movie\" swliveconnect=\"true\" ", src) + "</div>\n"
				+ "<button onclick=\"movie().Play()\">Play</button>\n<button onclick=\"movie().StopPlay()\">Stop</button>\n"
				+ "<button onclick=\"show(-1)\">Previous</button>\n<button onclick=\"show(1)\">Next</button>\n"
				+ "<script>\nvar slides = [" + targets + "], current = 0;\n"
				+ "function movie() { return document.getElementById(\"movie\"); }\n"
				+ "function show(step) {\n\tcurrent = Math.max(0, Math.min(slides.length - 1, current + step));\n"
				+ "\tvar m = movie();\n\t" + jump + ";\n}\n</script>\n</body></html>\n");
		}
	}
}
