// Stand-in for MRG.Controls.UI.LoadingCircle (an outside "busy" spinner control): spokes drawn round a circle, the bright one
// stepping on every RotationSpeed milliseconds while Active.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace MRG.Controls.UI
{
    public class LoadingCircle : Control
    {
        public enum StylePresets { MacOSX, Firefox, IE7, Custom }

        readonly Timer _timer = new Timer();
        int _step;
        public LoadingCircle()
        {
            SetStyle(ControlStyles.SupportsTransparentBackColor | ControlStyles.OptimizedDoubleBuffer | ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint | ControlStyles.ResizeRedraw, true);
            _timer.Tick += (s, e) => { _step = (_step + 1) % Math.Max(NumberSpoke, 1); Invalidate(); };
        }
        public Color Color { get; set; } = Color.DarkGray;
        public int InnerCircleRadius { get; set; } = 8;
        public int OuterCircleRadius { get; set; } = 10;
        public int NumberSpoke { get; set; } = 10;
        public int SpokeThickness { get; set; } = 4;
        public int RotationSpeed { get => _timer.Interval; set => _timer.Interval = Math.Max(value, 1); }
        public bool Active { get => _timer.Enabled; set { _timer.Enabled = value; Invalidate(); } }
        /// <summary>
        /// StylePreset is only stored in this stub; in the real control, choosing MacOSX, Firefox
        /// or IE7 sets the spoke count, radii and thickness to that style's values.
        /// </summary>
        public StylePresets StylePreset { get; set; } = StylePresets.Custom;

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            int n = Math.Max(NumberSpoke, 1);
            var center = new PointF(Width / 2f, Height / 2f);
            e.Graphics.SmoothingMode = SmoothingMode.AntiAlias;
            for (int i = 0; i < n; i++)
            {
                double angle = 2 * Math.PI * i / n;
                int age = (_step - i + n) % n;
                int alpha = Active ? Math.Max(40, 255 - age * 255 / n) : 80;
                using (var pen = new Pen(Color.FromArgb(alpha, Color), SpokeThickness) { StartCap = LineCap.Round, EndCap = LineCap.Round })
                    e.Graphics.DrawLine(pen,
                        center.X + (float)(InnerCircleRadius * Math.Cos(angle)), center.Y + (float)(InnerCircleRadius * Math.Sin(angle)),
                        center.X + (float)(OuterCircleRadius * Math.Cos(angle)), center.Y + (float)(OuterCircleRadius * Math.Sin(angle)));
            }
        }

        protected override void Dispose(bool disposing) { if (disposing) _timer.Dispose(); base.Dispose(disposing); }
    }
}
