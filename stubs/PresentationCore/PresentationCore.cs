// Stand-in for WPF's PresentationCore.dll (absent from Mono): ImageSource and a BitmapImage that
// loads its picture from an absolute file URI.
using System;
using System.Drawing;
using System.Reflection;

[assembly: AssemblyVersion("4.0.0.0")]

namespace System.Windows.Media
{
    public abstract class ImageSource
    {
        public abstract double Width { get; }
        public abstract double Height { get; }
    }
}

namespace System.Windows.Media.Imaging
{
    public class BitmapImage : ImageSource
    {
        private readonly Bitmap _bitmap;

        public BitmapImage(Uri uriSource)
        {
            UriSource = uriSource;
            _bitmap = new Bitmap(uriSource.LocalPath);
        }

        public Uri UriSource { get; private set; }

        public override double Width
        {
            get { return _bitmap.Width; }
        }

        public override double Height
        {
            get { return _bitmap.Height; }
        }
    }
}
