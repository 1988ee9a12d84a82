// Stand-in for CustomPanel.CustomPanel (an outside gradient panel control): a WinForms Panel painting BackColor to BackColor2.
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace CustomPanel
{
    public enum LinearGradientMode { Horizontal, Vertical, ForwardDiagonal, BackwardDiagonal }

    public class CustomPanel : Panel
    {
        Color _backColor2 = Color.Empty;
        LinearGradientMode _mode = LinearGradientMode.ForwardDiagonal;
        public CustomPanel() { DoubleBuffered = true; ResizeRedraw = true; }
        public Color BackColor2 { get => _backColor2; set { _backColor2 = value; Invalidate(); } }
        public LinearGradientMode GradientMode { get => _mode; set { _mode = value; Invalidate(); } }

        protected override void OnPaintBackground(PaintEventArgs e)
        {
            if (_backColor2.IsEmpty || ClientRectangle.Width <= 0 || ClientRectangle.Height <= 0) { base.OnPaintBackground(e); return; }
            using (var brush = new LinearGradientBrush(ClientRectangle, BackColor, _backColor2, (System.Drawing.Drawing2D.LinearGradientMode)(int)_mode))
                e.Graphics.FillRectangle(brush, ClientRectangle);
        }
    }
}
