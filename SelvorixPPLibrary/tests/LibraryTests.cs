/*
 * In-process tests of the library: Presentation.Open reading the deck, PPApplication rendering
 * thumbnails, conversion to a folder of per-slide SWFs or to one SWF file, and licence checks. The
 * shared deck has three 720×540 slides. Options are set as object-initializer properties before
 * each Convert or Render call, and outputs are read back with Helpers' Swf parser, Dark and XML
 * loading.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using Selvorix.PPLibrary.License;
using Xunit;
using static Selvorix.PPLibrary.Tests.Helpers;

namespace Selvorix.PPLibrary.Tests
{
	public class ReadingTests
	{
		[Fact]
		public void SlideOneEffectsAreReadWithTheirTriggersAndTheMasterFooter()
		{
			Presentation p = Presentation.Open(Deck, "input");
			Slide slide = p.Slides[0];
			// The three values are compared as one array, so a failure shows all of them together.
			Assert.Equal(new[] { 720, 540, 3 }, new[] { p.Width, p.Height, p.Slides.Count });
			Assert.Equal(new[] { Effect.OnClick, Effect.AfterPrevious }, slide.Effects.Select(e => e.Trigger));
			// Each effect is matched to its shape through ShapeId. Single fails if no shape, or
			// more than one, has that id.
			Assert.Equal(new[] { "Boxed", "Follow-up" }, slide.Effects.Select(e => slide.Shapes.Single(s => s.Id == e.ShapeId).Text));
			Assert.Equal("Company footer", p.MasterShapes.Single().Text);
		}

		[Fact]
		public void TheTransitionSoundAndTheMovieBesideThePptAreFound()
		{
			Slide slide = Presentation.Open(Data("media.ppt"), "input").Slides.Single();
			// Bytes 8 to 11 of a RIFF file hold its form type, so this confirms the sound is WAVE
			// data.
			Assert.Equal("WAVE", System.Text.Encoding.ASCII.GetString(slide.Sound, 8, 4));
			Assert.Equal(Data("clip.avi"), slide.Movie);
		}

		[Theory]
		[InlineData("missing.ppt")]
		[InlineData("clip.avi")]
		public void AMissingOrNonPowerPointInputIsAnArgumentException(string name)
		{
			// Both a path that does not exist and an existing file that is not a presentation must
			// fail with ParamName "input".
			ArgumentException e = Assert.Throws<ArgumentException>(() =>
				new PPApplication().RenderThumbsToFolder(Data(name), NewFolder(), ThumbsFormats.JPG, 10, 10));
			Assert.Equal("input", e.ParamName);
		}
	}

	public class RenderingTests
	{
		[Theory]
		[InlineData(ThumbsFormats.JPG, "jpg")]
		[InlineData(ThumbsFormats.BMP, "bmp")]
		[InlineData(ThumbsFormats.GIF, "gif")]
		public void ThumbnailsHaveTheFormatAndSizeAsked(ThumbsFormats format, string extension)
		{
			string folder = NewFolder();
			new PPApplication().RenderThumbsToFolder(Deck, folder, format, 139, 104);
			using (Bitmap thumb = new Bitmap(Path.Combine(folder, "slide3." + extension)))
			{
				Assert.Equal(new Size(139, 104), thumb.Size);
				// Indexing by (int)format relies on JPG, BMP and GIF being 0, 1 and 2. The formats
				// are compared by Guid.
				Assert.Equal(new[] { ImageFormat.Jpeg, ImageFormat.Bmp, ImageFormat.Gif }[(int)format].Guid, thumb.RawFormat.Guid);
			}
			// Three files, one per slide, and nothing else.
			Assert.Equal(3, Directory.GetFiles(folder).Length);
		}

		[Fact]
		public void TextLandsInItsShapeAndSlidesDiffer()
		{
			string folder = NewFolder();
			// Rendering at 720×540, the deck's own size, lets the rectangles below use slide
			// coordinates.
			new PPApplication().RenderThumbsToFolder(Deck, folder, ThumbsFormats.BMP, 720, 540);
			Bitmap[] slides = Enumerable.Range(1, 3).Select(n => new Bitmap(Path.Combine(folder, "slide" + n + ".bmp"))).ToArray();
			Assert.True(Dark(slides[2], new Rectangle(57, 57, 200, 40)));
			Assert.False(Dark(slides[2], new Rectangle(600, 200, 100, 200)));
			// The footer rectangle is dark in the thumbnail, so master shapes are drawn into
			// rendered slides.
			Assert.True(Dark(slides[2], new Rectangle(300, 488, 120, 16)));
			// The same strip is dark on exactly one of slides 1 and 2.
			Assert.NotEqual(Dark(slides[0], new Rectangle(80, 350, 10, 40)), Dark(slides[1], new Rectangle(80, 350, 10, 40)));
		}
	}

	public class ConversionTests
	{
		static readonly Rectangle Footer = new Rectangle(300, 488, 120, 16);

		[Theory]
		[InlineData(true, true, new[] { 1, 3 })]
		[InlineData(true, false, new[] { 3 })]
		[InlineData(false, true, new[] { 1 })]
		public void ASlideSwfHasAFramePerEffectAndStopsBeforeClicks(bool effects, bool click, int[] stops)
		{
			string folder = NewFolder();
			new PPApplication { RenderEffects = effects, IsStartOnClick = click }.ConvertPPT2SWF(Deck, folder);
			Swf swf = new Swf(Path.Combine(folder, "slide1.swf"));
			Assert.Equal(stops, swf.StopFrames);
			// With effects, slide 1 has three frames, one per step; without effects it has one.
			Assert.Equal(effects ? 3 : 1, swf.FrameCount);
			// Each frame carries exactly one image tag 21.
			Assert.Equal(swf.FrameCount, swf.Count(21));
			// This area is dark on the first frame only without effects; with effects the animated
			// shape is not yet shown there.
			Assert.Equal(!effects, Dark(swf.Image(0), new Rectangle(120, 360, 110, 20)));
		}

		[Fact]
		public void TheFooterIsInMasterSwfOrDrawnIntoEverySlide()
		{
			string with = NewFolder(), without = NewFolder();
			new PPApplication().ConvertPPT2SWF(Deck, with);
			new PPApplication().ConvertPPT2SWFWithoutStandaloneMasterSwf(Deck, without);
			Assert.True(Dark(new Swf(Path.Combine(with, "master.swf")).Image(0), Footer));
			// With a standalone master, the footer is missing from the slide images and appears
			// only in master.swf.
			Assert.False(Dark(new Swf(Path.Combine(with, "slide2.swf")).Image(0), Footer));
			Assert.Equal("master.swf", (string)XElement.Load(Path.Combine(with, "slides.xml")).Attribute("Master"));
			Assert.False(File.Exists(Path.Combine(without, "master.swf")));
			Assert.True(Dark(new Swf(Path.Combine(without, "slide2.swf")).Image(0), Footer));
			// Without the master SWF, slides.xml carries no Master attribute and the footer is
			// drawn into each slide.
			Assert.Null(XElement.Load(Path.Combine(without, "slides.xml")).Attribute("Master"));
		}

		[Fact]
		public void ARangeIsClippedToTheDeck()
		{
			string folder = NewFolder();
			// Asking for slides 2 to 9 of a three-slide deck yields only slides 2 and 3.
			new PPApplication { NavigationPanel = true, WaitBeforeAutoSlideChange = 2.5f }.ConvertPPT2SWF(Deck, folder, 2, 9);
			XElement slides = XElement.Load(Path.Combine(folder, "slides.xml"));
			Assert.Equal(new[] { "slide2.swf", "slide3.swf" }, slides.Elements().Select(e => (string)e.Attribute("File")));
			Assert.Equal(new[] { "true", "2.5" }, new[] { (string)slides.Attribute("NavigationPanel"), (string)slides.Attribute("WaitBeforeAutoSlideChange") });
			Assert.False(File.Exists(Path.Combine(folder, "slide1.swf")));
		}

		[Theory]
		[InlineData(false, new[] { 18 })]
		[InlineData(true, new int[0])]
		public void TheSingleSwfHoldsEachSlideAndStopsAtTheEndUnlessLooping(bool loop, int[] stops)
		{
			string output = Path.Combine(NewFolder(), "deck.swf");
			new PPApplication { RenderEffects = false, Loop = loop }.ConvertPPT2SWFFile(Deck, output, 0.5f);
			Swf swf = new Swf(output);
			// A 0.5 wait gives 6 frames per slide, so three slides give 18, and frame 18 holds the
			// stop unless Loop is set.
			Assert.Equal(3 * 6, swf.FrameCount);
			Assert.Equal(stops, swf.StopFrames);
			// Tag 28 appears twice, one fewer than the three slides.
			Assert.Equal(2, swf.Count(28));
		}

		[Theory]
		[InlineData(false, 0xD8, 0x43)]
		[InlineData(true, 0x50, 0x41)]
		public void HighQualityWritesPngAndSmoothImageASmoothedFill(bool option, int imageByte, int fill)
		{
			string output = Path.Combine(NewFolder(), "deck.swf");
			new PPApplication { HightQuality = option, SmoothImage = option }.ConvertPPT2SWFFile(Deck, output, 1f);
			List<KeyValuePair<int, byte[]>> frame = new Swf(output).Frames[0];
			// Compares fixed bytes in the first image tag and the first tag 2 of frame 0.
			Assert.Equal(imageByte, frame.First(t => t.Key == 21).Value[3]);
			Assert.Equal(fill, frame.First(t => t.Key == 2).Value[20]);
		}

		[Fact]
		public void SpecifiedSlidesStopAtEachEndOrChangeAutomatically()
		{
			string output = Path.Combine(NewFolder(), "deck.swf");
			PPApplication app = new PPApplication { RenderEffects = false };
			app.ConvertPPT2SWFFile(Deck, output, 2, 3);
			// Without automatic change, each of the two slides is one frame with a stop.
			Assert.Equal(new[] { 1, 2 }, new Swf(output).StopFrames);
			app.AutoSlideChange = app.LoopAutoSlideChange = true;
			app.WaitBeforeAutoSlideChange = 1;
			app.ConvertPPT2SWFFile(Deck, output, 2, 3);
			// With automatic change and a one-second wait, slides 2 and 3 give 24 frames in all,
			// with no stop anywhere.
			Assert.Equal(24, new Swf(output).FrameCount);
			Assert.Empty(new Swf(output).StopFrames);
		}

		[Fact]
		public void SoundAndMovieGoOutOnlyWithTheirOptions()
		{
			string without = NewFolder(), with = NewFolder();
			PPApplication app = new PPApplication();
			app.ConvertPPT2SWF(Data("media.ppt"), without);
			app.ConvertAudio = app.ConvertVideo = true;
			app.ConvertPPT2SWF(Data("media.ppt"), with);
			Assert.Equal(0, new Swf(Path.Combine(without, "slide1.swf")).Count(14));
			Assert.False(File.Exists(Path.Combine(without, "clip.avi")));
			Swf swf = new Swf(Path.Combine(with, "slide1.swf"));
			// Tag 14 must come before tag 15 in frame 0, and neither appears without ConvertAudio.
			Assert.Equal(new[] { 14, 15 }, swf.Frames[0].Select(t => t.Key).Where(c => c == 14 || c == 15));
			Assert.Equal(0x3A, swf.Frames[0].Single(t => t.Key == 14).Value[2]);
			Assert.True(File.Exists(Path.Combine(with, "clip.avi")));
			Assert.Equal("clip.avi", (string)XElement.Load(Path.Combine(with, "slides.xml")).Element("Slide").Attribute("Movie"));
		}

		[Fact]
		public void TextInfoAndTheHtmlPageOnlyWithTheirOptions()
		{
			string without = NewFolder(), with = NewFolder();
			new PPApplication().ConvertPPT2SWF(Deck, without);
			PPApplication app = new PPApplication { SaveText = true, GenerateHthmlWithAdvancedFlashAPI = true };
			app.ConvertPPT2SWF(Deck, with);
			app.ConvertPPT2SWFFile(Deck, Path.Combine(with, "deck.swf"), 1f);
			Assert.False(File.Exists(Path.Combine(without, "TextInfo.xml")) || File.Exists(Path.Combine(without, "index.html")));
			// The last element of TextInfo.xml holds the last slide's text.
			Assert.Equal(new[] { "The End" }, XElement.Load(Path.Combine(with, "TextInfo.xml")).Elements().Last().Elements().Select(e => e.Value));
			Assert.Contains("src=\"slide1.swf\"", File.ReadAllText(Path.Combine(with, "index.html")));
			string page = File.ReadAllText(Path.Combine(with, "deck.html"));
			// The page lists three numbers, one per slide, starting at 0.
			Assert.Contains("var slides = [0, 14, 26]", page);
			Assert.Contains("StopPlay()", page);
		}

		[Fact]
		public void StopRenderEndsTheRunBeforeTheNextShape()
		{
			string folder = NewFolder();
			PPApplication app = new PPApplication();
			List<string> shapes = new List<string>();
			// StopRender is called when slide 2 is announced, so no shapes of slide 2 are rendered
			// and no slide2.swf is written, while slides.xml is still saved.
			app.SlideRender += (k, n) => { if (k == 2) app.StopRender(); };
			app.ShapeRender += (j, m) => shapes.Add(j + "/" + m);
			app.ConvertPPT2SWFWithoutStandaloneMasterSwf(Deck, folder);
			Assert.Equal(new[] { "slide1.swf", "slides.xml" }, Directory.GetFiles(folder).Select(Path.GetFileName).OrderBy(f => f));
			// All five shapes of slide 1 are reported as index/count before the stop.
			Assert.Equal(new[] { "1/5", "2/5", "3/5", "4/5", "5/5" }, shapes);
		}
	}

	public class LicenceTests
	{
		[Theory]
		[InlineData("<License><Type>Full</Type>")]
		[InlineData("<License><Type>Full</Type><Expires>2099-01-01</Expires><Signature>c2lnbmVk</Signature></License>")]
		public void AMalformedOrIncompleteLicenceIsTheWrongFormatAndConvertsNothing(string xml)
		{
			string folder = NewFolder(), license = Path.Combine(folder, "license.xml");
			File.WriteAllText(license, xml);
			PPApplication app = new PPApplication { SetLicensePath = license };
			// Setting SetLicensePath loads the file at once. Both the unclosed XML and the one
			// missing SupportExpires give WRONGLICTYPE.
			Assert.Equal(LicenseMode.WRONGLICTYPE, app.LicenseMode);
			Assert.False(app.isLicenseValide);
			app.ConvertPPT2SWFFile(Deck, Path.Combine(folder, "out", "deck.swf"), 1f);
			app.RenderThumbsToFolder(Deck, Path.Combine(folder, "out"), ThumbsFormats.JPG, 10, 10);
			// Conversion and rendering return without throwing and create nothing, not even the
			// output folder.
			Assert.False(Directory.Exists(Path.Combine(folder, "out")));
		}
	}
}
