using System.Net;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace gbXML2dsb
{
    /// <summary>
    /// A window showing an HTML report as text: table rows on lines, cells separated by tabs
    /// (Mono's WebBrowser has no HTML engine here).
    /// </summary>
    public class Browser : Form
    {
        private readonly TextBox _text = new TextBox { Dock = DockStyle.Fill, Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Both, WordWrap = false, Font = new System.Drawing.Font("Monospace", 9) };

        public Browser()
        {
            Text = "Report";
            Width = 900;
            Height = 600;
            Controls.Add(_text);
        }

        /// <summary>
        /// Shows html; url names the page in the title bar.
        /// </summary>
        public void SetUrl(string url, string html)
        {
            Text = "Report - " + url;
            string text = Regex.Replace(html, @"<(style|title)[^>]*>.*?</\1>", "", RegexOptions.Singleline | RegexOptions.IgnoreCase);
            text = Regex.Replace(text, @"\s*\n\s*", "");
            text = Regex.Replace(text, @"</(tr|h1|h2|p|table)>", "\r\n", RegexOptions.IgnoreCase);
            text = Regex.Replace(text, @"</t[dh]>", "\t", RegexOptions.IgnoreCase);
            _text.Text = WebUtility.HtmlDecode(Regex.Replace(text, "<[^>]+>", ""));
        }
    }
}
