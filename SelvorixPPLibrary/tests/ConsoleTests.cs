/*
 * Each test starts Ppt2Flash.exe as its own mono process through Helpers.Run, in a new temporary
 * folder used as the working directory, and then checks the printed text and the files left in
 * that folder. Relative switches such as /folder:out and @switches.txt therefore resolve inside
 * that folder. SWF output is read back with the Swf parser, and pixels are checked with Dark.
 */
using System.Drawing;
using System.IO;
using System.Linq;
using Xunit;
using static Selvorix.PPLibrary.Tests.Helpers;

namespace Selvorix.PPLibrary.Tests
{
	/// <summary>Ppt2Flash.exe started under mono as a user starts it.</summary>
	public class ConsoleTests
	{
		static readonly string Exe = Path.Combine(Bin, "Ppt2Flash.exe");

		[Fact]
		public void WithoutArgumentsItPrintsHelpAndWaitsForEnter()
		{
			string output = Run(Exe, NewFolder());
			Assert.Contains("Ppt2Flash 1.2 - Powerpoint to flash converter", output);
			Assert.Contains("/pdestination  Specifies full path", output);
			// Run closes standard input, so the closing prompt returns at once instead of waiting,
			// and it has to be the last text printed.
			Assert.EndsWith("Press <Enter> to end.\n", output);
		}

		[Fact]
		public void WithoutInItAsksForTheInputFile()
		{
			// Equal checks the whole output, so nothing besides this one line may be printed, not
			// even the banner.
			Assert.Equal("You must specify input ppt file using '/in' switch.\n", Run(Exe, NewFolder(), "/single", "/preview"));
		}

		[Fact]
		public void InConvertsEachSlideOverAStandaloneMasterAndCopiesThePlayer()
		{
			string folder = NewFolder();
			string output = Run(Exe, folder, "/in:" + Deck, "/folder:out", "/copyplayer");
			Assert.Contains("License Information: No license file was provided.", output);
			// A BEGIN line followed directly by the END line means nothing was reported between
			// them during the conversion.
			Assert.Contains("[BEGIN]--------------------\n----------------[END]", output);
			string[] files = Directory.GetFiles(Path.Combine(folder, "out")).Select(Path.GetFileName).OrderBy(f => f).ToArray();
			// The list is sorted before comparing. It holds the player from /copyplayer, the
			// master, one SWF per slide of the three-slide deck, and slides.xml.
			Assert.Equal(new[] { "index.exe", "master.swf", "slide1.swf", "slide2.swf", "slide3.swf", "slides.xml" }, files);
			Assert.Single(new Swf(Path.Combine(folder, "out", "slide1.swf")).Frames);
		}

		[Fact]
		public void SingleWritesOneSwfWithEffectsClickStopsAndScale()
		{
			string folder = NewFolder();
			Run(Exe, folder, "/in:" + Deck, "/single", "/out:deck.swf", "/time:1", "/effects", "/click", "/scale:50");
			Swf swf = new Swf(Path.Combine(folder, "deck.swf"));
			Assert.Equal(2 + 3 * 12, swf.FrameCount);
			Assert.Equal(new[] { 1, 38 }, swf.StopFrames);
			// At /scale:50 the deck's 720-pixel width becomes 360.
			Assert.Equal(360, swf.Image(0).Width);
			// An animated box keeps its top-left and bottom-right corners at that size.
			Bitmap box = swf.Image(1);
			// Both 3×3 corner patches must have dark pixels, so scaling does not crop the box.
			Assert.True(Dark(box, new Rectangle(0, 0, 3, 3)) && Dark(box, new Rectangle(box.Width - 3, box.Height - 3, 3, 3)));
		}

		[Fact]
		public void SwitchesComeFromAnAtFile()
		{
			string folder = NewFolder();
			// Lines are separated by CRLF, and the '@' argument names this file relative to the
			// working folder.
			File.WriteAllText(Path.Combine(folder, "switches.txt"), "/in:" + Deck + "\r\n/single\r\n/out:at.swf\r\n");
			Run(Exe, folder, "@switches.txt");
			Assert.True(File.Exists(Path.Combine(folder, "at.swf")));
		}

		[Fact]
		public void AMissingInputIsPrintedWithItsParameterName()
		{
			string folder = NewFolder();
			string output = Run(Exe, folder, "/in:missing.ppt", "/single");
			// The error begins with the parameter name "input", and the END marker is still
			// printed after it.
			Assert.Contains("[BEGIN]--------------------\ninput The file does not exist.", output);
			Assert.Contains("[END]", output);
			Assert.False(File.Exists(Path.Combine(folder, "output.swf")));
		}

		[Fact]
		public void ThePlayerAndPSourceGoToPDestinationOnlyWhenBothFoldersExist()
		{
			string source = NewFolder(), destination = NewFolder(), other = NewFolder();
			File.WriteAllText(Path.Combine(source, "skin.xml"), "<skin/>");
			Run(Exe, NewFolder(), "/in:" + Deck, "/psource:" + source, "/pdestination:" + destination);
			// This second run points /psource at a folder that does not exist while its
			// destination does exist.
			Run(Exe, NewFolder(), "/in:" + Deck, "/psource:" + source + "/missing", "/pdestination:" + other);
			Assert.True(File.Exists(Path.Combine(destination, "index.exe")));
			Assert.Equal("<skin/>", File.ReadAllText(Path.Combine(destination, "skin.xml")));
			// GetFiles looks only at the top level of the folder, which must stay empty after the
			// run with the missing source.
			Assert.Empty(Directory.GetFiles(other));
		}

		[Fact]
		public void AnUnsignedLicenceBesideTheProgramStopsTheConversion()
		{
			string app = NewFolder(), folder = NewFolder();
			// The program and its DLLs are copied to a fresh folder so that a license.xml placed
			// beside them is found without changing Bin.
			foreach (string file in Directory.GetFiles(Bin, "*.dll").Concat(new[] { Exe }))
				File.Copy(file, Path.Combine(app, Path.GetFileName(file)));
			// The licence is well-formed XML, but its signature does not verify, so it is rejected
			// as the wrong format.
			File.WriteAllText(Path.Combine(app, "license.xml"), "<License><Type>Full</Type><Expires>2099-01-01</Expires>"
				+ "<SupportExpires>2099-01-01</SupportExpires><Signature>c2lnbmVk</Signature></License>");
			string output = Run(Path.Combine(app, "Ppt2Flash.exe"), folder, "/in:" + Deck, "/folder:out");
			Assert.Contains("License file path: " + app, output);
			Assert.Contains("License Information: Not Valid. Wrong license format", output);
			Assert.Contains("The license is not valid", output);
			// The search covers all subfolders, so no SWF may be written anywhere.
			Assert.Empty(Directory.GetFiles(folder, "*.swf", SearchOption.AllDirectories));
		}
	}
}
