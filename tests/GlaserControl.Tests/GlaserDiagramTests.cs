/*
 * Renders the Glaser diagram control to a bitmap and checks where the droplet marker lands. Export
 * builds the control at its designer size and lets each test add pressure points. It then adds
 * three material layers spanning 0 to 2.3, displays and saves the image, and returns an in-memory
 * copy. WhiteBox finds the marker as the bounding box of white pixels inside the plot.
 */
using System;
using System.Drawing;
using System.IO;
using Xunit;

namespace GlaserControl.Tests
{
	public class GlaserDiagramTests
	{
		// Control size 641 x 604 (the designer size) with margins of 100: plot area x 100..541, pressure panel y 317..504.
		const int PlotLeft = 100, PlotTop = 100, PlotWidth = 441, PressBottom = 504, PanelHeight = 187;

		static Bitmap Export(Action<GlaserControl> build)
		{
			var control = new GlaserControl { Size = new Size(641, 604) };
			build(control);
			control.AddMaterial(0.0, 0.1, "Plaster", "F5DEB3");
			control.AddMaterial(0.1, 0.3, "Mineral wool", "FFFF99");
			control.AddMaterial(0.3, 2.3, "Brick", "CD853F");
			control.Display();
			string file = Path.GetTempFileName();
			control.EportBmp(file);
			// The bitmap is copied so the file is released and can be deleted before returning.
			using (var saved = new Bitmap(file)) {
				var bitmap = new Bitmap(saved);
				File.Delete(file);
				return bitmap;
			}
		}

		/// <summary>The placeholder droplet is a white square: bounding box of white pixels inside the shaded plot area.</summary>
		static Rectangle WhiteBox(Bitmap bitmap)
		{
			// These start values mean nothing was found; right still at -1 after the scan gives
			// Rectangle.Empty.
			int left = int.MaxValue, top = int.MaxValue, right = -1, bottom = -1;
			for (int x = PlotLeft + 1; x < PlotLeft + PlotWidth; x++) {
				for (int y = PlotTop + 1; y < PressBottom; y++) {
					if (bitmap.GetPixel(x, y).ToArgb() == Color.White.ToArgb()) {
						left = Math.Min(left, x); right = Math.Max(right, x);
						top = Math.Min(top, y); bottom = Math.Max(bottom, y);
					}
				}
			}
			// FromLTRB treats right and bottom as exclusive, hence the + 1 on the last white
			// column and row.
			return right < 0 ? Rectangle.Empty : Rectangle.FromLTRB(left, top, right + 1, bottom + 1);
		}

		[Fact]
		public void DropletMarksThePointWherePartialPressureReachesSaturation()
		{
			using (var bitmap = Export(c => {
				// The second and third arguments are the saturated and partial pressures. At 0.3
				// both are 476, the one point where the curves meet.
				c.AddPoint(0.0, 2337, 1168, 20.0);
				c.AddPoint(0.1, 2266, 1100, 19.5);
				c.AddPoint(0.3, 476, 476, -3.0);
				c.AddPoint(2.3, 401, 321, -5.0);
			})) {
				// Shared pressure range: partial 321..1168 and saturated 401..2337, each padded by 5 %.
				double yMin = 321 - 0.05 * (1168 - 321), yMax = 2337 + 0.05 * (2337 - 401);
				// 0.3 x 441 / 2.3 = 57.52, rounded to 58, so meetX = 158.
				int meetX = PlotLeft + (int)Math.Round(0.3 * PlotWidth / 2.3);
				// (476 - 278.65) x 187 / 2155.15 = 17.12, rounded to 17, so meetY = 487.
				int meetY = PressBottom - (int)Math.Round((476 - yMin) * PanelHeight / (yMax - yMin));

				Rectangle droplet = WhiteBox(bitmap);
				// The 16-pixel square sits with its bottom-right corner at the meeting point's x
				// and 10 pixels above its y, within one pixel for rounding.
				Assert.Equal(new Size(16, 16), droplet.Size);
				Assert.InRange(droplet.Right, meetX - 1, meetX + 1);
				Assert.InRange(droplet.Bottom, meetY - 10 - 1, meetY - 10 + 1);
			}
		}

		[Fact]
		public void BuildUpWhoseCurvesNeverMeetHasNoDroplet()
		{
			using (var bitmap = Export(c => {
				c.AddPoint(0.0, 2337, 1168, 20.0);
				c.AddPoint(0.1, 2266, 1100, 19.5);
				// Partial pressure 470 stays below saturated 476 at 0.3, as at every other point,
				// so the curves never meet and no white pixel appears.
				c.AddPoint(0.3, 476, 470, -3.0);
				c.AddPoint(2.3, 401, 321, -5.0);
			})) {
				Assert.Equal(Rectangle.Empty, WhiteBox(bitmap));
			}
		}
	}
}
