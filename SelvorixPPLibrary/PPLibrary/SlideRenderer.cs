using System;
using System.Collections.Generic;
using System.Drawing;

namespace Selvorix.PPLibrary
{
	/// <summary>
	/// The plain renderer: each shape's outline (an ellipse, a rectangle, none for a text box)
	/// and its text wrapped in its anchor.
	/// </summary>
	internal static class SlideRenderer
	{
		/// <summary>
		/// Draws the shapes on a white (or transparent) image of width x height; the slide's
		/// pixels are scaled to fit. Before each shape is drawn, shapeDrawn(j, m) is called; it
		/// stops the drawing by throwing.
		/// </summary>
		public static Bitmap Render(Presentation p, List<Shape> shapes, int width, int height,
			bool transparent, Action<int, int> shapeDrawn)
		{
			Bitmap image = new Bitmap(Math.Max(width, 1), Math.Max(height, 1));
			using (Graphics g = Graphics.FromImage(image))
			{
				g.Clear(transparent ? Color.Transparent : Color.White);
				g.ScaleTransform(width / (float)p.Width, height / (float)p.Height);
				for (int j = 0; j < shapes.Count; j++)
				{
					if (shapeDrawn != null)
						shapeDrawn(j + 1, shapes.Count);
					Draw(g, shapes[j], 0, 0);
				}
			}
			return image;
		}

		/// <summary>
		/// One shape alone on a transparent image of its anchor's size and a pixel's margin, drawn
		/// as in the slide image when the image's top-left corner sits at the slide's pixel at.
		/// </summary>
		public static Bitmap RenderShape(Shape shape, float scale, Point at)
		{
			Bitmap image = new Bitmap(Math.Max((int)Math.Ceiling(shape.Bounds.Width * scale) + 3, 1),
				Math.Max((int)Math.Ceiling(shape.Bounds.Height * scale) + 3, 1));
			using (Graphics g = Graphics.FromImage(image))
			{
				g.Clear(Color.Transparent);
				g.ScaleTransform(scale, scale);
				Draw(g, shape, at.X / scale, at.Y / scale);
			}
			return image;
		}

		static void Draw(Graphics g, Shape shape, float dx, float dy)
		{
			RectangleF r = shape.Bounds;
			r.Offset(-dx, -dy);
			if (shape.Type == 3)
				g.DrawEllipse(Pens.Black, r.X, r.Y, r.Width, r.Height);
			else if (shape.Type != 202)
				g.DrawRectangle(Pens.Black, r.X, r.Y, r.Width, r.Height);
			if (shape.Text.Length > 0)
			{
				using (Font font = new Font(FontFamily.GenericSansSerif, 18, GraphicsUnit.Pixel))
				using (StringFormat format = new StringFormat())
				{
					format.Alignment = shape.Type == 202 ? StringAlignment.Near : StringAlignment.Center;
					format.LineAlignment = shape.Type == 202 ? StringAlignment.Near : StringAlignment.Center;
					g.DrawString(shape.Text.Replace("\r", "\n").Replace("\v", "\n"), font, Brushes.Black, r, format);
				}
			}
		}
	}
}
