using System;
using System.Collections;
using System.IO;
using System.Threading;
using System.Reflection;

using Selvorix.PPLibrary;
using Selvorix.PPLibrary.License;

namespace Selvorix.PPLibrary
{
	/// <summary>
	/// This class is entry of this console test application
	/// </summary>
	class EntryPoint
	{
		static string		input;
		static string		output			= "output.swf";
		static string		outputFolder	= "output\\";
		static string		psource			= null;
		static string		pdestination	= null;
		static bool			preview			= false;
		static bool			highQuality		= false;
		static bool			renderEffects	= true;
		static bool			stopBeforeClick	= true;
		static bool			to1swfFile		= false;
		static bool			copyplayer		= false;
		static int			scaleFactor		= 100;
		static int			advanceTime		= 100;

		static PPApplication ppTestApp;
		static Thread newThread;

		readonly static string endLine			= "\r\n";
		readonly static string helpMessage = 
			"Ppt2Flash 1.2 - Powerpoint to flash converter" + endLine +
			"Copyright (C) @2007 by Selvorix Technologies - All Rights Reserved" + endLine + endLine +
			"Usage:" + endLine +
			"PPT2FLASH [/switch:value]" + endLine + endLine +
			"Switches without values:" + endLine +
			"/single        Converting input ppt to one swf file." + endLine +
			"/effects       Specifies whether to render effects or not." + endLine +
			"/click         Specifies whether to stop before Click Effect." + endLine + 
			"/preview       Specifies whether to auto preview after converting." + endLine + 
			"/quality       Specifies whether to convert with high quality."  + endLine + 
			"/copyplayer    Specifies whether to copy player after converting." + endLine + endLine +
			"Switches with values:" + endLine +
			"/in            Specifies input ppt file." + endLine +
			"/folder        Specifies output folder. This switch is used only when converting input ppt to many swfs." + endLine +
			"/out           Specifies output swf file. This switch is used only when converting input ppt to one swf." + endLine +
			"/time          Specifies advance time." + endLine +
			"/scale         Specifies scale factor." + endLine +
			"/psource       Specifies full path of directory with player files to be copied." + endLine +
			"/pdestination  Specifies full path of directory for the new player files." + endLine;
		
		/// <summary>
		/// The main entry point for this application.
		/// </summary>
		[STAThread]
		static void Main(string[] args)
		{
			// With no arguments, help is shown and the user is asked to press Enter before exit.
			if (args.Length == 0)
			{
				ShowHelp();
				PressEnter();
			}
			else
			{
				ParseArguments(args);
			}
		}

		//////////////////////////////////////////////////
		/// <summary>
		/// Wait until user press Enter key
		/// </summary>
		private static void PressEnter()
		{
			if (preview)
			{
				Console.WriteLine("Press <Enter> to preview.");
				Console.ReadLine();
				// With a single file the output .swf is opened directly; otherwise the index.exe
				// in the output folder is started.
				if (to1swfFile)
				{
					System.Diagnostics.Process.Start(output);
				}
				else
				{
					System.Diagnostics.Process.Start(outputFolder + "\\index.exe");
				}
			}
			else
			{
				Console.WriteLine("Press <Enter> to end.");
				Console.ReadLine();
			}
		}

		//////////////////////////////////////////////////
		/// <summary>
		/// Parse arguments
		/// </summary>
		private static void ParseArguments(string[] arguments)
		{
			using (ArgumentsParser parser = new ArgumentsParser(arguments))
			{
				// Without /in nothing is converted and no thread is started.
				if (!parser.Exists("in"))
				{
					Console.WriteLine("You must specify input ppt file using '/in' switch.");
					return;
				}
				input = parser["in"].Value;

				if (parser.Exists("out"))
				{
					output = parser["out"].Value;
				}

				if (parser.Exists("folder"))
				{
					outputFolder = parser["folder"].Value;
					if (outputFolder.Length == 0 || outputFolder.Substring(outputFolder.Length - 1, 1) != "\\")
					{
						outputFolder += "\\";
					}
				}

				if (parser.Exists("psource"))
				{
					psource = parser["psource"].Value;
					if (psource.Length == 0 || psource.Substring(psource.Length - 1, 1) != "\\")
					{
						psource += "\\";
					}
				}

				if (parser.Exists("pdestination"))
				{
					pdestination = parser["pdestination"].Value;
					if (pdestination.Length == 0 || pdestination.Substring(pdestination.Length - 1, 1) != "\\")
					{
						pdestination += "\\";
					}
				}

				preview = parser.Exists("preview");
				highQuality = parser.Exists("quality");
				// These overwrite the field defaults, so effects and the pause before click
				// effects are on only when /effects or /click is given.
				renderEffects = parser.Exists("effects");
				stopBeforeClick  = parser.Exists("click");
				to1swfFile = parser.Exists("single");
				copyplayer = parser.Exists("copyplayer");

				if (parser.Exists("scale"))
				{
					scaleFactor = parser.ToInt("scale", scaleFactor);
				}
				if (parser.Exists("time"))
				{
					advanceTime = parser.ToInt("time", advanceTime);
				}
			}

			// Conversion starts after the parser is disposed; every value it needs was already
			// copied into the static fields.
			if (to1swfFile)
			{
				ConvertToOneSwf();
			}
			else
			{
				ConvertToManySwfs();
			}
		}

		//////////////////////////////////////////////////
		/// <summary>
		/// Thread for converting to many swfs
		/// </summary>
		static void ConvertToManySwfs()
		{
			ThreadStart newThreadStart = new ThreadStart(ConvertPPT2SWF);
			newThread = new Thread(newThreadStart);
			
			// Main returns right after this; the new thread is a foreground thread by default, so
			// the process stays alive until conversion and the final Enter prompt finish.
			newThread.Start();			
		}

		//////////////////////////////////////////////////
		/// <summary>
		/// Thread for converting to one swf
		/// </summary>
		static void ConvertToOneSwf()
		{
			ThreadStart newThreadStart = new ThreadStart(ConvertPPT2SWFFile);
			newThread = new Thread(newThreadStart);
			
			newThread.Start();			
		}

		//////////////////////////////////////////////////
		/// <summary>
		/// Demo 1. Convert PPT to one SWF file.
		/// </summary>
		public static void ConvertPPT2SWFFile()
		{
			// first create a new PowerPoint Flash object
			ppTestApp = new PPApplication();

			// test whether to render effects or not
			ppTestApp.RenderEffects = renderEffects;

			// test whether to convert with high quality
			ppTestApp.HightQuality = highQuality;

			// test whether to pause before click effect
			ppTestApp.IsStartOnClick = stopBeforeClick;

			// Must follow the creation of ppTestApp, because LicenseTest sets and reads its
			// licence properties.
			LicenseTest();
			Console.WriteLine("----------------[BEGIN]--------------------");

			try
			{
				// The switch is a percentage: /scale:150 becomes 1.5f, and the default of 100
				// becomes 1.0f.
				ppTestApp.ScaleFactor = scaleFactor / 100.0f;
				// conver PPT to one SWF file
				ppTestApp.ConvertPPT2SWFFile(input, output, advanceTime);
			}
			catch(ArgumentException ae)
			{
				Console.WriteLine(ae.ParamName + " " + ae.Message);
			}
			
			// Only ArgumentException is caught above; after one is reported the session still ends
			// here.
			ppTestApp.EndSession();

			Console.WriteLine("----------------[END]--------------------");
			PressEnter();
		}

		//////////////////////////////////////////////////
		/// <summary>
		/// Demo 2. Convert PPT to multi-SWFs. 
		/// One SWF per slide. 
		/// This demo can also switch renderEffects and pause before click effet.
		/// </summary>
		public static void ConvertPPT2SWF()
		{
			// first initialize a new PowerPoint Flash object
			ppTestApp = new PPApplication();

			// test whether to render effects or not
			ppTestApp.RenderEffects = renderEffects;

			// test whether to convert with high quality
			ppTestApp.HightQuality = highQuality;

			// test whether to pause before click effect
			ppTestApp.IsStartOnClick = stopBeforeClick;

			LicenseTest();
			Console.WriteLine("----------------[BEGIN]--------------------");

			// if output folder doesn't exist, create it.
			if (!Directory.Exists(outputFolder))
				Directory.CreateDirectory(outputFolder);

			try
			{
				// conver PPT to multi-SWF
				ppTestApp.ConvertPPT2SWF(input, outputFolder);

				// check if user wants to copyplayer
				if (copyplayer)
				{
					// copy all player files to the output folder
					ppTestApp.CopyPlayerDataToFolder(outputFolder);
				}

				// copy the player files, then those of the source folder, to the destination folder
				// when both specified folders exist
				if (psource != null && pdestination != null)
				{
					if (Directory.Exists(psource) && Directory.Exists(pdestination))
					{
						ppTestApp.CopyPlayerDataToFolder(pdestination);
						foreach (string file in Directory.GetFiles(psource))
							File.Copy(file, pdestination + Path.GetFileName(file), true);
					}
				}
			}
			catch(ArgumentException ae)
			{
				Console.WriteLine(ae.ParamName + " " + ae.Message);
			}

			ppTestApp.EndSession();

			Console.WriteLine("----------------[END]--------------------");
			PressEnter();
		}

		////////////////////////////////////////////////
		// Private Methods
		////////////////////////////////////////////////
		/// <summary>
		/// Test license
		/// </summary>
		private static void LicenseTest()
		{
			Console.WriteLine("----------------[License test]--------------------");
			// license.xml is looked for next to the executable; when it is absent the licence path
			// is left unset and the library reports the mode.
			string sLicensePath = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) + "\\";

			// to load a license file, set PPApplication.SetLicensePath
			if(File.Exists(sLicensePath + "license.xml"))
			{
				ppTestApp.SetLicensePath = sLicensePath + "license.xml";
				Console.WriteLine("License file path: " + sLicensePath + "license.xml");
			}

			// A mode not listed here prints nothing.
			switch (ppTestApp.LicenseMode)
			{
				case LicenseMode.FULLVERSION:
					Console.WriteLine ("License Information: Full version.");	
					break;
				case LicenseMode.NONLICENSEFILE:
					Console.WriteLine ("License Information: No license file was provided. More than 30 days have left.");
					break;
				case LicenseMode.TRIALEXPIRED:
					Console.WriteLine ("License Information: Not Valid. Trial expired");
					break;
				case LicenseMode.SUPPORTEXPIRED:
					Console.WriteLine ("License Information: Not Valid. Support expired");
					break;
				case LicenseMode.WRONGLICTYPE:
					Console.WriteLine ("License Information: Not Valid. Wrong license format");
					break;
				case LicenseMode.TRIALVERSION:
					Console.WriteLine ("License Information: Trial version. Less than 30 days have left.");
					break;
			}
		}

		/// <summary>
		/// Usage help
		/// </summary>
		private static void ShowHelp()
		{
			Console.WriteLine(helpMessage);
		}
	}

	/// <summary>
	/// Parse the console arguments.
	/// </summary>
	class ArgumentsParser: IDisposable
	{
		////////////////////////////////////////////////
		// Private Fileds
		////////////////////////////////////////////////
		const string FILE_SPECIFIER = "@";
		public ArgumentsParser (string[] args):this(args,'/',':')
		{
		}
		VVPairs	_pairs = new VVPairs();

		public ArgumentsParser (string[] args, char argDelimiter, char valueDelimiter)
		{
			if (args.Length > 0)
			{
				string variable;
				int delimPosition;

				ArrayList parameters = new ArrayList();

				foreach (string arg in args)
				{
					// An argument starting with "@" names a file of switches, one per line; if the
					// file does not exist the argument is skipped without a message.
					if (arg.IndexOf(FILE_SPECIFIER) == 0)
					{
						string fileName = arg.Substring(1);
						if (File.Exists(fileName))
							ParseFile(fileName, argDelimiter, parameters);
					}
					else
					if (arg.Trim().IndexOf(argDelimiter.ToString()) == 0)
						parameters.Add(arg.Substring(1));
				}

				foreach( string param in parameters )
				{
					if (param.Length <= 0)// Noting to add
						continue;

					delimPosition = param.IndexOf(valueDelimiter.ToString());
					variable = string.Empty;
					string sValue = string.Empty;
					
					// Only the first colon splits, so "/in:C:\a.ppt" gives variable "in" and value
					// "C:\a.ppt"; "/preview" and "/preview:" both give an empty value.
					if (delimPosition > 0)
					{
						variable = param.Substring(0,delimPosition);
						if(delimPosition + 1 < param.Length)
							sValue = param.Substring(delimPosition+1);
					}
					else
						variable = param;

					_pairs.Add(variable,sValue);
				}
			}
		}

		public int ToInt(string key, int result)
		{
			if (Exists(key))
			{
				string temp = this[key].Value;
				try
				{
					// A missing key or a value that does not parse returns the given result, so
					// "/scale:abc" keeps the scale factor's default after printing the message.
					result = int.Parse(temp);
				}
				catch
				{
					Console.WriteLine("Cannot convert " + temp + " to integer");
				}
			}

			return result;
		}

		public bool Exists(string variable)
		{
			// Names are matched exactly and case-sensitively, so "/IN" does not satisfy a check
			// for "in".
			foreach( VariableValuePair p in _pairs )
				if (p.Variable == variable)
					return true;
			return false;
		}

		void ParseFile(string fileName, char argDelimiter, ArrayList parameters)
		{
			StreamReader reader = new StreamReader(fileName);
			string cnt = reader.ReadToEnd();
			// Splitting on '\n' leaves any '\r' on each line; the Trim below removes it.
			string[] lines = cnt.Split('\n');
			reader.Close();

			foreach (string line in lines)
			{
				string param = line.Trim();
				if (param.IndexOf(argDelimiter.ToString()) == 0)
					parameters.Add(param.Substring(1));
			}
		}


		public VariableValuePair this[string variable]
		{
			get
			{
				return _pairs[variable];
			}
		}

		public VariableValuePair this[int index]
		{
			get
			{
				return _pairs[index];
			}
		}

		public void Dispose()
		{
			_pairs.Dispose();
			// The parser cannot be used after disposal because its pairs are released.
			_pairs = null;
		}
	}
}
