// STAND-IN: the player data's index.exe is a Flash projector, a host program that can't be had
// here. This small window stands in for it: it reads slides.xml beside it, lists the slides and
// shows the selected one as the first image of its SWF, over the master's when there is one.
using System;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Text;
using System.Windows.Forms;
using System.Xml.Linq;

namespace FlashPlayer
{
	class PlayerForm : Form
	{
		// Started as "data\index.exe" under Mono, only its location keeps the folder.
		readonly string folder = Path.GetDirectoryName(Assembly.GetEntryAssembly().Location.Replace('\\', '/'));
		readonly XElement slides;
		readonly ListBox list = new ListBox();
		readonly PictureBox picture = new PictureBox();

		[STAThread]
		static void Main()
		{
			Application.Run(new PlayerForm());
		}

		PlayerForm()
		{
			slides = XElement.Load(Path.Combine(folder, "slides.xml"));
			Text = "Slides";
			list.Dock = DockStyle.Left;
			picture.Dock = DockStyle.Fill;
			picture.SizeMode = PictureBoxSizeMode.Zoom;
			foreach (XElement slide in slides.Elements("Slide"))
				list.Items.Add((string)slide.Attribute("File"));
			list.SelectedIndexChanged += (s, e) => ShowSlide((string)list.SelectedItem);
			Controls.Add(picture);
			Controls.Add(list);
			ClientSize = new Size((int)slides.Attribute("Width") + list.Width, (int)slides.Attribute("Height"));
			if (list.Items.Count > 0)
				list.SelectedIndex = 0;
		}

		void ShowSlide(string file)
		{
			Bitmap view = new Bitmap((int)slides.Attribute("Width"), (int)slides.Attribute("Height"));
			using (Graphics g = Graphics.FromImage(view))
			{
				g.Clear(Color.White);
				string master = (string)slides.Attribute("Master");
				foreach (string swf in master != null ? new[] { master, file } : new[] { file })
					using (Image image = FirstImage(Path.Combine(folder, swf)))
						if (image != null)
							g.DrawImage(image, 0, 0, view.Width, view.Height);
			}
			picture.Image = view;
		}

		/// <summary>The image of the first DefineBitsJPEG2 tag of an uncompressed SWF.</summary>
		static Image FirstImage(string path)
		{
			byte[] swf = File.ReadAllBytes(path);
			if (Encoding.ASCII.GetString(swf, 0, 3) != "FWS")
				return null;
			int i = 8 + (5 + 4 * (swf[8] >> 3) + 7) / 8 + 4;
			while (i + 2 <= swf.Length)
			{
				int header = BitConverter.ToUInt16(swf, i), code = header >> 6, length = header & 0x3F;
				i += 2;
				if (length == 0x3F)
				{
					length = BitConverter.ToInt32(swf, i);
					i += 4;
				}
				if (code == 21)
					return Image.FromStream(new MemoryStream(swf, i + 2, length - 2));
				if (code == 0)
					break;
				i += length;
			}
			return null;
		}
	}
}
