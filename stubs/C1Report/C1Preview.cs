// Stand-in for ComponentOne C1Preview (C1.C1Preview.C1MultiDocument, C1.Win.C1Preview.C1PrintPreviewControl): a list of reports
// rendered one after another, shown in WinForms' PrintPreviewControl, printed through PrintDocument, exported as a PDF of page images.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Printing;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;

namespace C1.C1Preview
{
    public enum StorageType { Memory, File }

    public class MultiDocumentItemEventArgs : EventArgs
    {
        public MultiDocumentItemEventArgs(C1MultiDocumentItem item) { Item = item; }
        public C1MultiDocumentItem Item { get; }
    }
    public class MultiDocumentItemLoadedEventArgs : MultiDocumentItemEventArgs
    {
        public MultiDocumentItemLoadedEventArgs(C1MultiDocumentItem item, object document) : base(item) { Document = document; }
        public object Document { get; }
    }
    public delegate void MultiDocumentItemEventHandler(C1MultiDocument sender, MultiDocumentItemEventArgs e);
    public delegate void MultiDocumentItemLoadedEventHandler(C1MultiDocument sender, MultiDocumentItemLoadedEventArgs e);

    public class C1MultiDocumentItem
    {
        internal C1MultiDocumentItem(C1.C1Report.C1Report report) { Report = report; }
        internal C1.C1Report.C1Report Report { get; }
    }

    public class C1MultiDocumentItemCollection : List<C1MultiDocumentItem>
    {
        public C1MultiDocumentItem Add(C1.C1Report.C1Report report) { var i = new C1MultiDocumentItem(report); base.Add(i); return i; }
    }

    public class C1MultiDocument : Component
    {
        public C1MultiDocumentItemCollection Items { get; } = new C1MultiDocumentItemCollection();
        public StorageType Storage { get; private set; }
        /// <summary>
        /// SetStorage only records the value in this stub, and Generate keeps every page image in
        /// memory whatever it is; the library's C1MultiDocument uses StorageType.File to keep
        /// generated pages in a disk file instead.
        /// </summary>
        public void SetStorage(StorageType storage) { Storage = storage; }
        public event MultiDocumentItemLoadedEventHandler ItemLoaded;
        public event MultiDocumentItemEventHandler ItemGenerated;

        /// <summary>Every item's pages, in order (each item is loaded, then generated).</summary>
        public List<Image> Generate()
        {
            var pages = new List<Image>();
            foreach (var item in Items)
            {
                ItemLoaded?.Invoke(this, new MultiDocumentItemLoadedEventArgs(item, item.Report));
                pages.AddRange(item.Report.RenderPages());
                ItemGenerated?.Invoke(this, new MultiDocumentItemEventArgs(item));
            }
            return pages;
        }

        public PrintDocument MakePrintDocument()
        {
            var pages = Generate();
            int index = 0;
            var doc = new PrintDocument();
            doc.BeginPrint += (s, e) => index = 0;
            doc.PrintPage += (s, e) =>
            {
                if (index < pages.Count) e.Graphics.DrawImage(pages[index], e.PageBounds);
                index++;
                e.HasMorePages = index < pages.Count;
            };
            return doc;
        }

        /// <summary>Writes the pages as a PDF file, one JPEG image per A4 page.</summary>
        public void Export(string fileName, bool showProgress)
        {
            // showProgress is ignored here and the output is always a PDF of page images; in the
            // library, a true showProgress shows a progress window while exporting.
            var pages = Generate();
            using (var fs = new FileStream(fileName, FileMode.Create))
            {
                var offsets = new List<long>();
                Action<string> write = s => { var b = Encoding.ASCII.GetBytes(s); fs.Write(b, 0, b.Length); };
                write("%PDF-1.4\n");
                int n = pages.Count;
                // objects: 1 catalog, 2 pages, then per page: page, content, image
                Action<int> begin = id => { while (offsets.Count < id) offsets.Add(0); offsets[id - 1] = fs.Position; write(id + " 0 obj\n"); };
                begin(1); write("<< /Type /Catalog /Pages 2 0 R >>\nendobj\n");
                begin(2); write("<< /Type /Pages /Count " + n + " /Kids [" + string.Join(" ", Enumerable.Range(0, n).Select(i => (3 + 3 * i) + " 0 R")) + "] >>\nendobj\n");
                for (int i = 0; i < n; i++)
                {
                    int pid = 3 + 3 * i;
                    var img = pages[i];
                    const double w = 595.28, h = 841.89;
                    begin(pid); write($"<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595.28 841.89] /Resources << /XObject << /Im{i} {pid + 2} 0 R >> >> /Contents {pid + 1} 0 R >>\nendobj\n");
                    string content = FormattableString.Invariant($"q {w} 0 0 {h} 0 0 cm /Im{i} Do Q\n");
                    begin(pid + 1); write("<< /Length " + content.Length + " >>\nstream\n" + content + "endstream\nendobj\n");
                    byte[] jpg;
                    using (var ms = new MemoryStream()) { img.Save(ms, ImageFormat.Jpeg); jpg = ms.ToArray(); }
                    begin(pid + 2); write($"<< /Type /XObject /Subtype /Image /Width {img.Width} /Height {img.Height} /ColorSpace /DeviceRGB /BitsPerComponent 8 /Filter /DCTDecode /Length {jpg.Length} >>\nstream\n");
                    fs.Write(jpg, 0, jpg.Length);
                    write("\nendstream\nendobj\n");
                }
                long xref = fs.Position;
                write("xref\n0 " + (offsets.Count + 1) + "\n0000000000 65535 f \n");
                foreach (var o in offsets) write(o.ToString("D10") + " 00000 n \n");
                write("trailer\n<< /Size " + (offsets.Count + 1) + " /Root 1 0 R >>\nstartxref\n" + xref + "\n%%EOF\n");
            }
        }
    }
}

namespace C1.Win.C1Preview
{
    /// <summary>Shows a C1MultiDocument's pages one under the other (scrolling, zoom); PrintDocument prints them.</summary>
    public class C1PrintPreviewControl : Panel
    {
        object _document;
        List<Image> _pages = new List<Image>();
        double _zoom = 1.0;
        public C1PrintPreviewControl() { AutoScroll = true; BackColor = SystemColors.AppWorkspace; }
        public object Document
        {
            get => _document;
            set
            {
                _document = value;
                _pages = value is C1.C1Preview.C1MultiDocument md ? md.Generate() : new List<Image>();
                ShowPages();
            }
        }
        public double Zoom { get => _zoom; set { _zoom = Math.Max(0.1, Math.Min(value, 8.0)); ShowPages(); } }
        public PrintDocument PrintDocument
        {
            get
            {
                int index = 0;
                var doc = new PrintDocument();
                doc.BeginPrint += (s, e) => index = 0;
                doc.PrintPage += (s, e) =>
                {
                    if (index < _pages.Count) e.Graphics.DrawImage(_pages[index], e.PageBounds);
                    index++;
                    e.HasMorePages = index < _pages.Count;
                };
                return doc;
            }
        }
        void ShowPages()
        {
            SuspendLayout();
            Controls.Clear();
            int y = 10;
            foreach (var page in _pages)
            {
                var box = new PictureBox { Image = page, SizeMode = PictureBoxSizeMode.Zoom, BorderStyle = BorderStyle.FixedSingle, BackColor = Color.White };
                box.Size = new Size((int)(page.Width * _zoom), (int)(page.Height * _zoom));
                box.Location = new Point(10, y + AutoScrollPosition.Y);
                Controls.Add(box);
                y += box.Height + 10;
            }
            ResumeLayout();
        }
    }
}
