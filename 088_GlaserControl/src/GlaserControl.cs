/*
 * A COM-visible Windows Forms control that draws a Glaser diagram: a temperature curve in an upper
 * panel, partial and saturated vapour pressure curves in a lower panel, coloured material bands
 * behind both, plus a legend, titles, axes and a condensation marker. COM callers fill the
 * ArrayLists through AddPoint and AddMaterial, while .NET callers can set the typed lists
 * directly. Display turns that data into the three Plot objects and a shared pressure range, then
 * draws. RefreshDisplay is the drawing path used by OnPaint, Display and EportWmf, so nothing
 * useful is painted until Display has run. The helpers chain Graphics translations and reset them
 * afterwards.
 */
using System;
using System.Windows.Forms;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Drawing2D;
using System.Runtime.InteropServices;
using System.Reflection;
using System.Text;
using Microsoft.Win32;
using GlaserControl.Properties;

namespace GlaserControl
{
	[ComVisible(true)]
	[ProgId("GlaserControl.GlaserControl")]
	[ClassInterface(ClassInterfaceType.None)]
	public partial class GlaserControl : UserControl, IGlaserControl
	{
		/// <summary>
		/// Built by Display from MyPoints; each holds its own data range and pen, and
		/// RefreshDisplay reads all of them.
		/// </summary>
		TemperaturePoints tp;
		PVPPoints pp;
		SVPPoints sp;
		/// <summary>
		/// Union of the partial and saturated vapour pressure ranges, so both pressure curves and
		/// the lower y axis share one scale.
		/// </summary>
		CoordRange cr;
		
		/// <summary>
		/// Recomputed from the control size and margins on every draw by InitialiseGraphRectangles;
		/// tempRect is the upper half of glaserRect and pressRect the lower half.
		/// </summary>
		Rectangle glaserRect;
		Rectangle tempRect;
		Rectangle pressRect;
		Point glaserLocation;
		Size glaserSize;
		Size graphSize;
		
		/// <summary>
		/// 270 degrees makes text read bottom to top and 90 top to bottom; AngledText shifts its
		/// origin to suit each case.
		/// </summary>
		int VerticalTextAngle {
			get {
				return VerticalTextUp ? 270 : 90;
			}
		}
		
		static Font myDefaultFont = new Font(DefaultFont.Name, DefaultFont.Size);
		
		/// <summary>
		/// Used as a fixed pixel gap for axis offsets and as the legend line length, not as a cap
		/// on font size.
		/// </summary>
		const int maxFontSize = 20;
		
		/// <summary>
		/// Shared by all instances and handed out in order to materials without their own brush, so
		/// only nine such materials can be coloured before the index runs past the list.
		/// </summary>
		static List<SolidBrush> defaultBrushes = new List<SolidBrush> {
			new SolidBrush(Color.LightBlue),
			new SolidBrush(Color.LightCoral),
			new SolidBrush(Color.LightCyan),
			new SolidBrush(Color.LightGoldenrodYellow),
			new SolidBrush(Color.LightGray),
			new SolidBrush(Color.LightGreen),
			new SolidBrush(Color.LightPink),
			new SolidBrush(Color.LightSalmon),
			new SolidBrush(Color.LightSeaGreen),
		};
		
		System.Windows.Forms.Timer paintTimer = new System.Windows.Forms.Timer();
		
	//==Graph
		public CString Title { get; set; }
		public CString Subtitle { get; set; }
		public CString CondensationText { get; set; }
		
	//==Legend
		public CString YAxisTempLabel { get; set; }
		public CString YAxisPressureLabel { get; set; }
		public CString XAxisLabel { get; set; }
		
		public CString TempLegendLabel { get; set; }
		public CString PPLegendLabel { get; set; }
		public CString SPLegendLabel { get; set; }
		
		public bool VerticalTextUp { get; set; }
		
	//==Margins
		public int LeftMargin { get; set; }
		public int TopMargin { get; set; }
		public int RightMargin { get; set; }
		public int BottomMargin { get; set; }
		
		public int PaintInterval {
			get {
				return paintTimer.Interval;
			}
			set {
				paintTimer.Interval = value;
			}
		} //Miliseconds
		
		Pen materialInterfaceLine = new Pen(Color.Black, 2) {DashStyle = DashStyle.Dash};
		Pen axisPen = new Pen(Color.Black, 1);
		SolidBrush defaultBrush = new SolidBrush(Color.Black);
		
		SolidBrush backgroundBrush = new SolidBrush(Color.White);
		/// <summary>
		/// The setter recolours the existing brush in place, so the next paint uses the new colour;
		/// hex conversion is done by CColour.
		/// </summary>
		public string BackgroundColour { 
			get {
				return CColour.ToHex(backgroundBrush.Color);
			}
			set {
				backgroundBrush.Color = CColour.FromHex(value);
			}
		}
		
		Pen tempCurvePen = new Pen(Color.Green, 2);
		public string TempCurveColour { 
			get {
				return CColour.ToHex(tempCurvePen.Color);
			}
			set {
				tempCurvePen.Color = CColour.FromHex(value);
			}
		}
		
		Pen spCurvePen = new Pen(Color.Blue, 2);
		public string SPCurveColour { 
			get {
				return CColour.ToHex(spCurvePen.Color);
			}
			set {
				spCurvePen.Color = CColour.FromHex(value);
			}
		}
		
		Pen ppCurvePen = new Pen(Color.Red, 2);
		public string PPCurveColour { 
			get {
				return CColour.ToHex(ppCurvePen.Color);
			}
			set {
				ppCurvePen.Color = CColour.FromHex(value);
			}
		}
	
		Bitmap dropletBmp = new Bitmap(Resources.droplet);
	
		public CFont AxisFont { get; set; }
	
		public CFont LegendFont { get; set; }
		
		public CFont LayerLabelFont { get; set; }
		
		/// <summary>
		/// When false, Display rebuilds MyPoints and MyMaterials from the ArrayLists on every call;
		/// when true, the caller must assign the typed lists itself.
		/// </summary>
		public bool DotNetCLient { get; set; }
		
		ArrayList glaserMaterials = new ArrayList();
		public List<CMaterial> MyMaterials { get; set; }
		/// <summary>
		/// ArrayList form for COM callers; Display converts it, so changes appear only after the
		/// next Display.
		/// </summary>
		public ArrayList GlaserMaterials {
			get {
				return glaserMaterials;
			} set {
				glaserMaterials = value;
			}
		}
		
		ArrayList glaserPoints = new ArrayList();
		public List<CGlaserPoint> MyPoints { get; set; }
		public ArrayList GlaserPoints {
			get {
				return glaserPoints;
			} set {
				glaserPoints = value;
			}
		}
		
		/// <summary>
		/// Sets the defaults: a 300 ms timer interval, upward vertical text, 100 px margins on
		/// every side, copies of the default font for axes, legend and layer labels, and English
		/// label texts.
		/// </summary>
		public GlaserControl()
		{
			InitializeComponent();
			
			paintTimer.Interval = 300;
			paintTimer.Tick += new EventHandler(PaintTimerElapsed);
			
			VerticalTextUp = true;
			
			LeftMargin = 100;
			TopMargin = 100;
			RightMargin = 100;
			BottomMargin = 100;
			
			AxisFont = new CFont(myDefaultFont);
			LegendFont = new CFont(myDefaultFont);
			LayerLabelFont = new CFont(myDefaultFont);
			
			Title = new CString("Glaser Diagram", myDefaultFont.Name, 18);
			Subtitle = new CString();
			CondensationText = new CString("Condensation Point", myDefaultFont);

			YAxisTempLabel = new CString("Temperature (C)", myDefaultFont);
			YAxisPressureLabel = new CString("Pressure (Pa)", myDefaultFont);
			XAxisLabel = new CString("Cumulative Equivalent Air Layer Thickness (m)", myDefaultFont);

			TempLegendLabel = new CString("Temperature", myDefaultFont);
			PPLegendLabel = new CString("Partial Vapour Pressure", myDefaultFont);
			SPLegendLabel = new CString("Saturated Vapour Pressure", myDefaultFont);
			
			DotNetCLient = false;
		}
		
		/// <summary>
		/// Must run before any useful paint: it builds tp, pp and sp from MyPoints, merges the two
		/// pressure ranges into cr, prepares material labels and brushes, then draws directly onto
		/// the control.
		/// </summary>
		public void Display() {
			if (!DotNetCLient) {
				MyPoints = glaserPoints.ToList<CGlaserPoint>();
				MyMaterials = glaserMaterials.ToList<CMaterial>();
			}
			tp = new TemperaturePoints(MyPoints, tempCurvePen);
			pp = new PVPPoints(MyPoints, ppCurvePen);
			sp = new SVPPoints(MyPoints, spCurvePen);
			cr = CoordRange.GetLimits(pp.CR ,sp.CR);
			
			int i=0;
			foreach (CMaterial m in MyMaterials) {
				// Right alignment makes AngledText end each layer name at the top edge of the
				// panel.
				m.Name.Align = Alignment.Right;
				
				if (LayerLabelFont.Changed) {
					m.Name.Set(LayerLabelFont);
				}
				// i advances only for materials that receive a default brush, so those colours are
				// given out in list order.
				if (m.Brush == null) {
					m.Brush = defaultBrushes[i++];
				}
			}

			if (AxisFont.Changed) {
				XAxisLabel.Set(AxisFont);
				YAxisTempLabel.Set(AxisFont);
				YAxisPressureLabel.Set(AxisFont);
			}
			
			// This drawing is not retained; the next OnPaint redraws from the same state through
			// RefreshDisplay.
			using (var g = this.CreateGraphics()) {
				RefreshDisplay(g);
			}
		}
		
		/// <summary>
		/// Order matters: the background and material bands go down first, and the curves, axes and
		/// marker are painted over them.
		/// </summary>
		public void RefreshDisplay(Graphics myGraph) {
			myGraph.SmoothingMode = SmoothingMode.AntiAlias;
			myGraph.FillRectangle(backgroundBrush, ClientRectangle);
			
			// Runs before any drawing that reads the rectangles, so the layout follows the current
			// Width and Height.
			InitialiseGraphRectangles();
			
			TitleAndLegend(myGraph);
			MaterialInterfaceSections(myGraph, tempRect);
			
			tp.DrawCurve(myGraph, tempRect);
			pp.DrawCurve(myGraph, pressRect, cr);
			sp.DrawCurve(myGraph, pressRect, cr);
			
			// Ten intervals across the full width, each formatted as "{0,4:0.00}"; for example,
			// 1.5 shows as "1.50".
			DrawXAxis(myGraph, XAxisLabel, tp.CR, glaserRect, "4:0.00", 10, glaserRect.Bottom + maxFontSize);
			// Both y axes sit maxFontSize pixels left of the plot; "{0,4:#}" prints whole numbers
			// and leaves zero blank.
			DrawYAxis(myGraph, YAxisTempLabel, tp.CR, tempRect, "4:#", 5, glaserRect.Left - maxFontSize);
			DrawYAxis(myGraph, YAxisPressureLabel, cr, pressRect, "4:#", 5, glaserRect.Left - maxFontSize);
			
			// The marker goes at the first point whose partial and saturated pressures are exactly
			// equal; if none match, i ends at Count and no marker is drawn.
			int i=0;
			for (;i < MyPoints.Count; i++) {
				if (MyPoints[i].partialVP == MyPoints[i].saturatedVP) {
					break;
				}
			}
			if (i < MyPoints.Count) {
				// Shifts the droplet so its lower right corner sits 10 px above the point, mapped
				// in the pressure panel.
				int CX = Plot.MapXToPixel(MyPoints[i].sd, cr, glaserRect) - dropletBmp.Size.Width;
				int CY = Plot.MapYToPixel(MyPoints[i].partialVP, cr, pressRect) - dropletBmp.Size.Height - 10;
				myGraph.TranslateTransform(CX, CY);
				myGraph.DrawImage(dropletBmp, 0, 0);
				
				using (var font = new Font(CondensationText.FontName, CondensationText.FontSize)){
					SizeF size = myGraph.MeasureString(CondensationText.Text, font);
					// Moves left by the measured width, so the caption ends where the droplet
					// begins.
					myGraph.TranslateTransform(-size.Width, 0);
					myGraph.DrawString(CondensationText.Text, font, defaultBrush, new PointF(0, 0));
				}
				// Clears the translations so they do not carry into later drawing on this
				// Graphics.
				myGraph.ResetTransform();
			}
		}
		
		/// <summary>
		/// Points are appended in call order, and the curves join them in that order, so callers
		/// add them by increasing sd; a null list left by the setter is replaced first.
		/// </summary>
		public void AddPoint(double sd, double saturatedVP, double partialVP, double temperature) {
			if (glaserPoints == null) {
				glaserPoints = new ArrayList();
			}
			glaserPoints.Add(new CGlaserPoint(sd, saturatedVP, partialVP, temperature));
		}
		
		public void AddMaterial(double xStart, double xFinish, string name, string colour) {
			if (glaserMaterials == null) {
				glaserMaterials = new ArrayList();
			}
			glaserMaterials.Add(new CMaterial(xStart, xFinish, new CString(name), colour));
		}
		
		/// <summary>
		/// DrawToBitmap routes this control's painting into the bitmap, so the file shows the
		/// client area as RefreshDisplay draws it.
		/// </summary>
		public void EportBmp(string file) {
			
			using (Bitmap bitmap = new Bitmap(ClientRectangle.Width, ClientRectangle.Height)) {
				DrawToBitmap(bitmap, ClientRectangle);
				bitmap.Save(file);
			}
		}
		
		/// <summary>
		/// The screen device context sets the metafile's reference resolution; the metafile
		/// Graphics is disposed before the metafile so recording ends first, and ReleaseHdc frees
		/// the context locked by GetHdc.
		/// </summary>
		public void EportWmf(string file) {
			using (Graphics g = this.CreateGraphics()) {
				IntPtr ipHdc = g.GetHdc();
				using (Metafile m = new Metafile(file, ipHdc)) {
					using (Graphics mg = Graphics.FromImage(m)) {
						RefreshDisplay(mg);
					}
				}
				g.ReleaseHdc();
			}
		}
		
		
		/// <summary>
		/// Each case replaces the property with a new centre-aligned CString rather than editing
		/// it; a name not listed changes nothing.
		/// </summary>
		public void SetCString(StringName name, string text, string fontName, float fontSize, string colour) {
			switch (name) {
				case StringName.Title:
				Title = new CString(text, fontName, fontSize, colour, Alignment.Center);
				break;
				case StringName.Subtitle:
				Subtitle = new CString(text, fontName, fontSize, colour, Alignment.Center);
				break;
				case StringName.CondensationText:
				CondensationText = new CString(text, fontName, fontSize, colour, Alignment.Center);
				break;
				case StringName.TempLegendLabel:
				TempLegendLabel = new CString(text, fontName, fontSize, colour, Alignment.Center);
				break;
				case StringName.PPLegendLabel:
				PPLegendLabel = new CString(text, fontName, fontSize, colour, Alignment.Center);
				break;
				case StringName.SPLegendLabel:
				SPLegendLabel = new CString(text, fontName, fontSize, colour, Alignment.Center);
				break;
				case StringName.YAxisTempLabel:
				YAxisTempLabel = new CString(text, fontName, fontSize, colour, Alignment.Center);
				break;
				case StringName.YAxisPressureLabel:
				YAxisPressureLabel = new CString(text, fontName, fontSize, colour, Alignment.Center);
				break;
				case StringName.XAxisLabel:
				XAxisLabel = new CString(text, fontName, fontSize, colour, Alignment.Center);
				break;
			}
		}
		
		/// <summary>
		/// With the designer size of 641x604 and 100 px margins, glaserRect is 441x404 at (100,100)
		/// and each panel is 441 by 404/2-15=187; tempRect covers y 100 to 287, and pressRect
		/// starts at 187+100+30=317 and ends at 504, the bottom of glaserRect.
		/// </summary>
		void InitialiseGraphRectangles() {
			int spacing = 30;
			glaserLocation = new Point(LeftMargin, TopMargin);
			glaserSize = new Size(Width - (LeftMargin+RightMargin), Height - (TopMargin+BottomMargin));
			glaserRect = new Rectangle(glaserLocation,glaserSize);
			graphSize = new Size(glaserRect.Width,glaserRect.Height/2 - spacing/2);
			
			tempRect = new Rectangle (glaserLocation, graphSize);
			pressRect = new Rectangle(new Point(LeftMargin, graphSize.Height + TopMargin + spacing), graphSize);
		}
		
		/// <summary>
		/// Draws a 20 px pen sample and then the label after a 3 px gap, and returns the width
		/// used. The translation stays in place, so the caller's next offsets are relative to this
		/// entry.
		/// </summary>
		int DrawLegend(Graphics myGraph, Pen pen, CString label, int xPos, int fontYPos) {
			int lineSize = maxFontSize;
			int spacing = 3;
			// A changed LegendFont overrides each label's own font.
			Font font = (LegendFont.Changed) ? new Font(LegendFont.Name, LegendFont.Size) : new Font(label.FontName,label.FontSize);
			int midWayHeight = font.Height / 2;
			
			myGraph.TranslateTransform(xPos, fontYPos);
			myGraph.DrawLine(pen, 0, midWayHeight, lineSize, midWayHeight);
			myGraph.DrawString(label.Text, font, label.Brush, lineSize + spacing, 0);
			SizeF size = myGraph.MeasureString(label.Text, font);
			font.Dispose();
			
			return lineSize + spacing + (int)size.Width;
		}
		
		/// <summary>
		/// The legend row is raised by the largest of the three legend font sizes plus 12 px, so it
		/// clears the top of the plot.
		/// </summary>
		void TitleAndLegend(Graphics myGraph) {
			int legendVertical = 12;
			int legendSpacer = 15;
			float legendHeight = (TempLegendLabel.FontSize > PPLegendLabel.FontSize ? TempLegendLabel.FontSize : PPLegendLabel.FontSize);
			legendHeight = (legendHeight > SPLegendLabel.FontSize ? legendHeight : SPLegendLabel.FontSize);
			int xPos = DrawLegend(myGraph, tp.myPen, TempLegendLabel, glaserRect.X, glaserRect.Y - legendVertical - (int)legendHeight);
			int len = xPos;
			// A y offset of 0 is used because the first call's translation already fixed the row's
			// height.
			xPos = DrawLegend(myGraph, pp.myPen, PPLegendLabel, xPos + legendSpacer, 0);
			// len adds up the widths so the subtitle step can move the origin back to the left.
			len += xPos + legendSpacer;
			xPos = DrawLegend(myGraph, sp.myPen, SPLegendLabel, xPos + legendSpacer, 0);
			
			int subtitleSpacing = 15;
			// The font is created only to read its line height for the upward shift.
			using (var font = new Font(Subtitle.FontName, Subtitle.FontSize)) {
				myGraph.TranslateTransform(-len, -(subtitleSpacing + font.Height));
			}
			HorizText(myGraph, Subtitle, 0, 0, glaserRect.Width);
			
			int titleSpacing = 2;
			using (var font = new Font(Title.FontName, Title.FontSize)) {
				// Moves up by one title line plus 2 px from the subtitle's origin, so the title
				// sits above it.
				myGraph.TranslateTransform(0, -(font.Height + titleSpacing));
			}
			HorizText(myGraph, Title, 0, 0, glaserRect.Width);
			
			// Clears the chained translations before the material bands are drawn.
			myGraph.ResetTransform();
		}
		
		/// <summary>
		/// Each band fills from TopMargin over the full glaserRect height, so it lies behind both
		/// panels; its x comes from the temperature range. An empty material list makes the
		/// last-item lookup throw.
		/// </summary>
		void MaterialInterfaceSections(Graphics myGraph, Rectangle rect) {
			int xStart;
			int xFinish;
			CMaterial lastMaterial = MyMaterials[MyMaterials.Count - 1];
			
			foreach (CMaterial m in MyMaterials) {
				xStart = Plot.MapXToPixel(m.xStart, tp.CR, rect);
				xFinish = Plot.MapXToPixel(m.xFinish, tp.CR, rect);
				myGraph.FillRectangle(m.Brush, xStart, TopMargin, xFinish - xStart, glaserRect.Height);
				// Each material except the last gets a dashed interface line at its right edge;
				// the reference comparison finds the last one.
				if (m != lastMaterial) {
					myGraph.DrawLine(materialInterfaceLine, xFinish, glaserRect.Bottom, xFinish, glaserRect.Top);
				}
				// The label is anchored at the band's horizontal centre, at the top of the given
				// rect.
				AngledText(myGraph, m.Name, xFinish - (xFinish - xStart)/2, rect.Top);
			}
		}
		
		/// <summary>
		/// Offsets x by half the font height so the rotated line sits centred on x, then moves y so
		/// that centred text is centred on y. For upward text with other alignments the text ends
		/// at y, and for downward text it starts at y.
		/// </summary>
		void AngledText(Graphics myGraph, CString str, int x, int y) {
			using (var font = new Font(str.FontName, str.FontSize)) {
				int spacing = font.Height / 2;
				SizeF size = myGraph.MeasureString(str.Text, font);
				// Only Center is treated specially here; Left and Right take the same path.
				bool align = str.Align == Alignment.Center;
				if (VerticalTextUp) {
					spacing = -spacing;
					y += (int)((size.Width) / (align ? 2 : 1));
				} else {
					if (align) {
						y -= (int)size.Width / 2;
					}
				}
				myGraph.TranslateTransform(x + spacing, y);
				myGraph.RotateTransform(VerticalTextAngle);
				myGraph.DrawString(str.Text, font, str.Brush, 0, 0);
				
				font.Dispose();
			}
			myGraph.ResetTransform();
		}
		
		void DrawXAxis(
			Graphics myGraph, 
			CString label,
			CoordRange myCR, 
			Rectangle rect, 
			string format, 
			int increment, 
			int axisYPos
		) {
			myGraph.DrawLine(axisPen, rect.Left, axisYPos, rect.Right, axisYPos);
			int yTick = axisYPos + 5;
			// An increment of 10 gives a step of 0.1, and the loop includes both ends, so there
			// are 11 ticks; with xMin 0 and xSize 2 they read 0, 0.2, … 2.
			double tickIncrement = 1.0/increment;
			
			for (int i=0; i<=increment; ++i) {
				// Tick values and positions come from the combined range cr.
				double tickValue = cr.xMin + (cr.xSize * i * tickIncrement);
				int xTick = Plot.MapXToPixel(tickValue, cr, rect);
				myGraph.DrawLine(axisPen, xTick, axisYPos, xTick, yTick);
				
				// A format of "4:0.00" becomes the composite format "{0,4:0.00}", right-aligned in
				// a width of 4.
				string value = String.Format("{0," + format + "}", tickValue);
				using (var font = new Font(AxisFont.Name,AxisFont.Size)) {
					SizeF strWidth = myGraph.MeasureString(value, font);
					myGraph.DrawString(value, font, Brushes.Black, xTick - strWidth.Width / 2, yTick + 5);
				}
			}
			
			using (var font = new Font(label.FontName, label.FontSize)) {
				// Places the label below the tick text; a smaller label font sits lower by
				// maxFontSize minus its size.
				HorizText(myGraph, label, rect.Left, yTick + font.Height + (maxFontSize - (int)font.Size), rect.Width);
			}
		}
		
		void DrawYAxis(
			Graphics myGraph, 
			CString label, 
			CoordRange myCR, 
			Rectangle rect, 
			string format, 
			int increment, 
			int axisXPos) {
			
			// The axis line spans rect's height at axisXPos, with increment+1 ticks from yMin
			// upwards.
			myGraph.DrawLine(axisPen, axisXPos, rect.Top, axisXPos, rect.Bottom);
			int xTick = axisXPos - 5;
			double tickIncrement = 1.0 / increment;
			// Tracks the widest tick text, so the rotated axis label clears every value.
			float longestValue = 0;
			
			for (int i=0; i<=increment; ++i){
				double tickValue = myCR.yMin + (myCR.ySize*i*tickIncrement);
				int yTick = Plot.MapYToPixel(tickValue, myCR, rect);
				myGraph.DrawLine(axisPen, axisXPos, yTick, xTick, yTick);
				
				string value = String.Format("{0," + format + "}", tickValue);
				using (var font = new Font(AxisFont.Name, AxisFont.Size)) {
					SizeF strWidth = myGraph.MeasureString(value, font);
					if (longestValue < strWidth.Width) {
						longestValue = strWidth.Width;
					}
					// Values are right-aligned 5 px left of the tick stub and centred vertically
					// on it.
					myGraph.DrawString(value, font, Brushes.Black, axisXPos - strWidth.Width - 5, yTick - font.Height / 2);
				}
			}
			
			// The label goes left of the widest value by maxFontSize minus its font size, at the
			// rect's vertical middle; AngledText centres it there when its alignment is Center.
			AngledText(myGraph, 
				label, 
				xTick - (int)longestValue - (maxFontSize - (int)label.FontSize), 
				rect.Top + rect.Height / 2);
		}
		
		/// <summary>
		/// Lays the text in a box that is width wide and one line high at (x,y), relative to any
		/// active translation, and positions it with MyStringFormat.
		/// </summary>
		void HorizText(Graphics myGraph, CString str, int x, int y, int width) {
			using (var font = new Font(str.FontName, str.FontSize)) {
				Rectangle rect = new Rectangle(x, y, width, font.Height);
				myGraph.DrawString(str.Text, font, str.Brush, rect, MyStringFormat(str.Align));
			}
		}
		
		/// <summary>
		/// Left maps to Near and Right to Far on both axes; any other value centres both, so
		/// horizontal and vertical alignment are always chosen together.
		/// </summary>
		StringFormat MyStringFormat(Alignment alignment) {
			
			StringAlignment alignV = StringAlignment.Center; 
			StringAlignment alignH = StringAlignment.Center;
			
			switch (alignment) {
				case Alignment.Left:
					alignV = StringAlignment.Near; 
					alignH = StringAlignment.Near;
					break;
				case Alignment.Right:
					alignV = StringAlignment.Far; 
					alignH = StringAlignment.Far;
					break;
			}
			
			return new StringFormat {
				Alignment = alignH,
				LineAlignment = alignV
			};
		}
		
		void PaintTimerElapsed(object sender, EventArgs e)
		{
		}
		
	//==Callbacks
		protected override void OnPaint(PaintEventArgs e) {
			base.OnPaint(e);
			
			// Exceptions are swallowed, so painting before Display has run (tp still null) leaves
			// only what was drawn before the failure, such as the background.
			try {
				RefreshDisplay(e.Graphics);
			} catch (Exception) { }
		}
		protected override void OnResize(EventArgs e)
		{
			// Repaints the whole control, so the rectangles are recomputed for the new size.
			Invalidate();
		}
		
	//==Registration
		[ComRegisterFunction()]
		public static void RegisterClass(string key) {
			// Strip off HKEY_CLASSES_ROOT\ from the passed key as I don't need it
			StringBuilder sb = new StringBuilder(key);
			sb.Replace(@"HKEY_CLASSES_ROOT\", "");

			// Open the CLSID\{guid} key for write access
			RegistryKey k = Registry.ClassesRoot.OpenSubKey(sb.ToString(), true);
			// An empty Control subkey under the CLSID marks the class as an ActiveX control, so
			// containers list it.
			RegistryKey controlKey = k.CreateSubKey("Control");
			controlKey.Close();

			// Open the Inproc32 subkey
			RegistryKey inprocKey = k.OpenSubKey("InprocServer32", true);
			// And set its CodeBase value to this assembly's location
			inprocKey.SetValue("CodeBase", Assembly.GetExecutingAssembly().CodeBase);
			
			inprocKey.Close();

			k.Close();
		}

		/// <summary>
		/// Run during COM unregistration with the same HKEY_CLASSES_ROOT-prefixed key form as
		/// RegisterClass.
		/// </summary>
		[ComUnregisterFunction()]
		public static void UnregisterClass(string key) {
			// Again construct a regular HKCR key name
			StringBuilder sb = new StringBuilder(key);
			sb.Replace(@"HKEY_CLASSES_ROOT\", "");
			
			// Open HKCR\CLSID\{guid} for write access
			RegistryKey k = Registry.ClassesRoot.OpenSubKey(sb.ToString(), true);

			// Delete the 'Control' key, but don't throw an exception if it does not exist
			k.DeleteSubKey("Control", false);

			// Open the InprocServer32 key
			RegistryKey inprocKey = k.OpenSubKey("InprocServer32", true);
			// Delete the CodeBase key; again, don't throw if missing
			k.DeleteSubKey("CodeBase", false);

			// Finally close the main key
			k.Close();
		}
	}
}
