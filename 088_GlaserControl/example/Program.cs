using System;
using System.Drawing;
using System.Windows.Forms;

namespace GlaserExample
{
	/// <summary>
	/// Hosts the Glaser control in a form: a three-layer wall (plaster, insulation, brick) whose
	/// partial vapour pressure reaches saturation at the insulation/brick interface. Once shown,
	/// the diagram is exported to the bitmap named on the command line (default glaser.png).
	/// </summary>
	static class Program
	{
		[STAThread]
		static void Main(string[] args)
		{
			string file = args.Length > 0 ? args[0] : "glaser.png";
			
			var glaser = new GlaserControl.GlaserControl { Dock = DockStyle.Fill };
			glaser.AddMaterial(0.0, 0.1, "Plaster", "F5DEB3");
			glaser.AddMaterial(0.1, 0.3, "Mineral wool", "FFFF99");
			glaser.AddMaterial(0.3, 2.3, "Brick", "CD853F");
			//             sd (m), saturated VP (Pa), partial VP (Pa), temperature (C)
			glaser.AddPoint(0.0, 2337, 1168, 20.0);
			glaser.AddPoint(0.1, 2266, 1100, 19.5);
			glaser.AddPoint(0.3, 476, 476, -3.0);
			glaser.AddPoint(2.3, 401, 321, -5.0);
			glaser.Subtitle.Text = "Three-layer wall, 20 C / 50 % inside, -5 C / 80 % outside";
			
			var form = new Form { Text = "Glaser diagram", ClientSize = new Size(641, 604) };
			form.Controls.Add(glaser);
			form.Shown += (sender, e) => {
				glaser.Display();
				glaser.EportBmp(file);
				Console.WriteLine("Bitmap written: " + file);
			};
			Application.Run(form);
		}
	}
}
