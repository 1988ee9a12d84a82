// Stand-in for Telerik.Windows.Controls.RadWindow (Telerik UI for WPF, not available here): a
// content control shown inside a plain WPF Window (its Parent), with the members 065_DalsaTia uses.
using System;
using System.Windows;
using System.Windows.Controls;

namespace Telerik.Windows.Controls
{
    public class WindowPreviewClosedEventArgs : EventArgs
    {
        /// <summary>Set to true to keep the window open.</summary>
        public bool? Cancel { get; set; }
    }

    public class RadWindow : ContentControl
    {
        Window host;
        bool closing;

        public event EventHandler<WindowPreviewClosedEventArgs> PreviewClosed;

        public static readonly DependencyProperty HeaderProperty =
            DependencyProperty.Register("Header", typeof(string), typeof(RadWindow));

        public string Header
        {
            get { return (string)GetValue(HeaderProperty); }
            set { SetValue(HeaderProperty, value); }
        }

        public bool IsTopmost
        {
            get { return host != null && host.Topmost; }
            set { Host().Topmost = value; }
        }

        Window Host()
        {
            if (host == null)
            {
                host = new Window { Content = this, SizeToContent = SizeToContent.WidthAndHeight, Title = Header ?? string.Empty };
                host.Closing += (s, e) =>
                {
                    if (!closing && !AllowClose())
                        e.Cancel = true;
                };
            }
            return host;
        }

        bool AllowClose()
        {
            var args = new WindowPreviewClosedEventArgs();
            PreviewClosed?.Invoke(this, args);
            if (args.Cancel == true)
                return false;
            return OnPreviewClosed();
        }

        /// <summary>Called before the window closes; false keeps it open.</summary>
        protected virtual bool OnPreviewClosed()
        {
            return true;
        }

        public void Show()
        {
            Host().Show();
        }

        public bool? ShowDialog()
        {
            return Host().ShowDialog();
        }

        public void Close()
        {
            if (host == null || !AllowClose())
                return;
            closing = true;
            host.Close();
        }
    }
}
