using System.Drawing;

namespace GlaserControl.Properties
{
	/// <summary>
	/// The control's resources, embedded in the assembly: droplet is the condensation marker
	/// (Resources\droplet.png, a blank placeholder image).
	/// </summary>
	internal static class Resources
	{
		internal static Bitmap droplet {
			get {
				return new Bitmap(typeof(Resources).Assembly.GetManifestResourceStream("GlaserControl.Resources.droplet.png"));
			}
		}
	}
}
